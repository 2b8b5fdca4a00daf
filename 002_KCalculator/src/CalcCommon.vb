''' <summary>
''' What the calculator's forms share: its messages (CalcMsg.txt beside the program, one
''' "number=text" a line, in the language that the patcher delivered) and its speech.
''' </summary>
Module CalcCommon
    ''' <summary>While True, menu hints are not spoken.</summary>
    Public boolDontSpeak As Boolean
    Private messages As Dictionary(Of Integer, String)

    ''' <summary>Message n of CalcMsg.txt, or "" where it has none.</summary>
    Public Function GetMsg(ByVal n As Integer) As String
        If messages Is Nothing Then
            messages = New Dictionary(Of Integer, String)
            For Each line In IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CalcMsg.txt"))
                Dim equals = line.IndexOf("="c)
                If equals > 0 Then messages(CInt(line.Substring(0, equals))) = line.Substring(equals + 1)
            Next
        End If
        Return If(messages.ContainsKey(n), messages(n), "")
    End Function

    Public Sub SpeakMessage(ByVal strMsg As String)
        frmCTLApp.tts.Speak(strMsg)
    End Sub

    Public Sub ShutUp()
        frmCTLApp.tts.StopSpeaking()
    End Sub

    ''' <summary>The spoken form of a mnemonic key: the key's letter or digit, in capitals.</summary>
    Public Function AudibleChar(ByVal strChar As String) As String
        Return UCase(strChar)
    End Function
End Module
