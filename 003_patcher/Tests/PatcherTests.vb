Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs patcher.exe once in a fresh PatchRun, whose Dispose removes the temp root, the
''' app-data folder and the first log; the assembly attribute runs the tests one at a time, as they
''' share that folder, that log and the process's registry.
''' </summary>
Public Class PatcherRunTests
    Private Shared ReadOnly Older As New Date(2020, 1, 1)
    Private Shared ReadOnly Newer As New Date(2024, 6, 1)

    <Fact>
    Public Sub StandardPatchCopiesWhatIsNewerMakesFoldersRegistersLogsAndSavesTheUpdate()
        Using run As New PatchRun()
            ' The update's English.txt is newer than the installed one and is expected to replace
            ' it; its License.txt is older than the one in General, which the patch keeps and logs
            ' as skipped.
            PatchRun.Put(Path.Combine(run.Update, "English.txt"), "new words", Newer)
            PatchRun.Put(Path.Combine(run.K3Dir, "English.txt"), "old words", Older)
            PatchRun.Put(Path.Combine(run.Update, "License.txt"), "old licence", Older)
            PatchRun.Put(Path.Combine(run.K3Dir, "General", "License.txt"), "new licence", Newer)
            ' Template folders of the update are expected under the documents folder's Writing
            ' Templates, and NewUIToolbars' files directly in the app-data folder.
            PatchRun.Put(Path.Combine(run.Update, "BrainstormTemplates", "Brainstorm Templates for Teachers", "CCSS Lesson Plan.kes"), "plan", Newer)
            PatchRun.Put(Path.Combine(run.Update, "NewUIToolbars", "Toolbar.xml"), "toolbar", Newer)
            ' The update's exe, waiting in Patches, is expected to be saved under Completed
            ' Patches and its name written to InstalledPatchIDs.txt.
            PatchRun.Put(Path.Combine(PatchRun.AppData, "Patches", "Update 14.23.exe"), "sfx", Newer)

            Assert.Equal(0, run.Patch("Standard"))

            Assert.Equal("new words", File.ReadAllText(Path.Combine(run.K3Dir, "English.txt")))
            Assert.Equal("new licence", File.ReadAllText(Path.Combine(run.K3Dir, "General", "License.txt")))
            Dim templates = Path.Combine(run.DocDir, "Writing Templates")
            Assert.Equal("plan", File.ReadAllText(Path.Combine(templates, "Brainstorm Templates", "Brainstorm Templates for Teachers", "CCSS Lesson Plan.kes")))
            Assert.True(Directory.Exists(Path.Combine(templates, "Draft Templates", "Draft Templates for Teachers")))
            Assert.Equal("toolbar", File.ReadAllText(Path.Combine(PatchRun.AppData, "Toolbar.xml")))
            ' regsvr32 is not awaited, so StubCalls polls the log until it has 49 lines, ten
            ' seconds at most; the exact count then shows no call beyond them.
            Assert.Contains("regsvr32.exe /s " & Path.Combine(run.CommonDir, "TTS.ocx"), run.StubCalls(49))
            Assert.Equal(49, run.StubCalls(49).Length)
            Assert.Contains("Skipping License.txt.", run.Log)
            ' The log in the install folder is expected to match the first log at the root in
            ' length.
            Assert.Equal(File.ReadAllText(PatchRun.FirstLog).Length, run.Log.Length)
            Assert.Contains("Installing Update 14.23, build 98 - which brings Standard Welnemex 3000", run.Log)
            Assert.Equal("sfx", File.ReadAllText(Path.Combine(PatchRun.AppData, "Patches", "Completed Patches", "Update 14.23.exe")))
            Assert.Equal({"Update 14.23.exe"}, File.ReadAllLines(Path.Combine(PatchRun.AppData, "InstalledPatchIDs.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub DutchPatchOnAFlexClientFillsTheLanguageSwitcher()
        ' flexClient sets V14FlexClient to 1 in the registry key PatchRun writes.
        Using run As New PatchRun(flexClient:=True)
            PatchRun.Put(Path.Combine(run.Update, "Dutch", "Dutch.txt"), "woorden", Newer)
            PatchRun.Put(Path.Combine(run.Update, "Dutch", "CalcMsg.txt"), "rekenen", Newer)
            PatchRun.Put(Path.Combine(run.Update, "SwitchUI", "SwitchUILanguage.exe"), "switcher", Newer)
            PatchRun.Put(Path.Combine(run.Update, "SwitchUI", "nl", "SwitchUILanguage.resources.dll"), "nl resources", Newer)
            PatchRun.Put(Path.Combine(PatchRun.AppData, "Patches", "Update 14.23.exe"), "sfx", Newer)
            ' The Apps folders and the switcher's nl folder exist before the run; the language
            ' files are expected in both the install folder and the switcher's Dutch folder, and
            ' the SwitchUI files in the switcher's own folder.
            Directory.CreateDirectory(Path.Combine(run.K3Dir, "Apps"))
            Directory.CreateDirectory(Path.Combine(run.SwitchUIDir, "Dutch", "Apps"))
            Directory.CreateDirectory(Path.Combine(run.SwitchUIDir, "nl"))

            Assert.Equal(0, run.Patch("Dutch"))

            Assert.Equal("woorden", File.ReadAllText(Path.Combine(run.K3Dir, "Dutch.txt")))
            Assert.Equal("rekenen", File.ReadAllText(Path.Combine(run.K3Dir, "Apps", "CalcMsg.txt")))
            Assert.Equal("woorden", File.ReadAllText(Path.Combine(run.SwitchUIDir, "Dutch", "Dutch.txt")))
            Assert.Equal("rekenen", File.ReadAllText(Path.Combine(run.SwitchUIDir, "Dutch", "Apps", "CalcMsg.txt")))
            Assert.Equal("switcher", File.ReadAllText(Path.Combine(run.SwitchUIDir, "SwitchUILanguage.exe")))
            Assert.Equal("nl resources", File.ReadAllText(Path.Combine(run.SwitchUIDir, "nl", "SwitchUILanguage.resources.dll")))
            Assert.True(File.Exists(Path.Combine(PatchRun.AppData, "Patches", "Completed Patches", "Update 14.23.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondPatcherWaitsUntilTheFirstHasEnded()
        Using run As New PatchRun()
            ' An AHD5Patch.exe in the update and a Common\AHD folder set up the AHD step that the
            ' loop below waits for.
            PatchRun.Put(Path.Combine(run.Update, "AHD5Patch.exe"), "ahd", Newer)
            Directory.CreateDirectory(Path.Combine(run.CommonDir, "AHD"))
            Using first = run.Start("Standard")
                ' The first holds the patch control before it logs anything to the install folder.
                Do Until File.Exists(run.LogFile) AndAlso run.Log.Contains("Patching AHD html files")
                    Assert.False(first.HasExited, "The first patcher ended before it reached the AHD patch.")
                    Threading.Thread.Sleep(50)
                Loop

                ' Patch blocks until the second run ends, or kills it after 120 seconds; by then
                ' the first must have ended too.
                Assert.Equal(0, run.Patch("Dutch"))
                Assert.True(first.HasExited)
            End Using

            Dim lines = File.ReadAllLines(run.LogFile)
            ' FindIndex gives -1 for a missing line; InRange needs the first's kesireader.xpi line
            ' found and before the second's opening line, so a missing second line (-1) makes the
            ' range 0 to -2 and fails.
            Dim firstEnded = Array.FindIndex(lines, Function(line) line.Contains("kesireader.xpi"))
            Dim secondBegan = Array.FindIndex(lines, Function(line) line.Contains("which brings Dutch Welnemex 3000"))
            Assert.InRange(firstEnded, 0, secondBegan - 1)
        End Using
    End Sub

    <Fact>
    Public Sub AnInstalledExeOfAnotherVersionStopsThePatch()
        Using run As New PatchRun()
            ' The test assembly, whose file version GetVNum reads as 13.5.2, is placed as the
            ' installed exe, so the version 14 check is expected to stop the patch before any file
            ' is copied.
            File.Copy(GetType(PatcherRunTests).Assembly.Location, Path.Combine(run.K3Dir, "Welnemex 3000.exe"))
            PatchRun.Put(Path.Combine(run.Update, "English.txt"), "new words", Newer)

            run.Patch("Standard")

            Assert.Contains("Silent Install: This update should only be installed on a system containing Welnemex 3000, version 14.", run.Log)
            Assert.False(File.Exists(Path.Combine(run.K3Dir, "English.txt")))
            Assert.DoesNotContain("Installing Update", run.Log)
        End Using
    End Sub

    <Fact>
    Public Sub AMissingSourceFileIsLoggedAndThePatchStillSucceeds()
        Using run As New PatchRun()
            ' Only the exe in Patches is set up; the missing English.txt is expected to be logged,
            ' yet the run exits 0 and saves the exe as completed.
            PatchRun.Put(Path.Combine(PatchRun.AppData, "Patches", "Update 14.23.exe"), "sfx", Newer)

            Assert.Equal(0, run.Patch("Standard"))

            Assert.Contains("Error:  Unable to install file: [English.txt] does not exist.", run.Log)
            Assert.True(File.Exists(Path.Combine(PatchRun.AppData, "Patches", "Completed Patches", "Update 14.23.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub TheK3SwitchRelaunchesWelnemexAfterThePatch()
        Using run As New PatchRun()
            Dim relaunched = Path.Combine(run.Root, "relaunched")
            ' A shell script in the exe's place writes the arguments it gets to relaunched; chmod
            ' makes it runnable, and the loop polls up to five seconds, as the relaunch may finish
            ' after the patcher.
            File.WriteAllText(Path.Combine(run.K3Dir, "Welnemex 3000.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > '" & relaunched & "'" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(run.K3Dir, "Welnemex 3000.exe") & """").WaitForExit()

            Assert.Equal(0, run.Patch("Standard", "-k3"))

            For tries = 1 To 50
                If File.Exists(relaunched) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("-patch", File.ReadAllText(relaunched).Trim())
        End Using
    End Sub
End Class

Public Class PatcherCommonTests
    <Fact>
    Public Sub FileNewerComparesWriteTimesAndTellsAMissingSource()
        ' A fresh temp folder for each run; Finally removes it even when an assertion fails.
        Dim folder = Path.Combine(Path.GetTempPath(), "filenewer-" & Guid.NewGuid().ToString("N"))
        Dim source = Path.Combine(folder, "a", "source.dll"), target = Path.Combine(folder, "target.dll")
        Try
            PatchRun.Put(source, "s", New Date(2024, 6, 1))
            ' FileNewer is expected to give 1 when the target is missing or older, 0 when the
            ' write times match and -1 when the target is newer; a missing source gives anything
            ' but 1.
            Assert.Equal(1S, FileNewer(source, target))
            PatchRun.Put(target, "t", New Date(2020, 1, 1))
            Assert.Equal(1S, FileNewer(source, target))
            File.SetLastWriteTime(target, New Date(2024, 6, 1))
            Assert.Equal(0S, FileNewer(source, target))
            File.SetLastWriteTime(target, New Date(2025, 1, 1))
            Assert.Equal(-1S, FileNewer(source, target))
            Assert.Equal(-1S, FileNewer(folder & "\a\source.dll", target))
            Assert.NotEqual(1S, FileNewer(Path.Combine(folder, "missing.dll"), target))
            Assert.False(FileExists(Path.Combine(folder, "missing.dll")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub GetVNumGivesTheFileVersionOnlyWhenTheFileHasOne()
        ' GetVNum fills major, minor and build through ByRef; the test assembly is expected to
        ' carry 13.5.2, while a text file and a deleted path both give False.
        Dim major, minor, build As Integer
        Assert.True(GetVNum(GetType(PatcherCommonTests).Assembly.Location, major, minor, build))
        Assert.Equal({13, 5, 2}, {major, minor, build})

        Dim plain = Path.GetTempFileName()
        File.WriteAllText(plain, "no version here")
        Assert.False(GetVNum(plain, major, minor, build))
        File.Delete(plain)
        Assert.False(GetVNum(plain, major, minor, build))
    End Sub
End Class
