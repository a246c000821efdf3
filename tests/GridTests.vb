Imports CustomClass
Imports Xunit

' The grid the Lib2 forms build with GridProperty: layouts, the grid's button and Delete.
Public Class GridTests
    Private Shared Function NewGrid(frm As Form) As CustomDataGridView
        Dim g As New CustomDataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
        frm.Controls.Add(g)
        frm.Show()
        Return g
    End Function

    ' Every (module, type) the forms pass, on one grid, as AR_PY rebuilds its grid on each type change.
    <Fact> Public Sub LayoutBuiltAndRebuilt()
        TestDb.Init()
        Using frm As New Form
            Dim g = NewGrid(frm)
            Dim gl = {"Account Id", "Account Name", "Class Id", "Description"}
            For Each l In {({"AR-PY", "Apply to Sale Invoice", "12", "10", "7"}, {"Invoice No"}),
                           ({"AR-PY", "Apply to GL Account", "5", "", "0 2 3"}, gl),
                           ({"AR-PY", "Prepayment", "5", "", "0 2 3"}, gl),
                           ({"AR-PY", "Apply Document", "11", "10", "8"}, {"Type", "Entry No", "", "", "", "", "", "", "Description"}),
                           ({"AR-PY-ITE", "Apply to Sale Invoice", "12", "11", "7"}, {"", "", "", "", "", "", "", "Description"}),
                           ({"AP-PY", "Apply to GL Account", "5", "", "0 2 3"}, gl),
                           ({"AR-SM", "AR-SM", "14", "11", "2"}, {"", "", "Description"})}
                Dim k = l.Item1
                GridProperty(k(0), k(1), g)
                Assert.Equal(CInt(k(2)), g.ColumnCount)
                Assert.Equal(k(4), String.Join(" ", g.ShowButtonIndex))
                For i = 0 To l.Item2.Length - 1
                    If l.Item2(i) <> "" Then Assert.Equal(l.Item2(i), g.Columns(i).Name)
                Next
                ' The tick is the column named "" where the forms start (DGV1("", 0)) and holds Booleans.
                If k(3) <> "" Then
                    Assert.IsType(Of DataGridViewCheckBoxColumn)(g.Columns(CInt(k(3))))
                    Assert.Equal(GetType(Boolean), g.Columns(CInt(k(3))).CellTemplate.ValueType)
                    g.Rows.Add(New Object(g.ColumnCount - 1) {})
                    Assert.Equal(CInt(k(3)), g("", 0).ColumnIndex)
                End If
            Next
            ' AR_SM reads its document and line by name; the old rows went with the old layout.
            Assert.Equal({12, 13}, {g.Columns("Num").Index, g.Columns("Line").Index})
            Assert.Equal(1, g.RowCount)
            ' The form's own decimals replace the layout's after GridProperty (AR_PY.Edit.vb).
            GridProperty("AR-PY", "Apply to Sale Invoice", g)
            Assert.Equal("N2", g.Columns(5).DefaultCellStyle.Format)
            g.IsNumberDoubleIndex = {3, 4, 5, 6, 8, 9, 11}
            g.IsNumberDoubleFormatIndex = Enumerable.Repeat("N3", 7).ToArray
            Assert.Equal("N3", g.Columns(5).DefaultCellStyle.Format)
            Assert.Equal(DataGridViewContentAlignment.MiddleRight, g.Columns(11).DefaultCellStyle.Alignment)
            Assert.True(g.Columns(0).ReadOnly)
            Assert.False(g.Columns(9).ReadOnly)
        End Using
    End Sub

    ' The button shows over the ShowButtonIndex columns with the column's name; the editing TextBox carries it too.
    <Fact> Public Sub ButtonAndEditorCarryColumnName()
        TestDb.Init()
        Using frm As New Form With {.Width = 900}
            Dim g = NewGrid(frm)
            GridProperty("AR-PY", "Apply to GL Account", g)
            g.Rows.Add("A1", "Cash", "C1", "", 5)
            Dim btn = g.att_Button
            g.CurrentCell = g(0, 0)
            Assert.True(btn.Visible)
            Assert.Equal("Account Id", btn.Tag)
            Assert.True(g.GetCellDisplayRectangle(0, 0, False).Contains(btn.Bounds))
            g.CurrentCell = g(1, 0)
            Assert.False(btn.Visible)
            g.CurrentCell = g(3, 0)
            Assert.Equal("Description", btn.Tag)
            Dim tag As Object = Nothing
            AddHandler g.EditingControlShowing, Sub(s, e) tag = e.Control.Tag
            g.CurrentCell = g(2, 0)
            g.BeginEdit(True)
            Assert.Equal("Class Id", tag)
            g.EndEdit()
        End Using
    End Sub

    ' Delete clears the selected editable cells (a tick to False) before the form's KeyDown, only when allowed.
    <Fact> Public Sub DeleteClearsCellsWhenAllowed()
        TestDb.Init()
        Using frm As New Form
            Dim g = NewGrid(frm)
            GridProperty("AR-PY", "Apply to Sale Invoice", g)
            g.Rows.Add("I1", 1, Date.Today, 100, 100, 100, 0, "d", 5, 95, True, 0)
            Dim seen As Object = Nothing
            AddHandler g.KeyDown, Sub(s, e) seen = g(9, 0).Value
            Dim del = Sub()
                          g.ClearSelection()
                          For Each i In {0, 8, 9, 10} : g(i, 0).Selected = True : Next
                          GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New KeyEventArgs(Keys.Delete)})
                      End Sub
            del()
            Assert.Equal(95, seen)
            g.IsAllowUserToDeleteCells = True
            del()
            Assert.Null(seen)
            Assert.Equal({"I1", Nothing, Nothing, False}, {g(0, 0).Value, g(8, 0).Value, g(9, 0).Value, g(10, 0).Value})
        End Using
    End Sub
End Class
