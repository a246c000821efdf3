''' <summary>
''' AR_PY_APP for one invoice line, opened by AR_PY_ITE. Params: 0 customer, 1 receipt, 2 invoice, 3-5 decimals, 6 line,
''' 7 item, 8 the receipt's rate. DT_APP_ITE_2 comes with all the receipt's line applications; on OK it holds this
''' line's only, and L_8 its applied total.
''' </summary>
Public Class AR_PY_ITE_APP
    Private Line As Object, Item As Object

    Public Sub New()
        InitializeComponent()
        AddHandler B_OK.Click, AddressOf Done
    End Sub

    Public Property DT_APP_ITE_2 As DataTable

    ' AR_PY_APP works on DT_TEMP (ame_ar_py_app's columns): this line's applications under the invoice number, the
    ' other lines' under a number of their own, so that it counts them as used elsewhere by this receipt.
    Protected Overrides Sub OnLoad(e As EventArgs)
        Line = Params(6) : Item = Params(7) : Params(6) = Params(8)
        DT_TEMP = DT_APP_ITE_2.Clone
        DT_TEMP.Columns.Remove("int_poline") : DT_TEMP.Columns.Remove("var_itemid")
        For Each r As DataRow In DT_APP_ITE_2.Rows
            Dim Num = If(r("var_num") = Params(2) AndAlso r("int_poline") = Line AndAlso r("var_itemid") = Item, r("var_num"), r("var_num") & "|" & r("int_poline") & "|" & r("var_itemid"))
            DT_TEMP.Rows.Add(Params(1), r("int_line"), Num, r("var_doctype"), r("var_docid"), r("var_claid"), r("var_desc"), r("dou_app"), r("dou_funapp"))
        Next
        MyBase.OnLoad(e)
    End Sub

    ' After AR_PY_APP's OK (accepted): DT_TEMP's lines, of this line.
    Private Sub Done(sender As Object, e As EventArgs)
        If DialogResult <> DialogResult.OK Then Exit Sub
        DT_APP_ITE_2.Rows.Clear()
        For Each r As DataRow In DT_TEMP.Rows
            DT_APP_ITE_2.Rows.Add(r(0), r(1), r(2), Line, Item, r(3), r(4), r(5), r(6), r(7), r(8))
        Next
    End Sub
End Class
