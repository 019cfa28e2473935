<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgGomi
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
    Private WithEvents cmdClose As System.Windows.Forms.Button
    Private WithEvents cmdDel As System.Windows.Forms.Button
    Private WithEvents cmdUndo As System.Windows.Forms.Button
    Private WithEvents vsg As C1.Win.C1FlexGrid.C1FlexGrid
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgGomi))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.vsg = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.vsg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(184, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(81, 25)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "閉じる(&C)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdDel
        '
        Me.cmdDel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDel.Location = New System.Drawing.Point(96, 8)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDel.Size = New System.Drawing.Size(81, 25)
        Me.cmdDel.TabIndex = 2
        Me.cmdDel.Text = "削除(&D)"
        Me.cmdDel.UseVisualStyleBackColor = False
        '
        'cmdUndo
        '
        Me.cmdUndo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUndo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUndo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUndo.Location = New System.Drawing.Point(8, 8)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUndo.Size = New System.Drawing.Size(81, 25)
        Me.cmdUndo.TabIndex = 1
        Me.cmdUndo.Text = "元に戻す(&U)"
        Me.cmdUndo.UseVisualStyleBackColor = False
        '
        'vsg
        '
        Me.vsg.AllowEditing = False
        Me.vsg.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsg.ColumnInfo = "22,2,0,0,0,80,Columns:"
        Me.vsg.ExtendLastCol = True
        Me.vsg.Location = New System.Drawing.Point(8, 40)
        Me.vsg.Name = "vsg"
        Me.vsg.Rows.Count = 1
        Me.vsg.Rows.DefaultSize = 16
        Me.vsg.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.vsg.Size = New System.Drawing.Size(541, 333)
        Me.vsg.StyleInfo = resources.GetString("vsg.StyleInfo")
        Me.vsg.TabIndex = 0
        '
        'dlgGomi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(559, 386)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.cmdUndo)
        Me.Controls.Add(Me.vsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MinimizeBox = False
        Me.Name = "dlgGomi"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ごみ箱"
        CType(Me.vsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
