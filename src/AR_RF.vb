Imports CustomClass

''' <summary>
''' A customer refund of a posted prepayment (ARR_INDEX(22)): cash paid back out of an account (T_AMT) and GL lines
''' entered in AR_RF_APP (T_APP), together no more than the prepayment still has free (T_DUE). AR_PY's "Pay Refund"
''' clicks M_NEW and calls MyGenerateFromDocument; AR_PY_HIS_2 sets the slot and clicks B_N. A saved refund is shown
''' read-only.
''' </summary>
Public Class AR_RF
    ''' <summary>
    ''' Da(0) loads the GL lines of ame_ar_rf_app for one var_id into Ds.Tables(0), and Click_Save
    ''' writes them back through the same adapter.
    ''' </summary>
    Dim Da() As MySql.Data.MySqlClient.MySqlDataAdapter, Ds As DataSet
    ''' <summary>
    ''' MOVE_F/P/N/L read TableName, Field and OrderBy, and fill the Ctr controls in order, so
    ''' Ctr(k) receives Field's column k (fourteen of each).
    ''' </summary>
    Dim TableName As String, Field As String, OrderBy As String, Ctr() As Control
    ''' <summary>
    ''' The decimals stay at these values until MyCurrency finds the refund's currency; P_CLA holds
    ''' the prepayment's var_claid, which AR_RF_APP shows as L_5.
    ''' </summary>
    Dim P_DEC_AMT_FOR As Integer = 2, P_DEC_AMT_FUN As Integer = 2, P_DEC_RATE_FOR As Integer = 6, P_CLA As String = ""

    Public Sub New()
        InitializeComponent()
        Try
            MyIcon(Me)
            ' The LEFT JOINs still return a refund whose customer or account row is missing, and
            ' COALESCE then shows the name as blank.
            TableName = "ame_ar_rf T1 LEFT JOIN ame_mt_cus T2 ON T2.var_id = T1.var_cusid LEFT JOIN ame_mt_acc T3 ON T3.var_id = T1.var_accid" &
                        " LEFT JOIN ame_ar_py T4 ON T4.var_id = T1.var_pyid"
            OrderBy = "T1.var_id"
            ' The last column, what is free of the prepayment, leaves the refund itself out.
            Field = "T1.var_id, T1.dat_date, T1.var_cusid, COALESCE(T2.var_name, ''), T1.var_pyid, T1.var_cur, T1.dou_rate, T1.var_accid, " &
                    "COALESCE(T3.var_name, ''), T1.var_desc, T1.var_status, T1.dou_amt, T1.dou_net - T1.dou_amt, " &
                    "T4.dou_amt - AME_FUN_AR_PY_APP_USED(T4.var_type, T4.var_id, T1.var_id)"
            ' T_APP gets net minus cash, which is the part put to GL lines; for example, a net of
            ' 500 and cash of 300 shows 200.
            Ctr = {T_ID, D_DATE, T_CUS, T_CUS_NAME, T_PY, T_CUR, T_RATE, T_ACC, T_ACC_NAME, T_DESC, L_STATUS, T_AMT, T_APP, T_DUE}
            ' Ds.Tables(0) holds the GL lines in AR_RF_APP's order (var_id, int_line, var_num, var_accid, ...).
            Da = MySqlDataAdapter({"ame_ar_rf_app"}, "AR_RF", {"var_id = @var_id"}, Ds)
            GridProperty("AP-PY", "Apply to GL Account", DGV)
            ' The window opens read-only; only Click_New turns editing on.
            Enable(False)
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_, ex.Message)
        End Try
    End Sub

    Sub Enable(Flag As Boolean)
        ' Customer, prepayment, currency and rate are not in this list, so once
        ' MyGenerateFromDocument fills them they cannot be edited.
        EnableCtrl(Flag, D_DATE, T_ACC, B_ACC, T_DESC, T_AMT, M_SAVE, M_GL)
    End Sub

    Sub Click_New()
        ClearCtrl({D_DATE, T_CUS, T_CUS_NAME, T_PY, T_CUR, T_RATE, T_ACC, T_ACC_NAME, T_DESC, L_STATUS, T_AMT, T_APP, T_DUE, DGV})
        ' Emptying the previous refund's GL lines keeps them from being saved under the new
        ' number.
        Ds.Tables(0).Rows.Clear()
        T_ID.Text = "***NEW***" : P_CLA = ""
        ' The default cash account for receipts is pre-filled; with no default the account stays
        ' blank and Permission_Save stops the save.
        Dim Acc As DataTable = GetProcedure("AME_LOAD_DEF_ACC", "P1", "CASH-RCP").Tables(0)
        If Acc.Rows.Count > 0 Then T_ACC.Text = Acc(0)(0) : T_ACC_NAME.Text = Acc(0)(1)
        ARR_INDEX(FrmRep.AR_RF) = -1
        Enable(True)
    End Sub

    ''' <summary>
    ''' Fills the new refund from posted prepayment Id of Table (ame_ar_py): customer, currency, rate, and what is still
    ''' free of it, offered as the refund amount.
    ''' </summary>
    Public Sub MyGenerateFromDocument(Id As String, Table As String)
        Try
            Dim Dt As DataTable = GetTable(Table & " T1 LEFT JOIN ame_mt_cus T2 ON T2.var_id = T1.var_cusid",
                                           "T1.var_id, T1.var_cusid, COALESCE(T2.var_name, ''), T1.var_cur, T1.dou_rate, " &
                                           "T1.dou_amt - AME_FUN_AR_PY_APP_USED(T1.var_type, T1.var_id, ''), T1.var_claid", Nothing,
                                           {"T1.var_id", "=", Id, "AND", "T1.var_type", "=", "Prepayment", "AND", "T1.var_status", "=", "Posted"})
            ' When no posted prepayment matches, the form stays empty and Permission_Save later
            ' refuses on T_PY.
            If Dt.Rows.Count = 0 Then Exit Sub
            Dim c() As Control = {T_PY, T_CUS, T_CUS_NAME, T_CUR, T_RATE, T_DUE}
            ' The columns come in the same order as c; column 5 passes '' as the refund to leave
            ' out, so it subtracts every use already recorded.
            For k = 0 To 5 : c(k).Text = NullOK(Dt(0)(k)) : Next
            ' The whole free amount is offered as cash; the user can lower it and put the rest on
            ' GL lines.
            T_AMT.Text = T_DUE.Text : P_CLA = NullOK(Dt(0)(6))
            ' This runs after T_AMT is set, so it is formatted with the currency's decimals too.
            MyCurrency()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_, ex.Message)
        End Try
    End Sub

    ' The decimals of the refund's currency and of the home currency; the amounts shown with them.
    Sub MyCurrency()
        Dim Dt As DataTable = GetTable("ame_mt_cur", "int_decamt, int_decrate, (SELECT int_decamt FROM ame_mt_cur WHERE tin_home = 1)", Nothing, {"var_id", "=", T_CUR.Text})
        ' For an unknown currency the earlier decimals stay in effect.
        If Dt.Rows.Count > 0 Then P_DEC_AMT_FOR = Dt(0)(0) : P_DEC_RATE_FOR = Dt(0)(1) : P_DEC_AMT_FUN = Dt(0)(2)
        For Each t In {T_DUE, T_AMT, T_APP} : t.Text = ToDoubleFormat(t.Text, P_DEC_AMT_FOR) : Next
        ' Column 4 of the grid is the applied amount (accid, name, claid, desc, app).
        DGV.IsNumberDoubleIndex = {4} : DGV.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR}
    End Sub

    ' The refund's GL lines in AR_RF_APP; on OK they replace the refund's lines.
    Sub Click_GL()
        Using Frm As New AR_RF_APP
            With Frm
                ' The Params order is customer, refund id, prepayment, the three decimal counts,
                ' then the rate.
                .Params.AddRange({T_CUS.Text, T_ID.Text, T_PY.Text, P_DEC_AMT_FOR, P_DEC_AMT_FUN, P_DEC_RATE_FOR, ToDoubleNoRound(T_RATE.Text)})
                ' AR_RF_APP edits a copy, so Cancel leaves the refund's lines as they were.
                .DT_TEMP = Ds.Tables(0).Copy
                .L_1.Text = T_ID.Text : .L_2.Text = T_CUS.Text & If(T_CUS_NAME.Text = "", "", " - " & T_CUS_NAME.Text)
                .L_3.Text = T_PY.Text : .L_4.Text = D_DATE.Value.ToString("dd-MMM-yyyy") : .L_5.Text = P_CLA
                ' The prepayment's full amount is shown; SUM with COALESCE gives 0 when T_PY
                ' matches nothing.
                .L_6.Text = ToDoubleFormat(GetTable("ame_ar_py", "COALESCE(SUM(dou_amt), 0)", Nothing, {"var_id", "=", T_PY.Text})(0)(0), P_DEC_AMT_FOR)
                .L_7.Text = T_DUE.Text : .L_10.Text = ToDoubleFormat(T_AMT.Text, P_DEC_AMT_FOR)
                For Each l In {.L_CUR1, .L_CUR2, .L_CUR3, .L_CUR5, .L_CUR6} : l.Text = T_CUR.Text : Next
                If .ShowDialog = DialogResult.OK Then
                    ' On OK, the returned lines replace the old ones completely, in both the table
                    ' and the grid.
                    Ds.Tables(0).Rows.Clear() : DGV.Rows.Clear()
                    For Each y As DataRow In .DT_TEMP.Rows : Ds.Tables(0).Rows.Add(y.ItemArray) : Next
                    For Each r As DataGridViewRow In .DGV2.Rows
                        If Not r.IsNewRow Then DGV.Rows.Add(r.Cells.Cast(Of DataGridViewCell).Select(Function(x) x.Value).ToArray)
                    Next
                    ' L_8 is AR_RF_APP's applied total, which Permission_Save and Click_Save add
                    ' to the cash amount.
                    T_APP.Text = .L_8.Text
                End If
            End With
        End Using
    End Sub

    ''' <summary>
    ''' True refuses the save (with a message): no posted prepayment, an unknown or inactive account or one in another
    ''' currency, a locked date, a negative cash amount or nothing refunded, or more than the amount due.
    ''' </summary>
    Function Permission_Save() As Boolean
        If InvalidTextBoxDatabase(T_PY, {"Prepayment"}, "ame_ar_py", "var_id", "var_id", "=", T_PY.Text, "AND", "var_type", "=", "Prepayment", "AND", "var_status", "=", "Posted") Then Return True
        If InvalidTextBoxDatabase(T_ACC, {"Account"}, "ame_mt_acc", "var_id", "var_id", "=", T_ACC.Text.Trim, "AND", "tin_inactive", "=", 0) Then Return True
        If MyDisallowMultiCurrency(Enum_People.CUS, T_CUR.Text, "'" & T_ACC.Text.Trim & "'") Then Return True
        If SysLockPeriod("refund", T_ID.Text, D_DATE.Value) Then Return True
        ' Total is cash plus GL at the foreign decimals; for example, cash 300 and GL 200 give
        ' 500, which is refused with A12 against a due of 450, while 0 plus 0 is refused with A23.
        Dim Amt As Double = ToDouble(T_AMT.Text, P_DEC_AMT_FOR), Total As Double = ToDouble(Amt + ToDouble(T_APP.Text, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        If Amt < 0 OrElse Total = 0 Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A23) : T_AMT.Focus() : Return True
        If Total > ToDouble(T_DUE.Text, P_DEC_AMT_FOR) Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A12) : T_AMT.Focus() : Return True
        Return False
    End Function

    ' Writes the new refund under the next 'AR-RF' number, its GL lines first, and shows it.
    Sub Click_Save()
        Try
            If MyPermission(FrmRep.AR_RF, Permission.Add, "AR_RF") OrElse Permission_Save() Then Exit Sub
            Dim Rate As Double = ToDoubleNoRound(T_RATE.Text), Amt As Double = ToDouble(T_AMT.Text, P_DEC_AMT_FOR)
            ' The home amount is the cash times the rate, rounded to home decimals; for example,
            ' 100 at 4.2 gives 420.
            Dim FunAmt As Double = ToDouble(Amt * Rate, P_DEC_AMT_FUN), NUM As String = GetFunction("AME_FUN_PREFIX", "P1", "AR-RF", "P2", 1)
            ' Each GL line gets the new number before the update, since the lines were held
            ' without it.
            For Each r As DataRow In Ds.Tables(0).Rows : r("var_id") = NUM : Next
            ' The command builder supplies Da(0)'s insert, update and delete commands from its
            ' select.
            Dim Builder As New MySql.Data.MySqlClient.MySqlCommandBuilder(Da(0))
            Da(0).Update(Ds.Tables(0))
            ' The date keeps the chosen day with the current time; dou_net matches
            ' Permission_Save's Total, and dou_funnet adds the lines' own dou_funapp rather than
            ' net times rate.
            InsertTable("ame_ar_rf", "var_id", NUM, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "var_cusid", T_CUS.Text, "var_cur", T_CUR.Text,
                        "dou_rate", Rate, "var_pyid", T_PY.Text, "var_accid", T_ACC.Text.Trim, "var_desc", T_DESC.Text.Trim, "dou_amt", Amt,
                        "dou_funamt", FunAmt, "dou_net", ToDouble(Amt + ToDouble(T_APP.Text, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                        "dou_funnet", ToDouble(FunAmt + Ds.Tables(0).AsEnumerable.Sum(Function(r) r.Field(Of Double)("dou_funapp")), P_DEC_AMT_FUN),
                        "var_create", UID, "dat_create", Now)
            Loading_Message(MSG_TYPE.Information, MSG_KEY.M001, "refund", NUM)
            ' Setting the slot to the saved record and then clicking B_N shows it, read-only,
            ' through Pagination_Click.
            ARR_INDEX(FrmRep.AR_RF) = INDEX_NUM("ame_ar_rf", NUM) : B_N.PerformClick()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_, ex.Message)
        End Try
    End Sub

    Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_F.Click, B_P.Click, B_N.Click, B_L.Click
        Try
            If sender Is B_F Then
                MOVE_F(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Nothing, 0)
            ElseIf sender Is B_P Then
                MOVE_P(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Nothing, 0)
            ElseIf sender Is B_N Then
                MOVE_N(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Nothing, 0)
            Else
                MOVE_L(TableName, Field, OrderBy, OFFSET.TWO, Ctr, Nothing, 0)
            End If
            ' If T_ID names no saved refund, the method stops before changing the enabled state or
            ' the grid.
            If Not Exist("ame_ar_rf", "var_id", {"var_id", "=", T_ID.Text}, {}, False) Then Exit Sub
            ' A shown refund is read-only, and MyCurrency reformats its amounts with its
            ' currency's decimals.
            Enable(False) : MyCurrency() : DGV.Rows.Clear()
            ' The grid is rebuilt from the stored GL lines in int_line order, with account names
            ' joined in.
            For Each r As DataRow In GetTable("ame_ar_rf_app T1 LEFT JOIN ame_mt_acc T2 ON T2.var_id = T1.var_accid",
                                              "T1.var_accid, COALESCE(T2.var_name, ''), T1.var_claid, T1.var_desc, T1.dou_app", "T1.int_line", {"T1.var_id", "=", T_ID.Text}).Rows
                DGV.Rows.Add(r.ItemArray)
            Next
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Error_, ex.Message)
        End Try
    End Sub

    Sub Menu_Click(sender As Object, e As EventArgs) Handles M_NEW.Click, M_SAVE.Click, M_GL.Click, M_CLOSE.Click
        If sender Is M_NEW Then
            Click_New()
        ElseIf sender Is M_SAVE Then
            Click_Save()
        ElseIf sender Is M_GL Then
            Click_GL()
        Else
            ' Any sender other than the first three is M_CLOSE.
            Close()
        End If
    End Sub

    Sub B_ACC_Click(sender As Object, e As EventArgs) Handles B_ACC.Click
        Dim DIA As New DIALOG With {.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"}
        DIA.Pro_Param.AddRange({T_ACC.Text.Trim, "TRUE"})
        ' The account id and name come from cells 0 and 1 of the dialog's first selected row.
        If DIA.ShowDialog = DialogResult.OK Then T_ACC.Text = DIA.dgv.SelectedRows(0).Cells(0).Value : T_ACC_NAME.Text = DIA.dgv.SelectedRows(0).Cells(1).Value
    End Sub
End Class
