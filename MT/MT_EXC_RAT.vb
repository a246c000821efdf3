Imports CustomClass

' The exchange rate of currency Param(0) on D_DATE (1 unit = the rate in the home currency) for each module ticked
' in C_LIST; saving stores it where AME_PRO_LOAD_CUR_RATE_DEC_NEW reads it and closes with OK.
Public Class MT_EXC_RAT
    Inherits Form
    Public Param As New List(Of Object)
    Public D_DATE As New DateTimePicker With {.Format = DateTimePickerFormat.Short}
    Public C_LIST As New CheckedListBox With {.Height = 50, .CheckOnClick = True}
    Public T_RATE As New TextBox
    Public WithEvents M_SAVE As New ToolStripMenuItem("Save") With {.ShortcutKeys = Keys.Control Or Keys.S}

    Public Sub New()
        Name = "MT_EXC_RAT" : Text = "Exchange Rate"
        C_LIST.Items.AddRange({"GL", "AP", "AR"})
        AddFields(Build(Me, {M_SAVE}, Nothing), "Date", D_DATE, "Module", C_LIST, "Rate", T_RATE)
    End Sub

    Private Sub MT_EXC_RAT_Load() Handles Me.Load
        Text = "Exchange Rate of " & NullOK(Param(0))
    End Sub

    Private Sub M_SAVE_Click() Handles M_SAVE.Click
        Dim Rate = ToDoubleNoRound(T_RATE.Text)
        Dim Bad = If(NullOK(Param(0)) = "", "currency", If(C_LIST.CheckedItems.Count = 0, "module", If(Rate <= 0, "rate", "")))
        If Bad <> "" Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, Bad) : Exit Sub
        For Each M In C_LIST.CheckedItems
            DeleteTable("ame_mt_exc_rat", "var_cur", "=", Param(0), "AND", "var_module", "=", M, "AND", "dat_date", "=", D_DATE.Value.Date)
            InsertTable("ame_mt_exc_rat", "var_cur", Param(0), "var_module", M, "dat_date", D_DATE.Value.Date, "dou_rate", Rate)
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
