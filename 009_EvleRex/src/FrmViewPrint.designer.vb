<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmViewPrint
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmViewPrint))
        Me.TStrip = New System.Windows.Forms.ToolStrip()
        Me.TSB_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.TSB_Print = New System.Windows.Forms.ToolStripButton()
        Me.TSB_Design = New System.Windows.Forms.ToolStripButton()
        Me.TSDDB_NextPage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TSDDB_PreviousePage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TSB_PreviewSentToMail = New System.Windows.Forms.ToolStripButton()
        Me.TSB_PDF = New System.Windows.Forms.ToolStripButton()
        Me.TSB_PrinterSetting = New System.Windows.Forms.ToolStripButton()
        Me.TSB_ErrorLog = New System.Windows.Forms.ToolStripButton()
        Me.TSB_ClearCache = New System.Windows.Forms.ToolStripButton()
        Me.PanelPage = New System.Windows.Forms.Panel()
        Me.PicPage = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblProfileId = New System.Windows.Forms.Label()
        Me.LblProfileName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblProfileType = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblSeqNo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblTotalPage = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TStrip.SuspendLayout()
        Me.PanelPage.SuspendLayout()
        CType(Me.PicPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TStrip
        '
        Me.TStrip.AutoSize = False
        Me.TStrip.BackColor = System.Drawing.SystemColors.Window
        Me.TStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSB_Refresh, Me.TSB_Print, Me.TSB_Design, Me.TSDDB_NextPage, Me.TSDDB_PreviousePage, Me.TSB_PreviewSentToMail, Me.TSB_PDF, Me.TSB_PrinterSetting, Me.TSB_ErrorLog, Me.TSB_ClearCache})
        Me.TStrip.Location = New System.Drawing.Point(0, 0)
        Me.TStrip.Name = "TStrip"
        Me.TStrip.Size = New System.Drawing.Size(886, 49)
        Me.TStrip.TabIndex = 5
        Me.TStrip.Text = "TStrip"
        '
        'TSB_Refresh
        '
        Me.TSB_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_Refresh.Image = CType(resources.GetObject("TSB_Refresh.Image"), System.Drawing.Image)
        Me.TSB_Refresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_Refresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_Refresh.Name = "TSB_Refresh"
        Me.TSB_Refresh.Size = New System.Drawing.Size(46, 46)
        Me.TSB_Refresh.Text = "ToolStripDropDownButton1"
        Me.TSB_Refresh.ToolTipText = "Refresh"
        '
        'TSB_Print
        '
        Me.TSB_Print.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_Print.Image = CType(resources.GetObject("TSB_Print.Image"), System.Drawing.Image)
        Me.TSB_Print.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_Print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_Print.Name = "TSB_Print"
        Me.TSB_Print.Size = New System.Drawing.Size(46, 46)
        Me.TSB_Print.Text = "ToolStripDropDownButton1"
        Me.TSB_Print.ToolTipText = "Print"
        '
        'TSB_Design
        '
        Me.TSB_Design.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_Design.Image = CType(resources.GetObject("TSB_Design.Image"), System.Drawing.Image)
        Me.TSB_Design.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_Design.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_Design.Name = "TSB_Design"
        Me.TSB_Design.Size = New System.Drawing.Size(46, 46)
        Me.TSB_Design.Text = "ToolStripDropDownButton1"
        Me.TSB_Design.ToolTipText = "Design Scree"
        '
        'TSDDB_NextPage
        '
        Me.TSDDB_NextPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSDDB_NextPage.Image = CType(resources.GetObject("TSDDB_NextPage.Image"), System.Drawing.Image)
        Me.TSDDB_NextPage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSDDB_NextPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSDDB_NextPage.Name = "TSDDB_NextPage"
        Me.TSDDB_NextPage.Size = New System.Drawing.Size(55, 46)
        Me.TSDDB_NextPage.Text = "tsddb_NextPage"
        Me.TSDDB_NextPage.ToolTipText = "Next Page"
        '
        'TSDDB_PreviousePage
        '
        Me.TSDDB_PreviousePage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSDDB_PreviousePage.Image = CType(resources.GetObject("TSDDB_PreviousePage.Image"), System.Drawing.Image)
        Me.TSDDB_PreviousePage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSDDB_PreviousePage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSDDB_PreviousePage.Name = "TSDDB_PreviousePage"
        Me.TSDDB_PreviousePage.Size = New System.Drawing.Size(55, 46)
        Me.TSDDB_PreviousePage.Text = "tsddb_PreviousePage"
        Me.TSDDB_PreviousePage.ToolTipText = "Previouse Page"
        '
        'TSB_PreviewSentToMail
        '
        Me.TSB_PreviewSentToMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_PreviewSentToMail.Image = CType(resources.GetObject("TSB_PreviewSentToMail.Image"), System.Drawing.Image)
        Me.TSB_PreviewSentToMail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_PreviewSentToMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_PreviewSentToMail.Name = "TSB_PreviewSentToMail"
        Me.TSB_PreviewSentToMail.Size = New System.Drawing.Size(46, 46)
        Me.TSB_PreviewSentToMail.Text = "ToolStripButton4"
        Me.TSB_PreviewSentToMail.ToolTipText = "Preview sent to mail"
        '
        'TSB_PDF
        '
        Me.TSB_PDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_PDF.Image = CType(resources.GetObject("TSB_PDF.Image"), System.Drawing.Image)
        Me.TSB_PDF.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_PDF.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_PDF.Name = "TSB_PDF"
        Me.TSB_PDF.Size = New System.Drawing.Size(46, 46)
        Me.TSB_PDF.Text = "ToolStripButton4"
        Me.TSB_PDF.ToolTipText = "Create PDF File"
        '
        'TSB_PrinterSetting
        '
        Me.TSB_PrinterSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_PrinterSetting.Image = CType(resources.GetObject("TSB_PrinterSetting.Image"), System.Drawing.Image)
        Me.TSB_PrinterSetting.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_PrinterSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_PrinterSetting.Name = "TSB_PrinterSetting"
        Me.TSB_PrinterSetting.Size = New System.Drawing.Size(46, 46)
        Me.TSB_PrinterSetting.Text = "ToolStripButton4"
        Me.TSB_PrinterSetting.ToolTipText = "Printer Setting"
        '
        'TSB_ErrorLog
        '
        Me.TSB_ErrorLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_ErrorLog.Image = CType(resources.GetObject("TSB_ErrorLog.Image"), System.Drawing.Image)
        Me.TSB_ErrorLog.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_ErrorLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_ErrorLog.Name = "TSB_ErrorLog"
        Me.TSB_ErrorLog.Size = New System.Drawing.Size(46, 46)
        Me.TSB_ErrorLog.Text = "ToolStripButton4"
        Me.TSB_ErrorLog.ToolTipText = "Error Log"
        '
        'TSB_ClearCache
        '
        Me.TSB_ClearCache.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_ClearCache.Image = CType(resources.GetObject("TSB_ClearCache.Image"), System.Drawing.Image)
        Me.TSB_ClearCache.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TSB_ClearCache.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_ClearCache.Name = "TSB_ClearCache"
        Me.TSB_ClearCache.Size = New System.Drawing.Size(46, 46)
        Me.TSB_ClearCache.Text = "ToolStripButton5"
        Me.TSB_ClearCache.ToolTipText = "Clear Cache"
        '
        'PanelPage
        '
        Me.PanelPage.AutoScroll = True
        Me.PanelPage.BackColor = System.Drawing.Color.DimGray
        Me.PanelPage.Controls.Add(Me.PicPage)
        Me.PanelPage.Location = New System.Drawing.Point(0, 82)
        Me.PanelPage.Name = "PanelPage"
        Me.PanelPage.Size = New System.Drawing.Size(594, 288)
        Me.PanelPage.TabIndex = 6
        '
        'PicPage
        '
        Me.PicPage.BackColor = System.Drawing.SystemColors.Window
        Me.PicPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicPage.Location = New System.Drawing.Point(2, 2)
        Me.PicPage.Name = "PicPage"
        Me.PicPage.Size = New System.Drawing.Size(2500, 800)
        Me.PicPage.TabIndex = 9
        Me.PicPage.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LblProfileId)
        Me.Panel1.Controls.Add(Me.LblProfileName)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.LblProfileType)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.LblSeqNo)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.LblTotalPage)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(886, 32)
        Me.Panel1.TabIndex = 7
        '
        'LblProfileId
        '
        Me.LblProfileId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblProfileId.Location = New System.Drawing.Point(800, 7)
        Me.LblProfileId.Name = "LblProfileId"
        Me.LblProfileId.Size = New System.Drawing.Size(68, 18)
        Me.LblProfileId.TabIndex = 8
        Me.LblProfileId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProfileName
        '
        Me.LblProfileName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblProfileName.Location = New System.Drawing.Point(598, 7)
        Me.LblProfileName.Name = "LblProfileName"
        Me.LblProfileName.Size = New System.Drawing.Size(199, 18)
        Me.LblProfileName.TabIndex = 7
        Me.LblProfileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(531, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Profile Name"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblProfileType
        '
        Me.LblProfileType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblProfileType.Location = New System.Drawing.Point(403, 7)
        Me.LblProfileType.Name = "LblProfileType"
        Me.LblProfileType.Size = New System.Drawing.Size(122, 18)
        Me.LblProfileType.TabIndex = 5
        Me.LblProfileType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(340, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Profile Type"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSeqNo
        '
        Me.LblSeqNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSeqNo.Location = New System.Drawing.Point(168, 7)
        Me.LblSeqNo.Name = "LblSeqNo"
        Me.LblSeqNo.Size = New System.Drawing.Size(172, 18)
        Me.LblSeqNo.TabIndex = 3
        Me.LblSeqNo.Text = "0"
        Me.LblSeqNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(125, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Seq.No"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblTotalPage
        '
        Me.LblTotalPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTotalPage.Location = New System.Drawing.Point(64, 6)
        Me.LblTotalPage.Name = "LblTotalPage"
        Me.LblTotalPage.Size = New System.Drawing.Size(59, 18)
        Me.LblTotalPage.TabIndex = 1
        Me.LblTotalPage.Text = "0"
        Me.LblTotalPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Total Page"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmViewPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(886, 388)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelPage)
        Me.Controls.Add(Me.TStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmViewPrint"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EvveVo EasyPrint Preview"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TStrip.ResumeLayout(False)
        Me.TStrip.PerformLayout()
        Me.PanelPage.ResumeLayout(False)
        CType(Me.PicPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents TSB_Design As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSDDB_NextPage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TSDDB_PreviousePage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TSB_ErrorLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSB_ClearCache As System.Windows.Forms.ToolStripButton
    Friend WithEvents PanelPage As System.Windows.Forms.Panel
    Friend WithEvents PicPage As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblTotalPage As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblSeqNo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblProfileType As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblProfileName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LblProfileId As System.Windows.Forms.Label
    Friend WithEvents TSB_PDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSB_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSB_PrinterSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSB_PreviewSentToMail As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSB_Print As System.Windows.Forms.ToolStripButton
End Class
