Imports CustomClass
Imports Xunit

' The windows as the program opens them: SYSMAIN's menu, and the sale documents (AR_IN, AR_RET, AR_CN) with the
' windows an invoice opens.
Public Class WindowTests
    ' A control of a window by name (the designers' fields are Friend).
    Private Function Ctl(Frm As Form, Name As String) As Control
        ' Find searches nested controls too, and Single throws when the name matches no control or
        ' more than one, so a renamed or duplicated control fails the test here rather than at a
        ' later assertion.
        Return Frm.Controls.Find(Name, True).Single
    End Function

    ' A customer, and document Id of table Tbl (ame_ar_in, ame_ar_ret, ame_ar_cn) with two lines.
    Private Function NewDoc(Tbl As String, Id As String) As String
        ' Each document gets its own fresh customer, returned so that callers can compare it with
        ' the window's T_CUS.
        Dim Cus = TestDb.NewId("C")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name, var_cur) VALUES (@p0, 'Customer', 'USD')", Cus)
        ' The header amounts fit together: 1000 gross less a 10.5 discount leaves the 989.5 net
        ' that the invoice and payment history tests expect as "989.50".
        TestDb.Exec("INSERT INTO " & Tbl & " (var_id, var_cusid, var_ref, var_cur, dat_date, dou_amt, dou_disc, dou_net) " &
                    "VALUES (@p0, @p1, 'REF-1', 'USD', '2024-03-05', 1000, 10.5, 989.5)", Id, Cus)
        ' The lines are 3 × 200 = 600 and 2 × 200 = 400, summing to the header's 1000; quantity
        ' plus dou_foc gives 3 + 1 and 2 + 0, the 6 sold that the shipment history shows.
        TestDb.Exec("INSERT INTO " & Tbl & "_det (var_id, int_poline, var_itemid, dou_qty, dou_foc, dou_price, dou_amt) " &
                    "VALUES (@p0, 1, 'IT-A', 3, 1, 200, 600), (@p0, 2, 'IT-B', 2, 0, 200, 400)", Id)
        Return Cus
    End Function

    ' Opens Frm as AR_PY and AR_SM_HIS open the document windows: child of F, slot set, then B_N.
    Private Function ShowDoc(Of T As {Lib2.AR_IN, New})(Tbl As String, Slot As Integer, Id As String) As T
        Dim Frm As New T
        ' The window is shown as an MDI child of F before its slot is set and B_N is clicked,
        ' matching the order the callers use.
        Frm.MdiParent = CustomModule.F
        Frm.Show()
        CustomModule.ARR_INDEX(Slot) = CustomModule.INDEX_NUM(Tbl, Id, "")
        ' Answer counts the modal windows the job opened, so 0 means loading the document raised
        ' no message box.
        Assert.Equal(0, TestDb.Answer(Sub() Frm.B_N.PerformClick(), DialogResult.OK))
        Return Frm
    End Function

    <Fact> Public Sub MenuOpensReceiptAndShipment()
        TestDb.Init()
        Dim M As New SYSMAIN.MAIN
        Dim Old = CustomModule.F
        ' F is swapped to the main window so that the menu's windows open as its MDI children; the
        ' Finally restores the test form so later tests do not use a closed window.
        CustomModule.F = M
        M.Show()
        Try
            Dim AR = CType(M.MainMenuStrip.Items(0), ToolStripMenuItem)
            For Each P In {"AR_PY", "AR_SM"}
                Dim Item = AR.DropDownItems("M_" & P)
                ' The OK answer is only a fallback; the expected count of 0 means opening a window
                ' must raise no message.
                Assert.Equal(0, TestDb.Answer(Sub() Item.PerformClick(), DialogResult.OK))
                ' A second click shows the window already open.
                Assert.Equal(0, TestDb.Answer(Sub() Item.PerformClick(), DialogResult.OK))
                ' Single fails if either click added a second window with this name.
                Assert.Single(M.MdiChildren.Where(Function(x) x.Name = P))
            Next
            ' The receipt types come from the database.
            Dim Types = CType(Ctl(M.MdiChildren.Single(Function(x) x.Name = "AR_PY"), "C_TYPE"), ComboBox)
            ' The expected order is the order the combo box lists the rows it loaded.
            Assert.Equal({"Apply to Sale Invoice", "Apply to GL Account", "Prepayment"}, Types.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray)
        Finally
            M.Close()
            CustomModule.F = Old
        End Try
    End Sub

    <Fact> Public Sub MenuOpensReturnAndItsShipmentHistory()
        TestDb.Init()
        Dim Ret = TestDb.NewId("RT"), Sm = TestDb.NewId("SM"), Cus = NewDoc("ame_ar_ret", Ret)
        TestDb.Exec("INSERT INTO ame_ar_sm (var_id, var_type, var_cusid) VALUES (@p0, 'AR-RET', @p1)", Sm, Cus)
        TestDb.Exec("INSERT INTO ame_ar_sm_det (var_id, int_line, var_itemid, var_poid, int_poline, dou_qty) VALUES (@p0, 1, 'IT-A', @p1, 1, 2)", Sm, Ret)
        Dim M As New SYSMAIN.MAIN
        Dim Old = CustomModule.F
        CustomModule.F = M
        M.Show()
        Try
            Assert.Equal(0, TestDb.Answer(Sub() CType(M.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems("M_AR_RET").PerformClick(), DialogResult.OK))
            Dim Frm As Lib2.AR_IN = CustomModule.GetChild("AR_RET", "AR_RET")
            CustomModule.ARR_INDEX(CustomModule.FrmRep.AR_RET) = CustomModule.INDEX_NUM("ame_ar_ret", Ret, "")
            Assert.Equal(0, TestDb.Answer(Sub() Frm.B_N.PerformClick(), DialogResult.OK))
            Assert.Equal(Ret, Frm.T_ID.Text)
            ' The history lists the return's shipment; a double-click on it opens the shipment in AR_SM.
            Dim Listed As String = Nothing
            ' Drive fails the test if the history window is still open once the act has finished,
            ' so the double-click handler must also close it.
            TestDb.Drive(Sub() Frm.MainMenuStrip.Items("M_SM_HIS").PerformClick(),
                         Sub(W)
                             Dim G = CType(Ctl(W, "DGV2"), DataGridView)
                             ' Listed is written inside the act, from the window's own loop, and
                             ' checked only after Drive returns.
                             Listed = CStr(G.Rows(0).Cells(0).Value)
                             G.CurrentCell = G.Rows(0).Cells(0)
                             ' The handler is called directly, with the current cell set to the
                             ' same row 0 and column 0 that the event arguments name.
                             CType(W, Lib2.AR_SM_HIS).DGV_CellDoubleClick(G, New DataGridViewCellEventArgs(0, 0))
                         End Sub)
            Assert.Equal(Sm, Listed)
            ' The shipment window that the double-click opened must show the listed shipment.
            Assert.Equal(Sm, Ctl(CustomModule.GetChild("AR_SM", "AR_SM"), "T_ID").Text)
        Finally
            M.Close()
            CustomModule.F = Old
        End Try
    End Sub

    <Fact> Public Sub InvoiceShowsHeaderAndLines()
        TestDb.Init()
        Dim Id = TestDb.NewId("IN"), Cus = NewDoc("ame_ar_in", Id)
        Dim Frm = ShowDoc(Of Lib2.AR_IN)("ame_ar_in", 14, Id)
        Try
            Assert.Equal(Id, Frm.T_ID.Text)
            Assert.Equal(Cus, Ctl(Frm, "T_CUS").Text)
            Assert.Equal("Open", Ctl(Frm, "L_STATUS").Text)
            ' The stored net of 989.5 is shown with two decimals.
            Assert.Equal("989.50", Ctl(Frm, "T_NET").Text)
            Dim Lines = CType(Ctl(Frm, "DGV"), DataGridView)
            Assert.Equal({"IT-A", "IT-B"}, Lines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Item Id").Value)).ToArray)
            Assert.Equal("600.00", Lines.Rows(0).Cells("Amount").FormattedValue)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub ReturnAndCreditNoteShowTheirOwnTables()
        TestDb.Init()
        Dim Ret = TestDb.NewId("RT"), Cn = TestDb.NewId("CN")
        NewDoc("ame_ar_ret", Ret)
        NewDoc("ame_ar_cn", Cn)
        ' Both forms derive from AR_IN, which ShowDoc requires, so one loop checks the return in
        ' slot 17 and the credit note in slot 18.
        For Each Frm As Lib2.AR_IN In {ShowDoc(Of Lib2.AR_RET)("ame_ar_ret", 17, Ret), ShowDoc(Of Lib2.AR_CN)("ame_ar_cn", 18, Cn)}
            Try
                Assert.Equal(If(TypeOf Frm Is Lib2.AR_RET, Ret, Cn), Frm.T_ID.Text)
                Assert.Equal(2, CType(Ctl(Frm, "DGV"), DataGridView).RowCount)
                ' Receipts are made and listed for invoices only.
                Assert.False(Frm.MainMenuStrip.Items("M_PY").Visible)
            Finally
                Frm.Close()
            End Try
        Next
    End Sub

    <Fact> Public Sub InvoiceOpensItsHistories()
        TestDb.Init()
        Dim Id = TestDb.NewId("IN")
        NewDoc("ame_ar_in", Id)
        Dim Frm = ShowDoc(Of Lib2.AR_IN)("ame_ar_in", 14, Id)
        Try
            ' The shipment history lists the invoice's lines: 4 + 2 sold, none shipped.
            TestDb.Answer(Sub() Frm.MainMenuStrip.Items("M_SM_HIS").PerformClick(), DialogResult.Cancel)
            Assert.StartsWith("Shipment History", TestDb.LastShown)
            Assert.Contains(Id, TestDb.LastShown)
            ' This is the 6 sold that NewDoc's two lines add up to.
            Assert.Contains("6.00", TestDb.LastShown)
            Assert.Contains("Unshipped", TestDb.LastShown)
            ' The payment history shows the invoice with its amount (its list comes from AME_PRO_LOAD_PY_HIS).
            TestDb.Answer(Sub() Frm.MainMenuStrip.Items("M_PY_HIS").PerformClick(), DialogResult.Cancel)
            Assert.StartsWith("Paid History", TestDb.LastShown)
            Assert.Contains(Id, TestDb.LastShown)
            ' The invoice's net amount from NewDoc appears in the paid history.
            Assert.Contains("989.50", TestDb.LastShown)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub InvoiceStartsAReceipt()
        TestDb.Init()
        Dim Id = TestDb.NewId("IN"), Cus = NewDoc("ame_ar_in", Id)
        Dim Frm = ShowDoc(Of Lib2.AR_IN)("ame_ar_in", 14, Id)
        Try
            Dim n = TestDb.Answer(Sub() Frm.MainMenuStrip.Items("M_PY").PerformClick(), DialogResult.OK)
            ' The receipt window must open as a non-modal child, so any modal window counts as a
            ' failure, and the message shows its text.
            Assert.True(n = 0, TestDb.LastShown)
            Dim PY = CustomModule.GetChild("AR_PY", "AR_PY")
            Assert.Equal("***NEW***", Ctl(PY, "T_ID").Text)
            Assert.Equal(Cus, Ctl(PY, "T_CUS").Text)
            ' The invoice's line is ticked.
            Dim Row = CType(Ctl(PY, "DGV"), DataGridView).Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = Id)
            ' Column 10 holds the tick that marks the invoice for the new receipt.
            Assert.True(CBool(Row.Cells(10).Value))
            PY.Close()
        Finally
            Frm.Close()
        End Try
    End Sub
End Class
