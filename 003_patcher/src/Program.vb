''' <summary>
''' The start: patcher.exe [Standard|French|Dutch|German] [-k3] [-s]. -k3 relaunches Welnemex 3000
''' after the patch; -s patches silently, with no message boxes.
''' </summary>
Module Program
    Public Sub Main(ByVal args As String())
        Dim form As New frmPatcher
        If args.Length > 0 Then form.PatchType = args(0)
        If args.Contains("-k3") Then form.cmdLine = "-k3"
        form.SilentUpdate = args.Contains("-s")
        form.SfxFilenamePrefix = "Update "
        Application.Run(form)
    End Sub
End Module
