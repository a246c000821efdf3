<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_ITE_APP
    Inherits AR_PY_APP

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.L_12 = New System.Windows.Forms.Label()
        Me.G.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 134)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 23)
        Me.Label13.Text = "Item"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_12
        '
        Me.L_12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_12.Location = New System.Drawing.Point(118, 134)
        Me.L_12.Name = "L_12"
        Me.L_12.Size = New System.Drawing.Size(433, 23)
        Me.L_12.Text = "Item"
        Me.L_12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.G.Controls.Add(Me.Label13)
        Me.G.Controls.Add(Me.L_12)
        '
        'AR_PY_ITE_APP
        '
        Me.Name = "AR_PY_ITE_APP"
        Me.Text = "Credit and GL Acc. (Item)"
        Me.G.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents L_12 As System.Windows.Forms.Label
End Class
