' Handles a customer receipt's delete, auto-allocation, application and preview actions.
' Click_Auto sums the grid's balance columns and passes the total to an allocation dialog.
' Click_Credit_GLAcc and Click_Invoice give modal dialogs copies of the form's working tables
' (DT_TEMP, DT_APP_ITE_1, DT_APP_ITE_2). The results are merged back only when a dialog returns
' OK. The grid row under DGV.CurrentCell is the one being worked on, and its column 0 value
' matches the var_num field that ties lines in those tables to it.
Imports CustomClass.CustomModule

Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    Public Sub Click_Delete()
        Try
            ' A True result from MyPermission ends the method before anything is read or written,
            ' so a denied user changes nothing.
            If MyPermission(FrmRep.AR_PY, Permission.Delete, UCase(Name)) Then Exit Sub
            ' The method goes on only when Exist finds this receipt with status Open, so an
            ' already Deleted receipt is never deleted or logged twice.
            If Exist("ame_ar_py", "var_status", New Object() {"var_id", "=", T_ID.Text.Trim, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                If Loading_Message(MSG_TYPE.Question, MSG_KEY.Deleting, New String() {"receipt", T_ID.Text.Trim}) Then
                    ' This is a soft delete: the row stays in ame_ar_py and only var_status
                    ' changes, so later lookups must filter on status.
                    UpdateTable("ame_ar_py", New Object() {"var_id", "=", T_ID.Text.Trim}, New Object() {"var_status", "Deleted"})
                    ' The log entry is written only after UpdateTable returns, so a failed update
                    ' is caught below without a Delete entry.
                    MyLog(ModuleType.AR_PY, ActionType.Delete, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Info, MSG_KEY.Deleted, New String() {"receipt", T_ID.Text.Trim})
                    ' INDEX_NUM puts ARR_INDEX(FrmRep.AR_PY) just before this receipt, so B_N reloads
                    ' it, now Deleted. It reads T_ID, so it runs before B_N loads the form anew.
                    ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", T_ID.Text.Trim, "")
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            ' Any exception from the steps above lands here and shows its message, but steps
            ' already done, such as the status update, are not undone.
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.Error_Save, New String() {ex.Message})
        End Try
    End Sub
    Public Sub Click_Auto()
        ' EndEdit commits a value still being typed in a cell, so the sums below include it.
        DGV.EndEdit()
        Dim T_balHOME As Double = 0D
        Dim T_balFOR As Double = 0D
        Dim T_balINITIAL As Double = 0D
        ' Each row adds its columns 3, 8 and 11 to three running totals. For example, rows with
        ' 100, 20, 30 and 50, 0, 0 give 150, 20 and 30.
        DGV.Rows.Cast(Of DataGridViewRow).ToList.ForEach(
            Sub(x)
                T_balINITIAL += ToDouble(x.Cells(3).Value, P_DEC_AMT_FOR)
                T_balFOR += ToDouble(x.Cells(8).Value, P_DEC_AMT_FOR)
                T_balHOME += ToDouble(x.Cells(11).Value, P_DEC_AMT_FOR)
            End Sub)
        ' The dialog gets one array: the grand total (200 in the example above), the cash amount
        ' from T_cash, and the decimal count P_DEC_AMT_FOR as a third element rather than an
        ' amount.
        Using frm = New CustomClass.AUTOPAY(New Double() {ToDouble(T_balFOR + T_balHOME + T_balINITIAL, P_DEC_AMT_FOR), ToDouble(T_cash.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR})
            ' Nothing is recalculated on Cancel. On OK, the rows are allocated first from the
            ' dialog's Balance and the master totals after, since Calculate_Master follows the row
            ' values.
            If frm.ShowDialog = DialogResult.OK Then
                Calculate_AutoPay(frm.Balance)
                Calculate_Master()
            End If
        End Using
    End Sub
    '------ App To GLAcc ---------
    Public Sub Click_Credit_GLAcc()
        ' Nothing opens unless the customer code in T_CUS exists in ame_mt_cus. A C_TYPE value
        ' other than the two cases below also does nothing.
        If Exist("ame_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim}, New String() {"customer", T_CUS.Text.Trim}, False) Then
            DGV.EndEdit()
            Select Case C_TYPE.Text.Trim
                Case "Apply to Sale Invoice"
                    ' With no current cell there is no invoice row to apply to, so the method
                    ' returns quietly.
                    If Not IsNothing(DGV.CurrentCell) Then
                        Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        Using frm = New AR_PY_APP
                            With frm
                                ' The dialog reads Params by position, so the order of these seven
                                ' Adds (customer, receipt, row key, three decimal settings, rate)
                                ' must not change.
                                .Params.Add(T_CUS.Text.Trim) ''0
                                .Params.Add(T_ID.Text.Trim)  ''1
                                .Params.Add(Row.Cells(0).Value) ''2
                                .Params.Add(P_DEC_AMT_FOR) ''3
                                .Params.Add(P_DEC_AMT_FUN) ''4
                                .Params.Add(P_DEC_RATE_FOR) ''5
                                .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))  '' 6
                                ' Copy gives the dialog its own table, so a cancelled dialog
                                ' leaves the form's DT_TEMP untouched.
                                .DT_TEMP = DT_TEMP.Copy
                                .L_2.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                                .L_3.Text = Row.Cells(0).Value
                                .L_4.Text = CDate(Row.Cells(2).Value).ToString("dd-MMM-yyyy")
                                .L_6.Text = ToDoubleFormat(Row.Cells(3).Value, P_DEC_AMT_FOR)
                                .L_7.Text = ToDoubleFormat(Row.Cells(5).Value, P_DEC_AMT_FOR)
                                .L_9.Text = ToDoubleFormat(Row.Cells(8).Value, P_DEC_AMT_FOR)
                                .L_8.Text = ToDoubleFormat(Row.Cells(11).Value, P_DEC_AMT_FOR)
                                ' L_11 shows the sum of columns 6 and 9, for example 40 + 10 = 50.
                                .L_11.Text = ToDoubleFormat(ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR) + ToDouble(Row.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                                .L_1.Text = T_ID.Text.Trim
                                .L_5.Text = T_CLA.Text.Trim
                                .L_10.Text = ToDoubleFormat(Row.Cells(9).Value, P_DEC_AMT_FOR)
                                .L_CUR1.Text = T_CUR.Text.Trim
                                .L_CUR2.Text = T_CUR.Text.Trim
                                .L_CUR3.Text = T_CUR.Text.Trim
                                .L_CUR4.Text = T_CUR.Text.Trim
                                .L_CUR5.Text = T_CUR.Text.Trim
                                .L_CUR6.Text = T_CUR.Text.Trim
                                If .ShowDialog = DialogResult.OK Then
                                    ' Cleared before the cell write below, so DGV_Changed
                                    ' recalculates the row for it, as for a user edit.
                                    Changed = False
                                    ' Column 11 takes the applied total the dialog leaves in L_8.
                                    Row.Cells(11).Value = ToDouble(frm.L_8.Text, P_DEC_AMT_FOR)

                                    ' The dialog returns this invoice's lines only: they replace the
                                    ' invoice's earlier lines (removed, not left Deleted).
                                    DT_TEMP.Rows.Cast(Of DataRow)() _
                                        .Where(Function(z) z!var_num = Row.Cells(0).Value).ToList.ForEach(
                                        Sub(y)
                                            ' ToList snapshots the rows first, so removing them
                                            ' inside ForEach does not disturb the enumeration.
                                            DT_TEMP.Rows.Remove(y)
                                        End Sub)

                                    .DT_TEMP.Rows.Cast(Of DataRow) _
                                        .ToList.ForEach(Sub(y)
                                                            ' The values are added through ItemArray because a
                                                            ' DataRow already belongs to the dialog's table and
                                                            ' cannot be added to another.
                                                            DT_TEMP.Rows.Add(y.ItemArray)
                                                        End Sub)
                                End If
                            End With
                        End Using
                    End If
                Case "Prepayment"
                    ' Paid is what has been used of this prepayment; it is subtracted from the cash
                    ' below.
                    Dim Paid As Double = ToDouble(GetFunction("AME_FUN_AP_PY_PAID", New Object() {"P1", "AR-PY", "P2", T_ID.Text.Trim, "P3", P_DEC_AMT_FOR}), P_DEC_AMT_FOR)
                    Using frm = New AR_PY_APP
                        With frm
                            ' The T_1 page is removed for a prepayment. Param 2 is the receipt's
                            ' own ID, since no invoice row is involved.
                            TabPage_Remove(.T, New TabPage() {.T_1})
                            .Params.Add(T_CUS.Text.Trim)
                            .Params.Add(T_ID.Text.Trim)
                            .Params.Add(T_ID.Text.Trim)
                            .Params.Add(P_DEC_AMT_FOR)
                            .Params.Add(P_DEC_AMT_FUN)
                            .Params.Add(P_DEC_RATE_FOR)
                            .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))
                            .DT_TEMP = DT_TEMP.Copy
                            .L_1.Text = T_ID.Text.Trim
                            .L_2.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                            .L_3.Text = T_ID.Text.Trim
                            .L_4.Text = D_DATE.Value.ToString("dd-MMM-yyyy")
                            .L_5.Text = T_CLA.Text.Trim
                            ' L_6 is the receipt's full amount, discount + applied + cash, for
                            ' example 50 + 250 + 1000 = 1300.
                            .L_6.Text = ToDoubleFormat(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) +
                                                       ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) +
                                                       ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
                            ' Cash minus Paid, for example 1000 - 300 = 700.
                            .L_7.Text = ToDoubleFormat(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) - Paid, P_DEC_AMT_FOR)
                            ' The applied, GL and credit figures start at zero for a prepayment
                            ' instead of being read from a grid row.
                            .L_8.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                            .L_9.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                            .L_10.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                            .L_11.Text = ToDoubleFormat(0, P_DEC_AMT_FOR)
                            .L_CUR1.Text = T_CUR.Text.Trim
                            .L_CUR2.Text = T_CUR.Text.Trim
                            .L_CUR3.Text = T_CUR.Text.Trim
                            .L_CUR4.Text = T_CUR.Text.Trim
                            .L_CUR5.Text = T_CUR.Text.Trim
                            .L_CUR6.Text = T_CUR.Text.Trim
                            If .ShowDialog = DialogResult.OK Then
                                ' Every DT_TEMP row is removed here, not just one var_num, so the
                                ' dialog's table becomes the whole set of applications for the
                                ' receipt.
                                DT_TEMP.Rows.Cast(Of DataRow)() _
                                    .ToList.ForEach(Sub(y)
                                                        DT_TEMP.Rows.Remove(y)
                                                    End Sub)
                                .DT_TEMP.Rows.Cast(Of DataRow) _
                                    .ToList.ForEach(Sub(y)
                                                        DT_TEMP.Rows.Add(y.ItemArray)
                                                    End Sub)
                            End If
                        End With
                    End Using
            End Select
        End If
    End Sub

    '------ App To Invoice ---------
    Public Sub Click_Invoice()
        ' Unlike Click_Credit_GLAcc, the pending edit is committed before the customer check, so
        ' it is committed even when the check fails.
        DGV.EndEdit()
        If Exist("ame_mt_cus", "var_id", New Object() {"var_id", "=", T_CUS.Text.Trim}, New String() {"customer", T_CUS.Text.Trim}, False) Then
            Select Case C_TYPE.Text.Trim
                Case "Apply to Sale Invoice"
                    If Not IsNothing(DGV.CurrentCell) Then
                        Dim Row As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                        Using frm_ite = New AR_PY_ITE
                            With frm_ite
                                .Params.Add(T_CUS.Text.Trim) ''0
                                .Params.Add(T_ID.Text.Trim)  ''1
                                .Params.Add(Row.Cells(0).Value) ''2
                                .Params.Add(P_DEC_AMT_FOR) ''3
                                .Params.Add(P_DEC_AMT_FUN) ''4
                                .Params.Add(P_DEC_RATE_FOR) ''5
                                .Params.Add(ToDoubleNoRound(T_RATE1.Text.Trim))  '' 6
                                ' Both item tables go to the dialog as copies, so Cancel keeps the
                                ' form's tables as they were.
                                .DT_APP_ITE_1 = DT_APP_ITE_1.Copy
                                .DT_APP_ITE_2 = DT_APP_ITE_2.Copy
                                .L_1.Text = T_ID.Text.Trim
                                .L_2.Text = T_CUS.Text.Trim & If(T_CUS_NAME.Text.Trim <> "", " - " & T_CUS_NAME.Text.Trim, "")
                                .L_3.Text = Row.Cells(0).Value
                                .L_4.Text = CDate(Row.Cells(2).Value).ToString("dd-MMM-yyyy")
                                .L_5.Text = T_CLA.Text.Trim
                                .L_6.Text = ToDoubleFormat(Row.Cells(3).Value, P_DEC_AMT_FOR)
                                .L_7.Text = ToDoubleFormat(Row.Cells(5).Value, P_DEC_AMT_FOR)
                                .L_CUR1.Text = T_CUR.Text.Trim
                                .L_CUR2.Text = T_CUR.Text.Trim
                                .L_CUR3.Text = T_CUR.Text.Trim
                                .L_CUR4.Text = T_CUR.Text.Trim
                                .L_CUR5.Text = T_CUR.Text.Trim
                                .L_CUR6.Text = T_CUR.Text.Trim
                                If .ShowDialog = DialogResult.OK Then
                                    Changed = False ''--- For Uncheck Changed event Of grid
                                    ' Columns 11, 8 and 9 take the dialog's L_8, L_9 and L_10
                                    ' while Changed is False, so the grid's change handling does
                                    ' not redo them one cell at a time.
                                    Row.Cells(11).Value = ToDouble(frm_ite.L_8.Text, P_DEC_AMT_FOR)
                                    Row.Cells(8).Value = ToDouble(frm_ite.L_9.Text, P_DEC_AMT_FOR)
                                    Row.Cells(9).Value = ToDouble(frm_ite.L_10.Text, P_DEC_AMT_FOR)
                                    ' After the three writes, the row is recalculated once through
                                    ' Calculate_Detail, with column 9 passed as the changed
                                    ' column.
                                    Calculate_Detail(9, Row.Index)

                                    ' This invoice's old detail lines are removed first so the
                                    ' dialog's lines do not appear twice.
                                    DT_APP_ITE_1.Rows.Cast(Of DataRow)() _
                                        .Where(Function(z) z!var_num = Row.Cells(0).Value).ToList.ForEach(
                                        Sub(y)
                                            DT_APP_ITE_1.Rows.Remove(y)
                                        End Sub)

                                    '' '========= Detail
                                    .DT_APP_ITE_1.Rows.Cast(Of DataRow) _
                                       .ToList.ForEach(Sub(y)
                                                           ' The dialog returns this invoice's lines only.
                                                           DT_APP_ITE_1.Rows.Add(y.ItemArray)
                                                       End Sub)

                                    '' '========= Master
                                    ' Cell 11 now holds the lines' applied total, so this invoice's own
                                    ' credit and GL lines give way; the dialog's DT_APP_ITE_2 holds all
                                    ' the receipt's line applications.
                                    DT_TEMP.Rows.Cast(Of DataRow).Where(Function(z) z!var_num = Row.Cells(0).Value).ToList.ForEach(Sub(y) DT_TEMP.Rows.Remove(y))
                                    ' The clear is needed because the dialog's copy already holds
                                    ' rows for other invoices too. Adding them without clearing
                                    ' would duplicate those rows.
                                    DT_APP_ITE_2.Rows.Clear()
                                    .DT_APP_ITE_2.Rows.Cast(Of DataRow) _
                                    .ToList.ForEach(
                                        Sub(y)
                                            DT_APP_ITE_2.Rows.Add(y.ItemArray)
                                        End Sub)

                                End If
                            End With
                        End Using
                    End If
            End Select
        End If
    End Sub
    Public Sub Click_Preview()
        ' Report permission is checked as in Click_Delete: a True result means no preview.
        If MyPermission(FrmRep.AR_PY, Permission.Report, UCase(Name)) Then Exit Sub
        Using frm As New Rep1.RPT_PY
            With frm
                .Text = "Receive Payment"
                ' RPT_PY reads Param by position: receipt ID, type, customer, the "AR-PY" module
                ' code also used for GetFunction above, currency and the amount decimals.
                .Param.Add(T_ID.Text.Trim) ''====0
                .Param.Add(C_TYPE.Text.Trim)
                .Param.Add(T_CUS.Text.Trim)
                .Param.Add("AR-PY")
                .Param.Add(T_CUR.Text.Trim)
                .Param.Add(P_DEC_AMT_FOR) '' ===== 5
                ' The report is modal, and Using disposes it once it closes.
                .ShowDialog()
            End With
        End Using
    End Sub

End Class
