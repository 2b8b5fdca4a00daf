<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCTLApp
#Region "Windows Form Designer generated code "
        <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
                MyBase.New()
                'This call is required by the Windows Form Designer.
                InitializeComponent()
        End Sub
        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
                Static fTerminateCalled As Boolean
                If Disposing Then
                        If Not fTerminateCalled Then
                                Form_Terminate()
                                fTerminateCalled = True
                        End If
                        If Not IsNothing(components) Then
                                components.Dispose()
                        End If
                End If
                MyBase.Dispose(Disposing)
        End Sub
        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
        Public ToolTip1 As System.Windows.Forms.ToolTip
        Public WithEvents HintNotify As AxHINTNOTIFYLib.AxHintNotify
        Public WithEvents tts As AxTTSLib.AxTTS
        Public WithEvents InsertMarks As AxTTSLib.AxInsertMarks
        Public WithEvents Pref1 As AxPREFERENCEFILEMANAGERLib.AxPreferenceFileManager
        Public WithEvents KeyCapture As AxKEYCAPTURELib.AxKeyCapture
        Public WithEvents DirMgr As AxDIRECTORYMANAGERLib.AxDirectoryManager
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCTLApp))
                Me.components = New System.ComponentModel.Container()
                Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
                Me.HintNotify = New AxHINTNOTIFYLib.AxHintNotify
                Me.tts = New AxTTSLib.AxTTS
                Me.InsertMarks = New AxTTSLib.AxInsertMarks
                Me.Pref1 = New AxPREFERENCEFILEMANAGERLib.AxPreferenceFileManager
                Me.KeyCapture = New AxKEYCAPTURELib.AxKeyCapture
                Me.DirMgr = New AxDIRECTORYMANAGERLib.AxDirectoryManager
                Me.SuspendLayout()
                Me.ToolTip1.Active = True
                CType(Me.HintNotify, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.tts, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.InsertMarks, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.Pref1, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.KeyCapture, System.ComponentModel.ISupportInitialize).BeginInit()
                CType(Me.DirMgr, System.ComponentModel.ISupportInitialize).BeginInit()
                Me.Text = "Form1"
                Me.ClientSize = New System.Drawing.Size(390, 266)
                Me.Location = New System.Drawing.Point(5, 29)
                Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
                Me.Visible = False
                Me.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
                Me.BackColor = System.Drawing.SystemColors.Control
                Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
                Me.ControlBox = True
                Me.Enabled = True
                Me.KeyPreview = False
                Me.MaximizeBox = True
                Me.MinimizeBox = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Me.RightToLeft = System.Windows.Forms.RightToLeft.No
                Me.ShowInTaskbar = True
                Me.HelpButton = False
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                Me.Name = "frmCTLApp"
                Me.HintNotify.OcxState = CType(resources.GetObject("HintNotify.OcxState"), System.Windows.Forms.AxHost.State)
                Me.HintNotify.Location = New System.Drawing.Point(260, 160)
                Me.HintNotify.Name = "HintNotify"
                Me.tts.OcxState = CType(resources.GetObject("tts.OcxState"), System.Windows.Forms.AxHost.State)
                Me.tts.Location = New System.Drawing.Point(40, 50)
                Me.tts.Name = "tts"
                Me.InsertMarks.Enabled = True
                Me.InsertMarks.Location = New System.Drawing.Point(64, 280)
                Me.InsertMarks.Name = "InsertMarks"
                Me.InsertMarks.OcxState = CType(resources.GetObject("InsertMarks.OcxState"), System.Windows.Forms.AxHost.State)
                Me.InsertMarks.Size = New System.Drawing.Size(51, 41)
                Me.Pref1.OcxState = CType(resources.GetObject("Pref1.OcxState"), System.Windows.Forms.AxHost.State)
                Me.Pref1.Location = New System.Drawing.Point(290, 70)
                Me.Pref1.Name = "Pref1"
                Me.KeyCapture.OcxState = CType(resources.GetObject("KeyCapture.OcxState"), System.Windows.Forms.AxHost.State)
                Me.KeyCapture.Location = New System.Drawing.Point(160, 90)
                Me.KeyCapture.Name = "KeyCapture"
                Me.DirMgr.OcxState = CType(resources.GetObject("DirMgr.OcxState"), System.Windows.Forms.AxHost.State)
                Me.DirMgr.Location = New System.Drawing.Point(30, 110)
                Me.DirMgr.Name = "DirMgr"
                Me.Controls.Add(HintNotify)
                Me.Controls.Add(tts)
                Me.Controls.Add(InsertMarks)
                Me.Controls.Add(Pref1)
                Me.Controls.Add(KeyCapture)
                Me.Controls.Add(DirMgr)
                CType(Me.DirMgr, System.ComponentModel.ISupportInitialize).EndInit()
                CType(Me.KeyCapture, System.ComponentModel.ISupportInitialize).EndInit()
                CType(Me.Pref1, System.ComponentModel.ISupportInitialize).EndInit()
                CType(Me.tts, System.ComponentModel.ISupportInitialize).EndInit()
                CType(Me.InsertMarks, System.ComponentModel.ISupportInitialize).EndInit()
                CType(Me.HintNotify, System.ComponentModel.ISupportInitialize).EndInit()
                Me.ResumeLayout(False)
                Me.PerformLayout()
        End Sub
#End Region 
End Class
