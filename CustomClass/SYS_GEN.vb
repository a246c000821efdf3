' The document finder of the shipment: customer T_VEN's documents of kind ModuleId (AR-SM-IN/-RET/-CN) that still
' have a line to ship, and those already on the shipment (Param), ticked; column 0 the tick, column 1 the number.
' Changing the customer lists his. OK returns.
Public Class SYS_GEN
    Inherits Form
    Public ModuleId As String
    Public Param As New List(Of Object)
    Public WithEvents T_VEN As New TextBox
    Public T_VEN_NAME As New TextBox With {.ReadOnly = True, .Width = 300}
    Public DGV As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False}
    Public B_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}

    Public Sub New()
        Name = "SYS_GEN" : Size = New Size(640, 420) : StartPosition = FormStartPosition.CenterParent : AcceptButton = B_OK
        Dim Head As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        Head.Controls.AddRange({New Label With {.Text = "Customer", .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}, T_VEN, T_VEN_NAME})
        Controls.AddRange({DGV, Head, B_OK})
    End Sub

    Private Sub ShowDocs() Handles Me.Load
        Dim T = GetProcedure("AME_PRO_SYS_GEN", "P1", ModuleId, "P2", T_VEN.Text.Trim, "P3", String.Join(",", Param)).Tables(0)
        DGV.Columns.Clear()
        DGV.Columns.Add(New DataGridViewCheckBoxColumn With {.Width = 30})
        For Each c As DataColumn In T.Columns : DGV.Columns.Add(c.ColumnName, c.ColumnName) : Next
        For Each r As DataRow In T.Rows : DGV.Rows.Add({CObj(Param.Contains(r(0)))}.Concat(r.ItemArray).ToArray) : Next
        For i = 1 To DGV.ColumnCount - 1 : DGV.Columns(i).ReadOnly = True : Next
    End Sub

    ' A customer typed in: his name and documents.
    Private Sub T_VEN_Leave() Handles T_VEN.Leave
        If Not T_VEN.Modified Then Exit Sub
        T_VEN.Modified = False
        Dim DT = GetTable("ame_mt_cus", "var_name", Nothing, {"var_id", "=", T_VEN.Text.Trim})
        T_VEN_NAME.Text = If(DT.Rows.Count > 0, DT(0)(0), "")
        ShowDocs()
    End Sub
End Class
