' The journal window: a journal of ame_gl_je with its debit and credit lines in the home currency (ame_gl_je_det).
' B_N shows the journal at the position kept at ARR_INDEX(FrmRep.GL_JE), as its callers set it.
Public Class GL_JE
    Inherits Form
    Public WithEvents B_N As New Button With {.Text = ">", .Width = 30}
    Public T_ID, T_SRC, T_DOC, T_DESC, T_DEBIT, T_CREDIT As New TextBox
    Public D_DATE As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Enabled = False, .Width = 110}
    Public L_STATUS As New Label With {.AutoSize = True}
    Public DGV As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False,
                                       .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    ''' <summary>
    ''' This is read once, when the form is built: int_decamt of the first row in ame_mt_cur with
    ''' tin_home = 1. Building the form therefore needs at least one such row.
    ''' </summary>
    Private ReadOnly Dec As Integer = GetTable("ame_mt_cur", "int_decamt", Nothing, {"tin_home", "=", 1})(0)(0)

    Public Sub New()
        Name = "GL_JE" : Tag = "GL_JE" : Text = "Journal Entry" : Size = New Size(760, 420)
        For Each c In {"Account", "Account Name", "Class", "Description", "Debit", "Credit"} : DGV.Columns.Add(c, c) : Next
        ' For example, Dec = 2 gives the format "N2", so 1234.5 is shown as 1,234.50.
        DGV.Columns(4).DefaultCellStyle.Format = "N" & Dec : DGV.Columns(5).DefaultCellStyle.Format = "N" & Dec
        For Each t In {T_ID, T_SRC, T_DOC, T_DESC, T_DEBIT, T_CREDIT} : t.ReadOnly = True : Next
        T_DESC.Width = 300
        Dim Head As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        Head.Controls.AddRange({B_N, Caption("Journal"), T_ID, Caption("Date"), D_DATE, L_STATUS, Caption("Source"), T_SRC,
                                Caption("Document"), T_DOC, Caption("Description"), T_DESC})
        Dim Foot As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        Foot.Controls.AddRange({T_CREDIT, T_DEBIT, Caption("Total")})
        ' Foot and Head are added after DGV, so they dock at the bottom and top first, and DGV
        ' fills the space between them.
        Controls.AddRange({DGV, Head, Foot})
    End Sub

    Private Shared Function Caption(Text As String) As Label
        Return New Label With {.Text = Text, .AutoSize = True, .Padding = New Padding(0, 6, 0, 0)}
    End Function

    Private Sub Pagination_Click(sender As Object, e As EventArgs) Handles B_N.Click
        Const TableName = "ame_gl_je T1", OrderBy = "T1.int_jid"
        Const Field = "T1.int_jid, T1.dat_date, T1.var_src, T1.var_docid, T1.var_desc, T1.var_status"
        ' The controls are listed in the same order as the columns in Field, one control per
        ' column.
        Dim Ctr As Control() = {T_ID, D_DATE, T_SRC, T_DOC, T_DESC, L_STATUS}
        MOVE_N(TableName, Field, OrderBy, OFFSET._BOX, Ctr, Nothing, 0)
        ' The detail lines are reloaded for whichever journal number MOVE_N has left in T_ID.
        DGV.Rows.Clear()
        ' The LEFT JOIN with COALESCE keeps lines whose account is missing from ame_mt_acc,
        ' showing an empty name. Lines are kept in int_line order.
        For Each r As DataRow In GetTable("ame_gl_je_det T1 LEFT JOIN ame_mt_acc T2 ON T2.var_id = T1.var_accid",
                                          "T1.var_accid, COALESCE(T2.var_name, ''), T1.var_claid, T1.var_desc, T1.dou_debit, T1.dou_credit",
                                          "T1.int_line", {"T1.int_jid", "=", ToLong(T_ID.Text)}).Rows
            ' The six selected columns match the six grid columns in order.
            DGV.Rows.Add(r.ItemArray)
        Next
        ' The totals are summed from the grid rows, so they always agree with the lines on screen.
        T_DEBIT.Text = ToDoubleFormat(DGV.Rows.Cast(Of DataGridViewRow).Sum(Function(r) CDbl(r.Cells(4).Value)), Dec)
        T_CREDIT.Text = ToDoubleFormat(DGV.Rows.Cast(Of DataGridViewRow).Sum(Function(r) CDbl(r.Cells(5).Value)), Dec)
    End Sub
End Class
