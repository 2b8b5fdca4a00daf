''' <summary>
''' What the four reading dialogs share: each shows its lines and reads them aloud with a
''' bookmark before each line, and frmCTLApp hands it the bookmarks, so that the line being read
''' is the one selected, and the end of the speech, which clears the selection.
''' </summary>
Public MustInherit Class ReadingDialog
    Inherits Form

    Private ReadOnly lstLines As New ListBox With {.Location = New Drawing.Point(8, 8), .Size = New Drawing.Size(384, 160)}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Location = New Drawing.Point(160, 176)}

    Protected Sub New()
        ClientSize = New Drawing.Size(400, 208)
        Controls.Add(lstLines)
        Controls.Add(btnOK)
        AcceptButton = btnOK
        CancelButton = btnOK
    End Sub

    Public Sub Read(ByVal owner As Form, ByVal title As String, ByVal lines As IEnumerable(Of String))
        Text = title.Replace("&", "").Replace("...", "")
        lstLines.Items.AddRange(lines.ToArray())
        Show(owner)
    End Sub

    ''' <summary>Takes the keys for itself and the speech events, then reads its lines.</summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ShutUp()
        frmCTLApp.NotifyOnKeyDown = Nothing
        frmCTLApp.NotifyOnBookMark = Me
        frmCTLApp.NotifyOnSpeechStopped = Me
        SpeakMessage(frmCTLApp.InsertMarks.Insert(lstLines.Items.Cast(Of String)()))
    End Sub

    ''' <summary>Bookmark n stands before line n.</summary>
    Public Sub NotifyBookMark(ByVal voice As Integer, ByVal markNum As Integer)
        lstLines.SelectedIndex = markNum - 1
    End Sub

    Public Sub NotifySpeechStopped(ByVal voice As Integer)
        lstLines.ClearSelected()
        frmCTLApp.NotifyOnBookMark = Nothing
        frmCTLApp.NotifyOnSpeechStopped = Nothing
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

    ''' <summary>A dialog that closes while it reads stops the speech.</summary>
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ShutUp()
        MyBase.OnFormClosed(e)
    End Sub
End Class

''' <summary>The calculator's name and version.</summary>
Friend Class frmAbout
    Inherits ReadingDialog
End Class

''' <summary>The calculator's keys.</summary>
Friend Class frmHotKey
    Inherits ReadingDialog
End Class

''' <summary>The Business mode's tape and its total.</summary>
Friend Class frmInv
    Inherits ReadingDialog
End Class

''' <summary>The Statistics mode's count, sum and mean.</summary>
Friend Class frmStatResult
    Inherits ReadingDialog
End Class
