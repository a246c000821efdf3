''' <summary>
''' The credit note window: AR_IN's window on ame_ar_cn and its lines, at ARR_INDEX(18) (FrmRep.AR_CN).
''' </summary>
Public Class AR_CN
    Inherits AR_IN

    Public Sub New()
        MyBase.New("AR_CN", "Credit Note", "AR-CN")
    End Sub
End Class
