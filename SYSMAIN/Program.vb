Imports System.Configuration
Imports CustomClass

Public Module Program
    ' The start: reads App.config, sets the shared library's connection and user, runs the main window.
    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        CustomModule.ConnectionString = ConfigurationManager.ConnectionStrings("ame").ConnectionString
        CustomModule.UID = ConfigurationManager.AppSettings("UID")
        CustomModule.AppMsg = ConfigurationManager.AppSettings("AppMsg")
        CustomModule.AttachRoot = ConfigurationManager.AppSettings("AttachRoot")
        CustomModule.F = New MAIN
        Application.Run(CustomModule.F)
    End Sub
End Module
