Imports System.Reflection
Imports CustomClass
Imports Lib2
Imports Xunit

' Receive Payment (AR_PY): a new receipt, lookups, amounts, auto payment, save, find and delete, through AR_PY
' as SYSMAIN's "Receive Payment" creates it.
Public Class ArPyTests
    Private Cus, Inv1, Inv2, Cur, Pm As String
    ''' <summary>
    ''' Handler that answers a dialog with OK. It is passed to Drive wherever an action is expected
    ''' to raise a message or a lookup.
    ''' </summary>
    Private ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ' A customer in a foreign currency Cur (4 home units on the day) paying by method Pm, with invoices Inv1 (100, rate
    ' 4.1) and Inv2 (250.50, rate 4.2); the default receipt account CASH-RCP exists.
    Private Sub NewData()
        TestDb.Init()
        Cus = TestDb.NewId("C") : Inv1 = TestDb.NewId("IN") : Inv2 = TestDb.NewId("IN") : Cur = TestDb.NewId("X") : Pm = TestDb.NewId("PM")
        TestDb.Exec("INSERT INTO ame_mt_cur (var_id, var_name, int_decamt, int_decrate) VALUES (@p0, 'Test', 2, 4)", Cur)
        TestDb.Exec("INSERT INTO ame_mt_exc_rat VALUES (@p0, 'AR', '2000-01-01', 4)", Cur)
        TestDb.Exec("INSERT INTO ame_mt_pmt_meth (var_id, var_name) VALUES (@p0, 'Cheque')", Pm)
        TestDb.Exec("INSERT IGNORE INTO ame_mt_acc (var_id, var_name) SELECT var_accid, 'Cash' FROM ame_sys_def_acc WHERE var_id = 'CASH-RCP'")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_pmttype, var_cur) VALUES (@p0, 'Ann', @p1, @p2)", Cus, Pm, Cur)
        TestDb.Exec("INSERT INTO ame_ar_in (var_id, var_cusid, var_cur, dou_rate, dat_date, dou_amt, dou_net, var_desc) VALUES " &
                    "(@p0, @p2, @p3, 4.1, '2024-01-05', 100, 100, 'first'), (@p1, @p2, @p3, 4.2, '2024-01-06', 250.5, 250.5, 'second')", Inv1, Inv2, Cus, Cur)
    End Sub

    ''' <summary>
    ''' Finds a control by name anywhere under Frm, searching nested containers too. Single throws
    ''' if no control, or more than one control, has that name, so a renamed or duplicated control
    ''' fails the test here rather than later.
    ''' </summary>
    Private Function C(Of T As Control)(Frm As Control, Name As String) As T
        Return CType(Frm.Controls.Find(Name, True).Single, T)
    End Function

    ''' <summary>
    ''' Looks up a menu item by name in the form's MAIN strip, including items nested in submenus.
    ''' Single fails on zero or duplicate matches.
    ''' </summary>
    Private Function Menu(Frm As AR_PY, Name As String) As ToolStripItem
        Return Frm.MAIN.Items.Find(Name, True).Single
    End Function

    ' A key pressed in Ctl (KeyDown for a key code, KeyPress for a character), as Windows Forms raises it.
    Private Sub Press(Ctl As Control, Args As EventArgs)
        ' OnKeyDown and OnKeyPress are protected on Control, so reflection calls them on Ctl with
        ' Args. The form's own key handlers then run as they would for a real key. Any other
        ' EventArgs type falls through to OnKeyPress.
        GetType(Control).GetMethod(If(TypeOf Args Is KeyEventArgs, "OnKeyDown", "OnKeyPress"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, {Args})
    End Sub

    ' Types Text into the grid's cell as the user does.
    Private Sub Type(Grid As DataGridView, Row As Integer, Col As Integer, Text As String)
        ' The grid edits only its current cell, so the cell is made current before BeginEdit.
        ' EndEdit then commits the typed text, so the form's edit handlers run. Setting Value
        ' directly would skip them.
        Grid.CurrentCell = Grid(Col, Row)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Text
        Grid.EndEdit()
    End Sub

    ' A new receipt in AR_PY opened as SYSMAIN opens it; with Customer, picked through B_CUS.
    Private Function NewReceipt(Optional Customer As String = Nothing) As AR_PY
        ' The form is parented to CustomModule.F and shown before M_NEW is clicked, so the receipt
        ' starts from the state that M_NEW sets up.
        Dim Frm As New AR_PY With {.MdiParent = CustomModule.F}
        Frm.Show()
        Drive(Sub() Menu(Frm, "M_NEW").PerformClick())
        If Customer IsNot Nothing Then
            C(Of TextBox)(Frm, "T_CUS").Text = Customer
            ' Clicking B_CUS is expected to raise exactly one dialog, which Ok answers.
            Assert.Single(Drive(Sub() C(Of Button)(Frm, "B_CUS").PerformClick(), Ok))
        End If
        Return Frm
    End Function

    Private Function Cells(Grid As DataGridView, Col As Integer) As Object()
        ' Returns the raw Value of column Col for each grid row, in display order.
        Return Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(Col).Value).ToArray
    End Function

    <Fact> Public Sub NewReceiptIsBlankWithDefaults()
        NewData()
        Dim Frm = NewReceipt()
        Try
            Assert.Equal("***NEW***", C(Of TextBox)(Frm, "T_ID").Text)
            Assert.Equal("Apply to Sale Invoice", C(Of ComboBox)(Frm, "C_TYPE").Text)
            Assert.Equal("PY", C(Of ComboBox)(Frm, "C_PREFIX").SelectedValue)
            Assert.Equal(TestDb.Scalar("SELECT var_accid FROM ame_sys_def_acc WHERE var_id = 'CASH-RCP'"), C(Of TextBox)(Frm, "T_ACC").Text)
            Dim Home = TestDb.Scalar("SELECT var_id FROM ame_mt_cur WHERE tin_home = 1")
            Assert.Equal("Exchange Rate : 1 " & Home & " = 1 " & Home, C(Of Label)(Frm, "L_RATE").Text)
            ' Twelve columns. The tests rely on these indexes: 0 invoice, 1 rate, 3 and 5 amounts,
            ' 6 balance, 7 description, 8 discount, 9 cash and 10 tick.
            Assert.Equal(12, C(Of DataGridView)(Frm, "DGV").ColumnCount)
            Assert.Equal("", C(Of TextBox)(Frm, "T_CUS").Text)
            Assert.False(Menu(Frm, "M_DELETE").Enabled)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub CustomerByButtonAndByEnterLoadsOpenInvoices()
        NewData()
        Dim Frm = NewReceipt(Cus), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            Assert.Equal({"Ann", Pm}, {C(Of TextBox)(Frm, "T_CUS_NAME").Text, C(Of TextBox)(Frm, "T_METH").Text})
            ' The rate 4 comes from the ame_mt_exc_rat row that NewData inserts for Cur. The home
            ' currency shown is USD.
            Assert.Equal("Exchange Rate : 1 " & Cur & " = 4 USD", C(Of Label)(Frm, "L_RATE").Text)
            Assert.Equal({Inv1, Inv2}, Cells(Grid, 0))
            ' Row 0 is Inv1: rate 4.1, amount and open amount 100.00, no discount or cash, and not
            ' ticked.
            Assert.Equal({"4.1", "100.00", "100.00", "first", "0.00", "0.00", "False"},
                         {1, 3, 5, 7, 8, 9, 10}.Select(Function(i) CStr(Grid(i, 0).FormattedValue)).ToArray)
            ' An invoice paid in part by another receipt shows what is left.
            TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, dat_date) VALUES (@p0, 'Apply to Sale Invoice', @p1, NOW())", TestDb.NewId("PY"), Cus)
            ' The receipt just inserted is the only one for this fresh customer. The detail row
            ' therefore attaches to it and takes 5 in discount and 45 in cash off Inv2.
            TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, dou_disc, dou_amt) SELECT var_id, 1, @p1, 5, 45 FROM ame_ar_py WHERE var_cusid = @p0", Cus, Inv2)
            ' M_NEW clears the form, so typing the customer again reloads the invoices and picks
            ' up the new payment.
            Drive(Sub() Menu(Frm, "M_NEW").PerformClick())
            C(Of TextBox)(Frm, "T_CUS").Text = Cus
            ' Enter (character 13) in T_CUS loads the customer with no dialog. The button path in
            ' NewReceipt raises one.
            Assert.Empty(Drive(Sub() Press(C(Of TextBox)(Frm, "T_CUS"), New KeyPressEventArgs(ChrW(13))), Ok))
            Assert.Equal("Ann", C(Of TextBox)(Frm, "T_CUS_NAME").Text)
            ' Inv2's open amount is 250.50 − 5 − 45 = 200.50.
            Assert.Equal(200.5, CDbl(Grid(5, 1).Value))
            Assert.Empty(Frm.Controls.Find("SHOW", False))
        Finally
            Frm.Close()
        End Try
    End Sub
    <Fact> Public Sub AccountClassEmployeeMethodLookupsAndAddNew()
        NewData()
        Dim Acc = TestDb.NewId("A"), Cla = TestDb.NewId("K"), Emp = TestDb.NewId("E")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name) VALUES (@p0, 'Bank')", Acc)
        TestDb.Exec("INSERT INTO ame_mt_cla (var_id, var_name) VALUES (@p0, 'Shop')", Cla)
        TestDb.Exec("INSERT INTO ame_mt_emp (var_id, var_name) VALUES (@p0, 'Eve')", Emp)
                Dim Frm = NewReceipt()
        Try
            ' Each row holds: code box, lookup button, id to pick, name box and expected name. For
            ' the payment method the name box is T_METH itself, so the id is what it should show.
            For Each L In New String()() {({"T_ACC", "B_ACC", Acc, "T_ACC_NAME", "Bank"}), ({"T_CLA", "B_CLA", Cla, "T_CLA_NAME", "Shop"}),
                                           ({"T_EMP", "B_EMP", Emp, "T_EMP_NAME", "Eve"}), ({"T_METH", "B_METH", Pm, "T_METH", Pm})}
                C(Of TextBox)(Frm, L(0)).Text = L(2)
                Assert.Single(Drive(Sub() C(Of Button)(Frm, L(1)).PerformClick(), Ok))
                Assert.Equal({L(2), L(4)}, {C(Of TextBox)(Frm, L(0)).Text, C(Of TextBox)(Frm, L(3)).Text})
            Next
            ' The name is cleared first, so the assertion below can only pass if Enter in T_EMP
            ' filled it in again.
            C(Of TextBox)(Frm, "T_EMP_NAME").Text = ""
            Drive(Sub() Press(C(Of TextBox)(Frm, "T_EMP"), New KeyPressEventArgs(ChrW(13))))
            Assert.Equal("Eve", C(Of TextBox)(Frm, "T_EMP_NAME").Text)

            ' Add new: the lookup's add button (Yes) opens the master form; what it saves is taken.
            Dim NewCla = TestDb.NewId("K"), NewCus = TestDb.NewId("C")
            ' Yes on the lookup's dialog leads to the master form. The second handler fills in and
            ' saves a new class there, and the receipt form should take the saved id and name.
            Drive(Sub() C(Of Button)(Frm, "B_CLA").PerformClick(), Sub(f) f.DialogResult = DialogResult.Yes,
                  Sub(f)
                      Dim M = CType(f, MT.MT_CLA)
                      M.T_ID.Text = NewCla : M.T_NAME.Text = "Depot"
                      M.M_SAVE.PerformClick()
                  End Sub)
            Assert.Equal({NewCla, "Depot"}, {C(Of TextBox)(Frm, "T_CLA").Text, C(Of TextBox)(Frm, "T_CLA_NAME").Text})
            Drive(Sub() C(Of Button)(Frm, "B_CUS").PerformClick(), Sub(f) f.DialogResult = DialogResult.Yes,
                  Sub(f)
                      Dim M = CType(f, MT.MT_CUS)
                      M.T_ID.Text = NewCus : M.T_NAME.Text = "Bea" : M.C_PMT.SelectedItem = Pm : M.C_CUR.SelectedItem = Cur
                      M.M_SAVE.PerformClick()
                  End Sub)
            Assert.Equal({NewCus, "Bea", Pm}, {C(Of TextBox)(Frm, "T_CUS").Text, C(Of TextBox)(Frm, "T_CUS_NAME").Text, C(Of TextBox)(Frm, "T_METH").Text})
            ' T_CASH's second part shows the new customer's currency, Cur.
            Assert.Equal(Cur, C(Of CustomTextBox)(Frm, "T_CASH").T_2.Text)
        Finally
            Frm.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the first text part of the four total boxes in a fixed order: discount, cash, applied,
    ''' total.
    ''' </summary>
    Private Function Totals(Frm As AR_PY) As String()
        Return {"T_DISC", "T_CASH", "T_APP", "T_TOTAL_FUN"}.Select(Function(n) C(Of CustomTextBox)(Frm, n).T_1.Text).ToArray
    End Function

    <Fact> Public Sub TickTypeAndDeleteRecomputeLinesAndTotals()
        NewData()
        Dim Frm = NewReceipt(Cus), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            ' A tick applies all that is open.
            Grid(10, 0).Value = True
            ' Inv1's cash becomes its whole open 100, leaving a balance of 0.
            Assert.Equal({100.0, 0.0}, {CDbl(Grid(9, 0).Value), CDbl(Grid(6, 0).Value)})
            Type(Grid, 1, 8, "10")
            ' A discount of 10 on Inv2 leaves 250.50 − 10 = 240.50.
            Assert.Equal(240.5, CDbl(Grid(6, 1).Value))
            Type(Grid, 1, 9, "40.5")
            ' Cash of 40.50 more leaves 240.50 − 40.50 = 200.00.
            Assert.Equal(200.0, CDbl(Grid(6, 1).Value))
            ' Discount 10, cash 100 + 40.50 = 140.50, and total 10 + 140.50 = 150.50.
            Assert.Equal({"10.00", "140.50", "0.00", "150.50"}, Totals(Frm))
            ' A value put in without an edit is taken into account when Delete is pressed on it.
            Grid(9, 1).Value = 50.0
            ' Setting Value bypasses the edit, so the balance still reflects the old 40.50.
            Assert.Equal(200.0, CDbl(Grid(6, 1).Value))
            ' The current cell is still row 1, column 9 from the last Type, so Delete acts there.
            ' The recompute uses the 50: 250.50 − 10 − 50 = 190.50.
            Press(Grid, New KeyEventArgs(Keys.Delete))
            Assert.Equal(190.5, CDbl(Grid(6, 1).Value))
            ' Cash is now 100 + 50 = 150, and the total is 10 + 150 = 160.
            Assert.Equal({"10.00", "150.00", "0.00", "160.00"}, Totals(Frm))
            Grid(10, 0).Value = False
            ' Unticking Inv1 removes its 100 of cash: 150 − 100 = 50, and the total is 10 + 50 =
            ' 60.
            Assert.Equal({"10.00", "50.00", "0.00", "60.00"}, Totals(Frm))
            ' Delete in a grid with no lines has nothing to recompute.
            Frm.Close()
            ' A receipt with no customer has an empty grid. The only check is that Delete there
            ' raises nothing.
            Frm = NewReceipt()
            Press(C(Of DataGridView)(Frm, "DGV"), New KeyEventArgs(Keys.Delete))
        Finally
            Frm.Close()
        End Try
    End Sub

    ' The spread rows are saved, unticked, as the receipt's lines, and reload so.
    <Fact> Public Sub AutoPaymentSpreadsInGridOrderAndSaves()
        NewData()
        Dim Frm = NewReceipt(Cus), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            ' The first handler types 150 into the AUTOPAY dialog and presses its accept button.
            Drive(Sub() Menu(Frm, "M_AUTO").PerformClick(),
                  Sub(f)
                      CType(f, AUTOPAY).T_AMT.Text = "150"
                      CType(f.AcceptButton, Button).PerformClick()
                  End Sub)
            ' The 150 fills Inv1's 100 first, then puts the remaining 50 on Inv2, following grid
            ' order.
            Assert.Equal({100.0, 50.0}, Cells(Grid, 9).Select(Function(x) CDbl(x)).ToArray)
            ' Balances: 100 − 100 = 0 and 250.50 − 50 = 200.50.
            Assert.Equal({0.0, 200.5}, Cells(Grid, 6).Select(Function(x) CDbl(x)).ToArray)
            Assert.Equal({"0.00", "150.00", "0.00", "150.00"}, Totals(Frm))
            ' Saving raises one message, which must contain "success".
            Assert.Contains("success", Assert.Single(Drive(Sub() Menu(Frm, "M_SAVE").PerformClick())))
            Dim T_ID = C(Of TextBox)(Frm, "T_ID")
            ' The header holds cash 150, and its lines, in int_line order, are Inv1 with 100 and
            ' Inv2 with 50.
            Assert.Equal("150 " & Inv1 & " 100," & Inv2 & " 50", TestDb.Scalar("SELECT CONCAT(T.dou_amt, ' ', GROUP_CONCAT(CONCAT_WS(' ', D.var_num, D.dou_amt) ORDER BY D.int_line)) " &
                                                                   "FROM ame_ar_py T JOIN ame_ar_py_det D ON D.var_id = T.var_id WHERE T.var_id = @p0", T_ID.Text))
            ' Enter in T_ID reloads the saved receipt with no dialog.
            Assert.Empty(Drive(Sub() Press(T_ID, New KeyPressEventArgs(ChrW(13)))))
            Assert.Equal({100.0, 50.0}, Cells(Grid, 9).Select(Function(x) CDbl(x)).ToArray)
            Assert.Equal({"0.00", "150.00", "0.00", "150.00"}, Totals(Frm))
        Finally
            Frm.Close()
        End Try
    End Sub
    <Fact> Public Sub SaveInsertsWithANumberAndASecondSaveUpdates()
        NewData()
        Dim Frm = NewReceipt(Cus), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            Grid(10, 0).Value = True
            Type(Grid, 1, 9, "50")
            ' Drive's result holds the texts of the dialogs raised during the save.
            Dim Texts = Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
            Dim Id = C(Of TextBox)(Frm, "T_ID").Text
            Assert.Equal({"Test: The receipt '" & Id & "' has been saved successfully."}, Texts)
            ' A new receipt gets its number on save: the PY prefix followed by six digits.
            Assert.Matches("^PY\d{6}$", Id)
            Assert.Equal("Open", C(Of Label)(Frm, "L_STATUS").Text)
            ' Cash 150 at 4 is 600 at home; the invoices it settles are 100 at 4.1 and 50 at 4.2.
            Assert.Equal(Cus & " " & Cur & " PY 150 4 600 620", TestDb.Scalar("SELECT CONCAT_WS(' ', var_cusid, var_cur, var_prefix, dou_amt, dou_rate, dou_funamt, dou_funar) FROM ame_ar_py WHERE var_id = @p0", Id))
            ' Each line's home amount uses the receipt's rate of 4: 100 × 4 = 400 and 50 × 4 =
            ' 200.
            Assert.Equal(Inv1 & " 100 400," & Inv2 & " 50 200", TestDb.Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', var_num, dou_amt, dou_funamt) ORDER BY int_line) FROM ame_ar_py_det WHERE var_id = @p0", Id))

            C(Of TextBox)(Frm, "T_REM").Text = "second"
            Type(Grid, 1, 9, "60")
            Texts = Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
            ' The second save updates the same id rather than inserting a new receipt.
            Assert.Equal({"Test: The receipt '" & Id & "' has been updated successfully."}, Texts)
            ' The new total is 100 + 60 = 160.
            Assert.Equal("second 160", TestDb.Scalar("SELECT CONCAT_WS(' ', var_desc, dou_amt) FROM ame_ar_py WHERE var_id = @p0", Id))
            Assert.Equal(Inv1 & " 100," & Inv2 & " 60", TestDb.Scalar("SELECT GROUP_CONCAT(CONCAT_WS(' ', var_num, dou_amt) ORDER BY int_line) FROM ame_ar_py_det WHERE var_id = @p0", Id))
            ' One log row per save, in int_id order: the insert, then the update.
            Assert.Equal("Add,Edit", TestDb.Scalar("SELECT GROUP_CONCAT(var_action ORDER BY int_id) FROM ame_sys_log WHERE var_docid = @p0", Id))
        Finally
            Frm.Close()
        End Try
    End Sub
    ' A saved Open receipt of Cus settling Inv with discount 5 and cash Cash.
    Private Function SavedReceipt(Inv As String, Cash As Double) As String
        Dim Id = TestDb.NewId("PY")
        ' Net is cash plus the discount of 5. The account is copied from the CASH-RCP default, so
        ' the receipt refers to an existing account.
        TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, var_accid, var_cur, var_prefix, dat_date, dou_rate, dou_disc, dou_amt, dou_net) " &
                    "SELECT @p0, 'Apply to Sale Invoice', @p1, var_accid, @p2, 'PY', '2024-02-01', 4, 5, @p3, @p3 + 5 FROM ame_sys_def_acc WHERE var_id = 'CASH-RCP'", Id, Cus, Cur, Cash)
        TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, var_desc, dou_disc, dou_amt) VALUES (@p0, 1, @p1, 'paid', 5, @p2)", Id, Inv, Cash)
        Return Id
    End Function

    <Fact> Public Sub FindAndMoveShowASavedReceipt()
        NewData()
        ' R1 fully settles Inv1 (5 + 95 = 100). R2 pays 50 of Inv2 and leaves the rest open.
        Dim R1 = SavedReceipt(Inv1, 95), R2 = SavedReceipt(Inv2, 50)
        Dim Frm = NewReceipt(), Grid = C(Of DataGridView)(Frm, "DGV"), T_ID = C(Of TextBox)(Frm, "T_ID")
        Try
            T_ID.Text = R1
            Assert.Single(Drive(Sub() C(Of Button)(Frm, "B_ID").PerformClick(), Ok))
            Assert.Equal({R1, Cus, "Ann", "Open", "2024-02-01"}, {T_ID.Text, C(Of TextBox)(Frm, "T_CUS").Text, C(Of TextBox)(Frm, "T_CUS_NAME").Text,
                         C(Of Label)(Frm, "L_STATUS").Text, C(Of DateTimePicker)(Frm, "D_DATE").Value.ToString("yyyy-MM-dd")})
            ' Amount 100, balance 0, discount 5 and cash 95. The loaded line is not ticked.
            Assert.Equal({Inv1, "100.00", "0.00", "paid", "5.00", "95.00", "False"}, {0, 5, 6, 7, 8, 9, 10}.Select(Function(i) CStr(Grid(i, 0).FormattedValue)).ToArray)
            ' The total is 5 + 95 = 100.
            Assert.Equal({"5.00", "95.00", "0.00", "100.00"}, Totals(Frm))
            Assert.True(Menu(Frm, "M_DELETE").Enabled)

            T_ID.Text = R2
            Assert.Empty(Drive(Sub() Press(T_ID, New KeyPressEventArgs(ChrW(13))), Ok))
            ' A part payment shows the cash as saved.
            Assert.Equal({R2, Inv2, "50.00"}, {T_ID.Text, Grid(0, 0).Value, CStr(Grid(9, 0).FormattedValue)})
            ' The moves go over every receipt (others' may be of other types): only the id shown is checked.
            Dim Near = Function(Sql As String) CStr(TestDb.Scalar(Sql, R2))
            ' Each expectation follows from where the previous move left off. Previous from R2 is
            ' the largest smaller id, or R2 itself if none is smaller. First is the smallest id,
            ' Next is the one after the smallest, and Last is the largest. Ids compare as strings.
            Dim Moves = {("B_P", Near("SELECT COALESCE(MAX(var_id), @p0) FROM ame_ar_py WHERE var_id < @p0")),
                         ("B_F", Near("SELECT MIN(var_id) FROM ame_ar_py")), ("B_N", Near("SELECT MIN(var_id) FROM ame_ar_py WHERE var_id > (SELECT MIN(var_id) FROM ame_ar_py)")),
                         ("B_L", Near("SELECT MAX(var_id) FROM ame_ar_py"))}
            For Each M In Moves
                Drive(Sub() C(Of Button)(Frm, M.Item1).PerformClick(), Ok)
                ' The button name is prefixed to both sides so that a failed assertion shows which
                ' move was wrong.
                Assert.Equal(M.Item1 & M.Item2, M.Item1 & T_ID.Text)
            Next
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub DeleteMakesAnOpenReceiptDeleted()
        NewData()
        Dim Id = SavedReceipt(Inv1, 95)
        Dim Frm = NewReceipt(), Grid = C(Of DataGridView)(Frm, "DGV")
        Try
            C(Of TextBox)(Frm, "T_ID").Text = Id
            Drive(Sub() C(Of Button)(Frm, "B_ID").PerformClick(), Ok)
            Assert.Equal(1, Grid.RowCount)
            ' Yes answers the confirmation, and Ok answers the message that follows.
            Dim Texts = Drive(Sub() Menu(Frm, "M_DELETE").PerformClick(), Sub(f) f.DialogResult = DialogResult.Yes, Ok)
            Assert.Equal({"Test: Are you sure you want to delete receipt '" & Id & "'?", "Test: The receipt '" & Id & "' has been deleted successfully."}, Texts)
            ' Delete keeps the row and sets its status to Deleted.
            Assert.Equal("Deleted", TestDb.Scalar("SELECT var_status FROM ame_ar_py WHERE var_id = @p0", Id))
            Assert.Equal({Id, "Deleted"}, {C(Of TextBox)(Frm, "T_ID").Text, C(Of Label)(Frm, "L_STATUS").Text})
            ' After deletion the id stays on screen, while the lines and totals are cleared and
            ' Delete is disabled.
            Assert.Equal(0, Grid.RowCount)
            Assert.Equal({"0.00", "0.00", "0.00", "0.00"}, Totals(Frm))
            Assert.False(Menu(Frm, "M_DELETE").Enabled)
            Assert.Equal("Delete", TestDb.Scalar("SELECT GROUP_CONCAT(var_action) FROM ame_sys_log WHERE var_docid = @p0", Id))
        Finally
            Frm.Close()
        End Try
    End Sub
    <Fact> Public Sub SaveRefusals()
        NewData()
        Dim Cus2 = TestDb.NewId("C")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_cur) VALUES (@p0, 'Bob', @p1)", Cus2, Cur)
        Dim Frm = NewReceipt(), Grid = C(Of DataGridView)(Frm, "DGV"), T_CUS = C(Of TextBox)(Frm, "T_CUS"), T_ACC = C(Of TextBox)(Frm, "T_ACC")
        ' A save counts as refused when it raises exactly one message that contains Text.
        Dim Refused = Function(Text As String)
                          Dim Texts = Drive(Sub() Menu(Frm, "M_SAVE").PerformClick(), Ok)
                          Return Texts.Count = 1 AndAlso Texts(0).Contains(Text)
                      End Function
        Try
            ' With no customer chosen, the customer check refuses the save first.
            Assert.True(Refused("Invalid Customer"))
            T_CUS.Text = Cus
            Drive(Sub() C(Of Button)(Frm, "B_CUS").PerformClick(), Ok)
            Grid(10, 0).Value = True
            Dim Acc = T_ACC.Text
            T_ACC.Text = "NOPE"
            Assert.True(Refused("Invalid Account"))
            T_ACC.Text = Acc
            T_CUS.Text = Cus2
            ' Cus2 has no invoice Inv1, so the line that is still in the grid is refused.
            Assert.True(Refused("not exist invoice: '" & Inv1 & "'"))
            T_CUS.Text = Cus
            Grid(10, 0).Value = False
            ' With nothing ticked the receipt is worth 0.00, and the save is refused.
            Assert.True(Refused("0.00 value"))
            Grid(10, 0).Value = True
            ' Inv2's 250.50 ticked, its cash typed up to 300.
            Grid(10, 1).Value = True
            Type(Grid, 1, 9, "300")
            ' Cash of 300 on Inv2 exceeds its 250.50 balance.
            Assert.True(Refused("bigger than the balance"))
            ' COUNT comes back as a Long. None of the refused saves stored a receipt for Cus.
            Assert.Equal(0L, TestDb.Scalar("SELECT COUNT(*) FROM ame_ar_py WHERE var_cusid = @p0", Cus))
        Finally
            Frm.Close()
        End Try
    End Sub
End Class
