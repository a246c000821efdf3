' Shows a history of shipments in two grids, totals the quantities and opens a related document
' form when a row is double-clicked. The caller fills Params before the form loads. All three
' values go to the stored procedure as P1 to P3. Params(0) also picks the form to open from DGV1,
' and Params(2) sets the decimals for number formats and totals. Loading runs from the Load event.
' A double-click sets DialogResult, then shows an MDI child, fills its ARR_INDEX slot and clicks
' its B_N.
Imports CustomClass

Public Class AR_SM_HIS
    Public Sub New()
        InitializeComponent()
        ' Params starts empty and needs at least three items before Load. With fewer, Params(0)
        ' throws inside Load_Press, and the error is reported through Loading_Message.
        Params = New List(Of Object)
    End Sub
    Sub Load_Press()
        Try
            ' The procedure must return at least two tables: table 0 feeds DGV1 and table 1 feeds
            ' DGV2. A missing table or "Item Name" column throws into the Catch below, so the
            ' totals and the status label are then left unset.
            Dim DS = GetProcedure("AME_PRO_LOAD_SM_HIS", "P1", Params(0), "P2", Params(1), "P3", Params(2))
            DGV1.DataSource = DS.Tables(0)
            Dim align = New DataGridViewCellStyle
            align.Alignment = DataGridViewContentAlignment.MiddleRight
            Dim INT_DOU_IND As New List(Of Integer)
            Dim STR_DOU_FORMAT As New List(Of String)
            With DGV1
                ' Date columns get a fixed 12-hour format right away. Double and Decimal columns
                ' are not formatted here. Instead, their index and a format string are added to
                ' two parallel lists that the grid's IsNumberDouble properties take; with
                ' Params(2) = 2 the string is "N2".
                Dim format = Sub(c As DataGridViewColumn)
                                 Select Case c.ValueType
                                     Case GetType(DateTime), GetType(Date)
                                         c.DefaultCellStyle.Format = "dd-MMM-yyyy hh:mm:ss tt"
                                     Case GetType(Double), GetType(Decimal)
                                         INT_DOU_IND.Add(c.Index) : STR_DOU_FORMAT.Add("N" & Params(2))
                                 End Select
                             End Sub
                .Columns.Cast(Of DataGridViewColumn).ToList.ForEach(format)
                .IsNumberDoubleFormatIndex = STR_DOU_FORMAT.ToArray
                .IsNumberDoubleIndex = INT_DOU_IND.ToArray
                .AutoResizeColumns()
                .Columns.Item("Item Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            With DGV2
                DGV2.DataSource = DS.Tables(1)
                ' The DGV2 lambda fills the same two lists, so they are cleared first; otherwise
                ' DGV2 would also get DGV1's column indexes.
                INT_DOU_IND.Clear()
                STR_DOU_FORMAT.Clear()
                Dim format = Sub(c As DataGridViewColumn)
                                 Select Case c.ValueType
                                     Case GetType(DateTime), GetType(Date)
                                         c.DefaultCellStyle.Format = "dd-MMM-yyyy hh:mm:ss tt"
                                     Case GetType(Double), GetType(Decimal)
                                         INT_DOU_IND.Add(c.Index) : STR_DOU_FORMAT.Add("N" & Params(2))
                                 End Select
                             End Sub
                .Columns.Cast(Of DataGridViewColumn).ToList.ForEach(format)
                .IsNumberDoubleFormatIndex = STR_DOU_FORMAT.ToArray
                .IsNumberDoubleIndex = INT_DOU_IND.ToArray
                .AutoResizeColumns()
                .Columns.Item("Item Name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            Dim DBL_QTY_BAL = 0.0 : Dim DBL_QTY_SH = 0.0 : Dim DBL_QTY = 0.0
            DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                    DBL_QTY = ToDouble(DBL_QTY + r.Cells(4).Value, Params(2))
                                                                                                    DBL_QTY_SH = ToDouble(DBL_QTY_SH + r.Cells(5).Value, Params(2))
                                                                                                    DBL_QTY_BAL = ToDouble(DBL_QTY_BAL + r.Cells(6).Value, Params(2))
                                                                                                End Sub)
            L_6.Text = ToDoubleFormat(DBL_QTY, Params(2))
            L_7.Text = ToDoubleFormat(DBL_QTY_SH, Params(2))
            L_8.Text = ToDoubleFormat(DBL_QTY_BAL, Params(2))
            If DBL_QTY_BAL > 0 Then L_8.ForeColor = Color.Red
            ' A zero balance means Fully Shipped, and this also holds for an empty grid. Worked
            ' examples: quantity 10, shipped 4, balance 6 gives Partially Shipped; shipped 0 gives
            ' Unshipped. A non-zero balance with shipped at or above quantity also falls to
            ' Unshipped.
            If DBL_QTY_BAL = 0 Then
                L_9.Text = "Fully Shipped"
            ElseIf DBL_QTY_SH > 0 And DBL_QTY_SH < DBL_QTY Then
                L_9.Text = "Partially Shipped"
            Else
                L_9.Text = "Unshipped"
            End If
        Catch ex As Exception
            Loading_Message(MSG_TYPE.ERROR_MSG, MSG_KEY.ERROR_MSG, ex.Message)
        End Try
    End Sub
    Sub AR_SM_HIS_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me) : Me.Top = 0 : Load_Press()
    End Sub
    Sub DGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick, DGV2.CellDoubleClick
        ' A row index of -1 is a header click, which opens nothing.
        If e.RowIndex = -1 Then Exit Sub
        ' Closes the dialog first, also when Params(0) matches no case: under Mono the other windows stay disabled,
        ' and their B_N unclickable, until it closes.
        DialogResult = Windows.Forms.DialogResult.OK
        ' From DGV1, the form to open depends on Params(0), and the document number comes from
        ' L_1, not from the clicked row. From DGV2, AR_SM opens for the row's first cell.
        If sender Is DGV1 Then
            Select Case Params(0)
                Case "AR-IN"
                    Dim CHILD = GetChild("AR_IN", "AR_IN") : Dim FRM As AR_IN = Nothing
                    ' An open instance found by GetChild is reused, so a double-click never opens
                    ' a second copy.
                    If IsNothing(CHILD) Then FRM = New AR_IN Else FRM = CHILD
                    With FRM
                        .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                        ' Each document form has its own ARR_INDEX slot (FrmRep). The slot
                        ' is set after Show and before B_N is clicked.
                        ARR_INDEX(FrmRep.AR_IN) = INDEX_NUM("ame_ar_in", L_1.Text.Trim, "")
                        .B_N.PerformClick() : FRM = Nothing
                    End With
                Case "AR-RET"
                    Dim CHILD = GetChild("AR_RET", "AR_RET") : Dim FRM As AR_RET = Nothing
                    If IsNothing(CHILD) Then FRM = New AR_RET Else FRM = CHILD
                    With FRM
                        .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                        ARR_INDEX(FrmRep.AR_RET) = INDEX_NUM("ame_ar_ret", L_1.Text.Trim, "")
                        .B_N.PerformClick() : FRM = Nothing
                    End With
                Case "AR-CN"
                    Dim CHILD = GetChild("AR_CN", "AR_CN") : Dim FRM As AR_CN = Nothing
                    If IsNothing(CHILD) Then FRM = New AR_CN Else FRM = CHILD
                    With FRM
                        .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                        ARR_INDEX(FrmRep.AR_CN) = INDEX_NUM("ame_ar_cn", L_1.Text.Trim, "")
                        .B_N.PerformClick() : FRM = Nothing
                    End With
            End Select
        Else
            ' NullOK is applied to the current row's first cell before it goes to INDEX_NUM.
            Dim ROW = DGV2.Rows.Item(DGV2.CurrentCell.RowIndex)
            Dim CHILD = GetChild("AR_SM", "AR_SM") : Dim FRM As AR_SM = Nothing
            If IsNothing(CHILD) Then FRM = New AR_SM Else FRM = CHILD
            With FRM
                .BringToFront() : .MdiParent = F : .Show() : .WindowState = FormWindowState.Normal
                ARR_INDEX(FrmRep.AR_SM) = INDEX_NUM("ame_ar_sm", NullOK(ROW.Cells(0).Value), "")
                .B_N.PerformClick() : FRM = Nothing
            End With
        End If
    End Sub
    Property Params As List(Of Object)
End Class
