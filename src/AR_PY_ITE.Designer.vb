Imports CustomClass.CustomModule
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_PY_ITE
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_PY_ITE))
        Me.B_CANCEL = New System.Windows.Forms.Button()
        Me.B_OK = New System.Windows.Forms.Button()
        Me.G = New System.Windows.Forms.GroupBox()
        Me.L_CUR4 = New System.Windows.Forms.Label()
        Me.L_CUR3 = New System.Windows.Forms.Label()
        Me.L_8 = New System.Windows.Forms.Label()
        Me.L_9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.L_CUR6 = New System.Windows.Forms.Label()
        Me.L_CUR5 = New System.Windows.Forms.Label()
        Me.L_CUR2 = New System.Windows.Forms.Label()
        Me.L_CUR1 = New System.Windows.Forms.Label()
        Me.L_5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.L_1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.L_11 = New System.Windows.Forms.Label()
        Me.L_10 = New System.Windows.Forms.Label()
        Me.L_7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.L_6 = New System.Windows.Forms.Label()
        Me.L_4 = New System.Windows.Forms.Label()
        Me.L_3 = New System.Windows.Forms.Label()
        Me.L_2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.G.SuspendLayout()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'B_CANCEL
        '
        Me.B_CANCEL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_CANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_CANCEL.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_CANCEL.Location = New System.Drawing.Point(872, 575)
        Me.B_CANCEL.Name = "B_CANCEL"
        Me.B_CANCEL.Size = New System.Drawing.Size(80, 24)
        Me.B_CANCEL.TabIndex = 3
        Me.B_CANCEL.Text = "&Cancel"
        Me.B_CANCEL.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_CANCEL.UseVisualStyleBackColor = True
        '
        'B_OK
        '
        Me.B_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_OK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.B_OK.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_OK.Location = New System.Drawing.Point(786, 575)
        Me.B_OK.Name = "B_OK"
        Me.B_OK.Size = New System.Drawing.Size(80, 24)
        Me.B_OK.TabIndex = 2
        Me.B_OK.Text = "&OK"
        Me.B_OK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_OK.UseVisualStyleBackColor = True
        '
        'G
        '
        Me.G.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G.Controls.Add(Me.L_CUR4)
        Me.G.Controls.Add(Me.L_CUR3)
        Me.G.Controls.Add(Me.L_8)
        Me.G.Controls.Add(Me.L_9)
        Me.G.Controls.Add(Me.Label8)
        Me.G.Controls.Add(Me.Label11)
        Me.G.Controls.Add(Me.L_CUR6)
        Me.G.Controls.Add(Me.L_CUR5)
        Me.G.Controls.Add(Me.L_CUR2)
        Me.G.Controls.Add(Me.L_CUR1)
        Me.G.Controls.Add(Me.L_5)
        Me.G.Controls.Add(Me.Label6)
        Me.G.Controls.Add(Me.L_1)
        Me.G.Controls.Add(Me.Label5)
        Me.G.Controls.Add(Me.L_11)
        Me.G.Controls.Add(Me.L_10)
        Me.G.Controls.Add(Me.L_7)
        Me.G.Controls.Add(Me.Label9)
        Me.G.Controls.Add(Me.Label10)
        Me.G.Controls.Add(Me.Label12)
        Me.G.Controls.Add(Me.L_6)
        Me.G.Controls.Add(Me.L_4)
        Me.G.Controls.Add(Me.L_3)
        Me.G.Controls.Add(Me.L_2)
        Me.G.Controls.Add(Me.Label4)
        Me.G.Controls.Add(Me.Label3)
        Me.G.Controls.Add(Me.Label2)
        Me.G.Controls.Add(Me.L_Id)
        Me.G.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.G.Location = New System.Drawing.Point(12, 12)
        Me.G.Name = "G"
        Me.G.Size = New System.Drawing.Size(940, 166)
        Me.G.TabIndex = 0
        Me.G.TabStop = False
        Me.G.Text = "Document Information"
        '
        'L_CUR4
        '
        Me.L_CUR4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR4.Location = New System.Drawing.Point(792, 88)
        Me.L_CUR4.Name = "L_CUR4"
        Me.L_CUR4.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR4.TabIndex = 33
        Me.L_CUR4.Text = "4"
        Me.L_CUR4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_CUR3
        '
        Me.L_CUR3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR3.Location = New System.Drawing.Point(792, 65)
        Me.L_CUR3.Name = "L_CUR3"
        Me.L_CUR3.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR3.TabIndex = 32
        Me.L_CUR3.Text = "3"
        Me.L_CUR3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_8
        '
        Me.L_8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_8.Location = New System.Drawing.Point(666, 65)
        Me.L_8.Name = "L_8"
        Me.L_8.Size = New System.Drawing.Size(120, 23)
        Me.L_8.TabIndex = 31
        Me.L_8.Text = "Applied Payment"
        Me.L_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_9
        '
        Me.L_9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_9.Location = New System.Drawing.Point(666, 88)
        Me.L_9.Name = "L_9"
        Me.L_9.Size = New System.Drawing.Size(120, 23)
        Me.L_9.TabIndex = 29
        Me.L_9.Text = "Discount"
        Me.L_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(540, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 23)
        Me.Label8.TabIndex = 30
        Me.Label8.Text = "Applied Receipt"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(540, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 23)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Discount"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_CUR6
        '
        Me.L_CUR6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR6.Location = New System.Drawing.Point(792, 134)
        Me.L_CUR6.Name = "L_CUR6"
        Me.L_CUR6.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR6.TabIndex = 27
        Me.L_CUR6.Text = "6"
        Me.L_CUR6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_CUR5
        '
        Me.L_CUR5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR5.Location = New System.Drawing.Point(792, 111)
        Me.L_CUR5.Name = "L_CUR5"
        Me.L_CUR5.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR5.TabIndex = 24
        Me.L_CUR5.Text = "5"
        Me.L_CUR5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_CUR2
        '
        Me.L_CUR2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR2.Location = New System.Drawing.Point(792, 42)
        Me.L_CUR2.Name = "L_CUR2"
        Me.L_CUR2.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR2.TabIndex = 23
        Me.L_CUR2.Text = "2"
        Me.L_CUR2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_CUR1
        '
        Me.L_CUR1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_CUR1.Location = New System.Drawing.Point(792, 19)
        Me.L_CUR1.Name = "L_CUR1"
        Me.L_CUR1.Size = New System.Drawing.Size(40, 23)
        Me.L_CUR1.TabIndex = 22
        Me.L_CUR1.Text = "1"
        Me.L_CUR1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_5
        '
        Me.L_5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_5.Location = New System.Drawing.Point(118, 111)
        Me.L_5.Name = "L_5"
        Me.L_5.Size = New System.Drawing.Size(416, 23)
        Me.L_5.TabIndex = 19
        Me.L_5.Text = "Customer"
        Me.L_5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 111)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Class"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_1
        '
        Me.L_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_1.Location = New System.Drawing.Point(118, 19)
        Me.L_1.Name = "L_1"
        Me.L_1.Size = New System.Drawing.Size(416, 23)
        Me.L_1.TabIndex = 17
        Me.L_1.Text = "Customer"
        Me.L_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Entry No"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_11
        '
        Me.L_11.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_11.Location = New System.Drawing.Point(666, 134)
        Me.L_11.Name = "L_11"
        Me.L_11.Size = New System.Drawing.Size(120, 23)
        Me.L_11.TabIndex = 15
        Me.L_11.Text = "Balance Due"
        Me.L_11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_10
        '
        Me.L_10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_10.Location = New System.Drawing.Point(666, 111)
        Me.L_10.Name = "L_10"
        Me.L_10.Size = New System.Drawing.Size(120, 23)
        Me.L_10.TabIndex = 11
        Me.L_10.Text = "Cash Receipt"
        Me.L_10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_7
        '
        Me.L_7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_7.Location = New System.Drawing.Point(666, 42)
        Me.L_7.Name = "L_7"
        Me.L_7.Size = New System.Drawing.Size(120, 23)
        Me.L_7.TabIndex = 3
        Me.L_7.Text = "Amount Due"
        Me.L_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(540, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 23)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Balance Due"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(540, 111)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 23)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Cash Receipt"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(540, 42)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 23)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Amount Due"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_6
        '
        Me.L_6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_6.Location = New System.Drawing.Point(666, 19)
        Me.L_6.Name = "L_6"
        Me.L_6.Size = New System.Drawing.Size(120, 23)
        Me.L_6.TabIndex = 13
        Me.L_6.Text = "Original Amount"
        Me.L_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_4
        '
        Me.L_4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_4.Location = New System.Drawing.Point(118, 88)
        Me.L_4.Name = "L_4"
        Me.L_4.Size = New System.Drawing.Size(416, 23)
        Me.L_4.TabIndex = 9
        Me.L_4.Text = "Customer"
        Me.L_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_3
        '
        Me.L_3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_3.Location = New System.Drawing.Point(118, 65)
        Me.L_3.Name = "L_3"
        Me.L_3.Size = New System.Drawing.Size(416, 23)
        Me.L_3.TabIndex = 5
        Me.L_3.Text = "Customer"
        Me.L_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_2
        '
        Me.L_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_2.Location = New System.Drawing.Point(118, 42)
        Me.L_2.Name = "L_2"
        Me.L_2.Size = New System.Drawing.Size(416, 23)
        Me.L_2.TabIndex = 1
        Me.L_2.Text = "Customer"
        Me.L_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(540, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 23)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Original Amount"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Transaction Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Transaction No"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 42)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(100, 23)
        Me.L_Id.TabIndex = 0
        Me.L_Id.Text = "Customer"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        Me.DGV1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(12, 184)
        Me.DGV1.MultiSelect = False
        Me.DGV1.Name = "DGV1"
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGV1.RowHeadersWidth = 50
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 23
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(940, 385)
        Me.DGV1.TabIndex = 39
        '
        'AR_PY_ITE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.B_CANCEL
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.DGV1)
        Me.Controls.Add(Me.G)
        Me.Controls.Add(Me.B_CANCEL)
        Me.Controls.Add(Me.B_OK)
        Me.MinimumSize = New System.Drawing.Size(880, 500)
        Me.Name = "AR_PY_ITE"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Receive by Item"
        Me.G.ResumeLayout(False)
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents B_CANCEL As System.Windows.Forms.Button
    Friend WithEvents B_OK As System.Windows.Forms.Button
    Friend WithEvents G As System.Windows.Forms.GroupBox
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents L_2 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents L_6 As System.Windows.Forms.Label
    Friend WithEvents L_4 As System.Windows.Forms.Label
    Friend WithEvents L_3 As System.Windows.Forms.Label
    Friend WithEvents L_11 As System.Windows.Forms.Label
    Friend WithEvents L_10 As System.Windows.Forms.Label
    Friend WithEvents L_7 As System.Windows.Forms.Label
    Friend WithEvents L_1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents L_5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents L_CUR1 As System.Windows.Forms.Label
    Friend WithEvents L_CUR6 As System.Windows.Forms.Label
    Friend WithEvents L_CUR5 As System.Windows.Forms.Label
    Friend WithEvents L_CUR2 As System.Windows.Forms.Label
    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents L_CUR4 As System.Windows.Forms.Label
    Friend WithEvents L_CUR3 As System.Windows.Forms.Label
    Friend WithEvents L_8 As System.Windows.Forms.Label
    Friend WithEvents L_9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
