' A new customer: id, name, payment method and currency (ame_mt_cus).
Public Class MT_CUS
    Inherits MT_BASE
    Public C_PMT As ComboBox = Lookup("ame_mt_pmt_meth"), C_CUR As ComboBox = Lookup("ame_mt_cur")

    Public Sub New()
        MyBase.New("Customer", "ame_mt_cus", False)
        Field("Payment Method", "var_pmttype", C_PMT)
        Field("Currency", "var_cur", C_CUR)
    End Sub
End Class
