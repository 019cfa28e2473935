<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCyvirelIndex
#Region "Windows フォーム デザイナで生成されたコード "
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
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents vsgGroup0 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents vsgGroup1 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents vsgGroup2 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents vsgGroup3 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents lblExplain As System.Windows.Forms.Label
	'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCyvirelIndex))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.vsgGroup0 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.vsgGroup1 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.vsgGroup2 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.vsgGroup3 = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblExplain = New System.Windows.Forms.Label
        CType(Me.vsgGroup0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsgGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsgGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vsgGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(507, 226)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 25)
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
        Me.cmdCancel.Location = New System.Drawing.Point(586, 226)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'vsgGroup0
        '
        Me.vsgGroup0.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.vsgGroup0.AllowEditing = False
        Me.vsgGroup0.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.vsgGroup0.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsgGroup0.ColumnInfo = "2,1,0,0,0,80,Columns:"
        Me.vsgGroup0.ExtendLastCol = True
        Me.vsgGroup0.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.vsgGroup0.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.vsgGroup0.Location = New System.Drawing.Point(7, 35)
        Me.vsgGroup0.Name = "vsgGroup0"
        Me.vsgGroup0.Rows.Count = 1
        Me.vsgGroup0.Rows.DefaultSize = 16
        Me.vsgGroup0.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.vsgGroup0.Size = New System.Drawing.Size(160, 183)
        Me.vsgGroup0.StyleInfo = resources.GetString("vsgGroup0.StyleInfo")
        Me.vsgGroup0.TabIndex = 2
        Me.vsgGroup0.Tree.Column = 1
        Me.vsgGroup0.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.Complete
        '
        'vsgGroup1
        '
        Me.vsgGroup1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.vsgGroup1.AllowEditing = False
        Me.vsgGroup1.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.vsgGroup1.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsgGroup1.ColumnInfo = "2,1,0,0,0,80,Columns:"
        Me.vsgGroup1.ExtendLastCol = True
        Me.vsgGroup1.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.vsgGroup1.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.vsgGroup1.Location = New System.Drawing.Point(172, 35)
        Me.vsgGroup1.Name = "vsgGroup1"
        Me.vsgGroup1.Rows.Count = 1
        Me.vsgGroup1.Rows.DefaultSize = 16
        Me.vsgGroup1.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.vsgGroup1.Size = New System.Drawing.Size(160, 183)
        Me.vsgGroup1.StyleInfo = resources.GetString("vsgGroup1.StyleInfo")
        Me.vsgGroup1.TabIndex = 3
        '
        'vsgGroup2
        '
        Me.vsgGroup2.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.vsgGroup2.AllowEditing = False
        Me.vsgGroup2.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.vsgGroup2.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsgGroup2.ColumnInfo = "2,1,0,0,0,80,Columns:"
        Me.vsgGroup2.ExtendLastCol = True
        Me.vsgGroup2.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.vsgGroup2.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.vsgGroup2.Location = New System.Drawing.Point(337, 35)
        Me.vsgGroup2.Name = "vsgGroup2"
        Me.vsgGroup2.Rows.Count = 1
        Me.vsgGroup2.Rows.DefaultSize = 16
        Me.vsgGroup2.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.vsgGroup2.Size = New System.Drawing.Size(160, 183)
        Me.vsgGroup2.StyleInfo = resources.GetString("vsgGroup2.StyleInfo")
        Me.vsgGroup2.TabIndex = 4
        '
        'vsgGroup3
        '
        Me.vsgGroup3.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.vsgGroup3.AllowEditing = False
        Me.vsgGroup3.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.vsgGroup3.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsgGroup3.ColumnInfo = "4,1,0,0,0,80,Columns:"
        Me.vsgGroup3.ExtendLastCol = True
        Me.vsgGroup3.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.vsgGroup3.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.vsgGroup3.Location = New System.Drawing.Point(502, 35)
        Me.vsgGroup3.Name = "vsgGroup3"
        Me.vsgGroup3.Rows.Count = 1
        Me.vsgGroup3.Rows.DefaultSize = 16
        Me.vsgGroup3.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.vsgGroup3.Size = New System.Drawing.Size(160, 183)
        Me.vsgGroup3.StyleInfo = resources.GetString("vsgGroup3.StyleInfo")
        Me.vsgGroup3.TabIndex = 5
        '
        'lblExplain
        '
        Me.lblExplain.AutoSize = True
        Me.lblExplain.BackColor = System.Drawing.SystemColors.Control
        Me.lblExplain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExplain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExplain.Location = New System.Drawing.Point(10, 9)
        Me.lblExplain.Name = "lblExplain"
        Me.lblExplain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExplain.Size = New System.Drawing.Size(54, 12)
        Me.lblExplain.TabIndex = 6
        Me.lblExplain.Text = "lblExplain"
        '
        'dlgCyvirelIndex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(669, 353)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.vsgGroup0)
        Me.Controls.Add(Me.vsgGroup1)
        Me.Controls.Add(Me.vsgGroup2)
        Me.Controls.Add(Me.vsgGroup3)
        Me.Controls.Add(Me.lblExplain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(7, 33)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCyvirelIndex"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "単価"
        CType(Me.vsgGroup0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vsgGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vsgGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vsgGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
