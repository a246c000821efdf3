' Manages a receipt form's currency setup, control state, layout per receipt type, new-record
' setup and saving of the ame_ar_py header row. MyCurrency sets the decimal-place fields
' P_DEC_AMT_FUN, P_DEC_AMT_FOR and P_DEC_RATE_FOR, which Click_Save later uses to round foreign
' and functional amounts. M_SAVE.Tag is shared state: empty means the next save inserts, "SAVE"
' means it updates. Click_New calls MyCurrency(1), which stores the home currency code in
' T_TOTAL_FUN.T_2.Tag, and later rate labels read that code back. Click_Save writes the details
' through Insert_Detail, then the header row, then refreshes the form through RemoveZero and
' MyStatus.
Imports CustomClass.CustomClass
Imports CustomClass.CustomModule
Imports CustomClass.CustomForm.CustomForm
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' P_ACTION 1 resets to the home currency at a 1:1 rate, and 2 loads the rate from the database
    ''' row. Any other value keeps the current rate text but still refreshes decimals, labels and
    ''' grid formats. If the procedure returns no rows, nothing changes.
    ''' </summary>
    Public Sub MyCurrency(ByVal P_ACTION As Integer)
        Dim DS_CUR As DataSet
        Dim DR_CUR As DataRow

        ' Only the first returned row is used; the date is passed as text in yyyy-MM-dd form.
        DS_CUR = GetProcedure("AME_PRO_LOAD_CUR_RATE_DEC_NEW", "P1", T_CUR.Text.Trim, "P2", "AR", "P3", D_DATE.Value.Date.ToString("yyyy-MM-dd"))
        If DS_CUR.Tables(0).Rows.Count > 0 Then
            DR_CUR = DS_CUR.Tables(0).Rows(0)
            With DR_CUR
                Select Case P_ACTION
                    Case 1
                        ' The functional decimal places are set only in this branch, so they are
                        ' fixed by the MyCurrency(1) call that Click_New makes.
                        P_DEC_AMT_FUN = .Item("C_DEC_AMT")
                        P_DEC_AMT_FOR = P_DEC_AMT_FUN
                        T_CUR.Text = .Item("C_CUR")
                        T_RATE1.Text = 1
                        T_RATE2.Text = 1
                        L_RATE.Text = "Exchange Rate : 1 " & .Item("C_CUR") & " = 1 " & .Item("C_CUR")
                        ' Kept in the Tag so that later calls with other actions can write the
                        ' home side of the rate label.
                        T_TOTAL_FUN.T_2.Tag = .Item("C_CUR")
                    Case Else
                        If P_ACTION = 2 Then
                            T_RATE1.Text = .Item("C_RATE")
                            T_RATE2.Text = .Item("C_VALUE")

                        End If
                        P_DEC_AMT_FOR = .Item("C_DEC_AMT")
                        P_DEC_RATE_FOR = .Item("C_DEC_RATE")
                        ' Label direction follows C_TYPE. For example, with home code H in the
                        ' Tag, T_RATE2 "4100" and currency F, "Home To Foreign" gives "1 H = 4100
                        ' F"; any other type gives "1 F = 4100 H".
                        If .Item("C_TYPE") = "Home To Foreign" Then
                            L_RATE.Text = "Exchange Rate : 1 " & NullOK(T_TOTAL_FUN.T_2.Tag) & " = " & T_RATE2.Text.Trim & " " & T_CUR.Text.Trim

                        Else
                            L_RATE.Text = "Exchange Rate : 1 " & T_CUR.Text.Trim & " = " & T_RATE2.Text.Trim & " " & NullOK(T_TOTAL_FUN.T_2.Tag)

                        End If
                        ' Matched in lower case. Each listed grid column is formatted with the
                        ' foreign decimals, so P_DEC_AMT_FOR = 2 gives "N2".
                        Select Case LCase(C_TYPE.Text.Trim)
                            Case "apply to sale invoice"
                                DGV.IsNumberDoubleIndex = {3, 4, 5, 6, 8, 9, 11}
                                DGV.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR}
                            Case Else
                                DGV.IsNumberDoubleIndex = {4}
                                DGV.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR}
                        End Select
                        T_APP.T_2.Text = T_CUR.Text.Trim
                        T_DISC.T_2.Text = T_CUR.Text.Trim
                        T_CASH.T_2.Text = T_CUR.Text.Trim
                        T_PAID.T_2.Text = T_CUR.Text.Trim
                        T_BAL.T_2.Text = T_CUR.Text.Trim
                        T_TOTAL_FUN.T_2.Text = T_CUR.Text.Trim
                End Select
                ' The rate button is disabled when the row's C_DEF flag is set.
                B_RATE.Enabled = Not .Item("C_DEF")
            End With
        End If
    End Sub
    Public Sub Enable(Enable As Boolean)
        ' Fields and menu items are toggled together, so a save or delete cannot be reached while
        ' the inputs are locked.
        EnableCtrl(Enable, B_CLA, B_ACC, B_CUS, B_METH, C_PREFIX, T_METH, C_TYPE, D_DATE, T_REF, T_CLA, T_REM, T_ACC, T_CUS, T_PMT_REF, T_EMP, B_EMP)
        EnableCtrl(Enable, M_SAVE, M_DELETE, M_AUTO, M_CREDIT_GLACC, M_INVOICE, M_PRINT, M_ACTION, M_VIEW, M_ATTACH, M_T)
    End Sub
    Public Sub Clear()
        ClearCtrl({D_DATE, C_PREFIX, L_STATUS, L_PMT, T_METH, T_CLA, T_CLA_NAME, T_ACC, T_CUS, T_CUS_NAME, T_PMT_REF, T_ACC_NAME, T_REF, T_REM, T_DISC.T_1, T_CASH.T_1,
                     T_APP.T_1, T_TOTAL_FUN.T_1, T_TOTAL_FUN.T_2, T_PAID.T_1, T_BAL.T_1, T_DISC.T_2, T_CASH.T_2, T_APP.T_2, T_PAID.T_2, T_BAL.T_2, DGV, T_EMP, T_EMP_NAME, T_CUR}, True)
    End Sub

    Public Sub MyVisible(ByVal Type As String)
        ' Matched case-sensitively against the exact type text, unlike the lower-case match in
        ' MyCurrency.
        Select Case Type
            Case "Apply to Sale Invoice"
                VisibleCtrl(False, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL)
                VisibleCtrl(True, L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH, L_TOTAL_FUN, T_TOTAL_FUN)
                L_TOTAL_FUN.Top = T_APP.Top
                T_TOTAL_FUN.Top = T_APP.Top
                L_RATE.Top = T_APP.Top
                B_RATE.Top = T_APP.Top
            Case "Apply to GL Account"
                VisibleCtrl(False, L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL)
                VisibleCtrl(True, L_TOTAL_FUN, T_TOTAL_FUN)
                L_TOTAL_FUN.Top = L_BAL.Top
                T_TOTAL_FUN.Top = T_BAL.Top
                L_RATE.Top = L_BAL.Top
                B_RATE.Top = L_BAL.Top
            Case "Prepayment"
                VisibleCtrl(False, L_APP, T_APP, L_DISC, T_DISC, L_CASH, T_CASH)
                VisibleCtrl(True, L_TOTAL_FUN, T_TOTAL_FUN, L_PAID, B_PAID, T_PAID, L_BAL, T_BAL)
                L_TOTAL_FUN.Top = T_APP.Top
                T_TOTAL_FUN.Top = T_APP.Top
                L_RATE.Top = T_APP.Top
                B_RATE.Top = T_APP.Top
        End Select
        ' The grid stretches down to the totals row and leaves a margin equal to the gap between
        ' T_APP and T_DISC.
        DGV.Height = T_TOTAL_FUN.Top - DGV.Top - (T_DISC.Top - T_APP.Bottom)
        ' Item menu appears only for an Open or Posted record of type GL Account or Prepayment.
        M_ITEM.Visible = {"Open", "Posted"}.Contains(L_STATUS.Text.Trim) And {"Apply to GL Account", "Prepayment"}.Contains(Type)

    End Sub
    Public Sub Click_New()
        Enable(True)
        ' Actions that need a saved record stay disabled until the first save.
        EnableCtrl(False, M_DELETE, M_PRINT, M_ACTION, M_VIEW, M_AUTO, M_CREDIT_GLACC, M_INVOICE, M_ATTACH, M_T)
        DT_TEMP.Rows.Clear()
        DT_APP_ITE_1.Rows.Clear()
        DT_APP_ITE_2.Rows.Clear()
        Clear()
        Prefix()
        ' This marker tells Click_Save to generate an ID rather than use typed text.
        T_ID.Text = "***NEW***"
        ' An empty Tag puts Click_Save in insert mode.
        M_SAVE.Tag = ""
        M_ATTACH.Image = Nothing
        BTN_GRID.Visible = False
        ARR_INDEX(FrmRep.AR_PY) = -1
        C_TYPE.SelectedIndex = 0

        ' Must run before saving, because it sets the functional decimals and the home currency
        ' code.
        MyCurrency(1)
        MyDefaultAccount()
    End Sub
    Public Sub Click_Save()
        Try
            ' A True result from MyPermission blocks the action.
            If M_SAVE.Tag = "" Then

                If MyPermission(FrmRep.AR_PY, Permission.Add, UCase(Me.Name)) Then Exit Sub

            Else

                If MyPermission(FrmRep.AR_PY, Permission.Edit, UCase(Me.Name)) Then Exit Sub

            End If

            If Permission_Save(C_TYPE.Text.Trim) = True Then Exit Sub

            Dim P_ID As String = Nothing
            If M_SAVE.Tag = "" Then
                If UCase(T_ID.Text.Trim) = "***NEW***" Then
                    ' The prefix function is first called with 0 to get a candidate ID to check
                    ' for duplicates, then called again with 1 to get the ID actually saved.
                    P_ID = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 0)
                    If Exist("ame_ar_py", "var_id", {"var_id", "=", P_ID}, {"receipt", P_ID}, True) = True Then Exit Sub
                    P_ID = GetFunction("AME_FUN_PREFIX_CUSTOM", "P1", C_PREFIX.SelectedValue, "P2", "AR-PY", "P3", 1)
                Else
                    ' A user-typed ID is used as given, after the duplicate check.
                    P_ID = T_ID.Text.Trim
                    If Exist("ame_ar_py", "var_id", {"var_id", "=", P_ID}, {"receipt", P_ID}, True) = True Then Exit Sub
                End If
            Else
                P_ID = T_ID.Text.Trim
                ' Editing is allowed only while the stored record's status is still Open.
                If Not Exist("ame_ar_py", "var_id", {"var_id", "=", P_ID, "AND", "var_status", "=", "Open"}, New String() {}, False) Then
                    Loading_Message(MSG_TYPE.Type8, MSG_KEY.M044, {"Receipt"})
                    Exit Sub
                End If
            End If
            ' A rate that is zero, negative or unparsable is treated as 1. For example, T_RATE1
            ' "0" converts amounts unchanged.
            Dim DBLRATE1 As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
            Dim DBLDISCFUN As Double, DBLAMTFUN As Double, DBLAPPFUN As Double, DBLNETFUN As Double
            ' Each amount is rounded to the foreign decimals, multiplied by the rate, then rounded
            ' to the functional decimals. For example, cash 100.00 at rate 0.25 with 2 functional
            ' decimals gives 25.00.
            DBLDISCFUN = ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * DBLRATE1, P_DEC_AMT_FUN)
            DBLAMTFUN = ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * DBLRATE1, P_DEC_AMT_FUN)
            DBLAPPFUN = ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * DBLRATE1, P_DEC_AMT_FUN)
            ' The net adds the three already-rounded functional parts and rounds again. It
            ' therefore equals DBLAMTFUN + DBLDISCFUN + DBLAPPFUN, not the converted foreign net.
            DBLNETFUN = ToDouble(ToDouble(ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR) * DBLRATE1, P_DEC_AMT_FUN) + ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) * DBLRATE1, P_DEC_AMT_FUN) + ToDouble(ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) * DBLRATE1, P_DEC_AMT_FUN), P_DEC_AMT_FUN)

            If M_SAVE.Tag = "" Then

                ' Detail rows are written before the header row.
                Insert_Detail(P_ID)
                ' dat_date joins the chosen date with the current time of day. dou_net is the
                ' foreign-decimal sum of discount, applied and cash amounts.
                InsertTable("ame_ar_py", "var_id", P_ID, "var_type", C_TYPE.Text.Trim, "var_accid", T_ACC.Text.Trim, "var_cusid", T_CUS.Text.Trim,
                            "var_claid", T_CLA.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim, "var_pmttype", T_METH.Text.Trim, "var_pmtref", T_PMT_REF.Text.Trim, "var_prefix", C_PREFIX.SelectedValue,
                            "var_create", UID, "dat_create", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay), "dou_disc", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_app", ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR),
                            "dou_amt", ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                            "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "dou_fundisc", DBLDISCFUN, "dou_funamt", DBLAMTFUN, "dou_funapp", DBLAPPFUN, "dou_funnet", DBLNETFUN, "dou_funar", FUN_AR_NET, "var_empid", T_EMP.Text.Trim)
                ' After the first insert, later saves on this form take the update path.
                M_SAVE.Tag = "SAVE"
                L_STATUS.Text = "Open"
                T_ID.Text = P_ID
                MyLog(ModuleType.AR_PY, ActionType.Add, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Type2, MSG_KEY.M001, {"receipt", P_ID})

            Else

                ' The Open status is checked again right before updating.
                If Not Exist("ame_ar_py", "var_id", {"var_id", "=", P_ID, "AND", "var_status", "=", "Open"}, {"payment", P_ID}, False) Then
                    Loading_Message(MSG_TYPE.Type8, MSG_KEY.M113, {"payment", P_ID})
                    Exit Sub
                End If

                Insert_Detail(P_ID)
                UpdateTable("ame_ar_py", {"var_id", "=", P_ID},
                            "var_type", C_TYPE.Text.Trim, "var_accid", T_ACC.Text.Trim, "var_cusid", T_CUS.Text.Trim, "var_claid", T_CLA.Text.Trim, "var_ref", T_REF.Text.Trim, "var_desc", T_REM.Text.Trim,
                            "var_pmttype", T_METH.Text.Trim, "var_pmtref", T_PMT_REF.Text.Trim,
                            "var_modify", UID, "dat_modify", Now, "dat_date", D_DATE.Value.Date.Add(Now.TimeOfDay),
                            "dou_disc", ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_app", ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_amt", ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), "dou_net", ToDouble(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR),
                            "var_cur", T_CUR.Text.Trim, "dou_rate", ToDoubleNoRound(T_RATE1.Text.Trim), "dou_rate1", ToDouble(T_RATE2.Text.Trim, P_DEC_RATE_FOR), "dou_fundisc", DBLDISCFUN, "dou_funamt", DBLAMTFUN, "dou_funapp", DBLAPPFUN, "dou_funnet", DBLNETFUN, "dou_funar", FUN_AR_NET, "var_empid", T_EMP.Text.Trim)
                MyLog(ModuleType.AR_PY, ActionType.Edit, T_ID.Text.Trim)
                Loading_Message(MSG_TYPE.Type2, MSG_KEY.M002, {"receipt", P_ID})

            End If

            ' Both the insert and the update paths end with these refresh calls.
            RemoveZero()
            MyStatus()

        Catch ex As Exception
            ' Any exception from the checks or writes ends up here as a message.
            Loading_Message(MSG_TYPE.Type1, MSG_KEY.M010, {ex.Message})
        End Try

    End Sub
End Class
