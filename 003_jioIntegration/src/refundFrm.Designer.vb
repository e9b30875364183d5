<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class refundFrm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(refundFrm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.rrnLbl = New System.Windows.Forms.Label()
        Me.rrnText = New System.Windows.Forms.TextBox()
        Me.refundLbl = New System.Windows.Forms.Label()
        Me.refundText = New System.Windows.Forms.TextBox()
        Me.refund = New System.Windows.Forms.Button()
        Me.refundCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(119, 11)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(81, 78)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'rrnLbl
        '
        Me.rrnLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.rrnLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rrnLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rrnLbl.ForeColor = System.Drawing.Color.White
        Me.rrnLbl.Location = New System.Drawing.Point(29, 128)
        Me.rrnLbl.Name = "rrnLbl"
        Me.rrnLbl.Size = New System.Drawing.Size(105, 22)
        Me.rrnLbl.TabIndex = 1
        Me.rrnLbl.Text = "RRN Number"
        '
        'rrnText
        '
        Me.rrnText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rrnText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rrnText.Location = New System.Drawing.Point(131, 128)
        Me.rrnText.MaxLength = 12
        Me.rrnText.Name = "rrnText"
        Me.rrnText.Size = New System.Drawing.Size(168, 22)
        Me.rrnText.TabIndex = 2
        '
        'refundLbl
        '
        Me.refundLbl.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.refundLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.refundLbl.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.refundLbl.ForeColor = System.Drawing.Color.White
        Me.refundLbl.Location = New System.Drawing.Point(29, 164)
        Me.refundLbl.Name = "refundLbl"
        Me.refundLbl.Size = New System.Drawing.Size(105, 22)
        Me.refundLbl.TabIndex = 3
        Me.refundLbl.Text = "Refund Amount"
        '
        'refundText
        '
        Me.refundText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.refundText.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.refundText.Location = New System.Drawing.Point(131, 164)
        Me.refundText.MaxLength = 10
        Me.refundText.Name = "refundText"
        Me.refundText.Size = New System.Drawing.Size(168, 22)
        Me.refundText.TabIndex = 4
        '
        'refund
        '
        Me.refund.BackColor = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.refund.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.refund.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.refund.ForeColor = System.Drawing.Color.White
        Me.refund.Location = New System.Drawing.Point(131, 204)
        Me.refund.Name = "refund"
        Me.refund.Size = New System.Drawing.Size(84, 23)
        Me.refund.TabIndex = 5
        Me.refund.Text = "F6-&Refund"
        Me.refund.UseVisualStyleBackColor = False
        '
        'refundCancel
        '
        Me.refundCancel.BackColor = System.Drawing.Color.White
        Me.refundCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.refundCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.refundCancel.Location = New System.Drawing.Point(224, 204)
        Me.refundCancel.Name = "refundCancel"
        Me.refundCancel.Size = New System.Drawing.Size(75, 23)
        Me.refundCancel.TabIndex = 6
        Me.refundCancel.Text = "F7-&Cancel"
        Me.refundCancel.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(82, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Enter Refund Details"
        '
        'refundFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(328, 250)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.refundCancel)
        Me.Controls.Add(Me.refund)
        Me.Controls.Add(Me.refundText)
        Me.Controls.Add(Me.refundLbl)
        Me.Controls.Add(Me.rrnText)
        Me.Controls.Add(Me.rrnLbl)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "refundFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Refund"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents rrnLbl As System.Windows.Forms.Label
    Friend WithEvents rrnText As System.Windows.Forms.TextBox
    Friend WithEvents refundLbl As System.Windows.Forms.Label
    Friend WithEvents refundText As System.Windows.Forms.TextBox
    Friend WithEvents refund As System.Windows.Forms.Button
    Friend WithEvents refundCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
