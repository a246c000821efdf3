' Loads one customer receipt into the form, sets which menu items are usable, and keeps the grid
' rows and header totals consistent. Pagination is the main load path: it clears the working
' tables and grid, checks that the id exists, and fills the header from a stored procedure. It
' then fills grid and side-table rows according to the receipt type, fetches the paid amount, and
' sets the menus before computing totals. Load_Press fills the same grid layout with open items.
' Calculate_Detail recomputes one row and then calls Calculate_Master for the header totals, while
' Calculate_AutoPay spreads an amount down the rows. The two click handlers route navigation and
' menu buttons to their actions.
Imports CustomClass.CustomModule

Partial Public Class AR_PY
    Inherits Form

    ''' <summary>
    ''' Menu availability depends on three labels: the payment source in L_PMT, the status in
    ''' L_STATUS (compared upper-cased) and the receipt type in C_TYPE. Statuses other than OPEN and
    ''' POSTED, such as Deleted, leave every item in the first list disabled.
    ''' </summary>
    Sub MyStatus()
        ' The prefix combo is locked whenever the menu state is applied.
        C_PREFIX.Enabled = False

        ' Everything starts disabled, so each branch below only names what it turns back on; an
        ' item left out of a branch's list stays off.
        EnableCtrl(False, M_SAVE, M_DELETE, M_PRINT, M_ACTION, M_ACTION_1, M_ACTION_2, M_VIEW, M_AUTO, M_CREDIT_GLACC, M_INVOICE, M_ATTACH, M_T)
        ' Receipts with one of these three source labels are read-only: only print and attach are
        ' enabled, plus view once posted. "Applied at Prepayment" is not in the list, so those
        ' receipts go through the status branches below.
        If {"Paid at Sales", "Applied at Return", "Applied at Credit Note"}.Contains(L_PMT.Text.Trim()) Then
            If L_STATUS.Text.ToUpper() = "POSTED" Then M_VIEW.Enabled = True
            EnableCtrl(True, M_PRINT, M_ATTACH)
        Else
            Select Case L_STATUS.Text.ToUpper()
                Case "OPEN"
                    Select Case C_TYPE.Text.Trim()
                        Case "Apply to Sale Invoice"
                            ' Only open sale-invoice receipts get auto-pay and the invoice menu;
                            ' prepayments keep the credit/GL menu but not auto-pay.
                            EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_AUTO, M_CREDIT_GLACC, M_INVOICE, M_ATTACH)
                        Case "Prepayment"
                            EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT, M_CREDIT_GLACC, M_ATTACH)
                        Case Else
                            EnableCtrl(True, M_SAVE, M_DELETE, M_ACTION, M_ACTION_1, M_PRINT)
                    End Select
                    ' The same menu item reads Post on open receipts and Repost on posted ones,
                    ' and its Tag carries the matching keyword.
                    M_ACTION_1.Text = "Post"
                    M_ACTION_1.Tag = "POST"
                Case "POSTED"
                    Select Case C_TYPE.Text.Trim()
                        Case "Apply to Sale Invoice"
                            EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_CREDIT_GLACC, M_INVOICE, M_ATTACH)
                        Case "Prepayment"
                            ' M_T is enabled only for posted prepayments.
                            EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH, M_T)
                        Case Else
                            EnableCtrl(True, M_ACTION, M_ACTION_1, M_ACTION_2, M_PRINT, M_VIEW, M_ATTACH)
                    End Select
                    M_ACTION_1.Text = "Repost"
                    M_ACTION_1.Tag = "RE-POST"
            End Select
            ' This test compares the trimmed status case-sensitively with "Open" and "Posted",
            ' unlike the upper-cased comparisons above. M_ITEM is shown only for GL-account and
            ' prepayment receipts.
            M_ITEM.Visible = {"Open", "Posted"}.Contains(L_STATUS.Text.Trim()) And {"Apply to GL Account", "Prepayment"}.Contains(C_TYPE.Text.Trim())
        End If
    End Sub
    ''' <summary>
    ''' Num is the receipt id and Type is passed to the load procedure as P2. If the id is not found
    ''' in ame_ar_py, only the clearing and the Da fills take effect, and the form keeps its
    ''' previous header values.
    ''' </summary>
    Sub Pagination(ByVal Num As String, ByVal Type As String)
        ' Clearing first keeps rows from the previously shown receipt out of the grid and the side
        ' tables.
        DT_TEMP.Rows.Clear()
        DT_APP_ITE_1.Rows.Clear()
        DT_APP_ITE_2.Rows.Clear()
        DGV.Rows.Clear()
        ' The receipt's saved applications: credits and GL accounts, invoice lines and theirs.
        For i = 1 To 3 : Da(i).SelectCommand.Parameters("@var_id").Value = Num : Da(i).Fill(Ds.Tables(i)) : Next

        ' All of the loading below depends on this existence check.
        If Exist("ame_ar_py", "var_id", {"var_id", "=", Num}, New String() {}, False) = True Then
            Dim Receipt As DataSet = GetProcedure("AME_PRO_LOAD_PY",
                                             New Object() {"P1", Num,
                                                           "P2", Type,
                                                           "P3", "AR-PY"})
            ' Each header row overwrites the controls, so if there are several rows the last one
            ' wins. Amounts are passed through CDec and then formatted with P_DEC_AMT_FOR.
            Receipt.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                             L_STATUS.Text = r.Item("ame_sta")
                                                             T_ID.Text = r.Item("var_id")
                                                             D_DATE.Value = r.Item("ame_dat")
                                                             C_TYPE.Text = r.Item("ame_typ")
                                                             C_PREFIX.Text = r.Item("var_pre")
                                                             T_PAID.Text = Format(CDec(r.Item("ame_cas_amo")), P_DEC_AMT_FOR)
                                                             T_CUS.Text = r.Item("var_id_buy")
                                                             T_CUS_NAME.Text = r.Item("ame_cus")
                                                             T_REM.Text = r.Item("ame_not")
                                                             L_PMT.Text = r.Item("ame_pmt")
                                                             T_ACC.Text = r.Item("var_id_acc")
                                                             T_ACC_NAME.Text = r.Item("var_gle")
                                                             T_DISC.Text = Format(CDec(r.Item("ame_dis_amo")), P_DEC_AMT_FOR)
                                                             T_CASH.Text = Format(CDec(r.Item("ame_cas_amo")), P_DEC_AMT_FOR)
                                                             T_APP.Text = Format(CDec(r.Item("ame_app_amo")), P_DEC_AMT_FOR)
                                                             T_TOTAL_FUN.Text = Format(CDec(r.Item("ame_pmt_amt")), P_DEC_AMT_FOR)
                                                             T_PAID.Text = r.Item("ame_pay")
                                                             T_BAL.Text = r.Item("ame_bal")
                                                         End Sub)

            ' The receipt type decides the column layout of result table 1 and whether tables 2 to
            ' 4 are read.
            Select Case C_TYPE.Text.Trim
                Case "Apply to Sale Invoice"
                    Receipt.Tables(1).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                     ' Values fill grid cells 0 to 11 in this order, and
                                                                     ' only cells 5, 6 and 8 are rounded here.
                                                                     ' Calculate_Detail, Calculate_Master and
                                                                     ' Calculate_AutoPay later read cells 4, 5, 6, 8, 9,
                                                                     ' 10 and 11 of these rows by position.
                                                                     DGV.Rows.Add(
                                                                         r.Item("var_gid_sal"),
                                                                         r.Item("ame_doc"),
                                                                         r.Item("ame_ite_dat"),
                                                                         r.Item("ame_due_dat"),
                                                                         r.Item("ame_amo"),
                                                                         ToDouble(r.Item("ame_pmt_amo"), P_DEC_AMT_FOR),
                                                                         ToDouble(r.Item("ame_dis_amo"), P_DEC_AMT_FOR),
                                                                         r.Item("ame_pay"),
                                                                         ToDouble(r.Item("ame_bal"), P_DEC_AMT_FOR),
                                                                         r.Item("ame_gid_sal"),
                                                                         r.Item("ame_gid_sal1"),
                                                                         r.Item("ame_gid_sal2"))
                                                                 End Sub)
                    ' The first value of table 2 picks the source label: 1 to 4 map to the four
                    ' texts. Any other value keeps the ame_pmt text set from the header, and an
                    ' empty table clears the label. For example, a flag of 2 gives "Applied at
                    ' Return", which MyStatus then treats as read-only.
                    If Receipt.Tables(2).Rows.Count > 0 Then
                        Dim SourceFlag As Object = Receipt.Tables(2).Rows(0)(0)
                        If SourceFlag = 1 Then
                            L_PMT.Text = "Paid at Sales"
                        ElseIf SourceFlag = 2 Then
                            L_PMT.Text = "Applied at Return"
                        ElseIf SourceFlag = 3 Then
                            L_PMT.Text = "Applied at Credit Note"
                        ElseIf SourceFlag = 4 Then
                            L_PMT.Text = "Applied at Prepayment"
                        End If
                    Else
                        L_PMT.Text = ""
                    End If
                    ' Rows from tables 3 and 4 share one DT_TEMP layout. Every applied field
                    ' starts at zero and only the remaining balance is carried over, so nothing is
                    ' counted as applied when the receipt is loaded.
                    Receipt.Tables(3).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                     DT_TEMP.Rows.Add(
                                                                        r.Item("var_id_cre_not"), ''ID
                                                                         r.Item("Cre_num"), ''Numb
                                                                         r.Item("Cre_dat"), ''Date
                                                                         r.Item("Cre_due_dat"), ''DueDt
                                                                         r.Item("Cre_amo"), ''Amnt
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''PayAmnt
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''Disc
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''Cash
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''AppCons
                                                                         Format(CDec(r.Item("Cre_bal")), P_DEC_AMT_FOR), ''AppLeft
                                                                         "False")
                                                                 End Sub)
                    Receipt.Tables(4).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                     DT_TEMP.Rows.Add(
                                                                        r.Item("var_id_pre"), ''ID
                                                                         r.Item("Pre_num"), ''Numb
                                                                         r.Item("Pre_dat"), ''Date
                                                                         r.Item("Pre_due_dat"), ''DueDt
                                                                         r.Item("Pre_amo"), ''Amnt
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''PayAmnt
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''Disc
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''Cash
                                                                         Format(CDec(0), P_DEC_AMT_FOR), ''AppCons
                                                                         Format(CDec(r.Item("Pre_bal")), P_DEC_AMT_FOR), ''AppLeft
                                                                         "False")
                                                                 End Sub)
                ' GL-account and prepayment receipts use a five-cell layout. Cell 4 holds the
                ' rounded cash amount, which is the only value Calculate_Master adds up for these
                ' types.
                Case "Apply to GL Account", "Prepayment"
                    Receipt.Tables(1).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                     DGV.Rows.Add(
                                                                        r.Item("var_id_gle"), ''cbo_id_col_1
                                                                         r.Item("var_num"), ''cbo_num
                                                                         r.Item("ame_num"), ''str_num
                                                                         r.Item("var_desc"),
                                                                         ToDouble(r.Item("ame_cas_amo"), P_DEC_AMT_FOR)) ''dbl_amt
                                                                 End Sub)
            End Select

            ' Column 2 is shown as a date in dd-MMM-yyyy format, for example 05-Mar-2024.
            DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"

            ' The save menu's Tag is reset to "SAVE" for the loaded record, and the grid button is
            ' hidden.
            M_SAVE.Tag = "SAVE"
            BTN_GRID.Visible = False

            Enable(True)

            ' The paid amount comes from a database function for this receipt id and is rounded
            ' and then formatted. Calculate_Master reads it back from T_PAID.T_1 to get the
            ' balance, so it must be set before that call.
            T_PAID.T_1.Text = ToDoubleFormat(ToDouble(GetFunction("AME_FUN_AP_PY_PAID",
                                                              New Object() {"P1", "AR-PY",
                                                                            "P2", T_ID.Text.Trim(),
                                                                            "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR), P_DEC_AMT_FOR)

            MyCurrency(3)
            ' MyStatus runs after the type switch because table 2 may have replaced the L_PMT
            ' label it tests.
            MyStatus()
            ' A deleted receipt's grid is emptied before totalling, so discount, cash and applied
            ' all show 0, and the balance becomes 0 minus the paid amount.
            If L_STATUS.Text = "Deleted" Then DGV.Rows.Clear()
            Calculate_Master()

            ' The attachment key is the folder AR_PY plus the receipt id. Menu_Click uses the same
            ' key after an upload.
            MyAttachFile("AR_PY\" & T_ID.Text.Trim(), L_STATUS.Text.Trim(), M_ATTACH)
        End If
    End Sub
    ''' <summary>
    ''' Asks the database whether this receipt and customer are referenced elsewhere. A non-empty
    ''' answer shows a warning listing the references and returns True, meaning the change must be
    ''' refused. DEL = 1 selects the delete wording, and any other value selects the change-customer
    ''' wording. An empty answer returns False.
    ''' </summary>
    Function MyEditCustomer(Optional ByVal DEL As Integer = 0) As Boolean
        Dim UsedBy As String = GetFunction("AME_FUN_EDIT_VEN_CUS", New Object() {"P1", "AR-PY", "P2", T_ID.Text.Trim(), "P3", T_CUS.Text.Trim(), "P4", DEL})
        If UsedBy <> "" Then
            If DEL = 1 Then
                MsgBox("You cannot delete posted transaction because it used in:" & vbNewLine & UsedBy, MsgBoxStyle.Exclamation, AppMsg)
            Else
                MsgBox("You cannot change customer because document it used in:" & vbNewLine & UsedBy, MsgBoxStyle.Exclamation, AppMsg)
            End If
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Binds the prefix list to rows whose Sta is OPEN, ignoring case, and then selects this user's
    ''' default AR-PY prefix. If no row is open, CopyToDataTable throws because the filtered
    ''' sequence is empty.
    ''' </summary>
    Sub Prefix()
        Dim dt As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        C_PREFIX.DataSource = dt.Rows.Cast(Of DataRow)().Where(Function(r) r.Item("Sta").ToString().ToUpper() = "OPEN").CopyToDataTable()
        C_PREFIX.DisplayMember = "Format"
        C_PREFIX.ValueMember = "Module Id"
        C_PREFIX.SelectedValue = GetFunction("AME_FUN_PREFIX_CUSTOM_DEF", New Object() {"P1", UID, "P2", "AR-PY"})
    End Sub
    ''' <summary>
    ''' Rebinding a combo replaces its text, so the text typed by the user is saved first and put
    ''' back afterwards. It is then selected so the next keystroke replaces it.
    ''' </summary>
    Sub Prefix_Refresh(ByVal Cmb As ComboBox)
        Dim dt As DataTable = GetProcedure("AME_PRO_SYS_PREFIX_CUSTOM").Tables(0)
        Dim TypedText As String = Cmb.Text.Trim()
        Cmb.DataSource = dt.Rows.Cast(Of DataRow)().Where(Function(r) r.Item("Sta").ToString().ToUpper() = "OPEN").CopyToDataTable()
        Cmb.DisplayMember = "Format"
        Cmb.ValueMember = "Module Id"
        Cmb.Text = TypedText
        Cmb.SelectAll()
    End Sub
    ''' <summary>
    ''' Works only for "Apply to Sale Invoice"; for every other type nothing changes. P1 and P2 are
    ''' passed through to the procedure, together with the module code and the decimal format.
    ''' </summary>
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String)
        Try
            If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
                Dim OpenItems As DataSet = GetProcedure("AME_PRO_LOAD_PY_PRESS",
                                             New Object() {"P1", P1,
                                                           "P2", P2,
                                                           "P3", "AR-PY",
                                                           "P4", P_DEC_AMT_FOR})
                ' The grid and tables are cleared only after the procedure returns, so a failing
                ' call leaves the current rows in place and the error is shown through
                ' Loading_Message.
                DT_TEMP.Rows.Clear()
                DT_APP_ITE_1.Rows.Clear()
                DT_APP_ITE_2.Rows.Clear()
                DGV.Rows.Clear()
                ' Table 0 uses the same twelve grid positions as a saved sale-invoice receipt in
                ' Pagination.
                OpenItems.Tables(0).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                 DGV.Rows.Add(
                                                                        r.Item("var_gid_sal"),
                                                                        r.Item("ame_doc"),
                                                                        r.Item("ame_ite_dat"),
                                                                        r.Item("ame_due_dat"),
                                                                        r.Item("ame_amo"),
                                                                        ToDouble(r.Item("ame_pmt_amo"), P_DEC_AMT_FOR),
                                                                        ToDouble(r.Item("ame_dis_amo"), P_DEC_AMT_FOR),
                                                                        r.Item("ame_pay"),
                                                                        ToDouble(r.Item("ame_bal"), P_DEC_AMT_FOR),
                                                                        r.Item("ame_gid_sal"),
                                                                        r.Item("ame_gid_sal1"),
                                                                        r.Item("ame_gid_sal2"))
                                                             End Sub)
                ' Tables 1 and 2 fill DT_TEMP with zeroed applied fields and the remaining
                ' balance, in the same way as Pagination.
                OpenItems.Tables(1).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                 DT_TEMP.Rows.Add(
                                                                 r.Item("var_id_cre_not"), ''ID
                                                                 r.Item("Cre_num"), ''Numb
                                                                 r.Item("Cre_dat"), ''Date
                                                                 r.Item("Cre_due_dat"), ''DueDt
                                                                 r.Item("Cre_amo"), ''Amnt
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''PayAmnt
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''Disc
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''Cash
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''AppCons
                                                                 Format(CDec(r.Item("Cre_bal")), P_DEC_AMT_FOR), ''AppLeft
                                                                 "False")
                                                             End Sub)
                OpenItems.Tables(2).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                 DT_TEMP.Rows.Add(
                                                                 r.Item("var_id_pre"), ''ID
                                                                 r.Item("Pre_num"), ''Numb
                                                                 r.Item("Pre_dat"), ''Date
                                                                 r.Item("Pre_due_dat"), ''DueDt
                                                                 r.Item("Pre_amo"), ''Amnt
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''PayAmnt
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''Disc
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''Cash
                                                                 Format(CDec(0), P_DEC_AMT_FOR), ''AppCons
                                                                 Format(CDec(r.Item("Pre_bal")), P_DEC_AMT_FOR), ''AppLeft
                                                                 "False")
                                                             End Sub)
                ' Table 3 rows are appended after the table 0 rows in the same twelve positions,
                ' using the values exactly as returned with no rounding here.
                OpenItems.Tables(3).Rows.Cast(Of DataRow)().ToList().ForEach(Sub(r)
                                                                 DGV.Rows.Add(
                                                                     r.Item("var_id_pmt"),
                                                                     r.Item("Num"),
                                                                     r.Item("Date"),
                                                                     r.Item("Due"),
                                                                     r.Item("Amnt"),
                                                                     r.Item("PayAmnt"),
                                                                     r.Item("Disc"),
                                                                     r.Item("Cash"),
                                                                     r.Item("Bal"),
                                                                     r.Item("var_gid"),
                                                                     r.Item("var_gid1"),
                                                                     r.Item("var_gid2"))
                                                             End Sub)
                DGV.Columns(2).DefaultCellStyle.Format = "dd-MMM-yyyy"
                ' Auto-pay and the credit and invoice menus are enabled only when no payment
                ' source label is set.
                If L_PMT.Text.Trim = "" Then EnableCtrl(True, M_AUTO, M_CREDIT_GLACC, M_INVOICE)
                If DGV.RowCount > 0 Then DGV.CurrentCell = DGV.Rows(0).Cells("")
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Err_Sys, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' On sale-invoice receipts, any row whose cell 2 or cell 9 is empty gets cell 5 set to 0.
    ''' Other types are not changed.
    ''' </summary>
    Sub RemoveZero()
        If C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
            DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells(2).Value Is Nothing Or r.Cells(9).Value Is Nothing).ToList().ForEach(Sub(r) r.Cells(5).Value = 0)
        End If
    End Sub
    ''' <summary>
    ''' The default cash account key is CASH-RCP for sale-invoice and GL-account receipts and
    ''' CASH-RCP-PRE for every other type, including an empty type. Only the first returned row is
    ''' used, and with no rows the account fields keep their current values.
    ''' </summary>
    Sub MyDefaultAccount()
        Dim DT As DataTable
        Select Case C_TYPE.Text.Trim
            Case "Apply to Sale Invoice", "Apply to GL Account"
                DT = GetProcedure("AME_LOAD_DEF_ACC",
                                  New Object() {"P1", "CASH-RCP"}).Tables(0)
            Case Else
                DT = GetProcedure("AME_LOAD_DEF_ACC",
                                  New Object() {"P1", "CASH-RCP-PRE"}).Tables(0)
        End Select
        If DT.Rows.Count > 0 Then
            T_ACC.Text = DT(0)(0)
            T_ACC_NAME.Text = DT(0)(1)
        End If
    End Sub
    ''' <summary>
    ''' ColInd and RowInd identify the edited cell. Only sale-invoice rows are recomputed, and the
    ''' grid's new-row placeholder is skipped. Every type still ends with a full re-total.
    ''' </summary>
    Sub Calculate_Detail(ByVal ColInd As Integer, RowInd As Integer)
        Select Case C_TYPE.Text.Trim
            Case "Apply to Sale Invoice"
                With DGV.Rows(RowInd)
                    If Not .IsNewRow Then
                        ' Cell 5 is the amount, cell 8 the discount and cell 11 the applied amount
                        ' (credits, GL accounts, lines), each rounded with P_DEC_AMT_FOR before use.
                        Dim MyAmount As Double = ToDouble(.Cells(5).Value, P_DEC_AMT_FOR)
                        Dim MyDiscount As Double = ToDouble(.Cells(8).Value, P_DEC_AMT_FOR)
                        Dim MyApply As Double = ToDouble(.Cells(11).Value, P_DEC_AMT_FOR)
                        ' Only an edit of column 10 rewrites the cash amount in cell 9. Edits
                        ' to other columns keep whatever cell 9 holds and only recompute the
                        ' remainder.
                        If ColInd = 10 Then
                            If .Cells(10).Value = True Then
                                ' When ticked, the row pays in cash everything still open. For example,
                                ' 1000 - 50 - 200 sets cell 9 to 750, and cell 6 then becomes 0.
                                .Cells(9).Value = (ToDouble(MyAmount - MyDiscount - MyApply, P_DEC_AMT_FOR))
                            Else
                                ' Unticking clears the cash, so the remainder returns to the full
                                ' open amount; in the example, 1000 - 50 - 200 - 0 = 750.
                                .Cells(9).Value = 0.0
                            End If
                        End If
                        ' With a typed cash amount, cell 9 is used as it stands. For example, 1000
                        ' - 50 - 200 - 300 leaves 450 in cell 6.
                        .Cells(6).Value = (ToDouble(MyAmount - MyDiscount - MyApply - ToDouble(.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR))
                        ' Cell 4 is what the row settles: discount + applied + cash.
                        .Cells(4).Value = (ToDouble(MyDiscount + MyApply + ToDouble(.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR))
                    End If
                End With
            Case Else

        End Select
        ' Header totals are refreshed after every row edit.
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' For sale-invoice receipts the totals are the sums of cells 8, 9 and 11. For other types only
    ''' cell 4 is added up, as cash, so discount and applied stay 0. The total is cash + discount +
    ''' applied, and the balance is the total minus paid. For example, 750 + 50 + 200 = 1000, and
    ''' with 600 paid the balance is 400.
    ''' </summary>
    Sub Calculate_Master()
        Dim MyApply, MyCash, MyDiscount As Double
        Select Case C_TYPE.Text.Trim
            Case "Apply to Sale Invoice"
                ' Rows with an empty cell 9 are left out entirely, including their discount and
                ' applied amounts.
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.Cells(9).Value Is Nothing).ToList().ForEach(
                    Sub(r)
                        MyDiscount += ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR)
                        MyCash += ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR)
                        MyApply += ToDouble(r.Cells(11).Value, P_DEC_AMT_FOR)
                    End Sub
                )
            Case Else
                DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.Cells(4).Value Is Nothing).ToList().ForEach(
                    Sub(r)
                        MyCash += ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                    End Sub
                )
        End Select

        Dim TOTAL As Double = ToDouble(MyCash + MyDiscount + MyApply, P_DEC_AMT_FOR)

        T_DISC.T_1.Text = ToDoubleFormat(MyDiscount, P_DEC_AMT_FOR)
        T_CASH.T_1.Text = ToDoubleFormat(MyCash, P_DEC_AMT_FOR)
        T_APP.T_1.Text = ToDoubleFormat(MyApply, P_DEC_AMT_FOR)
        T_TOTAL_FUN.T_1.Text = ToDoubleFormat(TOTAL, P_DEC_AMT_FOR)

        ' The paid text is reformatted in place and then read back for the balance, so it must
        ' already hold a number or formatted amount.
        T_PAID.T_1.Text = ToDoubleFormat(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR)
        T_BAL.T_1.Text = ToDoubleFormat(TOTAL - ToDouble(T_PAID.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

    End Sub
    ''' <summary>
    ''' Balance is an array so the amount still to spread is written back into the caller's
    ''' Balance(0) as rows use it up. Every tick in column 10 is cleared first. If a row already
    ''' holds a positive cash amount in cell 9, the whole amount goes into the first such row
    ''' instead of being spread. Changed is set to False before each cell write.
    ''' </summary>
    Sub Calculate_AutoPay(ByVal Balance As Double())
        DGV.Rows.Cast(Of DataGridViewRow)().ToList().ForEach(Sub(r) r.Cells(10).Value = False)
        Dim PaidCell As DataGridViewCell = DGV.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.Cells(9).Value Is Nothing And r.Cells(9).Value > 0).Select(Function(r) r.Cells(9)).FirstOrDefault()
        If IsNothing(PaidCell) Then
            For Each r As DataGridViewRow In DGV.Rows
                Changed = False
                ' The row's open amount is cell 5 minus discount minus applied, ignoring any cash
                ' already in cell 9.
                Dim Bal As Double = ToDouble(ToDouble(r.Cells(5).Value, P_DEC_AMT_FOR) - ToDouble(r.Cells(8).Value, P_DEC_AMT_FOR) - ToDouble(r.Cells(11).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                ' Rows are filled in grid order. For example, with 1000 to spread and open amounts
                ' of 600, 300 and 500, the rows get 600, 300 and 100.
                If Bal >= ToDouble(Balance(0), P_DEC_AMT_FOR) Then
                    r.Cells(9).Value = Balance(0)
                    Exit For
                Else
                    r.Cells(9).Value = Bal
                    Balance(0) = ToDouble(Balance(0) - Bal, P_DEC_AMT_FOR)
                End If
            Next
        Else
            Changed = False
            PaidCell.Value = Balance(0)
        End If
    End Sub
    ''' <summary>
    ''' B_F, B_P and B_N map to first, previous and next, and any other sender is treated as last.
    ''' After the move call, the receipt whose id is in T_ID is reloaded with the current type, and
    ''' any error is shown through Loading_Message.
    ''' </summary>
    Sub Pagination_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_L.Click, B_F.Click, B_P.Click, B_N.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Cond, 0)
            End If
            Pagination(T_ID.Text.Trim(), C_TYPE.Text.Trim())
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Err, MSG_KEY.Err_Sys, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each menu item is routed to its own action, and M_T1 passes the clicked item itself.
    ''' </summary>
    Sub Menu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_NEW.Click, M_DELETE.Click, M_CREDIT_GLACC.Click, M_CLOSE.Click, M_VIEW.Click, M_PRINT.Click, M_AUTO.Click, M_SAVE.Click, M_ACTION_1.Click, M_ACTION_2.Click, M_ATTACH.Click, M_T1.Click, M_ITEM.Click, M_INVOICE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_DELETE Then
            Click_Delete()
        ElseIf sender Is M_AUTO Then
            Click_Auto()
        ElseIf sender Is M_CREDIT_GLACC Then
            Click_Credit_GLAcc()
        ElseIf sender Is M_INVOICE Then
            Click_Invoice()
        ElseIf sender Is M_PRINT Then
            Click_Preview()
        ElseIf sender Is M_ACTION_1 Then
            Click_Post()
        ElseIf sender Is M_ACTION_2 Then
            Click_Post_Delete()
        ElseIf sender Is M_ITEM Then
            Click_Select_Item()
        ElseIf sender Is M_VIEW Then
            Click_View()
        ElseIf sender Is M_T1 Then
            Click_Transaction(sender)
        ElseIf sender Is M_ATTACH Then
            ' The upload dialog gets the folder "AR_PY" and the receipt id as parameters. After it
            ' closes, the attachment menu is refreshed with the same key that Pagination uses.
            Dim M As New MT.MT_UPLOAD
            With M
                .Param.Add("AR_PY")
                .Param.Add(T_ID.Text.Trim())
                .ShowDialog()
                MyAttachFile("AR_PY\" & T_ID.Text.Trim(), L_STATUS.Text.Trim(), M_ATTACH)
            End With
        ElseIf sender Is M_CLOSE Then
            Me.Close()
        End If
    End Sub
End Class
