''' <summary>
''' What the four calculator modes share: the display, the menu (Mode and Help, which frmCTLApp's
''' hint control speaks), the keyboard that frmCTLApp hands on, and the arithmetic. A mode that
''' keeps its entries (Business, Statistics) lists each result of Enter, and F3 reads them.
''' </summary>
Public MustInherit Class CalculatorWindow
    Inherits Form

    Private ReadOnly calculator As New Arithmetic
    Private ReadOnly txtDisplay As New TextBox With {.ReadOnly = True, .Text = "0", .TextAlign = HorizontalAlignment.Right,
        .Location = New Drawing.Point(8, 8), .Width = 264, .Font = New Drawing.Font("Arial", 14)}
    Protected ReadOnly Entries As New List(Of Decimal)
    Private ReadOnly lstEntries As New ListBox With {.Location = New Drawing.Point(8, 48), .Size = New Drawing.Size(264, 150)}
    Private ReadOnly keepsEntries As Boolean

    Protected Sub New(ByVal titleMsg As Integer, ByVal keepsEntries As Boolean)
        Me.keepsEntries = keepsEntries
        Text = GetMsg(13) & " - " & GetMsg(titleMsg).Replace("&", "")
        ClientSize = New Drawing.Size(280, If(keepsEntries, 206, 48))
        Controls.Add(txtDisplay)
        If keepsEntries Then Controls.Add(lstEntries)
        Menu = New MainMenu({
            New MenuItem(GetMsg(30), {
                New MenuItem(GetMsg(31), Sub() SwitchTo(frmStandard), Shortcut.CtrlShiftS),
                New MenuItem(GetMsg(32), Sub() SwitchTo(frmScientific), Shortcut.CtrlShiftC),
                New MenuItem(GetMsg(33), Sub() SwitchTo(frmBusiness), Shortcut.CtrlShiftB),
                New MenuItem(GetMsg(34), Sub() SwitchTo(frmStatistics), Shortcut.CtrlShiftT)}),
            New MenuItem(GetMsg(35), {
                New MenuItem(GetMsg(36), Sub() Call New frmHotKey().Read(Me, GetMsg(36), Enumerable.Range(40, 10).Select(AddressOf GetMsg))),
                New MenuItem(GetMsg(37), Sub() Call New frmAbout().Read(Me, GetMsg(37), {GetMsg(13), GetMsg(14).Replace("%%", My.Application.Info.Version.ToString())}))})})
    End Sub

    Private Sub SwitchTo(ByVal mode As CalculatorWindow)
        If mode Is Me Then Exit Sub
        mode.Show()
        Hide()
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        frmCTLApp.NotifyOnKeyDown = Me
    End Sub

    ''' <summary>Closing any mode ends the calculator, the modes that are hidden too.</summary>
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The calculator's keyboard: a key it takes updates the display, is spoken and sets ignore,
    ''' so that the key capture swallows it; any other key passes untouched.
    ''' </summary>
    Public Sub NotifyKeyDown(ByVal keyCode As Short, ByVal shift As Short, ByRef ignore As Boolean)
        Dim key = CalculatorKey(keyCode, (shift And 1) <> 0)
        Dim spoken As String
        Select Case key
            Case "0"c To "9"c
                calculator.Digit(key)
                spoken = key
            Case "."c
                calculator.Point()
                spoken = GetMsg(5)
            Case "+"c, "-"c, "*"c, "/"c
                calculator.Operate(key)
                spoken = GetMsg("+-*/".IndexOf(key) + 1)
            Case "="c
                Dim result = calculator.Enter()
                If result.HasValue AndAlso keepsEntries Then
                    Entries.Add(result.Value)
                    lstEntries.Items.Add(calculator.Display)
                End If
                spoken = calculator.Display
            Case ChrW(8)
                calculator.Backspace()
                spoken = calculator.Display
            Case ChrW(127)
                calculator.Clear()
                spoken = GetMsg(6)
            Case Else
                If keyCode <> Keys.F3 OrElse Not keepsEntries Then Exit Sub
                ReadEntries()
                ignore = True
                Exit Sub
        End Select
        txtDisplay.Text = calculator.Display
        SpeakMessage(spoken)
        ignore = True
    End Sub

    ''' <summary>F3, in a mode that keeps its entries: reads them aloud in the mode's own dialog.</summary>
    Protected Overridable Sub ReadEntries()
    End Sub

    ''' <summary>The calculator's character for a Windows key code, or ChrW(0) for no key of its own.</summary>
    Private Shared Function CalculatorKey(ByVal keyCode As Short, ByVal shifted As Boolean) As Char
        Select Case keyCode
            Case Keys.NumPad0 To Keys.NumPad9 : Return ChrW(keyCode - 48)
            Case Keys.Multiply : Return "*"c
            Case Keys.Add : Return "+"c
            Case Keys.Subtract : Return "-"c
            Case Keys.Decimal : Return "."c
            Case Keys.Divide : Return "/"c
            Case Keys.Enter : Return "="c
            Case Keys.Back : Return ChrW(8)
            Case Keys.Delete : Return ChrW(127)
            Case Keys.D8 : Return If(shifted, "*"c, "8"c)
            Case Keys.Oemplus : Return If(shifted, "+"c, ChrW(0))
            Case Keys.D0 To Keys.D9 : Return If(shifted, ChrW(0), ChrW(keyCode))
            Case Keys.OemMinus : Return If(shifted, ChrW(0), "-"c)
            Case Keys.OemPeriod : Return If(shifted, ChrW(0), "."c)
            Case Keys.OemQuestion : Return If(shifted, ChrW(0), "/"c)
        End Select
        Return ChrW(0)
    End Function
End Class
