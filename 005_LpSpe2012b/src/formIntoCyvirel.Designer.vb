<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formIntoCyvirel
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は dispose をオーバーライドしてコンポーネントリストをクリーンアップします。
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
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents picCyvirelSplit As System.Windows.Forms.PictureBox
	Private WithEvents gridCyvirelGroup1 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents gridCyvirelGroup2 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents gridCyvirelList As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents gridCyvirelGroup0 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents gridCyvirelGroup3 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents fra0 As System.Windows.Forms.Panel
	Private WithEvents tabPage0 As System.Windows.Forms.TabPage
	Private WithEvents optMade4 As System.Windows.Forms.RadioButton
	Private WithEvents optMade3 As System.Windows.Forms.RadioButton
	Private WithEvents optMade2 As System.Windows.Forms.RadioButton
	Private WithEvents optMade1 As System.Windows.Forms.RadioButton
	Private WithEvents optMade0 As System.Windows.Forms.RadioButton
	Private WithEvents fraMade As System.Windows.Forms.GroupBox
	Private WithEvents gridMade As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents fra1 As System.Windows.Forms.Panel
	Private WithEvents tabPage1 As System.Windows.Forms.TabPage
	Private WithEvents cboCase As System.Windows.Forms.ComboBox
	Private WithEvents cboFind1 As System.Windows.Forms.ComboBox
	Private WithEvents cmdFind1 As System.Windows.Forms.Button
	Private WithEvents cboFind0 As System.Windows.Forms.ComboBox
	Private WithEvents cmdFind0 As System.Windows.Forms.Button
	Private WithEvents gridFind As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents lblHelp As System.Windows.Forms.Label
	Private WithEvents fra2 As System.Windows.Forms.Panel
	Private WithEvents tabPage2 As System.Windows.Forms.TabPage
	Private WithEvents tabPage As System.Windows.Forms.TabControl
	Private WithEvents lblKenCode As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formIntoCyvirel))
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.tabPage = New System.Windows.Forms.TabControl
		Me.tabPage0 = New System.Windows.Forms.TabPage
		Me.fra0 = New System.Windows.Forms.Panel
		Me.picCyvirelSplit = New System.Windows.Forms.PictureBox
		Me.gridCyvirelGroup1 = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.gridCyvirelGroup2 = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.gridCyvirelList = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.gridCyvirelGroup0 = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.gridCyvirelGroup3 = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.tabPage1 = New System.Windows.Forms.TabPage
		Me.fra1 = New System.Windows.Forms.Panel
		Me.fraMade = New System.Windows.Forms.GroupBox
		Me.optMade4 = New System.Windows.Forms.RadioButton
		Me.optMade3 = New System.Windows.Forms.RadioButton
		Me.optMade2 = New System.Windows.Forms.RadioButton
		Me.optMade1 = New System.Windows.Forms.RadioButton
		Me.optMade0 = New System.Windows.Forms.RadioButton
		Me.gridMade = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.tabPage2 = New System.Windows.Forms.TabPage
		Me.fra2 = New System.Windows.Forms.Panel
		Me.cboCase = New System.Windows.Forms.ComboBox
		Me.cboFind1 = New System.Windows.Forms.ComboBox
		Me.cmdFind1 = New System.Windows.Forms.Button
		Me.cboFind0 = New System.Windows.Forms.ComboBox
		Me.cmdFind0 = New System.Windows.Forms.Button
		Me.gridFind = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.lblHelp = New System.Windows.Forms.Label
		Me.lblKenCode = New System.Windows.Forms.Label
		Me.tabPage.SuspendLayout()
		Me.tabPage0.SuspendLayout()
		Me.fra0.SuspendLayout()
		CType(Me.picCyvirelSplit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridCyvirelGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridCyvirelGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridCyvirelList, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridCyvirelGroup0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gridCyvirelGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabPage1.SuspendLayout()
		Me.fra1.SuspendLayout()
		Me.fraMade.SuspendLayout()
		CType(Me.gridMade, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tabPage2.SuspendLayout()
		Me.fra2.SuspendLayout()
		CType(Me.gridFind, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(284, 380)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 25)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(372, 380)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "キャンセル"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'tabPage
		'
		Me.tabPage.Controls.Add(Me.tabPage0)
		Me.tabPage.Controls.Add(Me.tabPage2)
		Me.tabPage.Controls.Add(Me.tabPage1)
		Me.tabPage.ItemSize = New System.Drawing.Size(60, 16)
		Me.tabPage.Location = New System.Drawing.Point(-3, 0)
		Me.tabPage.Name = "tabPage"
		Me.tabPage.SelectedIndex = 0
		Me.tabPage.Size = New System.Drawing.Size(477, 365)
		Me.tabPage.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
		Me.tabPage.TabIndex = 2
		'
		'tabPage0
		'
		Me.tabPage0.Controls.Add(Me.fra0)
		Me.tabPage0.Location = New System.Drawing.Point(4, 20)
		Me.tabPage0.Name = "tabPage0"
		Me.tabPage0.Size = New System.Drawing.Size(469, 341)
		Me.tabPage0.TabIndex = 0
		Me.tabPage0.Tag = "CYVIREL"
		Me.tabPage0.Text = " 単価 "
		Me.tabPage0.UseVisualStyleBackColor = True
		'
		'fra0
		'
		Me.fra0.BackColor = System.Drawing.SystemColors.Control
		Me.fra0.Controls.Add(Me.picCyvirelSplit)
		Me.fra0.Controls.Add(Me.gridCyvirelGroup1)
		Me.fra0.Controls.Add(Me.gridCyvirelGroup2)
		Me.fra0.Controls.Add(Me.gridCyvirelList)
		Me.fra0.Controls.Add(Me.gridCyvirelGroup0)
		Me.fra0.Controls.Add(Me.gridCyvirelGroup3)
		Me.fra0.Cursor = System.Windows.Forms.Cursors.Default
		Me.fra0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fra0.Location = New System.Drawing.Point(12, 40)
		Me.fra0.Name = "fra0"
		Me.fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fra0.Size = New System.Drawing.Size(413, 309)
		Me.fra0.TabIndex = 3
		'
		'picCyvirelSplit
		'
		Me.picCyvirelSplit.BackColor = System.Drawing.SystemColors.Control
		Me.picCyvirelSplit.Cursor = System.Windows.Forms.Cursors.SizeNS
		Me.picCyvirelSplit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picCyvirelSplit.Location = New System.Drawing.Point(24, 60)
		Me.picCyvirelSplit.Name = "picCyvirelSplit"
		Me.picCyvirelSplit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picCyvirelSplit.Size = New System.Drawing.Size(241, 5)
		Me.picCyvirelSplit.TabIndex = 8
		Me.picCyvirelSplit.TabStop = False
		'
		'gridCyvirelGroup1
		'
		Me.gridCyvirelGroup1.AllowEditing = False
		Me.gridCyvirelGroup1.ColumnInfo = "2,1,0,0,0,90,Columns:"
		Me.gridCyvirelGroup1.ExtendLastCol = True
		Me.gridCyvirelGroup1.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridCyvirelGroup1.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
		Me.gridCyvirelGroup1.Location = New System.Drawing.Point(80, 4)
		Me.gridCyvirelGroup1.Name = "gridCyvirelGroup1"
		Me.gridCyvirelGroup1.Rows.Count = 1
		Me.gridCyvirelGroup1.Rows.DefaultSize = 18
		Me.gridCyvirelGroup1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.gridCyvirelGroup1.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridCyvirelGroup1.Size = New System.Drawing.Size(57, 125)
		Me.gridCyvirelGroup1.TabIndex = 5
		'
		'gridCyvirelGroup2
		'
		Me.gridCyvirelGroup2.AllowEditing = False
		Me.gridCyvirelGroup2.ColumnInfo = "2,1,0,0,0,90,Columns:"
		Me.gridCyvirelGroup2.ExtendLastCol = True
		Me.gridCyvirelGroup2.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridCyvirelGroup2.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
		Me.gridCyvirelGroup2.Location = New System.Drawing.Point(144, 4)
		Me.gridCyvirelGroup2.Name = "gridCyvirelGroup2"
		Me.gridCyvirelGroup2.Rows.Count = 1
		Me.gridCyvirelGroup2.Rows.DefaultSize = 18
		Me.gridCyvirelGroup2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.gridCyvirelGroup2.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridCyvirelGroup2.Size = New System.Drawing.Size(85, 125)
		Me.gridCyvirelGroup2.TabIndex = 6
		'
		'gridCyvirelList
		'
		Me.gridCyvirelList.AllowEditing = False
		Me.gridCyvirelList.ColumnInfo = "5,0,0,2,266,90,Columns:"
		Me.gridCyvirelList.ExtendLastCol = True
		Me.gridCyvirelList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridCyvirelList.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
		Me.gridCyvirelList.Location = New System.Drawing.Point(0, 140)
		Me.gridCyvirelList.Name = "gridCyvirelList"
		Me.gridCyvirelList.Rows.Count = 1
		Me.gridCyvirelList.Rows.DefaultSize = 18
		Me.gridCyvirelList.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridCyvirelList.Size = New System.Drawing.Size(385, 157)
		Me.gridCyvirelList.TabIndex = 9
		'
		'gridCyvirelGroup0
		'
		Me.gridCyvirelGroup0.AllowEditing = False
		Me.gridCyvirelGroup0.ColumnInfo = "2,1,0,0,0,90,Columns:"
		Me.gridCyvirelGroup0.ExtendLastCol = True
		Me.gridCyvirelGroup0.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridCyvirelGroup0.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
		Me.gridCyvirelGroup0.Location = New System.Drawing.Point(8, 0)
		Me.gridCyvirelGroup0.Name = "gridCyvirelGroup0"
		Me.gridCyvirelGroup0.Rows.Count = 1
		Me.gridCyvirelGroup0.Rows.DefaultSize = 18
		Me.gridCyvirelGroup0.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridCyvirelGroup0.Size = New System.Drawing.Size(65, 125)
		Me.gridCyvirelGroup0.TabIndex = 4
		'
		'gridCyvirelGroup3
		'
		Me.gridCyvirelGroup3.AllowEditing = False
		Me.gridCyvirelGroup3.ColumnInfo = "4,3,0,0,0,90,Columns:"
		Me.gridCyvirelGroup3.ExtendLastCol = True
		Me.gridCyvirelGroup3.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridCyvirelGroup3.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
		Me.gridCyvirelGroup3.Location = New System.Drawing.Point(232, 4)
		Me.gridCyvirelGroup3.Name = "gridCyvirelGroup3"
		Me.gridCyvirelGroup3.Rows.Count = 1
		Me.gridCyvirelGroup3.Rows.DefaultSize = 18
		Me.gridCyvirelGroup3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.gridCyvirelGroup3.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridCyvirelGroup3.Size = New System.Drawing.Size(85, 125)
		Me.gridCyvirelGroup3.TabIndex = 7
		'
		'tabPage1
		'
		Me.tabPage1.Controls.Add(Me.fra1)
		Me.tabPage1.Location = New System.Drawing.Point(4, 20)
		Me.tabPage1.Name = "tabPage1"
		Me.tabPage1.Size = New System.Drawing.Size(469, 341)
		Me.tabPage1.TabIndex = 1
		Me.tabPage1.Tag = "MADE"
		Me.tabPage1.Text = " 作成済 "
		Me.tabPage1.UseVisualStyleBackColor = True
		'
		'fra1
		'
		Me.fra1.BackColor = System.Drawing.SystemColors.Control
		Me.fra1.Controls.Add(Me.fraMade)
		Me.fra1.Controls.Add(Me.gridMade)
		Me.fra1.Cursor = System.Windows.Forms.Cursors.Default
		Me.fra1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fra1.Location = New System.Drawing.Point(12, 32)
		Me.fra1.Name = "fra1"
		Me.fra1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fra1.Size = New System.Drawing.Size(389, 293)
		Me.fra1.TabIndex = 10
		Me.fra1.Visible = False
		'
		'fraMade
		'
		Me.fraMade.BackColor = System.Drawing.SystemColors.Control
		Me.fraMade.Controls.Add(Me.optMade4)
		Me.fraMade.Controls.Add(Me.optMade3)
		Me.fraMade.Controls.Add(Me.optMade2)
		Me.fraMade.Controls.Add(Me.optMade1)
		Me.fraMade.Controls.Add(Me.optMade0)
		Me.fraMade.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMade.Location = New System.Drawing.Point(0, 0)
		Me.fraMade.Name = "fraMade"
		Me.fraMade.Padding = New System.Windows.Forms.Padding(0)
		Me.fraMade.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMade.Size = New System.Drawing.Size(377, 73)
		Me.fraMade.TabIndex = 20
		Me.fraMade.TabStop = False
		Me.fraMade.Text = "単価区分"
		'
		'optMade4
		'
		Me.optMade4.AutoSize = True
		Me.optMade4.BackColor = System.Drawing.SystemColors.Control
		Me.optMade4.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMade4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMade4.Location = New System.Drawing.Point(88, 44)
		Me.optMade4.Name = "optMade4"
		Me.optMade4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMade4.Size = New System.Drawing.Size(59, 16)
		Me.optMade4.TabIndex = 25
		Me.optMade4.TabStop = True
		Me.optMade4.Text = "手入力"
		Me.optMade4.UseVisualStyleBackColor = False
		'
		'optMade3
		'
		Me.optMade3.AutoSize = True
		Me.optMade3.BackColor = System.Drawing.SystemColors.Control
		Me.optMade3.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMade3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMade3.Location = New System.Drawing.Point(0, 44)
		Me.optMade3.Name = "optMade3"
		Me.optMade3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMade3.Size = New System.Drawing.Size(71, 16)
		Me.optMade3.TabIndex = 24
		Me.optMade3.TabStop = True
		Me.optMade3.Text = "市場単価"
		Me.optMade3.UseVisualStyleBackColor = False
		'
		'optMade2
		'
		Me.optMade2.AutoSize = True
		Me.optMade2.BackColor = System.Drawing.SystemColors.Control
		Me.optMade2.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMade2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMade2.Location = New System.Drawing.Point(204, 24)
		Me.optMade2.Name = "optMade2"
		Me.optMade2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMade2.Size = New System.Drawing.Size(47, 16)
		Me.optMade2.TabIndex = 23
		Me.optMade2.TabStop = True
		Me.optMade2.Text = "資材"
		Me.optMade2.UseVisualStyleBackColor = False
		'
		'optMade1
		'
		Me.optMade1.AutoSize = True
		Me.optMade1.BackColor = System.Drawing.SystemColors.Control
		Me.optMade1.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMade1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMade1.Location = New System.Drawing.Point(88, 24)
		Me.optMade1.Name = "optMade1"
		Me.optMade1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMade1.Size = New System.Drawing.Size(79, 16)
		Me.optMade1.TabIndex = 22
		Me.optMade1.TabStop = True
		Me.optMade1.Text = "機械・リース"
		Me.optMade1.UseVisualStyleBackColor = False
		'
		'optMade0
		'
		Me.optMade0.AutoSize = True
		Me.optMade0.BackColor = System.Drawing.SystemColors.Control
		Me.optMade0.Cursor = System.Windows.Forms.Cursors.Default
		Me.optMade0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optMade0.Location = New System.Drawing.Point(0, 24)
		Me.optMade0.Name = "optMade0"
		Me.optMade0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optMade0.Size = New System.Drawing.Size(47, 16)
		Me.optMade0.TabIndex = 21
		Me.optMade0.TabStop = True
		Me.optMade0.Text = "労務"
		Me.optMade0.UseVisualStyleBackColor = False
		'
		'gridMade
		'
		Me.gridMade.AllowEditing = False
		Me.gridMade.ColumnInfo = "5,1,0,0,0,90,Columns:"
		Me.gridMade.ExtendLastCol = True
		Me.gridMade.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridMade.Location = New System.Drawing.Point(44, 104)
		Me.gridMade.Name = "gridMade"
		Me.gridMade.Rows.Count = 1
		Me.gridMade.Rows.DefaultSize = 18
		Me.gridMade.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridMade.Size = New System.Drawing.Size(273, 189)
		Me.gridMade.TabIndex = 11
		'
		'tabPage2
		'
		Me.tabPage2.Controls.Add(Me.fra2)
		Me.tabPage2.Location = New System.Drawing.Point(4, 20)
		Me.tabPage2.Name = "tabPage2"
		Me.tabPage2.Size = New System.Drawing.Size(469, 341)
		Me.tabPage2.TabIndex = 2
		Me.tabPage2.Tag = "FIND"
		Me.tabPage2.Text = " 検索 "
		Me.tabPage2.UseVisualStyleBackColor = True
		'
		'fra2
		'
		Me.fra2.BackColor = System.Drawing.SystemColors.Control
		Me.fra2.Controls.Add(Me.cboCase)
		Me.fra2.Controls.Add(Me.cboFind1)
		Me.fra2.Controls.Add(Me.cmdFind1)
		Me.fra2.Controls.Add(Me.cboFind0)
		Me.fra2.Controls.Add(Me.cmdFind0)
		Me.fra2.Controls.Add(Me.gridFind)
		Me.fra2.Controls.Add(Me.lblHelp)
		Me.fra2.Cursor = System.Windows.Forms.Cursors.Default
		Me.fra2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fra2.Location = New System.Drawing.Point(36, 60)
		Me.fra2.Name = "fra2"
		Me.fra2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fra2.Size = New System.Drawing.Size(349, 249)
		Me.fra2.TabIndex = 12
		Me.fra2.Visible = False
		'
		'cboCase
		'
		Me.cboCase.BackColor = System.Drawing.SystemColors.Window
		Me.cboCase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboCase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboCase.ImeMode = System.Windows.Forms.ImeMode.Hiragana
		Me.cboCase.Location = New System.Drawing.Point(104, 8)
		Me.cboCase.Name = "cboCase"
		Me.cboCase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCase.Size = New System.Drawing.Size(57, 20)
		Me.cboCase.TabIndex = 14
		'
		'cboFind1
		'
		Me.cboFind1.BackColor = System.Drawing.SystemColors.Window
		Me.cboFind1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboFind1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboFind1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
		Me.cboFind1.Location = New System.Drawing.Point(168, 8)
		Me.cboFind1.Name = "cboFind1"
		Me.cboFind1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboFind1.Size = New System.Drawing.Size(69, 20)
		Me.cboFind1.TabIndex = 15
		'
		'cmdFind1
		'
		Me.cmdFind1.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFind1.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFind1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFind1.Location = New System.Drawing.Point(260, 52)
		Me.cmdFind1.Name = "cmdFind1"
		Me.cmdFind1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFind1.Size = New System.Drawing.Size(77, 25)
		Me.cmdFind1.TabIndex = 17
		Me.cmdFind1.Text = "停止(&S)"
		Me.cmdFind1.UseVisualStyleBackColor = False
		Me.cmdFind1.Visible = False
		'
		'cboFind0
		'
		Me.cboFind0.BackColor = System.Drawing.SystemColors.Window
		Me.cboFind0.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboFind0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboFind0.ImeMode = System.Windows.Forms.ImeMode.Hiragana
		Me.cboFind0.Location = New System.Drawing.Point(0, 8)
		Me.cboFind0.Name = "cboFind0"
		Me.cboFind0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboFind0.Size = New System.Drawing.Size(101, 20)
		Me.cboFind0.TabIndex = 13
		'
		'cmdFind0
		'
		Me.cmdFind0.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFind0.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFind0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFind0.Location = New System.Drawing.Point(260, 16)
		Me.cmdFind0.Name = "cmdFind0"
		Me.cmdFind0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFind0.Size = New System.Drawing.Size(77, 25)
		Me.cmdFind0.TabIndex = 16
		Me.cmdFind0.Text = "検索開始(&F)"
		Me.cmdFind0.UseVisualStyleBackColor = False
		'
		'gridFind
		'
		Me.gridFind.AllowEditing = False
		Me.gridFind.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
		Me.gridFind.ColumnInfo = "6,1,0,0,0,90,Columns:"
		Me.gridFind.ExtendLastCol = True
		Me.gridFind.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
		Me.gridFind.Location = New System.Drawing.Point(0, 44)
		Me.gridFind.Name = "gridFind"
		Me.gridFind.Rows.Count = 1
		Me.gridFind.Rows.DefaultSize = 18
		Me.gridFind.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
		Me.gridFind.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
		Me.gridFind.Size = New System.Drawing.Size(229, 193)
		Me.gridFind.TabIndex = 18
		'
		'lblHelp
		'
		Me.lblHelp.BackColor = System.Drawing.SystemColors.Control
		Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHelp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblHelp.Location = New System.Drawing.Point(24, 212)
		Me.lblHelp.Name = "lblHelp"
		Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHelp.Size = New System.Drawing.Size(457, 13)
		Me.lblHelp.TabIndex = 19
		'
		'lblKenCode
		'
		Me.lblKenCode.BackColor = System.Drawing.Color.Transparent
		Me.lblKenCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblKenCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblKenCode.Location = New System.Drawing.Point(8, 388)
		Me.lblKenCode.Name = "lblKenCode"
		Me.lblKenCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblKenCode.Size = New System.Drawing.Size(269, 17)
		Me.lblKenCode.TabIndex = 26
		Me.lblKenCode.Text = "$"
		'
		'formIntoCyvirel
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(486, 412)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.tabPage)
		Me.Controls.Add(Me.lblKenCode)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 33)
		Me.MinimizeBox = False
		Me.Name = "formIntoCyvirel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "単価の組込"
		Me.TopMost = True
		Me.tabPage.ResumeLayout(False)
		Me.tabPage0.ResumeLayout(False)
		Me.fra0.ResumeLayout(False)
		CType(Me.picCyvirelSplit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridCyvirelGroup1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridCyvirelGroup2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridCyvirelList, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridCyvirelGroup0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gridCyvirelGroup3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tabPage1.ResumeLayout(False)
		Me.fra1.ResumeLayout(False)
		Me.fraMade.ResumeLayout(False)
		Me.fraMade.PerformLayout()
		CType(Me.gridMade, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tabPage2.ResumeLayout(False)
		Me.fra2.ResumeLayout(False)
		CType(Me.gridFind, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
