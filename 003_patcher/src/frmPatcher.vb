' Runs a one-pass software update from a Windows Forms window. The first time the form is
' activated, DoPatch reads the public fields set on the form and checks the installed executable's
' version. It copies a fixed list of files from the patcher's folder into the install, common,
' assembly and diagnostics folders, then registers COM components. It finishes by optionally
' rebooting, archiving the update package and relaunching the application. MyCopyFile is the
' central helper: it sets the shared boolFailure and boolRebootNeeded flags, and DoPatch reads
' those flags at the end to choose its exit path. LogAction writes each step to the log file and
' to the on-screen status box.
Option Strict Off
Option Explicit On
Imports PatcherCommon

''' <summary>
''' Copies are performed synchronously on the UI thread, so LogAction pumps messages with DoEvents
''' to keep the window repainting during the long run.
''' </summary>
Friend Class frmPatcher
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, the OK button and the version-check exit close the form before ending the
    ''' process. DoPatch resets it to False at the start of every run.
    ''' </summary>
    Dim boolAutoExit As Boolean
    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal Path As String, ByVal cbBytes As Integer) As Integer
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal Path As String, ByVal cbBytes As Integer) As Integer
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ' Get the address of a procedure in a DLL
    Private Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer

    ' Get the handle of a loaded DLL
    Private Declare Function GetModuleHandle Lib "kernel32" Alias "GetModuleHandleA" (ByVal lpModuleName As String) As Integer

    ' Get the current process
    Private Declare Function GetCurrentProcess _
    Lib "kernel32" () As Integer

    ' Test whether a process is running under WOW64
    Private Declare Function IsWow64Process _
    Lib "kernel32" (ByVal hProc As Integer, _
                    ByRef bWow64Process As Boolean) As Integer

    ''' <summary>
    ''' WinSysDir and WinDir are filled from the Win32 directory calls at the start of DoPatch.
    ''' MyCopyFile sets boolFailure and boolRebootNeeded during the copies, and DoPatch reads them
    ''' afterwards to pick between the reboot, failure and success endings.
    ''' </summary>
    Dim WinSysDir As String, WinDir As String, boolFailure As Boolean, boolRebootNeeded As Boolean
    ''' <summary>
    ''' DoPatch reads the registry once and caches the result in boolIsV14FlexClient. The Dutch and
    ''' French cases use that cached value to decide whether to also fill the language-switcher
    ''' folders.
    ''' </summary>
    Dim boolAsmOtherChecked As Boolean, boolAsmOther As Boolean, strAsmDirOther As String, boolIsWebClient As Boolean, boolIsV14FlexClient As Boolean

    ''' <summary>
    ''' The End statement stops the whole process whatever boolAutoExit is. The Close call only
    ''' gives the form's closing events a chance to run first.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btn_OK.Click
        If boolAutoExit Then
            Me.Close()
        End If
        End
    End Sub

    ''' <summary>
    ''' Guards against starting the patch twice. Activated fires on every focus return, and DoPatch
    ''' also sets this flag, so a direct call to DoPatch prevents a later activation from starting a
    ''' second run.
    ''' </summary>
    Private m_bHasDoPatchStarted As Boolean = False

    ''' <summary>
    ''' Starting the patch from Activated rather than Load lets the window appear first, so the
    ''' status label and log box are visible while files are copied.
    ''' </summary>
    Private Sub frmPatcher_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If (m_bHasDoPatchStarted = False) Then
            m_bHasDoPatchStarted = True
            Call Me.DoPatch()
        End If
    End Sub

    ''' <summary>
    ''' These public fields are read by DoPatch and must be set before the form is first activated.
    ''' PatcherPath is overwritten there with the application base directory. When cmdLine is
    ''' exactly "-k3", the application is relaunched after patching. SilentUpdate suppresses every
    ''' message box and auto-accepts the reboot.
    ''' </summary>
    Public PatcherPath As String, cmdLine As String, SilentUpdate As Boolean
    ''' <summary>
    ''' The value is matched exactly and case-sensitively in the Select Case. "German" and any
    ''' unlisted value skip the language-specific copies but still receive every common file.
    ''' </summary>
    Public PatchType As String ' Standard, French, Dutch, German
    ''' <summary>
    ''' DoPatch appends the version and ".exe" to this prefix. The result is the update package name
    ''' that is archived and recorded as installed. With a prefix of "Update " it becomes "Update
    ''' 14.23.exe".
    ''' </summary>
    Public SfxFilenamePrefix As String

    Private Sub frmPatcher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Order matters throughout this method. Paths are resolved first and the log is moved into the
    ''' install folder. The working directory is set so that relative source names resolve, and the
    ''' version gate runs before any file is touched. The band DLL is unregistered and the taskbar
    ''' helper stopped before copying. Registration happens after all copies, and only then is the
    ''' result reported.
    ''' </summary>
    Public Sub DoPatch()
        m_bHasDoPatchStarted = True

        ' Any runtime error not trapped by a helper jumps to L1. There the form shows the error
        ' unless the update is silent, then closes. Most copy errors never reach L1, because
        ' MyCopyFile uses Resume Next and records them in boolFailure instead.
        On Error GoTo L1

        lbl_OneLineStatus.Text = "Executing patch..."

        Dim AHDPatchFile As String, K1KPatchFile As String, boolCont As Boolean, strPatchID, destination, ProbePatchFile
        Dim strSrcDir, strNLFile As String, AHDDestPath, K1KDestPath, ProbeDestPath, NLDestPath, strNLDestPath
        Dim strFmFile As String
        Dim NLSrcPath As String, K1KSrcPath As String, ProbeSrcPath As String, AHDSrcPath As String
        Dim boolPatchCountIncr As Boolean
        Dim K3Dir As String, K3Apps As String, K3Asms As String, resp As Microsoft.VisualBasic.MsgBoxResult
        Dim CommonDir As String, CommonCalc As String, CommonConvert As String, DiagsDir As String
        Dim strPatchLogFile As String, FontsDir As String
        Dim DocDir As String, GoogleDriveDir As String
        Dim SavedPatchesSrcDir As String, SavedPatchesPath5 As String, SavedPatchesPath6 As String, AutoPatchDir As String

        ' Each run starts from a clean state, so a failure recorded by one call to DoPatch cannot
        ' leak into the outcome of the next.
        boolAutoExit = False
        boolPatchCountIncr = False
        strPatchLogFile = "C:\DALNELIO Patch Log.txt"
        boolFailure = False

        Dim boolFailedToIncr As Boolean
        boolFailedToIncr = False

        boolCont = True

        boolIsWebClient = False

        ' boolLogInFile is also tested in the L1 handler, so clearing it elsewhere would silence
        ' the error message box as well as file logging.
        boolLogInFile = True ' writes to both log files
        Call SelectLogFileName(strPatchLogFile) ' should write to both log files at once

        ' The mutex keeps two patch runs from working on the same install at once. The comment
        ' here states that its release happens outside this form.
        patcher.GetPatchControlMutex()   'this mutex is release by patcher's Class_Terminate

        ' BaseDirectory ends with a trailing backslash, and the later comparison with the current
        ' directory is done as a plain string match.
        PatcherPath = System.AppDomain.CurrentDomain.BaseDirectory

        Dim dTemp As String, strVer As String, lStringLen As Integer
        ' The Win32 ANSI calls write into a caller-supplied buffer and return the number of
        ' characters written. The buffer is pre-filled with 256 spaces and then cut to that length
        ' with Left. A return of 0 therefore gives an empty directory string.
        dTemp = Space(256)
        lStringLen = GetSystemDirectory(dTemp, Len(dTemp))
        WinSysDir = Microsoft.VisualBasic.Left(dTemp, lStringLen)
        ' The same buffer is reused for the Windows directory. This works because only the first
        ' lStringLen characters are kept each time.
        lStringLen = GetWindowsDirectory(dTemp, Len(dTemp))
        WinDir = Microsoft.VisualBasic.Left(dTemp, lStringLen)
        FontsDir = System.IO.Path.Combine(WinDir, "Fonts")

        ' K3Dir is the root for almost every destination below, including Apps, Asms, GoogleDrive,
        ' Settings, Help and the relocated log file. CommonDir is derived from it.
        DocDir = GetDocDir()
        K3Dir = GetProgDir("K3000")
        CommonDir = GetCommonDir(K3Dir)

        ' Diags is a sibling of the install folder, not a child of it. If K3Dir is
        ' "D:\Apps\Welnemex 3000", then AutoPatchDir is "D:\Apps\Diags".
        AutoPatchDir = System.IO.Path.GetDirectoryName(K3Dir)
        AutoPatchDir = System.IO.Path.Combine(AutoPatchDir, "Diags")
        ' These subfolders are only composed here. MyCopyFile does not create missing folders, so
        ' a copy into one that does not exist fails with an error and sets boolFailure.
        K3Apps = System.IO.Path.Combine(K3Dir, "Apps")
        CommonConvert = System.IO.Path.Combine(CommonDir, "Converters")
        K3Asms = System.IO.Path.Combine(K3Dir, "Asms")
        GoogleDriveDir = System.IO.Path.Combine(K3Dir, "GoogleDrive")

        Dim BrainstormSelEngDocs As String, BrainstormSelEngDocsSub As String
        Dim DraftSelEngDocs As String, DraftSelEngDocsSub As String

        ' The teacher subfolders sit inside the template folders. They are created with MyMakeDir
        ' just before their files are copied in the Standard case.
        BrainstormSelEngDocs = System.IO.Path.Combine(GetWritingTemplatesDir(), "Brainstorm Templates")
        BrainstormSelEngDocsSub = System.IO.Path.Combine(BrainstormSelEngDocs, "Brainstorm Templates for Teachers")
        DraftSelEngDocs = System.IO.Path.Combine(GetWritingTemplatesDir(), "Draft Templates")
        DraftSelEngDocsSub = System.IO.Path.Combine(DraftSelEngDocs, "Draft Templates for Teachers")

        Dim NewUIToolbarsDir As String
        ' Toolbar files are copied into this per-machine ProgramData path in the Standard case.
        ' MyMakeDir runs first because the whole folder is copied file by file.
        NewUIToolbarsDir = GetCommonAppDataFolder()
        NewUIToolbarsDir = System.IO.Path.Combine(NewUIToolbarsDir, "DALNELIO\Welnemex 3000")

        ' The update package is looked for here, and on success it is copied into a "Completed
        ' Patches" subfolder of this path.
        SavedPatchesSrcDir = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        SavedPatchesSrcDir = System.IO.Path.Combine(SavedPatchesSrcDir, "DALNELIO\Welnemex 3000\Patches")

        ' Both registry checks are read once and cached in fields. Later code tests the cached
        ' booleans instead of rereading the registry.
        boolIsWebClient = RegistrySaysWebClient() ' do once to set boolean
        boolIsV14FlexClient = RegistrySaysV14FlexClient() ' do once to set boolean
        Dim SwitchUIDir As String
        SwitchUIDir = GetProgDir("SwitchUILanguage")

        ' The log is first opened at a fixed root path, because K3Dir is not known until the
        ' lookups above have run. Once it is known, logging moves to the install folder.
        strPatchLogFile = System.IO.Path.Combine(K3Dir, "DALNELIO Patch Log.txt")
        SelectLogFileName(strPatchLogFile) ' should write to both log files at once

        LogAction("Patcher.exe is located in " & PatcherPath & ".")
        Dim dirCurrent As String = FileIO.FileSystem.CurrentDirectory
        LogAction("Current Directory is " & dirCurrent & ".")
        ' Every MyCopyFile call passes a bare or relative source name such as "Dutch\Dutch.txt".
        ' FileCopy resolves those against the current directory, so it must be the patcher's own
        ' folder. Otherwise every source would be reported as missing.
        If Not PatcherPath.Equals(dirCurrent, StringComparison.CurrentCultureIgnoreCase) Then
            FileIO.FileSystem.CurrentDirectory = (PatcherPath)
            LogAction("Changed Current Directory to " & PatcherPath & ".")
        End If

        'update version number, SFX file to match

        Dim strVersion As String = "14.23"

        ' The archived package name and the entry added to InstalledPatchIDs both come from this
        ' value. The prefix plus strVersion must match the package file actually saved in
        ' SavedPatchesSrcDir.
        Dim SfxFilename As String
        SfxFilename = SfxFilenamePrefix & strVersion & ".exe"

        Dim exeMajor As Integer, exeMinor As Integer, exeBuild As Integer

        ' The version gate: the installed major must equal ReqMajor, and its minor must not exceed
        ' ReqMinor. With 14/23, an installed 14.20 or 14.23 proceeds, while 14.25 or 13.9 stops
        ' the patch.
        Dim ReqMajor As Integer, ReqMinor As Integer
        ReqMajor = 14
        ReqMinor = 23

        ' If GetVNum returns False, for example because the executable is missing or unreadable,
        ' the gate is skipped entirely and patching continues.
        If GetVNum(System.IO.Path.Combine(K3Dir, "Welnemex 3000.exe"), exeMajor, exeMinor, exeBuild) = True Then
            ' Or is not short-circuiting in VB, but both sides are plain integer comparisons, so
            ' evaluating both has no side effects.
            If exeMajor <> ReqMajor Or exeMinor > ReqMinor Then
                Dim requirementMsg As String

                requirementMsg = "This update should only be installed on a system containing Welnemex 3000, version " & ReqMajor & "."

                If Not SilentUpdate Then
                    MsgBox(requirementMsg)
                Else
                    LogAction("Silent Install: " & requirementMsg)
                End If

                If boolAutoExit Then
                    Me.Close()
                End If
                End
            End If
        End If


        ' Reaching this point means the version gate passed. The flag later decides whether
        ' SfxFilename is added to patcher.InstalledPatchIDs on the success path.
        boolPatchCountIncr = True
        ' DALNELIOBand.dll is unregistered while the old copy is still in place, and only if that
        ' file exists. It is registered again near the end, after the new copy is in Apps.
        UnregOcx(System.IO.Path.Combine(K3Apps, "DALNELIOBand.dll"))

        ' The taskbar helper is asked to exit before its files in K3Apps are overwritten.
        ' Otherwise the running executable could hold those files open.
        StopDALNELIOTaskBar(K3Dir)

        LogAction("Installing " & SfxFilenamePrefix & strVersion & ", build " & "98" & " - which brings " & PatchType & " Welnemex 3000 to version " & strVersion & ".")

        Dim strFmDir As String, strToDir As String

        strFmDir = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        strFmDir = System.IO.Path.Combine(strFmDir, "DALNELIO\Welnemex 3000")

        ' The Dutch and French cases are mirror images. Each installs its own language files into
        ' the main folders, plus a shared set of settings and dictionaries. Only when
        ' boolIsV14FlexClient is set does each also fill the Dutch, French and English folders of
        ' the language switcher.
        Select Case PatchType
            Case "Dutch"
                MyCopyFile("Dutch\Dutch.txt", K3Dir)
                MyCopyFile("Dutch\CalcMsg.txt", K3Apps)
                MyCopyFile("Dutch\CalcUIBounds.xml", K3Apps)
                MyCopyFile("SelectUser.dll", CommonDir)
                MyCopyFile("SWSClasses.dll", K3Asms)
                MyCopyFile("K3000VBLM.ini", K3Dir)
                MyCopyFile("nl.dic", CommonDir)
                MyCopyFile("K3000VBLMSettings.k3s", System.IO.Path.Combine(K3Dir, "Settings"))
                MyCopyFile("Dutch\K3000DutchUIBounds.xml", K3Dir)
                ' The files installed under SwitchUIDir keep their source file names. MyCopyFile
                ' strips the language subfolder from the source path, so "Dutch\CalcMsg.txt" lands
                ' as CalcMsg.txt in SwitchUIDir\Dutch\Apps.
                If boolIsV14FlexClient Then
                    MyCopyFile("Dutch\Dutch.txt", System.IO.Path.Combine(SwitchUIDir, "Dutch"))
                    MyCopyFile("Dutch\K3000DutchUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "Dutch"))
                    MyCopyFile("Dutch\CalcMsg.txt", System.IO.Path.Combine(SwitchUIDir, "Dutch\Apps"))
                    MyCopyFile("Dutch\CalcUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "Dutch\Apps"))

                    MyCopyFile("French\French.txt", System.IO.Path.Combine(SwitchUIDir, "French"))
                    MyCopyFile("French\K3000FrenchUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "French"))
                    MyCopyFile("French\CalcMsg.txt", System.IO.Path.Combine(SwitchUIDir, "French\Apps"))
                    MyCopyFile("French\CalcUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "French\Apps"))

                    MyCopyFile("English\English.txt", System.IO.Path.Combine(SwitchUIDir, "English"))

                    MyCopyFile("SwitchUI\SwitchUILanguage.exe", SwitchUIDir)
                    MyCopyFile("SwitchUI\de\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "de"))
                    MyCopyFile("SwitchUI\en\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "en"))
                    MyCopyFile("SwitchUI\fr\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "fr"))
                    MyCopyFile("SwitchUI\nl\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "nl"))
                End If

            Case "French"
                MyCopyFile("French\French.txt", K3Dir)
                MyCopyFile("French\CalcMsg.txt", K3Apps)
                MyCopyFile("French\CalcUIBounds.xml", K3Apps)
                MyCopyFile("SelectUser.dll", CommonDir)
                MyCopyFile("SWSClasses.dll", K3Asms)
                MyCopyFile("K3000VBLM.ini", K3Dir)
                MyCopyFile("nl.dic", CommonDir)
                MyCopyFile("K3000VBLMSettings.k3s", System.IO.Path.Combine(K3Dir, "Settings"))
                MyCopyFile("French\K3000FrenchUIBounds.xml", K3Dir)
                If boolIsV14FlexClient Then
                    MyCopyFile("French\French.txt", System.IO.Path.Combine(SwitchUIDir, "French"))
                    MyCopyFile("French\K3000FrenchUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "French"))
                    MyCopyFile("French\CalcMsg.txt", System.IO.Path.Combine(SwitchUIDir, "French\Apps"))
                    MyCopyFile("French\CalcUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "French\Apps"))

                    MyCopyFile("Dutch\Dutch.txt", System.IO.Path.Combine(SwitchUIDir, "Dutch"))
                    MyCopyFile("Dutch\K3000DutchUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "Dutch"))
                    MyCopyFile("Dutch\CalcMsg.txt", System.IO.Path.Combine(SwitchUIDir, "Dutch\Apps"))
                    MyCopyFile("Dutch\CalcUIBounds.xml", System.IO.Path.Combine(SwitchUIDir, "Dutch\Apps"))

                    MyCopyFile("English\English.txt", System.IO.Path.Combine(SwitchUIDir, "English"))

                    MyCopyFile("SwitchUI\SwitchUILanguage.exe", SwitchUIDir)
                    MyCopyFile("SwitchUI\de\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "de"))
                    MyCopyFile("SwitchUI\en\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "en"))
                    MyCopyFile("SwitchUI\fr\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "fr"))
                    MyCopyFile("SwitchUI\nl\SwitchUILanguage.resources.dll", System.IO.Path.Combine(SwitchUIDir, "nl"))
                End If

            Case "Standard"
                ' Only the Standard patch installs help, tips, licence, templates and toolbars.
                ' The other language patches leave those files as they are.
                MyCopyFile("English.txt", K3Dir)

                ' Common Files
                MyCopyFile("k3000_help.chm", System.IO.Path.Combine(K3Dir, "Help"))
                MyCopyFile("k3000_help_win.chm", System.IO.Path.Combine(K3Dir, "Help"))

                MyCopyFile("TipList.txt", System.IO.Path.Combine(K3Dir, "Tips"))
                MyCopyFile("TipListMUI.txt", System.IO.Path.Combine(K3Dir, "Tips"))

                MyCopyFile("License.txt", System.IO.Path.Combine(K3Dir, "General"))
                MyCopyFile("Language of Literature.kwl", CommonDir)

                MyCopyFile("BrainstormTemplates\Analyzing Informational Text.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Book Report Level 1.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Book Report Level 2.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Cause and Effect Essay.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Compare and Contrast.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Compare Paragraph.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Contrast Paragraph.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Description Emotion or Feeling.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Description Technical or Scientific.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Determining Important Details.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Enumerative or List Paragraph.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\KWL.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Multi-Paragraph Essay.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Narrative Description.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Narrative Essay Pre-Writing.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Narrative Essay.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Personal Narrative.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Persuasive Paragraph.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Problem and Solution.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Process Paragraph.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Single Paragraph Essay.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Summarizing Text.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Summary Level 1.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Summary Level 2.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Textbook Chapter Notes.kes", BrainstormSelEngDocs)

                'Common Core State Standards:
                MyCopyFile("BrainstormTemplates\Analyzing Fiction.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Assignment Completion Plan.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Biography.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Evaluate the Evidence.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Fiction Writing.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\KWHL.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\News Article.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Open Response Graphic Organizer.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Persuasive Letter.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Project Based Learning Plan.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Project Planning.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Pros and Cons.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Research Report.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Resume.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Science Lab Report.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Simple Science Experiment.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Source Review.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Story Spine.kes", BrainstormSelEngDocs)
                MyCopyFile("BrainstormTemplates\Thinking 5 Ws.kes", BrainstormSelEngDocs)

                ' The teacher subfolder is created before its five files are copied into it.
                ' Without it, each FileCopy would fail and mark the whole patch as failed.
                MyMakeDir(BrainstormSelEngDocsSub)

                MyCopyFile("BrainstormTemplates\Brainstorm Templates for Teachers\CCSS Lesson Plan.kes", BrainstormSelEngDocsSub)
                MyCopyFile("BrainstormTemplates\Brainstorm Templates for Teachers\Getting Started with Welnemex 3000-firefly.kes", BrainstormSelEngDocsSub)
                MyCopyFile("BrainstormTemplates\Brainstorm Templates for Teachers\Integrating Welnemex 3000-firefly.kes", BrainstormSelEngDocsSub)
                MyCopyFile("BrainstormTemplates\Brainstorm Templates for Teachers\Welnemex 3000-firefly Lesson Plan.kes", BrainstormSelEngDocsSub)
                MyCopyFile("BrainstormTemplates\Brainstorm Templates for Teachers\UDL Lesson with Welnemex 3000-firefly.kes", BrainstormSelEngDocsSub)


                MyCopyFile("DraftTemplates\Book Report Level 1.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Book Report Level 2.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Cause and Effect.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Compare Paragraph.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Contrast Paragraph.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Description Emotion or Feeling.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Description Narrative.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Description Technical or Scientific.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Enumerative or List Paragraph.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Multi-Paragraph Essay.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Persuasive Paragraph.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Problem and Solution.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Process Paragraph.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Single Paragraph Essay.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Summary Level 1.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Summary Level 2.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Analyzing Informational Text.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Determining Important Details.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\KWL.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Summarizing Text.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Textbook Chapter Notes.kes", DraftSelEngDocs)

                'Common Core State Standards:
                MyCopyFile("DraftTemplates\Analyzing Fiction.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Assignment Completion Plan.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Biography.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Evaluate the Evidence.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Fiction Writing.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\KWHL.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\News Article.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Open Response Graphic Organizer.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Persuasive Letter.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Project Based Learning Plan.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Project Planning.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Pros and Cons.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Research Report.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Resume.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Science Lab Report.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Simple Science Experiment.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Source Review.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Story Spine.kes", DraftSelEngDocs)
                MyCopyFile("DraftTemplates\Thinking 5 Ws.kes", DraftSelEngDocs)

                MyMakeDir(DraftSelEngDocsSub)

                MyCopyFile("DraftTemplates\Draft Templates for Teachers\Common Core Lesson Plan.kes", DraftSelEngDocsSub)
                MyCopyFile("DraftTemplates\Draft Templates for Teachers\Getting Started with Welnemex 3000-firefly.kes", DraftSelEngDocsSub)
                MyCopyFile("DraftTemplates\Draft Templates for Teachers\Integrating Welnemex 3000-firefly.kes", DraftSelEngDocsSub)
                MyCopyFile("DraftTemplates\Draft Templates for Teachers\Welnemex 3000-firefly Lesson Plan.kes", DraftSelEngDocsSub)
                MyCopyFile("DraftTemplates\Draft Templates for Teachers\UDL Lesson with Welnemex 3000-firefly.kes", DraftSelEngDocsSub)

                MyMakeDir(NewUIToolbarsDir)
                ' The source "NewUIToolbars" is relative to the current directory, set above to
                ' PatcherPath. Every file directly inside it is copied and subfolders are ignored.
                MyCopyAllFilesInFolderNoRecurse("NewUIToolbars", NewUIToolbarsDir)
                ' PatchAHD looks for AHD5Patch.exe relative to the current directory. If the file
                ' is not shipped, the helper only logs that nothing was delivered.
                PatchAHD("AHD5Patch.exe", System.IO.Path.Combine(CommonDir, "AHD"))

            ' German has no language-specific files, so it falls straight through to the common
            ' file list.
            Case "German"
        End Select

        ' Common Files
        MyCopyFile("CredentialManagement.dll", K3Asms)
        MyCopyFile("AccessibleDialogs.dll", CommonDir)
        MyCopyFile("AccessibleHTML.dll", CommonDir)
        MyCopyFile("AccessibleImage.dll", CommonDir)
        MyCopyFile("ActiveAccessibilityDLL.dll", CommonDir)
        MyCopyFile("ApplicationInterface.ocx", CommonDir)
        MyCopyFile("AppWMSpy.ocx", CommonDir)
        MyCopyFile("CHMIndex.dll", CommonDir)
        MyCopyFile("ClipboardExtractor.ocx", CommonDir)
        MyCopyFile("DCManipulator.ocx", CommonDir)
        MyCopyFile("Dictionary.dll", CommonDir)
        MyCopyFile("DirectInputManager.ocx", CommonDir)
        MyCopyFile("DocumentManager.ocx", CommonDir)
        MyCopyFile("File Receiver.dll", CommonDir)
        MyCopyFile("FileConversion.ocx", CommonDir)
        MyCopyFile("FileSystem.ocx", CommonDir)

        MyCopyFile("FormAnalyzer.dll", CommonDir)
        MyCopyFile("Gatekeeper.dll", CommonDir)
        MyCopyFile("HighlightingDLL.dll", CommonDir)
        MyCopyFile("HintNotify.ocx", CommonDir)
        MyCopyFile("ImageProcessor.ocx", CommonDir)
        MyCopyFile("DALNELIO45ole.dll", CommonDir)
        MyCopyFile("DALNELIO45PIC.dll", CommonDir)
        MyCopyFile("DalnelioEE.dll", CommonDir)

        ' Start DALNELIO Printer Items
        MyCopyFile("KVPPlugIns.dll", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt\2000"))
        MyCopyFile("KVPRes.dll", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt\2000"))
        MyCopyFile("DALNELIOMon.dll", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt\NT"))
        MyCopyFile("DALNELIOPrnt.dll", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt\NT"))
        MyCopyFile("Router.exe", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt"))
        ' The fourth argument installs the 64-bit file under its 32-bit name. KVPPlugInsx64.dll
        ' from the patch becomes DALNELIOPrnt\x64\KVPPlugIns.dll.
        MyCopyFile("KVPPlugInsx64.dll", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt\x64"), True, "KVPPlugIns.dll")
        MyCopyFile("KVPResx64.dll", System.IO.Path.Combine(CommonDir, "DALNELIOPrnt\x64"), True, "KVPRes.dll")
        MyCopyFile("DALNELIOPrntInstall.exe", CommonDir)
        ' End DALNELIO Printer Items

        MyCopyFile("DALNELIOReaderIE.dll", CommonDir)
        MyCopyFile("DALNELIOTxt.ocx", CommonDir)
        MyCopyFile("KeyCapture.ocx", CommonDir)
        MyCopyFile("WelnemexHelp.exe", CommonDir)
        MyCopyFile("WelnemexHelp.exe.sig.lic", CommonDir)
        MyCopyFile("AxInterop.ACCESSIBLEHTMLLib.dll", CommonDir)
        MyCopyFile("AxInterop.CHMINDEXLib.dll", CommonDir)
        MyCopyFile("AxInterop.DIRECTORYMANAGERLib.dll", CommonDir)
        MyCopyFile("AxInterop.KEYCAPTURELib.dll", CommonDir)
        MyCopyFile("AxInterop.TTSLib.dll", CommonDir)
        MyCopyFile("Interop.ACCESSIBLEHTMLLib.dll", CommonDir)
        MyCopyFile("Interop.CHMINDEXLib.dll", CommonDir)
        MyCopyFile("Interop.DIRECTORYMANAGERLib.dll", CommonDir)
        MyCopyFile("Interop.KEYCAPTURELib.dll", CommonDir)
        MyCopyFile("Interop.TTSLib.dll", CommonDir)
        MyCopyFile("LexicalInterface.ocx", CommonDir)
        MyCopyFile("Mp3Convert.ocx", CommonDir)
        MyCopyFile("OCRInterface.ocx", CommonDir)
        MyCopyFile("Omni3000AppBar.ocx", CommonDir)
        MyCopyFile("OnlineBooks.dll", CommonDir)
        MyCopyFile("OnlineReference.dll", CommonDir)
        MyCopyFile("PageManipulator.ocx", CommonDir)
        MyCopyFile("ParameterManager.dll", CommonDir)
        MyCopyFile("PreferenceFileManager.ocx", CommonDir)
        MyCopyFile("Probe.dll", CommonDir)
        MyCopyFile("ProductSelector.dll", CommonDir)
        MyCopyFile("ReferenceHook.dll", CommonDir)
        MyCopyFile("ReferenceLinker.ocx", CommonDir)
        MyCopyFile("RegClient.dll", CommonDir)
        MyCopyFile("Router.exe", CommonDir)
        MyCopyFile("RTFPageSplitter.ocx", CommonDir)
        MyCopyFile("SpellBase.ocx", CommonDir)
        MyCopyFile("SpyDLL.dll", CommonDir)
        MyCopyFile("SrchRepl.ocx", CommonDir)
        MyCopyFile("SystemSpecs.dll", CommonDir)
        MyCopyFile("TextDataCollection.dll", CommonDir)
        MyCopyFile("TextReplacer.ocx", CommonDir)
        MyCopyFile("ThumbnailManager.ocx", CommonDir)
        MyCopyFile("TimeLock.ocx", CommonDir)
        MyCopyFile("TTS.ocx", CommonDir)
        MyCopyFile("TWAINInterface.ocx", CommonDir)
        MyCopyFile("VolumeControl.ocx", CommonDir)
        MyCopyFile("WordPrediction.dll", CommonDir)

        ' Common Diagnostic Tools
        MyCopyFile("ChDocDir.exe", AutoPatchDir)
        MyCopyFile("DebugMsg.exe", AutoPatchDir)
        MyCopyFile("EloqEnuDic.exe", AutoPatchDir)
        MyCopyFile("FileAssociate.exe", AutoPatchDir)
        MyCopyFile("K1KReset.exe", AutoPatchDir)
        MyCopyFile("KESRepair.exe", AutoPatchDir)
        MyCopyFile("KOCRUtilContextMenu.exe", AutoPatchDir)
        MyCopyFile("MP3Encoder.exe", AutoPatchDir)
        MyCopyFile("No_SSIL.exe", AutoPatchDir)
        MyCopyFile("PatchDB.exe", AutoPatchDir)
        MyCopyFile("PrRender.exe", AutoPatchDir)
        MyCopyFile("Register.exe", AutoPatchDir)
        MyCopyFile("RunReg.exe", AutoPatchDir)
        MyCopyFile("SAPI5Reg.exe", AutoPatchDir)
        MyCopyFile("SAPIReg.exe", AutoPatchDir)
        MyCopyFile("ScanConf.exe", AutoPatchDir)
        MyCopyFile("ScanTest.exe", AutoPatchDir)
        MyCopyFile("SpchTest.exe", AutoPatchDir)
        MyCopyFile("SpchTest.exe.sig.lic", AutoPatchDir)
        MyCopyFile("AxInterop.TTSLib.dll", AutoPatchDir)
        MyCopyFile("Interop.TTSLib.dll", AutoPatchDir)

        ' Common Calculator items
        MyCopyFile("Calculator.exe", K3Apps)
        MyCopyFile("Calculator.exe.sig.lic", K3Apps)
        ' IsHost64Bit is True only for a 32-bit process on 64-bit Windows. Either band build is
        ' installed under the name DALNELIOBand.dll, which is the name registered later.
        If IsHost64Bit() Then
            MyCopyFile("DALNELIOBandx64.dll", K3Apps, True, "DALNELIOBand.dll")
        Else
            MyCopyFile("DALNELIOBand.dll", K3Apps)
        End If
        MyCopyFile("DALNELIOTaskbar.exe", K3Apps)
        MyCopyFile("DALNELIOTaskbar.exe.sig.lic", K3Apps)

        '''' Start DLL Items
        MyCopyFileAsm("AxInterop.ACCESSIBLEDIALOGSLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.ACCESSIBLEIMAGELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.APPLICATIONINTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.APPWMSPYLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.ATX45Lib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.CLIPBOARDEXTRACTORLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.DCMANIPULATORLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.DICTIONARYLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.DIRECTINPUTMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.DIRECTORYMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.DOCUMENTMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.FILECONVERSIONLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.FILERECEIVERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.FILESYSTEMLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.FORMANALYZERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.GATEKEEPERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.IMAGEPROCESSORLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.KEYCAPTURELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.LEXICALINTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.MCI.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.MSWinsockLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.OCRINTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.OMNI3000APPBARLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.ONLINEBOOKSLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.ONLINEREFERENCELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.PATCHERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.REFERENCELINKERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.RegClient.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.SC_MVCAM1Lib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.SPELLBASELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.SRCHREPLLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.SYSTEMSPECSLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.TEXTREPLACERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.THUMBNAILMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.TIMELOCKLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.TTSLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.TWAININTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.VOLUMECONTROLLib.dll", K3Asms, True)
        MyCopyFileAsm("AxInterop.WORDPREDICTIONLib.dll", K3Asms, True)
        MyCopyFileAsm("BabelizeCS.dll", K3Asms, True)
        MyCopyFileAsm("CamPrevCap.dll", K3Asms, True)
        MyCopyFileAsm("CLTSAccessor.dll", K3Asms, True)
        MyCopyFileAsm("ConceptMap.dll", K3Asms, True)
        MyCopyFileAsm("ConceptMapXML.dll", K3Asms, True)
        MyCopyFileAsm("dgmNode.dll", K3Asms, True)
        MyCopyFileAsm("dgmNote.dll", K3Asms, True)
        MyCopyFileAsm("Diagram.dll", K3Asms, True)
        MyCopyFileAsm("FileBackedMap.dll", K3Asms, True)
        MyCopyFileAsm("FileBackedQueue.dll", K3Asms, True)
        MyCopyFileAsm("ImageCombo.dll", K3Asms, True)
        MyCopyFileAsm("IniFileIO.dll", K3Asms, True)

        MyCopyFileAsm("Interop.ACCESSIBLEDIALOGSLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.ACCESSIBLEIMAGELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.APPLICATIONINTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.APPWMSPYLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.ATX45Lib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.CLIPBOARDEXTRACTORLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.DAO.dll", K3Asms, True)
        MyCopyFileAsm("Interop.DCMANIPULATORLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.DICTIONARYLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.DIRECTINPUTMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.DIRECTORYMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.DOCUMENTMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.FILECONVERSIONLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.FILERECEIVERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.FILESYSTEMLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.FORMANALYZERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.GATEKEEPERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.IMAGEPROCESSORLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.KEYCAPTURELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.LEXICALINTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.MCI.dll", K3Asms, True)
        MyCopyFileAsm("Interop.MSComctlLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.MSComDlg.dll", K3Asms, True)
        MyCopyFileAsm("Interop.MSWinsockLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.OCRINTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.OMNI3000APPBARLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.ONLINEBOOKSLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.ONLINEREFERENCELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.ParameterManager.dll", K3Asms, True)
        MyCopyFileAsm("Interop.PATCHERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.REFERENCELINKERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.RegClient.dll", K3Asms, True)
        MyCopyFileAsm("Interop.SC_MVCAM1Lib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.SPELLBASELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.SRCHREPLLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.SYSTEMSPECSLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.TEXTREPLACERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.THUMBNAILMANAGERLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.TIMELOCKLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.TTSLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.TWAININTERFACELib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.VOLUMECONTROLLib.dll", K3Asms, True)
        MyCopyFileAsm("Interop.WORDPREDICTIONLib.dll", K3Asms, True)

        MyCopyFileAsm("WelnemexWebServices.dll", K3Asms, True)
        MyCopyFileAsm("WelnemexWebServices.XmlSerializers.dll", K3Asms, True)
        MyCopyFileAsm("KWSAccess.dll", K3Asms, True)
        MyCopyFileAsm("KWSClasses.dll", K3Asms, True)
        MyCopyFileAsm("PDFBookMarks.dll", K3Asms, True)
        MyCopyFileAsm("SerializableWSRequest.dll", K3Asms, True)
        MyCopyFileAsm("Translator.dll", K3Asms, True)
        MyCopyFileAsm("VersionedFile.dll", K3Asms, True)
        MyCopyFileAsm("WebServiceProxy.dll", K3Asms, True)

        MyCopyFileAsm("ModernControls.dll", K3Asms, True)


        'new google asms
        MyMakeDir(GoogleDriveDir)

        MyCopyFileAsm("Google.Apis.Auth.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Google.Apis.Auth.PlatformServices.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Google.Apis.Core.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Google.Apis.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Google.Apis.Drive.v2.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Google.Apis.PlatformServices.dll", GoogleDriveDir, True)
        MyCopyFileAsm("log4net.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Microsoft.Bcl.Build.Tasks.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Microsoft.Threading.Tasks.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Microsoft.Threading.Tasks.Extensions.Desktop.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Microsoft.Threading.Tasks.Extensions.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Newtonsoft.Json.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.IO.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.Net.Http.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.Net.Http.Extensions.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.Net.Http.Primitives.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.Net.Http.WebRequest.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.Runtime.dll", GoogleDriveDir, True)
        MyCopyFileAsm("System.Threading.Tasks.dll", GoogleDriveDir, True)
        MyCopyFileAsm("Zlib.Portable.dll", GoogleDriveDir, True)

        '''' End DLL Items

        ' Special for workstation

        MyCopyFile("DNSCompatibility.exe", System.IO.Path.Combine(K3Dir, "Dragon"))

        ' The main executable and its companion files are copied near the end, after every library
        ' it loads is already in place.
        MyCopyFile("Welnemex 3000.exe", K3Dir)
        MyCopyFile("Welnemex 3000.exe.sig.lic", K3Dir)
        MyCopyFile("Welnemex 3000.exe.config", K3Dir)
        MyCopyFile("Welnemex 3000.XmlSerializers.dll", K3Dir)

        ' AutoPatch/Diags
        MyCopyFile("AxInterop.ACCESSIBLEIMAGELib.dll", AutoPatchDir)
        MyCopyFile("Interop.ACCESSIBLEIMAGELib.dll", AutoPatchDir)
        MyCopyFile("AxInterop.DIRECTORYMANAGERLib.dll", AutoPatchDir)
        MyCopyFile("AxInterop.REGISTRYLib.dll", AutoPatchDir)
        MyCopyFile("AxInterop.TWAININTERFACELib.dll", AutoPatchDir)
        MyCopyFile("Interop.DIRECTORYMANAGERLib.dll", AutoPatchDir)
        MyCopyFile("Interop.REGISTRYLib.dll", AutoPatchDir)
        MyCopyFile("Interop.TWAININTERFACELib.dll", AutoPatchDir)

        MyCopyFile("AxInterop.ComctlLib.dll", AutoPatchDir)
        MyCopyFile("AxInterop.TWAININTERFACELib.dll", AutoPatchDir)
        MyCopyFile("Interop.ComctlLib.dll", AutoPatchDir)
        MyCopyFile("Interop.TWAININTERFACELib.dll", AutoPatchDir)

        MyCopyFile("AxInterop.ACCESSIBLEDIALOGSLib.dll", K3Apps)
        MyCopyFile("AxInterop.APPWMSPYLib.dll", K3Apps)
        MyCopyFile("AxInterop.DIRECTORYMANAGERLib.dll", K3Apps)
        MyCopyFile("AxInterop.HINTNOTIFYLib.dll", K3Apps)
        MyCopyFile("AxInterop.KEYCAPTURELib.dll", K3Apps)
        MyCopyFile("AxInterop.PREFERENCEFILEMANAGERLib.dll", K3Apps)
        MyCopyFile("AxInterop.TTSLib.dll", K3Apps)
        MyCopyFile("Interop.ACCESSIBLEDIALOGSLib.dll", K3Apps)
        MyCopyFile("Interop.APPWMSPYLib.dll", K3Apps)
        MyCopyFile("Interop.DIRECTORYMANAGERLib.dll", K3Apps)
        MyCopyFile("Interop.HINTNOTIFYLib.dll", K3Apps)
        MyCopyFile("Interop.KEYCAPTURELib.dll", K3Apps)
        MyCopyFile("Interop.PREFERENCEFILEMANAGERLib.dll", K3Apps)
        MyCopyFile("Interop.TTSLib.dll", K3Apps)

        MyCopyFile("BabelizeCS.dll", K3Apps)
        MyCopyFile("LoudRTB.dll", K3Apps)
        MyCopyFile("LoudControls.dll", K3Apps)

        ' Registration runs only after all copies, so regsvr32 sees the new files. Shell returns
        ' without waiting, so the registrations run in the background while DoPatch continues.
        RegOcx(System.IO.Path.Combine(CommonDir, "AccessibleDialogs.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "AccessibleHTML.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "AccessibleImage.dll"))


        RegOcx(System.IO.Path.Combine(CommonDir, "ApplicationInterface.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "AppWMSpy.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "CHMIndex.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "ClipboardExtractor.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DCManipulator.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "Dictionary.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DirectInputManager.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DirectoryManager.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DocumentManager.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "File Receiver.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "FileConversion.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "FileSystem.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "FormAnalyzer.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "Gatekeeper.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "HintNotify.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "ImageProcessor.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DalnelioEE.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DALNELIOReaderIE.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "DALNELIOTxt.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "KeyCapture.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "LexicalInterface.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "Mp3Convert.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "OCRInterface.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "Omni3000AppBar.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "OnlineBooks.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "OnlineReference.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "PageManipulator.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "ParameterManager.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "Patcher.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "PreferenceFileManager.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "ReferenceLinker.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "RegClient.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "Registry.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "RTFPageSplitter.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "SpellBase.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "SrchRepl.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "SystemSpecs.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "TextDataCollection.dll"))
        RegOcx(System.IO.Path.Combine(CommonDir, "TextReplacer.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "ThumbnailManager.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "TimeLock.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "TTS.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "TWAINInterface.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "VolumeControl.ocx"))
        RegOcx(System.IO.Path.Combine(CommonDir, "WordPrediction.dll"))

        ' This re-registers the band DLL that was unregistered at the start. Whichever platform
        ' build was copied, it is installed under this one name.
        RegOcx(System.IO.Path.Combine(K3Apps, "DALNELIOBand.dll"))

        If RegistrySaysWebClient() Then
        End If

        MyCopyFile("kesireader.xpi", CommonDir)

        ' boolRebootNeeded is set by MyCopyFile only when a locked target was staged under a
        ' temporary name and handed to patcher.MoveFile.
        If boolRebootNeeded Then
            lbl_OneLineStatus.Text = "Patch completed, pending reboot."
            If Not SilentUpdate Then
                ' In a silent update no prompt is shown and the answer is taken as Yes, so a
                ' pending reboot always restarts the machine at once.
                resp = MsgBox("A reboot will be required to install the update." & vbCrLf & "Click Yes to reboot now or click No to reboot later.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Restart Prompt")
            Else
                resp = MsgBoxResult.Yes
            End If

            If resp = MsgBoxResult.Yes Then
                ' The shutdown switches give an immediate, forced restart: -r restarts, -f closes
                ' running programs without asking, and -t 0 sets a zero-second delay.
                Shell("shutdown -r -f -t 0")
                ' Leaving here skips the failure handling, the save to Completed Patches and the
                ' relaunch of Welnemex 3000.
                Exit Sub 'this is bad exit...but what else to do here?
            End If
        End If

        ' A single failed copy sets boolFailure. In that case the update package is not archived
        ' and its ID is not recorded, so the same package can be run again later.
        If boolFailure Then
            lbl_OneLineStatus.Text = "Patch failed."
            Me.Close()
            ' Or evaluates both operands, so LaunchK3AfterPatch is called even when cmdLine is
            ' already "-k3".
            If cmdLine = "-k3" Or LaunchK3AfterPatch() Then
                Shell("""" & System.IO.Path.Combine(K3Dir, "Welnemex 3000.exe") & """ -patch")
            End If
        Else
            ' The package is archived before the relaunch below, so the restarted application can
            ' already find it under Completed Patches.
            If boolCont Then ' need to save to Completed Patches folder before running k3000

                Dim SavedPatchesPathCompleted As String
                Dim strFmSav As String, strToSav As String

                ' OK..lets copy teh Welnemex 3000 Update xxxxx.exe to Completed Patches folder. 
                SavedPatchesPathCompleted = System.IO.Path.Combine(SavedPatchesSrcDir, "Completed Patches")
                If Not System.IO.Directory.Exists(SavedPatchesPathCompleted) Then
                    ' Resume Next keeps a folder-creation error from jumping to L1. The following
                    ' On Error GoTo 0 then switches error handling off for the rest of the method,
                    ' so later runtime errors in DoPatch reach the caller instead of L1.
                    On Error Resume Next
                    MyMakeDir(SavedPatchesPathCompleted)
                    On Error GoTo 0
                End If

                strFmSav = System.IO.Path.Combine(SavedPatchesSrcDir, SfxFilename)
                strToSav = System.IO.Path.Combine(SavedPatchesPathCompleted, SfxFilename)

                ' The archive copy happens only if the package is still in SavedPatchesSrcDir. An
                ' existing archived copy is made writable and deleted first, so FileCopy can
                ' replace it.
                If System.IO.File.Exists(strFmSav) Then
                    If System.IO.File.Exists(strToSav) Then
                        ClearRO(strToSav)
                        SafeKill(strToSav)
                    End If
                    ' This Resume Next stays in force for the rest of the success path. A copy
                    ' error is logged with severity 1 and does not stop the ID recording or the
                    ' relaunch.
                    On Error Resume Next
                    FileCopy(strFmSav, strToSav)
                    If Err.Number <> 0 Then
                        LogInFile(1, "FileCopy failed for " & strFmSav & " to " & strToSav & " with error " & Err.Description)
                    End If
                End If

            End If

            ' The ID is the same SfxFilename used for the archive, so the record and the archived
            ' file carry the same name.
            If boolPatchCountIncr Then
                patcher.InstalledPatchIDs.Add(SfxFilename)
            End If

            ' Welnemex 3000 is restarted with "-patch" when the patcher was started with "-k3" or
            ' LaunchK3AfterPatch returns True. The same rule applies on the failure path above.
            If cmdLine = "-k3" Or LaunchK3AfterPatch() Then
                Shell("""" & System.IO.Path.Combine(K3Dir, "Welnemex 3000.exe") & """ -patch")
            End If

            lbl_OneLineStatus.Text = "Patch completed successfully."
            Me.Close()
        End If


        ' Exit Sub keeps the normal paths from falling into the error handler label below.
        Exit Sub
L1:
        ' The message box appears only for a real error, while file logging is enabled, and in a
        ' non-silent update. In every case the form is then closed.
        If Err.Number <> 0 And boolLogInFile Then
            lbl_OneLineStatus.Text = "Patch failed."
            If Not SilentUpdate Then
                MsgBox("Error number " & Err.Number & " " & Err.Description & " (" & Err.Source & ")")
            End If
        End If

        Me.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs regsvr32 silently on one file. Shell does not wait, so the registration's success is
    ''' never checked. The Try only catches a failure to start regsvr32, for example a missing path,
    ''' and that failure is ignored.
    ''' </summary>
    Private Sub RegOcx(ByVal strOCX As String)

        Try
            LogAction("Registering " & strOCX)
            Shell("regsvr32.exe /s """ & strOCX & """")
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unlike RegOcx, this checks that the file exists before launching regsvr32, so a first
    ''' install with no old file logs nothing.
    ''' </summary>
    Private Sub UnregOcx(ByVal strOCX As String)

        Try
            If System.IO.File.Exists(strOCX) Then
                LogAction("Unregistering " & strOCX)
                Shell("regsvr32.exe /u /s """ & strOCX & """")
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Imports a .reg file silently with regedit. Resume Next and the non-waiting Shell mean import
    ''' errors are neither seen nor reported.
    ''' </summary>
    Private Sub AddToReg(ByVal strReg As String)
        On Error Resume Next
        LogAction("Adding to Registry " & strReg)
        Shell("regedit.exe /s """ & strReg & """")

    End Sub

    ''' <summary>
    ''' Each file is passed to MyCopyFile by its full enumerated path, with its own name as the
    ''' target name. The newer-only rule and failure flags therefore apply per file. A missing
    ''' source folder raises from EnumerateFiles into the caller's handler.
    ''' </summary>
    Private Sub MyCopyAllFilesInFolderNoRecurse(ByVal strSourceDir As String, ByVal strToDir As String, Optional ByVal boolIfNewer As Boolean = True)
        Dim strFiles As IEnumerable(Of String)
        Dim strPath As String, strFileName As String

        strFiles = System.IO.Directory.EnumerateFiles(strSourceDir)

        For Each strPath In strFiles
            strFileName = System.IO.Path.GetFileName(strPath)
            MyCopyFile(strPath, strToDir, boolIfNewer, strFileName)
        Next
    End Sub

    ''' <summary>
    ''' Copies one file into strToDir, with the default rule of copying only when the source is
    ''' newer. A locked target is staged under a temporary name and a reboot is requested. Any
    ''' remaining error sets boolFailure. Resume Next means no error escapes to the caller; the
    ''' outcome lives only in the two shared flags and the log.
    ''' </summary>
    Private Sub MyCopyFile(ByVal strFile As String, ByVal strToDir As String, Optional ByVal boolIfNewer As Boolean = True, Optional ByVal strNewName As String = "")
        Dim intAttr As Short
        Dim strFullToFile As String, intTNewer As Short
        Dim strTempFile As String
        On Error Resume Next
        ' Without an explicit name, the target keeps the source's own file name. "Dutch\Dutch.txt"
        ' becomes Dutch.txt inside strToDir, and a bare "nl.dic" is used as it stands.
        If Len(strNewName) = 0 Then
            If strFile.Contains("\") Then
                strNewName = System.IO.Path.GetFileName(strFile)
            Else
                strNewName = strFile
            End If
        End If
        strFullToFile = System.IO.Path.Combine(strToDir, strNewName)

        ' A read-only target would make FileCopy fail. The read-only bit (vbReadOnly, 1) is
        ' cleared first, so an attribute value of 33 (archive plus read-only) becomes 32.
        If System.IO.File.Exists(strFullToFile) Then
            intAttr = GetAttr(strFullToFile)
            If intAttr And vbReadOnly Then
                intAttr = intAttr - vbReadOnly
                SetAttr(strFullToFile, intAttr)
            End If
        End If

        ' FileNewer's result decides the branch. 0 and -1 mean the installed copy is the same or
        ' newer and the copy is skipped. 1 means the source is newer and the copy goes ahead. Any
        ' other value is an error and is reported as a missing source or a failed comparison.
        If boolIfNewer Then
            intTNewer = FileNewer(strFile, strFullToFile)
            If intTNewer = 0 Or intTNewer = -1 Then
                LogAction("Skipping " & strFile & ".  Patching not needed because the file is newer or the same in " & strFullToFile & ".")
                Exit Sub
            End If
            ' The error return exits without setting boolFailure, so a source file missing from
            ' the patch is only logged and does not fail the patch.
            If intTNewer <> 1 Then
                If Not FileExists(strFile) Then
                    LogAction("Error:  Unable to install file: [" & strFile & "] does not exist.")
                Else
                    LogAction("Error:  Unable to compare newness of [" & strFile & "] and [" & strFullToFile & "].")
                End If
                Exit Sub
            End If
        End If
        LogAction("Copying " & strFile & " to " & strFullToFile & ".")
        ' With boolIfNewer False, the copy always happens. PatchAHD uses this so the AHD package
        ' is delivered every time it exists.
        FileCopy(strFile, strFullToFile)

        ' VB runtime error 70 is "Permission denied", which is typically raised when the target is
        ' in use. The file is then staged beside the target, and the move is left to
        ' patcher.MoveFile.
        If Err.Number = 70 Then
            Err.Clear()
            ' The temporary name drops the last four characters and adds "1". "C:\App\Foo.dll" is
            ' staged as "C:\App\Foo1". This assumes a three-letter extension.
            strTempFile = strFullToFile.Substring(0, strFullToFile.Length - 4) & "1"
            FileCopy(strFile, strTempFile)
            ' If that copy fails too, its error stays set and counts as a failure below.
            If Err.Number = 0 Then
                patcher.MoveFile(strTempFile, strFullToFile)
                boolRebootNeeded = True
                LogAction("A Reboot will be required to install " & strFullToFile & ".")
            End If
        End If

        ' Err.Number is non-zero here if the first copy failed with an error other than 70, or if
        ' the staged copy also failed. Either case marks the whole patch as failed.
        If Err.Number Then
            boolFailure = True
            LogInFile(1, "MyCopyFile failed for " & strFile & " from " & CurDir() & " to " & strFullToFile & " with error " & Err.Description)
        End If

    End Sub

    ''' <summary>
    ''' Converts the Object flag with CBool and forwards to MyCopyFile, so the copy rules and the
    ''' effect on the shared flags are identical.
    ''' </summary>
    Private Sub MyCopyFileAsm(ByRef strFile As String, ByRef strToDir As String, Optional ByRef boolIfNewer As Object = True, Optional ByRef strNewName As String = "")

        MyCopyFile(strFile, strToDir, CBool(boolIfNewer), strNewName)

    End Sub

    ''' <summary>
    ''' Appends one file's bytes to the end of another through VB binary file handles. Each handle
    ''' comes from FreeFile just before its FileOpen, so the two numbers differ.
    ''' </summary>
    Private Sub MyAppendFile(ByRef strFmFile As String, ByRef strToFile As String)
        Dim intFrFile As Short, nLength As Integer, strBuf As String
        Dim nReadLen As Integer, intToFile As Short

        LogAction("Appending " & strFmFile & " to " & strToFile & ".")

        intFrFile = FreeFile()
        FileOpen(intFrFile, strFmFile, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

        intToFile = FreeFile()

        FileOpen(intToFile, strToFile, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

        ' Binary-mode positions in VB file I/O start at 1. Seeking to the length plus 1 places the
        ' write pointer just past the last byte. An empty target keeps the default position 1.
        nLength = CInt(LOF(intToFile))

        If nLength Then Seek(intToFile, nLength + 1)

        Dim nSEEK As Integer

        nLength = CInt(LOF(intFrFile))
        ' The source is read in chunks of at most 16384 characters. A 40000-byte file is copied as
        ' 16384, 16384 and 7232.
        While nLength > 0
            If nLength > 16384 Then
                nReadLen = 16384
            Else
                nReadLen = nLength
            End If

            strBuf = InputString(intFrFile, nReadLen)
            FilePut(intToFile, strBuf)
            nLength = nLength - nReadLen
        End While

        FileClose(intFrFile)
        FileClose(intToFile)

    End Sub

    ''' <summary>
    ''' Does nothing when a file or folder of that name already exists. CreateDirectory also creates
    ''' any missing parent folders.
    ''' </summary>
    Private Sub MyMakeDir(ByVal strNewDir As String)
        If Not System.IO.Directory.Exists(strNewDir) And Not System.IO.File.Exists(strNewDir) Then
            LogAction("Creating Directory " & strNewDir & ".")
            System.IO.Directory.CreateDirectory(strNewDir)
        End If
    End Sub

    ''' <summary>
    ''' Checks for existence first so that deleting a file that is not there is neither logged nor
    ''' raised as an error.
    ''' </summary>
    Private Sub MyKillFile(ByVal strfname As String)
        If System.IO.File.Exists(strfname) Then
            LogAction("Deleting File " & strfname & ".")
            Kill(strfname)
        End If
    End Sub

    ''' <summary>
    ''' Every status line goes to the log file at severity 0 and to the on-screen text box.
    ''' </summary>
    Private Sub LogAction(ByRef strMsg As String)
        Dim SeverityLevel As Short
        SeverityLevel = 0
        LogInFile(SeverityLevel, strMsg)

        ' DoEvents before and after the update lets the form repaint and process input while
        ' DoPatch runs on the UI thread.
        System.Windows.Forms.Application.DoEvents()
        txt_Status.AppendText(vbCrLf & strMsg)
        ' Putting the caret at the end of the text keeps the newest line in view as the box grows.
        txt_Status.SelectionStart = Len(txt_Status.Text)
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Launches the taskbar helper with "-k" and then waits a fixed second. The process's exit is
    ''' not awaited, so a slow shutdown can still leave its files locked for the copies that follow.
    ''' </summary>
    Private Sub StopDALNELIOTaskBar(ByVal strK3Dir As String)
        Try
            LogAction("Stopping DALNELIO Taskbar")
            Shell("""" & System.IO.Path.Combine(strK3Dir, "Apps/DALNELIOTaskbar.exe") & """ -k")
            Sleep(1000)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Delivers and runs a self-contained patch executable inside the destination folder. The
    ''' working drive and folder are switched to the destination for the run, restored afterwards,
    ''' and the delivered executable is deleted. Resume Next means no step here fails the patch.
    ''' </summary>
    Private Sub PatchAHD(ByRef AHDPatchFile As String, ByRef destination As String)
        Dim strOrigPath As String, strToDrive As String

        On Error Resume Next
        If System.IO.File.Exists(AHDPatchFile) Then
            LogAction("Patching AHD html files")

            ' False forces the copy regardless of file dates, so the package is always delivered
            ' when it exists.
            MyCopyFile(AHDPatchFile, destination, False)

            strOrigPath = CurDir()
            ' The first two characters hold the drive, so "D:\Apps\Patch" gives "D:". ChDrive and
            ' ChDir must both be restored, because the copies that follow rely on the original
            ' working folder.
            strToDrive = Microsoft.VisualBasic.Left(strOrigPath, 2)
            ChDrive(Microsoft.VisualBasic.Left(destination, 2))
            ChDir(destination)

            ' The executable is started with the destination as its working folder. The fixed
            ' three-second Sleep is the only wait before it is deleted, since Shell does not wait
            ' for the process to exit.
            Shell(System.IO.Path.Combine(destination, AHDPatchFile))
            Sleep(3000)
            ChDrive(strToDrive)
            ChDir(strOrigPath)

            MyKillFile(System.IO.Path.Combine(destination, AHDPatchFile))

        Else
            LogAction("No patch for AHD to deliver")
        End If
    End Sub

    'Added to check the Host 64 or 32 bit
    Private Function IsHost64Bit() As Boolean
        ' Check whether the current process is running under WOW64

        Dim bIsRunningUnderWOW64 As Boolean
        ' The function's address is looked up before the call, so on a kernel32 without
        ' IsWow64Process the call is skipped and False is returned.
        Dim hModWow64 As Integer, addrIsWow64Process As Integer
        bIsRunningUnderWOW64 = False ' not necessary but avoids a compiler warning

        ' Get the handle of kernel32.dll, in which IsWow64Process() resides
        hModWow64 = GetModuleHandle("kernel32")

        ' Find the address of IsWow64Process() in kernel32.dll
        addrIsWow64Process = GetProcAddress(hModWow64, _
                                            "IsWow64Process")

        ' Test whether the address returned is valid
        If addrIsWow64Process Then
            ' API exists (XP and later): Call it
            IsWow64Process(GetCurrentProcess(), _
                           bIsRunningUnderWOW64)
        End If

        ' WOW64 process == 32-bit with 64-bit Windows
        Return bIsRunningUnderWOW64

    End Function

End Class
