Imports CustomClass
Imports Xunit

' The customer form and the document finder, opened as their callers open them.
Public Class MasterFormTests
    ' Opens the form modally; once shown, Job fills it and saves (or closes it).
    Private Shared Function ShowWith(Frm As Form, Job As Action) As DialogResult
        AddHandler Frm.Shown, Sub() Job()
        Return Frm.ShowDialog()
    End Function

    <Fact> Public Sub BlankOrUsedIdRefused()
        TestDb.Init()
        Dim Id = TestDb.NewId("CUS")
        Dim CUS As New MT.MT_CUS
        Drive(Sub() CUS.M_NEW.PerformClick())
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

End Class
