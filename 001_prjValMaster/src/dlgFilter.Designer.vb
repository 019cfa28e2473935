<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgFilter
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'Windows フォーム デザイナでのフォーム操作をサポートするために、この呼び出しが必要です。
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _cbo_1 As System.Windows.Forms.ComboBox
    Public WithEvents cboJoken As System.Windows.Forms.ComboBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents _cbo_0 As System.Windows.Forms.ComboBox
    Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents grid As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents ilsFind As System.Windows.Forms.ImageList
    Public WithEvents lblCount As System.Windows.Forms.Label
    Public WithEvents lblHelp As System.Windows.Forms.Label
    Public WithEvents lbl As System.Windows.Forms.Label
    Public WithEvents cbo As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFilter))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._cbo_1 = New System.Windows.Forms.ComboBox
        Me.cboJoken = New System.Windows.Forms.ComboBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me._cbo_0 = New System.Windows.Forms.ComboBox
        Me.cmdFind = New System.Windows.Forms.Button
        Me.grid = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.ilsFind = New System.Windows.Forms.ImageList(Me.components)
        Me.lblCount = New System.Windows.Forms.Label
        Me.lblHelp = New System.Windows.Forms.Label
        Me.lbl = New System.Windows.Forms.Label
        Me.cbo = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        CType(Me.grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_cbo_1
        '
        Me._cbo_1.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cbo_1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cbo.SetIndex(Me._cbo_1, CType(1, Short))
        Me._cbo_1.Location = New System.Drawing.Point(260, 12)
        Me._cbo_1.Name = "_cbo_1"
        Me._cbo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_1.Size = New System.Drawing.Size(157, 20)
        Me._cbo_1.TabIndex = 6
        '
        'cboJoken
        '
        Me.cboJoken.BackColor = System.Drawing.SystemColors.Window
        Me.cboJoken.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboJoken.Location = New System.Drawing.Point(208, 12)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboJoken.Size = New System.Drawing.Size(49, 20)
        Me.cboJoken.TabIndex = 5
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(428, 44)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        '_cbo_0
        '
        Me._cbo_0.BackColor = System.Drawing.SystemColors.Window
        Me._cbo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cbo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cbo_0.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cbo.SetIndex(Me._cbo_0, CType(0, Short))
        Me._cbo_0.Location = New System.Drawing.Point(48, 12)
        Me._cbo_0.Name = "_cbo_0"
        Me._cbo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cbo_0.Size = New System.Drawing.Size(157, 20)
        Me._cbo_0.TabIndex = 0
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(428, 12)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(81, 25)
        Me.cmdFind.TabIndex = 1
        Me.cmdFind.Text = "検索開始"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'grid
        '
        Me.grid.AllowEditing = False
        Me.grid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictRows
        Me.grid.AutoResize = True
        Me.grid.ColumnInfo = "5,1,0,0,0,90,Columns:"
        Me.grid.ExtendLastCol = True
        Me.grid.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grid.Location = New System.Drawing.Point(4, 84)
        Me.grid.Name = "grid"
        Me.grid.Rows.Count = 1
        Me.grid.Rows.DefaultSize = 18
        Me.grid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grid.ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
        Me.grid.Size = New System.Drawing.Size(505, 273)
        Me.grid.StyleInfo = resources.GetString("grid.StyleInfo")
        Me.grid.TabIndex = 7
        Me.grid.Tree.Column = 1
        Me.grid.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.Lines Or C1.Win.C1FlexGrid.TreeStyleFlags.Symbols Or C1.Win.C1FlexGrid.TreeStyleFlags.ButtonBar Or C1.Win.C1FlexGrid.TreeStyleFlags.Leaf
        '
        'ilsFind
        '
        Me.ilsFind.ImageStream = CType(resources.GetObject("ilsFind.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsFind.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ilsFind.Images.SetKeyName(0, "")
        Me.ilsFind.Images.SetKeyName(1, "")
        '
        'lblCount
        '
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblCount.Location = New System.Drawing.Point(424, 360)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCount.Size = New System.Drawing.Size(65, 17)
        Me.lblCount.TabIndex = 8
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHelp
        '
        Me.lblHelp.BackColor = System.Drawing.Color.Transparent
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblHelp.Location = New System.Drawing.Point(4, 360)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHelp.Size = New System.Drawing.Size(413, 17)
        Me.lblHelp.TabIndex = 4
        '
        'lbl
        '
        Me.lbl.BackColor = System.Drawing.Color.Transparent
        Me.lbl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl.Location = New System.Drawing.Point(8, 14)
        Me.lbl.Name = "lbl"
        Me.lbl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl.Size = New System.Drawing.Size(41, 13)
        Me.lbl.TabIndex = 3
        Me.lbl.Text = "検索："
        '
        'dlgFilter
        '
        Me.AcceptButton = Me.cmdFind
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(518, 381)
        Me.ControlBox = False
        Me.Controls.Add(Me._cbo_1)
        Me.Controls.Add(Me.cboJoken)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me._cbo_0)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.grid)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.lbl)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgFilter"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検索"
        CType(Me.grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
