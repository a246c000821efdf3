Imports CustomClass
Imports Lib2
Imports Xunit

' Credits, GL accounts and invoice lines applied to a receipt (AR_PY_APP, AR_PY_ITE, AR_PY_ITE_APP) and the payment
' histories (AR_PY_HIS_1, AR_PY_HIS_2), through AR_PY as the program opens them.
Public Class ArPyAppTests
    ''' <summary>
    ''' Receipt, document and account ids that NewData fills; each test calls NewData first, so the
    ''' fields always hold the running test's rows.
    ''' </summary>
    Private Cus, Inv, Inv2, Crn, Pre, Acc, Bnk, Cla, Rcp As String
    ''' <summary>
    ''' Handler that closes a dialog with OK; it is the middle handler of the item test, between the
    ''' item dialog and the credit split dialog.
    ''' </summary>
    Private ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ' A customer with invoice Inv (lines 100 and 200) and Inv2 (400), credit note Crn (120), posted prepayment Pre
    ' (200), an account Acc, a bank account and a class; an open receipt Rcp paying 50 cash on Inv and applying 40 of
    ' Pre to Inv2.
    Private Sub NewData()
        TestDb.Init()
        ' Each id comes from TestDb.NewId with a prefix of its own.
        Cus = TestDb.NewId("C") : Inv = TestDb.NewId("IN") : Inv2 = TestDb.NewId("IN") : Crn = TestDb.NewId("CN")
        Pre = TestDb.NewId("PP") : Acc = TestDb.NewId("A") : Cla = TestDb.NewId("K") : Rcp = TestDb.NewId("PY")
        Bnk = TestDb.NewId("B")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_cur) VALUES (@p0, 'Customer', 'USD')", Cus)
        ' Acc is kept in USD, the receipt's currency, because CreditAndGlAccountOkRefusals refuses
        ' a GL line only for an account in another currency.
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name, var_cur) VALUES (@p0, 'Fees', 'USD'), (@p1, 'Bank', 'USD')", Acc, Bnk)
        TestDb.Exec("INSERT INTO ame_mt_cla (var_id, var_name) VALUES (@p0, 'Class')", Cla)
        ' Copies the account that ame_sys_def_acc names for CASH-RCP into ame_mt_acc; IGNORE lets
        ' the insert pass when that id already exists.
        TestDb.Exec("INSERT IGNORE INTO ame_mt_acc (var_id, var_name) SELECT var_accid, 'Cash' FROM ame_sys_def_acc WHERE var_id = 'CASH-RCP'")
        ' Inv totals 300 and Inv2 totals 400, both dated before the receipt's 2024-03-10.
        TestDb.Exec("INSERT INTO ame_ar_in (var_id, var_cusid, var_cur, dat_date, dou_amt, dou_net) VALUES " &
                    "(@p0, @p2, 'USD', '2024-03-01', 300, 300), (@p1, @p2, 'USD', '2024-03-02', 400, 400)", Inv, Inv2, Cus)
        TestDb.Exec("INSERT INTO ame_ar_in_det (var_id, int_poline, var_itemid, dou_amt) VALUES (@p0, 1, 'IT-A', 100), (@p0, 2, 'IT-B', 200)", Inv)
        TestDb.Exec("INSERT INTO ame_ar_cn (var_id, var_cusid, var_cur, dat_date, dou_amt, dou_net) VALUES (@p0, @p1, 'USD', '2024-03-03', 120, 120)", Crn, Cus)
        ' Rcp's dou_net of 90 is its 50 cash plus the 40 it applies from Pre; Pre is Posted, so
        ' its 200 can be applied.
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, var_claid, var_accid, var_cur, dat_date, var_status, dou_amt, dou_net, var_prefix) VALUES " &
                    "(@p0, 'Prepayment', @p2, @p3, @p4, 'USD', '2024-02-01', 'Posted', 200, 200, 'PY'), " &
                    "(@p1, 'Apply to Sale Invoice', @p2, @p3, @p4, 'USD', '2024-03-10', 'Open', 50, 90, 'PY')", Pre, Rcp, Cus, Cla, Bnk)
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, var_claid, dou_amt, dou_app) VALUES " &
                    "(@p0, 1, @p1, @p3, 50, 0), (@p0, 2, @p2, @p3, 0, 40), (@p4, 1, @p5, @p3, 200, 0)", Rcp, Inv, Inv2, Cla, Pre, Acc)
        TestDb.Exec("INSERT INTO ame_ar_py_app VALUES (@p0, 1, @p1, 'Prepayment', @p2, @p3, '', 40, 40, 1)", Rcp, Inv2, Pre, Cla)
    End Sub

    ''' <summary>
    ''' Searches every nested control. Single throws when no control or more than one has the name,
    ''' so a renamed or duplicated control fails the test here.
    ''' </summary>
    Private Function C(Of T As Control)(Frm As Control, Name As String) As T
        Return CType(Frm.Controls.Find(Name, True).Single, T)
    End Function

    Private Function Menu(Frm As Form, Name As String) As ToolStripItem
        ' Looks through each ToolStrip placed directly on the form, down every drop-down level,
        ' and needs exactly one item named Name.
        Return Frm.Controls.OfType(Of ToolStrip).SelectMany(Function(m) Items(m.Items)).Single(Function(i) i.Name = Name)
    End Function

    Private Function Items(Coll As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        ' Depth first: each item comes before all the items under it. An item without a drop-down
        ' yields only itself.
        Return Coll.Cast(Of ToolStripItem).SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ' The row of Grid whose cell Col holds Key.
    Private Function Row(Grid As DataGridView, Key As String, Optional Col As Integer = 0) As DataGridViewRow
        ' Single needs exactly one matching row. The dialogs keep the document id in column 1, so
        ' callers pass Col 1 for them.
        Return Grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) NullOK(r.Cells(Col).Value) = Key)
    End Function

    ' Receipt Id in AR_PY (a new child of F unless Frm is given), as AR_PY_HIS_2 shows it.
    Private Function ShowReceipt(Id As String, Optional Frm As AR_PY = Nothing) As AR_PY
        ' A new form is created and shown only when none is passed; passing the open form reloads
        ' the receipt in place, and grids read earlier keep pointing at it.
        If Frm Is Nothing Then Frm = New AR_PY With {.MdiParent = CustomModule.F} : Frm.Show()
        ' The index is set before B_N is clicked, so the click moves the form to Id.
        CustomModule.ARR_INDEX(CustomModule.FrmRep.AR_PY) = CustomModule.INDEX_NUM("ame_ar_py", Id, "")
        ' TestDb.LastShown is the failure message, so a nonzero result reports what was shown
        ' last.
        Assert.True(TestDb.Answer(Sub() Frm.B_N.PerformClick(), DialogResult.OK) = 0, TestDb.LastShown)
        Return Frm
    End Function

    ' Drive for a job that opens one dialog, and no message.
    Private Sub Dialog(Job As Action, Act As Action(Of Form))
        ' Drive must return exactly one entry for the job.
        Assert.Single(Drive(Job, Act))
    End Sub

    ' A new receipt of Cus as SYSMAIN opens AR_PY (the customer through B_CUS): cash 50 typed on Inv (250 due after
    ' Rcp's 50), none on Inv2 (360 due).
    Private Function NewReceipt() As AR_PY
        Dim Frm As New AR_PY With {.MdiParent = CustomModule.F}
        Frm.Show()
        ' M_NEW clears the form before the customer is entered.
        Drive(Sub() Menu(Frm, "M_NEW").PerformClick())
        C(Of Control)(Frm, "T_CUS").Text = Cus
        ' B_CUS loads the customer's open invoices into DGV; Drive must return exactly one entry.
        Assert.Single(Drive(Sub() C(Of Button)(Frm, "B_CUS").PerformClick()))
        Dim Grid = C(Of DataGridView)(Frm, "DGV")
        ' Column 9 of DGV is the cash column; the explicit 0 on Inv2 goes through the same edit
        ' path as the 50 on Inv.
        For Each Pay In {(Inv, "50"), (Inv2, "0")}
            Type(Row(Grid, Pay.Item1).Cells(9), Pay.Item2)
        Next
        Return Frm
    End Function

    ' Types Text into Cell as the user does.
    Private Sub Type(Cell As DataGridViewCell, Text As String)
        Cell.DataGridView.CurrentCell = Cell
        ' BeginEdit(True) selects the cell's text, so the new text replaces it.
        Cell.DataGridView.BeginEdit(True)
        Cell.DataGridView.EditingControl.Text = Text
        ' EndEdit commits through the grid's edit events, unlike the tests that set Value
        ' directly.
        Cell.DataGridView.EndEdit()
    End Sub

    ' Credit and GL Acc. on invoice Inv of Frm's receipt, the dialog handed to Act.
    Private Sub OnInvoice(Frm As AR_PY, Inv As String, Act As Action(Of Form))
        Dim Grid = C(Of DataGridView)(Frm, "DGV")
        ' The current row picks the invoice the M_CREDIT_GLACC dialog opens for.
        Grid.CurrentCell = Row(Grid, Inv).Cells(0)
        Dialog(Sub() Menu(Frm, "M_CREDIT_GLACC").PerformClick(), Act)
    End Sub

    <Fact> Public Sub CreditAndGlAccountOnAnInvoiceSavedAndReopened()
        NewData()
        Dim Frm = NewReceipt(), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            ' Applies 40 of Pre to Inv2 first, so only 120 of Pre is free when Inv's dialog lists
            ' it.
            OnInvoice(Frm, Inv2, Sub(f)
                                     Type(Row(C(Of DataGridView)(f, "DGV1"), Pre, 1).Cells(9), "40")
                                     C(Of Button)(f, "B_OK").PerformClick()
                                 End Sub)
            ' Filled inside the handler, because the dialog's grids and labels are read before OK
            ' closes it.
            Dim Due As String() = Nothing, Bal As String = Nothing
            OnInvoice(Frm, Inv, Sub(f)
                                    Dim D1 = C(Of DataGridView)(f, "DGV1"), D2 = C(Of DataGridView)(f, "DGV2")
                                    ' Column 0 holds the document type, column 1 the id and column
                                    ' 6 the free amount.
                                    Due = D1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & " " & r.Cells(1).Value & " " & r.Cells(6).FormattedValue)).ToArray
                                    ' Ticking column 10 applies the whole credit note, 120.
                                    Row(D1, Crn, 1).Cells(10).Value = True
                                    ' A GL line gives account, name, class and description; column
                                    ' 4 takes the amount.
                                    D2.Rows.Add(Acc, "Fees", Cla, "fee")
                                    D2(4, 0).Value = 30.0
                                    ' Read before OK, while the label still belongs to the open
                                    ' dialog.
                                    Bal = C(Of Label)(f, "L_11").Text
                                    C(Of Button)(f, "B_OK").PerformClick()
                                End Sub)
            ' Free of the prepayment: 200 less Rcp's 40 and this receipt's 40 on Inv2.
            Assert.Equal({"Prepayment " & Pre & " 120.00", "Credit Note " & Crn & " 120.00"}, Due)
            ' 250 due less 50 cash, 120 credit and 30 to the account.
            Assert.Equal("50.00", Bal)
            ' Column 11 holds the amount applied: Inv gets 120 credit plus 30 GL = 150, and Inv2
            ' keeps the 40 of Pre.
            Assert.Equal({150.0, 40.0}, {CDbl(Row(Grid, Inv).Cells(11).Value), CDbl(Row(Grid, Inv2).Cells(11).Value)})

            Assert.Contains("success", Assert.Single(Drive(Sub() Menu(Frm, "M_SAVE").PerformClick())))
            Dim Id = C(Of Control)(Frm, "T_ID").Text
            ' ORDER BY var_num = @p1 sorts false before true, so Inv's rows come first, in line
            ' order, and Inv2's row last.
            Dim Saved = TestDb.Scalar("SELECT GROUP_CONCAT(var_num, ' ', var_doctype, ' ', var_docid, ' ', dou_app ORDER BY var_num = @p1, int_line) FROM ame_ar_py_app WHERE var_id = @p0", Id, Inv2)
            ' The figures appear without decimals (120, 30, 40), so this is the stored split of
            ' the new receipt.
            Assert.Equal(Inv & " Credit Note " & Crn & " 120," & Inv & " Apply to GL Account " & Acc & " 30," & Inv2 & " Prepayment " & Pre & " 40", Saved)

            ShowReceipt(Id, Frm)
            ' The reloaded receipt shows the 150 that was saved.
            Assert.Equal(150.0, CDbl(Row(Grid, Inv).Cells(11).Value))
            Dim Lines As String() = Nothing
            OnInvoice(Frm, Inv, Sub(f)
                                    ' The credit note's amount in column 9 and every cell of the
                                    ' GL line show the stored split.
                                    Lines = {NullOK(Row(C(Of DataGridView)(f, "DGV1"), Crn, 1).Cells(9).FormattedValue),
                                             String.Join(" ", C(Of DataGridView)(f, "DGV2").Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(x) x.FormattedValue))}
                                    ' Cancel leaves the receipt as saved.
                                    C(Of Button)(f, "B_CANCEL").PerformClick()
                                End Sub)
            Assert.Equal({"120.00", Acc & " Fees " & Cla & " fee 30.00"}, Lines)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub CreditAndGlAccountOkRefusals()
        NewData()
        ' An account kept in EUR, for the other-currency refusal.
        Dim Eur = TestDb.NewId("A")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name, var_cur) VALUES (@p0, 'Euro bank', 'EUR')", Eur)
        Dim Frm = NewReceipt(), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            Grid.CurrentCell = Row(Grid, Inv).Cells(0)
            Dim Result As New List(Of DialogResult)
            Dim Texts = Drive(Sub() Menu(Frm, "M_CREDIT_GLACC").PerformClick(),
                  Sub(f)
                      Dim D1 = C(Of DataGridView)(f, "DGV1"), D2 = C(Of DataGridView)(f, "DGV2"), B = C(Of Button)(f, "B_OK")
                      ' Records the form's DialogResult after each OK; None means the OK was
                      ' refused and the dialog stays open.
                      Dim Try_ = Sub()
                                     B.PerformClick()
                                     Result.Add(f.DialogResult)
                                 End Sub
                      Row(D1, Crn, 1).Cells(9).Value = 121.0          ' above the credit's 120
                      Try_()
                      Row(D1, Crn, 1).Cells(9).Value = 0.0
                      D2.Rows.Add("NOPE", "", Cla, "")                ' an unknown account
                      ' Every GL case below sets this line's amount, so each refusal comes from
                      ' the column changed just before it.
                      D2(4, 0).Value = 10.0
                      Try_()
                      D2(0, 0).Value = Acc : D2(2, 0).Value = "NOPE"  ' an unknown class
                      Try_()
                      D2(0, 0).Value = Eur : D2(2, 0).Value = Cla     ' an account in another currency
                      Try_()
                      D2(0, 0).Value = Acc : D2(4, 0).Value = 0.0     ' a zero line
                      Try_()
                      ' Inv has 250 due and 50 is paid in cash, which leaves 200 for credits and
                      ' GL lines.
                      D2(4, 0).Value = 200.01                         ' more than the 200 left after the cash
                      Try_()
                      D2(4, 0).Value = 200.0
                      Try_()
                  End Sub)
            ' The six bad cases are refused in turn, and the seventh, a line of exactly 200, is
            ' accepted.
            Assert.Equal(Enumerable.Repeat(DialogResult.None, 6).Append(DialogResult.OK), Result)
            Assert.Equal(7, Texts.Count)
            ' The seventh entry Drive returns mentions Amount Due.
            Assert.Contains("Amount Due", Texts(6))
            ' The credit was set back to 0, so only the 200 GL line is applied to Inv.
            Assert.Equal(200.0, CDbl(Row(Grid, Inv).Cells(11).Value))
        Finally
            Frm.Close()
        End Try
    End Sub

    ' A refused OK (a GL line of 0.00) leaves the dialog open with its line; OK after the amount is typed applies it.
    <Fact> Public Sub CreditAndGlAccountRefusedOkKeepsTheLines()
        NewData()
        Dim Frm = NewReceipt(), Grid = C(Of DataGridView)(Frm, "DGV"), Kept As String = Nothing
        Try
            Grid.CurrentCell = Row(Grid, Inv).Cells(0)
            Dim Texts = Drive(Sub() Menu(Frm, "M_CREDIT_GLACC").PerformClick(),
                  Sub(f)
                      Dim D2 = C(Of DataGridView)(f, "DGV2")
                      ' The line has no amount, so it is 0.00 and OK refuses it.
                      D2.Rows.Add(Acc, "Fees", Cla, "fee")
                      C(Of Button)(f, "B_OK").PerformClick()
                      ' Run from the dialog's loop after the refusal.
                      f.BeginInvoke(Sub()
                                        ' Reads whether the dialog is still shown and whether the
                                        ' account typed before the refusal is still on the line.
                                        Kept = f.Visible & " " & D2(0, 0).Value
                                        D2(4, 0).Value = 30.0
                                        C(Of Button)(f, "B_OK").PerformClick()
                                    End Sub)
                  End Sub)
            Assert.Equal(2, Texts.Count)
            ' The second entry is the refusal of the 0.00 line.
            Assert.Contains("0.00 value", Texts(1))
            Assert.Equal("True " & Acc, Kept)
            ' Only the 30 GL line is applied to Inv.
            Assert.Equal(30.0, CDbl(Row(Grid, Inv).Cells(11).Value))
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub ReceiveByItemWithALineSplitOverACredit()
        NewData()
        ' Opens the stored Rcp, which already pays Inv 50 in cash and applies 40 of Pre to Inv2.
        Dim Frm = ShowReceipt(Rcp), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            Grid.CurrentCell = Row(Grid, Inv).Cells(0)
            Dim Refused As Boolean, Due As String = Nothing, Cash As Object = Nothing
            Dim Texts = Drive(Sub() Menu(Frm, "M_INVOICE").PerformClick(),
                  Sub(f)
                      Dim D1 = C(Of DataGridView)(f, "DGV1"), B = C(Of Button)(f, "B_OK")
                      Row(D1, "1").Cells(9).Value = 101.0       ' a discount above the line's 100 due
                      Row(D1, "1").Cells(11).Value = True       ' leaves nothing to pay in cash
                      ' Ticking column 11 with the 101 discount leaves nothing for cash, so column
                      ' 10 holds 0.
                      Cash = Row(D1, "1").Cells(10).Value
                      B.PerformClick()
                      ' DialogResult still None means OK refused the discount above the line's
                      ' due.
                      Refused = f.DialogResult = DialogResult.None
                      Row(D1, "1").Cells(9).Value = 10.0
                      ' Clearing and ticking column 11 again recomputes the cash as the line's
                      ' rest: 100 - 10 = 90.
                      Row(D1, "1").Cells(11).Value = False
                      Row(D1, "1").Cells(11).Value = True       ' the rest of line 1 in cash
                      D1.CurrentCell = Row(D1, "2").Cells(8)
                      CType(f, AR_PY_ITE).DGV1_CellDoubleClick(D1, New DataGridViewCellEventArgs(8, D1.CurrentCell.RowIndex))
                      B.PerformClick()
                  End Sub, Ok,
                  Sub(f)
                      ' Reads the line's item and its due, 200, before the credit note is ticked.
                      Due = C(Of Label)(f, "L_12").Text & " " & C(Of Label)(f, "L_7").Text
                      Row(C(Of DataGridView)(f, "DGV1"), Crn, 1).Cells(10).Value = True
                      C(Of Button)(f, "B_OK").PerformClick()
                  End Sub)
            Assert.Equal(0.0, Cash)
            Assert.True(Refused)
            Assert.Equal(3, Texts.Count)
            Assert.Equal("IT-B -  200.00", Due)
            Dim R = Row(Grid, Inv)
            ' Column 11 holds 120 applied, column 8 a discount of 10 and column 9 cash of 90.
            ' Column 6 holds what is left: 300 - 10 - 90 - 120 = 80.
            Assert.Equal({120.0, 10.0, 90.0, 80.0}, {11, 8, 9, 6}.Select(Function(i) CDbl(R.Cells(i).Value)))
            ' T_APP's 160 is the 120 credit on Inv plus the 40 of Pre still on Inv2.
            Assert.Equal({"10.00", "90.00", "160.00"}, {"T_DISC", "T_CASH", "T_APP"}.Select(Function(n) C(Of CustomTextBox)(Frm, n).T_1.Text))

            Assert.Contains("success", Assert.Single(Drive(Sub() Menu(Frm, "M_SAVE").PerformClick())))
            ' The header equals its lines.
            Assert.Equal("10 90 160 10 90 160", TestDb.Scalar("SELECT CONCAT_WS(' ', T.dou_disc, T.dou_amt, T.dou_app, SUM(D.dou_disc), SUM(D.dou_amt), SUM(D.dou_app)) " &
                                                             "FROM ame_ar_py T JOIN ame_ar_py_det D ON D.var_id = T.var_id WHERE T.var_id = @p0", Rcp))
            Assert.Equal("1 IT-A 0 10 90,2 IT-B 120 0 0", TestDb.Scalar("SELECT GROUP_CONCAT(int_poline, ' ', var_itemid, ' ', dou_app, ' ', dou_disc, ' ', dou_amt ORDER BY int_poline) FROM ame_ar_py_ite WHERE var_id = @p0 AND var_num = @p1", Rcp, Inv))
            Assert.Equal("2 Credit Note " & Crn & " 120", TestDb.Scalar("SELECT GROUP_CONCAT(int_poline, ' ', var_doctype, ' ', var_docid, ' ', dou_app) FROM ame_ar_py_ite_app WHERE var_id = @p0", Rcp))
            ' Inv2's credit stays.
            Assert.Equal(1L, TestDb.Scalar("SELECT COUNT(*) FROM ame_ar_py_app WHERE var_id = @p0 AND var_num = @p1", Rcp, Inv2))

            ShowReceipt(Rcp, Frm)
            Grid.CurrentCell = Row(Grid, Inv).Cells(0)
            Dim Lines As String() = Nothing, Split As String = Nothing
            ' Both dialogs are only read and then cancelled, so the stored receipt stays as it is.
            Texts = Drive(Sub() Menu(Frm, "M_INVOICE").PerformClick(),
                  Sub(f)
                      Dim D1 = C(Of DataGridView)(f, "DGV1")
                      ' In the item dialog, column 8 is applied, 9 discount and 10 cash.
                      Lines = D1.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join(" ", {8, 9, 10}.Select(Function(i) x.Cells(i).FormattedValue))).ToArray
                      D1.CurrentCell = Row(D1, "2").Cells(8)
                      CType(f, AR_PY_ITE).DGV1_CellDoubleClick(D1, New DataGridViewCellEventArgs(8, D1.CurrentCell.RowIndex))
                      C(Of Button)(f, "B_CANCEL").PerformClick()
                  End Sub,
                  Sub(f)
                      Split = NullOK(Row(C(Of DataGridView)(f, "DGV1"), Crn, 1).Cells(9).FormattedValue)
                      C(Of Button)(f, "B_CANCEL").PerformClick()
                  End Sub)
            Assert.Equal(2, Texts.Count)
            Assert.Equal({"0.00 10.00 90.00", "120.00 0.00 0.00"}, Lines)
            Assert.Equal("120.00", Split)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub PrepaymentAppliedToAGlAccountSavedAndReopened()
        NewData()
        Dim P2 = TestDb.NewId("PP")
        ' P2 is a prepayment with no status given, so it opens for editing.
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, var_claid, var_accid, var_cur, dat_date, dou_amt, dou_net, var_prefix) VALUES " &
                    "(@p0, 'Prepayment', @p1, @p2, @p3, 'USD', '2024-03-10', 200, 200, 'PY')", P2, Cus, Cla, Bnk)
        ' P2's line puts all 200 into Acc.
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, var_claid, dou_amt) VALUES (@p0, 1, @p1, @p2, 200)", P2, Acc, Cla)
        Dim Frm = ShowReceipt(P2)
        Try
            Dim Tabs As Integer, Free As String = Nothing
            Dialog(Sub() Menu(Frm, "M_CREDIT_GLACC").PerformClick(),
                  Sub(f)
                      ' A prepayment's dialog has a single tab; the receipt case lets credits be
                      ' picked as well.
                      Tabs = C(Of TabControl)(f, "T").TabCount
                      ' Nothing has been applied out of P2 yet, so all 200 is free.
                      Free = C(Of Label)(f, "L_7").Text
                      Dim D2 = C(Of DataGridView)(f, "DGV2")
                      D2.Rows.Add(Acc, "Fees", Cla, "fee")
                      D2(4, 0).Value = 60.0
                      C(Of Button)(f, "B_OK").PerformClick()
                  End Sub)
            Assert.Equal(1, Tabs)
            Assert.Equal("200.00", Free)
            Assert.Contains("success", Assert.Single(Drive(Sub() Menu(Frm, "M_SAVE").PerformClick())))
            ' The GL application is stored under P2 itself as var_num, with no invoice number.
            Assert.Equal(P2 & " Apply to GL Account " & Acc & " 60", TestDb.Scalar("SELECT GROUP_CONCAT(var_num, ' ', var_doctype, ' ', var_docid, ' ', dou_app) FROM ame_ar_py_app WHERE var_id = @p0", P2))

            ShowReceipt(P2, Frm)
            Dim Line As String = Nothing
            Dialog(Sub() Menu(Frm, "M_CREDIT_GLACC").PerformClick(),
                  Sub(f)
                      ' Every cell of the GL line is read back in the form it was entered in.
                      Line = String.Join(" ", C(Of DataGridView)(f, "DGV2").Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(x) x.FormattedValue))
                      C(Of Button)(f, "B_CANCEL").PerformClick()
                  End Sub)
            Assert.Equal(Acc & " Fees " & Cla & " fee 60.00", Line)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub PostingPostsTheApplications()
        NewData()
        Dim Frm = NewReceipt()
        Try
            OnInvoice(Frm, Inv, Sub(f)
                                    ' Applies all 120 of the credit note to Inv, together with the
                                    ' 30 GL line below.
                                    Row(C(Of DataGridView)(f, "DGV1"), Crn, 1).Cells(10).Value = True
                                    Dim D2 = C(Of DataGridView)(f, "DGV2")
                                    D2.Rows.Add(Acc, "Fees", Cla, "fee")
                                    D2(4, 0).Value = 30.0
                                    C(Of Button)(f, "B_OK").PerformClick()
                                End Sub)
            Assert.Contains("success", Assert.Single(Drive(Sub() Menu(Frm, "M_SAVE").PerformClick())))
            Dim Id = C(Of Control)(Frm, "T_ID").Text
            ' M_ACTION_1 posts the saved receipt.
            Drive(Sub() Menu(Frm, "M_ACTION_1").PerformClick())
            Assert.Equal("Posted", TestDb.Scalar("SELECT var_status FROM ame_ar_py WHERE var_id = @p0", Id))
            ' The GL application of 30 becomes a debit to Acc in the receipt's journal.
            Assert.Equal(30.0, TestDb.Scalar("SELECT SUM(D.dou_debit) FROM ame_ar_py P JOIN ame_gl_je_det D ON D.int_jid = P.int_jid WHERE P.var_id = @p0 AND D.var_accid = @p1", Id, Acc))

            ' The next receipt of the customer: the credit note is used up, the prepayment has 160 left.
            Dim Rcp2 = TestDb.NewId("PY")
            ' Rcp2 is inserted directly and paid 10 cash on Inv2.
            TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, var_claid, var_accid, var_cur, dat_date, dou_amt, dou_net, var_prefix) VALUES " &
                        "(@p0, 'Apply to Sale Invoice', @p1, @p2, @p3, 'USD', '2024-03-11', 10, 10, 'PY')", Rcp2, Cus, Cla, Bnk)
            TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, var_claid, dou_amt) VALUES (@p0, 1, @p1, @p2, 10)", Rcp2, Inv2, Cla)
            ShowReceipt(Rcp2, Frm)
            Dim Due As String() = Nothing
            OnInvoice(Frm, Inv2, Sub(f)
                                     ' Column 1 holds the document id and column 6 the free
                                     ' amount.
                                     Due = C(Of DataGridView)(f, "DGV1").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value & " " & r.Cells(6).FormattedValue)).ToArray
                                     C(Of Button)(f, "B_CANCEL").PerformClick()
                                 End Sub)
            ' Only Pre is listed, at 160: 200 less Rcp's 40, since the new receipt took none of
            ' it.
            Assert.Equal({Pre & " 160.00"}, Due)
        Finally
            Frm.Close()
        End Try
    End Sub

    ' Pre's own GL application of 30 counts with Rcp's 40: the window and the history agree on 70 used.
    <Fact> Public Sub APrepaymentsOwnGlApplicationCountsInItsTotalApplied()
        NewData()
        ' Pre's own row applies 30 of it to Acc, with Pre as both var_id and var_num.
        TestDb.Exec("INSERT INTO ame_ar_py_app VALUES (@p0, 1, @p0, 'Apply to GL Account', @p1, @p2, '', 30, 30, 1)", Pre, Acc, Cla)
        Dim Frm = ShowReceipt(Pre), His As String() = Nothing
        Try
            ' T_PAID should be 40 + 30 = 70, and T_BAL 200 - 70 = 130.
            Dim Shown = {"T_PAID", "T_BAL"}.Select(Function(n) C(Of CustomTextBox)(Frm, n).T_1.Text).ToArray
            Dialog(Sub() C(Of Button)(Frm, "B_PAID").PerformClick(),
                   Sub(f)
                       His = {C(Of Label)(f, "L_7").Text, C(Of Label)(f, "L_11").Text}
                       ' Cancel closes the history without changing anything.
                       f.DialogResult = DialogResult.Cancel
                   End Sub)
            Assert.Equal({"70.00", "130.00"}, Shown)
            Assert.Equal(Shown, His)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub HistoriesOfAPrepaymentAndAnInvoiceOpenTheReceipt()
        NewData()
        Dim Frm = ShowReceipt(Pre)
        Try
            Dim Rows As String() = Nothing, Totals As String() = Nothing
            Dialog(Sub() C(Of Button)(Frm, "B_PAID").PerformClick(),
                  Sub(f)
                      Dim D1 = C(Of DataGridView)(f, "DGV1")
                      ' Each row gives the source, the Entry No and the amount from the last
                      ' column.
                      Rows = D1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & " " & r.Cells("Entry No").Value & " " & r.Cells(D1.ColumnCount - 1).FormattedValue)).ToArray
                      Totals = {C(Of Label)(f, "L_6").Text, C(Of Label)(f, "L_7").Text, C(Of Label)(f, "L_11").Text}
                      ' Double-clicking row 0 moves Frm to the receipt of that row.
                      CType(f, AR_PY_HIS_2).CellDoubleClick(D1, New DataGridViewCellEventArgs(1, 0))
                  End Sub)
            Assert.Equal({"AR-PY " & Rcp & " 40.00"}, Rows)
            ' Pre's 200, 40 applied by Rcp and 160 left.
            Assert.Equal({"200.00", "40.00", "160.00"}, Totals)
            Assert.Equal(Rcp, C(Of Control)(Frm, "T_ID").Text)

            Dim Inv1 As New AR_IN With {.MdiParent = CustomModule.F}
            Inv1.Show()
            ' AR_IN is opened at Inv in the same way ShowReceipt opens AR_PY.
            CustomModule.ARR_INDEX(CustomModule.FrmRep.AR_IN) = CustomModule.INDEX_NUM("ame_ar_in", Inv, "")
            Assert.Equal(0, TestDb.Answer(Sub() Inv1.B_N.PerformClick(), DialogResult.OK))
            ' Frm goes back to Pre, so the history's double-click must move it again to Rcp.
            ShowReceipt(Pre, Frm)
            Dialog(Sub() Menu(Inv1, "M_PY_HIS").PerformClick(),
                  Sub(f)
                      Dim D1 = C(Of DataGridView)(f, "DGV1")
                      Rows = D1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & " " & r.Cells("Status").Value)).ToArray
                      Totals = {"L_7", "L_8", "L_9", "L_10", "L_11"}.Select(Function(l) C(Of Label)(f, l).Text).ToArray
                      CType(f, AR_PY_HIS_1).CellDoubleClick(D1, New DataGridViewCellEventArgs(0, 0))
                  End Sub)
            Inv1.Close()
            Assert.Equal({Rcp & " Open"}, Rows)
            ' The last figure, 250, is Inv's 300 less Rcp's 50 cash; Rcp is still Open.
            Assert.Equal({"0.00", "0.00", "50.00", "50.00", "250.00"}, Totals)
            Assert.Equal(Rcp, C(Of Control)(Frm, "T_ID").Text)
        Finally
            Frm.Close()
        End Try
    End Sub
End Class
