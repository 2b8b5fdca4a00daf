' Stand-in for the vendor's patch control (AxInterop.PATCHERLib), which is not to be had here.
' GetPatchControlMutex keeps a second patcher out until this control is disposed;
' InstalledPatchIDs and MoveFile keep what they are given in files under
' CommonApplicationData/DALNELIO/Welnemex 3000 (InstalledPatchIDs.txt, PendingFileMoves.txt),
' where the next run, and the next reboot, would find them.
Imports System.IO
Imports System.Threading

Namespace AxPATCHERLib
    Public Class AxPatcherCtrl
        Inherits HostableControl

        Private patchMutex As Mutex

        Private Shared ReadOnly Property StateDir As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DALNELIO", "Welnemex 3000")
            End Get
        End Property

        Public Sub GetPatchControlMutex()
            patchMutex = New Mutex(False, "DALNELIO Patch Control")
            patchMutex.WaitOne()
        End Sub

        Public ReadOnly Property InstalledPatchIDs As New PatchIDList(Path.Combine(StateDir, "InstalledPatchIDs.txt"))

        ''' <summary>Records the move for the next reboot: one "source|target" line.</summary>
        Public Sub MoveFile(ByVal source As String, ByVal target As String)
            Directory.CreateDirectory(StateDir)
            File.AppendAllText(Path.Combine(StateDir, "PendingFileMoves.txt"), source & "|" & target & Environment.NewLine)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso patchMutex IsNot Nothing Then
                patchMutex.ReleaseMutex()
                patchMutex.Close()
                patchMutex = Nothing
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
