' Runs a dialog that applies one receipt against open documents in DGV1 and against GL accounts in
' DGV2. The caller fills Params and DT_TEMP before the form loads. Load reads the decimal
' settings, fills both grids through Load_Press and then totals them with Calculate_Master. Cell
' edits flow through DGV_Changed into Calculate_Detail and Calculate_Master, which keep the labels
' L_8 and L_11 and the tab captions current. On OK, Permission_Save checks the grids against
' freshly queried data, and only when every check passes does Insert_Detail rewrite DT_TEMP from
' both grids. DT_TEMP is the shared state: it is read on load for earlier applications and
' replaced on save.
Imports CustomClass
Imports CustomClass.CustomModule

Public Class AR_PY_APP
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' Params starts empty here, but the Load handler reads indexes 0 through 6, so the
            ' caller must add at least seven values between construction and showing the form.
            Params = New List(Of Object)()
            ' The grids' attached buttons are kept in WithEvents fields so that one handler,
            ' BTN_GRID_Click, serves both and tells them apart by sender.
            BTN_GRID_1 = DGV1.att_Button
            BTN_GRID_2 = DGV2.att_Button

            GridProperty("AR-PY", "Apply Document", DGV1)
            GridProperty("AR-PY", "Apply to GL Account", DGV2)

            ' Column 1 holds the document's entry number, which Permission_Save and Load_Press
            ' match against var_docid; freezing it keeps it visible while scrolling right.
            DGV1.Columns(1).Frozen = True
            DGV1.Columns(3).DefaultCellStyle.Format = "dd-MMM-yyyy"
        Catch ex As Exception
            ' A failure here is reported as a message instead of stopping construction, so the
            ' form can still open with whatever setup completed.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.A5, ex.Message)
        End Try
    End Sub
    Public Sub AR_PY_APP_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)

        Top = 0
        ' Index 0 is passed to the load procedure as P1, indexes 3 to 5 are decimal place counts,
        ' and index 6 is the rate that Insert_Detail applies to every GL line.
        P_DEC_AMT_FOR = Params(3)
        P_DEC_AMT_FUN = Params(4)
        P_DEC_RATE_FOR = Params(5)
        RATE_FOR = Params(6)

        ' Each listed column gets the matching format string, so with 2 foreign amount decimals
        ' columns 4, 5, 6, 7 and 9 all use "N2".
        DGV1.IsNumberDoubleIndex = {4, 5, 6, 7, 9}
        DGV1.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR, "N" & P_DEC_AMT_FOR}
        DGV2.IsNumberDoubleIndex = {4}
        DGV2.IsNumberDoubleFormatIndex = {"N" & P_DEC_AMT_FOR}

        ' The grids must be filled before Calculate_Master runs, because the totals are summed
        ' from grid rows.
        Load_Press(Params(0), Params(1), Params(2))
        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Set by OnKeyDownCell when F12 opens a lookup, and read by DoubleClick_KeyPress to decide
    ''' which DGV2 cells receive the picked row.
    ''' </summary>
    Private CTRL As CTRL_KEYPRESS
    Enum CTRL_KEYPRESS
        T_ACC
        T_ACC_DET
        T_CLA_DET
    End Enum
    ''' <summary>
    ''' Re-entry guard for DGV1: Calculate_Detail writes columns 9 and 7, which raise
    ''' CellValueChanged again. While this is True those nested events are ignored until the next
    ''' CellBeginEdit or a change in column 10 resets it.
    ''' </summary>
    Private Changed As Boolean
    Private P_DEC_AMT_FOR As Integer
    Private P_DEC_AMT_FUN As Integer
    Private P_DEC_RATE_FOR As Integer
    Private RATE_FOR As Double
    Private WithEvents BTN_GRID_1 As Button
    Private WithEvents BTN_GRID_2 As Button
    Private WithEvents TXT_GRID As TextBox

    Public Sub Load_Press(ByVal P1 As String, ByVal P2 As String, ByVal P3 As String)
        Try
            ' Fetches the documents open for this receipt, keyed by P2 and P3, which Load passes
            ' from Params(1) and Params(2); the returned columns are then adjusted in place by
            ' name before being copied to the grid.
            Dim dt As DataTable = GetProcedure("AME_PRO_LOAD_PY_APP_PRESS", "P1", P1, "P2", P2, "P3", P3, "P4", "AR-PY", "P5", P_DEC_AMT_FOR).Tables(0)

            ' Both grids are cleared first so that calling this method again replaces the rows
            ' rather than appending duplicates.
            DGV1.Rows.Clear()
            DGV2.Rows.Clear()

            dt.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r)
                                                          ' Finds this receipt's saved application on this
                                                          ' same number (var_num = P3) for the document.
                                                          ' FirstOrDefault means that if several rows match,
                                                          ' only the first one's amount is used.
                                                          Dim dr_app As DataRow = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rr) rr("var_id") = P2 And rr("var_num") = P3 And rr("var_doctype") = r("Type") And rr("var_doctype") <> "Apply to GL Account" And rr("var_docid") = r("Entry No")).FirstOrDefault()
                                                          ' This receipt's applications of the same document
                                                          ' on other invoices (var_num <> P3) move from Amount Due into
                                                          ' Applied Amount. Example: Amount Due 500.00, with
                                                          ' 120.00 applied elsewhere and 200.00 here, gives
                                                          ' Applied Amount +120.00, Amount Due 380.00 and
                                                          ' Balance 180.00.
                                                          Dim OTHER_APP As Double = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rr) rr("var_id") = P2 And rr("var_num") <> P3 And rr("var_doctype") = r("Type") And rr("var_doctype") <> "Apply to GL Account" And rr("var_docid") = r("Entry No")).Sum(Function(rr) rr.Field(Of Double)("dou_app"))

                                                          ' Without a saved application the procedure's own
                                                          ' Applied Payment value is kept.
                                                          If Not IsNothing(dr_app) Then r("Applied Payment") = ToDouble(dr_app("dou_app"), P_DEC_AMT_FOR)
                                                          r("Applied Amount") = ToDouble(r("Applied Amount") + OTHER_APP, P_DEC_AMT_FOR)
                                                          r("Amount Due") = ToDouble(r("Amount Due") - OTHER_APP, P_DEC_AMT_FOR)
                                                          r("Balance") = ToDouble(r("Amount Due") - r("Applied Payment"), P_DEC_AMT_FOR)
                                                      End Sub)

            ' ItemArray is added positionally, so the procedure's column order must match DGV1's
            ' column order; later code relies on indexes such as 6 for Amount Due and 9 for the
            ' applied amount.
            dt.Rows.Cast(Of DataRow).ToList().ForEach(Sub(r) DGV1.Rows.Add(r.ItemArray))

            ' With no saved rows there can be no GL applications, so the account query is skipped.
            If DT_TEMP.Rows.Count > 0 Then
                Dim dr_acc As DataTable = GetTable("ame_mt_acc", "var_id, COALESCE(var_name, '') AS var_name")
                dr_acc.PrimaryKey = {dr_acc.Columns(0)}
                ' GL rows are rebuilt in DGV2's column order: account id, account name, class,
                ' description and amount, which match indexes 0, 1, 2, 3 and 4 used elsewhere.
                DT_TEMP.Rows.Cast(Of DataRow).Where(Function(r) r("var_id") = P2 And r("var_num") = P3 And r("var_doctype") = "Apply to GL Account").ToList().ForEach(Sub(r)
                                                                                                                                                                        DGV2.Rows.Add({r("var_docid"), dr_acc.Rows.Find(r("var_docid"))("var_name"), r("var_claid"), r("var_desc"), r("dou_app")})
                                                                                                                                                                    End Sub)
            End If

            ' Only when rows exist, since indexing row 0 of an empty grid would throw.
            If DGV1.RowCount > 0 Then
                DGV1.CurrentCell = DGV1("", 0)
                DGV1.FirstDisplayedScrollingColumnIndex = DGV1("", 0).ColumnIndex
            End If

        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.A5, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when saving must be blocked and False when every check passes. Checks run in
    ''' order: documents, active accounts, active classes, currency, zero GL amounts and
    ''' over-application. Each failure stops at the first offending cell and moves focus to it.
    ''' </summary>
    Public Function Permission_Save() As Boolean
        ' EndEdit commits any value still being typed, so the checks below read what the user
        ' entered rather than the previous cell value.
        DGV1.EndEdit()
        DGV1.Select()
        DGV2.EndEdit()

        ' Re-queries the documents so that each grid row is compared with current database amounts
        ' instead of those loaded when the form opened.
        Dim dr_audi As DataTable = GetProcedure("AME_PRO_LOAD_PY_APP_PRESS", "P1", Params(0), "P2", L_1.Text.Trim(), "P3", L_3.Text.Trim(), "P4", "AR-PY", "P5", P_DEC_AMT_FOR).Tables(0)
        ' A composite key of type and entry number (columns 0 and 1) lets Rows.Find match each
        ' grid row by the same two cells.
        dr_audi.PrimaryKey = {dr_audi.Columns(0), dr_audi.Columns(1)}

        Dim cell As DataGridViewCell = DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(row)
                                                                                     Dim dr_row As DataRow = dr_audi.Rows.Find({row.Cells(0).Value, row.Cells(1).Value})
                                                                                     Dim OTHER_APP As Double = DT_TEMP.Rows.Cast(Of DataRow).Where(Function(rr) rr("var_id") = Params(1) And rr("var_num") <> Params(2) And rr("var_doctype") = row.Cells(0).Value And rr("var_doctype") <> "Apply to GL Account" And rr("var_docid") = row.Cells(1).Value).Sum(Function(rr) rr.Field(Of Double)("dou_app"))
                                                                                     ' A row is rejected when its document is no longer
                                                                                     ' returned. It is also rejected when its applied
                                                                                     ' amount in column 9 exceeds column 6 of the fresh
                                                                                     ' row less what this receipt applies to it on other invoices. Example:
                                                                                     ' column 6 at 1,000.00 with 300.00 applied elsewhere
                                                                                     ' allows at most 700.00.
                                                                                     If IsNothing(dr_row) Then Return True Else Return Not row.IsNewRow And ToDouble(row.Cells(9).Value, P_DEC_AMT_FOR) > ToDouble(dr_row(6) - OTHER_APP, P_DEC_AMT_FOR)
                                                                                 End Function).Select(Function(row) row.Cells(9)).FirstOrDefault()

        If Not IsNothing(cell) Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.A12)
            DGV1.CurrentCell = cell
            Return True
        End If

        ' dr_audi is reused, now holding only account ids whose tin_inactive is 0.
        dr_audi = GetTable("ame_mt_acc", "var_id", , {"tin_inactive", "=", 0})
        dr_audi.PrimaryKey = {dr_audi.Columns(0)}

        ' Any saved GL row whose account id is absent from the active list blocks the save.
        cell = (From row As DataGridViewRow In DGV2.Rows Where Not row.IsNewRow And IsNothing(dr_audi.Rows.Find(row.Cells(0).Value)) Select row.Cells(0)).FirstOrDefault()

        If Not IsNothing(cell) Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, "Account")
            DGV2.EndEdit()
            DGV2.Select()
            DGV2.CurrentCell = cell
            Return True
        End If

        dr_audi = GetTable("ame_mt_cla", "var_id", , {"tin_inactive", "=", 0})
        dr_audi.PrimaryKey = {dr_audi.Columns(0)}

        ' Same test for the class id in column 2, against active classes.
        cell = (From row As DataGridViewRow In DGV2.Rows Where Not row.IsNewRow And IsNothing(dr_audi.Rows.Find(row.Cells(2).Value)) Select row.Cells(2)).FirstOrDefault()

        If Not IsNothing(cell) Then
            ' A missing class blocks the save only when SysClass returns True for that value.
            If SysClass(NullOK(cell.Value)) = True Then
                Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, "Class")
                DGV2.EndEdit()
                DGV2.Select()
                DGV2.CurrentCell = cell
                Return True
            End If
        End If

        ' Collects the account ids of all GL rows for the currency check.
        Dim array As List(Of String) = (From row As DataGridViewRow In DGV2.Rows Where Not row.IsNewRow Select NullOK(row.Cells(0).Value)).ToList()

        ' Ids are quoted and embedded single quotes doubled, so A1 and O'B become 'A1','O''B'.
        ' They are passed with the receipt currency from L_CUR1, and a True result blocks the
        ' save.
        If MyDisallowMultiCurrency(Enum_People.Customer, L_CUR1.Text.Trim(), "'" & String.Join("','", array.Select(Function(s) s.Replace("'", "''"))) & "'") = True Then Return True

        ' A GL row whose amount comes out as zero at the foreign amount precision is rejected.
        cell = (From row As DataGridViewRow In DGV2.Rows Where Not row.IsNewRow And ToDouble(row.Cells(4).Value, P_DEC_AMT_FOR) = 0 Select row.Cells(4)).FirstOrDefault()

        If Not IsNothing(cell) Then
            Loading_Message(MSG_TYPE.Warning, MSG_KEY.A23)
            DGV2.EndEdit()
            DGV2.Select()
            DGV2.CurrentCell = cell
            Return True
        End If

        ' L_11 is the remaining amount computed by Calculate_Master, so a negative value means
        ' over-application. Example: L_7 1,000.00, L_9 200.00, L_10 0.00 and 900.00 applied give
        ' L_11 -100.00, and the message shows a total of 1,100.00 against 1,000.00.
        If CDbl(L_11.Text.Trim()) < 0 Then
            MsgBox("- Total Receipt : " & ToDoubleFormat(CDbl(L_9.Text.Trim()) + CDbl(L_8.Text.Trim()) + CDbl(L_10.Text.Trim()), P_DEC_AMT_FOR) & " is bigger than" & vbNewLine & "- Amount Due : " & ToDoubleFormat(L_7.Text.Trim(), P_DEC_AMT_FOR) & vbNewLine & "Operation not allowed!", MsgBoxStyle.Exclamation, AppMsg)
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Rebuilds DT_TEMP from the grids. Clearing removes every row, including rows with other
    ''' var_num values, which Load_Press and Permission_Save read as this receipt's applications
    ''' elsewhere.
    ''' </summary>
    Public Sub Insert_Detail(ByVal Num As String)
        DT_TEMP.Rows.Clear()

        Dim DT_RATE As DataTable
        Dim RATE As Double

        Dim APP As Double
        Dim APP_FUN As Double

        Dim Count As Integer

        ' Only document rows that apply a non-zero amount are written.
        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR) <> 0).ToList().ForEach(Sub(r)
                                                                                                                                                    ' The rate comes from the source document's table
                                                                                                                                                    ' according to its type; any other type, or a
                                                                                                                                                    ' document not found, uses rate 1. Example: rate
                                                                                                                                                    ' 3.75 with 100.00 applied gives a functional amount
                                                                                                                                                    ' of 375.00.
                                                                                                                                                    Select Case r.Cells(0).Value
                                                                                                                                                        Case "Sale Return"
                                                                                                                                                            DT_RATE = GetTable("ame_ar_ret T1", "T1.dou_rate", , {"T1.var_id", "=", r.Cells(1).Value})

                                                                                                                                                        Case "Credit Note"
                                                                                                                                                            DT_RATE = GetTable("ame_ar_cn T1", "T1.dou_rate", , {"T1.var_id", "=", r.Cells(1).Value})

                                                                                                                                                        Case "Prepayment"
                                                                                                                                                            DT_RATE = GetTable("ame_ar_py T1", "T1.dou_rate", , {"T1.var_id", "=", r.Cells(1).Value})

                                                                                                                                                        Case Else
                                                                                                                                                            DT_RATE = New DataTable
                                                                                                                                                    End Select

                                                                                                                                                    If DT_RATE.Rows.Count > 0 Then
                                                                                                                                                        RATE = ToDouble(DT_RATE.AsEnumerable()(0)(0), P_DEC_RATE_FOR)
                                                                                                                                                    Else
                                                                                                                                                        RATE = 1
                                                                                                                                                    End If

                                                                                                                                                    ' Document lines are numbered consecutively from 1
                                                                                                                                                    ' in grid order.
                                                                                                                                                    Count += 1

                                                                                                                                                    APP = ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR)
                                                                                                                                                    APP_FUN = ToDouble(APP * RATE, P_DEC_AMT_FUN)

                                                                                                                                                    ' Values are added positionally and must match
                                                                                                                                                    ' DT_TEMP's column layout, which Load_Press reads
                                                                                                                                                    ' back by name (var_id, var_num, var_doctype,
                                                                                                                                                    ' var_docid, dou_app).
                                                                                                                                                    DT_TEMP.Rows.Add({Num, Count, L_3.Text.Trim(), r.Cells(0).Value, r.Cells(1).Value, L_5.Text.Trim(), r.Cells(8).Value, APP, APP_FUN})
                                                                                                                                                End Sub)

        DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList().ForEach(Sub(r)
                                                                                                  APP = ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                                                                                                  APP_FUN = ToDouble(APP * RATE_FOR, P_DEC_AMT_FUN)

                                                                                                  DT_TEMP.Rows.Add({Num, Count + r.Index + 1, L_3.Text.Trim(), "Apply to GL Account", r.Cells(0).Value, r.Cells(2).Value, r.Cells(3).Value, APP, APP_FUN})
                                                                                              End Sub)
    End Sub
    Public Sub BTN_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles B_OK.Click
        Try
            If Permission_Save() = True Then
                ' B_OK's own DialogResult is None: a failed check keeps the dialog open with its entries.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Return
            End If
            ' L_1 becomes the first column of every rebuilt row, which Load_Press later matches as
            ' var_id.
            Insert_Detail(L_1.Text.Trim())
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.A5, ex.Message)
            ' Setting DialogResult on the shown dialog closes it, so an error during saving ends
            ' the dialog as Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
    End Sub
    ''' <summary>
    ''' Each button's Tag names the column being edited, and only the tags handled below have any
    ''' effect.
    ''' </summary>
    Public Sub BTN_GRID_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_GRID_1.Click, BTN_GRID_2.Click
        Try
            If sender Is BTN_GRID_1 Then
                Dim Row As DataGridViewRow = DGV1.Rows(DGV1.CurrentCell.RowIndex)
                Select Case BTN_GRID_1.Tag
                    Case "Description"
                        Dim cell As DataGridViewCell = DGV1.Rows(DGV1.CurrentCell.RowIndex).Cells("Description")
                        ' The cell is changed only when the description dialog returns OK, with
                        ' trailing spaces removed.
                        Dim DESC As New DESC(NullOK(cell.Value).TrimEnd())
                        If DESC.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            cell.Value = DESC.T_DESC.Text.TrimEnd()
                        End If
                End Select
                DGV1.Select()
            Else
                Dim Row As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)
                Select Case BTN_GRID_2.Tag
                    Case "Account Id"
                        Dim DIAG As New DIALOG
                        With DIAG
                            ' The lookup procedure receives the cell's current account id and
                            ' "TRUE" as its two parameters.
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"

                            .Pro_Param.Add(Row.Cells(0).Value)
                            .Pro_Param.Add("TRUE")

                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Dim Row1 As DataGridViewRow = .dgv.SelectedRows(0)

                                Row.Cells("Account Id").Value = Row1.Cells(0).Value
                                Row.Cells("Account Name").Value = Row1.Cells(1).Value

                                ' The first row takes its class from L_5, and every later row
                                ' copies the class of the row above it, so a run of lines keeps
                                ' one class unless it is edited.
                                If Row.Index = 0 Then
                                    Row.Cells("Class Id").Value = L_5.Text.Trim()
                                Else
                                    Dim Row2 As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex - 1)
                                    Row.Cells("Class Id").Value = Row2.Cells("Class Id").Value
                                End If
                            End If
                        End With
                    Case "Description"
                        Dim cell As DataGridViewCell = DGV2.Rows(DGV2.CurrentCell.RowIndex).Cells("Description")
                        Dim DESC As New DESC(NullOK(cell.Value).TrimEnd())
                        If DESC.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            cell.Value = DESC.T_DESC.Text.TrimEnd()
                        End If
                    Case "Class Id"
                        Dim DIAG As New DIALOG
                        With DIAG
                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"

                            .Pro_Param.Add(Row.Cells(2).Value)
                            .Pro_Param.Add("TRUE")

                            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Dim Row1 As DataGridViewRow = .dgv.SelectedRows(0)

                                ' Only the class id is written back from the class lookup.
                                Row.Cells(2).Value = Row1.Cells(0).Value
                            End If
                        End With
                End Select
                DGV2.Select()
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.A5, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles DGV2 only. The grid reuses its editing control, so the same TextBox can arrive here
    ''' many times.
    ''' </summary>
    Public Sub DGV_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DGV2.EditingControlShowing
        TXT_GRID = TryCast(e.Control, TextBox)

        ' Removing before adding keeps exactly one KeyDown handler on the reused control;
        ' otherwise each edit would add another, and F5 or F12 would fire repeatedly.
        If TXT_GRID.IsHandleCreated = True Then RemoveHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
        AddHandler TXT_GRID.KeyDown, AddressOf OnKeyDownCell
    End Sub
    Public Sub OnKeyDownCell(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' F5 acts like the grid button for the current column, and F12 opens an inline lookup
            ' list over the grid.
            If e.KeyCode = Keys.F5 Then
                BTN_GRID_2.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                Dim TEMP As New SHOW
                ' TopLevel False lets the lookup form be added as a child control of this form and
                ' placed over the cell.
                TEMP.TopLevel = False
                TEMP.Pro_TextBox = TXT_GRID
                TEMP.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

                With TEMP
                    Dim DGV_TEMP As CustomDataGridView = TryCast(.Controls("dgv"), CustomDataGridView)

                    AddHandler .FormClosing, AddressOf Temp_Form_Closing
                    AddHandler DGV_TEMP.CellDoubleClick, AddressOf Temp_GridView_CellDoubleClick
                    AddHandler DGV_TEMP.KeyDown, AddressOf Temp_GridView_KeyDown

                    ' The editing control's Tag selects the lookup. Name and description columns
                    ' have none, and any other column just moves to column 0 of the last row.
                    Select Case TXT_GRID.Tag
                        Case "Account Id"
                            CTRL = CTRL_KEYPRESS.T_ACC_DET

                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_ACC"

                            .Pro_Param.Add(TXT_GRID.Text.Trim())
                            .Pro_Param.Add("TRUE")
                        Case "Class Id"
                            CTRL = CTRL_KEYPRESS.T_CLA_DET

                            .Pro_ProcedureName = "AME_PRO_DIALOG_MT_CLA"

                            .Pro_Param.Add(TXT_GRID.Text.Trim())
                            .Pro_Param.Add("TRUE")
                        Case "Account Name", "Description"
                            Exit Sub
                        Case Else
                            If DGV2.RowCount > 0 Then
                                DGV2.CurrentCell = DGV2.Rows(DGV2.RowCount - 1).Cells(0)
                                Exit Sub
                            End If
                    End Select
                    Me.Controls.Add(TEMP)

                    ' The popup is sized from the cell's on-screen rectangle. In the lower half of
                    ' a 300-pixel-high grid, a cell at Y 200 gets a list 200 high from the grid's
                    ' top; otherwise the list opens below the cell down to the grid's bottom. Tab
                    ' T and page T_2 offsets convert grid coordinates to form coordinates.
                    Dim Rectangle As Rectangle = DGV2.GetCellDisplayRectangle(DGV2.CurrentCell.ColumnIndex(), DGV2.CurrentCell.RowIndex(), False)
                    If Rectangle.Y > DGV2.Height / 2 Then
                        .Size = New Size(DGV2.Width - Rectangle.Left, Rectangle.Y)
                        .Location = New Point(Rectangle.X + DGV2.Left() + T.Left + T_2.Left(), 0 + DGV2.Top() + T.Top + T_2.Top())
                    Else
                        .Size = New Size(DGV2.Width - Rectangle.Left, DGV2.Height - Rectangle.Bottom() + 1)
                        .Location = New Point(Rectangle.X + DGV2.Left() + T.Left + T_2.Left(), Rectangle.Y + Rectangle.Height() - 1 + DGV2.Top() + T.Top + T_2.Top())
                    End If

                    .BringToFront()
                    .Show()
                    .DGV.Focus()

                    ' With no matches the list closes and warns; with exactly one match that row
                    ' is picked at once, as if double-clicked.
                    Select Case .DGV.RowCount
                        Case 0
                            .Close()
                            Loading_Message(MSG_TYPE.Warning, MSG_KEY.A13)
                        Case 1
                            DoubleClick_KeyPress(DGV_TEMP)
                    End Select
                End With
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.A5, ex.Message)
        End Try
    End Sub
    Public Sub Temp_GridView_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Clicks on header cells report index -1 and are ignored.
        If Not e.RowIndex = -1 And Not e.ColumnIndex = -1 Then
            DoubleClick_KeyPress(sender)
        End If
    End Sub
    Public Sub Temp_GridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Enter
                DoubleClick_KeyPress(sender)
        End Select
    End Sub
    Public Sub Temp_Form_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        DGV2.Focus()
        DGV2.Select()
    End Sub
    Public Sub DoubleClick_KeyPress(ByVal sender As Object)
        ' Finds the open lookup by control name, so it relies on the SHOW form being named "SHOW".
        Dim TEMP = TryCast(Controls("SHOW"), Form)
        Dim DGV As CustomDataGridView = TryCast(sender, CustomDataGridView)

        If DGV.SelectedRows.Count > 0 Then
            Dim Row As DataGridViewRow = DGV.SelectedRows(0)

            ' Only the two detail lookups set by F12 are handled; for any other CTRL value the
            ' selection is ignored and the list stays open.
            Select Case CTRL
                Case CTRL_KEYPRESS.T_ACC_DET
                    Dim Row_Temp As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)
                    Row_Temp.Cells(0).Value = Row.Cells(0).Value
                    Row_Temp.Cells(1).Value = Row.Cells(1).Value

                    ' Same class inheritance as the button lookup: the first row uses L_5 and
                    ' later rows copy the row above.
                    If Row_Temp.Index = 0 Then
                        Row_Temp.Cells(2).Value = L_5.Text.Trim()
                    Else
                        Dim Row2 As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex - 1)
                        Row_Temp.Cells(2).Value = Row2.Cells(2).Value
                    End If

                    TEMP.Close()
                Case CTRL_KEYPRESS.T_CLA_DET
                    Dim Row_Temp As DataGridViewRow = DGV2.Rows(DGV2.CurrentCell.RowIndex)
                    Row_Temp.Cells(2).Value = Row.Cells(0).Value

                    TEMP.Close()
            End Select
        End If
    End Sub
    ''' <summary>
    ''' DGV1 edits go through Calculate_Detail once per edit, while DGV2 recalculates totals only
    ''' when its amount column 4 changes.
    ''' </summary>
    Public Sub DGV_Changed(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV1.CellValueChanged, DGV2.CellValueChanged
        If Not e.ColumnIndex = -1 And Not e.RowIndex = -1 Then
            If sender Is DGV1 Then
                ' Toggling column 10 always recalculates, even within an edit that already ran
                ' once.
                If e.ColumnIndex = 10 Then Changed = False
                If Changed = False Then
                    Changed = True
                    Calculate_Detail(e.ColumnIndex, e.RowIndex)
                End If
            ElseIf e.ColumnIndex = 4 Then
                Calculate_Master()
            End If
        End If
    End Sub
    Public Sub DGV_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DGV1.CellBeginEdit
        ' Each new edit in DGV1 re-arms the guard so that its first value change is calculated.
        Changed = False
    End Sub
    Public Sub Calculate_Detail(ByVal ColInd As Integer, ByVal RowInd As Integer)
        Dim Row As DataGridViewRow = DGV1.Rows(RowInd)

        If Not Row.IsNewRow Then
            ' Column 6 is the amount due and column 9 the amount applied on this row.
            Dim DUE As Double = ToDouble(Row.Cells(6).Value, P_DEC_AMT_FOR)

            If ColInd = 10 Then
                If Row.Cells(10).Value = True Then
                    ' Ticking fills column 9 with the smaller of the amount due and the remaining
                    ' amount plus what this row already applies. Example: due 500.00, remaining
                    ' 300.00 and 100.00 applied give 400.00; with due 250.00 it gives 250.00.
                    Dim BAL As Double = ToDouble(L_11.Text.Trim(), P_DEC_AMT_FOR)
                    Dim App As Double = ToDouble(Row.Cells(9).Value, P_DEC_AMT_FOR)

                    If BAL <= 0 Then
                        ' With nothing left to apply, the tick is undone only when the row applies
                        ' nothing, and the method leaves before updating column 7 or the totals.
                        If ToDouble(Row.Cells(9).Value, P_DEC_AMT_FOR) = 0 Then Row.Cells(10).Value = False
                        Exit Sub
                    Else
                        BAL = ToDouble(BAL + App, P_DEC_AMT_FOR)
                    End If

                    If DUE >= BAL Then
                        Row.Cells(9).Value = BAL
                    Else
                        Row.Cells(9).Value = DUE
                    End If
                Else
                    ' Unticking clears the applied amount.
                    Row.Cells(9).Value = 0
                End If
            End If

            ' Column 7 is recomputed as due less applied, such as 500.00 - 400.00 = 100.00.
            Row.Cells(7).Value = ToDouble(DUE - ToDouble(Row.Cells(9).Value, P_DEC_AMT_FOR), P_DEC_AMT_FOR)
        End If

        Calculate_Master()
    End Sub
    ''' <summary>
    ''' Shared with the caller: supplied before load with earlier applications and replaced by
    ''' Insert_Detail on OK.
    ''' </summary>
    Public Property DT_TEMP As DataTable
    Public Property Params As List(Of Object)
    ''' <summary>
    ''' Totals both grids and derives the remaining receipt amount shown in L_11.
    ''' </summary>
    Public Sub Calculate_Master()
        Dim CREDIT_APP As Double = 0
        Dim GL_APP As Double = 0

        DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList().ForEach(Sub(r)
                                                                                                  CREDIT_APP += ToDouble(r.Cells(9).Value, P_DEC_AMT_FOR)
                                                                                              End Sub)
        DGV2.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList().ForEach(Sub(r)
                                                                                                  GL_APP += ToDouble(r.Cells(4).Value, P_DEC_AMT_FOR)
                                                                                              End Sub)

        L_8.Text = ToDoubleFormat((CREDIT_APP + GL_APP), P_DEC_AMT_FOR)
        ' With a single tab, L_11 just mirrors L_7. Otherwise it is L_7 less L_9, L_10 and both
        ' totals, so 1,000.00 - 0.00 - 0.00 - 600.00 - 100.00 gives 300.00.
        L_11.Text = If(T.TabCount = 1, L_7.Text.Trim(), ToDoubleFormat(CDbl(L_7.Text) - CDbl(L_9.Text) - CDbl(L_10.Text) - CREDIT_APP - GL_APP, P_DEC_AMT_FOR))

        T_1.Text = "CREDIT [" & ToDoubleFormat(CREDIT_APP, P_DEC_AMT_FOR) & "]"
        T_2.Text = "GL ACC. [" & ToDoubleFormat(GL_APP, P_DEC_AMT_FOR) & "]"

        ' A positive remaining amount, still unapplied, shows in red, and zero or a negative
        ' amount shows in black.
        If ToDouble(L_11.Text, P_DEC_AMT_FOR) > 0 Then
            L_11.ForeColor() = Color.Red
        Else
            L_11.ForeColor() = Color.Black
        End If
    End Sub
End Class
