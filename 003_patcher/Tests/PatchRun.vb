Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' One run of the real patcher.exe as its users run it: silent, from an update folder that holds
''' patcher.exe beside the update's files, with a registry (MONO_REGISTRY_PATH) that names install
''' folders below Root, and stubs/bin first on PATH.
''' </summary>
Public Class PatchRun
    Implements IDisposable

    Public Shared ReadOnly AppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DALNELIO", "Welnemex 3000")
    Public Shared ReadOnly FirstLog As String = If(Path.DirectorySeparatorChar = "\"c, "C:\", "/") & "DALNELIO Patch Log.txt"
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "patchrun-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Update As String = Path.Combine(Root, "update")
    Public ReadOnly K3Dir As String = Path.Combine(Root, "Apps", "Welnemex 3000")
    Public ReadOnly CommonDir As String = Path.Combine(Root, "Apps", "Common")
    Public ReadOnly DocDir As String = Path.Combine(Root, "docs")
    Public ReadOnly SwitchUIDir As String = Path.Combine(Root, "SwitchUI")
    Public ReadOnly StubLog As String = Path.Combine(Root, "stubs.log")
    Public ReadOnly LogFile As String = Path.Combine(K3Dir, "DALNELIO Patch Log.txt")

    Shared Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "patchrun-registry-" & Process.GetCurrentProcess().Id))
    End Sub

    Public Sub New(Optional ByVal flexClient As Boolean = False)
        For Each folder In {Update, K3Dir, CommonDir, DocDir}
            Directory.CreateDirectory(folder)
        Next
        For Each file In Directory.GetFiles(Bin)
            If Not Path.GetFileName(file).StartsWith("xunit") Then IO.File.Copy(file, Path.Combine(Update, Path.GetFileName(file)))
        Next
        Directory.CreateDirectory(Path.Combine(Update, "NewUIToolbars"))
        If Directory.Exists(AppData) Then Directory.Delete(AppData, True)
        IO.File.Delete(FirstLog)
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\DALNELIO\K3000")
            key.SetValue("InstallDir", K3Dir)
            key.SetValue("DocDir", DocDir)
            key.SetValue("V14FlexClient", If(flexClient, 1, 0))
            key.Flush()
        End Using
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\DALNELIO\SwitchUILanguage")
            key.SetValue("InstallDir", SwitchUIDir)
            key.Flush()
        End Using
    End Sub

    ''' <summary>Writes a file of the update, or of an install folder, with that time.</summary>
    Public Shared Sub Put(ByVal file As String, ByVal text As String, ByVal written As Date)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        IO.File.SetLastWriteTime(file, written)
    End Sub

    ''' <summary>Runs patcher.exe with these arguments and "-s"; gives its exit code.</summary>
    Public Function Patch(ByVal ParamArray args As String()) As Integer
        Using patcher = Start(args)
            If Not patcher.WaitForExit(120000) Then patcher.Kill()
            Return patcher.ExitCode
        End Using
    End Function

    ''' <summary>Starts patcher.exe with these arguments and "-s", and does not wait for it.</summary>
    Public Function Start(ByVal ParamArray args As String()) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Update, "patcher.exe") & """ " & String.Join(" ", args) & " -s") With {
            .UseShellExecute = False, .WorkingDirectory = Root}
        info.EnvironmentVariables("PATH") = Path.GetFullPath(Path.Combine(Bin, "..", "..", "..", "..", "..", "stubs", "bin")) & ":" & Environment.GetEnvironmentVariable("PATH")
        info.EnvironmentVariables("DALNELIO_STUB_LOG") = StubLog
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    Public ReadOnly Property Log As String
        Get
            Return IO.File.ReadAllText(LogFile)
        End Get
    End Property

    ''' <summary>The stand-ins' log, once it has that many lines (regsvr32 is not awaited).</summary>
    Public Function StubCalls(ByVal count As Integer) As String()
        Dim lines As String() = {}
        For tries = 1 To 100
            If IO.File.Exists(StubLog) Then lines = IO.File.ReadAllLines(StubLog)
            If lines.Length >= count Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return lines
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
        If Directory.Exists(AppData) Then Directory.Delete(AppData, True)
        IO.File.Delete(FirstLog)
    End Sub
End Class
