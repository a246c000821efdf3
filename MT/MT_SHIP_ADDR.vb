Imports CustomClass

' A shipping address as entered: name, address and seven more lines, and whether it is the default (K_SHIP).
' OK hands it back; in AddedMode the caller stores it.
Public Class MT_SHIP_ADDR
    Inherits Form
    Public AddedMode As Boolean
    Public K_SHIP As New CheckBox With {.Checked = True, .AutoSize = True}
    Public T_ADDR_NAME, T_ADDR, T_ADDR_1, T_ADDR_2, T_ADDR_3, T_ADDR_4, T_ADDR_5, T_ADDR_6, T_ADDR_7 As New TextBox
    Public WithEvents M_OK As New ToolStripMenuItem("OK")

    Public Sub New()
        Name = "MT_SHIP_ADDR" : Text = "Shipping Address"
        AddFields(Build(Me, {M_OK}, Nothing), "Name", T_ADDR_NAME, "Address", T_ADDR, "", T_ADDR_1, "", T_ADDR_2, "", T_ADDR_3,
                  "", T_ADDR_4, "", T_ADDR_5, "", T_ADDR_6, "", T_ADDR_7, "Default", K_SHIP)
        Height = 380
    End Sub

    Private Sub M_OK_Click() Handles M_OK.Click
        If T_ADDR_NAME.Text.Trim = "" Then Loading_Message(MSG_TYPE.Warning, MSG_KEY.A14, "Name") : T_ADDR_NAME.Select() : Exit Sub
        DialogResult = DialogResult.OK
    End Sub
End Class
