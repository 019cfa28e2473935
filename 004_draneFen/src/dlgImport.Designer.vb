<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgImport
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
	Private components As System.ComponentModel.IContainer
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents _cbo_9 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_8 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_7 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_6 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_5 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_4 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_3 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_2 As System.Windows.Forms.ComboBox
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents cmdReference As System.Windows.Forms.Button
	Private WithEvents _cbo_1 As System.Windows.Forms.ComboBox
	Private WithEvents _cbo_0 As System.Windows.Forms.ComboBox
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents lblInfo As System.Windows.Forms.Label
	Private WithEvents _lblTiku_9 As System.Windows.Forms.Label
	Private WithEvents _lbl_11 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_8 As System.Windows.Forms.Label
	Private WithEvents _lbl_10 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_7 As System.Windows.Forms.Label
	Private WithEvents _lbl_9 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_6 As System.Windows.Forms.Label
	Private WithEvents _lbl_8 As System.Windows.Forms.Label
	Private WithEvents _lbl_7 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_5 As System.Windows.Forms.Label
	Private WithEvents _lbl_6 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_4 As System.Windows.Forms.Label
	Private WithEvents _lbl_5 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_3 As System.Windows.Forms.Label
	Private WithEvents _lbl_4 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_2 As System.Windows.Forms.Label
	Private WithEvents _lbl_3 As System.Windows.Forms.Label
	Private WithEvents _lbl_0 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_1 As System.Windows.Forms.Label
	Private WithEvents _lblTiku_0 As System.Windows.Forms.Label
	Private WithEvents _lbl_2 As System.Windows.Forms.Label
	Private WithEvents _lbl_1 As System.Windows.Forms.Label
	Private WithEvents _lblCyvirelPath_1 As System.Windows.Forms.Label
	Private WithEvents _lblCyvirelPath_0 As System.Windows.Forms.Label
	Private WithEvents cbo As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
	Private WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Private WithEvents lblCyvirelPath As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Private WithEvents lblTiku As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Private WithEvents ofd As System.Windows.Forms.OpenFileDialog
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me._cbo_9 = New System.Windows.Forms.ComboBox
        Me._cbo_8 = New System.Windows.Forms.ComboBox
        Me._cbo_7 = New System.Windows.Forms.ComboBox
        Me._cbo_6 = New System.Windows.Forms.ComboBox
        Me._cbo_5 = New System.Windows.Forms.ComboBox
        Me._cbo_4 = New System.Windows.Forms.ComboBox
        Me._cbo_3 = New System.Windows.Forms.ComboBox
        Me._cbo_2 = New System.Windows.Forms.ComboBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdReference = New System.Windows.Forms.Button
        Me._cbo_1 = New System.Windows.Forms.ComboBox
        Me._cbo_0 = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me._lblTiku_9 = New System.Windows.Forms.Label
        Me._lbl_11 = New System.Windows.Forms.Label
        Me._lblTiku_8 = New System.Windows.Forms.Label
        Me._lbl_10 = New System.Windows.Forms.Label
        Me._lblTiku_7 = New System.Windows.Forms.Label
        Me._lbl_9 = New System.Windows.Forms.Label
        Me._lblTiku_6 = New System.Windows.Forms.Label
        Me._lbl_8 = New System.Windows.Forms.Label
        Me._lbl_7 = New System.Windows.Forms.Label
        Me._lblTiku_5 = New System.Windows.Forms.Label
        Me._lbl_6 = New System.Windows.Forms.Label
        Me._lblTiku_4 = New System.Windows.Forms.Label
        Me._lbl_5 = New System.Windows.Forms.Label
        Me._lblTiku_3 = New System.Windows.Forms.Label
        Me._lbl_4 = New System.Windows.Forms.Label
        Me._lblTiku_2 = New System.Windows.Forms.Label
        Me._lbl_3 = New System.Windows.Forms.Label
        Me._lbl_0 = New System.Windows.Forms.Label
        Me._lblTiku_1 = New System.Windows.Forms.Label
        Me._lblTiku_0 = New System.Windows.Forms.Label
        Me._lbl_2 = New System.Windows.Forms.Label
        Me._lbl_1 = New System.Windows.Forms.Label
        Me._lblCyvirelPath_1 = New System.Windows.Forms.Label
        Me._lblCyvirelPath_0 = New System.Windows.Forms.Label
        Me.cbo = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblCyvirelPath = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.lblTiku = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.cbo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCyvirelPath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTiku, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_cbo_9
        '
        Me._cbo_9.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_9, CType(9, Short))
        Me._cbo_9.Location = New System.Drawing.Point(8, 316)
        Me._cbo_9.Name = "_cbo_9"
        Me._cbo_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_9.Size = New System.Drawing.Size(237, 20)
        Me._cbo_9.TabIndex = 14
        '
        '_cbo_8
        '
        Me._cbo_8.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_8, CType(8, Short))
        Me._cbo_8.Location = New System.Drawing.Point(8, 289)
        Me._cbo_8.Name = "_cbo_8"
        Me._cbo_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_8.Size = New System.Drawing.Size(237, 20)
        Me._cbo_8.TabIndex = 13
        '
        '_cbo_7
        '
        Me._cbo_7.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_7, CType(7, Short))
        Me._cbo_7.Location = New System.Drawing.Point(8, 263)
        Me._cbo_7.Name = "_cbo_7"
        Me._cbo_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_7.Size = New System.Drawing.Size(237, 20)
        Me._cbo_7.TabIndex = 12
        '
        '_cbo_6
        '
        Me._cbo_6.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_6, CType(6, Short))
        Me._cbo_6.Location = New System.Drawing.Point(8, 236)
        Me._cbo_6.Name = "_cbo_6"
        Me._cbo_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_6.Size = New System.Drawing.Size(237, 20)
        Me._cbo_6.TabIndex = 11
        '
        '_cbo_5
        '
        Me._cbo_5.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_5, CType(5, Short))
        Me._cbo_5.Location = New System.Drawing.Point(8, 209)
        Me._cbo_5.Name = "_cbo_5"
        Me._cbo_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_5.Size = New System.Drawing.Size(237, 20)
        Me._cbo_5.TabIndex = 10
        '
        '_cbo_4
        '
        Me._cbo_4.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_4, CType(4, Short))
        Me._cbo_4.Location = New System.Drawing.Point(8, 183)
        Me._cbo_4.Name = "_cbo_4"
        Me._cbo_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_4.Size = New System.Drawing.Size(237, 20)
        Me._cbo_4.TabIndex = 9
        '
        '_cbo_3
        '
        Me._cbo_3.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_3, CType(3, Short))
        Me._cbo_3.Location = New System.Drawing.Point(8, 156)
        Me._cbo_3.Name = "_cbo_3"
        Me._cbo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_3.Size = New System.Drawing.Size(237, 20)
        Me._cbo_3.TabIndex = 8
        '
        '_cbo_2
        '
        Me._cbo_2.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_2, CType(2, Short))
        Me._cbo_2.Location = New System.Drawing.Point(8, 129)
        Me._cbo_2.Name = "_cbo_2"
        Me._cbo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_2.Size = New System.Drawing.Size(237, 20)
        Me._cbo_2.TabIndex = 7
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(439, 345)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdReference
        '
        Me.cmdReference.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReference.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReference.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReference.Location = New System.Drawing.Point(200, 28)
        Me.cmdReference.Name = "cmdReference"
        Me.cmdReference.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReference.Size = New System.Drawing.Size(45, 40)
        Me.cmdReference.TabIndex = 4
        Me.cmdReference.Text = "参照"
        Me.cmdReference.UseVisualStyleBackColor = False
        '
        '_cbo_1
        '
        Me._cbo_1.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_1, CType(1, Short))
        Me._cbo_1.Location = New System.Drawing.Point(8, 103)
        Me._cbo_1.Name = "_cbo_1"
        Me._cbo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_1.Size = New System.Drawing.Size(237, 20)
        Me._cbo_1.TabIndex = 6
        '
        '_cbo_0
        '
        Me._cbo_0.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cbo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo.SetIndex(Me._cbo_0, CType(0, Short))
        Me._cbo_0.Location = New System.Drawing.Point(8, 76)
        Me._cbo_0.Name = "_cbo_0"
        Me._cbo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_0.Size = New System.Drawing.Size(237, 20)
        Me._cbo_0.TabIndex = 5
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(359, 345)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo.Location = New System.Drawing.Point(10, 353)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInfo.Size = New System.Drawing.Size(333, 13)
        Me.lblInfo.TabIndex = 37
        Me.lblInfo.Text = "$"
        '
        '_lblTiku_9
        '
        Me._lblTiku_9.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_9, CType(9, Short))
        Me._lblTiku_9.Location = New System.Drawing.Point(272, 316)
        Me._lblTiku_9.Name = "_lblTiku_9"
        Me._lblTiku_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_9.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_9.TabIndex = 26
        Me._lblTiku_9.Text = "$"
        '
        '_lbl_11
        '
        Me._lbl_11.BackColor = System.Drawing.Color.Transparent
        Me._lbl_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_11, CType(11, Short))
        Me._lbl_11.Location = New System.Drawing.Point(252, 240)
        Me._lbl_11.Name = "_lbl_11"
        Me._lbl_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_11.Size = New System.Drawing.Size(17, 17)
        Me._lbl_11.TabIndex = 33
        Me._lbl_11.Text = "→"
        '
        '_lblTiku_8
        '
        Me._lblTiku_8.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_8, CType(8, Short))
        Me._lblTiku_8.Location = New System.Drawing.Point(272, 289)
        Me._lblTiku_8.Name = "_lblTiku_8"
        Me._lblTiku_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_8.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_8.TabIndex = 25
        Me._lblTiku_8.Text = "$"
        '
        '_lbl_10
        '
        Me._lbl_10.BackColor = System.Drawing.Color.Transparent
        Me._lbl_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_10, CType(10, Short))
        Me._lbl_10.Location = New System.Drawing.Point(252, 266)
        Me._lbl_10.Name = "_lbl_10"
        Me._lbl_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_10.Size = New System.Drawing.Size(17, 17)
        Me._lbl_10.TabIndex = 34
        Me._lbl_10.Text = "→"
        '
        '_lblTiku_7
        '
        Me._lblTiku_7.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_7, CType(7, Short))
        Me._lblTiku_7.Location = New System.Drawing.Point(272, 263)
        Me._lblTiku_7.Name = "_lblTiku_7"
        Me._lblTiku_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_7.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_7.TabIndex = 24
        Me._lblTiku_7.Text = "$"
        '
        '_lbl_9
        '
        Me._lbl_9.BackColor = System.Drawing.Color.Transparent
        Me._lbl_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_9, CType(9, Short))
        Me._lbl_9.Location = New System.Drawing.Point(252, 293)
        Me._lbl_9.Name = "_lbl_9"
        Me._lbl_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_9.Size = New System.Drawing.Size(17, 17)
        Me._lbl_9.TabIndex = 35
        Me._lbl_9.Text = "→"
        '
        '_lblTiku_6
        '
        Me._lblTiku_6.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_6, CType(6, Short))
        Me._lblTiku_6.Location = New System.Drawing.Point(272, 236)
        Me._lblTiku_6.Name = "_lblTiku_6"
        Me._lblTiku_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_6.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_6.TabIndex = 23
        Me._lblTiku_6.Text = "$"
        '
        '_lbl_8
        '
        Me._lbl_8.BackColor = System.Drawing.Color.Transparent
        Me._lbl_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_8, CType(8, Short))
        Me._lbl_8.Location = New System.Drawing.Point(252, 320)
        Me._lbl_8.Name = "_lbl_8"
        Me._lbl_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_8.Size = New System.Drawing.Size(17, 17)
        Me._lbl_8.TabIndex = 36
        Me._lbl_8.Text = "→"
        '
        '_lbl_7
        '
        Me._lbl_7.BackColor = System.Drawing.Color.Transparent
        Me._lbl_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_7, CType(7, Short))
        Me._lbl_7.Location = New System.Drawing.Point(252, 213)
        Me._lbl_7.Name = "_lbl_7"
        Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_7.Size = New System.Drawing.Size(17, 17)
        Me._lbl_7.TabIndex = 32
        Me._lbl_7.Text = "→"
        '
        '_lblTiku_5
        '
        Me._lblTiku_5.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_5, CType(5, Short))
        Me._lblTiku_5.Location = New System.Drawing.Point(272, 209)
        Me._lblTiku_5.Name = "_lblTiku_5"
        Me._lblTiku_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_5.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_5.TabIndex = 22
        Me._lblTiku_5.Text = "$"
        '
        '_lbl_6
        '
        Me._lbl_6.BackColor = System.Drawing.Color.Transparent
        Me._lbl_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_6, CType(6, Short))
        Me._lbl_6.Location = New System.Drawing.Point(252, 186)
        Me._lbl_6.Name = "_lbl_6"
        Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_6.Size = New System.Drawing.Size(17, 17)
        Me._lbl_6.TabIndex = 31
        Me._lbl_6.Text = "→"
        '
        '_lblTiku_4
        '
        Me._lblTiku_4.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_4, CType(4, Short))
        Me._lblTiku_4.Location = New System.Drawing.Point(272, 183)
        Me._lblTiku_4.Name = "_lblTiku_4"
        Me._lblTiku_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_4.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_4.TabIndex = 21
        Me._lblTiku_4.Text = "$"
        '
        '_lbl_5
        '
        Me._lbl_5.BackColor = System.Drawing.Color.Transparent
        Me._lbl_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_5, CType(5, Short))
        Me._lbl_5.Location = New System.Drawing.Point(252, 160)
        Me._lbl_5.Name = "_lbl_5"
        Me._lbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_5.Size = New System.Drawing.Size(17, 17)
        Me._lbl_5.TabIndex = 30
        Me._lbl_5.Text = "→"
        '
        '_lblTiku_3
        '
        Me._lblTiku_3.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_3, CType(3, Short))
        Me._lblTiku_3.Location = New System.Drawing.Point(272, 156)
        Me._lblTiku_3.Name = "_lblTiku_3"
        Me._lblTiku_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_3.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_3.TabIndex = 20
        Me._lblTiku_3.Text = "$"
        '
        '_lbl_4
        '
        Me._lbl_4.BackColor = System.Drawing.Color.Transparent
        Me._lbl_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_4, CType(4, Short))
        Me._lbl_4.Location = New System.Drawing.Point(252, 133)
        Me._lbl_4.Name = "_lbl_4"
        Me._lbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_4.Size = New System.Drawing.Size(17, 17)
        Me._lbl_4.TabIndex = 29
        Me._lbl_4.Text = "→"
        '
        '_lblTiku_2
        '
        Me._lblTiku_2.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_2, CType(2, Short))
        Me._lblTiku_2.Location = New System.Drawing.Point(272, 129)
        Me._lblTiku_2.Name = "_lblTiku_2"
        Me._lblTiku_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_2.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_2.TabIndex = 19
        Me._lblTiku_2.Text = "$"
        '
        '_lbl_3
        '
        Me._lbl_3.BackColor = System.Drawing.Color.Transparent
        Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_3, CType(3, Short))
        Me._lbl_3.Location = New System.Drawing.Point(252, 106)
        Me._lbl_3.Name = "_lbl_3"
        Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_3.Size = New System.Drawing.Size(17, 17)
        Me._lbl_3.TabIndex = 28
        Me._lbl_3.Text = "→"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.Color.Transparent
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_0, CType(0, Short))
        Me._lbl_0.Location = New System.Drawing.Point(252, 80)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(17, 17)
        Me._lbl_0.TabIndex = 27
        Me._lbl_0.Text = "→"
        '
        '_lblTiku_1
        '
        Me._lblTiku_1.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_1, CType(1, Short))
        Me._lblTiku_1.Location = New System.Drawing.Point(272, 103)
        Me._lblTiku_1.Name = "_lblTiku_1"
        Me._lblTiku_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_1.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_1.TabIndex = 18
        Me._lblTiku_1.Text = "$"
        '
        '_lblTiku_0
        '
        Me._lblTiku_0.BackColor = System.Drawing.Color.Transparent
        Me._lblTiku_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblTiku_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTiku_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTiku.SetIndex(Me._lblTiku_0, CType(0, Short))
        Me._lblTiku_0.Location = New System.Drawing.Point(272, 76)
        Me._lblTiku_0.Name = "_lblTiku_0"
        Me._lblTiku_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTiku_0.Size = New System.Drawing.Size(237, 17)
        Me._lblTiku_0.TabIndex = 17
        Me._lblTiku_0.Text = "$"
        '
        '_lbl_2
        '
        Me._lbl_2.BackColor = System.Drawing.Color.Transparent
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_2, CType(2, Short))
        Me._lbl_2.Location = New System.Drawing.Point(272, 12)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(141, 13)
        Me._lbl_2.TabIndex = 15
        Me._lbl_2.Text = "現在開いている単価"
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.Color.Transparent
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.SetIndex(Me._lbl_1, CType(1, Short))
        Me._lbl_1.Location = New System.Drawing.Point(8, 12)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(93, 13)
        Me._lbl_1.TabIndex = 2
        Me._lbl_1.Text = "外部単価"
        '
        '_lblCyvirelPath_1
        '
        Me._lblCyvirelPath_1.BackColor = System.Drawing.Color.Transparent
        Me._lblCyvirelPath_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblCyvirelPath_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCyvirelPath_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblCyvirelPath_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCyvirelPath.SetIndex(Me._lblCyvirelPath_1, CType(1, Short))
        Me._lblCyvirelPath_1.Location = New System.Drawing.Point(272, 28)
        Me._lblCyvirelPath_1.Name = "_lblCyvirelPath_1"
        Me._lblCyvirelPath_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCyvirelPath_1.Size = New System.Drawing.Size(237, 40)
        Me._lblCyvirelPath_1.TabIndex = 16
        Me._lblCyvirelPath_1.Text = "$"
        '
        '_lblCyvirelPath_0
        '
        Me._lblCyvirelPath_0.BackColor = System.Drawing.Color.Transparent
        Me._lblCyvirelPath_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblCyvirelPath_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCyvirelPath_0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblCyvirelPath_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCyvirelPath.SetIndex(Me._lblCyvirelPath_0, CType(0, Short))
        Me._lblCyvirelPath_0.Location = New System.Drawing.Point(8, 28)
        Me._lblCyvirelPath_0.Name = "_lblCyvirelPath_0"
        Me._lblCyvirelPath_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCyvirelPath_0.Size = New System.Drawing.Size(189, 40)
        Me._lblCyvirelPath_0.TabIndex = 3
        Me._lblCyvirelPath_0.Text = "$"
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        '
        'dlgImport
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(519, 385)
        Me.Controls.Add(Me._cbo_9)
        Me.Controls.Add(Me._cbo_8)
        Me.Controls.Add(Me._cbo_7)
        Me.Controls.Add(Me._cbo_6)
        Me.Controls.Add(Me._cbo_5)
        Me.Controls.Add(Me._cbo_4)
        Me.Controls.Add(Me._cbo_3)
        Me.Controls.Add(Me._cbo_2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdReference)
        Me.Controls.Add(Me._cbo_1)
        Me.Controls.Add(Me._cbo_0)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me._lblTiku_9)
        Me.Controls.Add(Me._lbl_11)
        Me.Controls.Add(Me._lblTiku_8)
        Me.Controls.Add(Me._lbl_10)
        Me.Controls.Add(Me._lblTiku_7)
        Me.Controls.Add(Me._lbl_9)
        Me.Controls.Add(Me._lblTiku_6)
        Me.Controls.Add(Me._lbl_8)
        Me.Controls.Add(Me._lbl_7)
        Me.Controls.Add(Me._lblTiku_5)
        Me.Controls.Add(Me._lbl_6)
        Me.Controls.Add(Me._lblTiku_4)
        Me.Controls.Add(Me._lbl_5)
        Me.Controls.Add(Me._lblTiku_3)
        Me.Controls.Add(Me._lbl_4)
        Me.Controls.Add(Me._lblTiku_2)
        Me.Controls.Add(Me._lbl_3)
        Me.Controls.Add(Me._lbl_0)
        Me.Controls.Add(Me._lblTiku_1)
        Me.Controls.Add(Me._lblTiku_0)
        Me.Controls.Add(Me._lbl_2)
        Me.Controls.Add(Me._lbl_1)
        Me.Controls.Add(Me._lblCyvirelPath_1)
        Me.Controls.Add(Me._lblCyvirelPath_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(2, 32)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgImport"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "外部単価の取り込み"
        CType(Me.cbo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCyvirelPath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTiku, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
