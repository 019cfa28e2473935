<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgWait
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
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lbl = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(348, 76)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(89, 21)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "中止"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'lbl
		'
		Me.lbl.BackColor = System.Drawing.SystemColors.Control
		Me.lbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.Location = New System.Drawing.Point(8, 8)
		Me.lbl.Name = "lbl"
		Me.lbl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl.Size = New System.Drawing.Size(437, 53)
		Me.lbl.TabIndex = 1
		Me.lbl.Text = "$"
		'
		'dlgWait
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(449, 106)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.lbl)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Location = New System.Drawing.Point(2, 20)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgWait"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "しばらくお待ち下さい..."
		Me.ResumeLayout(False)

	End Sub
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents lbl As System.Windows.Forms.Label
#End Region 
End Class
