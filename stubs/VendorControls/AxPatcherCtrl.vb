' Stand-in for the vendor's patch control (AxInterop.PATCHERLib), which is not to be had here.
' GetPatchControlMutex keeps a second patcher out until this control is disposed or its process
' ends: it locks PatchControl.lock, as a named mutex is seen only inside one process here.
' InstalledPatchIDs and MoveFile keep what they are given in files (InstalledPatchIDs.txt,
' PendingFileMoves.txt). All three lie under CommonApplicationData/DALNELIO/Welnemex 3000, where
' other patchers, the next run and the next reboot would find them.
Imports System.IO
Imports System.Threading

Namespace AxPATCHERLib
    Public Class AxPatcherCtrl
        Inherits HostableControl

        Private patchLock As FileStream

        Private Shared ReadOnly Property StateDir As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DALNELIO", "Welnemex 3000")
            End Get
        End Property

        Public Sub GetPatchControlMutex()
            Directory.CreateDirectory(StateDir)
            patchLock = New FileStream(Path.Combine(StateDir, "PatchControl.lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
            Do
                Try
                    patchLock.Lock(0, 1)
                    Exit Do
                Catch ex As IOException
                    Thread.Sleep(100)
                End Try
            Loop
        End Sub

        Public ReadOnly Property InstalledPatchIDs As New PatchIDList(Path.Combine(StateDir, "InstalledPatchIDs.txt"))

        ''' <summary>Records the move for the next reboot: one "source|target" line.</summary>
        Public Sub MoveFile(ByVal source As String, ByVal target As String)
            Directory.CreateDirectory(StateDir)
            File.AppendAllText(Path.Combine(StateDir, "PendingFileMoves.txt"), source & "|" & target & Environment.NewLine)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso patchLock IsNot Nothing Then
                patchLock.Close()
                patchLock = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>The IDs of the installed patches, one a line in a file.</summary>
    Public Class PatchIDList
        Private ReadOnly store As String

        Public Sub New(ByVal storeFile As String)
            store = storeFile
        End Sub

        Public Sub Add(ByVal patchID As String)
            Directory.CreateDirectory(Path.GetDirectoryName(store))
            File.AppendAllText(store, patchID & Environment.NewLine)
        End Sub
    End Class
End Namespace
