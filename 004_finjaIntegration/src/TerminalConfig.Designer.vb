<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TerminalConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TerminalConfig))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.picConfig = New System.Windows.Forms.PictureBox()
        Me.pnlDtls = New System.Windows.Forms.Panel()
        Me.txtMid = New System.Windows.Forms.TextBox()
        Me.lblMerId = New System.Windows.Forms.Label()
        Me.lblConfig = New System.Windows.Forms.Label()
        Me.pnlClientMapping = New System.Windows.Forms.Panel()
        Me.dgvTillDtls = New System.Windows.Forms.DataGridView()
        Me.TillName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TillId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdConfig = New System.Windows.Forms.Button()
        Me.dgvScrollBar = New System.Windows.Forms.VScrollBar()
        CType(Me.picConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDtls.SuspendLayout()
        Me.pnlClientMapping.SuspendLayout()
        CType(Me.dgvTillDtls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picConfig
        '
        Me.picConfig.Image = CType(resources.GetObject("picConfig.Image"), System.Drawing.Image)
        Me.picConfig.Location = New System.Drawing.Point(162, 12)
        Me.picConfig.Name = "picConfig"
        Me.picConfig.Size = New System.Drawing.Size(77, 77)
        Me.picConfig.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picConfig.TabIndex = 21
        Me.picConfig.TabStop = False
        '
        'pnlDtls
        '
        Me.pnlDtls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDtls.Controls.Add(Me.txtMid)
        Me.pnlDtls.Controls.Add(Me.lblMerId)
        Me.pnlDtls.Controls.Add(Me.lblConfig)
        Me.pnlDtls.Location = New System.Drawing.Point(21, 102)
        Me.pnlDtls.Name = "pnlDtls"
        Me.pnlDtls.Size = New System.Drawing.Size(358, 69)
        Me.pnlDtls.TabIndex = 22
        '
        'txtMid
        '
        Me.txtMid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMid.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMid.Location = New System.Drawing.Point(153, 29)
        Me.txtMid.MaxLength = 25
        Me.txtMid.Name = "txtMid"
        Me.txtMid.Size = New System.Drawing.Size(174, 22)
        Me.txtMid.TabIndex = 27
        Me.txtMid.Text = "502002112"
        '
        'lblMerId
        '
        Me.lblMerId.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.lblMerId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMerId.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMerId.ForeColor = System.Drawing.Color.White
        Me.lblMerId.Location = New System.Drawing.Point(31, 29)
        Me.lblMerId.Name = "lblMerId"
        Me.lblMerId.Size = New System.Drawing.Size(122, 22)
        Me.lblMerId.TabIndex = 26
        Me.lblMerId.Text = "Merchant ID"
        '
        'lblConfig
        '
        Me.lblConfig.AutoSize = True
        Me.lblConfig.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfig.Location = New System.Drawing.Point(119, 4)
        Me.lblConfig.Name = "lblConfig"
        Me.lblConfig.Size = New System.Drawing.Size(118, 14)
        Me.lblConfig.TabIndex = 0
        Me.lblConfig.Text = "Merchant Details"
        '
        'pnlClientMapping
        '
        Me.pnlClientMapping.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlClientMapping.Controls.Add(Me.dgvTillDtls)
        Me.pnlClientMapping.Controls.Add(Me.Label1)
        Me.pnlClientMapping.Location = New System.Drawing.Point(21, 187)
        Me.pnlClientMapping.Name = "pnlClientMapping"
        Me.pnlClientMapping.Size = New System.Drawing.Size(358, 136)
        Me.pnlClientMapping.TabIndex = 23
        '
        'dgvTillDtls
        '
        Me.dgvTillDtls.AllowUserToAddRows = False
        Me.dgvTillDtls.AllowUserToDeleteRows = False
        Me.dgvTillDtls.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.ActiveCaption
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTillDtls.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvTillDtls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTillDtls.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TillName, Me.TillId})
        Me.dgvTillDtls.GridColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.dgvTillDtls.Location = New System.Drawing.Point(31, 21)
        Me.dgvTillDtls.Name = "dgvTillDtls"
        Me.dgvTillDtls.RowHeadersVisible = False
        Me.dgvTillDtls.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvTillDtls.Size = New System.Drawing.Size(296, 103)
        Me.dgvTillDtls.TabIndex = 2
        '
        'TillName
        '
        Me.TillName.DataPropertyName = "Name"
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.White
        Me.TillName.DefaultCellStyle = DataGridViewCellStyle7
        Me.TillName.HeaderText = "Till Name"
        Me.TillName.Name = "TillName"
        Me.TillName.ReadOnly = True
        Me.TillName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TillName.Width = 122
        '
        'TillId
        '
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.TillId.DefaultCellStyle = DataGridViewCellStyle8
        Me.TillId.HeaderText = "Till ID"
        Me.TillId.Name = "TillId"
        Me.TillId.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TillId.Width = 170
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(140, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Till Details"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.White
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(301, 333)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(78, 23)
        Me.cmdCancel.TabIndex = 33
        Me.cmdCancel.Text = "F7-&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdConfig
        '
        Me.cmdConfig.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.cmdConfig.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConfig.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConfig.ForeColor = System.Drawing.Color.White
        Me.cmdConfig.Location = New System.Drawing.Point(205, 333)
        Me.cmdConfig.Name = "cmdConfig"
        Me.cmdConfig.Size = New System.Drawing.Size(91, 23)
        Me.cmdConfig.TabIndex = 32
        Me.cmdConfig.Text = "F6-C&onfigure"
        Me.cmdConfig.UseVisualStyleBackColor = False
        '
        'dgvScrollBar
        '
        Me.dgvScrollBar.Location = New System.Drawing.Point(350, 209)
        Me.dgvScrollBar.Name = "dgvScrollBar"
        Me.dgvScrollBar.Size = New System.Drawing.Size(14, 103)
        Me.dgvScrollBar.TabIndex = 34
        '
        'TerminalConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(400, 375)
        Me.Controls.Add(Me.dgvScrollBar)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConfig)
        Me.Controls.Add(Me.pnlClientMapping)
        Me.Controls.Add(Me.pnlDtls)
        Me.Controls.Add(Me.picConfig)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TerminalConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Terminal Configuration"
        CType(Me.picConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDtls.ResumeLayout(False)
        Me.pnlDtls.PerformLayout()
        Me.pnlClientMapping.ResumeLayout(False)
        Me.pnlClientMapping.PerformLayout()
        CType(Me.dgvTillDtls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picConfig As System.Windows.Forms.PictureBox
    Friend WithEvents pnlDtls As System.Windows.Forms.Panel
    Friend WithEvents pnlClientMapping As System.Windows.Forms.Panel
    Friend WithEvents lblConfig As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdConfig As System.Windows.Forms.Button
    Friend WithEvents txtMid As System.Windows.Forms.TextBox
    Friend WithEvents lblMerId As System.Windows.Forms.Label
    Friend WithEvents dgvTillDtls As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvScrollBar As System.Windows.Forms.VScrollBar
    Friend WithEvents TillName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TillId As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
