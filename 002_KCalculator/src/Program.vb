''' <summary>
''' The start: loads the hidden control form, whose speech, key capture and menu hint controls
''' serve every window, and runs the Standard calculator as the main window.
''' </summary>
Module Program
    Public Sub Main()
        Dim controlForm As frmCTLApp = frmCTLApp
        Application.Run(frmStandard)
    End Sub
End Module
