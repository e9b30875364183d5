<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditor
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
        Me.SuspendLayout()
        '
        'FrmEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1072, 550)
        Me.KeyPreview = True
        Me.Name = "FrmEditor"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Regional Language Editor"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Panel_RecordFilter As System.Windows.Forms.Panel
    Friend WithEvents RBShowUnmapped As System.Windows.Forms.RadioButton
    Friend WithEvents RBShowMapped As System.Windows.Forms.RadioButton
    Friend WithEvents RBShowAll As System.Windows.Forms.RadioButton
    Friend WithEvents dtpFromModifiedDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpToModifiedDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkModifiedDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveUnicodeConfiguration As System.Windows.Forms.CheckBox
    Friend WithEvents lblToModifiedDate As System.Windows.Forms.Label
    Friend WithEvents cmb_FontList As System.Windows.Forms.ComboBox
    Private WithEvents Panel_Top As System.Windows.Forms.Panel
    Private WithEvents Panel_Middle As System.Windows.Forms.Panel
    Private WithEvents Panel_Bottom As System.Windows.Forms.Panel
    Private WithEvents obj_MenuStrip As System.Windows.Forms.MenuStrip
    Private WithEvents obj_POSSupportLangNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_POSSupLangNameListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_SelectedEditorTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_ItemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_MenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_CompanyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_SelectFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents obj_FontNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents Search As System.Windows.Forms.TextBox
    Private WithEvents DGV As System.Windows.Forms.DataGridView
    Private WithEvents ButCancel As System.Windows.Forms.Button
    Private WithEvents ButSave As System.Windows.Forms.Button
End Class
