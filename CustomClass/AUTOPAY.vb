' Asks the amount to spread over the lines. Values = {total open, cash, decimals}; after OK Balance(0) is
' the amount, rounded to the decimals.
Public Class AUTOPAY
    Inherits Form
    ''' <summary>
    ''' Set only by the OK handler, so after Cancel it stays Nothing and must not be read.
    ''' </summary>
    Public Balance As Double()
    Public T_AMT As New TextBox With {.TextAlign = HorizontalAlignment.Right, .Location = New Point(130, 44), .Width = 150}

    Public Sub New(Values As Double())
        Dim Dec = CInt(Values(2))
        Dim B_OK As New Button With {.Text = "OK", .Location = New Point(124, 80)}, B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(205, 80)}
        T_AMT.Text = ToDoubleFormat(Values(1), Dec)
        Controls.AddRange({New Label With {.Text = "Total balance", .Location = New Point(12, 15), .AutoSize = True},
                           New Label With {.Text = ToDoubleFormat(Values(0), Dec), .Location = New Point(130, 15), .AutoSize = True},
                           New Label With {.Text = "Amount to apply", .Location = New Point(12, 47), .AutoSize = True}, T_AMT, B_OK, B_CANCEL})
        Text = "Auto Apply" : ClientSize = New Size(300, 115) : StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        ' Enter runs the OK handler, while B_CANCEL's own DialogResult closes the dialog without
        ' setting Balance.
        AcceptButton = B_OK : CancelButton = B_CANCEL
        AddHandler Load, Sub() MyIcon(Me)
        AddHandler B_OK.Click, Sub()
                                   ' Text that is not a number gives 0, and the amount is not
                                   ' compared here with the total balance.
                                   Balance = {ToDouble(T_AMT.Text, Dec)}
                                   DialogResult = DialogResult.OK
                               End Sub
    End Sub
End Class
