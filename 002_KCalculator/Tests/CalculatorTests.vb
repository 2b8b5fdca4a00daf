Imports System.Windows.Forms
Imports Xunit
Imports KCalculator.Tests.RunningCalculator

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The jobs of frmCTLApp, through the calculator as Sub Main starts it.</summary>
Public Class ControlFormTests
    ''' <summary>
    ''' Keys.D5; CalculatorKey types an unshifted D0 to D9 code as ChrW of the code itself, here
    ''' "5".
    ''' </summary>
    Private Const Digit5 As Integer = 53

    ''' <summary>
    ''' xUnit builds the class anew for each test, so each waits until a mode's OnActivated has
    ''' handed frmCTLApp the keys, then goes back to Standard, Mode item 0, whatever mode the last
    ''' test left.
    ''' </summary>
    Public Sub New()
        Assert.True(WaitFor(Function(forms) forms.frmCTLApp.NotifyOnKeyDown IsNot Nothing))
        UseMode(0, Function(forms) forms.frmStandard)
    End Sub

    Private Shared Function Display(ByVal mode As Form) As String
        Return mode.Controls(0).Text
    End Function

    <Fact>
    Public Sub AHighlightedMenuItemIsSpokenWithItsShortcutWordsAndNotices()
        Assert.Contains("Scientific" & vbTab & "Control Shift C", Spoken(Sub() Highlight(0, 1)))
        Assert.Contains("About. This item opens a dialog box.", Spoken(Sub() Highlight(1, 1)))
        Assert.Contains("Mode. This item opens a submenu.", Spoken(Sub() Highlight(0)))
        ' The flag is set on the calculator's thread; Finally clears it and closes the open menu,
        ' so a failing assertion leaves neither behind for the next test.
        OnUI(Sub(forms) KCalculator.CalcCommon.boolDontSpeak = True)
        Try
            Assert.Equal("", Spoken(Sub() Highlight(0, 2)))
        Finally
            OnUI(Sub(forms) KCalculator.CalcCommon.boolDontSpeak = False)
            CloseMenu()
        End Try
    End Sub

    <Fact>
    Public Sub F1InAMenuSpeaksTheHelpAndIsSwallowed()
        Highlight(1, 1)
        Dim swallowed As Boolean
        ' The menu is closed before the asserts, so a failure cannot leave it open for the next
        ' test.
        Dim help = Spoken(Sub() swallowed = Key(Keys.F1))
        CloseMenu()
        Assert.True(swallowed)
        Assert.Contains("About. This item opens a dialog box.. Press A to choose this item.", help)
    End Sub

    <Fact>
    Public Sub MenuExitGivesTheKeysBackToTheCalculator()
        Highlight(0, 0)
        ' While an item is highlighted the digit passes untouched and Standard still shows "0";
        ' once the menu closes, the same key is taken.
        Assert.False(Key(Digit5))
        Assert.Equal("0", OnUI(Function(forms) Display(forms.frmStandard)))
        CloseMenu()
        Assert.True(Key(Digit5))
        Assert.Equal("5", OnUI(Function(forms) Display(forms.frmStandard)))
        ' Delete clears the arithmetic, so the next test starts from "0".
        Key(Keys.Delete)
    End Sub

    <Fact>
    Public Sub AKeyGoesToTheCurrentModeAndIsSwallowedOnlyWhenTaken()
        ' NumPad7 (103) less 48 is ChrW(55), "7"; each mode has its own Arithmetic and display, so
        ' Standard keeps "0".
        UseMode(2, Function(forms) forms.frmBusiness)
        Assert.True(Key(Keys.NumPad7))
        Assert.Equal("7", OnUI(Function(forms) Display(forms.frmBusiness)))
        Assert.Equal("0", OnUI(Function(forms) Display(forms.frmStandard)))
        ' A has no calculator character, so NotifyKeyDown leaves ignore False.
        Assert.False(Key(Keys.A))
        Assert.Equal("7", OnUI(Function(forms) Display(forms.frmBusiness)))
        Key(Keys.Delete)
    End Sub

    <Fact>
    Public Sub EscapeFocusesTheFirstEnabledControl()
        UseMode(3, Function(forms) forms.frmStatistics)
        OnUI(Sub(forms) forms.frmStatistics.Controls(1).Focus())
        Assert.True(WaitFor(Function(forms) forms.frmStatistics.Controls(1).Focused))
        Assert.False(Key(Keys.Escape))
        Assert.True(WaitFor(Function(forms) forms.frmStatistics.Controls(0).Focused))
    End Sub

    <Fact>
    Public Sub ATapOfCtrlStopsTheSpeechAndCtrlWithAnotherKeyDoesNot()
        Dim stopped = 0
        ' The handler runs on the calculator's thread, so the counter is read there too.
        OnUI(Sub(forms) AddHandler forms.frmCTLApp.tts.SpeechStopped, Sub() stopped += 1)
        OnUI(Sub(forms) KCalculator.CalcCommon.SpeakMessage("one two three four five six seven eight nine ten"))
        ' Ctrl with S between its press and release is no tap, so nothing is stopped.
        Key(Keys.ControlKey)
        Key(Keys.S)
        Key(Keys.ControlKey, released:=True)
        Assert.Equal(0, OnUI(Function(forms) stopped))

        ' The tap stops the message within the 300 ms, before its last word is written.
        Dim said = Spoken(Sub()
                              Key(Keys.ControlKey)
                              Key(Keys.ControlKey, released:=True)
                          End Sub, 300)
        Assert.Equal(1, OnUI(Function(forms) stopped))
        Assert.DoesNotContain("ten", said)
    End Sub

    <Fact>
    Public Sub TheReadingDialogSelectsEachLineAsItIsReadAndClearsWhenSpeechStops()
        UseMode(2, Function(forms) forms.frmBusiness)
        ' D4 Enter and D6 Enter add the entries 4 and 6; F3 lists them with GetMsg(9) and their
        ' sum, 10.
        For Each pressed In {Keys.D4, Keys.Enter, Keys.D6, Keys.Enter}
            Assert.True(Key(pressed))
        Next
        Assert.True(Key(Keys.F3))
        Dim dialog = OnUI(Function(forms) Application.OpenForms.OfType(Of KCalculator.frmInv)().Single())
        Dim lines = OnUI(Function(forms) DirectCast(dialog.Controls(0), ListBox))
        Assert.Equal({"4", "6", "Total 10"}, OnUI(Function(forms) lines.Items.Cast(Of String)().ToArray()))
        ' Bookmark n selects line n - 1, so index 2 is the total; when speech ends,
        ' NotifySpeechStopped clears the selection and unhooks both notifications.
        Assert.True(WaitFor(Function(forms) lines.SelectedIndex = 2))
        Assert.True(WaitFor(Function(forms) lines.SelectedIndex = -1 AndAlso forms.frmCTLApp.NotifyOnBookMark Is Nothing))
        Assert.Null(OnUI(Function(forms) forms.frmCTLApp.NotifyOnSpeechStopped))
        OnUI(Sub(forms) dialog.Close())
    End Sub
End Class

''' <summary>The arithmetic's own edge cases.</summary>
Public Class ArithmeticTests
    Private Shared Function Typed(ByVal keys As String) As KCalculator.Arithmetic
        Dim calculator As New KCalculator.Arithmetic
        For Each typedKey In keys
            Select Case typedKey
                Case "0"c To "9"c : calculator.Digit(typedKey)
                Case "."c : calculator.Point()
                Case "="c : calculator.Enter()
                Case "<"c : calculator.Backspace()
                Case "C"c : calculator.Clear()
                Case Else : calculator.Operate(typedKey)
            End Select
        Next
        Return calculator
    End Function

    <Fact>
    Public Sub OperatorsWorkLeftToRightAndTheLastOfTwoInARowCounts()
        ' No precedence: 2 + 3 is 5 when * comes, then 5 * 4 = 20; with nothing typed after +, *
        ' only replaces it; Enter with nothing typed reuses the value, 5 + 5; Decimal keeps 0.1 +
        ' 0.2 exact.
        Assert.Equal("20", Typed("2+3*4=").Display)
        Assert.Equal("6", Typed("2+*3=").Display)
        Assert.Equal("10", Typed("5+=").Display)
        Assert.Equal("0.3", Typed("0.1+0.2=").Display)
        Assert.Equal("0.5", Typed("1.5-1=").Display)
        Assert.Equal("7", Typed("7=").Display)
    End Sub

    <Fact>
    Public Sub ErrorsShowTheirMessageGiveNoResultAndStartAfresh()
        ' Enter hits 5 / 0, clears and shows message 7 with no result, so "2+2=" after it starts
        ' from zero.
        Dim calculator = Typed("5/0")
        Assert.Null(calculator.Enter())
        Assert.Equal("Cannot divide by zero", calculator.Display)
        Assert.Equal("4", Typed("5/0=2+2=").Display)
        ' Thirty nines overflow Decimal.Parse; two 28-digit numbers parse, but their product
        ' overflows. Both show message 8.
        Assert.Equal("Number too large", Typed(New String("9"c, 30) & "=").Display)
        Assert.Equal("Number too large", Typed(New String("9"c, 28) & "*" & New String("9"c, 28) & "=").Display)
    End Sub

    <Fact>
    Public Sub AnEntryTakesOnePointNoLeadingZerosAndBackspaceErasesOnlyWhatIsTyped()
        ' StartEntry's "0" makes ".5" read "0.5"; a second point is dropped; a digit replaces a
        ' lone "0", so "007" is "7".
        Assert.Equal("0.5", Typed(".5").Display)
        Assert.Equal("1.5", Typed("1..5").Display)
        Assert.Equal("7", Typed("007").Display)
        ' Two backspaces empty "12" and show "0"; after Enter nothing is being typed, so Backspace
        ' keeps "3"; Clear drops 1 + 2, and Enter then gives 0.
        Assert.Equal("0", Typed("12<<").Display)
        Assert.Equal("3", Typed("1+2=<").Display)
        Assert.Equal("0", Typed("1+2C=").Display)
    End Sub
End Class
