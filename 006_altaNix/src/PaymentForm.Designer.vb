<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaymentForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaymentForm))
        Me.imgProgress = New System.Windows.Forms.PictureBox()
        Me.lblprogress = New System.Windows.Forms.Label()
        Me.lblComplete = New System.Windows.Forms.Label()
        Me.imgSuccess = New System.Windows.Forms.PictureBox()
        Me.PnlAmount = New System.Windows.Forms.Panel()
        Me.cancel = New System.Windows.Forms.Button()
        Me.submit = New System.Windows.Forms.Button()
        Me.amountText = New System.Windows.Forms.TextBox()
        Me.amountLbl = New System.Windows.Forms.Label()
        CType(Me.imgProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSuccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlAmount.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgProgress
        '
        Me.imgProgress.Image = CType(resources.GetObject("imgProgress.Image"), System.Drawing.Image)
        Me.imgProgress.Location = New System.Drawing.Point(109, 12)
        Me.imgProgress.Name = "imgProgress"
        Me.imgProgress.Size = New System.Drawing.Size(77, 77)
        Me.imgProgress.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgProgress.TabIndex = 10
        Me.imgProgress.TabStop = False
        '
        'lblprogress
        '
        Me.lblprogress.AutoSize = True
        Me.lblprogress.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblprogress.Location = New System.Drawing.Point(9, 114)
        Me.lblprogress.Name = "lblprogress"
        Me.lblprogress.Size = New System.Drawing.Size(291, 16)
        Me.lblprogress.TabIndex = 11
        Me.lblprogress.Text = "Please wait. Transaction is in progress."
        '
        'lblComplete
        '
        Me.lblComplete.AutoSize = True
        Me.lblComplete.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComplete.Location = New System.Drawing.Point(14, 116)
        Me.lblComplete.Name = "lblComplete"
        Me.lblComplete.Size = New System.Drawing.Size(273, 16)
        Me.lblComplete.TabIndex = 13
        Me.lblComplete.Text = "Transaction completed successfully!"
        '
        'imgSuccess
        '
        Me.imgSuccess.Image = CType(resources.GetObject("imgSuccess.Image"), System.Drawing.Image)
        Me.imgSuccess.Location = New System.Drawing.Point(109, 12)
        Me.imgSuccess.Name = "imgSuccess"
        Me.imgSuccess.Size = New System.Drawing.Size(77, 77)
        Me.imgSuccess.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgSuccess.TabIndex = 12
        Me.imgSuccess.TabStop = False
        '
        'PnlAmount
        '
        Me.PnlAmount.Controls.Add(Me.cancel)
        Me.PnlAmount.Controls.Add(Me.submit)
        Me.PnlAmount.Controls.Add(Me.amountText)
        Me.PnlAmount.Controls.Add(Me.amountLbl)
        Me.PnlAmount.Location = New System.Drawing.Point(12, 140)
        Me.PnlAmount.Name = "PnlAmount"
        Me.PnlAmount.Size = New System.Drawing.Size(276, 102)
        Me.PnlAmount.TabIndex = 18
        '
        'cancel
        '
        Me.cancel.BackColor = System.Drawing.Color.White
        Me.cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancel.Location = New System.Drawing.Point(152, 59)
        Me.cancel.Name = "cancel"
        Me.cancel.Size = New System.Drawing.Size(74, 21)
        Me.cancel.TabIndex = 21
        Me.cancel.Text = "F7-&Cancel"
        Me.cancel.UseVisualStyleBackColor = False
        '
        'submit
        '
        Me.submit.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.submit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.submit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.submit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.submit.ForeColor = System.Drawing.Color.White
        Me.submit.Location = New System.Drawing.Point(72, 58)
        Me.submit.Name = "submit"
        Me.submit.Size = New System.Drawing.Size(75, 23)
        Me.submit.TabIndex = 20
        Me.submit.Text = "F6-&Submit"
        Me.submit.UseVisualStyleBackColor = False
        '
        'amountText
        '
        Me.amountText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.amountText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.amountText.Location = New System.Drawing.Point(115, 20)
        Me.amountText.MaxLength = 10
        Me.amountText.Name = "amountText"
        Me.amountText.ReadOnly = True
        Me.amountText.Size = New System.Drawing.Size(138, 22)
        Me.amountText.TabIndex = 19
        '
        'amountLbl
        '
        Me.amountLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.amountLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.amountLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.amountLbl.ForeColor = System.Drawing.Color.White
        Me.amountLbl.Location = New System.Drawing.Point(18, 20)
        Me.amountLbl.Name = "amountLbl"
        Me.amountLbl.Size = New System.Drawing.Size(104, 22)
        Me.amountLbl.TabIndex = 18
        Me.amountLbl.Text = "Amount"
        Me.amountLbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PaymentForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(300, 254)
        Me.Controls.Add(Me.PnlAmount)
        Me.Controls.Add(Me.lblprogress)
        Me.Controls.Add(Me.imgProgress)
        Me.Controls.Add(Me.imgSuccess)
        Me.Controls.Add(Me.lblComplete)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PaymentForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Syrira Payment"
        CType(Me.imgProgress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSuccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlAmount.ResumeLayout(False)
        Me.PnlAmount.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents imgProgress As System.Windows.Forms.PictureBox
    Friend WithEvents lblprogress As System.Windows.Forms.Label
    Friend WithEvents lblComplete As System.Windows.Forms.Label
    Friend WithEvents imgSuccess As System.Windows.Forms.PictureBox
    Friend WithEvents PnlAmount As System.Windows.Forms.Panel
    Friend WithEvents cancel As System.Windows.Forms.Button
    Friend WithEvents submit As System.Windows.Forms.Button
    Friend WithEvents amountText As System.Windows.Forms.TextBox
    Friend WithEvents amountLbl As System.Windows.Forms.Label
End Class
