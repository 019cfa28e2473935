<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCalcPrice
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は、コンポーネント一覧をクリーンアップするために Dispose をオーバーライドします。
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
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdDel As System.Windows.Forms.Button
	Public WithEvents cmdCalc As System.Windows.Forms.Button
	Public WithEvents gridVal As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdDel = New System.Windows.Forms.Button
		Me.cmdCalc = New System.Windows.Forms.Button
		Me.gridVal = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		CType(Me.gridVal, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(438, 406)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(109, 24)
		Me.cmdClose.TabIndex = 5
		Me.cmdClose.Text = "閉じる"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'cmdDel
		'
		Me.cmdDel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDel.Location = New System.Drawing.Point(21, 59)
		Me.cmdDel.Name = "cmdDel"
		Me.cmdDel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDel.Size = New System.Drawing.Size(122, 39)
		Me.cmdDel.TabIndex = 3
		Me.cmdDel.Text = "複合単価  削除"
		Me.cmdDel.UseVisualStyleBackColor = False
		'
		'cmdCalc
		'
		Me.cmdCalc.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCalc.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCalc.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCalc.Location = New System.Drawing.Point(21, 11)
		Me.cmdCalc.Name = "cmdCalc"
		Me.cmdCalc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCalc.Size = New System.Drawing.Size(122, 39)
		Me.cmdCalc.TabIndex = 0
		Me.cmdCalc.Text = "複合単価  計算"
		Me.cmdCalc.UseVisualStyleBackColor = False
		'
		'gridVal
		'
		Me.gridVal.AllowEditing = False
		Me.gridVal.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
		Me.gridVal.AutoResize = True
		Me.gridVal.ColumnInfo = "4,0,0,0,0,90,Columns:"
		Me.gridVal.ExtendLastCol = True
		Me.gridVal.Location = New System.Drawing.Point(16, 112)
		Me.gridVal.Name = "gridVal"
		Me.gridVal.Rows.Count = 1
		Me.gridVal.Rows.DefaultSize = 18
		Me.gridVal.Size = New System.Drawing.Size(531, 283)
		Me.gridVal.TabIndex = 4
		Me.gridVal.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(163, 14)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(378, 84)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "全ての代価表の複合単価を計算し、登録します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※利用上の注意" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 数量は小数点４桁まで使用します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 代価表内に数量０や単価０円が存在する場合、" & _
		"複合単価を計算しません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 利用環境により再計算を何回か行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　・ 複合単価が不要な場合は、「複合単価削除」ボタンで削除してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(199, 19)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(164, 20)
		Me.Label1.TabIndex = 1
		Me.Label1.Visible = False
		'
		'dlgCalcPrice
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(561, 438)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdDel)
		Me.Controls.Add(Me.cmdCalc)
		Me.Controls.Add(Me.gridVal)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgCalcPrice"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "複合単価計算"
		CType(Me.gridVal, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
