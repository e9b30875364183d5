<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNewLanguage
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
        Me.ButNew = New System.Windows.Forms.Button
        Me.ButEdit = New System.Windows.Forms.Button
        Me.DGV = New System.Windows.Forms.DataGridView
        Me.Panel_Bottom = New System.Windows.Forms.Panel
        Me.ButClose = New System.Windows.Forms.Button
        Me.ButClear = New System.Windows.Forms.Button
        Me.ButSave = New System.Windows.Forms.Button
        Me.Panel_Top = New System.Windows.Forms.Panel
        Me.LblLanguageEditCaption = New System.Windows.Forms.Label
        Me.TxtLanguageName = New System.Windows.Forms.TextBox
        Me.LblLanguageName = New System.Windows.Forms.Label
        Me.Panel_Middle = New System.Windows.Forms.Panel
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Bottom.SuspendLayout()
        Me.Panel_Top.SuspendLayout()
        Me.Panel_Middle.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButNew
        '
        Me.ButNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButNew.Location = New System.Drawing.Point(0, 0)
        Me.ButNew.Name = "ButNew"
        Me.ButNew.Size = New System.Drawing.Size(82, 37)
        Me.ButNew.TabIndex = 1
        Me.ButNew.Text = "&New"
        Me.ButNew.UseVisualStyleBackColor = True
        '
        'ButEdit
        '
        Me.ButEdit.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButEdit.Location = New System.Drawing.Point(82, 0)
        Me.ButEdit.Name = "ButEdit"
        Me.ButEdit.Size = New System.Drawing.Size(82, 37)
        Me.ButEdit.TabIndex = 2
        Me.ButEdit.Text = "&Edit"
        Me.ButEdit.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AllowUserToResizeColumns = False
        Me.DGV.AllowUserToResizeRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.MultiSelect = False
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGV.ShowCellErrors = False
        Me.DGV.ShowCellToolTips = False
        Me.DGV.ShowEditingIcon = False
        Me.DGV.ShowRowErrors = False
        Me.DGV.Size = New System.Drawing.Size(414, 198)
        Me.DGV.TabIndex = 3
        '
        'Panel_Bottom
        '
        Me.Panel_Bottom.Controls.Add(Me.ButClose)
        Me.Panel_Bottom.Controls.Add(Me.ButClear)
        Me.Panel_Bottom.Controls.Add(Me.ButSave)
        Me.Panel_Bottom.Controls.Add(Me.ButEdit)
        Me.Panel_Bottom.Controls.Add(Me.ButNew)
        Me.Panel_Bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Bottom.Location = New System.Drawing.Point(0, 229)
        Me.Panel_Bottom.Name = "Panel_Bottom"
        Me.Panel_Bottom.Size = New System.Drawing.Size(414, 37)
        Me.Panel_Bottom.TabIndex = 4
        '
        'ButClose
        '
        Me.ButClose.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButClose.Location = New System.Drawing.Point(330, 0)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(83, 37)
        Me.ButClose.TabIndex = 6
        Me.ButClose.Text = "&Close"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'ButClear
        '
        Me.ButClear.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButClear.Location = New System.Drawing.Point(247, 0)
        Me.ButClear.Name = "ButClear"
        Me.ButClear.Size = New System.Drawing.Size(83, 37)
        Me.ButClear.TabIndex = 5
        Me.ButClear.Text = "&Clear"
        Me.ButClear.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Dock = System.Windows.Forms.DockStyle.Left
        Me.ButSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButSave.Location = New System.Drawing.Point(164, 0)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(83, 37)
        Me.ButSave.TabIndex = 3
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'Panel_Top
        '
        Me.Panel_Top.Controls.Add(Me.LblLanguageEditCaption)
        Me.Panel_Top.Controls.Add(Me.TxtLanguageName)
        Me.Panel_Top.Controls.Add(Me.LblLanguageName)
        Me.Panel_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Top.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Top.Name = "Panel_Top"
        Me.Panel_Top.Size = New System.Drawing.Size(414, 31)
        Me.Panel_Top.TabIndex = 5
        '
        'LblLanguageEditCaption
        '
        Me.LblLanguageEditCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblLanguageEditCaption.Location = New System.Drawing.Point(424, 0)
        Me.LblLanguageEditCaption.Name = "LblLanguageEditCaption"
        Me.LblLanguageEditCaption.Size = New System.Drawing.Size(0, 31)
        Me.LblLanguageEditCaption.TabIndex = 2
        Me.LblLanguageEditCaption.Text = "Select the Language name"
        Me.LblLanguageEditCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblLanguageEditCaption.Visible = False
        '
        'TxtLanguageName
        '
        Me.TxtLanguageName.Dock = System.Windows.Forms.DockStyle.Left
        Me.TxtLanguageName.Location = New System.Drawing.Point(122, 0)
        Me.TxtLanguageName.MaxLength = 25
        Me.TxtLanguageName.Multiline = True
        Me.TxtLanguageName.Name = "TxtLanguageName"
        Me.TxtLanguageName.Size = New System.Drawing.Size(302, 31)
        Me.TxtLanguageName.TabIndex = 1
        '
        'LblLanguageName
        '
        Me.LblLanguageName.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblLanguageName.Location = New System.Drawing.Point(0, 0)
        Me.LblLanguageName.Name = "LblLanguageName"
        Me.LblLanguageName.Size = New System.Drawing.Size(122, 31)
        Me.LblLanguageName.TabIndex = 0
        Me.LblLanguageName.Text = "Enter the language name"
        Me.LblLanguageName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_Middle
        '
        Me.Panel_Middle.Controls.Add(Me.DGV)
        Me.Panel_Middle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Middle.Location = New System.Drawing.Point(0, 31)
        Me.Panel_Middle.Name = "Panel_Middle"
        Me.Panel_Middle.Size = New System.Drawing.Size(414, 198)
        Me.Panel_Middle.TabIndex = 6
        '
        'FrmNewLanguage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ClientSize = New System.Drawing.Size(414, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Middle)
        Me.Controls.Add(Me.Panel_Top)
        Me.Controls.Add(Me.Panel_Bottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNewLanguage"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Language"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Bottom.ResumeLayout(False)
        Me.Panel_Top.ResumeLayout(False)
        Me.Panel_Top.PerformLayout()
        Me.Panel_Middle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButNew As System.Windows.Forms.Button
    Friend WithEvents ButEdit As System.Windows.Forms.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel_Bottom As System.Windows.Forms.Panel
    Friend WithEvents Panel_Top As System.Windows.Forms.Panel
    Friend WithEvents Panel_Middle As System.Windows.Forms.Panel
    Friend WithEvents LblLanguageName As System.Windows.Forms.Label
    Friend WithEvents TxtLanguageName As System.Windows.Forms.TextBox
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents LblLanguageEditCaption As System.Windows.Forms.Label
    Friend WithEvents ButClose As System.Windows.Forms.Button
    Friend WithEvents ButClear As System.Windows.Forms.Button
End Class
