' The accounts (ame_mt_acc) and a new one with the currency it is kept in (blank: any).
Public Class MT_ACC
    Inherits MT_BASE
    Public C_CUR As ComboBox = Lookup("ame_mt_cur")

    Public Sub New()
        MyBase.New("Account", "ame_mt_acc", True)
        Field("Currency", "var_cur", C_CUR)
    End Sub
End Class
