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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cancel = New System.Windows.Forms.Button()
        Me.config = New System.Windows.Forms.Button()
        Me.actText = New System.Windows.Forms.TextBox()
        Me.terText = New System.Windows.Forms.TextBox()
        Me.midText = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.noConfig = New System.Windows.Forms.Label()
        Me.lblPhno = New System.Windows.Forms.Label()
        Me.lblBName = New System.Windows.Forms.Label()
        Me.lblMName = New System.Windows.Forms.Label()
        Me.lblTID = New System.Windows.Forms.Label()
        Me.lblMID = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.infoOk = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(346, 277)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.cancel)
        Me.TabPage1.Controls.Add(Me.config)
        Me.TabPage1.Controls.Add(Me.actText)
        Me.TabPage1.Controls.Add(Me.terText)
        Me.TabPage1.Controls.Add(Me.midText)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(338, 247)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Configuration"
        '
        'cancel
        '
        Me.cancel.BackColor = System.Drawing.Color.White
        Me.cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel.Location = New System.Drawing.Point(228, 203)
        Me.cancel.Name = "cancel"
        Me.cancel.Size = New System.Drawing.Size(78, 23)
        Me.cancel.TabIndex = 19
        Me.cancel.Text = "F7-&Cancel"
        Me.cancel.UseVisualStyleBackColor = False
        '
        'config
        '
        Me.config.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.config.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.config.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.config.ForeColor = System.Drawing.Color.White
        Me.config.Location = New System.Drawing.Point(132, 203)
        Me.config.Name = "config"
        Me.config.Size = New System.Drawing.Size(91, 23)
        Me.config.TabIndex = 18
        Me.config.Text = "F6-C&onfigure"
        Me.config.UseVisualStyleBackColor = False
        '
        'actText
        '
        Me.actText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.actText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.actText.Location = New System.Drawing.Point(132, 168)
        Me.actText.MaxLength = 30
        Me.actText.Name = "actText"
        Me.actText.Size = New System.Drawing.Size(174, 22)
        Me.actText.TabIndex = 17
        '
        'terText
        '
        Me.terText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.terText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.terText.Location = New System.Drawing.Point(132, 140)
        Me.terText.MaxLength = 25
        Me.terText.Name = "terText"
        Me.terText.Size = New System.Drawing.Size(174, 22)
        Me.terText.TabIndex = 16
        '
        'midText
        '
        Me.midText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.midText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.midText.Location = New System.Drawing.Point(132, 111)
        Me.midText.MaxLength = 25
        Me.midText.Name = "midText"
        Me.midText.Size = New System.Drawing.Size(174, 22)
        Me.midText.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(26, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 22)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Activation Code"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(26, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 22)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Terminal ID"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(26, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 22)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Merchant ID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(76, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Terminal Configuration"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(124, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(77, 77)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage2.Controls.Add(Me.infoOk)
        Me.TabPage2.Controls.Add(Me.noConfig)
        Me.TabPage2.Controls.Add(Me.lblPhno)
        Me.TabPage2.Controls.Add(Me.lblBName)
        Me.TabPage2.Controls.Add(Me.lblMName)
        Me.TabPage2.Controls.Add(Me.lblTID)
        Me.TabPage2.Controls.Add(Me.lblMID)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(338, 247)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "About Merchant"
        '
        'noConfig
        '
        Me.noConfig.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.noConfig.Location = New System.Drawing.Point(44, 113)
        Me.noConfig.Name = "noConfig"
        Me.noConfig.Size = New System.Drawing.Size(251, 21)
        Me.noConfig.TabIndex = 11
        Me.noConfig.Text = "Merchant Profile is not Configured!"
        Me.noConfig.Visible = False
        '
        'lblPhno
        '
        Me.lblPhno.AutoSize = True
        Me.lblPhno.Location = New System.Drawing.Point(166, 183)
        Me.lblPhno.Name = "lblPhno"
        Me.lblPhno.Size = New System.Drawing.Size(57, 14)
        Me.lblPhno.TabIndex = 10
        Me.lblPhno.Text = "Label14"
        '
        'lblBName
        '
        Me.lblBName.Location = New System.Drawing.Point(166, 148)
        Me.lblBName.Name = "lblBName"
        Me.lblBName.Size = New System.Drawing.Size(163, 35)
        Me.lblBName.TabIndex = 9
        Me.lblBName.Text = "Label13"
        '
        'lblMName
        '
        Me.lblMName.Location = New System.Drawing.Point(166, 113)
        Me.lblMName.Name = "lblMName"
        Me.lblMName.Size = New System.Drawing.Size(163, 35)
        Me.lblMName.TabIndex = 8
        Me.lblMName.Text = "Label12"
        '
        'lblTID
        '
        Me.lblTID.AutoSize = True
        Me.lblTID.Location = New System.Drawing.Point(166, 78)
        Me.lblTID.Name = "lblTID"
        Me.lblTID.Size = New System.Drawing.Size(57, 14)
        Me.lblTID.TabIndex = 7
        Me.lblTID.Text = "Label11"
        '
        'lblMID
        '
        Me.lblMID.AutoSize = True
        Me.lblMID.Location = New System.Drawing.Point(166, 40)
        Me.lblMID.Name = "lblMID"
        Me.lblMID.Size = New System.Drawing.Size(57, 14)
        Me.lblMID.TabIndex = 6
        Me.lblMID.Text = "Label10"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(34, 183)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 14)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Phone No"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(34, 148)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 14)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Business Name"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(34, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 14)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Merchant Name "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(34, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(47, 14)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Till ID"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(34, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 14)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Merchant ID"
        '
        'infoOk
        '
        Me.infoOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.infoOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.infoOk.ForeColor = System.Drawing.Color.White
        Me.infoOk.Location = New System.Drawing.Point(280, 212)
        Me.infoOk.Name = "infoOk"
        Me.infoOk.Size = New System.Drawing.Size(49, 27)
        Me.infoOk.TabIndex = 12
        Me.infoOk.Text = "O&k"
        Me.infoOk.UseVisualStyleBackColor = False
        '
        'TerminalConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(346, 277)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "TerminalConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Terminal Configuration"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cancel As System.Windows.Forms.Button
    Friend WithEvents config As System.Windows.Forms.Button
    Friend WithEvents actText As System.Windows.Forms.TextBox
    Friend WithEvents terText As System.Windows.Forms.TextBox
    Friend WithEvents midText As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblPhno As System.Windows.Forms.Label
    Friend WithEvents lblBName As System.Windows.Forms.Label
    Friend WithEvents lblMName As System.Windows.Forms.Label
    Friend WithEvents lblTID As System.Windows.Forms.Label
    Friend WithEvents lblMID As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents noConfig As System.Windows.Forms.Label
    Friend WithEvents infoOk As System.Windows.Forms.Button
End Class
