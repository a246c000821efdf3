' Loads a grid of rows from the stored procedure AME_PRO_LOAD_PY_HIS and totals the last column of
' the rows that are not deleted. It then shows that total and a balance in labels. Params carries
' the caller's inputs: items 0 and 1 feed procedure arguments P1 and P2, and item 2 sets the
' decimal places used everywhere. Params must be filled before the form loads, because the Load
' handler runs Load_Press. Double-clicking a row opens the matching AR_PY or AR_RF window at that
' row's entry and closes this dialog with OK.
Imports CustomClass

Public Class AR_PY_HIS_2
    Public Sub Load_Press()
        Try

            Dim _Applied As Double

            DGV1.DataSource = GetProcedure("AME_PRO_LOAD_PY_HIS", "P1", Params(0), "P2", Params(1)).Tables(0)
            Dim dgvStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}

            Dim _doubleIndex As New List(Of Integer)
            Dim _doubleformat As New List(Of String)
            ' Date columns get a day-month-year format. Double and Decimal columns add their index
            ' and an "N" format to two parallel lists, so both grid arrays match by position; for
            ' example, Params(2)=2 gives "N2".
            DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                        Select Case c.ValueType
                                                                            Case GetType(Date), GetType(Date) : c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                            Case GetType(Double), GetType(Decimal)
                                                                                _doubleIndex.Add(c.Index) : _doubleformat.Add("N" & Params(2))
                                                                        End Select
                                                                    End Sub)
            DGV1.IsNumberDoubleFormatIndex = _doubleformat.ToArray
            DGV1.IsNumberDoubleIndex = _doubleIndex.ToArray
            DGV1.AutoResizeColumns()

            ' The new-row placeholder and rows whose Status is "Deleted" are left out of the sum,
            ' which always reads the grid's last column.
            DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow And r.Cells("Status").Value <> "Deleted").ToList.ForEach(Sub(r)
                                                                                                                                              _Applied += ToDouble(r.Cells(DGV1.ColumnCount - 1).Value, Params(2))
                                                                                                                                          End Sub)

            L_7.Text = ToDoubleFormat(_Applied, Params(2))
            ' The balance is L_6's amount minus the applied total, converted with the same decimal
            ' setting; for example, 100.00 - 60.50 gives 39.50, which is shown in red because it
            ' is positive.
            Dim _balance As Double = ToDouble(ToDouble(L_6.Text.Trim, Params(2)) - _Applied, Params(2))
            L_11.Text = ToDoubleFormat(_balance, Params(2))
            If _balance > 0 Then L_11.ForeColor = Color.Red

        Catch ex As Exception
            ' Errors are reported in a message and not rethrown, so labels set before the failure
            ' keep their new values.
            Loading_Message(MSG_TYPE.Error, MSG_KEY.Failure, {ex.Message})
        End Try
    End Sub

    Public Sub AR_PY_HIS_2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Top = 0
        Load_Press()
    End Sub

    Public Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' A RowIndex of -1 is the header row, which is ignored.
        If e.RowIndex <> -1 Then
            Dim r As DataGridViewRow = DGV1.Rows(e.RowIndex)
            Select Case r.Cells(0).Value
                Case "AR-PY"
                    If MyPermission(FrmRep.NONE, Permission.UserView, "AR_PY") Then Exit Sub
                    Dim frm As Form = GetChild("AR_PY", "AR_PY")
                    Dim obj As AR_PY = Nothing
                    ' An already open child window returned by GetChild is reused; otherwise a new
                    ' one is created.
                    If IsNothing(frm) Then obj = New AR_PY Else obj = frm
                    With obj
                        .BringToFront() : .MdiParent = F : .Show()
                        ' The index is set before B_N is clicked so the click sees the new value (its handler called
                        ' directly: while this window is modal, Mono disables the others and PerformClick does nothing).
                        ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", r.Cells("Entry No").Value, "") : .Pagination_Click(.B_N, EventArgs.Empty)
                    End With
                Case "AR-RF"
                    If MyPermission(FrmRep.NONE, Permission.UserView, "AR_RF") Then Exit Sub
                    Dim frm As Form = GetChild("AR_RF", "AR_RF")
                    Dim obj As AR_RF = Nothing
                    If IsNothing(frm) Then obj = New AR_RF Else obj = frm
                    With obj
                        .StartPosition = FormStartPosition.Manual : .BringToFront() : .MdiParent = F : .Show()
                        ARR_INDEX(FrmRep.AR_RF) = INDEX_NUM("ame_ar_rf", r.Cells("Entry No").Value, "") : .Pagination_Click(.B_N, EventArgs.Empty)
                    End With
            End Select
            ' OK closes this dialog even when the first cell matches neither case.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#Region "Property"
    ''' <summary>
    ''' Order matters: 0 is P1, 1 is P2, and 2 is the decimal places.
    ''' </summary>
    Property Params() As New List(Of Object)
#End Region

End Class
