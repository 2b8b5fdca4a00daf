Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports KCalculator.My
Imports Xunit

''' <summary>
''' The calculator as its Sub Main starts it, on a thread of its own, which every call here runs
''' on; keys come in as the application's messages, through frmCTLApp's key capture.
''' </summary>
Friend NotInheritable Class RunningCalculator
    Private Shared ReadOnly marshal As Control = StartCalculator()

    Private Shared Function StartCalculator() As Control
        Dim ready As New ManualResetEventSlim()
        Dim uiControl As Control = Nothing
        Dim ui As New Thread(Sub()
                                 uiControl = New Control()
                                 Dim handle = uiControl.Handle
                                 ready.Set()
                                 KCalculator.Program.Main()
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        ready.Wait()
        Return uiControl
    End Function

    Public Shared Function OnUI(Of T)(ByVal work As Func(Of MyProject.MyForms, T)) As T
        Return DirectCast(marshal.Invoke(Function() work(MyProject.Forms)), T)
    End Function

    Public Shared Sub OnUI(ByVal work As Action(Of MyProject.MyForms))
        marshal.Invoke(Sub() work(MyProject.Forms))
    End Sub

    ''' <summary>Waits (10 s at most) until the condition, asked on the calculator's thread, holds.</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of MyProject.MyForms, Boolean)) As Boolean
        For tries = 1 To 200
            If OnUI(condition) Then Return True
            Thread.Sleep(50)
        Next
        Return False
    End Function

    ''' <summary>Chooses item n of the Mode menu, and waits until frmCTLApp hands the keys to that mode.</summary>
    Public Shared Sub UseMode(ByVal menuIndex As Integer, ByVal mode As Func(Of MyProject.MyForms, Form))
        OnUI(Sub(forms) forms.frmCTLApp.NotifyOnKeyDown.Menu.MenuItems(0).MenuItems(menuIndex).PerformClick())
        Assert.True(WaitFor(Function(forms) forms.frmCTLApp.NotifyOnKeyDown Is mode(forms)))
    End Sub

    ''' <summary>A key pressed (or released): True when the key capture swallowed it.</summary>
    Public Shared Function Key(ByVal keyCode As Integer, Optional ByVal released As Boolean = False) As Boolean
        Return OnUI(Function(forms)
                        Dim m = Message.Create(IntPtr.Zero, If(released, &H101, &H100), New IntPtr(keyCode), IntPtr.Zero)
                        Return DirectCast(forms.frmCTLApp.KeyCapture, IMessageFilter).PreFilterMessage(m)
                    End Function)
    End Function

    ''' <summary>Highlights the item of the current mode's menu at that path, as the mouse or keys do.</summary>
    Public Shared Sub Highlight(ByVal ParamArray path As Integer())
        OnUI(Sub(forms)
                 Dim items = forms.frmCTLApp.NotifyOnKeyDown.Menu.MenuItems
                 Dim item As MenuItem = Nothing
                 For Each index In path
                     item = items(index)
                     items = item.MenuItems
                 Next
                 item.PerformSelect()
             End Sub)
    End Sub

    ''' <summary>Closes the current mode's menu, as Escape or a click elsewhere does.</summary>
    Public Shared Sub CloseMenu()
        OnUI(Sub(forms) GetType(MainMenu).GetMethod("OnCollapse", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
                 Invoke(forms.frmCTLApp.NotifyOnKeyDown.Menu, {EventArgs.Empty}))
    End Sub

    ''' <summary>What the speech device says while the action runs and for the time given after.</summary>
    Public Shared Function Spoken(ByVal action As Action, Optional ByVal milliseconds As Integer = 600) As String
        Dim said As New IO.StringWriter()
        Dim console = System.Console.Out
        System.Console.SetOut(IO.TextWriter.Synchronized(said))
        Try
            action()
            Thread.Sleep(milliseconds)
        Finally
            System.Console.SetOut(console)
        End Try
        Return said.ToString()
    End Function
End Class
