Imports CustomClass
Imports Xunit

' The shared library's messages, checks and lookup lists, driven as the Lib2 forms drive them.
Public Class SharedLibTests
    <Fact> Public Sub QuestionAnsweredYesAndNo()
        TestDb.Init()
        Dim r As Boolean
        TestDb.Answer(Sub() r = CustomModule.Loading_Message(2, 5, "shipment", "S1"), DialogResult.Yes)
        Assert.True(r)
        Assert.Contains("Are you sure you want to delete shipment 'S1'?", TestDb.LastShown)
        TestDb.Answer(Sub() r = CustomModule.Loading_Message(CustomModule.MSG_TYPE.Message, CustomModule.MSG_KEY.Post, {"receipt", "R1"}), DialogResult.No)
        Assert.False(r)
        ' An argument without a place in the text goes on its own line.
        TestDb.Answer(Sub() CustomModule.Loading_Message(0, 9, "disk full"), DialogResult.OK)
        Assert.Contains("An error occurred." & vbCrLf & "disk full", TestDb.LastShown)
    End Sub

    <Fact> Public Sub PermissionRefusedAndGranted()
        TestDb.Init()
        Dim u = TestDb.NewId("U")
        TestDb.Exec("INSERT INTO ame_sys_right VALUES (@p0, 'AR_SM', 1)", u)
        Dim r As Boolean
        Try
            CustomModule.UID = u
            Assert.Equal(0, TestDb.Answer(Sub() r = CustomModule.MyPermission(0, 1, "AR_SM"), DialogResult.OK))
            Assert.False(r)
            Assert.Equal(1, TestDb.Answer(Sub() r = CustomModule.MyPermission(0, 2, "AR_SM"), DialogResult.OK))
            Assert.True(r)
            Assert.Contains("Invalid right", TestDb.LastShown)
        Finally
            CustomModule.UID = "ADMIN"
        End Try
        Assert.False(CustomModule.MyPermission(CustomModule.FrmRep.MT_EXC_RAT, CustomModule.Permission.Add, "MT_EXC_RAT"))
    End Sub

    <Fact> Public Sub LockedDateRefused()
        TestDb.Init()
        Dim d = New Date(1900, 1, 1).AddDays(New Random().Next(3000))
        TestDb.Exec("INSERT INTO ame_sys_lock_period (dat_from, dat_to) VALUES (@p0, @p1)", d, d.AddDays(30))
        Try
            Dim r As Boolean
            Assert.Equal(1, TestDb.Answer(Sub() r = CustomModule.SysLockPeriod("receipt", "R1", d.AddDays(30)), DialogResult.OK))
            Assert.True(r)
            Assert.False(CustomModule.SysLockPeriod("receipt", "R1", d.AddDays(31)))
        Finally
            TestDb.Exec("DELETE FROM ame_sys_lock_period WHERE dat_from = @p0", d)
        End Try
    End Sub

    <Fact> Public Sub InvalidChecksOnGoodAndBadValues()
        TestDb.Init()
        Dim cus = TestDb.NewId("C"), acc = TestDb.NewId("A")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_cur) VALUES (@p0, 'USD')", cus)
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_cur) VALUES (@p0, 'USD')", acc)
        Dim frm As New Form, cmb As New ComboBox, txt As New TextBox, grid As New DataGridView
        cmb.Items.AddRange({"Apply to Sale Invoice", "Prepayment"})
        grid.Columns.Add("Item", "Item")
        grid.AllowUserToAddRows = False
        frm.Controls.AddRange({cmb, txt, grid})
        frm.Show()
        Dim Bad = Function(check As Func(Of Boolean)) As Boolean
                      Dim r As Boolean
                      Assert.Equal(1, TestDb.Answer(Sub() r = check(), DialogResult.OK))
                      Return r
                  End Function
        Try
            Assert.True(Bad(Function() CustomModule.InvalidComboBox(cmb, {"Type"})))
            Assert.Contains("Invalid Type", TestDb.LastShown)
            cmb.SelectedIndex = 1
            Assert.False(CustomModule.InvalidComboBox(cmb, {"Type"}))

            Dim cond = Function() CustomModule.InvalidTextBoxDatabase(txt, {"Customer"}, "ame_mt_cus", "var_id", "var_id", "=", txt.Text.Trim, "AND", "tin_inactive", "=", 0)
            Assert.True(Bad(cond))
            txt.Text = cus & "X"
            Assert.True(Bad(cond))
            txt.Text = cus
            Assert.False(cond())

            Assert.True(Bad(Function() CustomModule.InvalidLineNumber(grid, 0)))
            grid.Rows.Add("")
            Assert.True(Bad(Function() CustomModule.InvalidLineNumber(grid, 0)))
            grid.Rows.Add("ITEM1")
            Assert.False(CustomModule.InvalidLineNumber(grid, 0))

            ' An account kept in another currency refuses; one without currency takes any.
            Assert.True(Bad(Function() CustomModule.MyDisallowMultiCurrency(CustomModule.Enum_People.CUS, "EUR", "'" & acc & "',''")))
            Assert.False(CustomModule.MyDisallowMultiCurrency(CustomModule.Enum_People.CUS, "USD", "'" & acc & "',''"))
        Finally
            frm.Close()
        End Try
    End Sub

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
        Assert.Equal(DialogResult.OK, dia.DialogResult)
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
