Imports System.Drawing.Printing
Imports CustomClass

' A printed document built from the database (Build): the title (Text), the Head lines, the table Lines and under
' it the Totals of its number columns (Double, shown with Dec decimals). The pages are drawn for the preview
' (Pages; no printer is needed) and, by M_PRINT, for the printer.
Public MustInherit Class RPT_BASE
    Inherits Form
    ''' <summary>
    ''' Param is read by the subclass's Build.
    ''' </summary>
    Public Param As New List(Of Object)
    Public Head As New List(Of String)
    Public Lines As DataTable
    ''' <summary>
    ''' Holds one value per column of Lines: a sum for Double columns and "" for the others.
    ''' </summary>
    Public Totals As Object()
    Public Pages As New List(Of Bitmap)
    Public WithEvents M_PRINT As New ToolStripMenuItem("Print") With {.ShortcutKeys = Keys.Control Or Keys.P}
    ''' <summary>
    ''' Stays at 2 unless Build sets it.
    ''' </summary>
    Protected Dec As Integer = 2
    Private WithEvents Doc As New PrintDocument
    Private ReadOnly View As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .WrapContents = False,
                                                       .FlowDirection = FlowDirection.TopDown, .BackColor = Color.Gray}
    ''' <summary>
    ''' Points to the next row of Lines to draw. The preview pass and the print pass share it, so
    ''' each pass must start it at 0.
    ''' </summary>
    Private Printed As Integer

    Protected MustOverride Sub Build()

    Protected Sub New()
        Size = New Size(900, 800) : StartPosition = FormStartPosition.CenterScreen
        Dim M As New MenuStrip
        M.Items.Add(M_PRINT)
        Controls.AddRange({View, M})
    End Sub

    Private Sub RPT_Load() Handles Me.Load
        ' Build must fill Lines before the totals are computed from it.
        Build()
        ' For example, Double values 10.5 and 4.5 in a column give a total of 15.
        Totals = Lines.Columns.Cast(Of DataColumn).Select(Function(c) If(c.DataType Is GetType(Double), CObj(Lines.AsEnumerable.Sum(Function(r) r.Field(Of Double)(c))), "")).ToArray
        ' Column 0 always carries the label, replacing its sum even if it is a number column.
        Totals(0) = "Total"
        Doc.DocumentName = Text
        Printed = 0
        Do
            ' An 850×1100 pixel page with a 50-pixel margin gives a 750×1000 drawing area.
            Dim B As New Bitmap(850, 1100)
            Dim More As Boolean
            Using G = Graphics.FromImage(B)
                G.Clear(Color.White)
                More = DrawPage(G, New Rectangle(50, 50, 750, 1000))
            End Using
            Pages.Add(B)
            View.Controls.Add(New PictureBox With {.Image = B, .Size = B.Size})
            If Not More Then Exit Do
        Loop
    End Sub

    Private Sub M_PRINT_Click() Handles M_PRINT.Click
        Try
            ' The preview pass left Printed at Rows.Count. Without the reset, the printout would
            ' skip the title and rows and print only headers and totals.
            Printed = 0
            Doc.Print()
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Error, MSG_KEY.ErrorMessage, ex.Message)
        End Try
    End Sub

    Private Sub Doc_PrintPage(sender As Object, e As PrintPageEventArgs) Handles Doc.PrintPage
        ' On the printer, the page's margin bounds take the place of the preview rectangle.
        e.HasMorePages = DrawPage(e.Graphics, e.MarginBounds)
    End Sub

    ' Draws the next page in R (the title and Head on the first); True when lines are left for another page.
    Private Function DrawPage(G As Graphics, R As Rectangle) As Boolean
        Using F As New Font("Arial", 9), B As New Font("Arial", 9, FontStyle.Bold), T As New Font("Arial", 14, FontStyle.Bold)
            ' H is the line height plus a 4-pixel gap.
            Dim H = F.GetHeight(G) + 4, Y As Single = R.Top
            ' Printed is 0 only on the first page, so the title and Head lines appear once.
            If Printed = 0 Then
                G.DrawString(Text, T, Brushes.Black, R.Left, Y)
                Y += T.GetHeight(G) + H
                For Each s In Head : G.DrawString(s, F, Brushes.Black, R.Left, Y) : Y += H : Next
                Y += H
            End If
            ' Text columns twice as wide as number columns.
            Dim W = Lines.Columns.Cast(Of DataColumn).Select(Function(c) If(c.DataType Is GetType(String), 2, 1)).ToList
            ' X holds the column edges. For example, columns String, String, Double, Double give
            ' weights {2, 2, 1, 1} with a sum of 6; with Left = 50 and Width = 750, X is 50, 300,
            ' 550, 675, 800.
            Dim X = Enumerable.Range(0, W.Count + 1).Select(Function(i) R.Left + R.Width * W.Take(i).Sum / W.Sum).ToArray
            ' The column headers are repeated at the top of every page.
            DrawRow(G, B, Lines.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray, X, Y)
            Y += H
            G.DrawLine(Pens.Black, R.Left, Y - 2, R.Right, Y - 2)
            ' Rows stop three lines short of the bottom so the total line still fits.
            While Printed < Lines.Rows.Count AndAlso Y + 3 * H < R.Bottom
                DrawRow(G, F, Lines.Rows(Printed).ItemArray, X, Y)
                Y += H : Printed += 1
            End While
            ' Returning here keeps the totals on the last page only.
            If Printed < Lines.Rows.Count Then Return True
            G.DrawLine(Pens.Black, R.Left, Y + 2, R.Right, Y + 2)
            DrawRow(G, B, Totals, X, Y + 4)
        End Using
        Return False
    End Function

    Private Sub DrawRow(G As Graphics, F As Font, Cells As Object(), X As Double(), Y As Single)
        For i = 0 To Cells.Length - 1
            ' Only Double cells are right-aligned and formatted with Dec; other types are drawn
            ' left-aligned as text.
            Dim Num = TypeOf Cells(i) Is Double
            Using S As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = If(Num, StringAlignment.Far, StringAlignment.Near), .Trimming = StringTrimming.EllipsisCharacter}
                ' Each cell is 6 pixels narrower than its column to leave a gap. NoWrap with
                ' ellipsis trimming cuts long text to one line.
                G.DrawString(If(Num, ToDoubleFormat(Cells(i), Dec), If(TypeOf Cells(i) Is Date, CDate(Cells(i)).ToString("dd-MMM-yyyy"), NullOK(Cells(i)))),
                             F, Brushes.Black, New RectangleF(X(i), Y, X(i + 1) - X(i) - 6, F.GetHeight(G)), S)
            End Using
        Next
    End Sub
End Class
