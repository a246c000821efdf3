' The classes (ame_mt_cla) and a new one.
Public Class MT_CLA
    Inherits MT_BASE

    Public Sub New()
        MyBase.New("Class", "ame_mt_cla", True)
    End Sub
End Class
