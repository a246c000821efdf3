' The grids' column layouts (table ame_sys_grid of db/03_grid.sql) and the number keys of the grid and CustomTextBox.
Partial Public Module CustomModule
    ' Clears the grid and rebuilds its columns from the layout rows of (ModuleId, TypeName).
    Public Sub GridProperty(ModuleId As String, TypeName As String, Grid As CustomDataGridView)
        Dim DT = GetTable("ame_sys_grid", "int_pos, var_name, var_header, var_kind, int_width, tin_readonly, tin_button, var_format",
                          "int_pos", {"var_module", "=", ModuleId, "AND", "var_type", "=", TypeName})
        Grid.Rows.Clear()
        Grid.Columns.Clear()
        For Each r As DataRow In DT.Rows
            Dim c As DataGridViewColumn = If(r("var_kind") = "check", New DataGridViewCheckBoxColumn, New DataGridViewTextBoxColumn)
            c.Name = r("var_name") : c.HeaderText = r("var_header") : c.Width = r("int_width") : c.ReadOnly = CBool(r("tin_readonly"))
            c.DefaultCellStyle.Format = r("var_format")
            Grid.Columns.Add(c)
        Next
        Dim Num = DT.Select("var_kind = 'number'")
        Grid.ShowButtonIndex = DT.Select("tin_button <> 0").Select(Function(r) CInt(r("int_pos"))).ToArray
        Grid.IsNumberDoubleIndex = Num.Select(Function(r) CInt(r("int_pos"))).ToArray
        Grid.IsNumberDoubleFormatIndex = Num.Select(Function(r) CStr(r("var_format"))).ToArray
    End Sub

    ' Lets a number box take digits, one decimal point (not for integers), a leading minus and control keys only.
    Friend Sub NumberKeyPress(sender As Object, e As KeyPressEventArgs, IntegerOnly As Boolean)
        Dim t = TryCast(sender, TextBox), rest = t.Text.Remove(t.SelectionStart, t.SelectionLength)
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
        If e.KeyChar = "-"c AndAlso t.SelectionStart = 0 AndAlso Not rest.Contains("-") Then Return
        If e.KeyChar = "."c AndAlso Not IntegerOnly AndAlso Not rest.Contains(".") Then Return
        e.Handled = True
    End Sub
End Module
