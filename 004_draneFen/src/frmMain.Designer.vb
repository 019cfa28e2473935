Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
    Private components As IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFilePrinter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLineAdd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLineEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLineDel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEditLineCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLineCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLinePut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEditCopyOtherIndex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditMoveOtherIndex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditUniform As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditPriceName As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBar5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEditImport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditRowNumber As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpVersion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Public WithEvents ils As System.Windows.Forms.ImageList
    Public WithEvents tlbButtonSave As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbButtonPrint As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tlbButtonAdd As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbButtonEdit As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbButtonDel As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tlbButtonFind As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tlbButtonUniform As System.Windows.Forms.ToolStripButton
    Public WithEvents tlbButtonImport As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button12 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tlb As System.Windows.Forms.ToolStrip
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFilePrinter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLineAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLineEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLineDel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditLineCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLineCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditLinePut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditCopyOtherIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditMoveOtherIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUniform = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditPriceName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBar5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditRowNumber = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.ils = New System.Windows.Forms.ImageList(Me.components)
        Me.tlb = New System.Windows.Forms.ToolStrip
        Me.tlbButtonSave = New System.Windows.Forms.ToolStripButton
        Me.tlbButtonPrint = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button3 = New System.Windows.Forms.ToolStripSeparator
        Me.tlbButtonAdd = New System.Windows.Forms.ToolStripButton
        Me.tlbButtonEdit = New System.Windows.Forms.ToolStripButton
        Me.tlbButtonDel = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button7 = New System.Windows.Forms.ToolStripSeparator
        Me.tlbButtonFind = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button9 = New System.Windows.Forms.ToolStripSeparator
        Me.tlbButtonUniform = New System.Windows.Forms.ToolStripButton
        Me.tlbButtonImport = New System.Windows.Forms.ToolStripButton
        Me._tlb_Button12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMain.SuspendLayout()
        Me.tlb.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(792, 26)
        Me.mnuMain.TabIndex = 1
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileSave, Me.mnuBar1, Me.mnuFilePrint, Me.mnuFilePrinter, Me.mnuBar2, Me.mnuFileClose})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileOpen.Text = "開く(&O)..."
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileSave.Text = "保存(&S)"
        '
        'mnuBar1
        '
        Me.mnuBar1.Name = "mnuBar1"
        Me.mnuBar1.Size = New System.Drawing.Size(188, 6)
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
        'mnuBar2
        '
        Me.mnuBar2.Name = "mnuBar2"
        Me.mnuBar2.Size = New System.Drawing.Size(188, 6)
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileClose.Text = "終了(Q)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditLineAdd, Me.mnuEditLineEdit, Me.mnuEditLineDel, Me.mnuBar3, Me.mnuEditLineCut, Me.mnuEditLineCopy, Me.mnuEditLinePut, Me.mnuBar4, Me.mnuEditCopyOtherIndex, Me.mnuEditMoveOtherIndex, Me.mnuBar6, Me.mnuEditFind, Me.mnuEditUniform, Me.mnuEditPriceName, Me.mnuBar5, Me.mnuEditImport, Me.mnuEditRowNumber})
        Me.mnuEdit.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 22)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuEditLineAdd
        '
        Me.mnuEditLineAdd.Name = "mnuEditLineAdd"
        Me.mnuEditLineAdd.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditLineAdd.Text = "単価の追加(&A)..."
        '
        'mnuEditLineEdit
        '
        Me.mnuEditLineEdit.Name = "mnuEditLineEdit"
        Me.mnuEditLineEdit.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditLineEdit.Text = "単価の編集(&E)..."
        '
        'mnuEditLineDel
        '
        Me.mnuEditLineDel.Name = "mnuEditLineDel"
        Me.mnuEditLineDel.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditLineDel.Text = "単価の削除(&D)..."
        '
        'mnuBar3
        '
        Me.mnuBar3.Name = "mnuBar3"
        Me.mnuBar3.Size = New System.Drawing.Size(253, 6)
        '
        'mnuEditLineCut
        '
        Me.mnuEditLineCut.Name = "mnuEditLineCut"
        Me.mnuEditLineCut.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditLineCut.Text = "行切り取り(&T)"
        '
        'mnuEditLineCopy
        '
        Me.mnuEditLineCopy.Name = "mnuEditLineCopy"
        Me.mnuEditLineCopy.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditLineCopy.Text = "行コピー(&C)"
        '
        'mnuEditLinePut
        '
        Me.mnuEditLinePut.Enabled = False
        Me.mnuEditLinePut.Name = "mnuEditLinePut"
        Me.mnuEditLinePut.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditLinePut.Text = "行貼り付け(&P)"
        '
        'mnuBar4
        '
        Me.mnuBar4.Name = "mnuBar4"
        Me.mnuBar4.Size = New System.Drawing.Size(253, 6)
        '
        'mnuEditCopyOtherIndex
        '
        Me.mnuEditCopyOtherIndex.Name = "mnuEditCopyOtherIndex"
        Me.mnuEditCopyOtherIndex.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditCopyOtherIndex.Text = "別目次に単価データの複製を作成"
        '
        'mnuEditMoveOtherIndex
        '
        Me.mnuEditMoveOtherIndex.Name = "mnuEditMoveOtherIndex"
        Me.mnuEditMoveOtherIndex.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditMoveOtherIndex.Text = "別目次に単価データを移動"
        '
        'mnuBar6
        '
        Me.mnuBar6.Name = "mnuBar6"
        Me.mnuBar6.Size = New System.Drawing.Size(253, 6)
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditFind.Text = "検索(&F)..."
        '
        'mnuEditUniform
        '
        Me.mnuEditUniform.Name = "mnuEditUniform"
        Me.mnuEditUniform.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditUniform.Text = "単価コピー(&R)..."
        '
        'mnuEditPriceName
        '
        Me.mnuEditPriceName.Name = "mnuEditPriceName"
        Me.mnuEditPriceName.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditPriceName.Text = "単価種類の名称(&N)..."
        '
        'mnuBar5
        '
        Me.mnuBar5.Name = "mnuBar5"
        Me.mnuBar5.Size = New System.Drawing.Size(253, 6)
        '
        'mnuEditImport
        '
        Me.mnuEditImport.Name = "mnuEditImport"
        Me.mnuEditImport.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditImport.Text = "外部単価(&G)..."
        '
        'mnuEditRowNumber
        '
        Me.mnuEditRowNumber.Name = "mnuEditRowNumber"
        Me.mnuEditRowNumber.Size = New System.Drawing.Size(256, 22)
        Me.mnuEditRowNumber.Text = "並順一括設定..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpVersion})
        Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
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
        'ils
        '
        Me.ils.ImageStream = CType(resources.GetObject("ils.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ils.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ils.Images.SetKeyName(0, "")
        Me.ils.Images.SetKeyName(1, "")
        Me.ils.Images.SetKeyName(2, "")
        Me.ils.Images.SetKeyName(3, "")
        Me.ils.Images.SetKeyName(4, "")
        Me.ils.Images.SetKeyName(5, "")
        Me.ils.Images.SetKeyName(6, "")
        Me.ils.Images.SetKeyName(7, "")
        Me.ils.Images.SetKeyName(8, "Drag")
        Me.ils.Images.SetKeyName(9, "Drag2")
        Me.ils.Images.SetKeyName(10, "Mouse")
        Me.ils.Images.SetKeyName(11, "")
        '
        'tlb
        '
        Me.tlb.CanOverflow = False
        Me.tlb.ImageList = Me.ils
        Me.tlb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlbButtonSave, Me.tlbButtonPrint, Me._tlb_Button3, Me.tlbButtonAdd, Me.tlbButtonEdit, Me.tlbButtonDel, Me._tlb_Button7, Me.tlbButtonFind, Me._tlb_Button9, Me.tlbButtonUniform, Me.tlbButtonImport, Me._tlb_Button12})
        Me.tlb.Location = New System.Drawing.Point(0, 26)
        Me.tlb.Name = "tlb"
        Me.tlb.Size = New System.Drawing.Size(792, 57)
        Me.tlb.TabIndex = 0
        '
        'tlbButtonSave
        '
        Me.tlbButtonSave.AccessibleName = "SAVE"
        Me.tlbButtonSave.AutoSize = False
        Me.tlbButtonSave.ImageIndex = 0
        Me.tlbButtonSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonSave.Name = "tlbButtonSave"
        Me.tlbButtonSave.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonSave.Tag = "SAVE"
        Me.tlbButtonSave.Text = "保存"
        Me.tlbButtonSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tlbButtonPrint
        '
        Me.tlbButtonPrint.AccessibleName = "PRINT"
        Me.tlbButtonPrint.AutoSize = False
        Me.tlbButtonPrint.Image = CType(resources.GetObject("tlbButtonPrint.Image"), System.Drawing.Image)
        Me.tlbButtonPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonPrint.Name = "tlbButtonPrint"
        Me.tlbButtonPrint.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonPrint.Tag = "PRINT"
        Me.tlbButtonPrint.Text = "印刷"
        Me.tlbButtonPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button3
        '
        Me._tlb_Button3.Name = "_tlb_Button3"
        Me._tlb_Button3.Size = New System.Drawing.Size(6, 57)
        '
        'tlbButtonAdd
        '
        Me.tlbButtonAdd.AccessibleName = "ADD"
        Me.tlbButtonAdd.AutoSize = False
        Me.tlbButtonAdd.ImageIndex = 2
        Me.tlbButtonAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonAdd.Name = "tlbButtonAdd"
        Me.tlbButtonAdd.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonAdd.Tag = "ADD"
        Me.tlbButtonAdd.Text = "追加"
        Me.tlbButtonAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tlbButtonEdit
        '
        Me.tlbButtonEdit.AccessibleName = "EDIT"
        Me.tlbButtonEdit.AutoSize = False
        Me.tlbButtonEdit.ImageIndex = 3
        Me.tlbButtonEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonEdit.Name = "tlbButtonEdit"
        Me.tlbButtonEdit.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonEdit.Tag = "EDIT"
        Me.tlbButtonEdit.Text = "編集"
        Me.tlbButtonEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tlbButtonDel
        '
        Me.tlbButtonDel.AccessibleName = "DEL"
        Me.tlbButtonDel.AutoSize = False
        Me.tlbButtonDel.ImageIndex = 4
        Me.tlbButtonDel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonDel.Name = "tlbButtonDel"
        Me.tlbButtonDel.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonDel.Tag = "DEL"
        Me.tlbButtonDel.Text = "削除"
        Me.tlbButtonDel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button7
        '
        Me._tlb_Button7.Name = "_tlb_Button7"
        Me._tlb_Button7.Size = New System.Drawing.Size(6, 57)
        '
        'tlbButtonFind
        '
        Me.tlbButtonFind.AccessibleName = "FIND"
        Me.tlbButtonFind.AutoSize = False
        Me.tlbButtonFind.ImageIndex = 5
        Me.tlbButtonFind.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonFind.Name = "tlbButtonFind"
        Me.tlbButtonFind.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonFind.Tag = "FIND"
        Me.tlbButtonFind.Text = "検索"
        Me.tlbButtonFind.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button9
        '
        Me._tlb_Button9.Name = "_tlb_Button9"
        Me._tlb_Button9.Size = New System.Drawing.Size(6, 57)
        '
        'tlbButtonUniform
        '
        Me.tlbButtonUniform.AccessibleName = "Uniform"
        Me.tlbButtonUniform.AutoSize = False
        Me.tlbButtonUniform.ImageIndex = 6
        Me.tlbButtonUniform.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonUniform.Name = "tlbButtonUniform"
        Me.tlbButtonUniform.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonUniform.Tag = "UNIFORM"
        Me.tlbButtonUniform.Text = "単価コピー"
        Me.tlbButtonUniform.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tlbButtonImport
        '
        Me.tlbButtonImport.AccessibleName = "IMPORT"
        Me.tlbButtonImport.AutoSize = False
        Me.tlbButtonImport.ImageIndex = 7
        Me.tlbButtonImport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbButtonImport.Name = "tlbButtonImport"
        Me.tlbButtonImport.Size = New System.Drawing.Size(65, 54)
        Me.tlbButtonImport.Tag = "IMPORT"
        Me.tlbButtonImport.Text = "外部単価"
        Me.tlbButtonImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        '_tlb_Button12
        '
        Me._tlb_Button12.Name = "_tlb_Button12"
        Me._tlb_Button12.Size = New System.Drawing.Size(6, 57)
        '
        'frmMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(792, 544)
        Me.Controls.Add(Me.tlb)
        Me.Controls.Add(Me.mnuMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(4, 42)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tlb.ResumeLayout(False)
        Me.tlb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
