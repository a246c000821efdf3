Imports CustomClass

' The main MDI window: its menu opens the documents of Lib2 as MDI children.
Public Class MAIN
    Inherits Form

    Public Sub New()
        Name = "MAIN"
        Text = "Accounts Receivable"
        IsMdiContainer = True
        Size = New Size(1280, 800)
        WindowState = FormWindowState.Maximized
        Dim Menu As New MenuStrip
        Dim M_AR As New ToolStripMenuItem("AR")
        M_AR.DropDownItems.Add(New ToolStripMenuItem("Receive Payment", Nothing, Sub() Open("AR_PY", Function() New Lib2.AR_PY)) With {.Name = "M_AR_PY"})
        M_AR.DropDownItems.Add(New ToolStripMenuItem("Sales Shipment", Nothing, Sub() Open("AR_SM", Function() New Lib2.AR_SM)) With {.Name = "M_AR_SM"})
        M_AR.DropDownItems.Add(New ToolStripMenuItem("Sales Return", Nothing, Sub() Open("AR_RET", Function() New Lib2.AR_RET)) With {.Name = "M_AR_RET"})
        M_AR.DropDownItems.Add(New ToolStripMenuItem("Credit Note", Nothing, Sub() Open("AR_CN", Function() New Lib2.AR_CN)) With {.Name = "M_AR_CN"})
        Menu.Items.Add(M_AR)
        MainMenuStrip = Menu
        Controls.Add(Menu)
    End Sub

    ' Shows the document window FormName (its Name and Tag) as a child of CustomModule.F: the one already open, if any.
    Sub Open(FormName As String, Create As Func(Of Form))
        If MyPermission(FrmRep.None, Permission.View, FormName) Then Exit Sub
        Dim FRM As Form = If(GetChild(FormName, FormName), Create())
        FRM.MdiParent = CustomModule.F
        FRM.Show()
        FRM.BringToFront()
    End Sub
End Class
