' Drives a lookup popup for this form from key, double-click and closing handlers. F12 in an
' Account Id or Class Id grid cell builds a CustomClass.SHOW child form over DGV, wires its grid
' and Add button back to this form, and records in the shared CTRL field which field a pick will
' fill. A pick (double-click, Enter, or automatic when exactly one row comes back) runs
' DoubleClick_KeyPress, which copies the chosen row into header boxes or the current DGV row and
' closes the popup. Closing hands focus back according to CTRL, and the Changed flag pairs
' CellBeginEdit with CellValueChanged to limit recalculation.
Imports CustomClass

Partial Class AR_PY
    Inherits System.Windows.Forms.Form

#Region "KeyPress"

#Region "General"

#Region "Temporary Form"
    Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.F5 Then
            BTN_GRID.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            Dim L As Integer = sender.Left
            ' The T_METH box gets a popup whose left edge lines up with T_ACC instead of its own.
            If sender Is T_METH Then L = T_ACC.Left
            Dim TEMP_FORM As New CustomClass.SHOW
            TEMP_FORM.TopLevel = False
            TEMP_FORM.Pro_TextBox = sender
            TEMP_FORM.Anchor = AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            ' The size and position set here are replaced further down, once the popup is added,
            ' by values taken from the current grid cell.
            TEMP_FORM.Location = New Point(L, sender.Bottom - 1)
            TEMP_FORM.Width = DGV.Right - L

            ' The popup's grid is found by the control name "dgv", and the three handlers below
            ' are attached to it.
            Dim GRID As CustomClass.CustomDataGridView = TryCast(TEMP_FORM.Controls("dgv"), CustomClass.CustomDataGridView)

            AddHandler TEMP_FORM.FormClosing, AddressOf Temp_Form_Closing
            AddHandler GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
            AddHandler GRID.KeyDown, AddressOf Temp_GridView_KeyDown
            AddHandler TEMP_FORM.B_ADD.Click, AddressOf Temp_AddNew

            ' TXT_GRID.Tag names the grid column being edited. Only Account Id and Class Id go on
            ' to open a lookup, and Item Name or Description ignore F12. Any other column moves
            ' the current cell to the first cell of the last row and stops.
            Select Case TXT_GRID.Tag
                Case "Account Id"
                    CTRL = CTRL_KEYPRESS.T_ACC_DET
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                    TEMP_FORM.Pro_Param.Add(TXT_GRID.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")

                Case "Class Id"
                    CTRL = CTRL_KEYPRESS.T_CLA_DET
                    TEMP_FORM.Pro_AddNew = True
                    TEMP_FORM.Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                    TEMP_FORM.Pro_Param.Add(TXT_GRID.Text.Trim)
                    TEMP_FORM.Pro_Param.Add("TRUE")
                Case "Item Name", "Description"
                    Exit Sub
                Case Else
                    If DGV.RowCount > 0 Then
                        DGV.CurrentCell = DGV.Rows(DGV.RowCount - 1).Cells(0)
                    End If
                    Exit Sub
            End Select

            With TEMP_FORM
                Me.Controls.Add(TEMP_FORM)

                ' Example with DGV height 400: a cell at Y=250 is past the middle (200), so the
                ' popup fills from the grid top down to Y=250. A cell at Y=100 with height 20
                ' opens it at Y=119, overlapping the cell's bottom pixel, with height
                ' 400-120+1=281. Width always runs from the cell's left edge to the grid's right
                ' edge.
                Dim cellRect As Rectangle = DGV.GetCellDisplayRectangle(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex, False)
                If cellRect.Y > DGV.Height / 2 Then
                    .Size = New Size((DGV.Width - cellRect.Left), cellRect.Y)
                    .Location = New Point(cellRect.X + DGV.Left, 0 + DGV.Top)
                Else
                    .Size = New Size((DGV.Width - cellRect.Left), (DGV.Height - cellRect.Bottom) + 1)
                    .Location = New Point(cellRect.X + DGV.Left, cellRect.Y + cellRect.Height - 1 + DGV.Top)
                End If

                .BringToFront()
                .Show()
                .DGV.Focus()

                ' With no rows the popup closes at once and shows the cancel message. One row is
                ' picked without user action, and two or more leave the popup open for a choice.
                Select Case .DGV.RowCount
                    Case 0
                        .Close()
                        Loading_Message(CustomModule.MSG_TYPE.MsgBox, CustomModule.MSG_KEY.Cancel)
                    Case 1
                        DoubleClick_KeyPress(GRID)
                End Select
            End With
        End If
    End Sub
    ''' <summary>
    ''' Closes the popup, then starts the add routine for the field in CTRL. The grid cases pass the
    ''' current DGV row, and the header cases pass Nothing.
    ''' </summary>
    Sub Temp_AddNew(ByVal sender As Object, ByVal e As EventArgs)


        ' The popup is looked up by the control name "SHOW" in this form's Controls.
        Dim PopUpWF As Windows.Forms.Form = TryCast(Me.Controls("SHOW"), System.Windows.Forms.Form)
        PopUpWF.Close()
        Me.Refresh()

        ' T_ACC_DET and T_CLA_DET need a current grid row.
        Select Case CTRL
            Case CTRL_KEYPRESS.T_CUS
                MyAddNewCustomer()
            Case CTRL_KEYPRESS.T_EMP
                MyAddNewEmployee()
            Case CTRL_KEYPRESS.T_ACC_DET
                MyAddNewAccount(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_CLA_DET
                MyAddNewClass(DGV.Rows(DGV.CurrentCell.RowIndex))
            Case CTRL_KEYPRESS.T_ACC
                MyAddNewAccount(Nothing)
            Case CTRL_KEYPRESS.T_CLA
                MyAddNewClass(Nothing)
            Case CTRL_KEYPRESS.T_METH
                MyAddNewMethod()
        End Select

    End Sub
    Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' A RowIndex or ColumnIndex of -1 means a header was clicked, so nothing is picked.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Focus goes back to the header box that started the lookup, and any other CTRL value,
    ''' including the grid cases, returns it to DGV.
    ''' </summary>
    Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

        Select Case CTRL
            Case CTRL_KEYPRESS.T_ID
                T_ID.Focus()
            Case CTRL_KEYPRESS.T_CUS
                T_CUS.Focus()
            Case CTRL_KEYPRESS.T_EMP
                T_EMP.Focus()
            Case CTRL_KEYPRESS.T_METH
                T_METH.Focus()
            Case CTRL_KEYPRESS.T_ACC
                T_ACC.Focus()
            Case CTRL_KEYPRESS.T_CLA
                T_CLA.Focus()
            Case Else
                DGV.Focus()
                DGV.Select()
        End Select
    End Sub
#End Region

#Region "DoubleClick of Temporary Form"
    ''' <summary>
    ''' Reads the first selected row of the popup grid and does nothing when no row is selected.
    ''' Every CTRL branch closes the popup after copying values, and a CTRL value with no case
    ''' leaves it open.
    ''' </summary>
    Sub DoubleClick_KeyPress(ByVal sender As Object)
        Dim PopUpWF As Windows.Forms.Form = TryCast(Me.Controls("SHOW"), System.Windows.Forms.Form)
        Dim GRID As CustomClass.CustomDataGridView = TryCast(sender, CustomClass.CustomDataGridView)
        If GRID.SelectedRows.Count > 0 Then
            Dim Row As DataGridViewRow = GRID.SelectedRows(0)
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ID
                    ' ARR_INDEX(FrmRep.AR_PY) must be set before B_N is clicked.
                    ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", Row.Cells(0).Value, "")
                    B_N.PerformClick()
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_CUS
                    T_CUS.Text = Row.Cells(0).Value
                    T_CUS_NAME.Text = Row.Cells(1).Value
                    ' The customer lookup result must contain "Payment Method" and "Currency"
                    ' columns, because these cells are read by name.
                    T_METH.Text = Row.Cells("Payment Method").Value
                    T_CUR.Text = Row.Cells("Currency").Value
                    ' Currency is set before Load_Press, which gets the customer id and the
                    ' current T_ID, and Calculate_Master runs last.
                    MyCurrency(2)
                    Load_Press(Row.Cells(0).Value, T_ID.Text.Trim)
                    Calculate_Master()
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_EMP
                    T_EMP.Text = Row.Cells(0).Value
                    T_EMP_NAME.Text = Row.Cells(1).Value
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_METH
                    T_METH.Text = Row.Cells(0).Value
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_ACC
                    T_ACC.Text = Row.Cells(0).Value
                    T_ACC_NAME.Text = Row.Cells(1).Value
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim rowline As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    rowline.Cells("Account Id").Value = Row.Cells(0).Value
                    rowline.Cells("Account Name").Value = Row.Cells(1).Value
                    ' The first grid row takes its Class Id from the header T_CLA. Later rows copy
                    ' it from the row above, so row 3 inherits row 2's class.
                    If rowline.Index = 0 Then
                        rowline.Cells("Class Id").Value = T_CLA.Text.Trim
                    Else
                        Dim rowline1 As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex - 1)
                        rowline.Cells("Class Id").Value = rowline1.Cells("Class Id").Value
                    End If
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_CLA
                    T_CLA.Text = Row.Cells(0).Value
                    T_CLA_NAME.Text = Row.Cells(1).Value
                    PopUpWF.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim rowline As DataGridViewRow = DGV.Rows(DGV.CurrentCell.RowIndex)
                    rowline.Cells("Class Id").Value = Row.Cells(0).Value
                    PopUpWF.Close()
            End Select
        End If

    End Sub
#End Region


#Region "Cell Of DataGridView"
    ''' <summary>
    ''' F5 behaves as in the popup-opening handler, and Enter is swallowed here.
    ''' </summary>
    Public Sub DGV_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DGV.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                BTN_GRID.PerformClick()
            Case Keys.Enter
                Exit Sub
            Case Keys.Delete
                ' Delete recalculates the current cell; a grid with no current cell has nothing to
                ' recalculate.
                If Not IsNothing(DGV.CurrentCell) Then Calculate_Detail(DGV.CurrentCell.ColumnIndex, DGV.CurrentCell.RowIndex)
        End Select
    End Sub
    ''' <summary>
    ''' Column 10 resets the flag on every change, so it recalculates each time. Other columns
    ''' recalculate only on the first value change after CellBeginEdit, and further changes in the
    ''' same edit are skipped.
    ''' </summary>
    Public Sub DGV_Changed(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            If e.ColumnIndex = 10 Then Changed = False
            If Changed = False Then
                Changed = True
                Calculate_Detail(e.ColumnIndex, e.RowIndex)
            End If
        End If
    End Sub
    Sub DGV_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DGV.CellBeginEdit
        ' Re-arms the recalculation that DGV_Changed performs for the edit now starting.
        Changed = False
    End Sub
    Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        ' Opening an invoice works only in "Apply to Sale Invoice" mode and only on read-only
        ' columns. The invoice form opens when MyPermission returns False.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 And C_TYPE.Text.Trim = "Apply to Sale Invoice" Then
            If DGV.Columns(e.ColumnIndex).ReadOnly = True Then
                If Not MyPermission(CustomModule.FrmRep.None, CustomModule.Permission.Read, "AR_IN") Then
                    Dim r As DataGridViewRow = DGV.Rows(e.RowIndex)
                    Dim frm As Form = GetChild("AR_IN", "AR_IN")
                    Dim frm1 As AR_IN = Nothing
                    ' An AR_IN child that GetChild already finds is reused; otherwise a new one is
                    ' created.
                    If IsNothing(frm) Then frm1 = New AR_IN Else frm1 = CType(frm, AR_IN)
                    With frm1
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ' As in the T_ID lookup, the index is set from the row's first cell before
                        ' B_N is clicked.
                        ARR_INDEX(FrmRep.AR_IN) = INDEX_NUM("ame_ar_in", r.Cells(0).Value, "")
                        .B_N.PerformClick()
                    End With
                End If
            End If
        End If
    End Sub
#End Region

#Region "Control of Prefix"
    Public Sub Prefix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C_PREFIX.MouseDown
        ' The prefix list is refreshed on each mouse press, before the drop-down opens.
        Dim cl As ComboBox = TryCast(sender, ComboBox)
        Prefix_Refresh(cl)
    End Sub
#End Region

#End Region

#End Region

#Region "LOAD"
    Public Sub AR_PY_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
    End Sub

#End Region


End Class
