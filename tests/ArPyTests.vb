Imports System.Reflection
Imports CustomClass
Imports Lib2
Imports Xunit

' Receive Payment (AR_PY), part 1: a new receipt, lookups, amounts, auto payment, save, find and delete, through AR_PY
' as SYSMAIN's "Receive Payment" creates it.
Public Class ArPyTests
    Private Cus, Inv1, Inv2, Cur As String
    Private ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK

    ' A customer in a foreign currency Cur (4 home units on the day) paying by method "PM", with invoices Inv1 (100, rate
    ' 4.1) and Inv2 (250.50, rate 4.2); the default receipt account CASH-RCP exists.
    Private Sub NewData()
        TestDb.Init()
        Cus = TestDb.NewId("C") : Inv1 = TestDb.NewId("IN") : Inv2 = TestDb.NewId("IN") : Cur = TestDb.NewId("X")
        TestDb.Exec("INSERT INTO ame_mt_cur (var_id, var_name, int_decamt, int_decrate) VALUES (@p0, 'Test', 2, 4)", Cur)
        TestDb.Exec("INSERT INTO ame_mt_exc_rat VALUES (@p0, 'AR', '2000-01-01', 4)", Cur)
        TestDb.Exec("INSERT IGNORE INTO ame_mt_pmt_meth (var_id, var_name) VALUES ('PM', 'Cheque')")
        TestDb.Exec("INSERT IGNORE INTO ame_mt_acc (var_id, var_name) SELECT var_accid, 'Cash' FROM ame_sys_def_acc WHERE var_id = 'CASH-RCP'")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_pmttype, var_cur) VALUES (@p0, 'Ann', 'PM', @p1)", Cus, Cur)
        TestDb.Exec("INSERT INTO ame_ar_in (var_id, var_cusid, var_cur, dou_rate, dat_date, dou_amt, dou_net, var_desc) VALUES " &
                    "(@p0, @p2, @p3, 4.1, '2024-01-05', 100, 100, 'first'), (@p1, @p2, @p3, 4.2, '2024-01-06', 250.5, 250.5, 'second')", Inv1, Inv2, Cus, Cur)
    End Sub

    Private Function C(Of T As Control)(Frm As Control, Name As String) As T
        Return CType(Frm.Controls.Find(Name, True).Single, T)
    End Function

    Private Function Menu(Frm As AR_PY, Name As String) As ToolStripItem
        Return Frm.MAIN.Items.Find(Name, True).Single
    End Function

    ' A key pressed in Ctl (KeyDown for a key code, KeyPress for a character), as Windows Forms raises it.
    Private Sub Press(Ctl As Control, Args As EventArgs)
        GetType(Control).GetMethod(If(TypeOf Args Is KeyEventArgs, "OnKeyDown", "OnKeyPress"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl, {Args})
    End Sub

    ' Types Text into the grid's cell as the user does.
    Private Sub Type(Grid As DataGridView, Row As Integer, Col As Integer, Text As String)
        Grid.CurrentCell = Grid(Col, Row)
        Grid.BeginEdit(True)
        Grid.EditingControl.Text = Text
        Grid.EndEdit()
    End Sub

    ' Runs Job; the modal windows it opens go in turn to Acts (the last repeats). Returns their captions and texts.
    Private Function Drive(Job As Action, ParamArray Acts() As Action(Of Form)) As List(Of String)
        Dim Known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)), Texts As New List(Of String)
        Using T As New Timer With {.Interval = 50}
            AddHandler T.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso Known.Add(x)).ToList
                                       Texts.Add(f.Text & ": " & f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f))
                                       Dim Act = Acts(Math.Min(Texts.Count - 1, Acts.Length - 1))
                                       f.BeginInvoke(Sub() Act(f))
                                   Next
                               End Sub
            T.Start()
            Job()
        End Using
        Return Texts
    End Function

    ' A new receipt in AR_PY opened as SYSMAIN opens it; with Customer, picked through B_CUS.
    Private Function NewReceipt(Optional Customer As String = Nothing) As AR_PY
        Dim Frm As New AR_PY With {.MdiParent = CustomModule.F}
        Frm.Show()
        Menu(Frm, "M_NEW").PerformClick()
        If Customer IsNot Nothing Then
            C(Of TextBox)(Frm, "T_CUS").Text = Customer
            Assert.Single(Drive(Sub() C(Of Button)(Frm, "B_CUS").PerformClick(), Ok))
        End If
        Return Frm
    End Function

    Private Function Cells(Grid As DataGridView, Col As Integer) As Object()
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
            Assert.Equal({"Ann", "PM"}, {C(Of TextBox)(Frm, "T_CUS_NAME").Text, C(Of TextBox)(Frm, "T_METH").Text})
            Assert.Equal("Exchange Rate : 1 " & Cur & " = 4 USD", C(Of Label)(Frm, "L_RATE").Text)
            Assert.Equal({Inv1, Inv2}, Cells(Grid, 0))
            Assert.Equal({"4.1", "100.00", "100.00", "first", "0.00", "0.00", "False"},
                         {1, 3, 5, 7, 8, 9, 10}.Select(Function(i) CStr(Grid(i, 0).FormattedValue)).ToArray)
            ' An invoice paid in part by another receipt shows what is left.
            TestDb.Exec("INSERT INTO ame_ar_py (var_id, var_type, var_cusid, dat_date) VALUES (@p0, 'Apply to Sale Invoice', @p1, NOW())", TestDb.NewId("PY"), Cus)
            TestDb.Exec("INSERT INTO ame_ar_py_det (var_id, int_line, var_num, dou_disc, dou_amt) SELECT var_id, 1, @p1, 5, 45 FROM ame_ar_py WHERE var_cusid = @p0", Cus, Inv2)
            Menu(Frm, "M_NEW").PerformClick()
            C(Of TextBox)(Frm, "T_CUS").Text = Cus
            Assert.Empty(Drive(Sub() Press(C(Of TextBox)(Frm, "T_CUS"), New KeyPressEventArgs(ChrW(13))), Ok))
            Assert.Equal("Ann", C(Of TextBox)(Frm, "T_CUS_NAME").Text)
            Assert.Equal(200.5, CDbl(Grid(5, 1).Value))
            Assert.Empty(Frm.Controls.Find("SHOW", False))
        Finally
            Frm.Close()
        End Try
    End Sub
    <Fact> Public Sub AccountClassEmployeeMethodLookupsAndAddNew()
        NewData()
        Dim Acc = TestDb.NewId("A"), Cla = TestDb.NewId("K"), Emp = TestDb.NewId("E"), Pm = TestDb.NewId("PM")
        TestDb.Exec("INSERT INTO ame_mt_acc (var_id, var_name) VALUES (@p0, 'Bank')", Acc)
        TestDb.Exec("INSERT INTO ame_mt_cla (var_id, var_name) VALUES (@p0, 'Shop')", Cla)
        TestDb.Exec("INSERT INTO ame_mt_emp (var_id, var_name) VALUES (@p0, 'Eve')", Emp)
        TestDb.Exec("INSERT INTO ame_mt_pmt_meth (var_id, var_name) VALUES (@p0, 'Card')", Pm)
        Dim Frm = NewReceipt()
        Try
            For Each L In New String()() {({"T_ACC", "B_ACC", Acc, "T_ACC_NAME", "Bank"}), ({"T_CLA", "B_CLA", Cla, "T_CLA_NAME", "Shop"}),
                                           ({"T_EMP", "B_EMP", Emp, "T_EMP_NAME", "Eve"}), ({"T_METH", "B_METH", Pm, "T_METH", Pm})}
                C(Of TextBox)(Frm, L(0)).Text = L(2)
                Assert.Single(Drive(Sub() C(Of Button)(Frm, L(1)).PerformClick(), Ok))
                Assert.Equal({L(2), L(4)}, {C(Of TextBox)(Frm, L(0)).Text, C(Of TextBox)(Frm, L(3)).Text})
            Next
            C(Of TextBox)(Frm, "T_EMP_NAME").Text = ""
            Press(C(Of TextBox)(Frm, "T_EMP"), New KeyPressEventArgs(ChrW(13)))
            Assert.Equal("Eve", C(Of TextBox)(Frm, "T_EMP_NAME").Text)

            ' Add new: the lookup's add button (Yes) opens the master form; what it saves is taken.
            Dim NewCla = TestDb.NewId("K"), NewCus = TestDb.NewId("C")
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
            Assert.Equal(Cur, C(Of CustomTextBox)(Frm, "T_CASH").T_2.Text)
        Finally
            Frm.Close()
        End Try
    End Sub
End Class
