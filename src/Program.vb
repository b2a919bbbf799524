''' <summary>
''' The start: opens the main window.
''' </summary>
Public Module Program

    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmConfigurationTool)
    End Sub

End Module
