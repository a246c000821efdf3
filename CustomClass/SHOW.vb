' The lookup list as a popup hosted in a form (TopLevel False). Its rows load during Show; the caller
' handles the pick on DGV and the add button B_ADD (shown with Pro_AddNew).
Public Class SHOW
    Inherits Form
    Public Pro_TextBox As TextBox
    Public Pro_ProcedureName As String
    Public Pro_Param As New List(Of Object)
    Public Pro_AddNew As Boolean
    Public DGV As New CustomDataGridView With {.Name = "dgv", .Dock = DockStyle.Fill}
    Public B_ADD As New Button With {.Text = "Add New", .Dock = DockStyle.Bottom, .Visible = False}

    Public Sub New()
        Name = "SHOW" : FormBorderStyle = FormBorderStyle.None : Height = 200
        Controls.AddRange({DGV, B_ADD})
        AddHandler DGV.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then Close()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        B_ADD.Visible = Pro_AddNew
        LoadLookup(DGV, Pro_ProcedureName, Pro_Param)
        MyBase.OnLoad(e)
    End Sub
End Class
