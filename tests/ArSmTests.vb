Imports CustomClass
Imports Xunit

' The sales shipment (AR_SM) as SYSMAIN's "Sales Shipment" opens it, and the shipment history (AR_SM_HIS) as the
' invoice opens it, on a customer, a sales person and an invoice of two lines that each test inserts.
Public Class ArSmTests
    ''' <summary>
    ''' Open draws these ids afresh on each call, and every helper reads them, so Open must run
    ''' first in each test.
    ''' </summary>
    Private Cus, Emp, Inv As String

    ' Invoice Inv of customer Cus: line 1 sells 10 + 2 FOC of IT-A, line 2 sells 5 of IT-B. A shipment window.
    Private Function Open() As Lib2.AR_SM
        TestDb.Init()
        Cus = TestDb.NewId("C") : Emp = TestDb.NewId("E") : Inv = TestDb.NewId("IN")
        TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name) VALUES (@p0, 'Ship Customer')", Cus)
        TestDb.Exec("INSERT INTO ame_mt_emp (var_id, var_name, tin_rep) VALUES (@p0, 'Driver', 1)", Emp)
        TestDb.Exec("INSERT INTO ame_ar_in (var_id, var_cusid) VALUES (@p0, @p1)", Inv, Cus)
        ' The invoice sells 10 + 2 + 5 = 17 units in all. HistoryFromInvoice expects that 17 as
        ' the sold figure.
        TestDb.Exec("INSERT INTO ame_ar_in_det (var_id, int_poline, var_itemid, var_locid, var_uomid, dou_qty, dou_foc) " &
                    "VALUES (@p0, 1, 'IT-A', 'WH', 'PCS', 10, 2), (@p0, 2, 'IT-B', 'WH', 'BOX', 5, 0)", Inv)
        Dim Frm As New Lib2.AR_SM With {.MdiParent = CustomModule.F}
        Frm.Show()
        Return Frm
    End Function

    ''' <summary>
    ''' The search is recursive. Single throws if the control is missing or duplicated.
    ''' </summary>
    Private Function Ctl(Frm As Form, Name As String) As Control
        Return Frm.Controls.Find(Name, True).Single
    End Function

    ' Clicks menu item Name; the windows it opens go to Acts (TestDb.Drive). Returns their texts.
    Private Function Click(Frm As Lib2.AR_SM, Name As String, ParamArray Acts() As Action(Of Form)) As List(Of String)
        ' Only items placed directly on Frm.MAIN are reached by name. Acts go to Drive in the
        ' order the windows appear.
        Return Drive(Sub() Frm.MAIN.Items(Name).PerformClick(), Acts)
    End Function

    Private Shared ReadOnly Ok As Action(Of Form) = Sub(W) W.DialogResult = DialogResult.OK

    ' New, customer and delivery person typed, the invoice picked in Select Documents.
    Private Sub NewWithInvoice(Frm As Lib2.AR_SM)
        Click(Frm, "M_NEW", Ok)
        Ctl(Frm, "T_CUS").Text = Cus : Ctl(Frm, "T_EMP").Text = Emp
        ' In SYS_GEN, the row whose column 1 equals Inv gets its column 0 tick. Single fails if
        ' the invoice is listed zero times or twice.
        Click(Frm, "M_GEN", Sub(W)
                                Dim G = CType(W, SYS_GEN)
                                G.DGV.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(1).Value) = Inv).Cells(0).Value = True
                                W.DialogResult = DialogResult.OK
                            End Sub)
    End Sub

    ' A shipment saved under a typed number, shipping line 1 of the invoice in full (10 + 2 FOC).
    Private Function Saved(Frm As Lib2.AR_SM) As String
        NewWithInvoice(Frm)
        Tick(Frm, 0)
        Dim Id = TestDb.NewId("SM")
        ' The number is typed before saving, so it is chosen here. SaveThenUpdate instead lets the
        ' save generate it.
        Ctl(Frm, "T_ID").Text = Id
        Click(Frm, "M_SAVE", Ok)
        Return Id
    End Function

    ' Ticks (or unticks) line I as a click does: the tick cell becomes current, then takes the value.
    Private Sub Tick(Frm As Lib2.AR_SM, I As Integer, Optional Value As Boolean = True)
        ' Column 11 is the tick column of the 14 that AR_SM's grid has.
        Frm.DGV.CurrentCell = Frm.DGV.Rows(I).Cells(11)
        Frm.DGV.CurrentCell.Value = Value
    End Sub

    Private Function Status(Sql As String) As String
        ' The invoice id is passed as @p0, so each query must filter on @p0.
        Return CStr(TestDb.Scalar(Sql, Inv))
    End Function

    <Fact> Public Sub NewShipmentIsBlank()
        Dim Frm = Open()
        Try
            ' T_REF is filled first so the test can show that M_NEW clears it.
            Ctl(Frm, "T_REF").Text = "old"
            Click(Frm, "M_NEW", Ok)
            Assert.Equal("***NEW***", Ctl(Frm, "T_ID").Text)
            Assert.Equal("AR-IN", Ctl(Frm, "C_TYPE").Text)
            Assert.Equal("", Ctl(Frm, "T_REF").Text)
            Assert.Equal(14, Frm.DGV.ColumnCount)
            ' Columns 12 and 13 carry the source document and line. These are the names the
            ' shipment's rows are matched by.
            Assert.Equal({"Num", "Line"}, {Frm.DGV.Columns(12).Name, Frm.DGV.Columns(13).Name})
            Assert.True(Frm.MAIN.Items("M_SAVE").Enabled)
            Assert.False(Frm.MAIN.Items("M_DELETE").Enabled)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub LookupsAndAddNew()
        Dim Frm = Open()
        Try
            Click(Frm, "M_NEW", Ok)
            ' Enter in T_CUS with the customer's id: the one row is taken at once.
            Ctl(Frm, "T_CUS").Text = Cus
            ' The KeyPress handler is called with Enter (Chr 13) inside Drive, so any window it
            ' raises is handled.
            Drive(Sub() Frm.TextBox_KeyPress(Ctl(Frm, "T_CUS"), New KeyPressEventArgs(Chr(13))))
            Assert.Equal("Ship Customer", Ctl(Frm, "T_CUS_NAME").Text)
            ' B_EMP's list picks the employee.
            Ctl(Frm, "T_EMP").Text = Emp
            Drive(Sub() CType(Ctl(Frm, "B_EMP"), Button).PerformClick(), Ok)
            Assert.Equal("Driver", Ctl(Frm, "T_EMP_NAME").Text)
            ' "Add new" employee: saved as a sales person and taken.
            Dim NewEmp = TestDb.NewId("E")
            ' The first window is answered Yes, which leads to the employee form. There an id and
            ' name are typed and saved, and the new employee is then taken into T_EMP.
            Drive(Sub() CType(Ctl(Frm, "B_EMP"), Button).PerformClick(), Sub(W) W.DialogResult = DialogResult.Yes,
                  Sub(W)
                      Dim E = CType(W, MT.MT_EMP)
                      E.T_ID.Text = NewEmp : E.T_NAME.Text = "New Driver" : E.M_SAVE.PerformClick()
                  End Sub)
            Assert.Equal(NewEmp, Ctl(Frm, "T_EMP").Text)
            ' tin_rep = 1 shows that the employee added from here is saved as a sales person.
            Assert.Equal(1, CInt(TestDb.Scalar("SELECT tin_rep FROM ame_mt_emp WHERE var_id = @p0", NewEmp)))
            ' "Add new" ship address twice: numbered 1 and 2 for the customer, the second made default alone.
            For Each Name In {"Main", "Dock"}
                Drive(Sub() CType(Ctl(Frm, "B_SA"), Button).PerformClick(), Sub(W) W.DialogResult = DialogResult.Yes,
                      Sub(W)
                          Dim A = CType(W, MT.MT_SHIP_ADDR)
                          A.T_ADDR_NAME.Text = Name : A.T_ADDR.Text = Name & " street" : A.K_SHIP.Checked = True
                          W.DialogResult = DialogResult.OK
                      End Sub)
            Next
            Assert.Equal("Dock street", Ctl(Frm, "T_SA_NAME").Text)
            ' GROUP_CONCAT over the customer's default addresses returns only "2". Marking the
            ' second address as default has cleared the flag on the first.
            Assert.Equal("2", TestDb.Scalar("SELECT GROUP_CONCAT(var_id) FROM ame_mt_ship_addr WHERE var_num = @p0 AND tin_default = 1", Cus))
            ' B_SA lists what T_SA holds: "Main" alone.
            Ctl(Frm, "T_SA").Text = "Main"
            ' Listed starts at -1, so a list that never opens fails the assertion.
            Dim Listed = -1
            Drive(Sub() CType(Ctl(Frm, "B_SA"), Button).PerformClick(), Sub(W)
                                                                   Listed = CType(W, DIALOG).dgv.RowCount
                                                                   W.DialogResult = DialogResult.OK
                                                               End Sub)
            Assert.Equal(1, Listed)
            Assert.Equal("Main street", Ctl(Frm, "T_SA_NAME").Text)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub SelectDocumentsLoadsLinesAndTickFillsWhatIsLeft()
        Dim Frm = Open()
        Try
            NewWithInvoice(Frm)
            Assert.Equal(2, Frm.DGV.RowCount)
            Dim R = Frm.DGV.Rows(0)
            Assert.Equal({"IT-A", "WH", "PCS", Inv}, {R.Cells(0).Value, R.Cells(3).Value, R.Cells(4).Value, R.Cells("Num").Value})
            Assert.Equal({10.0, 2.0, 0.0, 0.0}, {5, 6, 7, 8}.Select(Function(i) CDbl(R.Cells(i).Value)).ToArray)
            Tick(Frm, 0)
            Assert.Equal({10.0, 2.0}, {CDbl(R.Cells(9).Value), CDbl(R.Cells(10).Value)})
            Tick(Frm, 0, False)
            Assert.Equal({0.0, 0.0}, {CDbl(R.Cells(9).Value), CDbl(R.Cells(10).Value)})
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub SaveRefusals()
        Dim Frm = Open()
        Try
            ' A refusal is shown by the last window's text and by T_ID still reading ***NEW***,
            ' meaning nothing was saved.
            Dim Refused = Sub(Expect As String)
                              Assert.Contains(Expect, Click(Frm, "M_SAVE", Ok).Last)
                              Assert.Equal("***NEW***", Ctl(Frm, "T_ID").Text)
                          End Sub
            Click(Frm, "M_NEW", Ok)
            ' The checks are met in this order: unknown customer, then unknown delivery person,
            ' then no line to ship. Each step fixes the previous fault so the next one is reached.
            Ctl(Frm, "T_CUS").Text = "NO-SUCH" : Refused("Customer")
            Ctl(Frm, "T_CUS").Text = Cus : Ctl(Frm, "T_EMP").Text = "NO-SUCH" : Refused("Delivery By")
            Ctl(Frm, "T_EMP").Text = Emp : Refused("line")
            NewWithInvoice(Frm)
            ' The invoice belongs to another customer than the one now on the shipment.
            Dim Other = TestDb.NewId("C")
            TestDb.Exec("INSERT INTO ame_mt_cus (var_id, var_name) VALUES (@p0, 'Other')", Other)
            Ctl(Frm, "T_CUS").Text = Other : Refused("not exist invoice")
            Ctl(Frm, "T_CUS").Text = Cus
            Frm.DGV.Rows(0).Cells(9).Value = 11.0 : Refused("quantity ship cannot bigger")
            Frm.DGV.Rows(0).Cells(9).Value = 10.0 : Frm.DGV.Rows(0).Cells(10).Value = 3.0 : Refused("FOC ship cannot bigger")
            ' COUNT(*) comes back as a Long, hence 0L. No shipment exists for either customer.
            Assert.Equal(0L, TestDb.Scalar("SELECT COUNT(*) FROM ame_ar_sm WHERE var_cusid IN (@p0, @p1)", Cus, Other))
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub SaveThenUpdate()
        Dim Frm = Open()
        Try
            NewWithInvoice(Frm)
            Tick(Frm, 0)
            ' The prefixed number is read before the save, and the save of a ***NEW*** shipment
            ' must produce exactly it.
            Dim Expected = CStr(TestDb.Scalar("SELECT AME_FUN_PREFIX('AR-SM', 0)"))
            Click(Frm, "M_SAVE", Ok)
            Dim Id = Ctl(Frm, "T_ID").Text
            Assert.Equal(Expected, Id)
            Assert.Equal("In Progress", Ctl(Frm, "L_STATUS").Text)
            Assert.Equal("Partially Shipped", Status("SELECT var_shipstatus FROM ame_ar_in WHERE var_id = @p0"))
            Assert.Equal(12.0, CDbl(TestDb.Scalar("SELECT SUM(dou_qty + dou_foc) FROM ame_ar_sm_det WHERE var_id = @p0", Id)))
            ' The reloaded lines show this shipment's quantities; the second save ships line 2 and completes.
            Assert.Equal(10.0, CDbl(Frm.DGV.Rows(0).Cells(9).Value))
            ' After reload, column 7 reads 0 while column 9 shows this shipment's 10.
            Assert.Equal(0.0, CDbl(Frm.DGV.Rows(0).Cells(7).Value))
            Tick(Frm, 1)
            ' K_PRO is checked before the second save, and L_STATUS then reads Completed.
            CType(Ctl(Frm, "K_PRO"), CheckBox).Checked = True
            Click(Frm, "M_SAVE", Ok)
            Assert.Equal(Id, Ctl(Frm, "T_ID").Text)
            Assert.Equal("Completed", Ctl(Frm, "L_STATUS").Text)
            Assert.Equal("Fully Shipped", Status("SELECT var_shipstatus FROM ame_ar_in WHERE var_id = @p0"))
            ' The count stays at 1 because the second save updated the same shipment. Its lines
            ' now total 12 + 5 = 17.
            Assert.Equal(1L, TestDb.Scalar("SELECT COUNT(*) FROM ame_ar_sm WHERE var_cusid = @p0", Cus))
            Assert.Equal(17.0, CDbl(TestDb.Scalar("SELECT SUM(dou_qty + dou_foc) FROM ame_ar_sm_det WHERE var_id = @p0", Id)))
        Finally
            Frm.Close()
        End Try
    End Sub

    ' A line description edited and saved comes back with the shipment, not the invoice line's text.
    <Fact> Public Sub SavedLineDescriptionComesBack()
        Dim Frm = Open()
        Try
            Saved(Frm)
            Frm.DGV.Rows(0).Cells(2).Value = "Widget blue - fragile"
            ' No handler is passed, so this save is expected to raise no window.
            Click(Frm, "M_SAVE")
            Assert.Equal("Widget blue - fragile", Frm.DGV.Rows(0).Cells(2).Value)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub FindAndMove()
        Dim Frm = Open()
        Try
            Dim A = Saved(Frm), B = A & "B"
            ' B follows A and has no lines.
            TestDb.Exec("INSERT INTO ame_ar_sm (var_id, var_type, var_cusid, var_empid) VALUES (@p0, 'AR-RET', @p1, @p2)", B, Cus, Emp)
            Ctl(Frm, "T_ID").Text = A
            ' B_ID looks up the number typed in T_ID. Its list is answered OK, which reloads A.
            Drive(Sub() CType(Ctl(Frm, "B_ID"), Button).PerformClick(), Ok)
            Assert.Equal(A, Ctl(Frm, "T_ID").Text)
            Assert.Equal({10.0, 2.0, 0.0}, {CDbl(Frm.DGV.Rows(0).Cells(9).Value), CDbl(Frm.DGV.Rows(0).Cells(10).Value), CDbl(Frm.DGV.Rows(1).Cells(9).Value)})
            ' The next shipment shows its own (no) lines, not A's.
            Drive(Sub() Frm.B_N.PerformClick(), Ok)
            Assert.Equal({B, "AR-RET", "Driver"}, {Ctl(Frm, "T_ID").Text, Ctl(Frm, "C_TYPE").Text, Ctl(Frm, "T_EMP_NAME").Text})
            ' No rows remain, so loading B replaced A's lines rather than keeping them.
            Assert.Equal(0, Frm.DGV.RowCount)
            Drive(Sub() CType(Ctl(Frm, "B_P"), Button).PerformClick(), Ok)
            Assert.Equal(A, Ctl(Frm, "T_ID").Text)
            Assert.Equal(2, Frm.DGV.RowCount)
            ' Enter in T_ID with B's number takes the one row found.
            Ctl(Frm, "T_ID").Text = B
            Drive(Sub() Frm.TextBox_KeyPress(Ctl(Frm, "T_ID"), New KeyPressEventArgs(Chr(13))))
            Assert.Equal("AR-RET", Ctl(Frm, "C_TYPE").Text)
            ' Each pair is a button and an aggregate. First and last are checked against MIN and
            ' MAX over the whole ame_ar_sm table.
            For Each E In {({"B_F", "MIN"}), ({"B_L", "MAX"})}
                Drive(Sub() CType(Ctl(Frm, E(0)), Button).PerformClick(), Ok)
                Assert.Equal(TestDb.Scalar("SELECT " & E(1) & "(var_id) FROM ame_ar_sm"), Ctl(Frm, "T_ID").Text)
            Next
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub DeleteAfterYes()
        Dim Frm = Open()
        Try
            Dim Id = Saved(Frm)
            Assert.Equal("Partially Shipped", Status("SELECT var_shipstatus FROM ame_ar_in WHERE var_id = @p0"))
            ' Answering No leaves the shipment as it was, still In Progress.
            Click(Frm, "M_DELETE", Sub(W) W.DialogResult = DialogResult.No)
            Assert.Equal("In Progress", Ctl(Frm, "L_STATUS").Text)
            Click(Frm, "M_DELETE", Sub(W) W.DialogResult = DialogResult.Yes, Ok)
            ' The row stays in ame_ar_sm with status Deleted. Its lines leave the grid, saving is
            ' disabled, and the invoice returns to Unshipped.
            Assert.Equal("Deleted", TestDb.Scalar("SELECT var_status FROM ame_ar_sm WHERE var_id = @p0", Id))
            Assert.Equal({Id, "Deleted"}, {Ctl(Frm, "T_ID").Text, Ctl(Frm, "L_STATUS").Text})
            Assert.Equal(0, Frm.DGV.RowCount)
            Assert.False(Frm.MAIN.Items("M_SAVE").Enabled)
            Assert.Equal("Unshipped", Status("SELECT var_shipstatus FROM ame_ar_in WHERE var_id = @p0"))
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub PrintAndAttachments()
        Dim Frm = Open()
        Try
            Dim Id = Saved(Frm), Printed As Rep1.RPT_SM = Nothing
            Click(Frm, "M_PRINT", Sub(W)
                                      ' The print window is kept for inspection and cancelled, so
                                      ' nothing is sent to a printer.
                                      Printed = W
                                      W.DialogResult = DialogResult.Cancel
                                  End Sub)
            Assert.Contains(Id, Printed.Head(0))
            Assert.Equal(2, Printed.Lines.Rows.Count)
            ' GetTempFileName creates an empty file that serves as the attachment. Once it is
            ' added, M_ATTACH shows an image.
            Dim File = IO.Path.GetTempFileName
            Click(Frm, "M_ATTACH", Sub(W)
                                       Dim U = CType(W, MT.MT_UPLOAD)
                                       U.T_FILE.Text = File : U.M_ADD.PerformClick()
                                       W.DialogResult = DialogResult.OK
                                   End Sub)
            Assert.NotNull(Frm.MAIN.Items("M_ATTACH").Image)
        Finally
            Frm.Close()
        End Try
    End Sub

    <Fact> Public Sub HistoryFromInvoice()
        Dim Frm = Open()
        Dim Doc As New Lib2.AR_IN With {.MdiParent = CustomModule.F}
        Try
            Dim Id = Saved(Frm)
            ' The shipment form is closed before the invoice opens. Frm is later reassigned from
            ' GetChild, so Finally closes the reopened form.
            Frm.Close()
            Doc.Show()
            ' ARR_INDEX's AR_IN slot is set from INDEX_NUM for Inv, so that Next shows Inv.
            CustomModule.ARR_INDEX(CustomModule.FrmRep.AR_IN) = CustomModule.INDEX_NUM("ame_ar_in", Inv, "")
            Drive(Sub() Doc.B_N.PerformClick(), Ok)
            ' The expected figures use the quantity decimals from ame_sys_dec, the same setting
            ' the form formats with.
            Dim Dec = CInt(TestDb.Scalar("SELECT int_qty FROM ame_sys_dec"))
            Dim Seen As String() = Nothing
            ' Sold 17, shipped 12 (line 1 with its FOC); a double-click on the shipment opens it in AR_SM.
            Drive(Sub() Doc.MainMenuStrip.Items("M_SM_HIS").PerformClick(),
                  Sub(W)
                      ' L_6 to L_9 should read 17 sold, 12 shipped, 5 left (17 - 12) and the ship
                      ' status.
                      Seen = {"L_6", "L_7", "L_8", "L_9"}.Select(Function(n) Ctl(W, n).Text).ToArray
                      Dim G = CType(Ctl(W, "DGV2"), DataGridView)
                      ' The current cell is set first, then the double-click handler is called
                      ' directly.
                      G.CurrentCell = G.Rows(0).Cells(0)
                      CType(W, Lib2.AR_SM_HIS).DGV_CellDoubleClick(G, New DataGridViewCellEventArgs(0, 0))
                  End Sub)
            Assert.Equal({ToDoubleFormat(17, Dec), ToDoubleFormat(12, Dec), ToDoubleFormat(5, Dec), "Partially Shipped"}, Seen)
            Frm = CustomModule.GetChild("AR_SM", "AR_SM")
            Assert.Equal(Id, Ctl(Frm, "T_ID").Text)
            ' The rest shipped and completed: Fully Shipped; a double-click on a line shows the invoice.
            Tick(Frm, 1)
            Click(Frm, "M_SAVE", Ok)
            Drive(Sub() Doc.MainMenuStrip.Items("M_SM_HIS").PerformClick(),
                  Sub(W)
                      Seen = {Ctl(W, "L_9").Text}
                      ' A double-click on DGV1 row 0 brings Doc back as the active MDI child.
                      CType(W, Lib2.AR_SM_HIS).DGV_CellDoubleClick(Ctl(W, "DGV1"), New DataGridViewCellEventArgs(0, 0))
                  End Sub)
            Assert.Equal({"Fully Shipped"}, Seen)
            Assert.Same(Doc, CustomModule.F.ActiveMdiChild)
            Assert.Contains("Fully Shipped", Doc.Controls.Cast(Of Control).Select(Function(c) c.Text))
        Finally
            Frm.Close()
            Doc.Close()
        End Try
    End Sub
End Class
