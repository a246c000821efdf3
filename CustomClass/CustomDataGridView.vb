' The grid of every Lib2 document: a lookup button over the current cell, number formats per column,
' row numbers in the row header and Delete that clears the selected cells.
Public Class CustomDataGridView
    Inherits DataGridView

    ' The grid's own button: shown over the current cell on the ShowButtonIndex columns, its Tag the column's Name.
    Public ReadOnly att_Button As New Button With {.Visible = False, .Text = "...", .TabStop = False, .Cursor = Cursors.Default}
    Public Property ShowButtonIndex As Integer() = {}
    Public Property IsDisplayRowNumber As Boolean
    Public Property IsAllowUserToDeleteCells As Boolean
    Private _DouIdx As Integer() = {}, _DouFmt As String() = {}, _IntIdx As Integer() = {}, _IntFmt As String() = {}

    Public Sub New()
        Controls.Add(att_Button)
    End Sub

    Public Property ShowButtonImage As Image
        Get
            Return att_Button.Image
        End Get
        Set(value As Image)
            att_Button.Image = value
            att_Button.Text = If(value Is Nothing, "...", "")
        End Set
    End Property

    Public Property IsNumberDoubleIndex As Integer()
        Get
            Return _DouIdx
        End Get
        Set(value As Integer())
            _DouIdx = If(value, {}) : ApplyNumberFormat()
        End Set
    End Property

    Public Property IsNumberDoubleFormatIndex As String()
        Get
            Return _DouFmt
        End Get
        Set(value As String())
            _DouFmt = If(value, {}) : ApplyNumberFormat()
        End Set
    End Property

    Public Property IsNumberIntegerIndex As Integer()
        Get
            Return _IntIdx
        End Get
        Set(value As Integer())
            _IntIdx = If(value, {}) : ApplyNumberFormat()
        End Set
    End Property

    Public Property IsNumberIntegerFormatIndex As String()
        Get
            Return _IntFmt
        End Get
        Set(value As String())
            _IntFmt = If(value, {}) : ApplyNumberFormat()
        End Set
    End Property

    ' Formats and right-aligns the number columns that exist (index and format paired by position).
    Private Sub ApplyNumberFormat()
        For Each p In {New With {.Idx = _DouIdx, .Fmt = _DouFmt}, New With {.Idx = _IntIdx, .Fmt = _IntFmt}}
            For k = 0 To Math.Min(p.Idx.Length, p.Fmt.Length) - 1
                If p.Idx(k) < 0 OrElse p.Idx(k) >= ColumnCount Then Continue For
                Columns(p.Idx(k)).DefaultCellStyle.Format = p.Fmt(k)
                Columns(p.Idx(k)).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
        Next
    End Sub

    ' Where the current cell lies on a ShowButtonIndex column, the button sits at its right end.
    Private Sub PlaceButton()
        Dim c = CurrentCell
        att_Button.Visible = False
        If c Is Nothing OrElse Not ShowButtonIndex.Contains(c.ColumnIndex) Then Return
        att_Button.Tag = c.OwningColumn.Name
        Dim r = GetCellDisplayRectangle(c.ColumnIndex, c.RowIndex, False)
        If r.Width = 0 Then Return
        att_Button.Bounds = New Rectangle(r.Right - r.Height, r.Top, r.Height, r.Height)
        att_Button.Visible = True
        att_Button.BringToFront()
    End Sub

    Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
        PlaceButton()
        MyBase.OnCurrentCellChanged(e)
    End Sub

    Protected Overrides Sub OnScroll(e As ScrollEventArgs)
        MyBase.OnScroll(e)
        PlaceButton()
    End Sub

    Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
        MyBase.OnColumnWidthChanged(e)
        PlaceButton()
    End Sub

    ' The editing TextBox carries the column's Name in its Tag, and number columns take numbers only.
    Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
        Dim t = TryCast(e.Control, TextBox)
        If t IsNot Nothing Then
            t.Tag = CurrentCell.OwningColumn.Name
            RemoveHandler t.KeyPress, AddressOf EditKeyPress
            AddHandler t.KeyPress, AddressOf EditKeyPress
        End If
        MyBase.OnEditingControlShowing(e)
        PlaceButton()
    End Sub

    Private Sub EditKeyPress(sender As Object, e As KeyPressEventArgs)
        If CurrentCell Is Nothing Then Return
        Dim i = CurrentCell.ColumnIndex
        If _DouIdx.Contains(i) OrElse _IntIdx.Contains(i) Then NumberKeyPress(sender, e, _IntIdx.Contains(i))
    End Sub

    ' Delete clears the selected cells that are not read-only (tick cells to False), before the form's KeyDown.
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso IsAllowUserToDeleteCells AndAlso Not IsCurrentCellInEditMode Then
            For Each c As DataGridViewCell In SelectedCells
                If Not c.ReadOnly AndAlso Not c.OwningRow.IsNewRow Then c.Value = If(TypeOf c Is DataGridViewCheckBoxCell, CObj(False), Nothing)
            Next
        End If
        MyBase.OnKeyDown(e)
    End Sub

    ' Mono raises CellValueChanged for each value that Rows.Add or Rows.Insert puts into a new row; Windows Forms
    ' does not, and the forms' handlers expect it so: those are not passed on.
    Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
        If New Diagnostics.StackTrace().GetFrames.Any(Function(f) f.GetMethod.DeclaringType Is GetType(DataGridViewRowCollection)) Then Exit Sub
        MyBase.OnCellValueChanged(e)
    End Sub

    Protected Overrides Sub OnRowPostPaint(e As DataGridViewRowPostPaintEventArgs)
        MyBase.OnRowPostPaint(e)
        If Not IsDisplayRowNumber Then Return
        TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, RowHeadersDefaultCellStyle.Font,
            New Rectangle(e.RowBounds.Left, e.RowBounds.Top, RowHeadersWidth, e.RowBounds.Height), RowHeadersDefaultCellStyle.ForeColor,
            TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
    End Sub
End Class
