<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgVersion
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
	Friend WithEvents lblLine As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgVersion))
		Me.lblLine = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblUrl0 = New System.Windows.Forms.Label
		Me.lblUrl1 = New System.Windows.Forms.Label
		Me.img = New System.Windows.Forms.PictureBox
		Me.lbl1 = New System.Windows.Forms.Label
		Me.lbl2 = New System.Windows.Forms.Label
		Me.lbl0 = New System.Windows.Forms.Label
		CType(Me.img, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lblLine
		'
		Me.lblLine.BackColor = System.Drawing.SystemColors.ControlDark
		Me.lblLine.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblLine.ForeColor = System.Drawing.Color.Blue
		Me.lblLine.Location = New System.Drawing.Point(14, 125)
		Me.lblLine.Name = "lblLine"
		Me.lblLine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLine.Size = New System.Drawing.Size(272, 1)
		Me.lblLine.TabIndex = 5
		Me.lblLine.UseMnemonic = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(217, 135)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(67, 25)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'lblUrl0
		'
		Me.lblUrl0.AutoSize = True
		Me.lblUrl0.BackColor = System.Drawing.Color.Transparent
		Me.lblUrl0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblUrl0.ForeColor = System.Drawing.Color.Blue
		Me.lblUrl0.Location = New System.Drawing.Point(68, 79)
		Me.lblUrl0.Name = "lblUrl0"
		Me.lblUrl0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUrl0.Size = New System.Drawing.Size(131, 12)
		Me.lblUrl0.TabIndex = 5
		Me.lblUrl0.Text = "http://www.sample-office.example/"
		Me.lblUrl0.UseMnemonic = False
		'
		'lblUrl1
		'
		Me.lblUrl1.AutoSize = True
		Me.lblUrl1.BackColor = System.Drawing.Color.Transparent
		Me.lblUrl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblUrl1.ForeColor = System.Drawing.Color.Blue
		Me.lblUrl1.Location = New System.Drawing.Point(68, 98)
		Me.lblUrl1.Name = "lblUrl1"
		Me.lblUrl1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUrl1.Size = New System.Drawing.Size(131, 12)
		Me.lblUrl1.TabIndex = 4
		Me.lblUrl1.Text = "mailto:info@sample-office.example"
		Me.lblUrl1.UseMnemonic = False
		'
		'img
		'
		Me.img.Cursor = System.Windows.Forms.Cursors.Default
		Me.img.Enabled = False
		Me.img.Image = CType(resources.GetObject("img.Image"), System.Drawing.Image)
		Me.img.Location = New System.Drawing.Point(16, 16)
		Me.img.Name = "img"
		Me.img.Size = New System.Drawing.Size(32, 32)
		Me.img.TabIndex = 6
		Me.img.TabStop = False
		'
		'lbl1
		'
		Me.lbl1.BackColor = System.Drawing.SystemColors.Control
		Me.lbl1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl1.Location = New System.Drawing.Point(68, 36)
		Me.lbl1.Name = "lbl1"
		Me.lbl1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl1.Size = New System.Drawing.Size(257, 13)
		Me.lbl1.TabIndex = 3
		Me.lbl1.Text = "for 見積ランド????"
		'
		'lbl2
		'
		Me.lbl2.BackColor = System.Drawing.SystemColors.Control
		Me.lbl2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl2.Location = New System.Drawing.Point(68, 55)
		Me.lbl2.Name = "lbl2"
		Me.lbl2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl2.Size = New System.Drawing.Size(217, 13)
		Me.lbl2.TabIndex = 2
		Me.lbl2.Text = "Copyright (C) 1994-$ ㈱torrebex"
		'
		'lbl0
		'
		Me.lbl0.BackColor = System.Drawing.Color.Transparent
		Me.lbl0.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbl0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl0.Location = New System.Drawing.Point(68, 16)
		Me.lbl0.Name = "lbl0"
		Me.lbl0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbl0.Size = New System.Drawing.Size(257, 13)
		Me.lbl0.TabIndex = 1
		Me.lbl0.Text = "$"
		'
		'dlgVersion
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(293, 168)
		Me.Controls.Add(Me.lblLine)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblUrl0)
		Me.Controls.Add(Me.lblUrl1)
		Me.Controls.Add(Me.img)
		Me.Controls.Add(Me.lbl1)
		Me.Controls.Add(Me.lbl2)
		Me.Controls.Add(Me.lbl0)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(2, 28)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgVersion"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "$"
		CType(Me.img, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents lblUrl0 As System.Windows.Forms.Label
    Private WithEvents lblUrl1 As System.Windows.Forms.Label
    Private WithEvents img As System.Windows.Forms.PictureBox
    Private WithEvents lbl1 As System.Windows.Forms.Label
    Private WithEvents lbl2 As System.Windows.Forms.Label
    Private WithEvents lbl0 As System.Windows.Forms.Label
#End Region 
End Class
