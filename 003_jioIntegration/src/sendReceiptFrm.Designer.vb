<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sendReceiptFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(sendReceiptFrm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.phnoLbl = New System.Windows.Forms.Label()
        Me.mailLbl = New System.Windows.Forms.Label()
        Me.phnoText = New System.Windows.Forms.TextBox()
        Me.mailText = New System.Windows.Forms.TextBox()
        Me.sendRec = New System.Windows.Forms.Button()
        Me.recCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(124, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(77, 77)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(29, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(273, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Transaction completed successfully!"
        '
        'phnoLbl
        '
        Me.phnoLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.phnoLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.phnoLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.phnoLbl.ForeColor = System.Drawing.Color.White
        Me.phnoLbl.Location = New System.Drawing.Point(31, 128)
        Me.phnoLbl.Name = "phnoLbl"
        Me.phnoLbl.Size = New System.Drawing.Size(105, 22)
        Me.phnoLbl.TabIndex = 2
        Me.phnoLbl.Text = "Mobile Number"
        '
        'mailLbl
        '
        Me.mailLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.mailLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mailLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mailLbl.ForeColor = System.Drawing.Color.White
        Me.mailLbl.Location = New System.Drawing.Point(31, 164)
        Me.mailLbl.Name = "mailLbl"
        Me.mailLbl.Size = New System.Drawing.Size(105, 22)
        Me.mailLbl.TabIndex = 3
        Me.mailLbl.Text = "E-Mail ID"
        '
        'phnoText
        '
        Me.phnoText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.phnoText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.phnoText.Location = New System.Drawing.Point(134, 128)
        Me.phnoText.MaxLength = 15
        Me.phnoText.Name = "phnoText"
        Me.phnoText.Size = New System.Drawing.Size(167, 22)
        Me.phnoText.TabIndex = 4
        '
        'mailText
        '
        Me.mailText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mailText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mailText.Location = New System.Drawing.Point(134, 164)
        Me.mailText.MaxLength = 50
        Me.mailText.Name = "mailText"
        Me.mailText.Size = New System.Drawing.Size(167, 22)
        Me.mailText.TabIndex = 5
        '
        'sendRec
        '
        Me.sendRec.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.sendRec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.sendRec.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sendRec.ForeColor = System.Drawing.Color.White
        Me.sendRec.Location = New System.Drawing.Point(136, 214)
        Me.sendRec.Name = "sendRec"
        Me.sendRec.Size = New System.Drawing.Size(79, 23)
        Me.sendRec.TabIndex = 6
        Me.sendRec.Text = "F6-&Send"
        Me.sendRec.UseVisualStyleBackColor = False
        '
        'recCancel
        '
        Me.recCancel.BackColor = System.Drawing.Color.White
        Me.recCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.recCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.recCancel.Location = New System.Drawing.Point(222, 214)
        Me.recCancel.Name = "recCancel"
        Me.recCancel.Size = New System.Drawing.Size(78, 23)
        Me.recCancel.TabIndex = 7
        Me.recCancel.Text = "F7-&Cancel"
        Me.recCancel.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Info
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(31, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(269, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "atleast one field is mandatory"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'sendReceiptFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(332, 246)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.recCancel)
        Me.Controls.Add(Me.sendRec)
        Me.Controls.Add(Me.mailText)
        Me.Controls.Add(Me.phnoText)
        Me.Controls.Add(Me.mailLbl)
        Me.Controls.Add(Me.phnoLbl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "sendReceiptFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send Notification"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents phnoLbl As System.Windows.Forms.Label
    Friend WithEvents mailLbl As System.Windows.Forms.Label
    Friend WithEvents phnoText As System.Windows.Forms.TextBox
    Friend WithEvents mailText As System.Windows.Forms.TextBox
    Friend WithEvents sendRec As System.Windows.Forms.Button
    Friend WithEvents recCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
