' A new employee: id, name, and K_SO for a sales person (tin_rep) (ame_mt_emp).
Public Class MT_EMP
    Inherits MT_BASE
    Public K_SO As New CheckBox With {.AutoSize = True}

    Public Sub New()
        MyBase.New("Employee", "ame_mt_emp", False)
        Field("Sales Person", "tin_rep", K_SO)
    End Sub
End Class
