<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUniCodeEditer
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbLanguageList = New System.Windows.Forms.ComboBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ButSave = New System.Windows.Forms.Button
        Me.ButClose = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LblProfileCode = New System.Windows.Forms.Label
        Me.LblProfileName = New System.Windows.Forms.Label
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Language"
        '
        'CmbLanguageList
        '
        Me.CmbLanguageList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbLanguageList.FormattingEnabled = True
        Me.CmbLanguageList.Location = New System.Drawing.Point(97, 33)
        Me.CmbLanguageList.Name = "CmbLanguageList"
        Me.CmbLanguageList.Size = New System.Drawing.Size(217, 24)
        Me.CmbLanguageList.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.LightBlue
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.GridColor = System.Drawing.Color.Chocolate
        Me.DataGridView1.Location = New System.Drawing.Point(3, 60)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.Size = New System.Drawing.Size(748, 332)
        Me.DataGridView1.TabIndex = 2
        '
        'ButSave
        '
        Me.ButSave.BackColor = System.Drawing.Color.LightBlue
        Me.ButSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButSave.Location = New System.Drawing.Point(3, 394)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(152, 31)
        Me.ButSave.TabIndex = 3
        Me.ButSave.Text = "&Save"
        Me.ButSave.UseVisualStyleBackColor = False
        '
        'ButClose
        '
        Me.ButClose.BackColor = System.Drawing.Color.LightBlue
        Me.ButClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButClose.Location = New System.Drawing.Point(599, 394)
        Me.ButClose.Name = "ButClose"
        Me.ButClose.Size = New System.Drawing.Size(152, 31)
        Me.ButClose.TabIndex = 4
        Me.ButClose.Text = "&Cancel"
        Me.ButClose.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 18)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Profile Code"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(185, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 18)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Profile Name"
        '
        'LblProfileCode
        '
        Me.LblProfileCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblProfileCode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblProfileCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProfileCode.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblProfileCode.Location = New System.Drawing.Point(97, 5)
        Me.LblProfileCode.Name = "LblProfileCode"
        Me.LblProfileCode.Size = New System.Drawing.Size(82, 25)
        Me.LblProfileCode.TabIndex = 7
        Me.LblProfileCode.Text = "0"
        '
        'LblProfileName
        '
        Me.LblProfileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblProfileName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LblProfileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProfileName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblProfileName.Location = New System.Drawing.Point(282, 5)
        Me.LblProfileName.Name = "LblProfileName"
        Me.LblProfileName.Size = New System.Drawing.Size(469, 25)
        Me.LblProfileName.TabIndex = 8
        '
        'FrmUniCodeEditer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(753, 427)
        Me.Controls.Add(Me.LblProfileName)
        Me.Controls.Add(Me.LblProfileCode)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButClose)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.CmbLanguageList)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "FrmUniCodeEditer"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Print Regional Language Editor"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbLanguageList As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblProfileCode As System.Windows.Forms.Label
    Friend WithEvents LblProfileName As System.Windows.Forms.Label
End Class
