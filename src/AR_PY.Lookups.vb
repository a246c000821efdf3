' Handles the lookups on the receipt form (type combo, header lookup buttons, Enter-key pick lists
' and grid-cell pickers). Most lookups build a DIALOG or SHOW list that runs the stored procedure
' named in Pro_ProcedureName, using the current textbox text as the first parameter, then copy
' cells of the chosen row back into the header fields or the current DGV row. Enter-key lists are
' shown inside the form and share one set of Temp_ handlers, which tell the target textbox apart
' through CTRL, so CTRL must be set before the list appears. After a customer, rate or date change
' the code calls MyCurrency(2) and then Calculate_Master, in that order. Grid editing textboxes
' get OnKeyDownCell attached each time an editor is shown.
Imports CustomClass
Imports CustomClass.CustomModule
Partial Public Class AR_PY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the editing TextBox that DGV most recently showed; it is reassigned in
    ''' DGV_EditingControlShowing on every edit.
    ''' </summary>
    Private WithEvents TXT_GRID As System.Windows.Forms.TextBox

#Region "Control_Event"
    ''' <summary>
    ''' GridProperty lays out DGV for the "AR-PY" screen and the chosen type first, so the row,
    ''' column and delete settings below act on the new columns.
    ''' </summary>
    Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_TYPE.SelectedIndexChanged
        Dim _ComboBox As ComboBox = TryCast(sender, System.Windows.Forms.ComboBox)

        GridProperty("AR-PY", _ComboBox.Text.Trim, DGV)

        ' The cash/bank caption is set before the Select so that only Prepayment needs to change
        ' it.
        L_ACC.Text = "Cash / Bank Acc. ID"
        Select Case _ComboBox.Text.Trim
            ' Invoice application uses a fixed set of rows: no added rows and no deleting cells,
            ' with column 1 frozen so it stays in view while scrolling sideways.
            Case "Apply to Sale Invoice"
                DGV.AllowUserToAddRows = False
                DGV.Columns.Item(1).Frozen = True
                DGV.IsAllowUserToDeleteCells = False
                B_PAID.Enabled = False
            ' Prepayment is the only type that enables B_PAID; every other type disables it.
            Case "Prepayment"
                L_ACC.Text = "Prepayment Acc. ID"
                DGV.AllowUserToAddRows = True
                DGV.IsAllowUserToDeleteCells = True
                B_PAID.Enabled = True
            Case Else
                DGV.AllowUserToAddRows = True
                DGV.IsAllowUserToDeleteCells = True
                B_PAID.Enabled = False
        End Select
        MyVisible(_ComboBox.Text.Trim)

        ' The default account is loaded only when the combo has focus, so an index change made
        ' from code while the combo is unfocused leaves T_ACC untouched.
        If _ComboBox.Focused = True Then
            MyDefaultAccount()
        End If
    End Sub
    ''' <summary>
    ''' Picks a branch by sender. The lookup branches open a modal DIALOG; OK copies cells of
    ''' SelectedRows(0) back, and Yes (offered when Pro_AddNew is True) calls the matching MyAddNew
    ''' routine. Any exception is reported through Loading_Message instead of escaping the handler.
    ''' </summary>
    Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_ID.Click, _
                                                                           B_CLA.Click, _
                                                                           B_CUS.Click, _
                                                                           B_EMP.Click, _
                                                                           B_METH.Click, _
                                                                           B_ACC.Click, _
                                                                           B_PAID.Click, _
                                                                           B_RATE.Click
        Try
            If sender Is B_ID Then
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_ProcedureName = "AME_PRO_DIALOG_AR_PY"
                    .Pro_Param.Add(T_ID.Text.Trim)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)
                        ' ARR_INDEX(FrmRep.AR_PY) gets the position just before the chosen receipt,
                        ' so B_N's click handler shows it.
                        ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", _Selected.Cells(0).Value, "")
                        B_N.PerformClick()
                    End If
                End With
            ElseIf sender Is B_CUS Then
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                    .Pro_Param.Add(T_CUS.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)

                            T_CUS.Text = _Selected.Cells(0).Value
                            T_CUS_NAME.Text = _Selected.Cells(1).Value
                            ' "Payment Method" and "Currency" are read by column name, so the
                            ' customer procedure's result must contain those columns; a customer
                            ' pick also overwrites T_METH and T_CUR.
                            T_METH.Text = _Selected.Cells("Payment Method").Value
                            T_CUR.Text = _Selected.Cells("Currency").Value
                            ' The order matters: MyCurrency(2) runs on the new T_CUR, Load_Press
                            ' reloads for the chosen customer and current receipt ID, and
                            ' Calculate_Master runs last, after the reload.
                            MyCurrency(2)
                            Load_Press(_Selected.Cells(0).Value, T_ID.Text.Trim)
                            Calculate_Master()

                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewCustomer()
                    End Select
                End With
            ElseIf sender Is B_EMP Then
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                    .Pro_Param.Add(T_EMP.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .Pro_Param.Add("FALSE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)

                            T_EMP.Text = _Selected.Cells(0).Value
                            T_EMP_NAME.Text = _Selected.Cells(1).Value

                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewEmployee()
                    End Select
                End With
            ElseIf sender Is B_METH Then
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_PMT_METH"
                    .Pro_Param.Add(T_METH.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)

                            T_METH.Text = _Selected.Cells(0).Value

                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewMethod()
                    End Select
                End With
            ElseIf sender Is B_ACC Then
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(T_ACC.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)

                            T_ACC.Text = _Selected.Cells(0).Value
                            T_ACC_NAME.Text = _Selected.Cells(1).Value

                        Case Windows.Forms.DialogResult.Yes
                            ' Nothing is passed because the request came from the header field,
                            ' not a grid row; BTN_GRID_Click passes the row instead.
                            MyAddNewAccount(Nothing)
                    End Select
                End With

            ElseIf sender Is B_CLA Then
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(T_CLA.Text.Trim)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)

                            T_CLA.Text = _Selected.Cells(0).Value
                            T_CLA_NAME.Text = _Selected.Cells(1).Value
                        Case Windows.Forms.DialogResult.Yes
                            ' Nothing is passed for the same reason as the header account lookup;
                            ' the grid version passes the current row.
                            MyAddNewClass(Nothing)
                    End Select
                End With
            ElseIf sender Is B_PAID Then
                '============================================
                '                AR-PY PAID HIS 2
                '============================================
                Dim _His As New AR_PY_HIS_2
                With _His
                    .Params.Add("AR-PY")
                    .Params.Add(T_ID.Text.Trim)
                    ' The third parameter is the same decimal count used to build L_6 below.
                    .Params.Add(P_DEC_AMT_FOR)

                    .L_1.Text() = T_ID.Text.Trim
                    .L_2.Text() = T_REF.Text.Trim
                    .L_3.Text() = D_DATE.Value.Date.ToString("dd-MMM-yyyy")
                    .L_4.Text() = T_CUS.Text.Trim & _
                                 If(T_CUS_NAME.Text.Trim = "", "", " - " & T_CUS_NAME.Text.Trim)
                    .L_5.Text() = T_CLA.Text.Trim & _
                                 If(T_CLA_NAME.Text.Trim = "", "", " - " & T_CLA_NAME.Text.Trim)
                    ' L_6 shows discount plus applied plus cash, each read with P_DEC_AMT_FOR
                    ' decimals and then formatted back; for example, with 2 decimals, 10.00 + 0 +
                    ' 90.00 shows 100.00.
                    .L_6.Text() = ToDoubleFormat(ToDouble(T_DISC.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_APP.T_1.Text.Trim, P_DEC_AMT_FOR) + ToDouble(T_CASH.T_1.Text.Trim, P_DEC_AMT_FOR), P_DEC_AMT_FOR)

                    .L_CUR1.Text() = T_CUR.Text.Trim
                    .L_CUR2.Text() = T_CUR.Text.Trim
                    .L_CUR3.Text() = T_CUR.Text.Trim
                    .ShowDialog()
                End With
            ElseIf sender Is B_RATE Then
                ' The rate form opens only when MyPermission returns False for Add on MT_EXC_RAT;
                ' True ends the handler here.
                If MyPermission(FrmRep.MT_EXC_RAT, Permission.Add, "MT_EXC_RAT") Then
                    Exit Sub
                End If
                Dim _Rate As New MT.MT_EXC_RAT
                With _Rate
                    .D_DATE.Value = D_DATE.Value
                    ' SendKeys queues keystrokes for the active window, so these two TABs are
                    ' handled once ShowDialog has opened the rate form. Item 2 is checked and the
                    ' date copied before it opens.
                    .C_LIST.SetItemChecked(2, True)
                    SendKeys.Send("{TAB}")
                    SendKeys.Send("{TAB}")
                    .Param.Add(T_CUR.Text.Trim)
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' On OK the same MyCurrency(2) then Calculate_Master pair runs as after a
                        ' customer pick or leaving the date.
                        MyCurrency(2)

                        Calculate_Master()
                    End If
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.General_Message, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on every leave of the date picker, even if the date did not change.
    ''' </summary>
    Sub D_DATE_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles D_DATE.Leave
        MyCurrency(2)
        Calculate_Master()
    End Sub
    Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID.Click
        ' Works on the row of the current cell. BTN_GRID.Tag holds the column name the button
        ' serves, matching the Case labels.
        Dim _Selected_row As DataGridViewRow = DGV.Rows.Item(DGV.CurrentCell.RowIndex)
        Select Case BTN_GRID.Tag
            Case "Account Id"
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    .Pro_Param.Add(_Selected_row.Cells("Account Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)
                            _Selected_row.Cells("Account Id").Value = _Selected.Cells(0).Value
                            _Selected_row.Cells("Account Name").Value = _Selected.Cells(1).Value

                            ' The first row takes its class from the header T_CLA; any later row
                            ' copies Class Id from the row above, so a pick on row 3 reuses row
                            ' 2's class.
                            If _Selected_row.Index = 0 Then
                                _Selected_row.Cells("Class Id").Value = T_CLA.Text.Trim
                            Else
                                Dim _Row_ As DataGridViewRow = DGV.Rows.Item(DGV.CurrentCell.RowIndex - 1)
                                _Selected_row.Cells("Class Id").Value = _Row_.Cells("Class Id").Value
                            End If

                        Case Windows.Forms.DialogResult.Yes
                            ' The current row is passed so the add-new routine can fill this grid
                            ' row rather than the header field.
                            MyAddNewAccount(_Selected_row)
                    End Select
                End With
            Case "Description"
                With DGV
                    Dim cell As DataGridViewCell = DGV.Rows(DGV.CurrentCell.RowIndex).Cells("Description")
                    ' NullOK turns the cell value into text for the editor; TrimEnd on the way in
                    ' and out drops trailing spaces but keeps leading ones.
                    Dim _des As New DESC(NullOK(cell.Value).TrimEnd)
                    If _des.ShowDialog = Windows.Forms.DialogResult.OK Then
                        cell.Value = _des.T_DESC.Text.TrimEnd
                    End If
                End With
            Case "Class Id"
                Dim _Dialog As New DIALOG
                With _Dialog
                    .Pro_AddNew = True
                    .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                    .Pro_Param.Add(_Selected_row.Cells("Class Id").Value)
                    .Pro_Param.Add("TRUE")
                    .ShowDialog()
                    Select Case .DialogResult
                        Case Windows.Forms.DialogResult.OK
                            Dim _Selected As DataGridViewRow = .dgv.SelectedRows(0)

                            _Selected_row.Cells("Class Id").Value = _Selected.Cells(0).Value
                        Case Windows.Forms.DialogResult.Yes
                            MyAddNewClass(_Selected_row)
                    End Select
                End With

        End Select
        ' Focus goes back to the grid whichever column was handled.
        DGV.Select()
    End Sub
    ''' <summary>
    ''' Only Enter opens a list; other keys pass through unchanged.
    ''' </summary>
    Sub TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles T_ID.KeyPress, T_ACC.KeyPress, T_CUS.KeyPress, T_EMP.KeyPress, T_METH.KeyPress, T_CLA.KeyPress
        Try
            If e.KeyChar = ControlChars.Cr Then
                ' The list's left edge is the textbox's own, except T_METH, which lines up with
                ' T_ACC. Its width runs to DGV's right edge: Left 120 and DGV.Right 800 give 680.
                Dim _X As Integer = sender.Left
                If sender Is T_METH Then
                    _X = T_ACC.Left
                End If
                Dim _Show As New SHOW
                With _Show
                    ' TopLevel False lets SHOW become a child control of this form, placed one
                    ' pixel over the textbox's bottom edge.
                    .TopLevel = False
                    .Pro_TextBox = sender
                    .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .Location = New Point(_X, sender.Bottom - 1)
                    .Width = DGV.Right - _X

                    Dim Temp_DGV As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    ' These handlers are attached to each new SHOW and are shared by all six
                    ' textboxes; they rely on CTRL to know which field the pick belongs to.
                    AddHandler _Show.FormClosing, AddressOf Temp_Form_Closing
                    AddHandler Temp_DGV.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler Temp_DGV.KeyDown, AddressOf Temp_GridView_KeyDown
                    AddHandler _Show.B_ADD.Click, AddressOf Temp_AddNew

                    If sender Is T_ID Then
                        ' CTRL is set before Show so the shared handlers target T_ID. This list
                        ' leaves Pro_AddNew unset, unlike the other five.
                        CTRL = CTRL_KEYPRESS.T_ID
                        .Pro_ProcedureName = "AME_PRO_DIALOG_AR_PY"
                        .Pro_Param.Add(T_ID.Text.Trim)
                    ElseIf sender Is T_ACC Then
                        CTRL = CTRL_KEYPRESS.T_ACC
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                        .Pro_Param.Add(T_ACC.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CUS Then
                        CTRL = CTRL_KEYPRESS.T_CUS
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CUS"
                        .Pro_Param.Add(T_CUS.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_EMP Then
                        CTRL = CTRL_KEYPRESS.T_EMP
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_EMP"
                        .Pro_Param.Add(T_EMP.Text.Trim)
                        .Pro_Param.Add("TRUE")
                        ' Employee lookups pass a third parameter "FALSE", as the B_EMP button
                        ' does.
                        .Pro_Param.Add("FALSE")
                    ElseIf sender Is T_METH Then
                        CTRL = CTRL_KEYPRESS.T_METH
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_PMT_METH"
                        .Pro_Param.Add(T_METH.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    ElseIf sender Is T_CLA Then
                        CTRL = CTRL_KEYPRESS.T_CLA
                        .Pro_AddNew = True
                        .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                        .Pro_Param.Add(T_CLA.Text.Trim)
                        .Pro_Param.Add("TRUE")
                    End If

                    ' The panel is added to this form's Controls and brought to front so it draws
                    ' over the fields below the textbox.
                    Me.Controls.Add(_Show)
                    _Show.BringToFront()
                    _Show.Show()
                    _Show.DGV.Focus()


                    ' The row count is checked after Show. With zero rows the panel closes and
                    ' No_Record is shown; with exactly one the row is taken at once through
                    ' DoubleClick_KeyPress; with more the list stays open for the user.
                    Select Case _Show.DGV.RowCount
                        Case 0
                            _Show.Close()
                            Loading_Message(MSG_TYPE.Information, MSG_KEY.No_Record)
                        Case 1
                            DoubleClick_KeyPress(Temp_DGV)
                    End Select

                End With
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.General_Message, ex.Message)
        End Try
    End Sub
    'textbox
    Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV.EditingControlShowing
        ' DataGridView can reuse one editing TextBox across edits, so the handler is removed
        ' before being added again to keep exactly one OnKeyDownCell subscription.
        TXT_GRID = TryCast(e.Control, TextBox)
        ' Removal runs only for a textbox whose handle already exists, that is one shown for an
        ' earlier edit.
        If TXT_GRID.IsHandleCreated = True Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
#End Region

End Class
