' A modal lookup list filled from the stored procedure Pro_ProcedureName with Pro_Param (P1..Pn). A pick
' (double-click, Enter, OK) closes with OK and leaves the row in dgv.SelectedRows; with Pro_AddNew the add
' button closes with Yes.
Public Class DIALOG
    Inherits Form
    Public Pro_ProcedureName As String
    Public Pro_Param As New List(Of Object)
    Public Pro_AddNew As Boolean
    Public dgv As New CustomDataGridView With {.Name = "dgv", .Dock = DockStyle.Fill}
    Public B_ADD As New Button With {.Text = "Add New", .DialogResult = DialogResult.Yes, .Visible = False}

    Public Sub New()
        Dim B_OK As New Button With {.Text = "OK"}, B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim Bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Bar.Controls.AddRange({B_CANCEL, B_OK, B_ADD})
        Controls.AddRange({dgv, Bar})
        Text = "Lookup" : Size = New Size(640, 400) : StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False : MinimizeBox = False : CancelButton = B_CANCEL
        AddHandler B_OK.Click, Sub() Pick()
        AddHandler dgv.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then Pick()
        AddHandler dgv.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then e.Handled = True : Pick()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyIcon(Me)
        B_ADD.Visible = Pro_AddNew
        LoadLookup(dgv, Pro_ProcedureName, Pro_Param)
        MyBase.OnLoad(e)
    End Sub

    Private Sub Pick()
        If dgv.SelectedRows.Count > 0 Then DialogResult = DialogResult.OK
    End Sub
End Class
