Imports CustomClass
Imports Xunit

' The shared library's messages, checks and lookup lists, driven as the Lib2 forms drive them.
Public Class SharedLibTests
    <Fact> Public Sub LookupInDialogAndShow()
        TestDb.Init()
        Dim tok = TestDb.NewId("N")
        For Each x In {"1", "2", "3"}
            TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_pmttype, var_cur, tin_inactive) VALUES (@p0, @p1, 'CASH', @p2, @p3)",
                        tok & x, tok & x, "CU" & x, If(x = "3", 1, 0))
            TestDb.Exec("INSERT INTO ame_mt_emp (var_id, var_name) VALUES (@p0, @p0)", tok & x)
        Next

        ' DIALOG as AR_PY's B_CUS: active customers only, the second one picked; the add button gives Yes.
        Dim dia As New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"}
        dia.Pro_Param.Add(tok) : dia.Pro_Param.Add("TRUE")
        AddHandler dia.Load, Sub() dia.dgv.CurrentCell = dia.dgv.Rows(1).Cells(0)
        TestDb.Answer(Sub() dia.ShowDialog(), DialogResult.OK)
        Assert.Equal(2, dia.dgv.RowCount)
        Assert.Equal("CU2", dia.dgv.SelectedRows(0).Cells("Currency").Value)
        Assert.Equal("CASH", dia.dgv.SelectedRows(0).Cells("Payment Method").Value)
        dia = New DIALOG With {.Pro_AddNew = True, .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"}
        dia.Pro_Param.Add(tok) : dia.Pro_Param.Add("TRUE") : dia.Pro_Param.Add("FALSE")
        AddHandler dia.Load, Sub() dia.B_ADD.PerformClick()
        TestDb.Answer(Sub() dia.ShowDialog(), DialogResult.Cancel)
        Assert.Equal(DialogResult.Yes, dia.DialogResult)

        ' SHOW as AR_SM's T_EMP popup (two parameters for three): rows counted right after Show.
        Dim host As New Form
        host.Show()
        Try
            For Each c In {New With {.Text = tok & "X", .Rows = 0}, New With {.Text = tok & "2", .Rows = 1}, New With {.Text = tok, .Rows = 3}}
                Dim s As New SHOW With {.TopLevel = False, .Pro_AddNew = True, .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"}
                s.Pro_Param.Add(c.Text) : s.Pro_Param.Add("TRUE")
                host.Controls.Add(s)
                s.Show()
                Assert.Same(s, host.Controls("SHOW"))
                Dim g As CustomDataGridView = TryCast(s.Controls("dgv"), CustomDataGridView)
                Assert.Equal(c.Rows, g.RowCount)
                If c.Rows > 0 Then Assert.Equal(tok & If(c.Rows = 1, "2", "1"), g.SelectedRows(0).Cells(1).Value)
                s.Close()
            Next
        Finally
            host.Close()
        End Try
    End Sub
End Class
