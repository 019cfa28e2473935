<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgUniformly
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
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
        Me.components = New System.ComponentModel.Container
        Me.fraFilter = New System.Windows.Forms.GroupBox
        Me.chkZero = New System.Windows.Forms.CheckBox
        Me._chkFilter_2 = New System.Windows.Forms.CheckBox
        Me._chkFilter_1 = New System.Windows.Forms.CheckBox
        Me._chkFilter_0 = New System.Windows.Forms.CheckBox
        Me.fraMarume = New System.Windows.Forms.GroupBox
        Me._cboKeta_5 = New System.Windows.Forms.ComboBox
        Me._cboRound_5 = New System.Windows.Forms.ComboBox
        Me._cboRound_4 = New System.Windows.Forms.ComboBox
        Me._cboRound_3 = New System.Windows.Forms.ComboBox
        Me._cboRound_2 = New System.Windows.Forms.ComboBox
        Me._cboRound_1 = New System.Windows.Forms.ComboBox
        Me._cboRound_0 = New System.Windows.Forms.ComboBox
        Me._cboKeta_4 = New System.Windows.Forms.ComboBox
        Me._cboKeta_3 = New System.Windows.Forms.ComboBox
        Me._cboKeta_2 = New System.Windows.Forms.ComboBox
        Me._cboKeta_1 = New System.Windows.Forms.ComboBox
        Me._cboKeta_0 = New System.Windows.Forms.ComboBox
        Me._lblMarume_5 = New System.Windows.Forms.Label
        Me._lblMarume_4 = New System.Windows.Forms.Label
        Me._lblMarume_3 = New System.Windows.Forms.Label
        Me._lblMarume_2 = New System.Windows.Forms.Label
        Me._lblMarume_1 = New System.Windows.Forms.Label
        Me._lblMarume_0 = New System.Windows.Forms.Label
        Me._lblMarume_6 = New System.Windows.Forms.Label
        Me._lblMarume_7 = New System.Windows.Forms.Label
        Me._lblMarume_8 = New System.Windows.Forms.Label
        Me._lblMarume_9 = New System.Windows.Forms.Label
        Me._lblMarume_10 = New System.Windows.Forms.Label
        Me._lblMarume_11 = New System.Windows.Forms.Label
        Me.fraTarget = New System.Windows.Forms.GroupBox
        Me.lblTargetPac = New System.Windows.Forms.Label
        Me._opt_3 = New System.Windows.Forms.RadioButton
        Me._opt_2 = New System.Windows.Forms.RadioButton
        Me._opt_1 = New System.Windows.Forms.RadioButton
        Me._opt_0 = New System.Windows.Forms.RadioButton
        Me._chkTarget_3 = New System.Windows.Forms.CheckBox
        Me._chkTarget_2 = New System.Windows.Forms.CheckBox
        Me._chkTarget_0 = New System.Windows.Forms.CheckBox
        Me._chkTarget_4 = New System.Windows.Forms.CheckBox
        Me._chkTarget_1 = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.fra0 = New System.Windows.Forms.Panel
        Me.cboRate = New System.Windows.Forms.ComboBox
        Me._cboSource_0 = New System.Windows.Forms.ComboBox
        Me._cboTarget_0 = New System.Windows.Forms.ComboBox
        Me._lbl_2 = New System.Windows.Forms.Label
        Me._lbl_1 = New System.Windows.Forms.Label
        Me._lbl_0 = New System.Windows.Forms.Label
        Me.fra1 = New System.Windows.Forms.Panel
        Me._cboSource_2 = New System.Windows.Forms.ComboBox
        Me._cboTarget_1 = New System.Windows.Forms.ComboBox
        Me._cboSource_1 = New System.Windows.Forms.ComboBox
        Me.cboAve = New System.Windows.Forms.ComboBox
        Me._lbl_4 = New System.Windows.Forms.Label
        Me._lbl_3 = New System.Windows.Forms.Label
        Me._lbl_5 = New System.Windows.Forms.Label
        Me._lbl_6 = New System.Windows.Forms.Label
        Me.lblHelp = New System.Windows.Forms.Label
        Me.cboKeta = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.cboRound = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.cboSource = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.cboTarget = New Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray(Me.components)
        Me.chkTarget = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.tabUniformly = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.fraFilter.SuspendLayout()
        Me.fraMarume.SuspendLayout()
        Me.fraTarget.SuspendLayout()
        Me.fra0.SuspendLayout()
        Me.fra1.SuspendLayout()
        CType(Me.cboKeta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRound, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUniformly.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraFilter
        '
        Me.fraFilter.BackColor = System.Drawing.SystemColors.Control
        Me.fraFilter.Controls.Add(Me.chkZero)
        Me.fraFilter.Controls.Add(Me._chkFilter_2)
        Me.fraFilter.Controls.Add(Me._chkFilter_1)
        Me.fraFilter.Controls.Add(Me._chkFilter_0)
        Me.fraFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFilter.Location = New System.Drawing.Point(16, 172)
        Me.fraFilter.Name = "fraFilter"
        Me.fraFilter.Padding = New System.Windows.Forms.Padding(0)
        Me.fraFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFilter.Size = New System.Drawing.Size(497, 58)
        Me.fraFilter.TabIndex = 23
        Me.fraFilter.TabStop = False
        Me.fraFilter.Text = "条件"
        '
        'chkZero
        '
        Me.chkZero.AutoSize = True
        Me.chkZero.BackColor = System.Drawing.SystemColors.Control
        Me.chkZero.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkZero.Location = New System.Drawing.Point(16, 36)
        Me.chkZero.Name = "chkZero"
        Me.chkZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkZero.Size = New System.Drawing.Size(201, 16)
        Me.chkZero.TabIndex = 22
        Me.chkZero.Text = "0円の「単価1」のみ掛け率を設定する"
        Me.chkZero.UseVisualStyleBackColor = False
        '
        '_chkFilter_2
        '
        Me._chkFilter_2.AutoSize = True
        Me._chkFilter_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkFilter_2.Checked = True
        Me._chkFilter_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkFilter_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFilter_2.ForeColor = System.Drawing.Color.Blue
        Me._chkFilter_2.Location = New System.Drawing.Point(212, 17)
        Me._chkFilter_2.Name = "_chkFilter_2"
        Me._chkFilter_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFilter_2.Size = New System.Drawing.Size(88, 16)
        Me._chkFilter_2.TabIndex = 21
        Me._chkFilter_2.Text = "ユーザー単価"
        Me._chkFilter_2.UseVisualStyleBackColor = False
        '
        '_chkFilter_1
        '
        Me._chkFilter_1.AutoSize = True
        Me._chkFilter_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkFilter_1.Checked = True
        Me._chkFilter_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkFilter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFilter_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._chkFilter_1.Location = New System.Drawing.Point(99, 17)
        Me._chkFilter_1.Name = "_chkFilter_1"
        Me._chkFilter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFilter_1.Size = New System.Drawing.Size(98, 16)
        Me._chkFilter_1.TabIndex = 20
        Me._chkFilter_1.Text = "ランド計画単価"
        Me._chkFilter_1.UseVisualStyleBackColor = False
        '
        '_chkFilter_0
        '
        Me._chkFilter_0.AutoSize = True
        Me._chkFilter_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkFilter_0.Checked = True
        Me._chkFilter_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkFilter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkFilter_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkFilter_0.Location = New System.Drawing.Point(17, 17)
        Me._chkFilter_0.Name = "_chkFilter_0"
        Me._chkFilter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkFilter_0.Size = New System.Drawing.Size(72, 16)
        Me._chkFilter_0.TabIndex = 19
        Me._chkFilter_0.Text = "基準単価"
        Me._chkFilter_0.UseVisualStyleBackColor = False
        '
        'fraMarume
        '
        Me.fraMarume.BackColor = System.Drawing.SystemColors.Control
        Me.fraMarume.Controls.Add(Me._cboKeta_5)
        Me.fraMarume.Controls.Add(Me._cboRound_5)
        Me.fraMarume.Controls.Add(Me._cboRound_4)
        Me.fraMarume.Controls.Add(Me._cboRound_3)
        Me.fraMarume.Controls.Add(Me._cboRound_2)
        Me.fraMarume.Controls.Add(Me._cboRound_1)
        Me.fraMarume.Controls.Add(Me._cboRound_0)
        Me.fraMarume.Controls.Add(Me._cboKeta_4)
        Me.fraMarume.Controls.Add(Me._cboKeta_3)
        Me.fraMarume.Controls.Add(Me._cboKeta_2)
        Me.fraMarume.Controls.Add(Me._cboKeta_1)
        Me.fraMarume.Controls.Add(Me._cboKeta_0)
        Me.fraMarume.Controls.Add(Me._lblMarume_5)
        Me.fraMarume.Controls.Add(Me._lblMarume_4)
        Me.fraMarume.Controls.Add(Me._lblMarume_3)
        Me.fraMarume.Controls.Add(Me._lblMarume_2)
        Me.fraMarume.Controls.Add(Me._lblMarume_1)
        Me.fraMarume.Controls.Add(Me._lblMarume_0)
        Me.fraMarume.Controls.Add(Me._lblMarume_6)
        Me.fraMarume.Controls.Add(Me._lblMarume_7)
        Me.fraMarume.Controls.Add(Me._lblMarume_8)
        Me.fraMarume.Controls.Add(Me._lblMarume_9)
        Me.fraMarume.Controls.Add(Me._lblMarume_10)
        Me.fraMarume.Controls.Add(Me._lblMarume_11)
        Me.fraMarume.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMarume.Location = New System.Drawing.Point(16, 236)
        Me.fraMarume.Name = "fraMarume"
        Me.fraMarume.Padding = New System.Windows.Forms.Padding(0)
        Me.fraMarume.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMarume.Size = New System.Drawing.Size(497, 147)
        Me.fraMarume.TabIndex = 38
        Me.fraMarume.TabStop = False
        Me.fraMarume.Text = "丸め"
        '
        '_cboKeta_5
        '
        Me._cboKeta_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboKeta_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboKeta_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboKeta_5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._cboKeta_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKeta.SetIndex(Me._cboKeta_5, CType(5, Short))
        Me._cboKeta_5.Location = New System.Drawing.Point(201, 120)
        Me._cboKeta_5.Name = "_cboKeta_5"
        Me._cboKeta_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboKeta_5.Size = New System.Drawing.Size(118, 20)
        Me._cboKeta_5.TabIndex = 34
        '
        '_cboRound_5
        '
        Me._cboRound_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboRound_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRound_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboRound_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRound.SetIndex(Me._cboRound_5, CType(5, Short))
        Me._cboRound_5.Location = New System.Drawing.Point(368, 120)
        Me._cboRound_5.Name = "_cboRound_5"
        Me._cboRound_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRound_5.Size = New System.Drawing.Size(109, 20)
        Me._cboRound_5.TabIndex = 35
        '
        '_cboRound_4
        '
        Me._cboRound_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboRound_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRound_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboRound_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRound.SetIndex(Me._cboRound_4, CType(4, Short))
        Me._cboRound_4.Location = New System.Drawing.Point(368, 99)
        Me._cboRound_4.Name = "_cboRound_4"
        Me._cboRound_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRound_4.Size = New System.Drawing.Size(109, 20)
        Me._cboRound_4.TabIndex = 33
        '
        '_cboRound_3
        '
        Me._cboRound_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboRound_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRound_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboRound_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRound.SetIndex(Me._cboRound_3, CType(3, Short))
        Me._cboRound_3.Location = New System.Drawing.Point(368, 77)
        Me._cboRound_3.Name = "_cboRound_3"
        Me._cboRound_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRound_3.Size = New System.Drawing.Size(109, 20)
        Me._cboRound_3.TabIndex = 31
        '
        '_cboRound_2
        '
        Me._cboRound_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboRound_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRound_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboRound_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRound.SetIndex(Me._cboRound_2, CType(2, Short))
        Me._cboRound_2.Location = New System.Drawing.Point(368, 56)
        Me._cboRound_2.Name = "_cboRound_2"
        Me._cboRound_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRound_2.Size = New System.Drawing.Size(109, 20)
        Me._cboRound_2.TabIndex = 29
        '
        '_cboRound_1
        '
        Me._cboRound_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboRound_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRound_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboRound_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRound.SetIndex(Me._cboRound_1, CType(1, Short))
        Me._cboRound_1.Location = New System.Drawing.Point(368, 34)
        Me._cboRound_1.Name = "_cboRound_1"
        Me._cboRound_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRound_1.Size = New System.Drawing.Size(109, 20)
        Me._cboRound_1.TabIndex = 27
        '
        '_cboRound_0
        '
        Me._cboRound_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboRound_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRound_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboRound_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRound.SetIndex(Me._cboRound_0, CType(0, Short))
        Me._cboRound_0.Location = New System.Drawing.Point(368, 12)
        Me._cboRound_0.Name = "_cboRound_0"
        Me._cboRound_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRound_0.Size = New System.Drawing.Size(109, 20)
        Me._cboRound_0.TabIndex = 25
        '
        '_cboKeta_4
        '
        Me._cboKeta_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboKeta_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboKeta_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboKeta_4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._cboKeta_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKeta.SetIndex(Me._cboKeta_4, CType(4, Short))
        Me._cboKeta_4.Location = New System.Drawing.Point(201, 99)
        Me._cboKeta_4.Name = "_cboKeta_4"
        Me._cboKeta_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboKeta_4.Size = New System.Drawing.Size(118, 20)
        Me._cboKeta_4.TabIndex = 32
        '
        '_cboKeta_3
        '
        Me._cboKeta_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboKeta_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboKeta_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboKeta_3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._cboKeta_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKeta.SetIndex(Me._cboKeta_3, CType(3, Short))
        Me._cboKeta_3.Location = New System.Drawing.Point(201, 77)
        Me._cboKeta_3.Name = "_cboKeta_3"
        Me._cboKeta_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboKeta_3.Size = New System.Drawing.Size(118, 20)
        Me._cboKeta_3.TabIndex = 30
        '
        '_cboKeta_2
        '
        Me._cboKeta_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboKeta_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboKeta_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboKeta_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._cboKeta_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKeta.SetIndex(Me._cboKeta_2, CType(2, Short))
        Me._cboKeta_2.Location = New System.Drawing.Point(201, 56)
        Me._cboKeta_2.Name = "_cboKeta_2"
        Me._cboKeta_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboKeta_2.Size = New System.Drawing.Size(118, 20)
        Me._cboKeta_2.TabIndex = 28
        '
        '_cboKeta_1
        '
        Me._cboKeta_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboKeta_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboKeta_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboKeta_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._cboKeta_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKeta.SetIndex(Me._cboKeta_1, CType(1, Short))
        Me._cboKeta_1.Location = New System.Drawing.Point(201, 34)
        Me._cboKeta_1.Name = "_cboKeta_1"
        Me._cboKeta_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboKeta_1.Size = New System.Drawing.Size(118, 20)
        Me._cboKeta_1.TabIndex = 26
        '
        '_cboKeta_0
        '
        Me._cboKeta_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboKeta_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboKeta_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboKeta_0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._cboKeta_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKeta.SetIndex(Me._cboKeta_0, CType(0, Short))
        Me._cboKeta_0.Location = New System.Drawing.Point(201, 12)
        Me._cboKeta_0.Name = "_cboKeta_0"
        Me._cboKeta_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboKeta_0.Size = New System.Drawing.Size(118, 20)
        Me._cboKeta_0.TabIndex = 24
        '
        '_lblMarume_5
        '
        Me._lblMarume_5.AutoSize = True
        Me._lblMarume_5.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_5.Location = New System.Drawing.Point(23, 124)
        Me._lblMarume_5.Name = "_lblMarume_5"
        Me._lblMarume_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_5.Size = New System.Drawing.Size(167, 12)
        Me._lblMarume_5.TabIndex = 50
        Me._lblMarume_5.Text = "     10円未満       の場合:"
        '
        '_lblMarume_4
        '
        Me._lblMarume_4.AutoSize = True
        Me._lblMarume_4.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_4.Location = New System.Drawing.Point(23, 103)
        Me._lblMarume_4.Name = "_lblMarume_4"
        Me._lblMarume_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_4.Size = New System.Drawing.Size(167, 12)
        Me._lblMarume_4.TabIndex = 49
        Me._lblMarume_4.Text = "     10 ～     99 円の場合:"
        '
        '_lblMarume_3
        '
        Me._lblMarume_3.AutoSize = True
        Me._lblMarume_3.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_3.Location = New System.Drawing.Point(23, 81)
        Me._lblMarume_3.Name = "_lblMarume_3"
        Me._lblMarume_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_3.Size = New System.Drawing.Size(167, 12)
        Me._lblMarume_3.TabIndex = 48
        Me._lblMarume_3.Text = "    100 ～    999 円の場合:"
        '
        '_lblMarume_2
        '
        Me._lblMarume_2.AutoSize = True
        Me._lblMarume_2.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_2.Location = New System.Drawing.Point(23, 59)
        Me._lblMarume_2.Name = "_lblMarume_2"
        Me._lblMarume_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_2.Size = New System.Drawing.Size(167, 12)
        Me._lblMarume_2.TabIndex = 47
        Me._lblMarume_2.Text = "  1,000 ～  9,999 円の場合:"
        '
        '_lblMarume_1
        '
        Me._lblMarume_1.AutoSize = True
        Me._lblMarume_1.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_1.Location = New System.Drawing.Point(23, 38)
        Me._lblMarume_1.Name = "_lblMarume_1"
        Me._lblMarume_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_1.Size = New System.Drawing.Size(167, 12)
        Me._lblMarume_1.TabIndex = 46
        Me._lblMarume_1.Text = " 10,000 ～ 99,999 円の場合:"
        '
        '_lblMarume_0
        '
        Me._lblMarume_0.AutoSize = True
        Me._lblMarume_0.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_0.Location = New System.Drawing.Point(23, 16)
        Me._lblMarume_0.Name = "_lblMarume_0"
        Me._lblMarume_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_0.Size = New System.Drawing.Size(167, 12)
        Me._lblMarume_0.TabIndex = 45
        Me._lblMarume_0.Text = "100,000 円以上      の場合:"
        '
        '_lblMarume_6
        '
        Me._lblMarume_6.AutoSize = True
        Me._lblMarume_6.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_6.Location = New System.Drawing.Point(325, 16)
        Me._lblMarume_6.Name = "_lblMarume_6"
        Me._lblMarume_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_6.Size = New System.Drawing.Size(41, 12)
        Me._lblMarume_6.TabIndex = 44
        Me._lblMarume_6.Text = "の位を"
        '
        '_lblMarume_7
        '
        Me._lblMarume_7.AutoSize = True
        Me._lblMarume_7.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_7.Location = New System.Drawing.Point(325, 38)
        Me._lblMarume_7.Name = "_lblMarume_7"
        Me._lblMarume_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_7.Size = New System.Drawing.Size(41, 12)
        Me._lblMarume_7.TabIndex = 43
        Me._lblMarume_7.Text = "の位を"
        '
        '_lblMarume_8
        '
        Me._lblMarume_8.AutoSize = True
        Me._lblMarume_8.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_8.Location = New System.Drawing.Point(325, 59)
        Me._lblMarume_8.Name = "_lblMarume_8"
        Me._lblMarume_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_8.Size = New System.Drawing.Size(41, 12)
        Me._lblMarume_8.TabIndex = 42
        Me._lblMarume_8.Text = "の位を"
        '
        '_lblMarume_9
        '
        Me._lblMarume_9.AutoSize = True
        Me._lblMarume_9.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_9.Location = New System.Drawing.Point(325, 81)
        Me._lblMarume_9.Name = "_lblMarume_9"
        Me._lblMarume_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_9.Size = New System.Drawing.Size(41, 12)
        Me._lblMarume_9.TabIndex = 41
        Me._lblMarume_9.Text = "の位を"
        '
        '_lblMarume_10
        '
        Me._lblMarume_10.AutoSize = True
        Me._lblMarume_10.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_10.Location = New System.Drawing.Point(325, 103)
        Me._lblMarume_10.Name = "_lblMarume_10"
        Me._lblMarume_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_10.Size = New System.Drawing.Size(41, 12)
        Me._lblMarume_10.TabIndex = 40
        Me._lblMarume_10.Text = "の位を"
        '
        '_lblMarume_11
        '
        Me._lblMarume_11.AutoSize = True
        Me._lblMarume_11.BackColor = System.Drawing.Color.Transparent
        Me._lblMarume_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMarume_11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._lblMarume_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMarume_11.Location = New System.Drawing.Point(325, 124)
        Me._lblMarume_11.Name = "_lblMarume_11"
        Me._lblMarume_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMarume_11.Size = New System.Drawing.Size(41, 12)
        Me._lblMarume_11.TabIndex = 39
        Me._lblMarume_11.Text = "の位を"
        '
        'fraTarget
        '
        Me.fraTarget.BackColor = System.Drawing.SystemColors.Control
        Me.fraTarget.Controls.Add(Me.lblTargetPac)
        Me.fraTarget.Controls.Add(Me._opt_3)
        Me.fraTarget.Controls.Add(Me._opt_2)
        Me.fraTarget.Controls.Add(Me._opt_1)
        Me.fraTarget.Controls.Add(Me._opt_0)
        Me.fraTarget.Controls.Add(Me._chkTarget_3)
        Me.fraTarget.Controls.Add(Me._chkTarget_2)
        Me.fraTarget.Controls.Add(Me._chkTarget_0)
        Me.fraTarget.Controls.Add(Me._chkTarget_4)
        Me.fraTarget.Controls.Add(Me._chkTarget_1)
        Me.fraTarget.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTarget.Location = New System.Drawing.Point(8, 4)
        Me.fraTarget.Name = "fraTarget"
        Me.fraTarget.Padding = New System.Windows.Forms.Padding(0)
        Me.fraTarget.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTarget.Size = New System.Drawing.Size(517, 100)
        Me.fraTarget.TabIndex = 36
        Me.fraTarget.TabStop = False
        Me.fraTarget.Text = "対象"
        '
        'lblTargetPac
        '
        Me.lblTargetPac.AutoSize = True
        Me.lblTargetPac.BackColor = System.Drawing.Color.Transparent
        Me.lblTargetPac.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTargetPac.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTargetPac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTargetPac.Location = New System.Drawing.Point(175, 44)
        Me.lblTargetPac.Name = "lblTargetPac"
        Me.lblTargetPac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTargetPac.Size = New System.Drawing.Size(161, 12)
        Me.lblTargetPac.TabIndex = 46
        Me.lblTargetPac.Text = "施工パッケージ代表規格単価"
        Me.lblTargetPac.Visible = False
        '
        '_opt_3
        '
        Me._opt_3.BackColor = System.Drawing.SystemColors.Control
        Me._opt_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._opt_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opt_3.Location = New System.Drawing.Point(8, 80)
        Me._opt_3.Name = "_opt_3"
        Me._opt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opt_3.Size = New System.Drawing.Size(481, 16)
        Me._opt_3.TabIndex = 10
        Me._opt_3.TabStop = True
        Me._opt_3.Text = "小分類"
        Me._opt_3.UseVisualStyleBackColor = False
        '
        '_opt_2
        '
        Me._opt_2.BackColor = System.Drawing.SystemColors.Control
        Me._opt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._opt_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opt_2.Location = New System.Drawing.Point(8, 60)
        Me._opt_2.Name = "_opt_2"
        Me._opt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opt_2.Size = New System.Drawing.Size(481, 16)
        Me._opt_2.TabIndex = 9
        Me._opt_2.TabStop = True
        Me._opt_2.Text = "中分類"
        Me._opt_2.UseVisualStyleBackColor = False
        '
        '_opt_1
        '
        Me._opt_1.BackColor = System.Drawing.SystemColors.Control
        Me._opt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._opt_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opt_1.Location = New System.Drawing.Point(8, 40)
        Me._opt_1.Name = "_opt_1"
        Me._opt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opt_1.Size = New System.Drawing.Size(481, 16)
        Me._opt_1.TabIndex = 8
        Me._opt_1.TabStop = True
        Me._opt_1.Text = "大分類"
        Me._opt_1.UseVisualStyleBackColor = False
        '
        '_opt_0
        '
        Me._opt_0.AutoSize = True
        Me._opt_0.BackColor = System.Drawing.SystemColors.Control
        Me._opt_0.Checked = True
        Me._opt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._opt_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._opt_0.Location = New System.Drawing.Point(8, 20)
        Me._opt_0.Name = "_opt_0"
        Me._opt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._opt_0.Size = New System.Drawing.Size(71, 16)
        Me._opt_0.TabIndex = 2
        Me._opt_0.TabStop = True
        Me._opt_0.Text = "単価種類"
        Me._opt_0.UseVisualStyleBackColor = False
        '
        '_chkTarget_3
        '
        Me._chkTarget_3.AutoSize = True
        Me._chkTarget_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkTarget_3.Checked = True
        Me._chkTarget_3.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkTarget_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkTarget_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTarget.SetIndex(Me._chkTarget_3, CType(3, Short))
        Me._chkTarget_3.Location = New System.Drawing.Point(360, 20)
        Me._chkTarget_3.Name = "_chkTarget_3"
        Me._chkTarget_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkTarget_3.Size = New System.Drawing.Size(75, 16)
        Me._chkTarget_3.TabIndex = 6
        Me._chkTarget_3.Text = "エクステリア"
        Me._chkTarget_3.UseVisualStyleBackColor = False
        '
        '_chkTarget_2
        '
        Me._chkTarget_2.AutoSize = True
        Me._chkTarget_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkTarget_2.Checked = True
        Me._chkTarget_2.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkTarget_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkTarget_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTarget.SetIndex(Me._chkTarget_2, CType(2, Short))
        Me._chkTarget_2.Location = New System.Drawing.Point(256, 20)
        Me._chkTarget_2.Name = "_chkTarget_2"
        Me._chkTarget_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkTarget_2.Size = New System.Drawing.Size(88, 16)
        Me._chkTarget_2.TabIndex = 5
        Me._chkTarget_2.Text = "ユーザー設定"
        Me._chkTarget_2.UseVisualStyleBackColor = False
        '
        '_chkTarget_0
        '
        Me._chkTarget_0.AutoSize = True
        Me._chkTarget_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkTarget_0.Checked = True
        Me._chkTarget_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkTarget_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkTarget_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTarget.SetIndex(Me._chkTarget_0, CType(0, Short))
        Me._chkTarget_0.Location = New System.Drawing.Point(108, 20)
        Me._chkTarget_0.Name = "_chkTarget_0"
        Me._chkTarget_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkTarget_0.Size = New System.Drawing.Size(48, 16)
        Me._chkTarget_0.TabIndex = 3
        Me._chkTarget_0.Text = "労務"
        Me._chkTarget_0.UseVisualStyleBackColor = False
        '
        '_chkTarget_4
        '
        Me._chkTarget_4.AutoSize = True
        Me._chkTarget_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkTarget_4.Checked = True
        Me._chkTarget_4.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkTarget_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkTarget_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTarget.SetIndex(Me._chkTarget_4, CType(4, Short))
        Me._chkTarget_4.Location = New System.Drawing.Point(452, 20)
        Me._chkTarget_4.Name = "_chkTarget_4"
        Me._chkTarget_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkTarget_4.Size = New System.Drawing.Size(48, 16)
        Me._chkTarget_4.TabIndex = 7
        Me._chkTarget_4.Text = "樹木"
        Me._chkTarget_4.UseVisualStyleBackColor = False
        '
        '_chkTarget_1
        '
        Me._chkTarget_1.AutoSize = True
        Me._chkTarget_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkTarget_1.Checked = True
        Me._chkTarget_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkTarget_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkTarget_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTarget.SetIndex(Me._chkTarget_1, CType(1, Short))
        Me._chkTarget_1.Location = New System.Drawing.Point(168, 20)
        Me._chkTarget_1.Name = "_chkTarget_1"
        Me._chkTarget_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkTarget_1.Size = New System.Drawing.Size(78, 16)
        Me._chkTarget_1.TabIndex = 4
        Me._chkTarget_1.Text = "資材・機械"
        Me._chkTarget_1.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(364, 400)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "実行"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(452, 400)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'fra0
        '
        Me.fra0.BackColor = System.Drawing.SystemColors.Control
        Me.fra0.Controls.Add(Me.cboRate)
        Me.fra0.Controls.Add(Me._cboSource_0)
        Me.fra0.Controls.Add(Me._cboTarget_0)
        Me.fra0.Controls.Add(Me._lbl_2)
        Me.fra0.Controls.Add(Me._lbl_1)
        Me.fra0.Controls.Add(Me._lbl_0)
        Me.fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.fra0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra0.Location = New System.Drawing.Point(16, 132)
        Me.fra0.Name = "fra0"
        Me.fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fra0.Size = New System.Drawing.Size(505, 41)
        Me.fra0.TabIndex = 51
        '
        'cboRate
        '
        Me.cboRate.BackColor = System.Drawing.SystemColors.Window
        Me.cboRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRate.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboRate.Location = New System.Drawing.Point(124, 12)
        Me.cboRate.Name = "cboRate"
        Me.cboRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRate.Size = New System.Drawing.Size(53, 20)
        Me.cboRate.TabIndex = 13
        '
        '_cboSource_0
        '
        Me._cboSource_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboSource_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboSource_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboSource_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSource.SetIndex(Me._cboSource_0, CType(0, Short))
        Me._cboSource_0.Location = New System.Drawing.Point(0, 12)
        Me._cboSource_0.Name = "_cboSource_0"
        Me._cboSource_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboSource_0.Size = New System.Drawing.Size(105, 20)
        Me._cboSource_0.TabIndex = 12
        '
        '_cboTarget_0
        '
        Me._cboTarget_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboTarget_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTarget_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboTarget_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTarget.SetIndex(Me._cboTarget_0, CType(0, Short))
        Me._cboTarget_0.Location = New System.Drawing.Point(204, 12)
        Me._cboTarget_0.Name = "_cboTarget_0"
        Me._cboTarget_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTarget_0.Size = New System.Drawing.Size(105, 20)
        Me._cboTarget_0.TabIndex = 14
        '
        '_lbl_2
        '
        Me._lbl_2.AutoSize = True
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_2.Location = New System.Drawing.Point(312, 16)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(60, 12)
        Me._lbl_2.TabIndex = 54
        Me._lbl_2.Text = "にコピーする"
        '
        '_lbl_1
        '
        Me._lbl_1.AutoSize = True
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(180, 16)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(26, 12)
        Me._lbl_1.TabIndex = 53
        Me._lbl_1.Text = "％を"
        '
        '_lbl_0
        '
        Me._lbl_0.AutoSize = True
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(108, 16)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(15, 12)
        Me._lbl_0.TabIndex = 52
        Me._lbl_0.Text = "の"
        '
        'fra1
        '
        Me.fra1.BackColor = System.Drawing.SystemColors.Control
        Me.fra1.Controls.Add(Me._cboSource_2)
        Me.fra1.Controls.Add(Me._cboTarget_1)
        Me.fra1.Controls.Add(Me._cboSource_1)
        Me.fra1.Controls.Add(Me.cboAve)
        Me.fra1.Controls.Add(Me._lbl_4)
        Me.fra1.Controls.Add(Me._lbl_3)
        Me.fra1.Controls.Add(Me._lbl_5)
        Me.fra1.Controls.Add(Me._lbl_6)
        Me.fra1.Cursor = System.Windows.Forms.Cursors.Default
        Me.fra1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fra1.Location = New System.Drawing.Point(16, 132)
        Me.fra1.Name = "fra1"
        Me.fra1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fra1.Size = New System.Drawing.Size(505, 41)
        Me.fra1.TabIndex = 55
        Me.fra1.Visible = False
        '
        '_cboSource_2
        '
        Me._cboSource_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboSource_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboSource_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboSource_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSource.SetIndex(Me._cboSource_2, CType(2, Short))
        Me._cboSource_2.Location = New System.Drawing.Point(120, 12)
        Me._cboSource_2.Name = "_cboSource_2"
        Me._cboSource_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboSource_2.Size = New System.Drawing.Size(105, 20)
        Me._cboSource_2.TabIndex = 16
        '
        '_cboTarget_1
        '
        Me._cboTarget_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboTarget_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTarget_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboTarget_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTarget.SetIndex(Me._cboTarget_1, CType(1, Short))
        Me._cboTarget_1.Location = New System.Drawing.Point(324, 12)
        Me._cboTarget_1.Name = "_cboTarget_1"
        Me._cboTarget_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTarget_1.Size = New System.Drawing.Size(105, 20)
        Me._cboTarget_1.TabIndex = 18
        '
        '_cboSource_1
        '
        Me._cboSource_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboSource_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboSource_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboSource_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSource.SetIndex(Me._cboSource_1, CType(1, Short))
        Me._cboSource_1.Location = New System.Drawing.Point(0, 12)
        Me._cboSource_1.Name = "_cboSource_1"
        Me._cboSource_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboSource_1.Size = New System.Drawing.Size(105, 20)
        Me._cboSource_1.TabIndex = 15
        '
        'cboAve
        '
        Me.cboAve.BackColor = System.Drawing.SystemColors.Window
        Me.cboAve.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboAve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAve.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboAve.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboAve.Location = New System.Drawing.Point(240, 12)
        Me.cboAve.Name = "cboAve"
        Me.cboAve.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboAve.Size = New System.Drawing.Size(69, 20)
        Me.cboAve.TabIndex = 17
        '
        '_lbl_4
        '
        Me._lbl_4.AutoSize = True
        Me._lbl_4.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_4.Location = New System.Drawing.Point(228, 16)
        Me._lbl_4.Name = "_lbl_4"
        Me._lbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_4.Size = New System.Drawing.Size(15, 12)
        Me._lbl_4.TabIndex = 59
        Me._lbl_4.Text = "の"
        '
        '_lbl_3
        '
        Me._lbl_3.AutoSize = True
        Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_3.Location = New System.Drawing.Point(108, 16)
        Me._lbl_3.Name = "_lbl_3"
        Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_3.Size = New System.Drawing.Size(13, 12)
        Me._lbl_3.TabIndex = 58
        Me._lbl_3.Text = "と"
        '
        '_lbl_5
        '
        Me._lbl_5.AutoSize = True
        Me._lbl_5.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_5.Location = New System.Drawing.Point(312, 16)
        Me._lbl_5.Name = "_lbl_5"
        Me._lbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_5.Size = New System.Drawing.Size(14, 12)
        Me._lbl_5.TabIndex = 57
        Me._lbl_5.Text = "を"
        '
        '_lbl_6
        '
        Me._lbl_6.AutoSize = True
        Me._lbl_6.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_6.Location = New System.Drawing.Point(432, 16)
        Me._lbl_6.Name = "_lbl_6"
        Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_6.Size = New System.Drawing.Size(60, 12)
        Me._lbl_6.TabIndex = 56
        Me._lbl_6.Text = "にコピーする"
        '
        'lblHelp
        '
        Me.lblHelp.AutoSize = True
        Me.lblHelp.BackColor = System.Drawing.SystemColors.Control
        Me.lblHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelp.Location = New System.Drawing.Point(16, 401)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHelp.Size = New System.Drawing.Size(11, 24)
        Me.lblHelp.TabIndex = 37
        Me.lblHelp.Text = "$" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "$"
        '
        'tabUniformly
        '
        Me.tabUniformly.Controls.Add(Me.TabPage1)
        Me.tabUniformly.Controls.Add(Me.TabPage2)
        Me.tabUniformly.HotTrack = True
        Me.tabUniformly.Location = New System.Drawing.Point(8, 112)
        Me.tabUniformly.Multiline = True
        Me.tabUniformly.Name = "tabUniformly"
        Me.tabUniformly.SelectedIndex = 0
        Me.tabUniformly.Size = New System.Drawing.Size(517, 281)
        Me.tabUniformly.TabIndex = 11
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(509, 255)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "2"
        Me.TabPage2.Text = "その他"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(509, 255)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "1"
        Me.TabPage1.Text = "掛け率"
        '
        'dlgUniformly
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(533, 434)
        Me.Controls.Add(Me.fraFilter)
        Me.Controls.Add(Me.fraMarume)
        Me.Controls.Add(Me.fraTarget)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.fra0)
        Me.Controls.Add(Me.fra1)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.tabUniformly)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(2, 32)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgUniformly"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "単価コピー"
        Me.fraFilter.ResumeLayout(False)
        Me.fraFilter.PerformLayout()
        Me.fraMarume.ResumeLayout(False)
        Me.fraMarume.PerformLayout()
        Me.fraTarget.ResumeLayout(False)
        Me.fraTarget.PerformLayout()
        Me.fra0.ResumeLayout(False)
        Me.fra0.PerformLayout()
        Me.fra1.ResumeLayout(False)
        Me.fra1.PerformLayout()
        CType(Me.cboKeta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRound, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTarget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTarget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUniformly.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents chkZero As System.Windows.Forms.CheckBox
	Private WithEvents _chkFilter_2 As System.Windows.Forms.CheckBox
	Private WithEvents _chkFilter_1 As System.Windows.Forms.CheckBox
	Private WithEvents _chkFilter_0 As System.Windows.Forms.CheckBox
	Private WithEvents fraFilter As System.Windows.Forms.GroupBox
	Private WithEvents _cboKeta_5 As System.Windows.Forms.ComboBox
	Private WithEvents _cboRound_5 As System.Windows.Forms.ComboBox
	Private WithEvents _cboRound_4 As System.Windows.Forms.ComboBox
	Private WithEvents _cboRound_3 As System.Windows.Forms.ComboBox
	Private WithEvents _cboRound_2 As System.Windows.Forms.ComboBox
	Private WithEvents _cboRound_1 As System.Windows.Forms.ComboBox
	Private WithEvents _cboRound_0 As System.Windows.Forms.ComboBox
	Private WithEvents _cboKeta_4 As System.Windows.Forms.ComboBox
	Private WithEvents _cboKeta_3 As System.Windows.Forms.ComboBox
	Private WithEvents _cboKeta_2 As System.Windows.Forms.ComboBox
	Private WithEvents _cboKeta_1 As System.Windows.Forms.ComboBox
	Private WithEvents _cboKeta_0 As System.Windows.Forms.ComboBox
	Private WithEvents _lblMarume_5 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_4 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_3 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_2 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_1 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_0 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_6 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_7 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_8 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_9 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_10 As System.Windows.Forms.Label
	Private WithEvents _lblMarume_11 As System.Windows.Forms.Label
	Private WithEvents fraMarume As System.Windows.Forms.GroupBox
	Private WithEvents _opt_3 As System.Windows.Forms.RadioButton
	Private WithEvents _opt_2 As System.Windows.Forms.RadioButton
	Private WithEvents _opt_1 As System.Windows.Forms.RadioButton
	Private WithEvents _opt_0 As System.Windows.Forms.RadioButton
	Private WithEvents _chkTarget_3 As System.Windows.Forms.CheckBox
	Private WithEvents _chkTarget_2 As System.Windows.Forms.CheckBox
	Private WithEvents _chkTarget_0 As System.Windows.Forms.CheckBox
	Private WithEvents _chkTarget_4 As System.Windows.Forms.CheckBox
	Private WithEvents _chkTarget_1 As System.Windows.Forms.CheckBox
	Private WithEvents fraTarget As System.Windows.Forms.GroupBox
	Private WithEvents cmdOK As System.Windows.Forms.Button
	Private WithEvents cmdCancel As System.Windows.Forms.Button
	Private WithEvents cboRate As System.Windows.Forms.ComboBox
	Private WithEvents _cboSource_0 As System.Windows.Forms.ComboBox
	Private WithEvents _cboTarget_0 As System.Windows.Forms.ComboBox
	Private WithEvents _lbl_2 As System.Windows.Forms.Label
	Private WithEvents _lbl_1 As System.Windows.Forms.Label
	Private WithEvents _lbl_0 As System.Windows.Forms.Label
	Private WithEvents fra0 As System.Windows.Forms.Panel
	Private WithEvents _cboSource_2 As System.Windows.Forms.ComboBox
	Private WithEvents _cboTarget_1 As System.Windows.Forms.ComboBox
	Private WithEvents _cboSource_1 As System.Windows.Forms.ComboBox
	Private WithEvents cboAve As System.Windows.Forms.ComboBox
	Private WithEvents _lbl_4 As System.Windows.Forms.Label
	Private WithEvents _lbl_3 As System.Windows.Forms.Label
	Private WithEvents _lbl_5 As System.Windows.Forms.Label
	Private WithEvents _lbl_6 As System.Windows.Forms.Label
	Private WithEvents fra1 As System.Windows.Forms.Panel
	Private WithEvents lblHelp As System.Windows.Forms.Label
	Private WithEvents cboKeta As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
	Private WithEvents cboRound As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
	Private WithEvents cboSource As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
	Private WithEvents cboTarget As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
	Private WithEvents chkTarget As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Private WithEvents TabPage2 As System.Windows.Forms.TabPage
    Private WithEvents tabUniformly As System.Windows.Forms.TabControl
    Private WithEvents TabPage1 As System.Windows.Forms.TabPage
    Private WithEvents lblTargetPac As System.Windows.Forms.Label
End Class
