Imports Microsoft.Win32

' In the global namespace, where frmPatcher's Imports PatcherCommon finds it.
Namespace Global
    ''' <summary>
    ''' What the patcher shares: its log files, the product folders and flags that the registry
    ''' holds under HKLM\SOFTWARE\DALNELIO (one key per product), and the file checks its copies use.
    ''' </summary>
    Public Module PatcherCommon
        Private Const ProductsKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\DALNELIO\"

        Public boolLogInFile As Boolean
        Private ReadOnly logFiles As New List(Of String)

        ''' <summary>Adds a log file; every later LogInFile writes to all of them.</summary>
        Public Sub SelectLogFileName(ByVal strLogFile As String)
            strLogFile = LocalPath(strLogFile)
            If Not logFiles.Contains(strLogFile) Then logFiles.Add(strLogFile)
        End Sub

        Public Sub LogInFile(ByVal SeverityLevel As Short, ByVal strMsg As String)
            If Not boolLogInFile Then Exit Sub
            For Each strLogFile As String In logFiles
                Try
                    IO.File.AppendAllText(strLogFile, Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & SeverityLevel & vbTab & strMsg & vbCrLf)
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' The path as this system names it: where there are no drive letters, "C:\" is the root,
        ''' and the separator is the system's.
        ''' </summary>
        Private Function LocalPath(ByVal strPath As String) As String
            If IO.Path.DirectorySeparatorChar = "\"c Then Return strPath
            If strPath Like "[A-Za-z]:\*" Then strPath = strPath.Substring(2)
            Return strPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Private Function ProductValue(ByVal strProduct As String, ByVal strName As String) As Object
            Return Registry.GetValue(ProductsKey & strProduct, strName, Nothing)
        End Function

        ''' <summary>The install folder of the product: its key's InstallDir value.</summary>
        Public Function GetProgDir(ByVal strProduct As String) As String
            Return CStr(ProductValue(strProduct, "InstallDir"))
        End Function

        ''' <summary>The suite's common files: the folder Common beside the install folder.</summary>
        Public Function GetCommonDir(ByVal K3Dir As String) As String
            Return IO.Path.Combine(IO.Path.GetDirectoryName(K3Dir), "Common")
        End Function

        ''' <summary>The users' documents folder: the K3000 key's DocDir value.</summary>
        Public Function GetDocDir() As String
            Return CStr(ProductValue("K3000", "DocDir"))
        End Function

        Public Function GetWritingTemplatesDir() As String
            Return IO.Path.Combine(GetDocDir(), "Writing Templates")
        End Function

        Public Function GetCommonAppDataFolder() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        End Function

        Public Function RegistrySaysWebClient() As Boolean
            Return CBool(ProductValue("K3000", "WebClient"))
        End Function

        Public Function RegistrySaysV14FlexClient() As Boolean
            Return CBool(ProductValue("K3000", "V14FlexClient"))
        End Function

        Public Function LaunchK3AfterPatch() As Boolean
            Return CBool(ProductValue("K3000", "LaunchK3AfterPatch"))
        End Function

        ''' <summary>True, with the parts of the file's version, when the file has a version.</summary>
        Public Function GetVNum(ByVal strFile As String, ByRef intMajor As Integer, ByRef intMinor As Integer, ByRef intBuild As Integer) As Boolean
            If Not FileExists(strFile) Then Return False
            Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(LocalPath(strFile))
            If String.IsNullOrEmpty(info.FileVersion) Then Return False
            intMajor = info.FileMajorPart
            intMinor = info.FileMinorPart
            intBuild = info.FileBuildPart
            Return True
        End Function

        ''' <summary>
        ''' 1 when the source was written after the target or the target is missing, 0 when both were
        ''' written at the same time, -1 when the target is newer, -2 when the source is missing or
        ''' the times can't be read.
        ''' </summary>
        Public Function FileNewer(ByVal strSource As String, ByVal strTarget As String) As Short
            Try
                If Not FileExists(strSource) Then Return -2
                If Not FileExists(strTarget) Then Return 1
                Return CShort(IO.File.GetLastWriteTimeUtc(LocalPath(strSource)).CompareTo(IO.File.GetLastWriteTimeUtc(LocalPath(strTarget))))
            Catch ex As Exception
                Return -2
            End Try
        End Function

        Public Function FileExists(ByVal strFile As String) As Boolean
            Return IO.File.Exists(LocalPath(strFile))
        End Function

        Public Sub ClearRO(ByVal strFile As String)
            IO.File.SetAttributes(strFile, IO.File.GetAttributes(strFile) And Not IO.FileAttributes.ReadOnly)
        End Sub

        Public Sub SafeKill(ByVal strFile As String)
            Try
                IO.File.Delete(strFile)
            Catch ex As Exception
            End Try
        End Sub
    End Module
End Namespace
