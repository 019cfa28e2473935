<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgPrintSet
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Call InitializeForm()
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents _cmdPrint_0 As System.Windows.Forms.Button
	Public WithEvents _cmdPrint_1 As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents chkPage As System.Windows.Forms.CheckBox
	Public WithEvents cmdPrintSetting As System.Windows.Forms.Button
	Public WithEvents optSizeA4 As System.Windows.Forms.RadioButton
	Public WithEvents optSizeB5 As System.Windows.Forms.RadioButton
	Public WithEvents _fra_2 As System.Windows.Forms.GroupBox
	Public WithEvents optOrientationYoko As System.Windows.Forms.RadioButton
	Public WithEvents optOrientationTate As System.Windows.Forms.RadioButton
	Public WithEvents _fra_1 As System.Windows.Forms.GroupBox
	Public WithEvents _fra_0 As System.Windows.Forms.GroupBox
	Public WithEvents _lblWait_1 As System.Windows.Forms.Label
	Public WithEvents _lblWait_0 As System.Windows.Forms.Label
	Public WithEvents grid As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents ils As System.Windows.Forms.ImageList
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents lblPrinter As System.Windows.Forms.Label
	'注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	Public WithEvents cmdPrint As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents fra As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblWait As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents optOrientation As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optSize As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrintSet))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me._cmdPrint_0 = New System.Windows.Forms.Button
		Me._cmdPrint_1 = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me._fra_0 = New System.Windows.Forms.GroupBox
		Me.chkPage = New System.Windows.Forms.CheckBox
		Me.cmdPrintSetting = New System.Windows.Forms.Button
		Me._fra_2 = New System.Windows.Forms.GroupBox
		Me.optSizeA4 = New System.Windows.Forms.RadioButton
		Me.optSizeB5 = New System.Windows.Forms.RadioButton
		Me._fra_1 = New System.Windows.Forms.GroupBox
		Me.optOrientationYoko = New System.Windows.Forms.RadioButton
		Me.optOrientationTate = New System.Windows.Forms.RadioButton
		Me.grid = New C1.Win.C1FlexGrid.C1FlexGrid
		Me._lblWait_1 = New System.Windows.Forms.Label
		Me._lblWait_0 = New System.Windows.Forms.Label
		Me.ils = New System.Windows.Forms.ImageList(Me.components)
		Me._lbl_1 = New System.Windows.Forms.Label
		Me.lblPrinter = New System.Windows.Forms.Label
		Me.cmdPrint = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.fra = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblWait = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.optOrientation = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me.optSize = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
		Me._fra_0.SuspendLayout()
		Me._fra_2.SuspendLayout()
		Me._fra_1.SuspendLayout()
		CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.grid.SuspendLayout()
		CType(Me.cmdPrint, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fra, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblWait, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.optSize, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me._cmdPrint_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdPrint_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPrint_0.Enabled = False
		Me._cmdPrint_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrint.SetIndex(Me._cmdPrint_0, CType(0, Short))
		Me._cmdPrint_0.Location = New System.Drawing.Point(452, 48)
		Me._cmdPrint_0.Name = "_cmdPrint_0"
		Me._cmdPrint_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPrint_0.Size = New System.Drawing.Size(89, 25)
		Me._cmdPrint_0.TabIndex = 4
		Me._cmdPrint_0.Text = "印刷(&P)"
		Me._cmdPrint_0.UseVisualStyleBackColor = False
		Me._cmdPrint_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdPrint_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdPrint_1.Enabled = False
		Me._cmdPrint_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrint.SetIndex(Me._cmdPrint_1, CType(1, Short))
		Me._cmdPrint_1.Location = New System.Drawing.Point(452, 80)
		Me._cmdPrint_1.Name = "_cmdPrint_1"
		Me._cmdPrint_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdPrint_1.Size = New System.Drawing.Size(89, 25)
		Me._cmdPrint_1.TabIndex = 0
		Me._cmdPrint_1.Text = "プレビュー(&V)"
		Me._cmdPrint_1.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(452, 112)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(89, 25)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "キャンセル"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me._fra_0.BackColor = System.Drawing.SystemColors.Control
		Me._fra_0.Controls.Add(Me.chkPage)
		Me._fra_0.Controls.Add(Me.cmdPrintSetting)
		Me._fra_0.Controls.Add(Me._fra_2)
		Me._fra_0.Controls.Add(Me._fra_1)
		Me._fra_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fra.SetIndex(Me._fra_0, CType(0, Short))
		Me._fra_0.Location = New System.Drawing.Point(276, 44)
		Me._fra_0.Name = "_fra_0"
		Me._fra_0.Padding = New System.Windows.Forms.Padding(0)
		Me._fra_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fra_0.Size = New System.Drawing.Size(165, 189)
		Me._fra_0.TabIndex = 1
		Me._fra_0.TabStop = False
		Me._fra_0.Text = "プリンタ"
		Me.chkPage.AutoSize = True
		Me.chkPage.BackColor = System.Drawing.SystemColors.Control
		Me.chkPage.Checked = True
		Me.chkPage.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkPage.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPage.Location = New System.Drawing.Point(12, 124)
		Me.chkPage.Name = "chkPage"
		Me.chkPage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPage.Size = New System.Drawing.Size(130, 16)
		Me.chkPage.TabIndex = 14
		Me.chkPage.Text = "ページ番号を表示する"
		Me.chkPage.UseVisualStyleBackColor = False
		Me.cmdPrintSetting.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrintSetting.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrintSetting.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrintSetting.Location = New System.Drawing.Point(64, 152)
		Me.cmdPrintSetting.Name = "cmdPrintSetting"
		Me.cmdPrintSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrintSetting.Size = New System.Drawing.Size(89, 25)
		Me.cmdPrintSetting.TabIndex = 13
		Me.cmdPrintSetting.Text = "プリンタ(&S)..."
		Me.cmdPrintSetting.UseVisualStyleBackColor = False
		Me._fra_2.BackColor = System.Drawing.SystemColors.Control
		Me._fra_2.Controls.Add(Me.optSizeA4)
		Me._fra_2.Controls.Add(Me.optSizeB5)
		Me._fra_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fra.SetIndex(Me._fra_2, CType(2, Short))
		Me._fra_2.Location = New System.Drawing.Point(8, 68)
		Me._fra_2.Name = "_fra_2"
		Me._fra_2.Padding = New System.Windows.Forms.Padding(0)
		Me._fra_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fra_2.Size = New System.Drawing.Size(149, 45)
		Me._fra_2.TabIndex = 10
		Me._fra_2.TabStop = False
		Me._fra_2.Text = "用紙サイズ"
		Me.optSizeA4.AutoSize = True
		Me.optSizeA4.BackColor = System.Drawing.SystemColors.Control
		Me.optSizeA4.Checked = True
		Me.optSizeA4.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSizeA4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSize.SetIndex(Me.optSizeA4, CType(0, Short))
		Me.optSizeA4.Location = New System.Drawing.Point(16, 20)
		Me.optSizeA4.Name = "optSizeA4"
		Me.optSizeA4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSizeA4.Size = New System.Drawing.Size(40, 16)
		Me.optSizeA4.TabIndex = 12
		Me.optSizeA4.TabStop = True
		Me.optSizeA4.Text = "Ａ４"
		Me.optSizeA4.UseVisualStyleBackColor = False
		Me.optSizeB5.AutoSize = True
		Me.optSizeB5.BackColor = System.Drawing.SystemColors.Control
		Me.optSizeB5.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSizeB5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSize.SetIndex(Me.optSizeB5, CType(1, Short))
		Me.optSizeB5.Location = New System.Drawing.Point(84, 20)
		Me.optSizeB5.Name = "optSizeB5"
		Me.optSizeB5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSizeB5.Size = New System.Drawing.Size(40, 16)
		Me.optSizeB5.TabIndex = 11
		Me.optSizeB5.TabStop = True
		Me.optSizeB5.Text = "Ｂ５"
		Me.optSizeB5.UseVisualStyleBackColor = False
		Me._fra_1.BackColor = System.Drawing.SystemColors.Control
		Me._fra_1.Controls.Add(Me.optOrientationYoko)
		Me._fra_1.Controls.Add(Me.optOrientationTate)
		Me._fra_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fra.SetIndex(Me._fra_1, CType(1, Short))
		Me._fra_1.Location = New System.Drawing.Point(8, 16)
		Me._fra_1.Name = "_fra_1"
		Me._fra_1.Padding = New System.Windows.Forms.Padding(0)
		Me._fra_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fra_1.Size = New System.Drawing.Size(149, 45)
		Me._fra_1.TabIndex = 7
		Me._fra_1.TabStop = False
		Me._fra_1.Text = "用紙方向"
		Me.optOrientationYoko.AutoSize = True
		Me.optOrientationYoko.BackColor = System.Drawing.SystemColors.Control
		Me.optOrientationYoko.Checked = True
		Me.optOrientationYoko.Cursor = System.Windows.Forms.Cursors.Default
		Me.optOrientationYoko.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrientation.SetIndex(Me.optOrientationYoko, CType(0, Short))
		Me.optOrientationYoko.Location = New System.Drawing.Point(16, 20)
		Me.optOrientationYoko.Name = "optOrientationYoko"
		Me.optOrientationYoko.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optOrientationYoko.Size = New System.Drawing.Size(35, 16)
		Me.optOrientationYoko.TabIndex = 9
		Me.optOrientationYoko.TabStop = True
		Me.optOrientationYoko.Text = "横"
		Me.optOrientationYoko.UseVisualStyleBackColor = False
		Me.optOrientationTate.AutoSize = True
		Me.optOrientationTate.BackColor = System.Drawing.SystemColors.Control
		Me.optOrientationTate.Cursor = System.Windows.Forms.Cursors.Default
		Me.optOrientationTate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrientation.SetIndex(Me.optOrientationTate, CType(1, Short))
		Me.optOrientationTate.Location = New System.Drawing.Point(80, 20)
		Me.optOrientationTate.Name = "optOrientationTate"
		Me.optOrientationTate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optOrientationTate.Size = New System.Drawing.Size(35, 16)
		Me.optOrientationTate.TabIndex = 8
		Me.optOrientationTate.TabStop = True
		Me.optOrientationTate.Text = "縦"
		Me.optOrientationTate.UseVisualStyleBackColor = False
		Me.grid.AllowEditing = False
		Me.grid.ColumnInfo = "5,3,0,0,0,90,Columns:"
		Me.grid.Controls.Add(Me._lblWait_1)
		Me.grid.Controls.Add(Me._lblWait_0)
		Me.grid.ExtendLastCol = True
		Me.grid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
		Me.grid.Location = New System.Drawing.Point(8, 48)
		Me.grid.Name = "grid"
		Me.grid.Rows.Count = 1
		Me.grid.Rows.DefaultSize = 18
		Me.grid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
		Me.grid.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.Never
		Me.grid.Size = New System.Drawing.Size(257, 357)
		Me.grid.StyleInfo = resources.GetString("grid.StyleInfo")
		Me.grid.TabIndex = 5
		Me.grid.Tree.Column = 4
		Me.grid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.CompleteLeaf
		Me._lblWait_1.BackColor = System.Drawing.SystemColors.Window
		Me._lblWait_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblWait_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWait.SetIndex(Me._lblWait_1, CType(1, Short))
		Me._lblWait_1.Location = New System.Drawing.Point(4, 44)
		Me._lblWait_1.Name = "_lblWait_1"
		Me._lblWait_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblWait_1.Size = New System.Drawing.Size(245, 37)
		Me._lblWait_1.TabIndex = 16
		Me._lblWait_0.BackColor = System.Drawing.SystemColors.Window
		Me._lblWait_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblWait_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWait.SetIndex(Me._lblWait_0, CType(0, Short))
		Me._lblWait_0.Location = New System.Drawing.Point(4, 24)
		Me._lblWait_0.Name = "_lblWait_0"
		Me._lblWait_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblWait_0.Size = New System.Drawing.Size(225, 17)
		Me._lblWait_0.TabIndex = 15
		Me._lblWait_0.Text = "読み込み中..."
		Me.ils.ImageStream = CType(resources.GetObject("ils.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ils.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ils.Images.SetKeyName(0, "")
		Me.ils.Images.SetKeyName(1, "")
		Me.ils.Images.SetKeyName(2, "")
		Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_1, CType(1, Short))
		Me._lbl_1.Location = New System.Drawing.Point(8, 32)
		Me._lbl_1.Name = "_lbl_1"
		Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_1.Size = New System.Drawing.Size(61, 13)
		Me._lbl_1.TabIndex = 6
		Me._lbl_1.Text = "代価分類"
		Me.lblPrinter.BackColor = System.Drawing.SystemColors.Control
		Me.lblPrinter.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPrinter.Location = New System.Drawing.Point(8, 8)
		Me.lblPrinter.Name = "lblPrinter"
		Me.lblPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPrinter.Size = New System.Drawing.Size(301, 13)
		Me.lblPrinter.TabIndex = 2
		Me.lblPrinter.Text = "$"
		Me.AcceptButton = Me._cmdPrint_0
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(552, 415)
		Me.Controls.Add(Me._cmdPrint_0)
		Me.Controls.Add(Me._cmdPrint_1)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me._fra_0)
		Me.Controls.Add(Me.grid)
		Me.Controls.Add(Me._lbl_1)
		Me.Controls.Add(Me.lblPrinter)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(2, 28)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgPrintSet"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "印刷"
		Me._fra_0.ResumeLayout(False)
		Me._fra_0.PerformLayout()
		Me._fra_2.ResumeLayout(False)
		Me._fra_2.PerformLayout()
		Me._fra_1.ResumeLayout(False)
		Me._fra_1.PerformLayout()
		CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.grid.ResumeLayout(False)
		CType(Me.cmdPrint, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fra, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblWait, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optOrientation, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.optSize, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
