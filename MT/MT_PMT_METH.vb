' The payment methods (ame_mt_pmt_meth) and a new one.
Public Class MT_PMT_METH
    Inherits MT_BASE

    Public Sub New()
        MyBase.New("Payment Method", "ame_mt_pmt_meth", True)
    End Sub
End Class
