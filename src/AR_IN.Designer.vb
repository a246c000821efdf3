<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_IN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_PY = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_PY_HIS = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SM_HIS = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.T_REF = New System.Windows.Forms.TextBox()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.T_CLA = New System.Windows.Forms.TextBox()
        Me.T_CLA_NAME = New System.Windows.Forms.TextBox()
        Me.T_REM = New System.Windows.Forms.TextBox()
        Me.T_CUR = New System.Windows.Forms.TextBox()
        Me.T_RATE = New System.Windows.Forms.TextBox()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.T_DISC = New System.Windows.Forms.TextBox()
        Me.T_NET = New System.Windows.Forms.TextBox()
        Me.L_PMT = New System.Windows.Forms.Label()
        Me.L_SHIP = New System.Windows.Forms.Label()
        Me.DGV = New System.Windows.Forms.DataGridView()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_PY, Me.M_PY_HIS, Me.M_SM_HIS, Me.M_CLOSE})
        Me.MAIN.Name = "MAIN"
        Me.M_PY.Name = "M_PY"
        Me.M_PY.Text = "Receive Payment"
        Me.M_PY_HIS.Name = "M_PY_HIS"
        Me.M_PY_HIS.Text = "Payment History"
        Me.M_SM_HIS.Name = "M_SM_HIS"
        Me.M_SM_HIS.Text = "Shipment History"
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.M_CLOSE.Text = "Close"
        '
        'Header: the captions and, beside them, the boxes that B_F/B_P/B_N/B_L fill.
        '
        Dim Row = 0
        For Each P In {New Object() {"Entry No", Me.T_ID, "Status", Me.L_STATUS},
                       New Object() {"Date", Me.D_DATE, "Currency", Me.T_CUR},
                       New Object() {"Reference", Me.T_REF, "Rate", Me.T_RATE},
                       New Object() {"Customer", Me.T_CUS, "Amount", Me.T_AMT},
                       New Object() {"Class", Me.T_CLA, "Discount", Me.T_DISC},
                       New Object() {"Remark", Me.T_REM, "Net Amount", Me.T_NET},
                       New Object() {"Shipping", Me.L_SHIP, "Payment", Me.L_PMT}}
            For Col = 0 To 1
                Dim Y = 36 + Row * 26, X = Col * 420
                Me.Controls.Add(New System.Windows.Forms.Label() With {.Text = P(Col * 2), .AutoSize = True, .Location = New System.Drawing.Point(X + 12, Y + 3)})
                Dim C As System.Windows.Forms.Control = P(Col * 2 + 1)
                C.Location = New System.Drawing.Point(X + 110, Y)
                C.Size = New System.Drawing.Size(If(Col = 0, 150, 160), 20)
                If TypeOf C Is System.Windows.Forms.TextBox Then CType(C, System.Windows.Forms.TextBox).ReadOnly = True
                Me.Controls.Add(C)
            Next
            Row += 1
        Next
        Me.T_ID.Name = "T_ID"
        Me.T_REF.Size = New System.Drawing.Size(280, 20)
        Me.T_REM.Size = New System.Drawing.Size(280, 20)
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.Size = New System.Drawing.Size(100, 20)
        Me.T_CUS_NAME.Location = New System.Drawing.Point(215, 114)
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.Size = New System.Drawing.Size(175, 20)
        Me.T_CLA.Size = New System.Drawing.Size(100, 20)
        Me.T_CLA_NAME.Location = New System.Drawing.Point(215, 140)
        Me.T_CLA_NAME.ReadOnly = True
        Me.T_CLA_NAME.Size = New System.Drawing.Size(175, 20)
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Enabled = False
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.L_STATUS.Name = "L_STATUS"
        Me.T_NET.Name = "T_NET"
        '
        'B_F, B_P, B_N, B_L
        '
        Dim Texts = {"|<", "<", ">", ">|"}, Buttons = {Me.B_F, Me.B_P, Me.B_N, Me.B_L}
        For I = 0 To 3
            Buttons(I).Text = Texts(I)
            Buttons(I).Size = New System.Drawing.Size(30, 22)
            Buttons(I).Location = New System.Drawing.Point(265 + I * 31, 35)
            Me.Controls.Add(Buttons(I))
        Next
        Me.B_N.Name = "B_N"
        '
        'DGV: the document's lines.
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.Location = New System.Drawing.Point(12, 222)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.Size = New System.Drawing.Size(796, 300)
        '
        'AR_IN
        '
        Me.ClientSize = New System.Drawing.Size(820, 534)
        Me.Controls.Add(Me.T_CUS_NAME)
        Me.Controls.Add(Me.T_CLA_NAME)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.MAIN)
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "AR_IN"
        Me.Tag = "AR_IN"
        Me.Text = "Sale Invoice"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_PY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_PY_HIS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SM_HIS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents T_ID As System.Windows.Forms.TextBox
    Public WithEvents B_F As System.Windows.Forms.Button
    Public WithEvents B_P As System.Windows.Forms.Button
    Public WithEvents B_N As System.Windows.Forms.Button
    Public WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents T_REF As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_CLA As System.Windows.Forms.TextBox
    Friend WithEvents T_CLA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents T_REM As System.Windows.Forms.TextBox
    Friend WithEvents T_CUR As System.Windows.Forms.TextBox
    Friend WithEvents T_RATE As System.Windows.Forms.TextBox
    Friend WithEvents T_AMT As System.Windows.Forms.TextBox
    Friend WithEvents T_DISC As System.Windows.Forms.TextBox
    Friend WithEvents T_NET As System.Windows.Forms.TextBox
    Friend WithEvents L_PMT As System.Windows.Forms.Label
    Friend WithEvents L_SHIP As System.Windows.Forms.Label
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
End Class
