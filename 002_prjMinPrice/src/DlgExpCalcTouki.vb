Option Strict Off
Option Explicit On

''' <summary>
''' 施工時期補正 (冬季) の設定。地域・補正・施工期間から冬季率を求め、補正方法と率を経費条件 (dlgExpCalc) に渡す。
''' 地域は Expenses の Mdl 23、補正は Mdl 26 (Sml 1～、経費Name が名前、Field1 が係数)。
''' </summary>
Friend Class DlgExpCalcTouki
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Load uses this to filter the Expenses rows by Big, so it must be set before the dialog is
	''' shown.
	''' </summary>
	Public eBig As geExpDisp        '経費の種類

	Public WithEvents fra施工時期 As GroupBox
	Public WithEvents cboTiiki As ComboBox
	Public WithEvents Cbohosei As ComboBox
	Public WithEvents dtp0 As DateTimePicker
	Public WithEvents dtp1 As DateTimePicker
	Public WithEvents _Opt_0 As RadioButton
	Public WithEvents _Opt_1 As RadioButton
	Public WithEvents _Opt_2 As RadioButton
	Public WithEvents TxtPer As TextBox
	Public WithEvents cmdOK As Button
	Public WithEvents cmdCancel As Button
	''' <summary>
	''' The key is "Mdl:Sml", for example "23:5", and the value is that row's Field1. Get_冬季率 looks
	''' up the region with "23:" and the correction with "26:".
	''' </summary>
	Private mnKeisu As New Dictionary(Of String, Decimal)    '地域・補正の係数 (Mdl/Sml → Field1)

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub InitializeComponent()
		fra施工時期 = New GroupBox With {.Text = "施工時期補正", .Bounds = New Rectangle(8, 8, 360, 210)}
		cboTiiki = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
		Cbohosei = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
		dtp0 = New DateTimePicker With {.Format = DateTimePickerFormat.Short}
		dtp1 = New DateTimePicker With {.Format = DateTimePickerFormat.Short}
		_Opt_0 = New RadioButton With {.Text = "補正しない"}
		_Opt_1 = New RadioButton With {.Text = "冬季補正 (率)"}
		_Opt_2 = New RadioButton With {.Text = "緊急工事"}
		TxtPer = New TextBox With {.TextAlign = HorizontalAlignment.Right}
		cmdOK = New Button With {.Text = "OK"}
		cmdCancel = New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
		Dim lbl() As String = {"地域", "補正", "施工期間", "～", "％"}
		Dim pos()() As Integer = {New Integer() {10, 24}, New Integer() {10, 54}, New Integer() {10, 84}, New Integer() {205, 84}, New Integer() {235, 174}}
		For i As Integer = 0 To lbl.Length - 1
			fra施工時期.Controls.Add(New Label With {.Text = lbl(i), .AutoSize = True, .Location = New Point(pos(i)(0), pos(i)(1))})
		Next
		cboTiiki.SetBounds(80, 20, 260, 22)
		Cbohosei.SetBounds(80, 50, 260, 22)
		dtp0.SetBounds(80, 80, 120, 22)
		dtp1.SetBounds(225, 80, 120, 22)
		_Opt_0.SetBounds(10, 112, 200, 22)
		_Opt_1.SetBounds(10, 140, 200, 22)
		_Opt_2.SetBounds(10, 168, 120, 22)
		TxtPer.SetBounds(150, 170, 80, 22)
		fra施工時期.Controls.AddRange(New Control() {cboTiiki, Cbohosei, dtp0, dtp1, _Opt_0, _Opt_1, _Opt_2, TxtPer})
		cmdOK.SetBounds(200, 228, 80, 26)
		cmdCancel.SetBounds(288, 228, 80, 26)
		Me.Controls.AddRange(New Control() {fra施工時期, cmdOK, cmdCancel})
		Me.Text = "施工時期補正"
		Me.FormBorderStyle = FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = FormStartPosition.CenterParent
		Me.ClientSize = New Size(378, 264)
		Me.AcceptButton = cmdOK
		Me.CancelButton = cmdCancel
	End Sub

	Private Sub DlgExpCalcTouki_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		' Any failing statement is skipped, and the error is cleared at the end of the handler.
		On Error Resume Next
		Dim nMdl As Integer
		'地域 (Mdl 23) と補正 (Mdl 26) の一覧
		Using dt As DataTable = gclsDbExp.DataTable("SELECT * FROM Expenses WHERE [Big] = ? And ([Mdl] = 23 Or [Mdl] = 26) And [Sml] > 0 ORDER BY [ID];", CInt(eBig))
			If dt IsNot Nothing Then
				For Each r As DataRow In dt.Rows
					nMdl = ThatsNullNum(r("Mdl"), 0)
					' The indexer overwrites, so if two rows share Mdl and Sml, the one read later
					' keeps its Field1.
					mnKeisu(nMdl & ":" & ThatsNullNum(r("Sml"), 0)) = ThatsNullNum(r("Field1"), 0)
					If nMdl = 23 Then
						' The item keeps Sml as its ItemData, and Get_冬季率 uses that to rebuild the
						' coefficient key.
						cboTiiki.Items.Add(New classComboBoxItem(ThatsNull(r("経費Name")), CInt(ThatsNullNum(r("Sml"), 0))))
					Else
						Cbohosei.Items.Add(New classComboBoxItem(ThatsNull(r("経費Name")), CInt(ThatsNullNum(r("Sml"), 0))))
					End If
				Next
			End If
		End Using
		' Selecting the first entries means a rate can be computed right away. These selection
		' changes fire Condition_Changed, but the handler exits early because the form is not yet
		' visible.
		If cboTiiki.Items.Count > 0 Then cboTiiki.SelectedIndex = 0
		If Cbohosei.Items.Count > 0 Then Cbohosei.SelectedIndex = 0
		'経費条件の今の設定を表示
		dlgExpCalc.Get_施工時期補正(Me)
		TxtPer.Enabled = _Opt_1.Checked
		If Err.Number Then Err.Clear()
	End Sub

	''' <summary>
	''' 冬季率 (％) = 施工期間のうち冬季 (12月1日～3月31日) の日数 ÷ 施工期間の日数 × 地域の係数 × 補正の係数 (小数2桁で四捨五入)。
	''' </summary>
	Public Sub Get_冬季率()
		On Error Resume Next
		Dim d As Date
		Dim nAll As Integer = 0
		Dim nWinter As Integer = 0
		Dim cTiiki As Decimal = 0
		' cHosei starts at 1 and cTiiki at 0, but these defaults last only while nothing is
		' selected. A TryGetValue that misses sets its output to 0.
		Dim cHosei As Decimal = 1
		d = dtp0.Value.Date
		' The day count includes both ends. For example, 30 Nov to 2 Dec gives nAll 3 and nWinter
		' 2, because only December through March count.
		Do While d <= dtp1.Value.Date
			nAll += 1
			If d.Month = 12 Or d.Month <= 3 Then nWinter += 1
			d = d.AddDays(1)
		Loop
		If cboTiiki.SelectedIndex >= 0 Then mnKeisu.TryGetValue("23:" & cboTiiki.Items(cboTiiki.SelectedIndex).ItemData, cTiiki)
		If Cbohosei.SelectedIndex >= 0 Then mnKeisu.TryGetValue("26:" & Cbohosei.Items(Cbohosei.SelectedIndex).ItemData, cHosei)
		' nAll is 0 when the start date is later than the end date.
		If nAll > 0 Then
			' For example, 2 winter days out of 3, a region factor of 1.5 and a correction of 1
			' give 2/3 × 1.5, which GW_Round(…, 2) rounds to 1.
			TxtPer.Text = GW_Round(CDec(nWinter) / nAll * cTiiki * cHosei, 2)
		Else
			TxtPer.Text = "0"
		End If
		If Err.Number Then Err.Clear()
	End Sub

	Private Sub Condition_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cboTiiki.SelectedIndexChanged, Cbohosei.SelectedIndexChanged, dtp0.ValueChanged, dtp1.ValueChanged
		On Error Resume Next
		' While Load runs, the form is not visible. This keeps the setting read by Get_施工時期補正 from
		' being recalculated over.
		If Not Me.Visible Then Exit Sub
		' Each picker bounds the other, so the start date can never pass the end date.
		dtp0.MaxDate = dtp1.Value
		dtp1.MinDate = dtp0.Value
		Get_冬季率()
		If Err.Number Then Err.Clear()
	End Sub

	Private Sub Opt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _Opt_0.CheckedChanged, _Opt_1.CheckedChanged, _Opt_2.CheckedChanged
		TxtPer.Enabled = _Opt_1.Checked
	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
		On Error Resume Next
		' gValidateEditQuant returns True for input it rejects. The rate is checked only when
		' option 1 is chosen.
		If _Opt_1.Checked AndAlso gValidateEditQuant(TxtPer.Text) Then
			MsgBox("率は数値で入力してください。", MsgBoxStyle.Exclamation, Me.Text)
			TxtPer.Focus()
			Exit Sub
		End If
		'経費条件に渡す
		dlgExpCalc.Set_施工時期補正(Me)
		Me.DialogResult = DialogResult.OK
		If Err.Number Then Err.Clear()
	End Sub

End Class
