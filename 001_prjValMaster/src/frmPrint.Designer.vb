<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPrint
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		prev.PreviewPane.PrinterSettings = New System.Drawing.Printing.PrinterSettings
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents PrgBar As System.Windows.Forms.ProgressBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrint))
        Me.PrgBar = New System.Windows.Forms.ProgressBar
        Me.doc = New C1.C1Preview.C1PrintDocument
        Me.prev = New C1.Win.C1Preview.C1PrintPreviewControl
        Me.tlbPrintAll = New System.Windows.Forms.ToolStripButton
        Me.tlbPrintOne = New System.Windows.Forms.ToolStripButton
        Me.tlbClose = New System.Windows.Forms.ToolStripButton
        Me.hlp = New System.Windows.Forms.HelpProvider
        CType(Me.prev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.prev.PreviewPane, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.prev.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrgBar
        '
        Me.PrgBar.Location = New System.Drawing.Point(509, 71)
        Me.PrgBar.Name = "PrgBar"
        Me.PrgBar.Size = New System.Drawing.Size(67, 20)
        Me.PrgBar.TabIndex = 9
        Me.PrgBar.Visible = False
        '
        'doc
        '
        Me.doc.DocumentInfo.Creator = "C1Reports Engine version 2.6.20112.54405"
        Me.doc.PageLayouts.Default.PageSettings = New C1.C1Preview.C1PageSettings(False, System.Drawing.Printing.PaperKind.Letter, False, "1in", "1in", "1in", "1in", System.Drawing.Printing.PaperSourceKind.Upper, 0, Nothing, System.Drawing.Printing.PrinterResolutionKind.Custom, 0, 0)
        Me.doc.TagsInputDialogClass = Nothing
        '
        'prev
        '
        Me.prev.AvailablePreviewActions = CType(58192642, C1.Win.C1Preview.C1PreviewActionFlags)
        Me.prev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prev.Location = New System.Drawing.Point(0, 0)
        Me.prev.Name = "prev"
        '
        '
        '
        Me.prev.PreviewOutlineView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prev.PreviewOutlineView.Location = New System.Drawing.Point(0, 0)
        Me.prev.PreviewOutlineView.Name = "OutlineView"
        Me.prev.PreviewOutlineView.Size = New System.Drawing.Size(165, 427)
        Me.prev.PreviewOutlineView.TabIndex = 0
        '
        '
        '
        Me.prev.PreviewPane.Document = Me.doc
        '
        '
        '
        Me.prev.PreviewPane.ExportOptions.Content = New C1.Win.C1Preview.ExporterOptions() {New C1.Win.C1Preview.ExporterOptions("C1dExportProvider", "C1.C1Preview.Export.C1dOptionsForm", False, True, False), New C1.Win.C1Preview.ExporterOptions("PdfExportProvider", "C1.C1Preview.Export.PdfOptionsForm", True, False, False), New C1.Win.C1Preview.ExporterOptions("RtfExportProvider", "C1.C1Preview.Export.RtfOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("DocxExportProvider", "C1.C1Preview.Export.DocxOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("XlsExportProvider", "C1.C1Preview.Export.XlsOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("XlsxExportProvider", "C1.C1Preview.Export.XlsxOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("EmfExportProvider", "C1.C1Preview.Export.EmfOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("TiffExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("PngExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("JpegExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("GifExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("BmpExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("HtmlExportProvider", "C1.C1Preview.Export.HtmlOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("C1dxExportProvider", "C1.C1Preview.Export.C1dOptionsForm", False, True, False), New C1.Win.C1Preview.ExporterOptions("C1dbExportProvider", "C1.C1Preview.Export.C1dOptionsForm", False, True, False), New C1.Win.C1Preview.ExporterOptions("C1mdxExportProvider", "C1.C1Preview.Export.C1mdxOptionsForm", False, True, False), New C1.Win.C1Preview.ExporterOptions("ReportHTMLExportProvider", "C1.C1Preview.Export.ReportHtmlOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("ReportRTFExportProvider", "C1.C1Preview.Export.ReportRtfOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("ReportTextExportProvider", "C1.C1Preview.Export.ReportTextOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("ReportMetafileExportProvider", "C1.C1Preview.Export.DefaultExportOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("ReportExcelExportProvider", "C1.C1Preview.Export.DefaultExportOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("ReportOpenXmlExportProvider", "C1.C1Preview.Export.DefaultExportOptionsForm", False, True, True)}
        Me.prev.PreviewPane.HideMargins = CType(0, C1.Win.C1Preview.HideMarginsFlags)
        Me.prev.PreviewPane.IntegrateExternalTools = True
        Me.prev.PreviewPane.ShowRulers = CType(0, C1.Win.C1Preview.ShowRulersFlags)
        Me.prev.PreviewPane.ShowToolTips = False
        Me.prev.PreviewPane.TabIndex = 0
        '
        '
        '
        Me.prev.PreviewTextSearchPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.prev.PreviewTextSearchPanel.Location = New System.Drawing.Point(392, 0)
        Me.prev.PreviewTextSearchPanel.MinimumSize = New System.Drawing.Size(200, 240)
        Me.prev.PreviewTextSearchPanel.Name = "PreviewTextSearchPanel"
        Me.prev.PreviewTextSearchPanel.Size = New System.Drawing.Size(200, 319)
        Me.prev.PreviewTextSearchPanel.TabIndex = 0
        Me.prev.PreviewTextSearchPanel.Visible = False
        '
        '
        '
        Me.prev.PreviewThumbnailView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prev.PreviewThumbnailView.Location = New System.Drawing.Point(0, 0)
        Me.prev.PreviewThumbnailView.Name = "ThumbnailView"
        Me.prev.PreviewThumbnailView.Size = New System.Drawing.Size(165, 577)
        Me.prev.PreviewThumbnailView.TabIndex = 0
        Me.prev.PreviewThumbnailView.UseImageAsThumbnail = False
        Me.prev.Size = New System.Drawing.Size(789, 628)
        Me.prev.StatusBarVisible = False
        Me.prev.TabIndex = 12
        Me.prev.Text = "C1PrintPreviewControl1"
        '
        '
        '
        Me.prev.ToolBars.File.Open.Image = CType(resources.GetObject("prev.ToolBars.File.Open.Image"), System.Drawing.Image)
        Me.prev.ToolBars.File.Open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.File.Open.Name = "btnFileOpen"
        Me.prev.ToolBars.File.Open.Size = New System.Drawing.Size(32, 22)
        Me.prev.ToolBars.File.Open.Tag = "C1PreviewActionEnum.FileOpen"
        Me.prev.ToolBars.File.Open.ToolTipText = "ファイルを開く"
        Me.prev.ToolBars.File.Open.Visible = False
        Me.prev.ToolBars.File.PageSetup.Image = CType(resources.GetObject("prev.ToolBars.File.PageSetup.Image"), System.Drawing.Image)
        Me.prev.ToolBars.File.PageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.File.PageSetup.Name = "btnPageSetup"
        Me.prev.ToolBars.File.PageSetup.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.File.PageSetup.Tag = "C1PreviewActionEnum.PageSetup"
        Me.prev.ToolBars.File.PageSetup.ToolTipText = "ページ設定"
        Me.prev.ToolBars.File.PageSetup.Visible = False
        Me.prev.ToolBars.File.Print.Image = CType(resources.GetObject("prev.ToolBars.File.Print.Image"), System.Drawing.Image)
        Me.prev.ToolBars.File.Print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.File.Print.Name = "btnPrint"
        Me.prev.ToolBars.File.Print.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.File.Print.Size = New System.Drawing.Size(52, 22)
        Me.prev.ToolBars.File.Print.Tag = "C1PreviewActionEnum.Print"
        Me.prev.ToolBars.File.Print.Text = "印刷"
        Me.prev.ToolBars.File.Print.ToolTipText = "印刷"
        Me.prev.ToolBars.File.Print.Visible = False
        Me.prev.ToolBars.File.Reflow.Image = CType(resources.GetObject("prev.ToolBars.File.Reflow.Image"), System.Drawing.Image)
        Me.prev.ToolBars.File.Reflow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.File.Reflow.Name = "btnReflow"
        Me.prev.ToolBars.File.Reflow.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.File.Reflow.Tag = "C1PreviewActionEnum.Reflow"
        Me.prev.ToolBars.File.Reflow.ToolTipText = "リフロー"
        Me.prev.ToolBars.File.Reflow.Visible = False
        Me.prev.ToolBars.File.Save.Image = CType(resources.GetObject("prev.ToolBars.File.Save.Image"), System.Drawing.Image)
        Me.prev.ToolBars.File.Save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.File.Save.Name = "btnFileSave"
        Me.prev.ToolBars.File.Save.Size = New System.Drawing.Size(142, 22)
        Me.prev.ToolBars.File.Save.Tag = "C1PreviewActionEnum.FileSave"
        Me.prev.ToolBars.File.Save.Text = "PDF形式でファイル保存"
        Me.prev.ToolBars.File.Save.ToolTipText = "PDF形式でファイル保存"
        '
        '
        '
        Me.prev.ToolBars.File.ToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.prev.ToolBars.File.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.prev.ToolBars.File.Open, Me.prev.ToolBars.File.PageSetup, Me.prev.ToolBars.File.Print, Me.prev.ToolBars.File.Reflow, Me.tlbPrintAll, Me.tlbPrintOne, Me.prev.ToolBars.File.Save, Me.tlbClose})
        Me.prev.ToolBars.File.ToolStrip.Location = New System.Drawing.Point(3, 0)
        Me.prev.ToolBars.File.ToolStrip.Name = "fileStrip"
        Me.prev.ToolBars.File.ToolStrip.Size = New System.Drawing.Size(467, 25)
        Me.prev.ToolBars.File.ToolStrip.TabIndex = 0
        '
        '
        '
        Me.prev.ToolBars.Navigation.GoFirst.Image = CType(resources.GetObject("prev.ToolBars.Navigation.GoFirst.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Navigation.GoFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Navigation.GoFirst.Name = "btnGoFirst"
        Me.prev.ToolBars.Navigation.GoFirst.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Navigation.GoFirst.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Navigation.GoFirst.Tag = "C1PreviewActionEnum.GoFirst"
        Me.prev.ToolBars.Navigation.GoFirst.ToolTipText = "最初のページへ移動"
        Me.prev.ToolBars.Navigation.GoLast.Image = CType(resources.GetObject("prev.ToolBars.Navigation.GoLast.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Navigation.GoLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Navigation.GoLast.Name = "btnGoLast"
        Me.prev.ToolBars.Navigation.GoLast.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Navigation.GoLast.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Navigation.GoLast.Tag = "C1PreviewActionEnum.GoLast"
        Me.prev.ToolBars.Navigation.GoLast.ToolTipText = "最後のページへ移動"
        Me.prev.ToolBars.Navigation.GoNext.Image = CType(resources.GetObject("prev.ToolBars.Navigation.GoNext.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Navigation.GoNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Navigation.GoNext.Name = "btnGoNext"
        Me.prev.ToolBars.Navigation.GoNext.Size = New System.Drawing.Size(23, 20)
        Me.prev.ToolBars.Navigation.GoNext.Tag = "C1PreviewActionEnum.GoNext"
        Me.prev.ToolBars.Navigation.GoNext.ToolTipText = "次のページへ移動"
        Me.prev.ToolBars.Navigation.GoPrev.Image = CType(resources.GetObject("prev.ToolBars.Navigation.GoPrev.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Navigation.GoPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Navigation.GoPrev.Name = "btnGoPrev"
        Me.prev.ToolBars.Navigation.GoPrev.Size = New System.Drawing.Size(23, 20)
        Me.prev.ToolBars.Navigation.GoPrev.Tag = "C1PreviewActionEnum.GoPrev"
        Me.prev.ToolBars.Navigation.GoPrev.ToolTipText = "前のページへ移動"
        Me.prev.ToolBars.Navigation.HistoryNext.Image = CType(resources.GetObject("prev.ToolBars.Navigation.HistoryNext.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Navigation.HistoryNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Navigation.HistoryNext.Name = "btnHistoryNext"
        Me.prev.ToolBars.Navigation.HistoryNext.Size = New System.Drawing.Size(32, 20)
        Me.prev.ToolBars.Navigation.HistoryNext.Tag = "C1PreviewActionEnum.HistoryNext"
        Me.prev.ToolBars.Navigation.HistoryNext.ToolTipText = "次の画面"
        Me.prev.ToolBars.Navigation.HistoryPrev.Image = CType(resources.GetObject("prev.ToolBars.Navigation.HistoryPrev.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Navigation.HistoryPrev.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Navigation.HistoryPrev.Name = "btnHistoryPrev"
        Me.prev.ToolBars.Navigation.HistoryPrev.Size = New System.Drawing.Size(32, 20)
        Me.prev.ToolBars.Navigation.HistoryPrev.Tag = "C1PreviewActionEnum.HistoryPrev"
        Me.prev.ToolBars.Navigation.HistoryPrev.ToolTipText = "前の画面"
        Me.prev.ToolBars.Navigation.LblOfPages.Name = "lblOfPages"
        Me.prev.ToolBars.Navigation.LblOfPages.Size = New System.Drawing.Size(23, 15)
        Me.prev.ToolBars.Navigation.LblOfPages.Tag = "C1PreviewActionEnum.GoPageCount"
        Me.prev.ToolBars.Navigation.LblOfPages.Text = "/ 0"
        Me.prev.ToolBars.Navigation.LblPage.Name = "lblPage"
        Me.prev.ToolBars.Navigation.LblPage.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Navigation.LblPage.Size = New System.Drawing.Size(37, 22)
        Me.prev.ToolBars.Navigation.LblPage.Tag = "C1PreviewActionEnum.GoPageLabel"
        Me.prev.ToolBars.Navigation.LblPage.Text = "ページ"
        Me.prev.ToolBars.Navigation.PageNo.Name = "txtPageNo"
        Me.prev.ToolBars.Navigation.PageNo.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Navigation.PageNo.Size = New System.Drawing.Size(34, 25)
        Me.prev.ToolBars.Navigation.PageNo.Tag = "C1PreviewActionEnum.GoPageNumber"
        Me.prev.ToolBars.Navigation.PageNo.Text = "1"
        Me.prev.ToolBars.Navigation.ToolTipPageNo = Nothing
        '
        '
        '
        Me.prev.ToolBars.Page.Continuous.Checked = True
        Me.prev.ToolBars.Page.Continuous.CheckState = System.Windows.Forms.CheckState.Checked
        Me.prev.ToolBars.Page.Continuous.Image = CType(resources.GetObject("prev.ToolBars.Page.Continuous.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Page.Continuous.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Page.Continuous.Name = "btnPageContinuous"
        Me.prev.ToolBars.Page.Continuous.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Page.Continuous.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Page.Continuous.Tag = "C1PreviewActionEnum.PageContinuous"
        Me.prev.ToolBars.Page.Continuous.ToolTipText = "連続ページ"
        Me.prev.ToolBars.Page.Facing.Image = CType(resources.GetObject("prev.ToolBars.Page.Facing.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Page.Facing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Page.Facing.Name = "btnPageFacing"
        Me.prev.ToolBars.Page.Facing.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Page.Facing.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Page.Facing.Tag = "C1PreviewActionEnum.PageFacing"
        Me.prev.ToolBars.Page.Facing.ToolTipText = "見開きページ"
        Me.prev.ToolBars.Page.Facing.Visible = False
        Me.prev.ToolBars.Page.FacingContinuous.Image = CType(resources.GetObject("prev.ToolBars.Page.FacingContinuous.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Page.FacingContinuous.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Page.FacingContinuous.Name = "btnPageFacingContinuous"
        Me.prev.ToolBars.Page.FacingContinuous.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Page.FacingContinuous.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Page.FacingContinuous.Tag = "C1PreviewActionEnum.PageFacingContinuous"
        Me.prev.ToolBars.Page.FacingContinuous.ToolTipText = "連続見開きページ"
        Me.prev.ToolBars.Page.FacingContinuous.Visible = False
        Me.prev.ToolBars.Page.Single.Image = CType(resources.GetObject("prev.ToolBars.Page.Single.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Page.Single.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Page.Single.Name = "btnPageSingle"
        Me.prev.ToolBars.Page.Single.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.prev.ToolBars.Page.Single.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Page.Single.Tag = "C1PreviewActionEnum.PageSingle"
        Me.prev.ToolBars.Page.Single.ToolTipText = "単一ページ"
        '
        '
        '
        Me.prev.ToolBars.Text.Find.Image = CType(resources.GetObject("prev.ToolBars.Text.Find.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Text.Find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Text.Find.Name = "btnFind"
        Me.prev.ToolBars.Text.Find.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Text.Find.Tag = "C1PreviewActionEnum.Find"
        Me.prev.ToolBars.Text.Find.ToolTipText = "テキストの検索"
        Me.prev.ToolBars.Text.Find.Visible = False
        Me.prev.ToolBars.Text.Hand.Checked = True
        Me.prev.ToolBars.Text.Hand.CheckState = System.Windows.Forms.CheckState.Checked
        Me.prev.ToolBars.Text.Hand.Image = CType(resources.GetObject("prev.ToolBars.Text.Hand.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Text.Hand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Text.Hand.Name = "btnHandTool"
        Me.prev.ToolBars.Text.Hand.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Text.Hand.Tag = "C1PreviewActionEnum.HandTool"
        Me.prev.ToolBars.Text.Hand.ToolTipText = "ハンドツール"
        Me.prev.ToolBars.Text.Hand.Visible = False
        Me.prev.ToolBars.Text.SelectText.Image = CType(resources.GetObject("prev.ToolBars.Text.SelectText.Image"), System.Drawing.Image)
        Me.prev.ToolBars.Text.SelectText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.prev.ToolBars.Text.SelectText.Name = "btnSelectTextTool"
        Me.prev.ToolBars.Text.SelectText.Size = New System.Drawing.Size(23, 22)
        Me.prev.ToolBars.Text.SelectText.Tag = "C1PreviewActionEnum.SelectTextTool"
        Me.prev.ToolBars.Text.SelectText.ToolTipText = "テキスト選択ツール"
        Me.prev.ToolBars.Text.SelectText.Visible = False
        '
        '
        '
        Me.prev.ToolBars.Zoom.ToolTipZoomFactor = Nothing
        Me.prev.ToolBars.Zoom.ZoomFactor.AutoSize = False
        Me.prev.ToolBars.Zoom.ZoomFactor.Margin = New System.Windows.Forms.Padding(0)
        Me.prev.ToolBars.Zoom.ZoomFactor.Name = "txtZoomFactor"
        Me.prev.ToolBars.Zoom.ZoomFactor.Size = New System.Drawing.Size(60, 25)
        Me.prev.ToolBars.Zoom.ZoomFactor.Tag = "C1PreviewActionEnum.ZoomFactor"
        Me.prev.ToolBars.Zoom.ZoomFactor.Text = "100%"
        '
        'tlbPrintAll
        '
        Me.tlbPrintAll.Image = CType(resources.GetObject("tlbPrintAll.Image"), System.Drawing.Image)
        Me.tlbPrintAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlbPrintAll.Name = "tlbPrintAll"
        Me.tlbPrintAll.Size = New System.Drawing.Size(129, 22)
        Me.tlbPrintAll.Text = "すべてのページを印刷"
        '
        'tlbPrintOne
        '
        Me.tlbPrintOne.Image = CType(resources.GetObject("tlbPrintOne.Image"), System.Drawing.Image)
        Me.tlbPrintOne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlbPrintOne.Name = "tlbPrintOne"
        Me.tlbPrintOne.Size = New System.Drawing.Size(136, 22)
        Me.tlbPrintOne.Text = "表示中のページを印刷"
        '
        'tlbClose
        '
        Me.tlbClose.Image = CType(resources.GetObject("tlbClose.Image"), System.Drawing.Image)
        Me.tlbClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlbClose.Name = "tlbClose"
        Me.tlbClose.Size = New System.Drawing.Size(48, 22)
        Me.tlbClose.Text = "戻る"
        Me.tlbClose.ToolTipText = "印刷プレビュー画面を閉じます"
        '
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(789, 628)
        Me.Controls.Add(Me.prev)
        Me.Controls.Add(Me.PrgBar)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "印刷プレビュー"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.prev.PreviewPane, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.prev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.prev.ResumeLayout(False)
        Me.prev.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents doc As C1.C1Preview.C1PrintDocument
    Friend WithEvents prev As C1.Win.C1Preview.C1PrintPreviewControl
    Friend WithEvents tlbClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlbPrintAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlbPrintOne As System.Windows.Forms.ToolStripButton
    Friend WithEvents hlp As System.Windows.Forms.HelpProvider
#End Region 
End Class
