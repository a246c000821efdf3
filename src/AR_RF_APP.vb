' Lets the user spread a refund amount over GL accounts and classes in the grid DGV2, then hands
' the lines back to the caller through the shared DT_TEMP table. Before Load, the caller fills
' Params and DT_TEMP; Load_Press copies the matching DT_TEMP rows into the grid, and
' Calculate_Master keeps the totals labels in step with column 4. Account and class cells are
' picked from lookup dialogs, either through the grid button (F5) or through an inline SHOW popup
' (F12) whose selection DoubleClick_KeyPress writes back. On OK, Permission_Save must pass before
' Insert_Detail rewrites DT_TEMP and DialogResult becomes OK.
Imports CustomClass
Imports CustomClass.CustomModule
Imports CustomForm.CustomModule
Public Class AR_RF_APP
    Enum CTRL_KEYPRESS
        T_ACC
        T_ACC_DET
        T_CLA_DET
    End Enum
    ''' <summary>
    ''' Set by the F12 popup to say which column opened it, and read later by DoubleClick_KeyPress
    ''' to decide which cells get the picked row.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Dim Changed As Boolean
    ''' <summary>
    ''' Decimal counts for foreign amounts, functional amounts and the foreign rate, plus the
    ''' exchange rate, all taken from Params on Load; they must be set before any grid amount is
    ''' converted.
    ''' </summary>
    Dim P_DEC_AMT_FOR, P_DEC_AMT_FUN, P_DEC_RATE_FOR As Integer, RATE_FOR As Double
    ''' <summary>
    ''' Bound in the constructor to the grid's own button so that the Handles BTN_GRID_2.Click
    ''' clause on BTN_GRID_Click fires; its Tag holds the current column's header.
    ''' </summary>
    Private WithEvents BTN_GRID_2 As Button
    ''' <summary>
    ''' The grid's current text editing control, kept so the F12 popup can be tied to it and its Tag
    ''' read.
    ''' </summary>
    Private WithEvents TXT_GRID As TextBox
    ''' <summary>
    ''' Supplied by the caller: read in Load_Press and rewritten by Insert_Detail, so its column
    ''' order must match the positional Rows.Add there.
    ''' </summary>
    Property DT_TEMP As DataTable
    ''' <summary>
    ''' Expected order: 0 to 2 are the Load_Press arguments, 3 to 5 the amount and rate decimal
    ''' counts, 6 the rate; Load indexes all seven, so fewer entries throw.
    ''' </summary>
    Property Params As List(Of Object)
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        Try
            ' Add any initialization after the InitializeComponent() call.
            Params = New List(Of Object)
            '============================================================ Control Event
            BTN_GRID_2 = DGV2.att_Button
            '============================================================ Property Grid Table
            GridProperty("AP-PY", "Apply to GL Account", DGV2)
        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub

    'form setting
    Public Sub AR_RF_APP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Me.Top = 0
        ' These must be read before the grid format and Load_Press below, which depend on them.
        P_DEC_AMT_FOR = Params(3)
        P_DEC_AMT_FUN = Params(4)
        P_DEC_RATE_FOR = Params(5)
        RATE_FOR = Params(6)

        DGV2.IsNumberDoubleIndex = {4}
        ' With P_DEC_AMT_FOR = 2 the amount column is formatted "N2", e.g. 1,234.50.
        DGV2.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR}

        Load_Press(Params(0), Params(1), Params(2))
        ' Run after loading so the totals labels reflect the rows just added.
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Keeps only DT_TEMP rows whose var_id equals P2 and whose var_num equals P3, and shows each
    ''' with its account name looked up by primary key.
    ''' </summary>
    Sub Load_Press(ByVal P1 As String, ByVal P2 As String, ByVal P3 As String)
        Try
            'clear
            DGV2.Rows.Clear()
            If DT_TEMP.Rows.Count > 0 Then
                Dim DT_ACC As DataTable = GetTable("ame_mt_acc", "var_id, COALESCE(var_name, '') AS var_name")
                ' Rows.Find needs a primary key, so var_id is made the key of the account lookup
                ' table.
                DT_ACC.PrimaryKey = {DT_ACC.Columns(0)}
                DT_TEMP.Rows _
                .Cast(Of DataRow) _
                .Where(Function(r) r("var_id") = P2 And r("var_num") = P3) _
                .ToList _
                .ForEach(Sub(r)
                             DGV2.Rows.Add(r("var_accid"), DT_ACC.Rows.Find(r("var_accid"))("var_name"), r("var_claid"), r("var_desc"), r("dou_app"))
                         End Sub)
            End If

        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when saving must be blocked; on each failed check the offending cell is made
    ''' current so the user lands on it.
    ''' </summary>
    Function Permission_Save() As Boolean
        DGV2.EndEdit()
        DGV2.Select()

        'Check Account
        Dim Blank As DataGridViewCell, List_Account As List(Of String)
        ' Only active accounts (tin_inactive = 0) count as valid, so a row pointing at an inactive
        ' account is flagged like an unknown one.
        Dim DT_ACC As DataTable = GetTable("ame_mt_acc", "var_id", Nothing, {"tin_inactive", "=", 0})
        DT_ACC.PrimaryKey = {DT_ACC.Columns(0)}
        ' The first non-new row whose column 0 value is not in the active account table, or
        ' Nothing when every row matches.
        Blank = DGV2.Rows.Cast(Of DataGridViewRow) _
            .Where(Function(r) Not r.IsNewRow And IsNothing(DT_ACC.Rows.Find(r.Cells(0).Value))) _
            .Select(Function(r) r.Cells(0)).FirstOrDefault
        If Not IsNothing(Blank) Then
            Loading_Message(MSG_TYPE.Show_Picture_Information, MSG_KEY.INVALID_VALUE_FIELD, "Account")
            DGV2.EndEdit()
            DGV2.Select()
            DGV2.CurrentCell = Blank
            Return True
        End If

        'Check Class
        DT_ACC = GetTable("ame_mt_cla", "var_id", Nothing, {"tin_inactive", "=", 0})
        DT_ACC.PrimaryKey = {DT_ACC.Columns(0)}
        Blank = DGV2.Rows.Cast(Of DataGridViewRow) _
            .Where(Function(r) Not r.IsNewRow And IsNothing(DT_ACC.Rows.Find(r.Cells(2).Value))) _
            .Select(Function(r) r.Cells(2)).FirstOrDefault
        If Not IsNothing(Blank) Then
            ' An unmatched class only blocks the save when SysClass returns True for its value.
            If SysClass(NullOK(Blank.Value)) Then
                Loading_Message(MSG_TYPE.Show_Picture_Information, MSG_KEY.INVALID_VALUE_FIELD, "Class")
                DGV2.EndEdit()
                DGV2.Select()
                DGV2.CurrentCell = Blank
                Return True
            End If
        End If

        'Check Multi Currency
        List_Account = DGV2.Rows.Cast(Of DataGridViewRow) _
                .Where(Function(r) Not r.IsNewRow) _
                    .Select(Function(r) NullOK(r.Cells(0).Value)).ToList
        ' Accounts are sent as a quoted list, e.g. 1111 and 2222 become '1111','2222', together
        ' with the currency label text.
        If MyDisallowMultiCurrency(Enum_People.AP_ACC, L_CUR1.Text.Trim, "'" & String.Join("','", List_Account) & "'") Then
            Return True
        End If

        'Check Credit = 0
        Blank = DGV2.Rows.Cast(Of DataGridViewRow) _
                .Where(Function(r) Not r.IsNewRow And ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR) = 0) _
                    .Select(Function(r) r.Cells(4)).FirstOrDefault
        If Not IsNothing(Blank) Then
            Loading_Message(MSG_TYPE.Show_Picture_Information, MSG_KEY.REQUIRE_INPUT_VALUE_FIELD)
            DGV2.EndEdit()
            DGV2.Select()
            DGV2.CurrentCell = Blank
            Return True
        End If

        '==========================================================Check Amount Can Be Allow
        If CDbl(L_11.Text.Trim) < 0 Then
            MsgBox("- Total Refund Amount : " & ToDoubleFormat((CDbl(L_8.Text.Trim) + CDbl(L_10.Text.Trim)), P_DEC_AMT_FOR) _
                   & " is bigger than" & vbCrLf & "- Amount Due : " & ToDoubleFormat(L_7.Text.Trim, P_DEC_AMT_FOR) & vbCrLf & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Every row of DT_TEMP is discarded first, so afterwards the table holds only this grid's
    ''' lines, numbered from 1 by row index because Line_No stays 0.
    ''' </summary>
    Sub Insert_Detail(ByVal Num As String)
        Dim Line_No As Integer
        DT_TEMP.Rows.Clear()
        DGV2.Rows.Cast(Of DataGridViewRow) _
                .Where(Function(rs) Not rs.IsNewRow) _
                    .ToList _
                    .ForEach(Sub(r)
                                 Dim Debit As Double, Debit_Fun As Double
                                 Debit = ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                                 ' Functional amount is the foreign amount times RATE_FOR,
                                 ' converted with P_DEC_AMT_FUN decimals, e.g. 100.5 at rate 23000
                                 ' gives 2311500.
                                 Debit_Fun = ToDouble(Debit * RATE_FOR, P_DEC_AMT_FUN)
                                 ' Values are added by position: document number, line, L_3,
                                 ' account, class, description, foreign amount, functional amount.
                                 DT_TEMP.Rows.Add(Num, Line_No + r.Index + 1, L_3.Text.Trim, r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, Debit, Debit_Fun)
                             End Sub)
    End Sub
    '======================================================Sub_OK

    Public Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B_OK.Click
        Try
            'Check Permission
            If Permission_Save() Then
                ' B_OK's own DialogResult is None: a failed check keeps the dialog open with its entries.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
            'update
            Insert_Detail(L_1.Text.Trim)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Loading_Message(, , ex.Message)
            ' Any error during the save closes the dialog as Cancel rather than leaving it half
            ' done.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub
    Public Sub BTN_GRID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_GRID_2.Click
        Try
            Dim R As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)
            ' The button's Tag is the header of the column it is shown in, which selects the
            ' lookup to open.
            Select Case BTN_GRID_2.Tag
                Case "Account Id"
                    Using _DIALOG As New DIALOG
                        With _DIALOG
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(R.Cells(0).Value)
                            ' Both lookups send the current cell value and the text TRUE to the
                            ' dialog procedure.
                            .Pro_Param.Add("TRUE")
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                Dim DIALOG_R As DataGridViewRow = .dgv.SelectedRows(0)
                                R.Cells("Account Id").Value = DIALOG_R.Cells(0).Value
                                R.Cells("Account Name").Value = DIALOG_R.Cells(1).Value
                                'Copy Class
                                If R.Index = 0 Then
                                    R.Cells("Class Id").Value = L_5.Text.Trim
                                Else
                                    Dim R2 As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex - 1)
                                    R.Cells("Class Id").Value = R2.Cells("Class Id").Value
                                End If
                            End If
                        End With
                    End Using
                Case "Description"
                    Dim Cell As DataGridViewCell = DGV2.Rows(DGV2.CurrentCell.RowIndex).Cells("Description")
                    Using _DIALOG As New DESC(NullOK(Cell.Value).TrimEnd)
                        If _DIALOG.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Cell.Value = _DIALOG.T_DESC.Text.TrimEnd
                        End If
                    End Using
                Case "Class Id"
                    Using _DIALOG As New DIALOG
                        With _DIALOG
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(R.Cells(2).Value)
                            .Pro_Param.Add("TRUE")
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                Dim DIALOG_R As DataGridViewRow = .dgv.SelectedRows(0)
                                R.Cells(2).Value = DIALOG_R.Cells(0).Value
                            End If
                        End With
                    End Using
            End Select
            DGV2.Select()
        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub

    Public Sub DGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DGV2.EditingControlShowing
        ' DataGridView reuses its editing control, so the handler is removed before being added
        ' again to keep a single KeyDown subscription.
        TXT_GRID = TryCast(e.Control, TextBox)
        If TXT_GRID.IsHandleCreated Then
            RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        End If
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Public Sub OnKeyDownCell(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            ' F5 acts like the grid button; F12 opens an inline lookup list anchored to the
            ' current cell.
            If e.KeyCode = Keys.F5 Then
                BTN_GRID_2.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                'create temp form
                Dim _SHOW As New SHOW
                With _SHOW
                    ' Made a child control rather than a top-level window so it can be placed over
                    ' the grid.
                    .TopLevel = False
                    .Pro_TextBox = TXT_GRID
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                    'Click Table 
                    Dim _GRID As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)
                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler _GRID.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler _GRID.KeyDown, AddressOf Temp_GridView_KeyDown
                    '
                    Select Case TXT_GRID.Tag
                        Case "Account Id"
                            CTRL = CTRL_KEYPRESS.T_ACC_DET
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Class Id"
                            CTRL = CTRL_KEYPRESS.T_CLA_DET
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"
                            .Pro_Param.Add(TXT_GRID.Text.Trim)
                            .Pro_Param.Add("TRUE")
                        Case "Account Name", "Description"
                            Exit Sub
                        Case Else
                            ' In any other column F12 moves the current cell to the first cell of
                            ' the last row.
                            If DGV2.RowCount > 0 Then
                                DGV2.CurrentCell = DGV2.Rows(DGV2.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    Me.Controls.Add(_SHOW)
                    '
                    Dim rec As Rectangle = DGV2.GetCellDisplayRectangle(DGV2.CurrentCell.ColumnIndex, DGV2.CurrentCell.RowIndex, False)
                    ' If the cell sits in the lower half of the grid, the popup fills from the
                    ' grid top down to the cell; otherwise it fills from the cell's bottom to the
                    ' grid's bottom. E.g. grid height 400 and cell Y 250 puts it above with height
                    ' 250.
                    If rec.Y > (DGV2.Height / 2) Then
                        .Size = New Size(DGV2.Width - rec.Left, rec.Y)
                        ' Offsets of DGV2, T and T_2 are summed so the cell rectangle, given in
                        ' grid coordinates, is placed on this form.
                        .Location = New Point((rec.X + DGV2.Left) + T.Left + T_2.Left, (0 + DGV2.Top) + T.Top + T_2.Top)
                    Else
                        .Size = New Size(DGV2.Width - rec.Left, DGV2.Height - rec.Bottom + 1)
                        .Location = New Point((rec.X + DGV2.Left) + T.Left + T_2.Left, ((rec.Y + rec.Height) - 1 + DGV2.Top) + T.Top + T_2.Top)
                    End If
                    .BringToFront()
                    .Show()
                    .DGV.Focus()
                    ' An empty result closes the popup with a not-found message; a single result
                    ' is picked at once without waiting for the user.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Show_Picture_Information, MSG_KEY.RECORD_NOT_ENCOUNTERED)
                        Case 1
                            DoubleClick_KeyPress(_GRID)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(, , ex.Message)
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Header clicks report index -1 and are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    ''' <summary>
    ''' Focus returns to DGV2 whenever the popup closes, whether after a pick or not.
    ''' </summary>
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        DGV2.Focus()
        DGV2.Select()
    End Sub
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' The popup is found again among this form's controls under the key SHOW so it can be
        ' closed after a pick.
        Dim _Form As Form = TryCast(Me.Controls("SHOW"), Form)
        Dim _GRID As CustomDataGridView = TryCast(sender, CustomDataGridView)
        If _GRID.SelectedRows.Count > 0 Then
            Dim R As DataGridViewRow = _GRID.SelectedRows.Item(0)
            ' The account pick also fills the account name and a default class in the same way as
            ' BTN_GRID_Click; the class pick writes column 2 only.
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim R2 As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)
                    R2.Cells(0).Value = R.Cells(0).Value
                    R2.Cells(1).Value = R.Cells(1).Value
                    'Copy Class
                    If R2.Index = 0 Then
                        R2.Cells(2).Value = L_5.Text.Trim
                    Else
                        Dim R3 As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex - 1)
                        R2.Cells(2).Value = R3.Cells(2).Value
                    End If
                    _Form.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim R2 As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)
                    R2.Cells(2).Value = R.Cells(0).Value
                    _Form.Close()
            End Select
        End If
    End Sub

    '====================================================== Tính Tiền
    Public Sub DGV_Changed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV2.CellValueChanged
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            ' Only the amount column, index 4, affects the totals.
            If e.ColumnIndex = 4 Then
                Calculate_Master()
            End If
        End If
    End Sub
    Public Sub DGV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        Changed = False
    End Sub

    ''' <summary>
    ''' Sums column 4 of all non-new rows into L_8 and sets L_11 = L_7 - L_10 - total. E.g. L_7
    ''' 1000, L_10 200 and a total of 700 give L_11 = 100 in red; a total of 900 gives -100 in
    ''' black, which Permission_Save rejects.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim A As Double
        DGV2.Rows.Cast(Of DataGridViewRow) _
                .Where(Function(r) Not r.IsNewRow) _
                    .ToList _
                    .ForEach(Sub(r)
                                 A += ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                             End Sub)
        L_8.Text = ToDoubleFormat(A, P_DEC_AMT_FOR)
        L_11.Text = ToDoubleFormat((L_7.Text - L_10.Text - A), P_DEC_AMT_FOR)
        ' The same total is also shown in the T_2 caption.
        T_2.Text = "GL ACC. [" & ToDoubleFormat(A, P_DEC_AMT_FOR) & "]"
        If ToDouble(L_11.Text, P_DEC_AMT_FOR) > 0 Then
            L_11.ForeColor = Color.Red
        Else
            L_11.ForeColor = Color.Black
        End If
    End Sub
End Class
