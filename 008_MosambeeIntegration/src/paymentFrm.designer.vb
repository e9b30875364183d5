<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class paymentFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(paymentFrm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.proceed = New System.Windows.Forms.Button()
        Me.cancel = New System.Windows.Forms.Button()
        Me.submit = New System.Windows.Forms.Button()
        Me.cus_mob_num_tb = New System.Windows.Forms.TextBox()
        Me.cash_amount_tb = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.otp_tb = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblWalletList = New System.Windows.Forms.Label()
        Me.picOTP = New System.Windows.Forms.PictureBox()
        Me.picMob = New System.Windows.Forms.PictureBox()
        CType(Me.picOTP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMob, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AccessibleName = "panel1"
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(11, 38)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(588, 183)
        Me.Panel1.TabIndex = 1
        '
        'proceed
        '
        Me.proceed.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.proceed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.proceed.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.proceed.ForeColor = System.Drawing.Color.White
        Me.proceed.Location = New System.Drawing.Point(274, 298)
        Me.proceed.Name = "proceed"
        Me.proceed.Size = New System.Drawing.Size(82, 31)
        Me.proceed.TabIndex = 3
        Me.proceed.Text = "F6-&Go"
        Me.proceed.UseVisualStyleBackColor = False
        '
        'cancel
        '
        Me.cancel.BackColor = System.Drawing.Color.White
        Me.cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel.Location = New System.Drawing.Point(362, 298)
        Me.cancel.Name = "cancel"
        Me.cancel.Size = New System.Drawing.Size(75, 31)
        Me.cancel.TabIndex = 10
        Me.cancel.Text = "F7-&Cancel"
        Me.cancel.UseVisualStyleBackColor = False
        '
        'submit
        '
        Me.submit.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.submit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.submit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.submit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.submit.ForeColor = System.Drawing.Color.White
        Me.submit.Location = New System.Drawing.Point(273, 298)
        Me.submit.Name = "submit"
        Me.submit.Size = New System.Drawing.Size(84, 31)
        Me.submit.TabIndex = 6
        Me.submit.Text = "F8-&Submit"
        Me.submit.UseVisualStyleBackColor = False
        Me.submit.Visible = False
        '
        'cus_mob_num_tb
        '
        Me.cus_mob_num_tb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cus_mob_num_tb.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cus_mob_num_tb.Location = New System.Drawing.Point(272, 266)
        Me.cus_mob_num_tb.Margin = New System.Windows.Forms.Padding(0)
        Me.cus_mob_num_tb.MaxLength = 25
        Me.cus_mob_num_tb.Name = "cus_mob_num_tb"
        Me.cus_mob_num_tb.Size = New System.Drawing.Size(165, 27)
        Me.cus_mob_num_tb.TabIndex = 2
        '
        'cash_amount_tb
        '
        Me.cash_amount_tb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cash_amount_tb.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cash_amount_tb.Location = New System.Drawing.Point(272, 236)
        Me.cash_amount_tb.Margin = New System.Windows.Forms.Padding(0)
        Me.cash_amount_tb.MaxLength = 25
        Me.cash_amount_tb.Name = "cash_amount_tb"
        Me.cash_amount_tb.Size = New System.Drawing.Size(165, 27)
        Me.cash_amount_tb.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(170, 266)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 27)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Mobile Number"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(170, 236)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 27)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Amount"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'otp_tb
        '
        Me.otp_tb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.otp_tb.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.otp_tb.Location = New System.Drawing.Point(272, 251)
        Me.otp_tb.Margin = New System.Windows.Forms.Padding(0)
        Me.otp_tb.MaxLength = 25
        Me.otp_tb.Name = "otp_tb"
        Me.otp_tb.Size = New System.Drawing.Size(165, 27)
        Me.otp_tb.TabIndex = 38
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(170, 251)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 27)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "OTP"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWalletList
        '
        Me.lblWalletList.AutoSize = True
        Me.lblWalletList.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWalletList.ForeColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.lblWalletList.Location = New System.Drawing.Point(237, 8)
        Me.lblWalletList.Name = "lblWalletList"
        Me.lblWalletList.Size = New System.Drawing.Size(126, 23)
        Me.lblWalletList.TabIndex = 39
        Me.lblWalletList.Text = "Wallet List"
        '
        'picOTP
        '
        Me.picOTP.Image = CType(resources.GetObject("picOTP.Image"), System.Drawing.Image)
        Me.picOTP.Location = New System.Drawing.Point(448, 251)
        Me.picOTP.Name = "picOTP"
        Me.picOTP.Size = New System.Drawing.Size(38, 27)
        Me.picOTP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picOTP.TabIndex = 40
        Me.picOTP.TabStop = False
        Me.picOTP.Visible = False
        '
        'picMob
        '
        Me.picMob.Image = CType(resources.GetObject("picMob.Image"), System.Drawing.Image)
        Me.picMob.Location = New System.Drawing.Point(448, 266)
        Me.picMob.Name = "picMob"
        Me.picMob.Size = New System.Drawing.Size(38, 27)
        Me.picMob.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMob.TabIndex = 41
        Me.picMob.TabStop = False
        Me.picMob.Visible = False
        '
        'paymentFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(611, 335)
        Me.ControlBox = False
        Me.Controls.Add(Me.picMob)
        Me.Controls.Add(Me.picOTP)
        Me.Controls.Add(Me.lblWalletList)
        Me.Controls.Add(Me.otp_tb)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.proceed)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.submit)
        Me.Controls.Add(Me.cus_mob_num_tb)
        Me.Controls.Add(Me.cash_amount_tb)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "paymentFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wallet Payment"
        CType(Me.picOTP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMob, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents proceed As System.Windows.Forms.Button
    Friend WithEvents cancel As System.Windows.Forms.Button
    Friend WithEvents submit As System.Windows.Forms.Button
    Friend WithEvents cus_mob_num_tb As System.Windows.Forms.TextBox
    Friend WithEvents cash_amount_tb As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents otp_tb As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblWalletList As System.Windows.Forms.Label
    Friend WithEvents picOTP As System.Windows.Forms.PictureBox
    Friend WithEvents picMob As System.Windows.Forms.PictureBox
End Class
