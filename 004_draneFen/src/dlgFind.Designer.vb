<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgFind
#Region "Windows フォーム デザイナで生成されたコード "
	'Form は dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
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
	Private WithEvents cmdFind As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents cmdStop As System.Windows.Forms.Button
	Private WithEvents cboJoken As System.Windows.Forms.ComboBox
	Private WithEvents cbo1 As System.Windows.Forms.ComboBox
	Private WithEvents vsg As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents cbo0 As System.Windows.Forms.ComboBox
	Private WithEvents lblHelp As System.Windows.Forms.Label
	Private WithEvents lbl As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFind))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.cboJoken = New System.Windows.Forms.ComboBox
        Me.cbo1 = New System.Windows.Forms.ComboBox
        Me.vsg = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cbo0 = New System.Windows.Forms.ComboBox
        Me.lblHelp = New System.Windows.Forms.Label
        Me.lbl = New System.Windows.Forms.Label
        CType(Me.vsg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(388, 24)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(77, 25)
        Me.cmdFind.TabIndex = 3
        Me.cmdFind.Text = "検索(&F)"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(388, 56)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(77, 25)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStop.Location = New System.Drawing.Point(388, 8)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStop.Size = New System.Drawing.Size(81, 25)
        Me.cmdStop.TabIndex = 4
        Me.cmdStop.Text = "停止(&S)"
        Me.cmdStop.UseVisualStyleBackColor = False
        Me.cmdStop.Visible = False
        '
        'cboJoken
        '
        Me.cboJoken.BackColor = System.Drawing.SystemColors.Window
        Me.cboJoken.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboJoken.Location = New System.Drawing.Point(160, 28)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboJoken.Size = New System.Drawing.Size(49, 20)
        Me.cboJoken.TabIndex = 1
        '
        'cbo1
        '
        Me.cbo1.BackColor = System.Drawing.SystemColors.Window
        Me.cbo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cbo1.Location = New System.Drawing.Point(212, 28)
        Me.cbo1.Name = "cbo1"
        Me.cbo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbo1.Size = New System.Drawing.Size(149, 20)
        Me.cbo1.TabIndex = 2
        '
        'vsg
        '
        Me.vsg.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.vsg.AllowEditing = False
        Me.vsg.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsg.ColumnInfo = "6,2,0,0,0,80,Columns:"
        Me.vsg.ExtendLastCol = True
        Me.vsg.Location = New System.Drawing.Point(12, 52)
        Me.vsg.Name = "vsg"
        Me.vsg.Rows.Count = 1
        Me.vsg.Rows.DefaultSize = 16
        Me.vsg.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.vsg.Size = New System.Drawing.Size(473, 317)
        Me.vsg.StyleInfo = resources.GetString("vsg.StyleInfo")
        Me.vsg.TabIndex = 6
        Me.vsg.Tree.Column = 2
        Me.vsg.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.SimpleLeaf
        '
        'cbo0
        '
        Me.cbo0.BackColor = System.Drawing.SystemColors.Window
        Me.cbo0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbo0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbo0.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cbo0.Location = New System.Drawing.Point(8, 28)
        Me.cbo0.Name = "cbo0"
        Me.cbo0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbo0.Size = New System.Drawing.Size(149, 20)
        Me.cbo0.TabIndex = 0
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblHelp.Location = New System.Drawing.Point(12, 388)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHelp.Size = New System.Drawing.Size(457, 17)
        Me.lblHelp.TabIndex = 8
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.SystemColors.Control
        Me.lbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl.Location = New System.Drawing.Point(8, 12)
        Me.lbl.Name = "lbl"
        Me.lbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl.Size = New System.Drawing.Size(197, 13)
        Me.lbl.TabIndex = 7
        Me.lbl.Text = "検索キーワードを入力して下さい"
        '
        'dlgFind
        '
        Me.AcceptButton = Me.cmdFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(489, 408)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.cboJoken)
        Me.Controls.Add(Me.cbo1)
        Me.Controls.Add(Me.vsg)
        Me.Controls.Add(Me.cbo0)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.lbl)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MinimizeBox = False
        Me.Name = "dlgFind"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検索"
        CType(Me.vsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
