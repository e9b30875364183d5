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
        Me.heading = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.proceed = New System.Windows.Forms.Button()
        Me.barcodeLbl = New System.Windows.Forms.Label()
        Me.barcodeText = New System.Windows.Forms.TextBox()
        Me.amountLbl = New System.Windows.Forms.Label()
        Me.amountText = New System.Windows.Forms.TextBox()
        Me.submit = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cancel = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'heading
        '
        Me.heading.AutoSize = True
        Me.heading.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.heading.Location = New System.Drawing.Point(39, 100)
        Me.heading.Name = "heading"
        Me.heading.Size = New System.Drawing.Size(221, 16)
        Me.heading.TabIndex = 0
        Me.heading.Text = "Please enter following details"
        '
        'RadioButton1
        '
        Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(83, 133)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(137, 24)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Jio Card/CC/DC"
        Me.RadioButton1.UseVisualStyleBackColor = True
        Me.RadioButton1.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.RadioButton2.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(83, 186)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(125, 18)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "JioMoney Wallet"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'proceed
        '
        Me.proceed.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.proceed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.proceed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.proceed.ForeColor = System.Drawing.Color.White
        Me.proceed.Location = New System.Drawing.Point(107, 219)
        Me.proceed.Name = "proceed"
        Me.proceed.Size = New System.Drawing.Size(75, 23)
        Me.proceed.TabIndex = 3
        Me.proceed.Text = "&Proceed"
        Me.proceed.UseVisualStyleBackColor = False
        Me.proceed.Visible = False
        '
        'barcodeLbl
        '
        Me.barcodeLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.barcodeLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.barcodeLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.barcodeLbl.ForeColor = System.Drawing.Color.White
        Me.barcodeLbl.Location = New System.Drawing.Point(12, 133)
        Me.barcodeLbl.Name = "barcodeLbl"
        Me.barcodeLbl.Size = New System.Drawing.Size(138, 22)
        Me.barcodeLbl.TabIndex = 4
        Me.barcodeLbl.Text = "Scan/Enter Barcode"
        Me.barcodeLbl.Visible = False
        '
        'barcodeText
        '
        Me.barcodeText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.barcodeText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.barcodeText.Location = New System.Drawing.Point(150, 133)
        Me.barcodeText.MaxLength = 6
        Me.barcodeText.Name = "barcodeText"
        Me.barcodeText.Size = New System.Drawing.Size(138, 22)
        Me.barcodeText.TabIndex = 1
        Me.barcodeText.Visible = False
        '
        'amountLbl
        '
        Me.amountLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.amountLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.amountLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.amountLbl.ForeColor = System.Drawing.Color.White
        Me.amountLbl.Location = New System.Drawing.Point(12, 181)
        Me.amountLbl.Name = "amountLbl"
        Me.amountLbl.Size = New System.Drawing.Size(138, 22)
        Me.amountLbl.TabIndex = 6
        Me.amountLbl.Text = "Amount"
        Me.amountLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.amountLbl.Visible = False
        '
        'amountText
        '
        Me.amountText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.amountText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.amountText.Location = New System.Drawing.Point(150, 181)
        Me.amountText.MaxLength = 10
        Me.amountText.Name = "amountText"
        Me.amountText.Size = New System.Drawing.Size(138, 22)
        Me.amountText.TabIndex = 7
        Me.amountText.Visible = False
        '
        'submit
        '
        Me.submit.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.submit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.submit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.submit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.submit.ForeColor = System.Drawing.Color.White
        Me.submit.Location = New System.Drawing.Point(122, 219)
        Me.submit.Name = "submit"
        Me.submit.Size = New System.Drawing.Size(75, 23)
        Me.submit.TabIndex = 8
        Me.submit.Text = "F6-&Submit"
        Me.submit.UseVisualStyleBackColor = False
        Me.submit.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(111, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(77, 77)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'cancel
        '
        Me.cancel.BackColor = System.Drawing.Color.White
        Me.cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel.Location = New System.Drawing.Point(202, 220)
        Me.cancel.Name = "cancel"
        Me.cancel.Size = New System.Drawing.Size(74, 21)
        Me.cancel.TabIndex = 10
        Me.cancel.Text = "F7-&Cancel"
        Me.cancel.UseVisualStyleBackColor = False
        Me.cancel.Visible = False
        '
        'paymentFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(300, 254)
        Me.ControlBox = False
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.submit)
        Me.Controls.Add(Me.amountText)
        Me.Controls.Add(Me.amountLbl)
        Me.Controls.Add(Me.barcodeText)
        Me.Controls.Add(Me.barcodeLbl)
        Me.Controls.Add(Me.proceed)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.heading)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "paymentFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "JioMoney Payment"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents heading As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents proceed As System.Windows.Forms.Button
    Friend WithEvents barcodeLbl As System.Windows.Forms.Label
    Friend WithEvents barcodeText As System.Windows.Forms.TextBox
    Friend WithEvents amountLbl As System.Windows.Forms.Label
    Friend WithEvents amountText As System.Windows.Forms.TextBox
    Friend WithEvents submit As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cancel As System.Windows.Forms.Button

End Class
