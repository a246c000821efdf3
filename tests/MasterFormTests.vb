Imports System.IO
Imports CustomClass
Imports Xunit

' The MT forms, the journal window, the document finder and the reports, opened as their callers open them.
Public Class MasterFormTests
    ' Opens the form modally; once shown, Job fills it and saves (or closes it).
    Private Shared Function ShowWith(Frm As Form, Job As Action) As DialogResult
        AddHandler Frm.Shown, Sub() Job()
        Return Frm.ShowDialog()
    End Function

    <Fact> Public Sub NewCustomerSavedAndReturnedWithYes()
        TestDb.Init()
        Dim Id = TestDb.NewId("CUS"), Pm = TestDb.NewId("PM")
        TestDb.Exec("INSERT INTO ame_mt_pmt_meth (var_id, var_name) VALUES (@p0, 'Cash')", Pm)
        Dim CUS As New MT.MT_CUS
        CUS.M_NEW.PerformClick()
        Assert.Equal(DialogResult.Yes, ShowWith(CUS, Sub()
                                                          CUS.T_ID.Text = Id : CUS.T_NAME.Text = "Ann"
                                                          CUS.C_PMT.SelectedItem = Pm : CUS.C_CUR.SelectedItem = "USD"
                                                          CUS.M_SAVE.PerformClick()
                                                      End Sub))
        Dim DT = GetTable("ame_mt_cus", "var_name, var_pmttype, var_cur", Nothing, {"var_id", "=", CUS.T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0})
        Assert.Equal(New Object() {"Ann", Pm, "USD"}, DT.Rows(0).ItemArray)
    End Sub

    <Fact> Public Sub BlankOrUsedIdRefused()
        TestDb.Init()
        Dim Id = TestDb.NewId("CUS")
        Dim CUS As New MT.MT_CUS
        CUS.M_NEW.PerformClick()
        CUS.T_NAME.Text = "Ann"
        Assert.Equal(1, TestDb.Answer(Sub() CUS.M_SAVE.PerformClick(), DialogResult.OK))
        Assert.Contains("Invalid Id", TestDb.LastShown)
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name) VALUES (@p0, 'Old')", Id)
        CUS.T_ID.Text = Id
        Assert.Equal(1, TestDb.Answer(Sub() CUS.M_SAVE.PerformClick(), DialogResult.OK))
        Assert.Contains("already exists", TestDb.LastShown)
        Assert.Equal(DialogResult.None, CUS.DialogResult)
        Assert.Equal("Old", TestDb.Scalar("SELECT var_name FROM ame_mt_cus WHERE var_id = @p0", Id))
    End Sub

    ' AR_SM ticks K_SO and takes the new employee only as a sales person (tin_rep = 1).
    <Fact> Public Sub NewSalesPersonFoundByTheShipment()
        TestDb.Init()
        Dim Id = TestDb.NewId("EMP")
        Dim EMP As New MT.MT_EMP
        EMP.M_NEW.PerformClick()
        EMP.K_SO.Checked = True
        Assert.Equal(DialogResult.Yes, ShowWith(EMP, Sub()
                                                          EMP.T_ID.Text = Id : EMP.T_NAME.Text = "Bob"
                                                          EMP.M_SAVE.PerformClick()
                                                      End Sub))
        Assert.Equal(1, GetTable("ame_mt_emp T1", "T1.var_id", Nothing, {"T1.var_id", "=", EMP.T_ID.Text.Trim, "AND", "COALESCE(tin_inactive, 0)", "=", 0,
                                                                        "AND", "tin_rep", "=", 1}).Rows.Count)
    End Sub

    <Fact> Public Sub SavedClassIsTheCurrentRow()
        TestDb.Init()
        Dim Id = TestDb.NewId("CLA")
        TestDb.Exec("INSERT INTO ame_mt_cla (var_id, var_name) VALUES (@p0, 'Before')", TestDb.NewId("0CL"))
        Dim CLA As New MT.MT_CLA
        CLA.M_NEW.PerformClick()
        Assert.Equal(DialogResult.Yes, ShowWith(CLA, Sub()
                                                          CLA.T_ID.Text = Id : CLA.T_NAME.Text = "North"
                                                          CLA.M_SAVE.PerformClick()
                                                      End Sub))
        Assert.Equal(Id, CLA.DGV.Rows(CLA.DGV.CurrentCell.RowIndex).Cells(0).Value)
    End Sub

    ' A rate saved for a date is the latest on or before later dates; saving the date again replaces it.
    <Fact> Public Sub RateSavedThenReadByTheRateProcedure()
        TestDb.Init()
        Dim Cur = TestDb.NewId("C")
        TestDb.Exec("INSERT INTO ame_mt_cur (var_id, var_name, int_decamt) VALUES (@p0, 'Test', 0)", Cur)
        Dim Rate = Function(C As String, D As String) GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", C, "P2", "AR", "P3", D).Tables(0).Rows(0)
        Try
            For Each Value In {"4000", "4100.5"}
                Dim R As New MT.MT_EXC_RAT
                R.D_DATE.Value = New Date(2024, 3, 10)
                R.C_LIST.SetItemChecked(2, True)
                R.Param.Add(Cur)
                Assert.Equal(DialogResult.OK, ShowWith(R, Sub()
                                                              R.T_RATE.Text = Value
                                                              R.M_SAVE.PerformClick()
                                                          End Sub))
            Next
            Dim Row = Rate(Cur, "2024-04-01")
            Assert.Equal(New Object() {Cur, 4100.5, 4100.5, 0, False}, {Row("C_CUR"), Row("C_RATE"), Row("C_VALUE"), Row("C_DEC_AMT"), Row("C_DEF")})
            Assert.Equal(0.0, Rate(Cur, "2024-03-09")("C_RATE"))
            Row = Rate("", "2024-03-10")
            Assert.Equal(New Object() {"USD", 1.0, True}, {Row("C_CUR"), Row("C_RATE"), Row("C_DEF")})
        Finally
            TestDb.Exec("DELETE FROM ame_mt_cur WHERE var_id = @p0; DELETE FROM ame_mt_exc_rat WHERE var_cur = @p0", Cur)
        End Try
    End Sub

    <Fact> Public Sub AttachmentAddedThenSeenByMyAttachFile()
        TestDb.Init()
        CustomModule.AttachRoot = Path.Combine(Path.GetTempPath, "ame-attach")
        Dim Id = TestDb.NewId("PY"), Src = Path.GetTempFileName, Menu As New ToolStripMenuItem
        Dim U As New MT.MT_UPLOAD
        U.Param.Add("AR_PY") : U.Param.Add(Id)
        ShowWith(U, Sub()
                        U.T_FILE.Text = Src
                        U.M_ADD.PerformClick()
                        U.Close()
                    End Sub)
        Assert.Equal(Path.GetFileName(Src), U.L_FILE.Items(0))
        MyAttachFile("AR_PY\" & Id, "Open", Menu)
        Assert.NotNull(Menu.Image)
        U = New MT.MT_UPLOAD
        U.Param.Add("AR_PY") : U.Param.Add(Id)
        U.Show()
        U.L_FILE.SelectedIndex = 0
        TestDb.Answer(Sub() U.M_DELETE.PerformClick(), DialogResult.Yes)
        U.Close()
        MyAttachFile("AR_PY\" & Id, "Open", Menu)
        Assert.Null(Menu.Image)
    End Sub

    <Fact> Public Sub JournalShowsItsLines()
        TestDb.Init()
        Dim Acc = TestDb.NewId("A")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name) VALUES (@p0, 'Cash');" &
                    "INSERT INTO ame_gl_je (dat_date, var_src, var_docid) VALUES (NOW(), 'AR-PY', @p0), (NOW(), 'AR-PY', 'LATER');" &
                    "INSERT INTO ame_gl_je_det (int_jid, int_line, var_accid, dou_debit, dou_credit) SELECT int_jid, 1, @p0, 150.5, 0 FROM ame_gl_je WHERE var_docid = @p0;" &
                    "INSERT INTO ame_gl_je_det (int_jid, int_line, var_accid, dou_debit, dou_credit) SELECT int_jid, 2, 'AR', 0, 150.5 FROM ame_gl_je WHERE var_docid = @p0", Acc)
        Dim Jid = TestDb.Scalar("SELECT int_jid FROM ame_gl_je WHERE var_docid = @p0", Acc)
        Dim OBJ As New CustomClass.GL_JE
        With OBJ
            .BringToFront()
            .MdiParent = CustomModule.F
            .Show()
            ARR_INDEX(31) = INDEX_NUM("ame_gl_je", Jid)
            .B_N.PerformClick()
            Assert.Equal(CStr(Jid), .T_ID.Text)
            Assert.Equal(2, .DGV.RowCount)
            Assert.Equal(New Object() {Acc, "Cash", 150.5, "AR", 0.0}, { .DGV.Rows(0).Cells(0).Value, .DGV.Rows(0).Cells(1).Value, .DGV.Rows(0).Cells(4).Value,
                                                                     .DGV.Rows(1).Cells(0).Value, .DGV.Rows(1).Cells(4).Value})
            Assert.Equal({"150.50", "150.50"}, { .T_DEBIT.Text, .T_CREDIT.Text})
            .Close()
        End With
    End Sub

    ' Open: A (2 sold, 1 shipped, 1 on a deleted shipment). Not listed: B (fully shipped), C (deleted), D (another
    ' customer's), G (a return). F is fully shipped but already on the shipment: listed, ticked.
    <Fact> Public Sub FinderListsOnlyTheCustomersOpenDocuments()
        TestDb.Init()
        Dim P = TestDb.NewId("S"), Cus = P & "C"
        TestDb.Exec("INSERT INTO ame_ar_in (var_id, var_cusid, var_status) VALUES (CONCAT(@p0, 'A'), @p1, 'Open'), (CONCAT(@p0, 'B'), @p1, 'Open')," &
                    " (CONCAT(@p0, 'F'), @p1, 'Posted'), (CONCAT(@p0, 'C'), @p1, 'Deleted'), (CONCAT(@p0, 'D'), 'OTHER', 'Open');" &
                    "INSERT INTO ame_ar_in_det (var_id, int_poline, dou_qty) SELECT var_id, 1, 2 FROM ame_ar_in WHERE var_id LIKE CONCAT(@p0, '%');" &
                    "INSERT INTO ame_ar_ret (var_id, var_cusid) VALUES (CONCAT(@p0, 'G'), @p1);" &
                    "INSERT INTO ame_ar_ret_det (var_id, int_poline, dou_qty) VALUES (CONCAT(@p0, 'G'), 1, 2);" &
                    "INSERT INTO ame_ar_sm (var_id, var_type, var_status) VALUES (CONCAT(@p0, 'S1'), 'AR-IN', 'In Progress'), (CONCAT(@p0, 'S2'), 'AR-IN', 'Deleted');" &
                    "INSERT INTO ame_ar_sm_det (var_id, int_line, var_poid, int_poline, dou_qty) VALUES (CONCAT(@p0, 'S1'), 1, CONCAT(@p0, 'A'), 1, 1)," &
                    " (CONCAT(@p0, 'S2'), 1, CONCAT(@p0, 'A'), 1, 1), (CONCAT(@p0, 'S1'), 2, CONCAT(@p0, 'B'), 1, 2), (CONCAT(@p0, 'S1'), 3, CONCAT(@p0, 'F'), 1, 2)", P, Cus)
        Dim DIA As New SYS_GEN
        DIA.Text = "Finder - Sale Invoice"
        DIA.ModuleId = "AR-SM-IN"
        DIA.Param.Add(P & "F")
        DIA.T_VEN.Text = Cus
        Assert.Equal(DialogResult.OK, ShowWith(DIA, Sub() DIA.B_OK.PerformClick()))
        Assert.Equal({P & "A False", P & "F True"}, DIA.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & " " & r.Cells(0).Value).ToArray)
    End Sub

    ' 60 lines take two pages; the totals sum every line.
    <Fact> Public Sub ReceiptReportHoldsItsLinesAndTotals()
        TestDb.Init()
        Dim Id = TestDb.NewId("PY"), Cus = TestDb.NewId("CUS")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name) VALUES (@p1, 'Ann');" &
                    "INSERT INTO ame_ar_py (var_id, var_type, var_cusid, var_cur, dat_date) VALUES (@p0, 'Apply to Sale Invoice', @p1, 'USD', '2024-03-10');" &
                    "INSERT INTO ame_ar_py_det (var_id, int_line, var_num, dou_disc, dou_amt) WITH RECURSIVE n AS (SELECT 1 AS i UNION ALL SELECT i + 1 FROM n WHERE i < 60)" &
                    " SELECT @p0, i, CONCAT('IN', i), 0.5, i FROM n", Id, Cus)
        Dim frm As New Rep1.RPT_PY
        frm.Text = "Receive Payment"
        For Each v In New Object() {Id, "Apply to Sale Invoice", Cus, "AR-PY", "USD", 2} : frm.Param.Add(v) : Next
        ShowWith(frm, Sub() frm.Close())
        Assert.Equal(Enumerable.Range(1, 60).Select(Function(i) "IN" & i), frm.Lines.AsEnumerable.Select(Function(r) CStr(r(0))))
        Assert.Equal(New Object() {"Total", "", 30.0, 0.0, 1830.0}, frm.Totals)
        Assert.Contains("Customer: " & Cus & " Ann", frm.Head)
        Assert.Equal(2, frm.Pages.Count)
    End Sub
End Class
