' The plain layout of the MT windows: the menu on top, a box of captioned fields, and a list (Fill) below.
Friend Module MT_LAYOUT
    Friend Function Build(Frm As Form, Menu As ToolStripItem(), Fill As Control) As TableLayoutPanel
        Frm.StartPosition = FormStartPosition.CenterScreen
        Frm.Size = New Size(480, If(Fill Is Nothing, 300, 460))
        If Fill IsNot Nothing Then Fill.Dock = DockStyle.Fill : Frm.Controls.Add(Fill)
        Build = New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 2, .Padding = New Padding(6)}
        Frm.Controls.Add(Build)
        Dim M As New MenuStrip
        M.Items.AddRange(Menu)
        Frm.Controls.Add(M)
        Frm.MainMenuStrip = M
    End Function

    ' Pairs: caption (text, or a control in its place), field; in tab order.
    Friend Sub AddFields(Box As TableLayoutPanel, ParamArray Pairs() As Object)
        For i = 0 To Pairs.Length - 1 Step 2
            Box.Controls.Add(If(TypeOf Pairs(i) Is Control, Pairs(i), New Label With {.Text = Pairs(i), .AutoSize = True, .Anchor = AnchorStyles.Left}))
            If TypeOf Pairs(i + 1) Is TextBox OrElse TypeOf Pairs(i + 1) Is ComboBox Then Pairs(i + 1).Width = 300
            Box.Controls.Add(Pairs(i + 1))
        Next
    End Sub
End Module
