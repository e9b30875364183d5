<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class refundWoItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(refundWoItem))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.searchBox = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgvPendingList = New System.Windows.Forms.DataGridView()
        Me.txnTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ctrCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txnId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.refNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.dgvPendingList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.searchBox)
        Me.Panel1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(586, 51)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(214, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Digital Payment Refund"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(537, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'searchBox
        '
        Me.searchBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.searchBox.Location = New System.Drawing.Point(394, 14)
        Me.searchBox.MaxLength = 15
        Me.searchBox.Name = "searchBox"
        Me.searchBox.Size = New System.Drawing.Size(167, 22)
        Me.searchBox.TabIndex = 1
        Me.searchBox.Text = "Enter Reference No"
        Me.searchBox.WordWrap = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.dgvPendingList)
        Me.Panel2.Location = New System.Drawing.Point(0, 49)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(586, 317)
        Me.Panel2.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(499, 291)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(83, 22)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "&Close"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Info
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 293)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(497, 20)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Double Click on a Transaction to initiate Refund"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvPendingList
        '
        Me.dgvPendingList.AllowUserToResizeRows = False
        Me.dgvPendingList.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvPendingList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPendingList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvPendingList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPendingList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.txnTime, Me.ctrCode, Me.txnId, Me.refNo, Me.amount})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.Snow
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPendingList.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvPendingList.Location = New System.Drawing.Point(3, 3)
        Me.dgvPendingList.MultiSelect = False
        Me.dgvPendingList.Name = "dgvPendingList"
        Me.dgvPendingList.ReadOnly = True
        Me.dgvPendingList.RowHeadersVisible = False
        Me.dgvPendingList.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvPendingList.Size = New System.Drawing.Size(579, 290)
        Me.dgvPendingList.TabIndex = 0
        '
        'txnTime
        '
        Me.txnTime.DataPropertyName = "MDTH_tRAN_DATETIME"
        Me.txnTime.DividerWidth = 1
        Me.txnTime.FillWeight = 120.0!
        Me.txnTime.HeaderText = "Transaction Date Time"
        Me.txnTime.MinimumWidth = 10
        Me.txnTime.Name = "txnTime"
        Me.txnTime.ReadOnly = True
        Me.txnTime.Width = 130
        '
        'ctrCode
        '
        Me.ctrCode.DataPropertyName = "MDTH_CTR_CODE"
        Me.ctrCode.DividerWidth = 1
        Me.ctrCode.HeaderText = "Counter"
        Me.ctrCode.MinimumWidth = 10
        Me.ctrCode.Name = "ctrCode"
        Me.ctrCode.ReadOnly = True
        Me.ctrCode.Width = 70
        '
        'txnId
        '
        Me.txnId.DataPropertyName = "MDTH_TXNID"
        Me.txnId.DividerWidth = 1
        Me.txnId.FillWeight = 120.0!
        Me.txnId.HeaderText = "Transaction ID"
        Me.txnId.MinimumWidth = 8
        Me.txnId.Name = "txnId"
        Me.txnId.ReadOnly = True
        Me.txnId.Width = 165
        '
        'refNo
        '
        Me.refNo.DataPropertyName = "MDTH_REF_NO"
        Me.refNo.DividerWidth = 1
        Me.refNo.FillWeight = 120.0!
        Me.refNo.HeaderText = "Reference No"
        Me.refNo.MinimumWidth = 10
        Me.refNo.Name = "refNo"
        Me.refNo.ReadOnly = True
        Me.refNo.Width = 120
        '
        'amount
        '
        Me.amount.DataPropertyName = "MDTH_TRAN_AMOUNT"
        Me.amount.DividerWidth = 1
        Me.amount.HeaderText = "Amount"
        Me.amount.Name = "amount"
        Me.amount.ReadOnly = True
        Me.amount.Width = 92
        '
        'refundWoItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 366)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "refundWoItem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JM Wallet/CC/DC Refund"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.dgvPendingList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents dgvPendingList As System.Windows.Forms.DataGridView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents searchBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txnTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ctrCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txnId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents refNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents amount As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
