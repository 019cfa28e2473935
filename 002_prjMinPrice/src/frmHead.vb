Option Strict Off
Option Explicit On

''' <summary>
''' 経費計算のメイン画面。経費の種類を選んで経費条件 (formExpCalc) を開き、
''' 見積1～4 の直接工事費・積上の明細から経費を計算して、各経費の率と金額と工事価格を表示する。
''' _GridHead_0: 行の名称・コード・経費コード。_GridHead_1: 行 i の見積ごとの数量・単価・金額を行 i*2-1 に持つ。
''' _GridHead_2: 行 i の見積ごとの率・注記を行 i*2-1 に持つ。
''' </summary>
Friend Class frmHead
	Inherits System.Windows.Forms.Form

	Public WithEvents _GridHead_0 As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents _GridHead_1 As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents _GridHead_2 As C1.Win.C1FlexGrid.C1FlexGrid
	''' <summary>
	''' Rows 1 to 4 hold the discount, the correction amount, the correction method and the combined
	''' direct cost, and column j+1 is estimate j. Set_調整 reads them on each calculation.
	''' </summary>
	Public WithEvents grid調整 As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents cboExp As ComboBox
	Public WithEvents cmd経費条件 As Button
	Public WithEvents cmd計算 As Button
	Public WithEvents cmd経費率 As Button
	Public WithEvents lbl内訳 As Label

	'前回の計算の値引き・金額訂正の前の工事価格
	Private mc工事価格(3) As Decimal
	'金額訂正を入れた時に表示していた工事価格 (金額訂正はこの額に対して効く)
	Private mc訂正の工事価格(3) As Decimal

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub InitializeComponent()
		_GridHead_0 = New C1.Win.C1FlexGrid.C1FlexGrid
		_GridHead_1 = New C1.Win.C1FlexGrid.C1FlexGrid
		_GridHead_2 = New C1.Win.C1FlexGrid.C1FlexGrid
		grid調整 = New C1.Win.C1FlexGrid.C1FlexGrid
		cboExp = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
		cmd経費条件 = New Button With {.Text = "経費条件(&J)"}
		cmd計算 = New Button With {.Text = "経費計算(&C)"}
		cmd経費率 = New Button With {.Text = "経費率一覧(&R)"}
		lbl内訳 = New Label With {.AutoSize = True}
		Dim lbl As New Label With {.Text = "経費の種類", .AutoSize = True, .Location = New Point(8, 12)}
		cboExp.SetBounds(80, 8, 200, 22)
		cmd経費条件.SetBounds(290, 6, 110, 26)
		cmd計算.SetBounds(408, 6, 110, 26)
		cmd経費率.SetBounds(526, 6, 110, 26)
		lbl内訳.Location = New Point(650, 12)
		_GridHead_0.SetBounds(8, 40, 300, 540)
		_GridHead_1.SetBounds(310, 40, 620, 540)
		_GridHead_2.SetBounds(932, 40, 300, 540)
		grid調整.SetBounds(310, 586, 620, 104)
		Me.Controls.AddRange(New Control() {lbl, cboExp, cmd経費条件, cmd計算, cmd経費率, lbl内訳, _GridHead_0, _GridHead_1, _GridHead_2, grid調整})
		Me.Text = "経費計算"
		Me.ClientSize = New Size(1240, 698)
		Me.StartPosition = FormStartPosition.CenterScreen
	End Sub

	''' <summary>
	''' Errors during setup are skipped so the form still opens. The list items are numbered 1 to 17
	''' in the same order as geExpDisp eKokudo to eUser5.
	''' </summary>
	Private Sub frmHead_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		On Error Resume Next
		Dim sName() As String = {"国土交通省", "土地改良", "林道", "道路", "都市土木", "港湾", "公共建築", "民間", "屋外整備", _
								 "水道", "水道災害", "電力", "ユーザ1", "ユーザ2", "ユーザ3", "ユーザ4", "ユーザ5"}
		For i As Integer = 0 To sName.Length - 1
			cboExp.Items.Add(New classComboBoxItem(sName(i), i + 1))
		Next
		' Selecting the first item raises SelectedIndexChanged, so geExp and the button states are
		' set before any calculation.
		cboExp.SelectedIndex = 0
		' Builds the three main grids only when their header is not there yet.
		Set_Grid経費の記載()
		With grid調整
			.Cols.Count = 5
			.Rows.Count = 5
			.Cols(0).Width = 160
			.Item(1, 0) = "値引き (税抜)"
			.Item(2, 0) = "金額訂正の額"
			.Item(3, 0) = "調整方法 (1:摘要 2:一般管理費)"
			.Item(4, 0) = "合算の直接工事費"
			For j As Integer = 0 To 3
				.Item(0, j + 1) = "見積" & (j + 1)
				.Cols(j + 1).Width = 110
				.Cols(j + 1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			Next
		End With
		If Err.Number Then Err.Clear()
	End Sub

	Private Sub cboExp_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboExp.SelectedIndexChanged
		' geExp is shared with the calculation and the conditions screen, so changing the list
		' changes what every later step reads.
		geExp = cboExp.Items(cboExp.SelectedIndex).ItemData
		'公共建築・民間の計算は clsExp国交省等 に無い (経費条件だけ)
		cmd計算.Enabled = geExp <> geExpDisp.eKoukyo And geExp <> geExpDisp.eMinkan
		cmd経費率.Enabled = cmd計算.Enabled
	End Sub

	'経費条件を開く
	Private Sub cmd経費条件_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd経費条件.Click
		' The conditions screen reads the direct costs from gclsDataPublic, so they are stored
		' before it opens.
		On Error Resume Next
		Set_公共データ()
		dlgExpCalc = New formExpCalc
		' False shows the screen for input, while ExpCalc passes True to load it hidden. The
		' global is set to Nothing after disposal so other screens do not reach a closed form.
		dlgExpCalc.LoadForm(geExp, "経費条件 - " & cboExp.Text, False)
		dlgExpCalc.Dispose()
		dlgExpCalc = Nothing
		If Err.Number Then Err.Clear()
	End Sub

	'経費を計算する
	Private Sub cmd計算_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd計算.Click
		ExpCalc(0)
	End Sub

	'経費率の一覧 (合算の表示)
	Private Sub cmd経費率_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmd経費率.Click
		ExpCalc(1)
		' ExpCalc(1) fills the list first, and Show(Me) then opens it modeless, owned by this
		' form.
		dlgExpRateTemp.Show(Me)
	End Sub

	''' <summary>
	''' 経費の計算 (nSumFlg 0: この画面に書く、それ以外: dlgExpRateTemp に書く)。
	''' 値引き・金額訂正を経費データに入れてから、clsExp国交省等 の手順で計算する。
	''' </summary>
	Public Sub ExpCalc(ByVal nSumFlg As Integer)
		' With Resume Next, a failing step is skipped and the following steps still run. Err is
		' cleared at the end so nothing reaches the caller.
		On Error Resume Next
		Dim clsExp As New clsExp国交省等
		Dim n As Short
		lbl内訳.Text = ""
		' The adjustments and used prices must be in the shared data before the calculation steps
		' below read it.
		Set_調整()
		Set_使用単価()
		' Init creates the named columns that the calculation writes to through GridWord.
		If nSumFlg <> 0 Then dlgExpRateTemp.Init()
		'経費条件を隠して読み込む (機器間接費の技術者数を計算が読む)
		dlgExpCalc = New formExpCalc
		dlgExpCalc.LoadForm(geExp, "", True)
		clsExp.SumFlg = nSumFlg
		clsExp.Set_用語設定()
		clsExp.Get_直接工事費の取得()
		clsExp.GoExpCalc1()
		clsExp.Exp_合算経費の取得()
		For n = 0 To 3
			' Runs once for each estimate index from 0 to 3.
			clsExp.Sum_Exp_Detail(n)
		Next
		clsExp.Set_消費税の表示()
		clsExp.Set_経費記載()
		clsExp.Write_経費内訳記載()
		clsExp.Save_ExpData()
		clsExp.Set_grid経費()
		dlgExpCalc.Dispose()
		dlgExpCalc = Nothing
		'値引き・金額訂正の前の工事価格を覚える (金額訂正を入れた時にこの額を覚える)
		For n = 0 To 3
			mc工事価格(n) = clsExp.工事価格(n)
			If gclsDataExp.FindFirst(geExp, 71, -999999, n, 0) Then mc工事価格(n) += gclsDataExp.Total
			If gclsDataExp.FindFirst(geExp, 73, -999999, n, 0) Then mc工事価格(n) -= gclsDataExp.Total
		Next
		If Err.Number Then Err.Clear()
	End Sub

	'値引き (Mdl 71)、金額訂正 (Mdl 73)、合算の直接工事費 (Mdl 70) を経費データに入れる
	Private Sub Set_調整()
		Dim c As Decimal
		For j As Integer = 0 To 3
			' Old records for the estimate are deleted first. Repeated calculations therefore add
			' no duplicates, and a blank or zero cell leaves no record.
			gclsDataExp.DeleteRange(geExp, 71, -999999, j)
			gclsDataExp.DeleteRange(geExp, 73, -999999, j)
			gclsDataExp.DeleteRange(geExp, 70, -999999, j)
			' Commas are stripped and a blank cell reads as 0; for example "1,234" becomes 1234.
			c = ThatsNullNum(Replace(ThatsNull(grid調整.Item(4, j + 1)), ",", ""), 0)
			If c <> 0 Then
				' The combined direct cost goes to Result under Sml -1, while the discount and the
				' correction use Sml 0 and Total.
				gclsDataExp.Add(geExp, 70, -1, j)
				gclsDataExp.Result = c
			End If
			c = ThatsNullNum(Replace(ThatsNull(grid調整.Item(1, j + 1)), ",", ""), 0)
			If c <> 0 Then
				gclsDataExp.Add(geExp, 71, 0, j)
				gclsDataExp.Total = c
				gclsDataExp.LclStr1 = "1"
				gclsDataExp.LclStr2 = "1"
			End If
			c = ThatsNullNum(Replace(ThatsNull(grid調整.Item(2, j + 1)), ",", ""), 0)
			If c <> 0 Then
				gclsDataExp.Add(geExp, 73, 0, j)
				gclsDataExp.Total = c
				' The method defaults to 1 (remarks) when row 3 is blank.
				gclsDataExp.Result = ThatsNullNum(grid調整.Item(3, j + 1), 1)
				' This is the price snapshot taken in grid調整_AfterEdit when the correction was
				' typed, which the correction is measured against.
				gclsDataExp.LclStr1 = mc訂正の工事価格(j)
			End If
		Next
	End Sub

	'明細行の単価 (10桁のコード) を使用単価にする
	Private Sub Set_使用単価()
		Dim uc As classDataUsedCyvirel
		' The list is rebuilt from scratch on every calculation.
		gclsDataUsedCris.Clear()
		With _GridHead_0
			For i As Integer = .Rows.Fixed To .Rows.Count - 1
				' Only 10-character codes that do not start with "99" count. "9900000001" is
				' skipped, and "0001" is too short.
				If Len(ThatsNull(.Item(i, 1))) = Code桁数.明細 And Microsoft.VisualBasic.Left(ThatsNull(.Item(i, 1)), 2) <> "99" Then
					uc = gclsDataUsedCris.Add(.Item(i, 1))
					For j As Short = 0 To 3
						' The price for estimate j is in column j*3+1 of row i*2-1, and it is
						' stored as UsedPrice1 to UsedPrice4.
						uc.SetData("UsedPrice" & (j + 1), _GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.ePrice1, j)))
					Next
				End If
			Next
		End With
	End Sub

	'公共建築の経費条件が読む直接工事費 (ID 100, 300, 400 = 見積1, 3, 4)
	Private Sub Set_公共データ()
		Dim c(3) As Decimal
		' False leaves row 1000 unchanged, since only the totals are needed here. Estimate 2 is
		' not passed on.
		Set_直接工事費の設定(c, False)
		gclsDataPublic.Clear()
		gclsDataPublic.Add(100, c(0))
		gclsDataPublic.Add(300, c(2))
		gclsDataPublic.Add(400, c(3))
	End Sub

	'明細の数量・単価を入れたら金額を計算し直す
	Private Sub _GridHead_1_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles _GridHead_1.AfterEdit
		On Error Resume Next
		Dim clsExp As New clsExp国交省等
		' The edited cell is stored as a number (commas removed, blank as 0) before the totals are
		' recomputed.
		_GridHead_1.Item(e.Row, e.Col) = ThatsNullNum(Replace(ThatsNull(_GridHead_1.Item(e.Row, e.Col)), ",", ""), 0)
		' Re-sums the direct work rows and rewrites row 1000, so the total follows each edit.
		Set_直接工事費の設定(New Decimal(3) {}, True)
		clsExp.Write_積上金額()
		If Err.Number Then Err.Clear()
	End Sub

	Private Sub grid調整_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grid調整.AfterEdit
		' Row 2 is the correction amount, and column j+1 maps to estimate j. The price from the
		' last calculation is kept as the base the correction refers to, and Set_調整 stores it with
		' the correction.
		If e.Row = 2 Then mc訂正の工事価格(e.Col - 1) = mc工事価格(e.Col - 1)
	End Sub

	Private Sub Grid_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles _GridHead_1.ValidateEdit, grid調整.ValidateEdit
		' The edit is refused when the text, with commas removed, is not numeric or its absolute
		' value reaches 10,000,000,000. A blank entry passes.
		e.Cancel = gValidateEditQuant(Replace(sender.Editor.Text, ",", ""))
	End Sub

	'入力できるのは明細行 (経費コード 0 と 1101～3998) の数量・単価と、直接工事の明細 (経費コード 0) の金額だけ
	Private Sub _GridHead_1_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles _GridHead_1.BeforeEdit
		' Data rows in this grid are odd, so (e.Row+1)\2 maps back to the name-grid row; for
		' example, row 5 gives row 3.
		Dim nCode As Decimal = ThatsNullNum(_GridHead_0.Item((e.Row + 1) \ 2, 2), 0)
		' Even rows are always locked. Code 0 rows allow every column. Codes 1101 to 3998 allow
		' all but the total columns (e.Col Mod 3 = 2, that is 2, 5, 8 and 11). Any other code
		' locks the row.
		e.Cancel = (e.Row Mod 2 = 0) OrElse Not (nCode = 0 Or (nCode >= 1101 And nCode <= 3998 And e.Col Mod 3 <> genumColHead1Index.eTotal1))
	End Sub

End Class
