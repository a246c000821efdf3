' A modal dialog that spreads one customer receipt over the item lines of a sale invoice, as an
' applied amount, a discount and a cash amount per line. The caller fills Params and both
' DataTables before showing it. Load reads the decimal places and rate, Load_Press fills the grid
' and restores amounts already held in DT_APP_ITE_1, and Calculate_Master totals them. Grid edits
' go through DGV_Changed to Calculate_Detail, which keeps each row's balance and then the footer
' totals current. On OK, Permission_Save checks every line against a fresh load, and only when no
' line is over does Insert_Detail rewrite DT_APP_ITE_1 from the grid.
Imports CustomClass.CustomModule

Public Class AR_PY_ITE
    ''' <summary>
    ''' Guard for DGV_Changed: True while a recalculation's own cell writes run, so they start no
    ''' further run. It is cleared when an edit begins, when column 11 changes and before the child
    ''' dialog's amount is written back.
    ''' </summary>
    Dim Changed As Boolean
    ''' <summary>
    ''' Decimal places for foreign amounts, from Params(3); every amount here is rounded and
    ''' formatted with it.
    ''' </summary>
    Dim P_DEC_AMT_FOR As Integer
    ''' <summary>
    ''' P_DEC_AMT_FUN, P_DEC_RATE_FOR and RATE_FOR are only read at load and passed on to the child
    ''' dialog.
    ''' </summary>
    Dim P_DEC_AMT_FUN As Integer
    Dim P_DEC_RATE_FOR As Integer
    Dim RATE_FOR As Double

    ' -------------------- DataGridView Button -------------------- '
    Private WithEvents BTN_GRID_1 As Button
    Private WithEvents BTN_GRID_2 As Button
    Private WithEvents TXT_GRID As TextBox


    ' -------------------- DataTable -------------------- '
    Property DT_APP_ITE_1 As DataTable
    ''' <summary>
    ''' DT_APP_ITE_1 holds the per-line applied, discount and cash rows that Load_Press reads back
    ''' and Insert_Detail rewrites. DT_APP_ITE_2 holds the rows that the child dialog edits for one
    ''' line.
    ''' </summary>
    Property DT_APP_ITE_2 As DataTable

    ' -------------------- Parameter -------------------- '
    Property Params As List(Of Object)

    ' -------------------- Constructor -------------------- '
    Sub New()
        InitializeComponent()
        Try
            Params = New List(Of Object)

            BTN_GRID_1 = DGV1.att_Button
            GridProperty("AR-PY-ITE", "Apply to Sale Invoice", DGV1)
            ' Columns 0 and 1 (line number and item id, the pair that keys each row) stay in view
            ' while scrolling.
            DGV1.Columns(1).Frozen = True
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Dia, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub

    ' -------------------- Process Load -------------------- '
    Sub AR_PY_ITE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Me.Top = 0

        ' Params must already hold at least seven entries: 0 to 2 go to Load_Press, 3 to 5 are
        ' decimal places and 6 is the rate. This handler has no Try, so a short list fails here.
        P_DEC_AMT_FOR = Params(3)
        P_DEC_AMT_FUN = Params(4)
        P_DEC_RATE_FOR = Params(5)
        RATE_FOR = Params(6)

        ' The amount columns are shown with P_DEC_AMT_FOR places; with 2 the format is "N2".
        DGV1.IsNumberDoubleIndex = {3, 4, 5, 6, 8, 9, 10}
        DGV1.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR}

        ' The grid must be filled before Calculate_Master can total it.
        Load_Press(Params(0), Params(1), Params(2))
        Calculate_Master()
    End Sub

    ' -------------------- Load Press -------------------- '
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String, ByVal P3 As String)
        Try
            ' Fetches one row per invoice line for the three keys. The form code and decimal count
            ' are passed as P4 and P5.
            Dim dt As DataTable = GetProcedure("AME_PRO_LOAD_PY_APP_PRESS", "P1", P1, "P2", P2, "P3", P3, "P4", "AR-PY-ITE", "P5", P_DEC_AMT_FOR).Tables(0)
            DGV1.Rows.Clear()

            dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                         ' Restores the amounts this receipt already holds (saved
                                                         ' or entered) for the same document, item and line.
                                                         Dim rF As DataRow = DT_APP_ITE_1.Rows.Cast(Of DataRow).Where(Function(rr) rr("var_id") = P2 And rr("var_num") = P3 And rr("var_itemid") = r("var_itemid") And rr("int_poline") = r("int_poline")).FirstOrDefault
                                                         If Not IsNothing(rF) Then
                                                             r("dou_app") = ToDouble(rF("dou_app"), P_DEC_AMT_FOR)
                                                             r("dou_disc") = ToDouble(rF("dou_disc"), P_DEC_AMT_FOR)
                                                             r("dou_amt") = ToDouble(rF("dou_amt"), P_DEC_AMT_FOR)
                                                         End If
                                                         ' Remaining balance of the line, e.g. due 1000 -
                                                         ' applied 300 - discount 50 - cash 200 = 450.
                                                         r("Balance") = ToDouble(r("Amount Due") - r("dou_app") - r("dou_disc") - r("dou_amt"), P_DEC_AMT_FOR)
                                                     End Sub)
            ' Rows are added by position, so the procedure's column order must match the grid's.
            dt.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r) DGV1.Rows.Add(r.ItemArray))

            If DGV1.RowCount > 0 Then
                DGV1.CurrentCell = DGV1("", 0)
                DGV1.FirstDisplayedScrollingColumnIndex = DGV1("", 0).ColumnIndex
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Dia, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub

    ' ------------------------------------ Permission ---------------------------- '
    Function Permission_Save() As Boolean
        ' Commits a pending cell edit so that the check below sees it.
        DGV1.EndEdit()
        DGV1.Select()

        ' Reloads the lines instead of trusting the grid. The key on columns 0 and 1 lets
        ' Rows.Find look up each grid row.
        Dim dt As DataTable = GetProcedure("AME_PRO_LOAD_PY_APP_PRESS", "P1", Params(0), "P2", L_1.Text.Trim, "P3", L_3.Text.Trim, "P4", "AR-PY-ITE", "P5", P_DEC_AMT_FOR).Tables(0)
        dt.PrimaryKey = {dt.Columns(0), dt.Columns(1)}

        ' A grid row fails if its line is missing from the fresh data, or if applied + discount +
        ' cash exceeds column 5 there. For example, 600 + 100 + 400 = 1100 against 1000 fails.
        Dim C1 As DataGridViewCell = DGV1.Rows.Cast(Of DataGridViewRow)().Where(Function(r)
                                                                                   Dim rD As DataRow = dt.Rows.Find(New Object() {r.Cells(0).Value, r.Cells(1).Value})
                                                                                   If IsNothing(rD) Then
                                                                                       Return True
                                                                                   Else
                                                                                       Return Not r.IsNewRow And ToDouble(ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR) + ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR) + ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR) > ToDouble(rD(5), P_DEC_AMT_FOR)
                                                                                   End If
                                                                               End Function).Select(Function(r) r.Cells(10)).FirstOrDefault
        ' True means the save is refused; focus moves to the failing row's cash cell.
        If Not IsNothing(C1) Then
            Loading_Message(MSG_TYPE.Mes, MSG_KEY.ErrorEnough)
            DGV1.CurrentCell = C1
            Return True
        Else
            Return False
        End If
    End Function

    ' ------------------------------------ Insert Detail ------------------------ '
    Sub Insert_Detail(ByVal Num As String)
        ' DT_APP_ITE_1 is rebuilt from scratch, keeping only rows whose three amounts are not all
        ' zero. The sequence is the grid position, so kept rows 1 and 3 get 1 and 3, leaving a
        ' gap.
        DT_APP_ITE_1.Rows.Clear()

        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And ToDouble(ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR) + ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR) + ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR) <> 0).ToList.ForEach(Sub(r) DT_APP_ITE_1.Rows.Add(Num, r.Index + 1, L_3.Text.Trim, r.Cells(0).Value, r.Cells(1).Value, NullOK(r.Cells(7).Value), ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR), ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR), ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR)))
    End Sub

    ' -------------------- Click Credit_GLAcc -------------------- '
    Sub Click_Credit_GLAcc()
        ' The child dialog opens only when customer Params(0) is found in ame_mt_cus.
        If Exist("ame_mt_cus", "var_id", New Object() {"var_id", "=", Params(0)}, New String() {"customer", Params(0)}, False) Then
            DGV1.EndEdit()
            If Not IsNothing(DGV1.CurrentCell) Then
                Dim rG = DGV1.Rows(DGV1.CurrentCell.RowIndex)

                With New AR_PY_ITE_APP
                    .Params.Add(Params(0))
                    .Params.Add(L_1.Text.Trim)
                    .Params.Add(L_3.Text.Trim)
                    .Params.Add(P_DEC_AMT_FOR)
                    .Params.Add(P_DEC_AMT_FUN)
                    .Params.Add(P_DEC_RATE_FOR)
                    ' The child reads these by position: indices 6 and 7 are the line number and
                    ' item id, and 8 the rate (index 6 in this form).
                    .Params.Add(rG.Cells(0).Value)
                    .Params.Add(rG.Cells(1).Value)
                    .Params.Add(RATE_FOR)
                    ' The child works on a copy, so cancelling leaves DT_APP_ITE_2 unchanged.
                    .DT_APP_ITE_2 = DT_APP_ITE_2.Copy
                    .L_1.Text = L_1.Text.Trim
                    .L_2.Text = L_2.Text.Trim
                    .L_3.Text = L_3.Text.Trim
                    .L_4.Text = L_4.Text.Trim
                    .L_5.Text = L_5.Text.Trim
                    .L_6.Text = ToDoubleFormat(rG.Cells(3).Value, P_DEC_AMT_FOR)
                    .L_7.Text = ToDoubleFormat(rG.Cells(5).Value, P_DEC_AMT_FOR)
                    .L_8.Text = ToDoubleFormat(rG.Cells(8).Value, P_DEC_AMT_FOR)
                    .L_9.Text = ToDoubleFormat(rG.Cells(9).Value, P_DEC_AMT_FOR)
                    .L_10.Text = ToDoubleFormat(rG.Cells(10).Value, P_DEC_AMT_FOR)
                    .L_12.Text = NullOK(rG.Cells(1).Value) & " - " & NullOK(rG.Cells(2).Value)
                    .L_CUR1.Text = L_CUR1.Text.Trim
                    .L_CUR2.Text = L_CUR2.Text.Trim
                    .L_CUR3.Text = L_CUR3.Text.Trim
                    .L_CUR4.Text = L_CUR4.Text.Trim
                    .L_CUR5.Text = L_CUR5.Text.Trim
                    .L_CUR6.Text = L_CUR6.Text.Trim
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Clearing the guard lets the write to cell 8 raise CellValueChanged into
                        ' Calculate_Detail, which refreshes the balance and totals.
                        Changed = False
                        rG.Cells(8).Value = ToDouble(.L_8.Text, P_DEC_AMT_FOR)
                        ' Drops this receipt's rows for the current item and line, then appends
                        ' every row from the child's table.
                        DT_APP_ITE_2.Rows.Cast(Of DataRow).Where(Function(rr) rr("var_num") = L_3.Text.Trim And rr("var_itemid") = rG.Cells(1).Value And rr("int_poline") = rG.Cells(0).Value).ToList.ForEach(Sub(r1) DT_APP_ITE_2.Rows.Remove(r1))
                        .DT_APP_ITE_2.Rows.Cast(Of DataRow).ToList.ForEach(Sub(rr) DT_APP_ITE_2.Rows.Add(rr.ItemArray))
                    End If
                End With
            End If
        End If
    End Sub

    ' ------------------------------------ Save ---------------------------------- '
    Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        Try
            If Permission_Save() = True Then
                ' B_OK's own DialogResult is None: a failed check keeps the dialog open with its entries.
                Me.DialogResult = Windows.Forms.DialogResult.None
            Else
                Insert_Detail(L_1.Text.Trim)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Dia, MSG_KEY.ErrorMessage, ex.Message)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub

    ' ------------------------------------ Grid Button --------------------------- '
    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_GRID_2.Click, BTN_GRID_1.Click
        Try
            Dim rG = DGV1.Rows(DGV1.CurrentCell.RowIndex)

            ' Both grid buttons arrive here, but the action is chosen by BTN_GRID_1.Tag.
            ' "Description" edits the current row's Description cell in a text dialog, with
            ' trailing spaces trimmed.
            Select Case BTN_GRID_1.Tag
                Case "Description"
                    Dim c As DataGridViewCell = DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells("Description")
                    With New CustomClass.DESC(NullOK(c.Value).TrimEnd)
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            c.Value = .T_DESC.Text.TrimEnd
                        End If
                    End With
            End Select
            DGV1.Select()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Dia, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub

    ' -------------------- Process Grid -------------------- '
    Sub DGV_Changed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellValueChanged
        ' Header cells report -1 and are ignored. A change in column 11 always recalculates, even
        ' while the guard is set.
        If e.ColumnIndex <> -1 And e.RowIndex <> -1 Then
            If e.ColumnIndex = 11 Then Changed = False
            If Not Changed Then
                Changed = True
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each user edit re-arms recalculation for the next value change.
    ''' </summary>
    Sub DGV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV1.CellBeginEdit
        Changed = False
    End Sub
    Sub DGV1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' Double-clicking column 8 (applied amount) opens the per-line child dialog.
        If e.RowIndex <> -1 And e.ColumnIndex = 8 Then Click_Credit_GLAcc()
    End Sub

    ' -------------------- Process Calculate Detail -------------------- '
    Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        ' Columns used: 5 amount due, 8 applied, 9 discount, 10 cash, 6 balance, 11 pay-the-rest
        ' checkbox. The writes to cells 10 and 6 raise CellValueChanged again, but the guard is
        ' still set, so those calls return at once.
        Dim R As DataGridViewRow = DGV1.Rows(RowInd)
        If Not R.IsNewRow Then
            Dim Original_Amt As Double = ToDouble(R.Cells(5).Value, P_DEC_AMT_FOR)
            Dim Applied_Rec As Double = ToDouble(R.Cells(8).Value, P_DEC_AMT_FOR)
            Dim Discount As Double = ToDouble(R.Cells(9).Value, P_DEC_AMT_FOR)

            If ColInd = 11 Then
                ' Checked pays the rest in cash (none when nothing is left). Example: due 1000, applied
                ' 300, discount 50 gives cash 650 and balance 0.
                If R.Cells(ColInd).Value = True Then
                    R.Cells(10).Value = ToDouble(Math.Max(Original_Amt - Discount - Applied_Rec, 0), P_DEC_AMT_FOR)
                Else
                    R.Cells(10).Value = 0.0
                End If
            End If

            ' Recomputed after any column change, e.g. 1000 - 300 - 50 - 200 = 450.
            R.Cells(6).Value = ToDouble(Original_Amt - Applied_Rec - Discount - ToDouble(R.Cells(10).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        End If

        ' Footer totals are refreshed even when the row is the new-row placeholder.
        Calculate_Master()
    End Sub

    ' ------------------------------------ Process Master ------------------------ '
    Sub Calculate_Master()
        Dim Applied_Rec_SUM As Double = 0
        Dim Discount_SUM As Double = 0
        Dim Cash_Receipt_SUM As Double = 0

        ' Sums the three amount columns over every real row.
        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                 Applied_Rec_SUM += ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR)
                                                                                                 Discount_SUM += ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR)
                                                                                                 Cash_Receipt_SUM += ToDouble(r.Cells(10).Value, P_DEC_AMT_FOR)
                                                                                             End Sub)

        L_8.Text = ToDoubleFormat(Applied_Rec_SUM, P_DEC_AMT_FOR)
        L_9.Text = ToDoubleFormat(Discount_SUM, P_DEC_AMT_FOR)
        L_10.Text = ToDoubleFormat(Cash_Receipt_SUM, P_DEC_AMT_FOR)
        ' The unapplied rest of the receipt is L_7 minus the three sums, so L_7 must hold a
        ' number. For example, 1000 - 600 - 50 - 250 = 100.
        L_11.Text = ToDoubleFormat(L_7.Text.Trim - Applied_Rec_SUM - Discount_SUM - Cash_Receipt_SUM, P_DEC_AMT_FOR)

        ' A positive rest, i.e. money not yet applied, shows in red; zero or below shows in black.
        If ToDouble(L_11.Text, P_DEC_AMT_FOR) > 0 Then
            L_11.ForeColor = Color.Red
        Else
            L_11.ForeColor = Color.Black
        End If
    End Sub
End Class
