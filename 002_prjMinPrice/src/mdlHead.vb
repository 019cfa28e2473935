Option Strict Off
Option Explicit On

''' <summary>
''' frmHead の行と列を扱う処理 (経費の計算 clsExp国交省等 から呼ばれる)。
''' 行は _GridHead_0 の行 i (列 1: コード、列 2: 経費コード)。_GridHead_1・_GridHead_2 ではその行 i*2-1。
''' </summary>
Friend Module mdlHead

	''' <summary>
	''' Used as a percent: tax = Int(total × 10 / 100), so 1,234,567 gives 123,456.
	''' </summary>
	Public Const gc消費税率 As Decimal = 10     '消費税率 (％)

	'frmHead の行 (名称, コード, 経費コード)。経費コード 0 は直接工事の明細、1101～3998 は積上の明細
	Private ReadOnly m経費行(,) As Object = { _
		{"直接工事 1", "0001", 0}, {"直接工事 2", "0002", 0}, _
		{"直接工事費", "", 1000}, {"共通仮設費 (率分)", "", 1001}, {"イメージアップ経費", "", 1002}, _
		{"共通仮設費 (積上分)", "", 1003}, {"　運搬費", "9900000001", 1101}, {"共通仮設費 計", "", 1999}, _
		{"純工事費", "", 2000}, {"現場管理費 (率分)", "", 2001}, {"現場管理費 (積上分)", "", 2003}, _
		{"　安全費", "9900000002", 2101}, {"機器間接費", "", 2010}, {"技術者間接費", "", 2011}, _
		{"機器管理費", "", 2012}, {"現場経費 計", "", 2999}, {"工事原価", "", 3000}, _
		{"一般管理費等 (率分)", "", 3001}, {"一般管理費等 (積上分)", "", 3003}, _
		{"　値引き", "", 3004}, {"一般管理費等 計", "", 3999}, {"工事価格", "", 4000}, _
		{"消費税相当額", "", 5000}, {"工事費 (税込)", "", 6000}}

	'_GridHead_1 の列 (見積 nMit の数量・単価・金額)
	Public Function GetColHead1(ByVal eIndex As genumColHead1Index, ByVal nMit As Short) As Integer
		' Each estimate has three columns (quantity, price, total); for example, the price for
		' estimate index 2 is column 7. Four estimates make the 12 columns set in Set_Grid経費の記載.
		Return nMit * 3 + eIndex
	End Function

	'_GridHead_2 の列 (見積 nMit の率)
	Public Function GetColHead2(ByVal eIndex As genumColHead1Index, ByVal nMit As Short) As Integer
		' The column is the estimate index alone; eIndex does not change it.
		Return nMit
	End Function

	''' <summary>
	''' Together with Get_nEndRow, this covers the data rows of the name grid, header excluded.
	''' </summary>
	Public Function Get_nStartRow() As Integer
		Return frmHead._GridHead_0.Rows.Fixed
	End Function

	Public Function Get_nEndRow() As Integer
		Return frmHead._GridHead_0.Rows.Count - 1
	End Function

	'行の経費コード
	Public Function Get_ReCode(ByVal nRow As Integer) As Object
		' Column 2 holds the expense code that the Select Case and range checks compare.
		Return frmHead._GridHead_0.Item(nRow, 2)
	End Function

	'経費の行を作る (行が無い時)
	Public Sub Set_Grid経費の記載()
		With frmHead
			' The header text marks the grids as built, so later calls keep the existing rows and
			' entered values.
			If ThatsNull(._GridHead_0.Item(0, 2)) = "経費コード" Then Exit Sub
			Dim n As Integer = m経費行.GetLength(0)
			' Column 0 becomes a data column, so names and amounts start at column 0.
			._GridHead_0.Cols.Fixed = 0
			._GridHead_1.Cols.Fixed = 0
			._GridHead_2.Cols.Fixed = 0
			._GridHead_0.Cols.Count = 3
			' One header row plus one row per table entry. The value grids use two rows per entry,
			' and only row i*2-1 carries data.
			._GridHead_0.Rows.Count = n + 1
			._GridHead_0.Item(0, 0) = "名称" : ._GridHead_0.Item(0, 1) = "コード" : ._GridHead_0.Item(0, 2) = "経費コード"
			._GridHead_0.Cols(0).Width = 160
			._GridHead_1.Cols.Count = 12
			._GridHead_1.Rows.Count = n * 2
			._GridHead_2.Cols.Count = 4
			._GridHead_2.Rows.Count = n * 2
			For j As Short = 0 To 3
				._GridHead_1.Item(0, GetColHead1(genumColHead1Index.eQuant1, j)) = "数量" & (j + 1)
				._GridHead_1.Item(0, GetColHead1(genumColHead1Index.ePrice1, j)) = "単価" & (j + 1)
				._GridHead_1.Item(0, GetColHead1(genumColHead1Index.eTotal1, j)) = "金額" & (j + 1)
				._GridHead_1.Cols(GetColHead1(genumColHead1Index.eTotal1, j)).Format = "#,##0"
				._GridHead_2.Item(0, j) = "率・摘要" & (j + 1)
			Next
			For i As Integer = 1 To n
				._GridHead_0.Item(i, 0) = m経費行(i - 1, 0)
				._GridHead_0.Item(i, 1) = m経費行(i - 1, 1)
				._GridHead_0.Item(i, 2) = m経費行(i - 1, 2)
				'2行目は使わない
				._GridHead_1.Rows(i * 2).Visible = False
				._GridHead_2.Rows(i * 2).Visible = False
			Next
			' Fills the direct cost row from any amounts already in the grid.
			Set_直接工事費の設定(New Decimal(3) {}, True)
		End With
	End Sub

	'見積ごとの列見出しを書く (nSumFlg 0: frmHead、それ以外: dlgExpRateTemp)
	Public Sub Write_用語設定(ByVal nSumFlg As Short, ByVal bFlg As Boolean)
		Dim sTitle As String
		For j As Short = 0 To 3
			' For example, estimate 1 with 国土交通省 selected gives "金額1 国土交通省".
			sTitle = "金額" & (j + 1) & " " & frmHead.cboExp.Text
			If nSumFlg = 0 Then
				frmHead._GridHead_1.Item(0, GetColHead1(genumColHead1Index.eTotal1, j)) = sTitle
			Else
				dlgExpRateTemp.GridWord(0, "Total" & j) = sTitle
			End If
		Next
	End Sub

	''' <summary>
	''' 直接工事の明細 (経費コード 0) の金額 (数量と単価があれば 数量×単価) を見積ごとに合計して cTotal に返す。
	''' bWrite が True なら直接工事費の行 (1000) にも書く。
	''' </summary>
	Public Sub Set_直接工事費の設定(ByRef cTotal() As Decimal, ByVal bWrite As Boolean)
		Dim q, p As Decimal
		With frmHead
			For j As Short = 0 To 3
				' cTotal needs at least four elements, and each is reset before summing.
				cTotal(j) = 0
				For i As Integer = ._GridHead_0.Rows.Fixed To ._GridHead_0.Rows.Count - 1
					' A blank code reads as 0, so such a row counts as direct work.
					Select Case ThatsNullNum(Get_ReCode(i), 0)
						Case 0
							q = ThatsNullNum(._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.eQuant1, j)), 0)
							p = ThatsNullNum(._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.ePrice1, j)), 0)
							' The amount becomes Int(q × p) only when both are non-zero; otherwise
							' a typed amount stays. For example, 2.5 × 1001 = 2502.5 gives 2502.
							If q <> 0 And p <> 0 Then ._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = Int(q * p)
							cTotal(j) += ThatsNullNum(._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)), 0)
						Case 1000
							' Row 1000 follows the code-0 rows in the table, so the sum is
							' complete when it is written.
							If bWrite Then ._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = cTotal(j)
					End Select
				Next
			Next
		End With
	End Sub

	'経費コードが nFrom～nTo の行の金額を見積ごとに合計する
	Public Sub Exp_工種の計算(ByVal nFrom As Integer, ByVal nTo As Integer, ByRef c0 As Decimal, ByRef c1 As Decimal, ByRef c2 As Decimal, ByRef c3 As Decimal, ByVal bFlg As Boolean)
		Dim c(3) As Decimal
		Dim nCode As Decimal
		With frmHead
			For i As Integer = ._GridHead_0.Rows.Fixed To ._GridHead_0.Rows.Count - 1
				nCode = ThatsNullNum(Get_ReCode(i), 0)
				' Both ends are inclusive; for example, 1101 to 1101 sums only the row with that
				' code.
				If nCode >= nFrom And nCode <= nTo Then
					For j As Short = 0 To 3
						c(j) += ThatsNullNum(._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)), 0)
					Next
				End If
			Next
		End With
		' The four totals are returned through the ByRef arguments.
		c0 = c(0) : c1 = c(1) : c2 = c(2) : c3 = c(3)
	End Sub

	'経費の行を隠す・出す
	Public Sub View_経費項目の非表示(ByVal nRow As Integer, ByVal bHide As Boolean)
		With frmHead
			' All three grids hide the matching row together so they stay aligned.
			._GridHead_0.Rows(nRow).Visible = Not bHide
			._GridHead_1.Rows(nRow * 2 - 1).Visible = Not bHide
			._GridHead_2.Rows(nRow * 2 - 1).Visible = Not bHide
		End With
	End Sub

	'工事価格の行に金額訂正の調整額を書く (nMethod 1: 摘要に記載, 2: 一般管理費で調整)
	Public Sub Write_金額訂正の調整費を書く(ByVal nRow As Integer, ByVal nMit As Short, ByVal bUsed As Boolean, ByVal nMethod As Integer, ByVal c金額 As Decimal)
		' A row below 1 means there is no target row, and nothing is written.
		If nRow < 1 Then Exit Sub
		Dim s As String = ""
		If bUsed And c金額 <> 0 Then
			' The cell is cleared unless the correction is used and non-zero. For example, -20000
			' with method 1 gives "金額訂正 -20,000".
			s = If(nMethod = 2, "一般管理費で調整 ", "金額訂正 ") & TenChaun(c金額)
		End If
		frmHead._GridHead_2.Item(nRow * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, nMit)) = s
	End Sub

	'消費税相当額 (5000) と工事費 (6000) を書く。表示しない時は行を隠す
	Public Sub Write_消費税の表示(ByVal bDisp As Boolean, ByRef cTotal() As Decimal, ByRef cKouji() As Decimal, ByRef cTax() As Decimal)
		For j As Short = 0 To 3
			' When bDisp is False, cTax keeps the caller's values and is not recomputed.
			If bDisp Then cTax(j) = Int(cTotal(j) * gc消費税率 / 100)
			cKouji(j) = cTotal(j) + cTax(j)
		Next
		With frmHead
			For i As Integer = ._GridHead_0.Rows.Fixed To ._GridHead_0.Rows.Count - 1
				Select Case ThatsNullNum(Get_ReCode(i), 0)
					Case 5000, 6000
						' Hidden rows are still written, so the values are there when the rows are
						' shown again.
						View_経費項目の非表示(i, Not bDisp)
						For j As Short = 0 To 3
							._GridHead_1.Item(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = If(Get_ReCode(i) = 5000, cTax(j), cKouji(j))
						Next
				End Select
			Next
		End With
	End Sub

	'経費内訳を設計書に記載する
	Public Sub ExpDispRtrn()
		frmHead.lbl内訳.Text = "経費内訳を設計書に記載する"
	End Sub

End Module
