' Runs the posting actions of a customer receipt form, plus item linking, journal viewing, refund
' creation and prefill from a sales invoice. Post, repost and unpost each check permission,
' confirm the receipt's current status in ame_ar_py, check the locked period, ask the user, run a
' stored procedure and log the action. They then set ARR_INDEX and click B_N. Repost recomputes
' functional amounts from the form's fields and rewrites details and header before calling
' AME_PRO_POST_AR_PY_2. The other methods open a related form or fill this one from shown queries.
Imports CustomClass
Imports CustomClass.CustomModule

Partial Public Class AR_PY
    Inherits Form

    Public Sub Click_Post()

        Dim DIS As Double
        Dim PAY As Double
        Dim APP As Double
        Dim NET As Double
        Dim FUN_RATE As Double

        Try
            ' The menu tag "POST" selects first posting; any other tag takes the repost path.
            If M_ACTION_1.Tag = "POST" Then
                ' MyPermission returning True means the action is refused, so the method exits.
                If MyPermission(FrmRep.Form, Permission.Add, UCase(Name)) Then Exit Sub
                ' Acts only when the receipt exists with status Open; otherwise the method does
                ' nothing and shows no message.
                If Exist("ame_ar_py", "var_status", {"var_status", "=", "Open", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("receipt", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub

                    If Loading_Message(MSG_TYPE.Message, MSG_KEY.Post, {"receipt", T_ID.Text.Trim}) = False Then Exit Sub


                    ' The first-posting procedure gets the receipt id and the current user UID.
                    ExecuteProcedue("AME_PRO_POST_AR_PY_1", {"P1", T_ID.Text.Trim, "P2", UID, "P3", -1, "P4", -1})
                    MyLog(ModuleType.AR_PY, ActionType.Post, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Alert, MSG_KEY.Success, {"Post"})
                    ' ARR_INDEX for this form gets the receipt's INDEX_NUM before B_N is clicked;
                    ' every successful action in this file uses that same pair.
                    ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If


            Else
                If MyPermission(FrmRep.Form, Permission.Edit, UCase(Name)) Then Exit Sub
                ' Repost applies only to a receipt already in status Posted.
                If Exist("ame_ar_py", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                    If SysLockPeriod("receipt", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub
                    ' Reposting rewrites the details and header, so the receipt must pass the save
                    ' checks of its type.
                    If Permission_Save(C_TYPE.Text.Trim) Then Exit Sub


                    If Loading_Message(MSG_TYPE.Message, MSG_KEY.Repost, {"receipt", T_ID.Text.Trim}) = False Then Exit Sub

                    ' The payment status procedure runs with the "AR-PY" code, the id and the
                    ' currency, before the amounts are recomputed.
                    ExecuteProcedue("AME_PRO_UPDATE_PMT_STATUS", {"P1", "AR-PY", "P2", T_ID.Text.Trim, "P3", T_CUR.Text.Trim})
                    ' The unrounded T_RATE1 rate is used. A zero, negative or
                    ' unparsable-to-positive rate falls back to 1, so functional amounts then
                    ' equal the foreign ones.
                    FUN_RATE = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
                    ' Each functional amount rounds the foreign text to P_DEC_AMT_FOR, multiplies
                    ' by the rate, then rounds to P_DEC_AMT_FUN. For example, discount 12.5 at
                    ' rate 2 gives 25.
                    DIS = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * FUN_RATE, P_DEC_AMT_FUN)
                    PAY = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * FUN_RATE, P_DEC_AMT_FUN)
                    APP = ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * FUN_RATE, P_DEC_AMT_FUN)
                    ' NET adds the three already rounded functional parts and rounds again. It
                    ' therefore equals DIS + PAY + APP, not the rate applied to the foreign total.
                    NET = ToDouble(ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * FUN_RATE, P_DEC_AMT_FUN) + ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * FUN_RATE, P_DEC_AMT_FUN) + ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * FUN_RATE, P_DEC_AMT_FUN), P_DEC_AMT_FUN)
                    Insert_Detail(T_ID.Text.Trim)
                    ' dou_net is rounded to the foreign-amount decimals, while the dou_fun*
                    ' columns hold functional amounts. dou_funar takes FUN_AR_NET as
                    ' Insert_Detail, just above, has computed it.
                    UpdateTable("ame_ar_py", {"var_id", "=", T_ID.Text.Trim}, {"var_type", C_TYPE.Text.Trim, "var_accid", T_ACC.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_empid", T_EMP.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_pmttype", T_METH.Text.Trim,
                                 "var_pmtref", T_PMT_REF.Text.Trim, "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                                 "dou_disc", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_app", ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_amt", ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                                 "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR),
                                 "dou_fundisc", DIS, "dou_funamt", PAY, "dou_funapp", APP, "dou_funnet", NET, "dou_funar", FUN_AR_NET})


                    ' The same procedure is called with P3 = 1 here and with P3 = 0 when
                    ' unposting.
                    ExecuteProcedue("AME_PRO_POST_AR_PY_2", {"P1", T_ID.Text.Trim, "P2", UID, "P3", 1})
                    MyLog(ModuleType.AR_PY, ActionType.Edit, T_ID.Text.Trim)
                    Loading_Message(MSG_TYPE.Alert, MSG_KEY.Success, {"Repost"})
                    ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", T_ID.Text.Trim)
                    B_N.PerformClick()
                End If
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Stop_Error, MSG_KEY.Error_, {ex.Message})
        End Try
    End Sub

    Public Sub Click_Post_Delete()
        Try
            If MyPermission(FrmRep.Form, Permission.Delete, UCase(Name)) Then Exit Sub
            If Exist("ame_ar_py", "var_status", {"var_status", "=", "Posted", "AND", "var_id", "=", T_ID.Text.Trim}, New String() {}, False) Then
                If SysLockPeriod("receipt", T_ID.Text.Trim, D_DATE.Value.Date) Then Exit Sub

                ' A True result from MyEditCustomer(1) stops the unpost.
                If MyEditCustomer(1) Then Exit Sub

                If Loading_Message(MSG_TYPE.Message, MSG_KEY.Unpost, {"receipt", T_ID.Text.Trim}) = False Then Exit Sub
                ' Unposting reuses the repost procedure with P3 = 0.
                ExecuteProcedue("AME_PRO_POST_AR_PY_2", {"P1", T_ID.Text.Trim, "P2", UID, "P3", 0})
                MyLog(ModuleType.AR_PY, ActionType.Unpost, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Alert, MSG_KEY.Success, {"Delete Posted Transaction"})
                ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", T_ID.Text.Trim)
                B_N.PerformClick()
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Stop_Error, MSG_KEY.Error_, {ex.Message})
        End Try
    End Sub

    Public Sub Click_Select_Item()
        ' The LEFT JOIN yields one row per item line, with '' when the receipt has none. Only Open
        ' or Posted receipts return rows, and only the first row is used.
        Dim dt As DataTable = GetTable("ame_ar_py T1 LEFT JOIN ame_ar_py_ite T2 ON T1.var_id = T2.var_id", "COALESCE(T2.var_itemid, '')", Nothing, {"T1.var_id", "=", T_ID.Text.Trim, "AND", "T1.var_status", "IN", {"Open", "Posted"}.ToArray})
        If dt.Rows.Count > 0 Then
            Dim DIA As New DIALOG
            With DIA
                .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ITE"
                ' The first row's item id and "FALSE" become the dialog procedure's parameters.
                .Pro_Param.Add(dt(0)(0))
                .Pro_Param.Add("FALSE")
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Only the first selected grid row is used; its cell 0 supplies the item id.
                    Dim row As DataGridViewRow = .dgv.SelectedRows(0)

                    ' Deleting before inserting leaves the receipt with exactly one item line,
                    ' numbered 1.
                    DeleteTable("ame_ar_py_ite", {"var_id", "=", T_ID.Text.Trim})
                    InsertTable("ame_ar_py_ite", {"var_id", T_ID.Text.Trim, "int_line", 1, "var_itemid", row.Cells(0).Value})
                    ' The form's copy follows, so that the next save writes the item back.
                    Da(2).SelectCommand.Parameters("@var_id").Value = T_ID.Text.Trim : DT_APP_ITE_1.Rows.Clear() : Da(2).Fill(DT_APP_ITE_1)
                    ' The item is already written to the database at this point, without a form
                    ' save.
                    MsgBox("Successfully Saved.", MsgBoxStyle.Information, AppMsg)
                End If
            End With
        End If
    End Sub

    Public Sub Click_View()
        Dim dt As DataTable
        ' Needs view permission on GL_JE, not on this form.
        If MyPermission(FrmRep.Form, Permission.View, "GL_JE") Then Exit Sub
        ' Null journal ids become 0. Only a Posted receipt returns a row.
        dt = GetTable("ame_ar_py T", "COALESCE(T.int_jid, 0)", Nothing, {"T.var_id", "=", T_ID.Text.Trim, "AND", "T.var_status", "=", "Posted"})
        If dt.Rows.Count > 0 Then
            Dim FRM_CHILD As Form = GetChild("GL_JE", "GL_JE")

            Dim OBJ As CustomClass.GL_JE = Nothing
            ' An already open GL_JE child returned by GetChild is reused; otherwise a new one is
            ' created.
            If IsNothing(FRM_CHILD) Then OBJ = New CustomClass.GL_JE Else OBJ = FRM_CHILD
            With OBJ
                .BringToFront()
                .MdiParent = F
                .Show()
                ' The journal form's index is set from the receipt's int_jid before its B_N is
                ' clicked.
                ARR_INDEX(FrmRep.GL_JE) = INDEX_NUM("ame_gl_je", dt(0)(0))
                .B_N.PerformClick()
            End With
        End If
    End Sub

    Public Sub Click_Transaction(sender As ToolStripMenuItem)
        ' Only M_T1 is handled; any other menu item does nothing.
        If sender Is M_T1 Then
            If MyPermission(FrmRep.Form, Permission.View, "AR_RF") Then Exit Sub
            Dim FRM_CHILD As Form = GetChild("AR_RF", "AR_RF")

            Dim OBJ As Lib2.AR_RF = Nothing
            If IsNothing(FRM_CHILD) Then OBJ = New Lib2.AR_RF Else OBJ = FRM_CHILD
            With OBJ
                .BringToFront()
                .MdiParent = F
                .Show()
                .WindowState = FormWindowState.Normal
                ' M_NEW is clicked first, so the refund is generated into a new document from this
                ' receipt's id and table.
                .M_NEW.PerformClick()
                .MyGenerateFromDocument(T_ID.Text.Trim, "ame_ar_py")
            End With

        End If
    End Sub

    Public Sub MyGenerateFromSales(InvoiceId As String)
        Try
            ' The grid is emptied before the invoice's customer documents are loaded.
            DGV.Rows.Clear()
            Dim dt As DataTable = GetTable("ame_ar_in T1 LEFT JOIN ame_mt_cus T2 ON T1.var_cusid = T2.var_id LEFT JOIN ame_mt_cla T4 ON T1.var_claid = T4.var_id",
                                           "COALESCE(T1.var_cur, '') AS P_CUR, COALESCE(T2.var_pmttype, '') AS P_PMT_TYPE, COALESCE(T1.var_cusid, '') AS P_CUS, COALESCE(T2.var_name, '') AS P_CUS_NAME, COALESCE(T1.var_claid, '') AS P_CLA, COALESCE(T4.var_name, '') AS P_CLA_NAME",
                                           Nothing, {"T1.var_id", "=", InvoiceId})
            ' With no matching invoice, the form is left with only its grid cleared.
            If dt.Rows.Count > 0 Then
                T_CUS.Text = dt(0)("P_CUS")
                T_CUS_NAME.Text = dt(0)("P_CUS_NAME")
                T_CLA.Text = dt(0)("P_CLA")
                T_CLA_NAME.Text = dt(0)("P_CLA_NAME")
                T_CUR.Text = dt(0)("P_CUR")
                T_METH.Text = dt(0)("P_PMT_TYPE")
                ' The row search below depends on the grid contents after MyCurrency(2) and
                ' Load_Press have run with the new customer.
                MyCurrency(2)
                Load_Press(T_CUS.Text.Trim, "***NEW***")
                ' The invoice's row is the one whose id (cell 0) is InvoiceId.
                Dim row As DataGridViewRow = (From itm As DataGridViewRow In DGV.Rows Where NullOK(itm.Cells(0).Value) = InvoiceId).FirstOrDefault
                If Not IsNothing(row) Then
                    ' Column 10 of the invoice row is made current and set True, then
                    ' Calculate_Master recomputes the totals.
                    DGV.CurrentCell = row.Cells(10)
                    row.Cells(10).Value = True
                End If

                Calculate_Master()
            End If

        Catch ex As Exception
            ' Unlike the other handlers, this one shows the error message without ex.Message.
            Loading_Message(MSG_TYPE.Stop_Error, MSG_KEY.Error_)
        End Try
    End Sub
End Class
