' Stand-in for the vendor's key capture control (AxInterop.KEYCAPTURELib), which is not to be had
' here. It watches the application's keyboard through a message filter: each WM_KEYDOWN and
' WM_KEYUP is raised as KeyDownEvent or KeyUpEvent, with the Windows key code and VB6's shift
' mask, and a key that a KeyDownEvent handler suppresses goes no further.
Imports System.Windows.Forms

Namespace AxKEYCAPTURELib
    Public Class _DKeyCaptureEvents_KeyDownEvent
        Public keyCode As Short
        Public shift As Short

        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            Me.keyCode = keyCode
            Me.shift = shift
        End Sub
    End Class

    Public Class _DKeyCaptureEvents_KeyUpEvent
        Inherits _DKeyCaptureEvents_KeyDownEvent

        Public Sub New(ByVal keyCode As Short, ByVal shift As Short)
            MyBase.New(keyCode, shift)
        End Sub
    End Class

    Public Class AxKeyCapture
        Inherits HostableControl
        Implements IMessageFilter

        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_KEYUP As Integer = &H101
        Private suppressed As Boolean

        Public Event KeyDownEvent(ByVal sender As Object, ByVal e As _DKeyCaptureEvents_KeyDownEvent)
        Public Event KeyUpEvent(ByVal sender As Object, ByVal e As _DKeyCaptureEvents_KeyUpEvent)

        Public Sub New()
            Application.AddMessageFilter(Me)
        End Sub

        ''' <summary>Called from a KeyDownEvent handler: the key goes no further.</summary>
        Public Sub SuppressKey()
            suppressed = True
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> WM_KEYDOWN AndAlso m.Msg <> WM_KEYUP Then Return False
            Dim keyCode = CShort(m.WParam.ToInt32() And &HFFFF)
            Dim modifiers = Control.ModifierKeys
            Dim shift = CShort(If(modifiers.HasFlag(Keys.Shift), 1, 0) Or If(modifiers.HasFlag(Keys.Control), 2, 0) Or If(modifiers.HasFlag(Keys.Alt), 4, 0))
            suppressed = False
            If m.Msg = WM_KEYDOWN Then
                RaiseEvent KeyDownEvent(Me, New _DKeyCaptureEvents_KeyDownEvent(keyCode, shift))
            Else
                RaiseEvent KeyUpEvent(Me, New _DKeyCaptureEvents_KeyUpEvent(keyCode, shift))
            End If
            Return suppressed
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Application.RemoveMessageFilter(Me)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
