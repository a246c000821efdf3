' An amount (T_1) with its currency code (T_2; T_2.Tag holds the home currency) side by side.
Public Class CustomTextBox
    Inherits UserControl

    ''' <summary>
    ''' T_2 is added after T_1, so it is docked first and keeps a 40-pixel strip at the right edge,
    ''' while T_1 fills whatever width is left.
    ''' </summary>
    Public ReadOnly T_1 As New TextBox With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' The currency code is shown, not typed, and pressing Tab skips over it.
    ''' </summary>
    Public ReadOnly T_2 As New TextBox With {.Dock = DockStyle.Right, .Width = 40, .ReadOnly = True, .TabStop = False}
    Public Property CustomTextBoxInputNumber As Boolean
    Public Property CustomTextBoxInputNumberInteger As Boolean

    Public Sub New()
        Controls.Add(T_1)
        Controls.Add(T_2)
        ' The flags are read on every key press, so they can be set after construction. Setting
        ' only CustomTextBoxInputNumberInteger is enough to turn the filter on, and it is passed
        ' on as the integer switch.
        AddHandler T_1.KeyPress, Sub(s, e) If CustomTextBoxInputNumber OrElse CustomTextBoxInputNumberInteger Then NumberKeyPress(s, e, CustomTextBoxInputNumberInteger)
    End Sub

    Public Property CustomTextBoxAlign As HorizontalAlignment
        Get
            Return T_1.TextAlign
        End Get
        Set(value As HorizontalAlignment)
            T_1.TextAlign = value
        End Set
    End Property

    Public Property CustomTextBoxReadOnly As Boolean
        Get
            Return T_1.ReadOnly
        End Get
        Set(value As Boolean)
            T_1.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' The control's Text is the amount alone; the currency code in T_2 is never part of it.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return T_1.Text
        End Get
        Set(value As String)
            T_1.Text = value
        End Set
    End Property
End Class
