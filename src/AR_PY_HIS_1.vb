' Shows one record's payment history in a grid, totals its payments and shows what balance
' remains. The caller fills Params before the form loads: Params(0) is sent as procedure parameter
' P2, and Params(1) sets the decimal places for every number shown. Load runs Load_Press once.
' Double-clicking a row opens the AR_PY window on that payment and closes this one.
Imports CustomClass.CustomModule

Public Class AR_PY_HIS_1
  Public Sub New()
    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Params = New List(Of Object)()
  End Sub

  Sub Load_Press()
    Try
      DGV1.DataSource = GetProcedure("AME_PRO_LOAD_PY_HIS", "P1", "AR-IN", "P2", Params(0)).Tables(0)
      Dim dgvCellStyle As New DataGridViewCellStyle() With {.Alignment = DataGridViewContentAlignment.MiddleRight}
      Dim _NumberIndex As New List(Of Integer), _NumberFormatIndex As New List(Of String)
      DGV1.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                Select Case c.ValueType
                                                                  Case GetType(Date), GetType(DateTime)
                                                                    c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                  Case GetType(Double), GetType(Decimal)
                                                                    _NumberIndex.Add(c.Index)
                                                                    ' Each numeric column gets its own format string, so
                                                                    ' Params(1) = 2 gives "N2", which is two decimals
                                                                    ' with group separators. The two lists stay
                                                                    ' index-aligned with each other.
                                                                    _NumberFormatIndex.Add("N" & Params(1))
                                                                  Case Else
                                                                End Select
                                                              End Sub)
      DGV1.IsNumberDoubleFormatIndex = _NumberFormatIndex.ToArray
      DGV1.IsNumberDoubleIndex = _NumberIndex.ToArray
      DGV1.AutoResizeColumns()
      Dim _Applied As Double = 0, _Cash As Double = 0, _Disc As Double = 0
      ' The placeholder new row and rows whose "Status" is "Deleted" are left out of the totals. A
      ' grid without a Status column throws here and goes to the Catch.
      DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r As DataGridViewRow) (Not r.IsNewRow And r.Cells("Status").Value <> "Deleted")).ToList.ForEach(Sub(r)
                                                                                                                                                                With Me.DGV1
                                                                                                                                                                  Dim col As Integer = .ColumnCount
                                                                                                                                                                  ' The last three columns are read as applied,
                                                                                                                                                                  ' discount and cash. With 8 columns, that means
                                                                                                                                                                  ' cells 5, 6 and 7.
                                                                                                                                                                  _Applied += ToDouble(r.Cells(col - 3).Value, Params(1))
                                                                                                                                                                  _Disc += ToDouble(r.Cells(col - 2).Value, Params(1))
                                                                                                                                                                  _Cash += ToDouble(r.Cells(col - 1).Value, Params(1))
                                                                                                                                                                End With
                                                                                                                                                              End Sub)
      L_7.Text = ToDoubleFormat(_Applied, Params(1))
      L_8.Text = ToDoubleFormat(_Disc, Params(1))
      L_9.Text = ToDoubleFormat(_Cash, Params(1))
      L_10.Text = ToDoubleFormat(_Disc + _Cash + _Applied, Params(1))

      ' L_6 holds the starting amount. Its text is parsed and the three totals are subtracted, so
      ' 1000 − (600 + 50 + 100) gives 250, which is shown in red.
      Dim balance As Double = ToDouble(ToDouble(L_6.Text.Trim, Params(1)) - (_Disc + _Cash + _Applied), Params(1))
      L_11.Text = ToDoubleFormat(balance, Params(1))
      If balance > 0 Then L_11.ForeColor = Drawing.Color.Red
    Catch ex As Exception
      ' Any failure here becomes an information message instead of an unhandled exception, and the
      ' labels keep whatever they already showed.
      Call Loading_Message(MSG_TYPE.Information, MSG_KEY.Message_NoInfor, ex.Message)
    End Try
  End Sub

  Public Sub AR_PY_HIS_1_Load(sender As Object, e As EventArgs) Handles Me.Load
    MyIcon(Me)
    Me.Top = 0
    Call Load_Press()
  End Sub

  Public Sub CellDoubleClick(sender As Object, e As Windows.Forms.DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
    ' A double-click on the column header gives row index −1.
    If e.RowIndex = -1 Then Exit Sub
    ' Nothing opens when MyPermission returns True for inquiry on AR_PY.
    If MyPermission(FrmRep.All, Permission.Inquiry, "AR_PY") Then Exit Sub
    Dim r As DataGridViewRow = DGV1.Rows(e.RowIndex)
    ' An AR_PY window that is already open is reused, so a second copy is not created.
    Dim Child As Form = GetChild("AR_PY", "AR_PY")
    Dim _Frm As AR_PY = Nothing
    If IsNothing(Child) Then
      _Frm = New AR_PY
    Else
      _Frm = Child
    End If
    With _Frm
      .BringToFront()
      .MdiParent = CustomClass.CustomModule.F
      .Show()
      ' The index is set before B_N is clicked, so the click sees the chosen payment from cell 0. B_N's handler is
      ' called directly: while this window is modal, Mono disables the others and PerformClick does nothing.
      ARR_INDEX(FrmRep.AR_PY) = INDEX_NUM("ame_ar_py", r.Cells(0).Value, "")
      .Pagination_Click(.B_N, EventArgs.Empty)
    End With
    ' Setting DialogResult closes this form when it is shown modally.
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

#Region "Params Right"
  <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
  Property Params() As List(Of Object)
    Get
      Return _Params
    End Get
    Set(ByVal value As List(Of Object))
      _Params = value
    End Set
  End Property

  <System.Diagnostics.DebuggerBrowsableAttribute(System.Diagnostics.DebuggerBrowsableState.Never)> _
  Dim _Params As List(Of Object)
#End Region
End Class
