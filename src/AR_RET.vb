''' <summary>
''' The sale return window: AR_IN's window on ame_ar_ret and its lines, at ARR_INDEX(17) (FrmRep.AR_RET).
''' </summary>
Public Class AR_RET
    Inherits AR_IN

    Public Sub New()
        MyBase.New("AR_RET", "Sale Return", "AR-RET")
    End Sub
End Class
