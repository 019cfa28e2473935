<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgExpCalcKiki
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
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
	Private components As System.ComponentModel.IContainer
	Private WithEvents fraSetubiMan As System.Windows.Forms.GroupBox
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents gridGijyutu As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents gridSetubiList As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents fraSetubi As System.Windows.Forms.GroupBox
	Private WithEvents gridGijyutuTotal As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents lblGijyutu As System.Windows.Forms.Label
	Private WithEvents fraGijyutu As System.Windows.Forms.GroupBox
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents imgList As System.Windows.Forms.ImageList
	Private WithEvents hlp As System.Windows.Forms.HelpProvider
	Friend WithEvents lblSetubiManExp As System.Windows.Forms.Label
	Friend WithEvents lblSetubiMan3 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiMan2 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiMan1 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiMan0 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiManUnit3 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiManUnit2 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiManUnit1 As System.Windows.Forms.Label
	Friend WithEvents lblSetubiManUnit0 As System.Windows.Forms.Label
	Friend WithEvents txtSetubiMan3 As System.Windows.Forms.TextBox
	Friend WithEvents txtSetubiMan2 As System.Windows.Forms.TextBox
	Friend WithEvents txtSetubiMan1 As System.Windows.Forms.TextBox
	Friend WithEvents txtSetubiMan0 As System.Windows.Forms.TextBox
	Friend WithEvents fraKiki As System.Windows.Forms.GroupBox
	Friend WithEvents fraKikiTantai As System.Windows.Forms.GroupBox
	Friend WithEvents lblKikiTantaiUnit As System.Windows.Forms.Label
	Friend WithEvents lblKikiTantai As System.Windows.Forms.Label
	Private WithEvents fraKikiHosei As System.Windows.Forms.GroupBox
	Private WithEvents gridKikiHosei As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents txtKikiTantai As System.Windows.Forms.TextBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgExpCalcKiki))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraGijyutu = New System.Windows.Forms.GroupBox
        Me.fraSetubiMan = New System.Windows.Forms.GroupBox
        Me.lblSetubiManUnit3 = New System.Windows.Forms.Label
        Me.lblSetubiManUnit2 = New System.Windows.Forms.Label
        Me.lblSetubiManUnit1 = New System.Windows.Forms.Label
        Me.lblSetubiManUnit0 = New System.Windows.Forms.Label
        Me.txtSetubiMan3 = New System.Windows.Forms.TextBox
        Me.txtSetubiMan2 = New System.Windows.Forms.TextBox
        Me.txtSetubiMan1 = New System.Windows.Forms.TextBox
        Me.txtSetubiMan0 = New System.Windows.Forms.TextBox
        Me.lblSetubiManExp = New System.Windows.Forms.Label
        Me.lblSetubiMan3 = New System.Windows.Forms.Label
        Me.lblSetubiMan2 = New System.Windows.Forms.Label
        Me.lblSetubiMan1 = New System.Windows.Forms.Label
        Me.lblSetubiMan0 = New System.Windows.Forms.Label
        Me.gridGijyutu = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fraSetubi = New System.Windows.Forms.GroupBox
        Me.gridSetubiList = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.gridGijyutuTotal = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblGijyutu = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.hlp = New System.Windows.Forms.HelpProvider
        Me.fraKiki = New System.Windows.Forms.GroupBox
        Me.fraKikiTantai = New System.Windows.Forms.GroupBox
        Me.txtKikiTantai = New System.Windows.Forms.TextBox
        Me.lblKikiTantaiUnit = New System.Windows.Forms.Label
        Me.lblKikiTantai = New System.Windows.Forms.Label
        Me.fraKikiHosei = New System.Windows.Forms.GroupBox
        Me.gridKikiHosei = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fraGijyutu.SuspendLayout()
        Me.fraSetubiMan.SuspendLayout()
        CType(Me.gridGijyutu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSetubi.SuspendLayout()
        CType(Me.gridSetubiList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridGijyutuTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraKiki.SuspendLayout()
        Me.fraKikiTantai.SuspendLayout()
        Me.fraKikiHosei.SuspendLayout()
        CType(Me.gridKikiHosei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraGijyutu
        '
        Me.fraGijyutu.BackColor = System.Drawing.SystemColors.Control
        Me.fraGijyutu.Controls.Add(Me.fraSetubiMan)
        Me.fraGijyutu.Controls.Add(Me.gridGijyutu)
        Me.fraGijyutu.Controls.Add(Me.fraSetubi)
        Me.fraGijyutu.Controls.Add(Me.gridGijyutuTotal)
        Me.fraGijyutu.Controls.Add(Me.lblGijyutu)
        Me.fraGijyutu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGijyutu.Location = New System.Drawing.Point(10, 12)
        Me.fraGijyutu.Name = "fraGijyutu"
        Me.fraGijyutu.Padding = New System.Windows.Forms.Padding(0)
        Me.fraGijyutu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGijyutu.Size = New System.Drawing.Size(536, 361)
        Me.fraGijyutu.TabIndex = 2
        Me.fraGijyutu.TabStop = False
        Me.fraGijyutu.Text = "技術者間接費の設定"
        '
        'fraSetubiMan
        '
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiManUnit3)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiManUnit2)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiManUnit1)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiManUnit0)
        Me.fraSetubiMan.Controls.Add(Me.txtSetubiMan3)
        Me.fraSetubiMan.Controls.Add(Me.txtSetubiMan2)
        Me.fraSetubiMan.Controls.Add(Me.txtSetubiMan1)
        Me.fraSetubiMan.Controls.Add(Me.txtSetubiMan0)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiManExp)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiMan3)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiMan2)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiMan1)
        Me.fraSetubiMan.Controls.Add(Me.lblSetubiMan0)
        Me.fraSetubiMan.Location = New System.Drawing.Point(243, 20)
        Me.fraSetubiMan.Name = "fraSetubiMan"
        Me.fraSetubiMan.Size = New System.Drawing.Size(280, 193)
        Me.fraSetubiMan.TabIndex = 10
        Me.fraSetubiMan.TabStop = False
        Me.fraSetubiMan.Text = "対象技術者等の設定"
        '
        'lblSetubiManUnit3
        '
        Me.lblSetubiManUnit3.AutoSize = True
        Me.lblSetubiManUnit3.Location = New System.Drawing.Point(232, 116)
        Me.lblSetubiManUnit3.Name = "lblSetubiManUnit3"
        Me.lblSetubiManUnit3.Size = New System.Drawing.Size(17, 12)
        Me.lblSetubiManUnit3.TabIndex = 12
        Me.lblSetubiManUnit3.Text = "人"
        '
        'lblSetubiManUnit2
        '
        Me.lblSetubiManUnit2.AutoSize = True
        Me.lblSetubiManUnit2.Location = New System.Drawing.Point(232, 88)
        Me.lblSetubiManUnit2.Name = "lblSetubiManUnit2"
        Me.lblSetubiManUnit2.Size = New System.Drawing.Size(17, 12)
        Me.lblSetubiManUnit2.TabIndex = 11
        Me.lblSetubiManUnit2.Text = "人"
        '
        'lblSetubiManUnit1
        '
        Me.lblSetubiManUnit1.AutoSize = True
        Me.lblSetubiManUnit1.Location = New System.Drawing.Point(232, 53)
        Me.lblSetubiManUnit1.Name = "lblSetubiManUnit1"
        Me.lblSetubiManUnit1.Size = New System.Drawing.Size(17, 12)
        Me.lblSetubiManUnit1.TabIndex = 10
        Me.lblSetubiManUnit1.Text = "人"
        '
        'lblSetubiManUnit0
        '
        Me.lblSetubiManUnit0.AutoSize = True
        Me.lblSetubiManUnit0.Location = New System.Drawing.Point(232, 28)
        Me.lblSetubiManUnit0.Name = "lblSetubiManUnit0"
        Me.lblSetubiManUnit0.Size = New System.Drawing.Size(17, 12)
        Me.lblSetubiManUnit0.TabIndex = 9
        Me.lblSetubiManUnit0.Text = "人"
        '
        'txtSetubiMan3
        '
        Me.txtSetubiMan3.Location = New System.Drawing.Point(164, 113)
        Me.txtSetubiMan3.Name = "txtSetubiMan3"
        Me.txtSetubiMan3.Size = New System.Drawing.Size(62, 19)
        Me.txtSetubiMan3.TabIndex = 8
        Me.txtSetubiMan3.Text = "0"
        '
        'txtSetubiMan2
        '
        Me.txtSetubiMan2.Location = New System.Drawing.Point(164, 85)
        Me.txtSetubiMan2.Name = "txtSetubiMan2"
        Me.txtSetubiMan2.Size = New System.Drawing.Size(62, 19)
        Me.txtSetubiMan2.TabIndex = 7
        Me.txtSetubiMan2.Text = "0"
        '
        'txtSetubiMan1
        '
        Me.txtSetubiMan1.Location = New System.Drawing.Point(164, 50)
        Me.txtSetubiMan1.Name = "txtSetubiMan1"
        Me.txtSetubiMan1.Size = New System.Drawing.Size(62, 19)
        Me.txtSetubiMan1.TabIndex = 6
        Me.txtSetubiMan1.Text = "0"
        '
        'txtSetubiMan0
        '
        Me.txtSetubiMan0.Location = New System.Drawing.Point(164, 25)
        Me.txtSetubiMan0.Name = "txtSetubiMan0"
        Me.txtSetubiMan0.Size = New System.Drawing.Size(62, 19)
        Me.txtSetubiMan0.TabIndex = 5
        Me.txtSetubiMan0.Text = "0"
        '
        'lblSetubiManExp
        '
        Me.lblSetubiManExp.AutoSize = True
        Me.lblSetubiManExp.Location = New System.Drawing.Point(21, 154)
        Me.lblSetubiManExp.Name = "lblSetubiManExp"
        Me.lblSetubiManExp.Size = New System.Drawing.Size(233, 12)
        Me.lblSetubiManExp.TabIndex = 4
        Me.lblSetubiManExp.Text = "※S.I.はシステムインテグレーションの略"
        '
        'lblSetubiMan3
        '
        Me.lblSetubiMan3.AutoSize = True
        Me.lblSetubiMan3.Location = New System.Drawing.Point(21, 116)
        Me.lblSetubiMan3.Name = "lblSetubiMan3"
        Me.lblSetubiMan3.Size = New System.Drawing.Size(137, 12)
        Me.lblSetubiMan3.TabIndex = 3
        Me.lblSetubiMan3.Text = "S.I.に要する技術員数："
        '
        'lblSetubiMan2
        '
        Me.lblSetubiMan2.AutoSize = True
        Me.lblSetubiMan2.Location = New System.Drawing.Point(21, 88)
        Me.lblSetubiMan2.Name = "lblSetubiMan2"
        Me.lblSetubiMan2.Size = New System.Drawing.Size(137, 12)
        Me.lblSetubiMan2.TabIndex = 2
        Me.lblSetubiMan2.Text = "S.I.に要する技術者数："
        '
        'lblSetubiMan1
        '
        Me.lblSetubiMan1.AutoSize = True
        Me.lblSetubiMan1.Location = New System.Drawing.Point(21, 53)
        Me.lblSetubiMan1.Name = "lblSetubiMan1"
        Me.lblSetubiMan1.Size = New System.Drawing.Size(137, 12)
        Me.lblSetubiMan1.TabIndex = 1
        Me.lblSetubiMan1.Text = "調整に要する技術員数："
        '
        'lblSetubiMan0
        '
        Me.lblSetubiMan0.AutoSize = True
        Me.lblSetubiMan0.Location = New System.Drawing.Point(21, 28)
        Me.lblSetubiMan0.Name = "lblSetubiMan0"
        Me.lblSetubiMan0.Size = New System.Drawing.Size(137, 12)
        Me.lblSetubiMan0.TabIndex = 0
        Me.lblSetubiMan0.Text = "調整に要する技術者数："
        '
        'gridGijyutu
        '
        Me.gridGijyutu.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridGijyutu.AllowEditing = False
        Me.gridGijyutu.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridGijyutu.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridGijyutu.ColumnInfo = "10,1,0,0,0,90,Columns:"
        Me.gridGijyutu.ExtendLastCol = True
        Me.gridGijyutu.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.gridGijyutu.Location = New System.Drawing.Point(243, 43)
        Me.gridGijyutu.Name = "gridGijyutu"
        Me.gridGijyutu.Rows.Count = 1
        Me.gridGijyutu.Rows.DefaultSize = 18
        Me.gridGijyutu.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridGijyutu.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.gridGijyutu.Size = New System.Drawing.Size(482, 253)
        Me.gridGijyutu.StyleInfo = resources.GetString("gridGijyutu.StyleInfo")
        Me.gridGijyutu.TabIndex = 7
        Me.gridGijyutu.Visible = False
        '
        'fraSetubi
        '
        Me.fraSetubi.BackColor = System.Drawing.SystemColors.Control
        Me.fraSetubi.Controls.Add(Me.gridSetubiList)
        Me.fraSetubi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSetubi.Location = New System.Drawing.Point(13, 20)
        Me.fraSetubi.Name = "fraSetubi"
        Me.fraSetubi.Padding = New System.Windows.Forms.Padding(0)
        Me.fraSetubi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSetubi.Size = New System.Drawing.Size(215, 323)
        Me.fraSetubi.TabIndex = 3
        Me.fraSetubi.TabStop = False
        Me.fraSetubi.Text = "設備等分類"
        '
        'gridSetubiList
        '
        Me.gridSetubiList.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridSetubiList.AllowEditing = False
        Me.gridSetubiList.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridSetubiList.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridSetubiList.BackColor = System.Drawing.SystemColors.Control
        Me.gridSetubiList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.gridSetubiList.ColumnInfo = "2,0,0,0,0,90,Columns:"
        Me.gridSetubiList.ExtendLastCol = True
        Me.gridSetubiList.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.gridSetubiList.Location = New System.Drawing.Point(14, 21)
        Me.gridSetubiList.Name = "gridSetubiList"
        Me.gridSetubiList.Rows.Count = 20
        Me.gridSetubiList.Rows.DefaultSize = 18
        Me.gridSetubiList.Rows.Fixed = 0
        Me.gridSetubiList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.gridSetubiList.Size = New System.Drawing.Size(189, 289)
        Me.gridSetubiList.StyleInfo = resources.GetString("gridSetubiList.StyleInfo")
        Me.gridSetubiList.TabIndex = 4
        '
        'gridGijyutuTotal
        '
        Me.gridGijyutuTotal.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridGijyutuTotal.AllowEditing = False
        Me.gridGijyutuTotal.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridGijyutuTotal.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridGijyutuTotal.ColumnInfo = "10,0,0,0,0,90,Columns:"
        Me.gridGijyutuTotal.ExtendLastCol = True
        Me.gridGijyutuTotal.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.gridGijyutuTotal.Location = New System.Drawing.Point(242, 306)
        Me.gridGijyutuTotal.Name = "gridGijyutuTotal"
        Me.gridGijyutuTotal.Rows.Count = 2
        Me.gridGijyutuTotal.Rows.DefaultSize = 18
        Me.gridGijyutuTotal.Rows.Fixed = 0
        Me.gridGijyutuTotal.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.gridGijyutuTotal.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.gridGijyutuTotal.Size = New System.Drawing.Size(482, 37)
        Me.gridGijyutuTotal.StyleInfo = resources.GetString("gridGijyutuTotal.StyleInfo")
        Me.gridGijyutuTotal.TabIndex = 9
        Me.gridGijyutuTotal.Visible = False
        '
        'lblGijyutu
        '
        Me.lblGijyutu.AutoSize = True
        Me.lblGijyutu.BackColor = System.Drawing.SystemColors.Control
        Me.lblGijyutu.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGijyutu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGijyutu.Location = New System.Drawing.Point(243, 25)
        Me.lblGijyutu.Name = "lblGijyutu"
        Me.lblGijyutu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGijyutu.Size = New System.Drawing.Size(197, 12)
        Me.lblGijyutu.TabIndex = 8
        Me.lblGijyutu.Text = "技術者間接費の対象代価表の選択："
        Me.lblGijyutu.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(566, 42)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(94, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = False
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(566, 12)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(94, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imgList.Images.SetKeyName(0, "")
        Me.imgList.Images.SetKeyName(1, "")
        Me.imgList.Images.SetKeyName(2, "")
        Me.imgList.Images.SetKeyName(3, "")
        '
        'fraKiki
        '
        Me.fraKiki.Controls.Add(Me.fraKikiTantai)
        Me.fraKiki.Controls.Add(Me.fraKikiHosei)
        Me.fraKiki.Location = New System.Drawing.Point(12, 379)
        Me.fraKiki.Name = "fraKiki"
        Me.fraKiki.Size = New System.Drawing.Size(534, 112)
        Me.fraKiki.TabIndex = 6
        Me.fraKiki.TabStop = False
        Me.fraKiki.Text = "機器管理費の設定"
        '
        'fraKikiTantai
        '
        Me.fraKikiTantai.Controls.Add(Me.txtKikiTantai)
        Me.fraKikiTantai.Controls.Add(Me.lblKikiTantaiUnit)
        Me.fraKikiTantai.Controls.Add(Me.lblKikiTantai)
        Me.fraKikiTantai.Location = New System.Drawing.Point(336, 18)
        Me.fraKikiTantai.Name = "fraKikiTantai"
        Me.fraKikiTantai.Size = New System.Drawing.Size(182, 82)
        Me.fraKikiTantai.TabIndex = 7
        Me.fraKikiTantai.TabStop = False
        Me.fraKikiTantai.Text = "機器単体費の設定"
        '
        'txtKikiTantai
        '
        Me.txtKikiTantai.Location = New System.Drawing.Point(32, 44)
        Me.txtKikiTantai.Name = "txtKikiTantai"
        Me.txtKikiTantai.Size = New System.Drawing.Size(115, 19)
        Me.txtKikiTantai.TabIndex = 7
        Me.txtKikiTantai.Text = "0"
        '
        'lblKikiTantaiUnit
        '
        Me.lblKikiTantaiUnit.AutoSize = True
        Me.lblKikiTantaiUnit.Location = New System.Drawing.Point(153, 47)
        Me.lblKikiTantaiUnit.Name = "lblKikiTantaiUnit"
        Me.lblKikiTantaiUnit.Size = New System.Drawing.Size(17, 12)
        Me.lblKikiTantaiUnit.TabIndex = 5
        Me.lblKikiTantaiUnit.Text = "円"
        '
        'lblKikiTantai
        '
        Me.lblKikiTantai.AutoSize = True
        Me.lblKikiTantai.Location = New System.Drawing.Point(17, 21)
        Me.lblKikiTantai.Name = "lblKikiTantai"
        Me.lblKikiTantai.Size = New System.Drawing.Size(113, 12)
        Me.lblKikiTantai.TabIndex = 4
        Me.lblKikiTantai.Text = "機器単体費の合計："
        '
        'fraKikiHosei
        '
        Me.fraKikiHosei.BackColor = System.Drawing.SystemColors.Control
        Me.fraKikiHosei.Controls.Add(Me.gridKikiHosei)
        Me.fraKikiHosei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraKikiHosei.Location = New System.Drawing.Point(11, 18)
        Me.fraKikiHosei.Name = "fraKikiHosei"
        Me.fraKikiHosei.Padding = New System.Windows.Forms.Padding(0)
        Me.fraKikiHosei.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraKikiHosei.Size = New System.Drawing.Size(308, 83)
        Me.fraKikiHosei.TabIndex = 6
        Me.fraKikiHosei.TabStop = False
        Me.fraKikiHosei.Text = "機器管理費の補正"
        '
        'gridKikiHosei
        '
        Me.gridKikiHosei.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.gridKikiHosei.AllowEditing = False
        Me.gridKikiHosei.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.gridKikiHosei.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.gridKikiHosei.BackColor = System.Drawing.SystemColors.Control
        Me.gridKikiHosei.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.gridKikiHosei.ColumnInfo = "2,0,0,0,0,90,Columns:"
        Me.gridKikiHosei.ExtendLastCol = True
        Me.gridKikiHosei.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.gridKikiHosei.Location = New System.Drawing.Point(14, 21)
        Me.gridKikiHosei.Name = "gridKikiHosei"
        Me.gridKikiHosei.Rows.Count = 20
        Me.gridKikiHosei.Rows.DefaultSize = 18
        Me.gridKikiHosei.Rows.Fixed = 0
        Me.gridKikiHosei.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.gridKikiHosei.Size = New System.Drawing.Size(283, 50)
        Me.gridKikiHosei.StyleInfo = resources.GetString("gridKikiHosei.StyleInfo")
        Me.gridKikiHosei.TabIndex = 6
        '
        'DlgExpCalcKiki
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(675, 518)
        Me.Controls.Add(Me.fraKiki)
        Me.Controls.Add(Me.fraGijyutu)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgExpCalcKiki"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.hlp.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "機器間接費の設定"
        Me.fraGijyutu.ResumeLayout(False)
        Me.fraGijyutu.PerformLayout()
        Me.fraSetubiMan.ResumeLayout(False)
        Me.fraSetubiMan.PerformLayout()
        CType(Me.gridGijyutu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSetubi.ResumeLayout(False)
        CType(Me.gridSetubiList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridGijyutuTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraKiki.ResumeLayout(False)
        Me.fraKikiTantai.ResumeLayout(False)
        Me.fraKikiTantai.PerformLayout()
        Me.fraKikiHosei.ResumeLayout(False)
        CType(Me.gridKikiHosei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
