Imports System.Reflection
Imports CustomClass
Imports Lib2
Imports Xunit

' Receive Payment (AR_PY): post, journal, repost, unpost, the GL and prepayment types, print, attachments, item,
' rate and the invoice, through AR_PY as SYSMAIN's "Receive Payment" creates it.
Public Class ArPyPostTests
    ''' <summary>
    ''' Ids that NewData fills at the start of each test.
    ''' </summary>
    Private Cus, Inv, Acc, Rcp As String
    ''' <summary>
    ''' Yes answers the confirmation before a post, repost or unpost, and Ok the message that
    ''' follows.
    ''' </summary>
    Private ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK, Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    ' A customer with invoice Inv (300), a cash account Acc and an Open receipt Rcp of Date paying Inv 200 cash and 10
    ' discount into Acc.
    Private Sub NewData(Optional [Date] As String = "2024-03-10")
        TestDb.Init()
        Cus = TestDb.NewId("C") : Inv = TestDb.NewId("IN") : Acc = TestDb.NewId("A") : Rcp = TestDb.NewId("PY")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_cur) VALUES (@p0, 'Ann', 'USD')", Cus)
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name) VALUES (@p0, 'Cash')", Acc)
        TestDb.Exec("INSERT INTO ame_ar_in (var_id, var_cusid, var_cur, dat_date, dou_amt, dou_net) VALUES (@p0, @p1, 'USD', '2024-03-01', 300, 300)", Inv, Cus)
        ' 10 discount plus 200 cash gives the net of 210; the dou_fun columns repeat the same
        ' figures.
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_prefix, var_type, var_accid, var_cusid, var_cur, dat_date, dou_disc, dou_amt, dou_net, dou_fundisc, dou_funamt, dou_funnet) " &
                    "VALUES (@p0, 'PY', 'Apply to Sale Invoice', @p1, @p2, 'USD', @p3, 10, 200, 210, 10, 200, 210)", Rcp, Acc, Cus, [Date])
        ' One line with the same 10 and 200, so header and lines agree.
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, dou_disc, dou_amt, dou_fundisc, dou_funamt) VALUES (@p0, 1, @p1, 10, 200, 10, 200)", Rcp, Inv)
    End Sub

    Private Function C(Of T As Control)(Frm As Control, Name As String) As T
        Return CType(Frm.Controls.Find(Name, True).Single, T)
    End Function

    Private Function Menu(Frm As AR_PY, Name As String) As ToolStripItem
        ' Looks at MAIN's top-level menu items and one level of their drop-downs only; Single
        ' needs exactly one item named Name.
        Return Frm.MAIN.Items.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem).Append(m)).Single(Function(m) m.Name = Name)
    End Function

    ' Receipt Id in a new AR_PY, opened as SYSMAIN opens it and moved to as AR_PY_HIS_2 does.
    Private Function ShowReceipt(Id As String) As AR_PY
        Dim Frm As New AR_PY With {.MdiParent = CustomModule.F}
        Frm.Show()
        CustomModule.ARR_INDEX(CustomModule.FrmRep.AR_PY) = CustomModule.INDEX_NUM("ame_ar_py", Id, "")
        ' Drive must return no entry when the form moves to Id.
        Assert.Empty(Drive(Sub() Frm.B_N.PerformClick(), Ok))
        Return Frm
    End Function

    ' The lines of receipt Id's journal: "account debit credit", in line order.
    Private Function Journal(Id As String) As String
        ' The lines are joined with ', ' in int_line order through the receipt's int_jid.
        Return CStr(TestDb.Scalar("SELECT GROUP_CONCAT(D.var_accid, ' ', D.dou_debit, ' ', D.dou_credit ORDER BY D.int_line SEPARATOR ', ') " &
                                  "FROM ame_ar_py T JOIN ame_gl_je_det D ON D.int_jid = T.int_jid WHERE T.var_id = @p0", Id))
    End Function

    Private Function Jid(Id As String) As Object
        ' Returned as Object, so an unposted receipt's NULL compares as DBNull.Value.
        Return TestDb.Scalar("SELECT int_jid FROM ame_ar_py WHERE var_id = @p0", Id)
    End Function

    Private Function PmtStatus() As String
        Return CStr(TestDb.Scalar("SELECT var_pmtstatus FROM ame_ar_in WHERE var_id = @p0", Inv))
    End Function

    ' Picks the row of a DIALOG whose first cell is Id.
    Private Function Pick(Id As String) As Action(Of Form)
        Return Sub(f)
                   ' Single throws unless exactly one row has Id in its first cell. The row is
                   ' selected before OK closes the DIALOG.
                   CType(f, DIALOG).dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) NullOK(r.Cells(0).Value) = Id).Selected = True
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ' Event On<Name> of Ctl (a key, Leave, a double-click), raised as Windows Forms raises it.
    Private Sub Raise(Ctl As Control, Name As String, Args As EventArgs)
        ' Reflection finds the protected On<Name> overload that takes exactly Args' type, so a
        ' KeyEventArgs reaches OnKeyDown and the control's own handlers run.
        Ctl.GetType.GetMethod("On" & Name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {Args.GetType}, Nothing).Invoke(Ctl, {Args})
    End Sub

    ' Types Text into cell Col of the grid's first line as the user does.
    Private Sub Type(Grid As DataGridView, Col As Integer, Text As String)
        Grid.CurrentCell = Grid(Col, 0)
        ' BeginEdit(True) selects the cell's text, so Text replaces it before EndEdit commits.
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Text
        Grid.EndEdit()
    End Sub

    ' A new receipt of type "Apply to GL Account" into Acc for Customer (picked through B_CUS), opened as SYSMAIN opens it.
    Private Function NewGlReceipt(Customer As String) As AR_PY
        Dim Frm As New AR_PY With {.MdiParent = CustomModule.F}
        Frm.Show()
        Drive(Sub() Menu(Frm, "M_NEW").PerformClick())
        ' Index 1 of C_TYPE chooses the GL type, whose lines are accounts and not invoices.
        C(Of ComboBox)(Frm, "C_TYPE").SelectedIndex = 1
        C(Of TextBox)(Frm, "T_ACC").Text = Acc
        C(Of TextBox)(Frm, "T_CUS").Text = Customer
        ' Drive must return exactly one entry when B_CUS loads Customer.
        Assert.Single(Drive(Sub() C(Of Button)(Frm, "B_CUS").PerformClick(), Ok))
        Return Frm
    End Function

    <Fact> Public Sub PostViewRepostUnpostRoundTrip()
        NewData()
        Dim Frm = ShowReceipt(Rcp), Grid = C(Of DataGridView)(Frm, "DGV"), Act1 = Menu(Frm, "M_ACTION_1")
        Try
            Assert.Equal("Post", Act1.Text)
            ' Drive hands Yes to the confirmation and Ok to the success message, and returns both
            ' texts in order.
            Assert.Equal({"Test: Do you want to post receipt '" & Rcp & "'?", "Test: Post successfully."}, Drive(Sub() Act1.PerformClick(), Yes, Ok))
            Assert.Equal({"Posted", "Repost"}, {C(Of Label)(Frm, "L_STATUS").Text, Act1.Text})
            Dim J = Jid(Rcp)
            ' 200 cash debited to Acc and 10 discount to DISC balance the 210 credited to AR.
            Assert.Equal(Acc & " 200 0, DISC 10 0, AR 0 210", Journal(Rcp))
            ' 210 of the 300 invoice is paid.
            Assert.Equal("Partially Paid", PmtStatus())

            Drive(Sub() Menu(Frm, "M_VIEW").PerformClick())
            Dim Je = CType(CustomModule.GetChild("GL_JE", "GL_JE"), GL_JE)
            ' Both sides of the journal come to 210.
            Assert.Equal({CStr(J), "AR-PY", Rcp, "210.00", "210.00"}, {Je.T_ID.Text, Je.T_SRC.Text, Je.T_DOC.Text, Je.T_DEBIT.Text, Je.T_CREDIT.Text})
            Je.Close()

            ' The rest of the invoice is paid in cash: the journal is rewritten under the same number.
            Grid(9, 0).Value = 290.0
            Assert.Equal({"Test: Do you want to repost receipt '" & Rcp & "'?", "Test: Repost successfully."}, Drive(Sub() Act1.PerformClick(), Yes, Ok))
            ' The repost keeps the journal number J.
            Assert.Equal(J, Jid(Rcp))
            Assert.Equal(Acc & " 290 0, DISC 10 0, AR 0 300", Journal(Rcp))
            Assert.Equal("Fully Paid", PmtStatus())

            Assert.Equal(2, Drive(Sub() Menu(Frm, "M_ACTION_2").PerformClick(), Yes, Ok).Count)
            Assert.Equal({"Open", "Post"}, {C(Of Label)(Frm, "L_STATUS").Text, Act1.Text})
            Assert.Equal(DBNull.Value, Jid(Rcp))
            ' Unposting deletes the journal's lines along with clearing int_jid.
            Assert.Equal(0L, TestDb.Scalar("SELECT COUNT(*) FROM ame_gl_je_det WHERE int_jid = @p0", J))
            Assert.Equal("Unpaid", PmtStatus())
            ' Post, the edit of the cash and Unpost are each logged against Rcp.
            Assert.Equal("Post,Edit,Unpost", TestDb.Scalar("SELECT GROUP_CONCAT(var_action ORDER BY int_id) FROM ame_sys_log WHERE var_docid = @p0", Rcp))
        Finally
            Frm.Close()
        End Try
    End Sub

    ' A GL receipt entered line by line: F5 and F12 lookups in the grid, the Description editor, the total; saved and posted.
    <Fact> Public Sub GlAccountReceiptEnteredSavedAndPosted()
        NewData()
        Dim Gla = TestDb.NewId("A"), Cla = TestDb.NewId("K")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name) VALUES (@p0, 'Fees')", Gla)
        TestDb.Exec("INSERT INTO ame_mt_cla (var_id, var_name) VALUES (@p0, 'Shop')", Cla)
        Dim Frm = NewGlReceipt(Cus), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            Grid.CurrentCell = Grid(0, 0)
            ' F5 on the account column opens the account lookup, and Pick chooses Gla.
            Assert.Single(Drive(Sub() Raise(Grid, "KeyDown", New KeyEventArgs(Keys.F5)), Pick(Gla)))
            Grid.CurrentCell = Grid(2, 0)
            Grid.BeginEdit(True)
            Grid.EditingControl.Text = Cla
            ' F12 is raised on the editing control while the class is typed into it.
            Raise(Grid.EditingControl, "KeyDown", New KeyEventArgs(Keys.F12))
            Grid.EndEdit()
            Grid.CurrentCell = Grid(3, 0)
            ' F5 on the description column opens the DESC editor.
            Assert.Single(Drive(Sub() Raise(Grid, "KeyDown", New KeyEventArgs(Keys.F5)),
                                Sub(f)
                                    CType(f, DESC).T_DESC.Text = "card fee"
                                    f.DialogResult = DialogResult.OK
                                End Sub))
            Type(Grid, 4, "150")
            ' The account name Fees is filled in from Gla.
            Assert.Equal({Gla, "Fees", Cla, "card fee", "150"}, Grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(x) CStr(x.Value)).ToArray)
            Assert.Equal("150.00", C(Of CustomTextBox)(Frm, "T_TOTAL_FUN").T_1.Text)
            Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
            Dim Id = C(Of TextBox)(Frm, "T_ID").Text
            Drive(Sub() Menu(Frm, "M_ACTION_1").PerformClick(), Yes, Ok)
            Assert.Equal("Posted", TestDb.Scalar("SELECT var_status FROM ame_ar_py WHERE var_id = @p0", Id))
            ' The header account Acc is debited 150, and the line's account Gla is credited.
            Assert.Equal(Acc & " 150 0, " & Gla & " 0 150", Journal(Id))
            Assert.Equal({Gla, "150.00"}, {Grid(0, 0).Value, Grid(4, 0).FormattedValue})
        Finally
            Frm.Close()
        End Try
    End Sub

    ' A prepayment shows what has been applied out of it and its balance; posting credits its account.
    <Fact> Public Sub PrepaymentShowsPaidAndBalanceAndPosts()
        NewData()
        Dim Pre = TestDb.NewId("PP"), PreAcc = TestDb.NewId("A")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name) VALUES (@p0, 'Deposits')", PreAcc)
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_prefix, var_type, var_accid, var_cusid, var_cur, dat_date, dou_amt, dou_net, dou_funamt, dou_funnet) " &
                    "VALUES (@p0, 'PY', 'Prepayment', @p1, @p2, 'USD', '2024-02-01', 200, 200, 200, 200)", Pre, PreAcc, Cus)
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, var_desc, dou_amt, dou_funamt) VALUES (@p0, 1, @p1, 'in advance', 200, 200)", Pre, Acc)
        ' Rcp applies 40 of Pre, which is what T_PAID shows.
        TestDb.Exec("INSERT INTO ame_ar_py_app (var_id, int_line, var_num, var_doctype, var_docid, dou_app, dou_funapp) VALUES (@p0, 1, @p1, 'Prepayment', @p2, 40, 40)", Rcp, Inv, Pre)
        Dim Frm = ShowReceipt(Pre), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            ' The line shows Acc's name Cash and an empty class.
            Assert.Equal({Acc, "Cash", "", "in advance", "200.00"}, Grid.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(x) CStr(x.FormattedValue)).ToArray)
            Assert.Equal({"200.00", "40.00", "160.00"}, {"T_TOTAL_FUN", "T_PAID", "T_BAL"}.Select(Function(n) C(Of CustomTextBox)(Frm, n).T_1.Text).ToArray)
            Drive(Sub() Menu(Frm, "M_ACTION_1").PerformClick(), Yes, Ok)
            ' Posting a prepayment debits the line account Acc and credits the header account
            ' PreAcc.
            Assert.Equal(Acc & " 200 0, " & PreAcc & " 0 200", Journal(Pre))
        Finally
            Frm.Close()
        End Try
    End Sub

    ' Post is refused in a locked period and without the right; unpost of a prepayment that another receipt applies.
    <Fact> Public Sub PostAndUnpostRefusals()
        ' The receipt is dated inside the January 1999 period locked below.
        NewData("1999-01-05")
        ' The same DELETE removes the lock in the test and again in Finally, so the lock never
        ' outlives the test.
        Dim Pre = TestDb.NewId("PP"), Lock = "DELETE FROM ame_sys_lock_period WHERE dat_from = '1999-01-01' AND dat_to = '1999-01-31'"
        TestDb.Exec("INSERT INTO ame_sys_lock_period (dat_from, dat_to) VALUES ('1999-01-01', '1999-01-31')")
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_accid, var_cusid, var_cur, dat_date, var_status, dou_amt) VALUES (@p0, 'Prepayment', @p1, @p2, 'USD', '2024-02-01', 'Posted', 100)", Pre, Acc, Cus)
        TestDb.Exec("INSERT INTO ame_ar_py_app (var_id, int_line, var_num, var_doctype, var_docid, dou_app) VALUES (@p0, 1, @p1, 'Prepayment', @p2, 40)", Rcp, Inv, Pre)
        Dim Frm = ShowReceipt(Rcp), Post = Sub() Menu(Frm, "M_ACTION_1").PerformClick()
        Dim Frm2 = ShowReceipt(Pre)
        Try
            Assert.Contains("lies in a locked period", Drive(Post, Ok).Single)
            TestDb.Exec(Lock)
            ' A new user id holds no rights on AR_PY.
            CustomModule.UID = TestDb.NewId("U")
            Assert.Contains("may not Add on AR_PY", Drive(Post, Ok).Single)
            ' Neither refusal posted: Rcp stays Open and has no journal.
            Assert.Equal({"Open", DBNull.Value}, {TestDb.Scalar("SELECT var_status FROM ame_ar_py WHERE var_id = @p0", Rcp), Jid(Rcp)})
            CustomModule.UID = "ADMIN"
            ' The prepayment applied by Rcp cannot be unposted.
            Assert.Matches("used in:\s+" & Rcp, Drive(Sub() Menu(Frm2, "M_ACTION_2").PerformClick(), Ok).Single)
            Assert.Equal("Posted", TestDb.Scalar("SELECT var_status FROM ame_ar_py WHERE var_id = @p0", Pre))
        Finally
            ' Restores the ADMIN user and the lock table even when an assertion fails.
            CustomModule.UID = "ADMIN"
            TestDb.Exec(Lock)
            Frm.Close() : Frm2.Close()
        End Try
    End Sub

    <Fact> Public Sub PrintShowsTheReceipt()
        NewData()
        Dim Frm = ShowReceipt(Rcp), Rpt As Rep1.RPT_PY = Nothing
        Try
            Drive(Sub() Menu(Frm, "M_PRINT").PerformClick(), Sub(f)
                                                                Rpt = f
                                                                f.DialogResult = DialogResult.OK
                                                            End Sub)
            Assert.Equal("Receive Payment", Rpt.Text)
            ' The first heading line starts with the receipt number.
            Assert.StartsWith("Receipt No: " & Rcp, Rpt.Head(0))
            ' The first printed line is Inv with the 200 cash.
            Assert.Equal({Inv, "200"}, {Rpt.Lines.Rows(0)("Invoice"), Rpt.Lines.Rows(0)("Cash").ToString})
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub AttachmentsMarkTheMenu()
        NewData()
        ' Keeps the attachment root to restore it, and makes a temporary file to attach.
        Dim Root = CustomModule.AttachRoot, File = IO.Path.GetTempFileName
        ' Attachments go to a new folder under the temp path.
        CustomModule.AttachRoot = IO.Path.Combine(IO.Path.GetTempPath, TestDb.NewId("att"))
        Dim Frm = ShowReceipt(Rcp), M = Menu(Frm, "M_ATTACH")
        Try
            ' A receipt with no attachment shows no image on M_ATTACH.
            Assert.Null(M.Image)
            Drive(Sub() M.PerformClick(), Sub(f)
                                              Dim U = CType(f, MT.MT_UPLOAD)
                                              U.T_FILE.Text = File
                                              U.M_ADD.PerformClick()
                                              f.DialogResult = DialogResult.OK
                                          End Sub)
            Assert.NotNull(M.Image)
            Assert.True(IO.File.Exists(IO.Path.Combine(CustomModule.AttachRoot, "AR_PY", Rcp, IO.Path.GetFileName(File))))
        Finally
            CustomModule.AttachRoot = Root
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub SelectedItemIsStoredAndOfferedAgain()
        NewData()
        Dim Gl = TestDb.NewId("PY"), Ite = TestDb.NewId("IT")
        TestDb.Exec("INSERT INTO ame_mt_ite (var_id, var_name) VALUES (@p0, 'Widget')", Ite)
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_prefix, var_type, var_accid, var_cusid, var_cur, dat_date) VALUES (@p0, 'PY', 'Apply to GL Account', @p1, @p2, 'USD', '2024-03-10')", Gl, Acc, Cus)
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, dou_amt) VALUES (@p0, 1, @p1, 20)", Gl, Acc)
        Dim Frm = ShowReceipt(Gl), M = Menu(Frm, "M_ITEM"), Offered As String() = Nothing
        Try
            Assert.True(M.Available)
            ' Pick chooses Ite, and the second entry Drive returns is the save message.
            Assert.Equal("Test: Successfully Saved.", Drive(Sub() M.PerformClick(), Pick(Ite), Ok)(1))
            ' It stays with the receipt when the receipt is saved again.
            Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
            Assert.Equal(Ite, TestDb.Scalar("SELECT GROUP_CONCAT(var_itemid) FROM ame_ar_py_ite WHERE var_id = @p0", Gl))
            Drive(Sub() M.PerformClick(), Sub(f)
                                              ' Lists the ids in the first column of the DIALOG
                                              ' that M_ITEM offers again.
                                              Offered = CType(f, DIALOG).dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) NullOK(r.Cells(0).Value)).ToArray
                                              f.DialogResult = DialogResult.Cancel
                                          End Sub)
            Assert.Equal({Ite}, Offered)
        Finally
            Frm.Close()
        End Try
    End Sub

    ' A rate entered for the receipt's date and currency shows at once and gives the home amounts; another date's rate
    ' comes with the date.
    <Fact> Public Sub RateEnteredIsUsedAtOnceAndFollowsTheDate()
        NewData()
        Dim Cur = TestDb.NewId("X"), Fc = TestDb.NewId("C")
        TestDb.Exec("INSERT INTO ame_mt_cur (var_id, var_name, int_decamt, int_decrate) VALUES (@p0, 'Test', 2, 4)", Cur)
        ' The currency has a rate of 4.5 in AR from 2024-06-01.
        TestDb.Exec("INSERT INTO ame_mt_exc_rat VALUES (@p0, 'AR', '2024-06-01', 4.5)", Cur)
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_cur) VALUES (@p0, 'Foreign', @p1)", Fc, Cur)
        Dim Frm = NewGlReceipt(Fc), Grid = C(Of DataGridView)(Frm, "DGV"), D_DATE = C(Of DateTimePicker)(Frm, "D_DATE")
        Try
            ' 2 May comes before that rate takes effect.
            D_DATE.Value = #5/2/2024#
            ' No rate for the date yet: the home amounts are taken at 1.
            Raise(D_DATE, "Leave", EventArgs.Empty)
            Type(Grid, 0, Acc)
            Type(Grid, 4, "100")
            Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
            ' The stored rate is 0, and both home amounts equal the 100 entered.
            Assert.Equal("0 100 100", TestDb.Scalar("SELECT CONCAT_WS(' ', dou_rate, dou_funamt, dou_funar) FROM ame_ar_py WHERE var_id = @p0", C(Of TextBox)(Frm, "T_ID").Text))
            Drive(Sub() C(Of Button)(Frm, "B_RATE").PerformClick(), Sub(f)
                                                                        CType(f, MT.MT_EXC_RAT).T_RATE.Text = "4.1"
                                                                        ' Saving 4.1 in MT_EXC_RAT for this date and
                                                                        ' currency is picked up by the open form.
                                                                        CType(f, MT.MT_EXC_RAT).M_SAVE.PerformClick()
                                                                    End Sub)
            Assert.Equal("Exchange Rate : 1 " & Cur & " = 4.1 USD", C(Of Label)(Frm, "L_RATE").Text)
            Type(Grid, 0, Acc)
            Type(Grid, 4, "100")
            Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
            ' 100 at 4.1 is 410 in home currency.
            Assert.Equal("4.1 410", TestDb.Scalar("SELECT CONCAT(dou_rate, ' ', dou_funamt) FROM ame_ar_py WHERE var_id = @p0", C(Of TextBox)(Frm, "T_ID").Text))
            D_DATE.Value = #6/3/2024#
            ' Leaving the date field looks the rate up again: 3 June falls under the 1 June rate
            ' of 4.5.
            Raise(D_DATE, "Leave", EventArgs.Empty)
            Assert.Equal("Exchange Rate : 1 " & Cur & " = 4.5 USD", C(Of Label)(Frm, "L_RATE").Text)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub DoubleClickOnAnInvoiceLineOpensTheInvoice()
        NewData()
        Dim Frm = ShowReceipt(Rcp)
        Try
            Raise(C(Of DataGridView)(Frm, "DGV"), "CellDoubleClick", New DataGridViewCellEventArgs(0, 0))
            Dim Doc = CType(CustomModule.GetChild("AR_IN", "AR_IN"), AR_IN)
            Assert.Equal(Inv, Doc.T_ID.Text)
            Doc.Close()
        Finally
            Frm.Close()
        End Try
    End Sub

    ' Saving a GL line refuses an unknown account, an account kept in another currency and a zero amount; a prepayment
    ' may not come to less than what has been applied out of it.
    <Fact> Public Sub GlAndPrepaymentSaveRefusals()
        NewData()
        Dim Eur = TestDb.NewId("A"), Pre = TestDb.NewId("PP")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name, var_cur) VALUES (@p0, 'Euro bank', 'EUR')", Eur)
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_prefix, var_type, var_accid, var_cusid, var_cur, dat_date, dou_amt) VALUES (@p0, 'PY', 'Prepayment', @p1, @p2, 'USD', '2024-02-01', 200)", Pre, Acc, Cus)
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, dou_amt) VALUES (@p0, 1, @p1, 200)", Pre, Acc)
        TestDb.Exec("INSERT INTO ame_ar_py_app (var_id, int_line, var_num, var_doctype, var_docid, dou_app) VALUES (@p0, 1, @p1, 'Prepayment', @p2, 40)", Rcp, Inv, Pre)
        Dim Frm = NewGlReceipt(Cus), Grid = C(Of DataGridView)(Frm, "DGV")
        ' True when save gives exactly one message and that message contains Text.
        Dim Refused = Function(Text As String) Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok).Single.Contains(Text)
        Try
            ' The account NOPE is in neither account row that NewData inserts.
            Type(Grid, 0, "NOPE")
            Type(Grid, 4, "10")
            Assert.True(Refused("Invalid Account"))
            Type(Grid, 0, Eur)
            Assert.True(Refused("kept in EUR"))
            Type(Grid, 0, Acc)
            ' The account is valid again, so only the zero amount is left to refuse.
            Type(Grid, 4, "0")
            Assert.True(Refused("0.00 value"))
            Frm.Close()
            Frm = ShowReceipt(Pre)
            ' 30 is less than the 40 Rcp applies out of Pre.
            Type(C(Of DataGridView)(Frm, "DGV"), 4, "30")
            Assert.True(Refused("is bigger than"))
            ' No GL receipt was saved by the refused attempts.
            Assert.Equal(0L, TestDb.Scalar("SELECT COUNT(*) FROM ame_ar_py WHERE var_cusid = @p0 AND var_type = 'Apply to GL Account'", Cus))
            ' The refused save leaves Pre at 200.
            Assert.Equal(200.0, TestDb.Scalar("SELECT dou_amt FROM ame_ar_py WHERE var_id = @p0", Pre))
        Finally
            Frm.Close()
        End Try
    End Sub
End Class
