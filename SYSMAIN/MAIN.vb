' The main MDI window: its menu opens the documents of Lib2 as MDI children.
Public Class MAIN
    Inherits Form

    Public Sub New()
        Name = "MAIN"
        Text = "Accounts Receivable"
        IsMdiContainer = True
        WindowState = FormWindowState.Maximized
        Dim Menu As New MenuStrip
        Dim M_AR As New ToolStripMenuItem("AR")
        Menu.Items.Add(M_AR)
        MainMenuStrip = Menu
        Controls.Add(Menu)
    End Sub
End Class
