' Edits a description: OK keeps the text of T_DESC.
Public Class DESC
    Inherits Form
    ''' <summary>
    ''' Kept public so the caller can read the edited text after ShowDialog returns OK.
    ''' </summary>
    Public T_DESC As New TextBox With {.Multiline = True, .AcceptsReturn = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}

    Public Sub New(Text As String)
        T_DESC.Text = Text
        ' The buttons' DialogResult values close the modal form without Click handlers.
        ' CancelButton also maps Escape to Cancel.
        Dim B_OK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}, B_CANCEL As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim Bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        Bar.Controls.AddRange({B_CANCEL, B_OK})
        ' Bar is added last, so it docks to the bottom first and T_DESC fills the rest.
        Controls.AddRange({T_DESC, Bar})
        Me.Text = "Description" : Size = New Size(480, 300) : StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False : MinimizeBox = False : CancelButton = B_CANCEL
        AddHandler Load, Sub() MyIcon(Me)
    End Sub
End Class
