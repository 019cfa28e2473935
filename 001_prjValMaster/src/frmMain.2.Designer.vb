Option Strict Off
Option Explicit On

Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileLine0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrinter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileLine1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLineCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLinePut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditJPer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCalcPrice = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.cboSuperTopValIndex = New System.Windows.Forms.ComboBox
        Me.tlb = New System.Windows.Forms.ToolStrip
        Me.ils = New System.Windows.Forms.ImageList(Me.components)
        Me._tlb_Button2 = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button3 = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button4 = New System.Windows.Forms.ToolStripSeparator
        Me._tlb_Button5 = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button6 = New System.Windows.Forms.ToolStripSeparator
        Me._tlb_Button8 = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button9 = New System.Windows.Forms.ToolStripSeparator
        Me.picSplitter = New System.Windows.Forms.PictureBox
        Me.gridBigValIndex = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cboTopValIndex = New System.Windows.Forms.ComboBox
        Me.gridValList = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblCaution = New System.Windows.Forms.Label
        Me.gridMdlValIndex = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.gridSmlValIndex = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblBorder = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuMain.SuspendLayout()
        Me.tlb.SuspendLayout()
        CType(Me.picSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridBigValIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridValList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gridValList.SuspendLayout()
        CType(Me.gridMdlValIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridSmlValIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(529, 26)
        Me.mnuMain.TabIndex = 10
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileLine0, Me.mnuFilePrint, Me.mnuFilePrinter, Me.mnuFileLine1, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileOpen.Text = "開く(&O)"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileSave.Text = "保存(&S)"
        '
        'mnuFileLine0
        '
        Me.mnuFileLine0.Name = "mnuFileLine0"
        Me.mnuFileLine0.Size = New System.Drawing.Size(188, 6)
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(191, 22)
        Me.mnuFilePrint.Text = "印刷(&P)..."
        '
        'mnuFilePrinter
        '
        Me.mnuFilePrinter.Name = "mnuFilePrinter"
        Me.mnuFilePrinter.Size = New System.Drawing.Size(191, 22)
        Me.mnuFilePrinter.Text = "プリンタの設定(&U)..."
        '
        'mnuFileLine1
        '
        Me.mnuFileLine1.Name = "mnuFileLine1"
        Me.mnuFileLine1.Size = New System.Drawing.Size(188, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileExit.Text = "代価管理の終了(&X)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditLineCut, Me.mnuEditLinePut, Me.mnuEditFind, Me.mnuSep0, Me.mnuEditJPer, Me.mnuEditCalcPrice})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 22)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuEditLineCut
        '
        Me.mnuEditLineCut.Name = "mnuEditLineCut"
        Me.mnuEditLineCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuEditLineCut.Size = New System.Drawing.Size(200, 22)
        Me.mnuEditLineCut.Text = "移動元指定(&T)"
        '
        'mnuEditLinePut
        '
        Me.mnuEditLinePut.Enabled = False
        Me.mnuEditLinePut.Name = "mnuEditLinePut"
        Me.mnuEditLinePut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuEditLinePut.Size = New System.Drawing.Size(200, 22)
        Me.mnuEditLinePut.Text = "移動実行(&P)"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(200, 22)
        Me.mnuEditFind.Text = "検索(&F)..."
        '
        'mnuSep0
        '
        Me.mnuSep0.Name = "mnuSep0"
        Me.mnuSep0.Size = New System.Drawing.Size(197, 6)
        '
        'mnuEditJPer
        '
        Me.mnuEditJPer.Name = "mnuEditJPer"
        Me.mnuEditJPer.Size = New System.Drawing.Size(200, 22)
        Me.mnuEditJPer.Text = "実行率(&J)..."
        Me.mnuEditJPer.Visible = False
        '
        'mnuEditCalcPrice
        '
        Me.mnuEditCalcPrice.Name = "mnuEditCalcPrice"
        Me.mnuEditCalcPrice.Size = New System.Drawing.Size(200, 22)
        Me.mnuEditCalcPrice.Text = "複合単価(&C)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpVersion})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(75, 22)
        Me.mnuHelp.Text = "ヘルプ(&H)"
        '
        'mnuHelpVersion
        '
        Me.mnuHelpVersion.Name = "mnuHelpVersion"
        Me.mnuHelpVersion.Size = New System.Drawing.Size(178, 22)
        Me.mnuHelpVersion.Text = "バージョン情報(&A)"
        '
        'cboSuperTopValIndex
        '
        Me.cboSuperTopValIndex.BackColor = System.Drawing.SystemColors.Window
        Me.cboSuperTopValIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSuperTopValIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSuperTopValIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSuperTopValIndex.Location = New System.Drawing.Point(9, 78)
        Me.cboSuperTopValIndex.Name = "cboSuperTopValIndex"
        Me.cboSuperTopValIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSuperTopValIndex.Size = New System.Drawing.Size(154, 20)
        Me.cboSuperTopValIndex.TabIndex = 9
        '
        'tlb
        '
        Me.tlb.CanOverflow = False
        Me.tlb.ImageList = Me.ils
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._tlb_Button2, Me._tlb_Button3, Me._tlb_Button4, Me._tlb_Button5, Me._tlb_Button6, Me._tlb_Button8, Me._tlb_Button9})
        Me.tlb.Location = New System.Drawing.Point(0, 26)
        Me.tlb.Name = "tlb"
        Me.tlb.ShowItemToolTips = False
        Me.tlb.Size = New System.Drawing.Size(529, 58)
        Me.tlb.TabIndex = 7
        '
        'ils
        '
        Me.ils.ImageStream = CType(resources.GetObject("ils.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ils.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ils.Images.SetKeyName(0, "")
        Me.ils.Images.SetKeyName(1, "")
        Me.ils.Images.SetKeyName(2, "")
        Me.ils.Images.SetKeyName(3, "")
        Me.ils.Images.SetKeyName(4, "")
        Me.ils.Images.SetKeyName(5, "Printer.ico")
        '
        '_tlb_Button2
        '
        Me._tlb_Button2.AutoSize = False
        Me._tlb_Button2.ImageIndex = 0
        Me._tlb_Button2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._tlb_Button2.Name = "_tlb_Button2"
        Me._tlb_Button2.Size = New System.Drawing.Size(65, 54)
        Me._tlb_Button2.Tag = "FSAVE"
        Me._tlb_Button2.Text = "　保存　"
        Me._tlb_Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button3
        '
        Me._tlb_Button3.AutoSize = False
        Me._tlb_Button3.Image = CType(resources.GetObject("_tlb_Button3.Image"), System.Drawing.Image)
        Me._tlb_Button3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._tlb_Button3.Name = "_tlb_Button3"
        Me._tlb_Button3.Size = New System.Drawing.Size(65, 54)
        Me._tlb_Button3.Tag = "PRINT"
        Me._tlb_Button3.Text = "印刷"
        Me._tlb_Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button4
        '
        Me._tlb_Button4.AutoSize = False
        Me._tlb_Button4.Name = "_tlb_Button4"
        Me._tlb_Button4.Size = New System.Drawing.Size(6, 58)
        '
        '_tlb_Button5
        '
        Me._tlb_Button5.AutoSize = False
        Me._tlb_Button5.ImageIndex = 1
        Me._tlb_Button5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._tlb_Button5.Name = "_tlb_Button5"
        Me._tlb_Button5.Size = New System.Drawing.Size(65, 54)
        Me._tlb_Button5.Tag = "FIND"
        Me._tlb_Button5.Text = "検索"
        Me._tlb_Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button6
        '
        Me._tlb_Button6.AutoSize = False
        Me._tlb_Button6.Name = "_tlb_Button6"
        Me._tlb_Button6.Size = New System.Drawing.Size(6, 58)
        '
        '_tlb_Button8
        '
        Me._tlb_Button8.AutoSize = False
        Me._tlb_Button8.ImageIndex = 4
        Me._tlb_Button8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me._tlb_Button8.Name = "_tlb_Button8"
        Me._tlb_Button8.Size = New System.Drawing.Size(65, 54)
        Me._tlb_Button8.Tag = "CALC"
        Me._tlb_Button8.Text = "複合単価"
        Me._tlb_Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button9
        '
        Me._tlb_Button9.AutoSize = False
        Me._tlb_Button9.Name = "_tlb_Button9"
        Me._tlb_Button9.Size = New System.Drawing.Size(6, 58)
        '
        'picSplitter
        '
        Me.picSplitter.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.picSplitter.Cursor = System.Windows.Forms.Cursors.Default
        Me.picSplitter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picSplitter.Location = New System.Drawing.Point(12, 260)
        Me.picSplitter.Name = "picSplitter"
        Me.picSplitter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picSplitter.Size = New System.Drawing.Size(377, 5)
        Me.picSplitter.TabIndex = 6
        Me.picSplitter.TabStop = False
        Me.picSplitter.Visible = False
        '
        'gridBigValIndex
        '
        Me.gridBigValIndex.AllowEditing = False
        Me.gridBigValIndex.ColumnInfo = "2,1,0,0,0,90,Columns:"
        Me.gridBigValIndex.ExtendLastCol = True
        Me.gridBigValIndex.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridBigValIndex.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridBigValIndex.Location = New System.Drawing.Point(8, 104)
        Me.gridBigValIndex.Name = "gridBigValIndex"
        Me.gridBigValIndex.Rows.Count = 1
        Me.gridBigValIndex.Rows.DefaultSize = 18
        Me.gridBigValIndex.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridBigValIndex.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridBigValIndex.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
        Me.gridBigValIndex.Size = New System.Drawing.Size(121, 141)
        Me.gridBigValIndex.StyleInfo = resources.GetString("gridBigValIndex.StyleInfo")
        Me.gridBigValIndex.TabIndex = 2
        Me.gridBigValIndex.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'cboTopValIndex
        '
        Me.cboTopValIndex.BackColor = System.Drawing.SystemColors.Window
        Me.cboTopValIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTopValIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTopValIndex.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTopValIndex.Location = New System.Drawing.Point(172, 76)
        Me.cboTopValIndex.Name = "cboTopValIndex"
        Me.cboTopValIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTopValIndex.Size = New System.Drawing.Size(210, 20)
        Me.cboTopValIndex.TabIndex = 1
        '
        'gridValList
        '
        Me.gridValList.AllowMergingFixed = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.gridValList.ColumnInfo = "12,1,4,0,0,90,Columns:"
        Me.gridValList.Controls.Add(Me.lblCaution)
        Me.gridValList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        Me.gridValList.Location = New System.Drawing.Point(12, 300)
        Me.gridValList.Name = "gridValList"
        Me.gridValList.Rows.Count = 2
        Me.gridValList.Rows.DefaultSize = 18
        Me.gridValList.Rows.Fixed = 2
        Me.gridValList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.gridValList.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
        Me.gridValList.Size = New System.Drawing.Size(377, 89)
        Me.gridValList.StyleInfo = resources.GetString("gridValList.StyleInfo")
        Me.gridValList.TabIndex = 0
        Me.gridValList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'lblCaution
        '
        Me.lblCaution.AutoSize = True
        Me.lblCaution.BackColor = System.Drawing.SystemColors.Window
        Me.lblCaution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCaution.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaution.Location = New System.Drawing.Point(128, 40)
        Me.lblCaution.Name = "lblCaution"
        Me.lblCaution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCaution.Size = New System.Drawing.Size(2, 14)
        Me.lblCaution.TabIndex = 8
        Me.lblCaution.UseMnemonic = False
        Me.lblCaution.Visible = False
        '
        'gridMdlValIndex
        '
        Me.gridMdlValIndex.AllowEditing = False
        Me.gridMdlValIndex.ColumnInfo = "2,1,0,0,0,90,Columns:"
        Me.gridMdlValIndex.ExtendLastCol = True
        Me.gridMdlValIndex.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridMdlValIndex.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridMdlValIndex.Location = New System.Drawing.Point(140, 104)
        Me.gridMdlValIndex.Name = "gridMdlValIndex"
        Me.gridMdlValIndex.Rows.Count = 1
        Me.gridMdlValIndex.Rows.DefaultSize = 18
        Me.gridMdlValIndex.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridMdlValIndex.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridMdlValIndex.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
        Me.gridMdlValIndex.Size = New System.Drawing.Size(117, 141)
        Me.gridMdlValIndex.StyleInfo = resources.GetString("gridMdlValIndex.StyleInfo")
        Me.gridMdlValIndex.TabIndex = 3
        Me.gridMdlValIndex.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'gridSmlValIndex
        '
        Me.gridSmlValIndex.AllowEditing = False
        Me.gridSmlValIndex.ColumnInfo = "4,3,0,0,0,90,Columns:"
        Me.gridSmlValIndex.ExtendLastCol = True
        Me.gridSmlValIndex.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.gridSmlValIndex.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.gridSmlValIndex.Location = New System.Drawing.Point(268, 104)
        Me.gridSmlValIndex.Name = "gridSmlValIndex"
        Me.gridSmlValIndex.Rows.Count = 1
        Me.gridSmlValIndex.Rows.DefaultSize = 18
        Me.gridSmlValIndex.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridSmlValIndex.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.gridSmlValIndex.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
        Me.gridSmlValIndex.Size = New System.Drawing.Size(117, 141)
        Me.gridSmlValIndex.StyleInfo = resources.GetString("gridSmlValIndex.StyleInfo")
        Me.gridSmlValIndex.TabIndex = 4
        Me.gridSmlValIndex.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'lblBorder
        '
        Me.lblBorder.BackColor = System.Drawing.SystemColors.Control
        Me.lblBorder.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.lblBorder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBorder.Location = New System.Drawing.Point(8, 256)
        Me.lblBorder.Name = "lblBorder"
        Me.lblBorder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBorder.Size = New System.Drawing.Size(373, 17)
        Me.lblBorder.TabIndex = 5
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(529, 527)
        Me.Controls.Add(Me.cboSuperTopValIndex)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.picSplitter)
        Me.Controls.Add(Me.gridBigValIndex)
        Me.Controls.Add(Me.cboTopValIndex)
        Me.Controls.Add(Me.gridValList)
        Me.Controls.Add(Me.gridMdlValIndex)
        Me.Controls.Add(Me.gridSmlValIndex)
        Me.Controls.Add(Me.lblBorder)
        Me.Controls.Add(Me.mnuMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(-2, 54)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "代価管理"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        CType(Me.picSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridBigValIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridValList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gridValList.ResumeLayout(False)
        Me.gridValList.PerformLayout()
        CType(Me.gridMdlValIndex, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridSmlValIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ils As System.Windows.Forms.ImageList
#End Region 
End Class
