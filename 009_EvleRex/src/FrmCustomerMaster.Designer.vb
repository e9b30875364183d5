<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCustomerMaster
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
        Me.dgv_customermaster = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.panel_textSearch_DGVCustLov = New System.Windows.Forms.Panel()
        Me.Panel_LOV = New System.Windows.Forms.Panel()
        Me.dgv_custLov = New System.Windows.Forms.DataGridView()
        Me.Panel_TextSearch = New System.Windows.Forms.Panel()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Panel_Filter = New System.Windows.Forms.Panel()
        Me.dtp_ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtp_FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbModifyDate = New System.Windows.Forms.CheckBox()
        Me.rb_Unmapped = New System.Windows.Forms.RadioButton()
        Me.rb_Mapped = New System.Windows.Forms.RadioButton()
        Me.rb_All = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel_DGVCustomerMaster = New System.Windows.Forms.Panel()
        Me.Panel_Button = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.butClose = New System.Windows.Forms.Button()
        Me.butSave = New System.Windows.Forms.Button()
        Me.butClear = New System.Windows.Forms.Button()
        Me.BTNkeyboard = New System.Windows.Forms.Button()
        CType(Me.dgv_customermaster, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_textSearch_DGVCustLov.SuspendLayout()
        Me.Panel_LOV.SuspendLayout()
        CType(Me.dgv_custLov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_TextSearch.SuspendLayout()
        Me.Panel_Filter.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel_DGVCustomerMaster.SuspendLayout()
        Me.Panel_Button.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv_customermaster
        '
        Me.dgv_customermaster.BackgroundColor = System.Drawing.Color.LightBlue
        Me.dgv_customermaster.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_customermaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv_customermaster.Location = New System.Drawing.Point(0, 0)
        Me.dgv_customermaster.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgv_customermaster.Name = "dgv_customermaster"
        Me.dgv_customermaster.Size = New System.Drawing.Size(744, 365)
        Me.dgv_customermaster.TabIndex = 2
        Me.dgv_customermaster.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(978, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'panel_textSearch_DGVCustLov
        '
        Me.panel_textSearch_DGVCustLov.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_textSearch_DGVCustLov.Controls.Add(Me.Panel_LOV)
        Me.panel_textSearch_DGVCustLov.Controls.Add(Me.Panel_TextSearch)
        Me.panel_textSearch_DGVCustLov.Dock = System.Windows.Forms.DockStyle.Left
        Me.panel_textSearch_DGVCustLov.Location = New System.Drawing.Point(0, 0)
        Me.panel_textSearch_DGVCustLov.Name = "panel_textSearch_DGVCustLov"
        Me.panel_textSearch_DGVCustLov.Size = New System.Drawing.Size(228, 404)
        Me.panel_textSearch_DGVCustLov.TabIndex = 2
        '
        'Panel_LOV
        '
        Me.Panel_LOV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_LOV.Controls.Add(Me.dgv_custLov)
        Me.Panel_LOV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_LOV.Location = New System.Drawing.Point(0, 29)
        Me.Panel_LOV.Name = "Panel_LOV"
        Me.Panel_LOV.Size = New System.Drawing.Size(226, 373)
        Me.Panel_LOV.TabIndex = 3
        '
        'dgv_custLov
        '
        Me.dgv_custLov.BackgroundColor = System.Drawing.Color.LightBlue
        Me.dgv_custLov.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_custLov.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv_custLov.Location = New System.Drawing.Point(0, 0)
        Me.dgv_custLov.Name = "dgv_custLov"
        Me.dgv_custLov.Size = New System.Drawing.Size(224, 371)
        Me.dgv_custLov.TabIndex = 1
        Me.dgv_custLov.TabStop = False
        '
        'Panel_TextSearch
        '
        Me.Panel_TextSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TextSearch.Controls.Add(Me.txtSearch)
        Me.Panel_TextSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TextSearch.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TextSearch.Name = "Panel_TextSearch"
        Me.Panel_TextSearch.Size = New System.Drawing.Size(226, 29)
        Me.Panel_TextSearch.TabIndex = 2
        '
        'txtSearch
        '
        Me.txtSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSearch.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.Location = New System.Drawing.Point(0, 0)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(224, 26)
        Me.txtSearch.TabIndex = 0
        Me.txtSearch.TabStop = False
        '
        'Panel_Filter
        '
        Me.Panel_Filter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Filter.Controls.Add(Me.dtp_ToDate)
        Me.Panel_Filter.Controls.Add(Me.Label2)
        Me.Panel_Filter.Controls.Add(Me.dtp_FromDate)
        Me.Panel_Filter.Controls.Add(Me.Label1)
        Me.Panel_Filter.Controls.Add(Me.cbModifyDate)
        Me.Panel_Filter.Controls.Add(Me.rb_Unmapped)
        Me.Panel_Filter.Controls.Add(Me.rb_Mapped)
        Me.Panel_Filter.Controls.Add(Me.rb_All)
        Me.Panel_Filter.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Filter.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Filter.Name = "Panel_Filter"
        Me.Panel_Filter.Size = New System.Drawing.Size(976, 41)
        Me.Panel_Filter.TabIndex = 3
        '
        'dtp_ToDate
        '
        Me.dtp_ToDate.CustomFormat = "dd/MM/yyyy"
        Me.dtp_ToDate.Enabled = False
        Me.dtp_ToDate.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtp_ToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp_ToDate.Location = New System.Drawing.Point(714, 6)
        Me.dtp_ToDate.Name = "dtp_ToDate"
        Me.dtp_ToDate.Size = New System.Drawing.Size(117, 26)
        Me.dtp_ToDate.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(649, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "To Date"
        '
        'dtp_FromDate
        '
        Me.dtp_FromDate.CustomFormat = "dd/MM/yyyy"
        Me.dtp_FromDate.Enabled = False
        Me.dtp_FromDate.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtp_FromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp_FromDate.Location = New System.Drawing.Point(523, 5)
        Me.dtp_FromDate.Name = "dtp_FromDate"
        Me.dtp_FromDate.Size = New System.Drawing.Size(117, 26)
        Me.dtp_FromDate.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(434, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "From Date"
        '
        'cbModifyDate
        '
        Me.cbModifyDate.AutoSize = True
        Me.cbModifyDate.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbModifyDate.Location = New System.Drawing.Point(305, 9)
        Me.cbModifyDate.Name = "cbModifyDate"
        Me.cbModifyDate.Size = New System.Drawing.Size(123, 23)
        Me.cbModifyDate.TabIndex = 3
        Me.cbModifyDate.Text = "Modified on:"
        Me.cbModifyDate.UseVisualStyleBackColor = True
        '
        'rb_Unmapped
        '
        Me.rb_Unmapped.AutoSize = True
        Me.rb_Unmapped.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_Unmapped.Location = New System.Drawing.Point(151, 8)
        Me.rb_Unmapped.Name = "rb_Unmapped"
        Me.rb_Unmapped.Size = New System.Drawing.Size(111, 23)
        Me.rb_Unmapped.TabIndex = 2
        Me.rb_Unmapped.Text = "&Unmapped"
        Me.rb_Unmapped.UseVisualStyleBackColor = True
        '
        'rb_Mapped
        '
        Me.rb_Mapped.AutoSize = True
        Me.rb_Mapped.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_Mapped.Location = New System.Drawing.Point(57, 8)
        Me.rb_Mapped.Name = "rb_Mapped"
        Me.rb_Mapped.Size = New System.Drawing.Size(88, 23)
        Me.rb_Mapped.TabIndex = 1
        Me.rb_Mapped.Text = "&Mapped"
        Me.rb_Mapped.UseVisualStyleBackColor = True
        '
        'rb_All
        '
        Me.rb_All.AutoSize = True
        Me.rb_All.Checked = True
        Me.rb_All.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_All.Location = New System.Drawing.Point(5, 8)
        Me.rb_All.Name = "rb_All"
        Me.rb_All.Size = New System.Drawing.Size(46, 23)
        Me.rb_All.TabIndex = 0
        Me.rb_All.TabStop = True
        Me.rb_All.Text = "&All"
        Me.rb_All.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel_Filter)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(978, 449)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Panel_DGVCustomerMaster)
        Me.Panel2.Controls.Add(Me.Panel_Button)
        Me.Panel2.Controls.Add(Me.panel_textSearch_DGVCustLov)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 41)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(976, 406)
        Me.Panel2.TabIndex = 4
        '
        'Panel_DGVCustomerMaster
        '
        Me.Panel_DGVCustomerMaster.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_DGVCustomerMaster.Controls.Add(Me.dgv_customermaster)
        Me.Panel_DGVCustomerMaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_DGVCustomerMaster.Location = New System.Drawing.Point(228, 0)
        Me.Panel_DGVCustomerMaster.Name = "Panel_DGVCustomerMaster"
        Me.Panel_DGVCustomerMaster.Size = New System.Drawing.Size(746, 367)
        Me.Panel_DGVCustomerMaster.TabIndex = 7
        '
        'Panel_Button
        '
        Me.Panel_Button.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_Button.Controls.Add(Me.Panel3)
        Me.Panel_Button.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Button.Location = New System.Drawing.Point(228, 367)
        Me.Panel_Button.Name = "Panel_Button"
        Me.Panel_Button.Size = New System.Drawing.Size(746, 37)
        Me.Panel_Button.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.butClose)
        Me.Panel3.Controls.Add(Me.butSave)
        Me.Panel3.Controls.Add(Me.butClear)
        Me.Panel3.Controls.Add(Me.BTNkeyboard)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, -1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(744, 36)
        Me.Panel3.TabIndex = 4
        '
        'butClose
        '
        Me.butClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butClose.Location = New System.Drawing.Point(604, 1)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(137, 35)
        Me.butClose.TabIndex = 21
        Me.butClose.TabStop = False
        Me.butClose.Text = "&Close [F12]"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'butSave
        '
        Me.butSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butSave.Location = New System.Drawing.Point(477, 1)
        Me.butSave.Name = "butSave"
        Me.butSave.Size = New System.Drawing.Size(126, 35)
        Me.butSave.TabIndex = 20
        Me.butSave.TabStop = False
        Me.butSave.Text = "&Save [F6]"
        Me.butSave.UseVisualStyleBackColor = True
        '
        'butClear
        '
        Me.butClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butClear.Location = New System.Drawing.Point(351, 1)
        Me.butClear.Name = "butClear"
        Me.butClear.Size = New System.Drawing.Size(125, 35)
        Me.butClear.TabIndex = 19
        Me.butClear.TabStop = False
        Me.butClear.Text = "C&lear Screen [F7]"
        Me.butClear.UseVisualStyleBackColor = True
        '
        'BTNkeyboard
        '
        Me.BTNkeyboard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BTNkeyboard.Location = New System.Drawing.Point(2, 0)
        Me.BTNkeyboard.Name = "BTNkeyboard"
        Me.BTNkeyboard.Size = New System.Drawing.Size(126, 35)
        Me.BTNkeyboard.TabIndex = 18
        Me.BTNkeyboard.TabStop = False
        Me.BTNkeyboard.Text = "Keyboard"
        Me.BTNkeyboard.UseVisualStyleBackColor = True
        Me.BTNkeyboard.Visible = False
        '
        'FrmCustomerMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(978, 473)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "FrmCustomerMaster"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Regional Editor [Customer Master]"
        Me.TopMost = True
        CType(Me.dgv_customermaster, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_textSearch_DGVCustLov.ResumeLayout(False)
        Me.Panel_LOV.ResumeLayout(False)
        CType(Me.dgv_custLov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_TextSearch.ResumeLayout(False)
        Me.Panel_TextSearch.PerformLayout()
        Me.Panel_Filter.ResumeLayout(False)
        Me.Panel_Filter.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel_DGVCustomerMaster.ResumeLayout(False)
        Me.Panel_Button.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgv_customermaster As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents panel_textSearch_DGVCustLov As System.Windows.Forms.Panel
    Friend WithEvents dgv_custLov As System.Windows.Forms.DataGridView
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Panel_Filter As System.Windows.Forms.Panel
    Friend WithEvents rb_Unmapped As System.Windows.Forms.RadioButton
    Friend WithEvents rb_Mapped As System.Windows.Forms.RadioButton
    Friend WithEvents rb_All As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents dtp_ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtp_FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbModifyDate As System.Windows.Forms.CheckBox
    Friend WithEvents Panel_Button As System.Windows.Forms.Panel
    Friend WithEvents Panel_DGVCustomerMaster As System.Windows.Forms.Panel
    Friend WithEvents Panel_TextSearch As System.Windows.Forms.Panel
    Friend WithEvents Panel_LOV As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents butSave As System.Windows.Forms.Button
    Friend WithEvents butClear As System.Windows.Forms.Button
    Friend WithEvents BTNkeyboard As System.Windows.Forms.Button
End Class
