<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgInfoKen
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Wbinfo = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'Wbinfo
        '
        Me.Wbinfo.AllowWebBrowserDrop = False
        Me.Wbinfo.CausesValidation = False
        Me.Wbinfo.Location = New System.Drawing.Point(0, 0)
        Me.Wbinfo.Name = "Wbinfo"
        Me.Wbinfo.Size = New System.Drawing.Size(521, 305)
        Me.Wbinfo.TabIndex = 0
        Me.Wbinfo.TabStop = False
        Me.Wbinfo.Visible = False
        '
        'dlgInfoKen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(636, 467)
        Me.Controls.Add(Me.Wbinfo)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(185, 251)
        Me.Name = "dlgInfoKen"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "県単価の情報"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Wbinfo As System.Windows.Forms.WebBrowser
End Class
