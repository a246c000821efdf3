<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_RF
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

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MAIN = New System.Windows.Forms.MenuStrip()
        Me.M_NEW = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_SAVE = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_GL = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_CLOSE = New System.Windows.Forms.ToolStripMenuItem()
        Me.B_F = New System.Windows.Forms.Button()
        Me.B_P = New System.Windows.Forms.Button()
        Me.B_N = New System.Windows.Forms.Button()
        Me.B_L = New System.Windows.Forms.Button()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.T_ID = New System.Windows.Forms.TextBox()
        Me.L_STATUS = New System.Windows.Forms.Label()
        Me.L_Date = New System.Windows.Forms.Label()
        Me.D_DATE = New System.Windows.Forms.DateTimePicker()
        Me.L_Cus = New System.Windows.Forms.Label()
        Me.T_CUS = New System.Windows.Forms.TextBox()
        Me.T_CUS_NAME = New System.Windows.Forms.TextBox()
        Me.L_Py = New System.Windows.Forms.Label()
        Me.T_PY = New System.Windows.Forms.TextBox()
        Me.L_Cur = New System.Windows.Forms.Label()
        Me.T_CUR = New System.Windows.Forms.TextBox()
        Me.T_RATE = New System.Windows.Forms.TextBox()
        Me.L_Acc = New System.Windows.Forms.Label()
        Me.T_ACC = New System.Windows.Forms.TextBox()
        Me.B_ACC = New System.Windows.Forms.Button()
        Me.T_ACC_NAME = New System.Windows.Forms.TextBox()
        Me.L_Desc = New System.Windows.Forms.Label()
        Me.T_DESC = New System.Windows.Forms.TextBox()
        Me.L_Due = New System.Windows.Forms.Label()
        Me.T_DUE = New System.Windows.Forms.TextBox()
        Me.L_Amt = New System.Windows.Forms.Label()
        Me.T_AMT = New System.Windows.Forms.TextBox()
        Me.L_App = New System.Windows.Forms.Label()
        Me.T_APP = New System.Windows.Forms.TextBox()
        Me.DGV = New CustomClass.CustomDataGridView()
        Me.MAIN.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MAIN
        '
        Me.MAIN.AllowMerge = False
        Me.MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_NEW, Me.M_SAVE, Me.M_GL, Me.M_CLOSE})
        Me.MAIN.Name = "MAIN"
        Me.M_NEW.Name = "M_NEW"
        Me.M_NEW.Text = "New"
        Me.M_SAVE.Name = "M_SAVE"
        Me.M_SAVE.Text = "Save"
        Me.M_GL.Name = "M_GL"
        Me.M_GL.Text = "GL Acc."
        Me.M_CLOSE.Name = "M_CLOSE"
        Me.M_CLOSE.Text = "Close"
        '
        'B_F, B_P, B_N, B_L
        '
        Me.B_F.Location = New System.Drawing.Point(12, 32)
        Me.B_F.Name = "B_F"
        Me.B_F.Size = New System.Drawing.Size(30, 23)
        Me.B_F.Text = "|<"
        Me.B_P.Location = New System.Drawing.Point(42, 32)
        Me.B_P.Name = "B_P"
        Me.B_P.Size = New System.Drawing.Size(30, 23)
        Me.B_P.Text = "<"
        Me.B_N.Location = New System.Drawing.Point(72, 32)
        Me.B_N.Name = "B_N"
        Me.B_N.Size = New System.Drawing.Size(30, 23)
        Me.B_N.Text = ">"
        Me.B_L.Location = New System.Drawing.Point(102, 32)
        Me.B_L.Name = "B_L"
        Me.B_L.Size = New System.Drawing.Size(30, 23)
        Me.B_L.Text = ">|"
        '
        'Left column: entry, customer, prepayment, account, description
        '
        Me.L_Id.Location = New System.Drawing.Point(12, 62)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(100, 23)
        Me.L_Id.Text = "Entry No"
        Me.T_ID.Location = New System.Drawing.Point(118, 62)
        Me.T_ID.Name = "T_ID"
        Me.T_ID.ReadOnly = True
        Me.T_ID.Size = New System.Drawing.Size(150, 23)
        Me.L_STATUS.Location = New System.Drawing.Point(274, 62)
        Me.L_STATUS.Name = "L_STATUS"
        Me.L_STATUS.Size = New System.Drawing.Size(100, 23)
        Me.L_Cus.Location = New System.Drawing.Point(12, 90)
        Me.L_Cus.Name = "L_Cus"
        Me.L_Cus.Size = New System.Drawing.Size(100, 23)
        Me.L_Cus.Text = "Customer"
        Me.T_CUS.Location = New System.Drawing.Point(118, 90)
        Me.T_CUS.Name = "T_CUS"
        Me.T_CUS.ReadOnly = True
        Me.T_CUS.Size = New System.Drawing.Size(150, 23)
        Me.T_CUS_NAME.Location = New System.Drawing.Point(274, 90)
        Me.T_CUS_NAME.Name = "T_CUS_NAME"
        Me.T_CUS_NAME.ReadOnly = True
        Me.T_CUS_NAME.Size = New System.Drawing.Size(250, 23)
        Me.L_Py.Location = New System.Drawing.Point(12, 118)
        Me.L_Py.Name = "L_Py"
        Me.L_Py.Size = New System.Drawing.Size(100, 23)
        Me.L_Py.Text = "Prepayment"
        Me.T_PY.Location = New System.Drawing.Point(118, 118)
        Me.T_PY.Name = "T_PY"
        Me.T_PY.ReadOnly = True
        Me.T_PY.Size = New System.Drawing.Size(150, 23)
        Me.L_Acc.Location = New System.Drawing.Point(12, 146)
        Me.L_Acc.Name = "L_Acc"
        Me.L_Acc.Size = New System.Drawing.Size(100, 23)
        Me.L_Acc.Text = "Paid From"
        Me.T_ACC.Location = New System.Drawing.Point(118, 146)
        Me.T_ACC.Name = "T_ACC"
        Me.T_ACC.Size = New System.Drawing.Size(120, 23)
        Me.B_ACC.Location = New System.Drawing.Point(240, 146)
        Me.B_ACC.Name = "B_ACC"
        Me.B_ACC.Size = New System.Drawing.Size(28, 23)
        Me.B_ACC.Text = "..."
        Me.T_ACC_NAME.Location = New System.Drawing.Point(274, 146)
        Me.T_ACC_NAME.Name = "T_ACC_NAME"
        Me.T_ACC_NAME.ReadOnly = True
        Me.T_ACC_NAME.Size = New System.Drawing.Size(250, 23)
        Me.L_Desc.Location = New System.Drawing.Point(12, 174)
        Me.L_Desc.Name = "L_Desc"
        Me.L_Desc.Size = New System.Drawing.Size(100, 23)
        Me.L_Desc.Text = "Description"
        Me.T_DESC.Location = New System.Drawing.Point(118, 174)
        Me.T_DESC.Name = "T_DESC"
        Me.T_DESC.Size = New System.Drawing.Size(406, 23)
        '
        'Right column: date, currency and rate, amounts
        '
        Me.L_Date.Location = New System.Drawing.Point(560, 62)
        Me.L_Date.Name = "L_Date"
        Me.L_Date.Size = New System.Drawing.Size(110, 23)
        Me.L_Date.Text = "Date"
        Me.D_DATE.CustomFormat = "dd-MMM-yyyy"
        Me.D_DATE.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.D_DATE.Location = New System.Drawing.Point(676, 62)
        Me.D_DATE.Name = "D_DATE"
        Me.D_DATE.Size = New System.Drawing.Size(150, 23)
        Me.L_Cur.Location = New System.Drawing.Point(560, 90)
        Me.L_Cur.Name = "L_Cur"
        Me.L_Cur.Size = New System.Drawing.Size(110, 23)
        Me.L_Cur.Text = "Currency / Rate"
        Me.T_CUR.Location = New System.Drawing.Point(676, 90)
        Me.T_CUR.Name = "T_CUR"
        Me.T_CUR.ReadOnly = True
        Me.T_CUR.Size = New System.Drawing.Size(50, 23)
        Me.T_RATE.Location = New System.Drawing.Point(730, 90)
        Me.T_RATE.Name = "T_RATE"
        Me.T_RATE.ReadOnly = True
        Me.T_RATE.Size = New System.Drawing.Size(96, 23)
        Me.T_RATE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.L_Due.Location = New System.Drawing.Point(560, 118)
        Me.L_Due.Name = "L_Due"
        Me.L_Due.Size = New System.Drawing.Size(110, 23)
        Me.L_Due.Text = "Amount Due"
        Me.T_DUE.Location = New System.Drawing.Point(676, 118)
        Me.T_DUE.Name = "T_DUE"
        Me.T_DUE.ReadOnly = True
        Me.T_DUE.Size = New System.Drawing.Size(150, 23)
        Me.T_DUE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.L_Amt.Location = New System.Drawing.Point(560, 146)
        Me.L_Amt.Name = "L_Amt"
        Me.L_Amt.Size = New System.Drawing.Size(110, 23)
        Me.L_Amt.Text = "Refund Amount"
        Me.T_AMT.Location = New System.Drawing.Point(676, 146)
        Me.T_AMT.Name = "T_AMT"
        Me.T_AMT.Size = New System.Drawing.Size(150, 23)
        Me.T_AMT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.L_App.Location = New System.Drawing.Point(560, 174)
        Me.L_App.Name = "L_App"
        Me.L_App.Size = New System.Drawing.Size(110, 23)
        Me.L_App.Text = "GL Acc."
        Me.T_APP.Location = New System.Drawing.Point(676, 174)
        Me.T_APP.Name = "T_APP"
        Me.T_APP.ReadOnly = True
        Me.T_APP.Size = New System.Drawing.Size(150, 23)
        Me.T_APP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DGV: the GL lines, entered in AR_RF_APP
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV.Location = New System.Drawing.Point(12, 206)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.Size = New System.Drawing.Size(814, 280)
        '
        'AR_RF
        '
        Me.ClientSize = New System.Drawing.Size(838, 498)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGV, Me.T_APP, Me.L_App, Me.T_AMT, Me.L_Amt, Me.T_DUE, Me.L_Due,
            Me.T_RATE, Me.T_CUR, Me.L_Cur, Me.D_DATE, Me.L_Date, Me.T_DESC, Me.L_Desc, Me.T_ACC_NAME, Me.B_ACC, Me.T_ACC, Me.L_Acc,
            Me.T_PY, Me.L_Py, Me.T_CUS_NAME, Me.T_CUS, Me.L_Cus, Me.L_STATUS, Me.T_ID, Me.L_Id, Me.B_L, Me.B_N, Me.B_P, Me.B_F, Me.MAIN})
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MAIN
        Me.Name = "AR_RF"
        Me.Tag = "AR_RF"
        Me.Text = "Refund"
        Me.MAIN.ResumeLayout(False)
        Me.MAIN.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents MAIN As System.Windows.Forms.MenuStrip
    Friend WithEvents M_NEW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_SAVE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_GL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_CLOSE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B_F As System.Windows.Forms.Button
    Friend WithEvents B_P As System.Windows.Forms.Button
    Public WithEvents B_N As System.Windows.Forms.Button
    Friend WithEvents B_L As System.Windows.Forms.Button
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents T_ID As System.Windows.Forms.TextBox
    Friend WithEvents L_STATUS As System.Windows.Forms.Label
    Friend WithEvents L_Date As System.Windows.Forms.Label
    Friend WithEvents D_DATE As System.Windows.Forms.DateTimePicker
    Friend WithEvents L_Cus As System.Windows.Forms.Label
    Friend WithEvents T_CUS As System.Windows.Forms.TextBox
    Friend WithEvents T_CUS_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_Py As System.Windows.Forms.Label
    Friend WithEvents T_PY As System.Windows.Forms.TextBox
    Friend WithEvents L_Cur As System.Windows.Forms.Label
    Friend WithEvents T_CUR As System.Windows.Forms.TextBox
    Friend WithEvents T_RATE As System.Windows.Forms.TextBox
    Friend WithEvents L_Acc As System.Windows.Forms.Label
    Friend WithEvents T_ACC As System.Windows.Forms.TextBox
    Friend WithEvents B_ACC As System.Windows.Forms.Button
    Friend WithEvents T_ACC_NAME As System.Windows.Forms.TextBox
    Friend WithEvents L_Desc As System.Windows.Forms.Label
    Friend WithEvents T_DESC As System.Windows.Forms.TextBox
    Friend WithEvents L_Due As System.Windows.Forms.Label
    Friend WithEvents T_DUE As System.Windows.Forms.TextBox
    Friend WithEvents L_Amt As System.Windows.Forms.Label
    Friend WithEvents T_AMT As System.Windows.Forms.TextBox
    Friend WithEvents L_App As System.Windows.Forms.Label
    Friend WithEvents T_APP As System.Windows.Forms.TextBox
    Friend WithEvents DGV As CustomClass.CustomDataGridView
End Class
