Imports CustomClass
Imports Lib2
Imports Xunit

' Refunds of a prepayment (AR_RF) with their GL lines (AR_RF_APP), opened as AR_PY's "Pay Refund" and AR_PY_HIS_2 open them.
Public Class ArRfTests
    ''' <summary>
    ''' Each test calls NewData, which draws all six ids afresh. Every helper and assertion reads
    ''' these fields, so NewData must run before ShowPrepayment, NewRefund or GlLine.
    ''' </summary>
    Private Cus, Pre, Bank, Acc, Cla, Rcp As String

    ' A customer with posted prepayment Pre (1000 USD), of which receipt Rcp applies 200; a bank account, a GL account
    ' and a class.
    Private Sub NewData()
        TestDb.Init()
        Cus = TestDb.NewId("C") : Pre = TestDb.NewId("PP") : Bank = TestDb.NewId("B") : Acc = TestDb.NewId("A")
        Cla = TestDb.NewId("K") : Rcp = TestDb.NewId("PY")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_cur) VALUES (@p0, 'Customer', 'USD')", Cus)
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name, var_cur) VALUES (@p0, 'Bank', 'USD'), (@p1, 'Fees', 'USD')", Bank, Acc)
        TestDb.Exec("INSERT INTO ame_mt_cla (var_id, var_name) VALUES (@p0, 'Class')", Cla)
        ' Pre is posted, with amount and net both 1000. Rcp is an open 'Apply to Sale Invoice'
        ' receipt with amount 0 and net 200. Both use Bank as their account.
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, var_claid, var_accid, var_cur, dat_date, var_status, dou_amt, dou_net) VALUES " &
                    "(@p0, 'Prepayment', @p2, @p3, @p4, 'USD', '2024-02-01', 'Posted', 1000, 1000), " &
                    "(@p1, 'Apply to Sale Invoice', @p2, @p3, @p4, 'USD', '2024-03-10', 'Open', 0, 200)", Pre, Rcp, Cus, Cla, Bank)
        ' This application row ties Rcp to Pre for 200. That is why the tests expect 1000 - 200 =
        ' 800 still free on Pre.
        TestDb.Exec("INSERT INTO ame_ar_py_app VALUES (@p0, 1, 'IN1', 'Prepayment', @p1, @p2, '', 200, 200, 1)", Rcp, Pre, Cla)
    End Sub

    ''' <summary>
    ''' Find with True searches the whole control tree under Frm. Single throws if the name is
    ''' missing or appears twice, so a renamed control fails the test at once.
    ''' </summary>
    Private Function C(Of T As Control)(Frm As Control, Name As String) As T
        Return CType(Frm.Controls.Find(Name, True).Single, T)
    End Function

    ''' <summary>
    ''' Only ToolStrips placed directly on the form are searched, but each strip's items are
    ''' searched recursively, and exactly one match is required.
    ''' </summary>
    Private Function Menu(Frm As Form, Name As String) As ToolStripItem
        Return Frm.Controls.OfType(Of ToolStrip).SelectMany(Function(m) m.Items.Find(Name, True)).Single
    End Function

    ''' <summary>
    ''' Drive passes each window it meets to a handler. This one closes the window by setting its
    ''' result to OK.
    ''' </summary>
    Private ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ' Prepayment Pre in AR_PY, as AR_PY_HIS_2 opens it.
    Private Function ShowPrepayment() As AR_PY
        Dim Frm As New AR_PY With {.MdiParent = CustomModule.F}
        Frm.Show()
        ' ARR_INDEX's AR_PY slot is set from INDEX_NUM for Pre before Next is pressed, so that
        ' Next lands on Pre.
        CustomModule.ARR_INDEX(CustomModule.FrmRep.AR_PY) = CustomModule.INDEX_NUM("ame_ar_py", Pre, "")
        Assert.Equal(0, TestDb.Answer(Sub() Frm.B_N.PerformClick(), DialogResult.OK))
        Return Frm
    End Function

    ' A new refund of Pre, opened as AR_PY's "Pay Refund" opens it.
    Private Function NewRefund() As AR_RF
        Dim Frm As New AR_RF With {.MdiParent = CustomModule.F}
        Frm.Show()
        Drive(Sub() Menu(Frm, "M_NEW").PerformClick())
        ' After M_NEW clears the form, MyGenerateFromDocument fills the new refund from prepayment
        ' Pre in ame_ar_py.
        Frm.MyGenerateFromDocument(Pre, "ame_ar_py")
        Return Frm
    End Function

    ' In AR_RF_APP: a line to Acc of Amount, then OK.
    Private Function GlLine(Amount As Double) As Action(Of Form)
        Return Sub(f)
                   Dim G = C(Of DataGridView)(f, "DGV2")
                   ' A row is added only when the grid is empty or holds just its new-row
                   ' placeholder. A second call therefore rewrites row 0 instead of adding a line,
                   ' so 400 and then 300 leave one line.
                   If G.Rows.Count = 0 OrElse G.Rows(0).IsNewRow Then G.Rows.Add(Acc, "Fees", Cla, "fee")
                   G(4, 0).Value = Amount
                   C(Of Button)(f, "B_OK").PerformClick()
               End Sub
    End Function

    <Fact> Public Sub PayRefundFillsANewRefundWithWhatThePrepaymentHasFree()
        NewData()
        Dim Py = ShowPrepayment(), Rf As AR_RF = Nothing
        Try
            ' M_T1 is taken from the M_T drop-down of the prepayment's own menu.
            Drive(Sub() CType(Menu(Py, "M_T"), ToolStripMenuItem).DropDownItems("M_T1").PerformClick())
            Rf = CType(CustomModule.GetChild("AR_RF", "AR_RF"), AR_RF)
            Dim Shown = {"T_ID", "T_CUS", "T_CUS_NAME", "T_CUR", "T_RATE", "T_PY", "T_DUE", "T_AMT"}.Select(Function(n) C(Of TextBox)(Rf, n).Text)
            ' 800.00 is Pre's 1000 less the 200 that Rcp applies. "***NEW***" and rate "1" show an
            ' unsaved USD refund.
            Assert.Equal({"***NEW***", Cus, "Customer", "USD", "1", Pre, "800.00", "800.00"}, Shown)
        Finally
            ' Rf stays Nothing if the menu click opened no refund, hence the null-conditional
            ' close.
            Rf?.Close() : Py.Close()
        End Try
    End Sub

    <Fact> Public Sub GlLinesComeBackFromArRfAppAndATotalAboveTheDueIsRefused()
        NewData()
        Dim Rf = NewRefund()
        Try
            C(Of TextBox)(Rf, "T_AMT").Text = "500"
            ' 500 cash and 400 to the account exceed the 800 due: refused; then 300.
            Dim Texts = Drive(Sub() Menu(Rf, "M_GL").PerformClick(),
                              Sub(f)
                                  ' 500 cash plus 400 gives 900, above the 800 due, so L_11 shows
                                  ' 800 - 900 = -100.00.
                                  GlLine(400)(f)
                                  Assert.Equal("-100.00", C(Of Label)(f, "L_11").Text)
                                  ' Rewriting the same row to 300 gives 500 + 300 = 800, equal to
                                  ' the due, so the line is accepted.
                                  GlLine(300)(f)
                              End Sub, Ok)
            ' Drive returns the text of each window it handled. The refusal is the second of
            ' exactly two.
            Assert.Contains("Total Refund Amount : 900.00 is bigger than", Texts(1))
            Assert.Equal(2, Texts.Count)
            Dim G = C(Of DataGridView)(Rf, "DGV")
            ' Row 0 of the refund's own grid holds the line returned from AR_RF_APP, its formatted
            ' cells joined by spaces.
            Assert.Equal(Acc & " Fees " & Cla & " fee 300.00", String.Join(" ", G.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(x) x.FormattedValue)))
            Assert.Equal("300.00", C(Of TextBox)(Rf, "T_APP").Text)
        Finally
            Rf.Close()
        End Try
    End Sub

    ' AR_RF_APP's Original Amount is the prepayment's 1000; the saved refund of 300 shows the 800 free before it.
    <Fact> Public Sub OriginalAmountIsThePrepaymentsAndASavedRefundLeavesItselfOutOfItsDue()
        NewData()
        Dim Rf = NewRefund(), Orig As String = Nothing
        Try
            C(Of TextBox)(Rf, "T_AMT").Text = "300"
            C(Of TextBox)(Rf, "T_ACC").Text = Bank
            Drive(Sub() Menu(Rf, "M_GL").PerformClick(),
                  Sub(f)
                      ' L_6 is read while the dialog is still open. B_CANCEL then leaves without
                      ' adding a line, so the refund is saved as 300 cash only.
                      Orig = C(Of Label)(f, "L_6").Text
                      C(Of Button)(f, "B_CANCEL").PerformClick()
                  End Sub)
            Drive(Sub() Menu(Rf, "M_SAVE").PerformClick(), Ok)
            Assert.Equal({"1,000.00", "800.00"}, {Orig, C(Of TextBox)(Rf, "T_DUE").Text})
        Finally
            Rf.Close()
        End Try
    End Sub

    <Fact> Public Sub SavedRefundIsShownByTheMovesAndCountsInThePrepaymentsBalance()
        NewData()
        Dim Rf = NewRefund(), Py As AR_PY = Nothing
        Try
            C(Of TextBox)(Rf, "T_AMT").Text = "500"
            C(Of TextBox)(Rf, "T_ACC").Text = Bank
            Drive(Sub() Menu(Rf, "M_GL").PerformClick(), GlLine(300))
            Dim Texts = Drive(Sub() Menu(Rf, "M_SAVE").PerformClick(), Ok)
            Dim Num = C(Of TextBox)(Rf, "T_ID").Text
            Assert.Equal({"Test: The refund '" & Num & "' has been saved successfully."}, Texts)
            Assert.Equal(Num & " " & Pre & " " & Bank & " 500 800 Open | 1 " & Pre & " " & Acc & " 300",
                         TestDb.Scalar("SELECT CONCAT_WS(' ', T.var_id, T.var_pyid, T.var_accid, T.dou_amt, T.dou_net, T.var_status, '|', D.int_line, D.var_num, D.var_accid, D.dou_app) " &
                                       "FROM ame_ar_rf T JOIN ame_ar_rf_app D ON D.var_id = T.var_id WHERE T.var_pyid = @p0", Pre))
            Assert.False(Menu(Rf, "M_SAVE").Enabled)
            ' The other moves show the first and the last refund.
            For Each Mv As String In {"B_F:MIN", "B_L:MAX"}
                Drive(Sub() C(Of Button)(Rf, Mv.Split(":")(0)).PerformClick())
                Assert.Equal(TestDb.Scalar("SELECT " & Mv.Split(":")(1) & "(var_id) FROM ame_ar_rf"), C(Of TextBox)(Rf, "T_ID").Text)
            Next

            ' Setting Rf to Nothing keeps Finally from closing it twice. It is reassigned later
            ' from GetChild.
            Rf.Close() : Rf = Nothing
            ' 200 applied by Rcp and 800 refunded: the whole prepayment is used.
            Assert.Equal(1000.0, CDbl(TestDb.Scalar("SELECT AME_FUN_AP_PY_PAID('AR-PY', @p0, 2)", Pre)))
            Py = ShowPrepayment()
            Dim Row As String = Nothing, Bal As String = Nothing
            Drive(Sub() C(Of Button)(Py, "B_PAID").PerformClick(),
                  Sub(f)
                      ' NullOK turns a DBNull first cell into "", so rows with an empty first cell
                      ' compare without error. Single expects exactly one AR-RF row.
                      Dim G = C(Of DataGridView)(f, "DGV1"), R = G.Rows.Cast(Of DataGridViewRow).Single(Function(x) NullOK(x.Cells(0).Value) = "AR-RF")
                      ' The last column shows 800.00, the refund's net, not its 500 cash.
                      Row = R.Cells("Entry No").Value & " " & R.Cells(G.ColumnCount - 1).FormattedValue
                      Bal = C(Of Label)(f, "L_7").Text
                      ' The handler is called directly on the found row. The refund it opens is
                      ' then picked up with GetChild.
                      CType(f, AR_PY_HIS_2).CellDoubleClick(G, New DataGridViewCellEventArgs(0, R.Index))
                  End Sub)
            Assert.Equal(Num & " 800.00", Row)
            Assert.Equal("1,000.00", Bal)
            Rf = CType(CustomModule.GetChild("AR_RF", "AR_RF"), AR_RF)
            Assert.Equal(Num, C(Of TextBox)(Rf, "T_ID").Text)
        Finally
            Rf?.Close() : Py?.Close()
        End Try
    End Sub
End Class
