' Stand-in for the vendor's speech controls (AxInterop.TTSLib), which are not to be had here.
' AxTTS is a speech device without synthesis: it "speaks" a text a piece at a time, writing each
' piece to standard output, raises BookMark at each mark (\mrk=n\) and SpeechStopped when the
' text ends or is stopped. AxInsertMarks puts a mark before each line of a text.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace AxTTSLib
    Public Class _DTTSEvents_BookMarkEvent
        Public voice As Integer
        Public markNum As Integer

        Public Sub New(ByVal voice As Integer, ByVal markNum As Integer)
            Me.voice = voice
            Me.markNum = markNum
        End Sub
    End Class

    Public Class _DTTSEvents_SpeechStoppedEvent
        Public voice As Integer

        Public Sub New(ByVal voice As Integer)
            Me.voice = voice
        End Sub
    End Class

    Public Class AxTTS
        Inherits HostableControl

        Private Const Mark As String = "\\mrk=\d+\\"
        Private ReadOnly pieces As New Queue(Of String)
        Private WithEvents voiceClock As New Timer With {.Interval = 40}

        Public Event BookMark(ByVal sender As Object, ByVal e As _DTTSEvents_BookMarkEvent)
        Public Event SpeechStopped(ByVal sender As Object, ByVal e As _DTTSEvents_SpeechStoppedEvent)

        ''' <summary>The one voice there is, as the events name it.</summary>
        Private Const Voice As Integer = 1

        ''' <summary>Stops what is being spoken and speaks the text.</summary>
        Public Sub Speak(ByVal text As String)
            StopSpeaking()
            For Each piece In Regex.Split(text, "(" & Mark & ")")
                If piece.Trim() <> "" Then pieces.Enqueue(piece)
            Next
            voiceClock.Start()
        End Sub

        Public Sub StopSpeaking()
            If Not voiceClock.Enabled Then Exit Sub
            voiceClock.Stop()
            pieces.Clear()
            RaiseEvent SpeechStopped(Me, New _DTTSEvents_SpeechStoppedEvent(Voice))
        End Sub

        Private Sub voiceClock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles voiceClock.Tick
            If pieces.Count = 0 Then
                StopSpeaking()
                Exit Sub
            End If
            Dim piece = pieces.Dequeue()
            If Regex.IsMatch(piece, "^" & Mark & "$") Then
                RaiseEvent BookMark(Me, New _DTTSEvents_BookMarkEvent(Voice, CInt(Regex.Match(piece, "\d+").Value)))
            Else
                Console.WriteLine(piece.Trim())
            End If
        End Sub
    End Class

    Public Class AxInsertMarks
        Inherits HostableControl

        ''' <summary>The lines as one text, with mark n before line n.</summary>
        Public Function Insert(ByVal lines As IEnumerable(Of String)) As String
            Dim text As New Text.StringBuilder
            Dim markNum = 0
            For Each line In lines
                markNum += 1
                text.Append("\mrk=" & markNum & "\").Append(line).Append(" ")
            Next
            Return text.ToString()
        End Function
    End Class
End Namespace
