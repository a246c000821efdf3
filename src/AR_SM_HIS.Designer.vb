<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AR_SM_HIS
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AR_SM_HIS))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DGV1 = New CustomClass.CustomDataGridView()
        Me.GB = New System.Windows.Forms.GroupBox()
        Me.L_8 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.L_1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.L_7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.L_6 = New System.Windows.Forms.Label()
        Me.L_4 = New System.Windows.Forms.Label()
        Me.L_3 = New System.Windows.Forms.Label()
        Me.L_2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.L_Id = New System.Windows.Forms.Label()
        Me.TLP = New System.Windows.Forms.TableLayoutPanel()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.GB2 = New System.Windows.Forms.GroupBox()
        Me.DGV2 = New CustomClass.CustomDataGridView()
        Me.L_9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB.SuspendLayout()
        Me.TLP.SuspendLayout()
        Me.GB1.SuspendLayout()
        Me.GB2.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGV1
        '
        Me.DGV1.AllowUserToAddRows = False
        Me.DGV1.AllowUserToDeleteRows = False
        Me.DGV1.AllowUserToResizeRows = False
        Me.DGV1.BackgroundColor = System.Drawing.Color.White
        Me.DGV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DGV1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV1.GridColor = System.Drawing.SystemColors.Control
        Me.DGV1.IsDisplayRowNumber = True
        Me.DGV1.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV1.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV1.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV1.Location = New System.Drawing.Point(3, 19)
        Me.DGV1.Name = "DGV1"
        Me.DGV1.ReadOnly = True
        Me.DGV1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV1.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV1.RowTemplate.Height = 23
        Me.DGV1.ShowButtonImage = CType(resources.GetObject("DGV1.ShowButtonImage"), System.Drawing.Image)
        Me.DGV1.ShowButtonIndex = New Integer(-1) {}
        Me.DGV1.ShowEditingIcon = False
        Me.DGV1.Size = New System.Drawing.Size(928, 202)
        Me.DGV1.TabIndex = 39
        '
        'GB
        '
        Me.GB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB.Controls.Add(Me.L_9)
        Me.GB.Controls.Add(Me.Label6)
        Me.GB.Controls.Add(Me.L_8)
        Me.GB.Controls.Add(Me.Label8)
        Me.GB.Controls.Add(Me.L_1)
        Me.GB.Controls.Add(Me.Label5)
        Me.GB.Controls.Add(Me.L_7)
        Me.GB.Controls.Add(Me.Label10)
        Me.GB.Controls.Add(Me.L_6)
        Me.GB.Controls.Add(Me.L_4)
        Me.GB.Controls.Add(Me.L_3)
        Me.GB.Controls.Add(Me.L_2)
        Me.GB.Controls.Add(Me.Label4)
        Me.GB.Controls.Add(Me.Label3)
        Me.GB.Controls.Add(Me.Label2)
        Me.GB.Controls.Add(Me.L_Id)
        Me.GB.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB.Location = New System.Drawing.Point(12, 12)
        Me.GB.Name = "GB"
        Me.GB.Size = New System.Drawing.Size(940, 120)
        Me.GB.TabIndex = 0
        Me.GB.TabStop = False
        Me.GB.Text = "Document Information"
        '
        'L_8
        '
        Me.L_8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_8.Location = New System.Drawing.Point(666, 65)
        Me.L_8.Name = "L_8"
        Me.L_8.Size = New System.Drawing.Size(120, 23)
        Me.L_8.TabIndex = 23
        Me.L_8.Text = "Balance Due"
        Me.L_8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(560, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 23)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Quantity Balance"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_1
        '
        Me.L_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_1.Location = New System.Drawing.Point(118, 19)
        Me.L_1.Name = "L_1"
        Me.L_1.Size = New System.Drawing.Size(436, 23)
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
        'L_7
        '
        Me.L_7.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_7.Location = New System.Drawing.Point(666, 42)
        Me.L_7.Name = "L_7"
        Me.L_7.Size = New System.Drawing.Size(120, 23)
        Me.L_7.TabIndex = 11
        Me.L_7.Text = "Applied Payment"
        Me.L_7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(560, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 23)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Quantity Shipped"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_6
        '
        Me.L_6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_6.Location = New System.Drawing.Point(666, 19)
        Me.L_6.Name = "L_6"
        Me.L_6.Size = New System.Drawing.Size(120, 23)
        Me.L_6.TabIndex = 13
        Me.L_6.Text = "Customer"
        Me.L_6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L_4
        '
        Me.L_4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_4.Location = New System.Drawing.Point(118, 88)
        Me.L_4.Name = "L_4"
        Me.L_4.Size = New System.Drawing.Size(436, 23)
        Me.L_4.TabIndex = 9
        Me.L_4.Text = "Customer"
        Me.L_4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_3
        '
        Me.L_3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_3.Location = New System.Drawing.Point(118, 65)
        Me.L_3.Name = "L_3"
        Me.L_3.Size = New System.Drawing.Size(436, 23)
        Me.L_3.TabIndex = 5
        Me.L_3.Text = "Customer"
        Me.L_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_2
        '
        Me.L_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_2.Location = New System.Drawing.Point(118, 42)
        Me.L_2.Name = "L_2"
        Me.L_2.Size = New System.Drawing.Size(436, 23)
        Me.L_2.TabIndex = 1
        Me.L_2.Text = "Customer"
        Me.L_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(560, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Quantity Sold"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Customer"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_Id
        '
        Me.L_Id.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_Id.Location = New System.Drawing.Point(12, 42)
        Me.L_Id.Name = "L_Id"
        Me.L_Id.Size = New System.Drawing.Size(100, 23)
        Me.L_Id.TabIndex = 0
        Me.L_Id.Text = "Reference"
        Me.L_Id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TLP
        '
        Me.TLP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TLP.ColumnCount = 1
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLP.Controls.Add(Me.GB2, 0, 1)
        Me.TLP.Controls.Add(Me.GB1, 0, 0)
        Me.TLP.Location = New System.Drawing.Point(12, 138)
        Me.TLP.Name = "TLP"
        Me.TLP.RowCount = 2
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP.Size = New System.Drawing.Size(940, 461)
        Me.TLP.TabIndex = 40
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.DGV1)
        Me.GB1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB1.Location = New System.Drawing.Point(3, 3)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(934, 224)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        Me.GB1.Text = "Summary"
        '
        'GB2
        '
        Me.GB2.Controls.Add(Me.DGV2)
        Me.GB2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB2.Location = New System.Drawing.Point(3, 233)
        Me.GB2.Name = "GB2"
        Me.GB2.Size = New System.Drawing.Size(934, 225)
        Me.GB2.TabIndex = 1
        Me.GB2.TabStop = False
        Me.GB2.Text = "Detail"
        '
        'DGV2
        '
        Me.DGV2.AllowUserToAddRows = False
        Me.DGV2.AllowUserToDeleteRows = False
        Me.DGV2.AllowUserToResizeRows = False
        Me.DGV2.BackgroundColor = System.Drawing.Color.White
        Me.DGV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DGV2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.GridColor = System.Drawing.SystemColors.Control
        Me.DGV2.IsDisplayRowNumber = True
        Me.DGV2.IsNumberDoubleFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberDoubleIndex = New Integer(-1) {}
        Me.DGV2.IsNumberIntegerFormatIndex = New String(-1) {}
        Me.DGV2.IsNumberIntegerIndex = New Integer(-1) {}
        Me.DGV2.Location = New System.Drawing.Point(3, 19)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.ReadOnly = True
        Me.DGV2.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(4)
        Me.DGV2.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV2.RowTemplate.Height = 23
        Me.DGV2.ShowButtonImage = CType(resources.GetObject("DGV2.ShowButtonImage"), System.Drawing.Image)
        Me.DGV2.ShowButtonIndex = New Integer(-1) {}
        Me.DGV2.ShowEditingIcon = False
        Me.DGV2.Size = New System.Drawing.Size(928, 203)
        Me.DGV2.TabIndex = 40
        '
        'L_9
        '
        Me.L_9.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_9.ForeColor = System.Drawing.Color.Green
        Me.L_9.Location = New System.Drawing.Point(666, 88)
        Me.L_9.Name = "L_9"
        Me.L_9.Size = New System.Drawing.Size(120, 23)
        Me.L_9.TabIndex = 25
        Me.L_9.Text = "Balance Due"
        Me.L_9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(560, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Shipment Status"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AR_SM_HIS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 611)
        Me.Controls.Add(Me.TLP)
        Me.Controls.Add(Me.GB)
        Me.MinimumSize = New System.Drawing.Size(880, 500)
        Me.Name = "AR_SM_HIS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "AR_SM_HIS"
        Me.Text = "Shipment History"
        CType(Me.DGV1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB.ResumeLayout(False)
        Me.TLP.ResumeLayout(False)
        Me.GB1.ResumeLayout(False)
        Me.GB2.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGV1 As CustomClass.CustomDataGridView
    Friend WithEvents GB As System.Windows.Forms.GroupBox
    Friend WithEvents L_Id As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents L_2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents L_6 As System.Windows.Forms.Label
    Friend WithEvents L_4 As System.Windows.Forms.Label
    Friend WithEvents L_3 As System.Windows.Forms.Label
    Friend WithEvents L_7 As System.Windows.Forms.Label
    Friend WithEvents L_1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents L_8 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TLP As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV2 As CustomClass.CustomDataGridView
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents L_9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
