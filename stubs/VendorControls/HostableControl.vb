' Stand-in: the part every vendor ActiveX stand-in shares, so that the designer code can host it
' as it hosts an AxHost (BeginInit/EndInit and OcxState). It draws nothing of its own.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class HostableControl
    Inherits Control
    Implements ISupportInitialize

    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class
