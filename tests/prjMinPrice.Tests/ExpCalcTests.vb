Option Strict Off

''' <summary>frmHead の直接工事費と経費条件から経費を計算し、frmHead に率と金額を書く。</summary>
<Collection("UI")>
Public Class ExpCalcTests

	'経費条件を選んで OK する (工種・場所・前払金・契約保障の行、チェック)
	Private Sub 経費条件(ByVal f As frmHead, ByVal n工種 As Integer, Optional ByVal more As Action(Of formExpCalc) = Nothing)
		' Rows are chosen by index: n工種 for the work type and 0 for everything else. The location
		' and guarantee grids are skipped when empty. more runs last, so it can override these
		' choices before OK.
		OnShown(Of formExpCalc)(Sub(d)
									Click(d, "grid工種区分_Click", d.grid工種区分, n工種)
									If d.grid工事場所区分.Rows.Count > 0 Then Click(d, "grid工事場所区分_Click", d.grid工事場所区分, 0)
									Click(d, "grid前払金割合区分_Click", d.grid前払金割合区分, 0)
									If d.grid契約保障.Rows.Count > 0 Then Click(d, "grid契約保障_Click", d.grid契約保障, 0)
									If more IsNot Nothing Then more(d)
									d.cmdOK.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
	End Sub

	'経費コードの行の見積 nMit の金額 (_GridHead_1) と率 (_GridHead_2)
	Private Function 金額(ByVal f As frmHead, ByVal nCode As Integer, Optional ByVal nMit As Short = 0) As Decimal
		' Each expense code uses two rows in the _GridHead_1 and _GridHead_2 grids, and the value
		' sits in the first. A code at row 3 of _GridHead_0 is read from row 5. A null reads as 0.
		Return ThatsNullNum(f._GridHead_1.Item(行(f, nCode) * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, nMit)), 0)
	End Function
	Private Function 率(ByVal f As frmHead, ByVal nCode As Integer, Optional ByVal nMit As Short = 0) As String
		' In _GridHead_2 the column is the estimate number itself.
		Return Trim(ThatsNull(f._GridHead_2.Item(行(f, nCode) * 2 - 1, nMit)))
	End Function
	Private Function 行(ByVal f As frmHead, ByVal nCode As Integer) As Integer
		' The code is searched for in column 2 of _GridHead_0. The result is -1 when no row has
		' it.
		For i As Integer = 1 To f._GridHead_0.Rows.Count - 1
			If ThatsNullNum(f._GridHead_0.Item(i, 2), 0) = nCode Then Return i
		Next
		Return -1
	End Function
	Private Sub 直接工事費(ByVal f As frmHead, ByVal nMit As Short, ByVal c As Decimal)
		' Row 1 of _GridHead_1 holds the direct construction cost for each estimate.
		f._GridHead_1.Item(1, GetColHead1(genumColHead1Index.eTotal1, nMit)) = c
	End Sub

	'国交省 (河川・一般): 直接工事費 1 億と 500 万 (Field5 以下) の率と金額、工事価格 (手計算の値)
	<Fact>
	Public Sub 国交省の経費を計算して表示する()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0)
		直接工事費(f, 0, 100000000D)
		直接工事費(f, 1, 5000000D)
		f.cmd計算.PerformClick()
		Assert.Equal("7.47％", 率(f, 1001))          '238.8 × 1億^-0.1881
		Assert.Equal(7470000D, 金額(f, 1001))
		Assert.Equal(1450000D, 金額(f, 1002))        'イメージアップ 1.45％
		' 100,000,000 + 7,470,000 + 1,450,000 = 108,920,000.
		Assert.Equal(108920000D, 金額(f, 2000))
		Assert.Equal("23.28％", 率(f, 2001))
		' 108,920,000 × 23.28% = 25,356,576, which is cut down to the thousand as 25,356,000.
		Assert.Equal(25356000D, 金額(f, 2001))
		Assert.Equal("13.66％", 率(f, 3001))         'log10(134,276,000) × -4.63586 + 51.34242
		' 134,276,000 × 13.66% = 18,342,101, cut down to 18,342,000, then added to 134,276,000.
		Assert.Equal(152618000D, 金額(f, 4000))
		' Code 5000 is 10% of the construction price.
		Assert.Equal(15261800D, 金額(f, 5000))
		Assert.Equal("13.05％", 率(f, 1001, 1))      'Field5 (600万) 以下は Field1
		Assert.Equal(9739000D, 金額(f, 4000, 1))
		' Estimate 2 was given no cost, so it gets nothing.
		Assert.Equal(0D, 金額(f, 4000, 2))
	End Sub

	'積上の明細 (運搬費) に数量と単価を入れると金額が出て、共通仮設費計と純工事費に入る
	<Fact>
	Public Sub 積上の明細を足す()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0)
		直接工事費(f, 0, 100000000D)
		Dim g = f._GridHead_1
		Dim r As Integer = 行(f, 1101) * 2 - 1
		' The quantity and the price are typed through the grid editor, so the amount is already
		' worked out before 計算: 2 × 150,000.
		For Each x In {New With {.c = GetColHead1(genumColHead1Index.eQuant1, 0), .v = "2"}, New With {.c = GetColHead1(genumColHead1Index.ePrice1, 0), .v = "150000"}}
			g.Select(r, x.c) : g.StartEditing() : g.Editor.Text = x.v
			g.FinishEditing()
		Next
		Assert.Equal(300000D, 金額(f, 1101))
		f.cmd計算.PerformClick()
		Assert.Equal(300000D, 金額(f, 1003))
		Assert.Equal(9220000D, 金額(f, 1999))            '7,470,000 ＋ 300,000 ＋ 1,450,000
		Assert.Equal(109220000D, 金額(f, 2000))
		' The rate falls to 23.27% because the net cost rose to 109,220,000.
		Assert.Equal("23.27％", 率(f, 2001))
		Assert.Equal(153026000D, 金額(f, 4000))
	End Sub

	'経費率一覧: 同じ計算を一覧 (dlgExpRateTemp) に書く
	<Fact>
	Public Sub 経費率一覧に書く()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0)
		直接工事費(f, 0, 100000000D)
		f.cmd経費率.PerformClick()
		' Pump lets the list form finish loading before its grid is read.
		Pump()
		Dim g = Global.prjMinPrice.My.MyProject.Forms.dlgExpRateTemp.grid一覧
		' In grid一覧 the rows follow the _GridHead_0 row directly, without the ×2−1. Ritu0 has no %
		' sign.
		Assert.Equal(7470000D, CDec(g.Item(行(f, 1001), "Total0")))
		Assert.Equal("7.47", g.Item(行(f, 1001), "Ritu0"))
		Assert.Equal(152618000D, CDec(g.Item(行(f, 4000), "Total0")))
	End Sub

	'率の帯の境: Field5 ちょうどは Field1、超えると式、Field6 を超えると Field4
	<Fact>
	Public Sub 率の帯の境()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0, Sub(d) d.chkImageUp.CheckState = CheckState.Unchecked)
		直接工事費(f, 0, 6000000D)
		直接工事費(f, 1, 6000001D)
		直接工事費(f, 2, 1000000001D)
		' Estimates 0, 1 and 2 sit exactly on Field5, just above it, and above Field6. Image-up is
		' turned off so it does not change the totals.
		f.cmd計算.PerformClick()
		Assert.Equal("13.05％", 率(f, 1001, 0))
		Assert.Equal("12.68％", 率(f, 1001, 1))
		Assert.Equal("4.35％", 率(f, 1001, 2))
	End Sub

	'一般管理費等は契約保証の率を足し、工事価格が端数処理 (千円) の位になるように差を吸収する
	<Fact>
	Public Sub 一般管理費等が端数を吸収する()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0, Sub(d) Click(d, "grid契約保障_Click", d.grid契約保障, 1))
		直接工事費(f, 0, 100000000D)
		f.cmd計算.PerformClick()
		Assert.Equal("13.70％", 率(f, 3001))         '13.66 ＋ 金銭的保証 0.04
		'134,276,000 × 13.70％ = 18,395,812 を 18,395,000 にして工事価格を千円の位にする
		Assert.Equal(18395000D, 金額(f, 3001))
		' The construction price is the cost subtotal plus the adjusted overhead, with nothing
		' else added.
		Assert.Equal(金額(f, 3000) + 金額(f, 3001), 金額(f, 4000))
		Assert.Equal(0D, 金額(f, 4000) Mod 1000D)
	End Sub

	'道路の除雪 (工種 7) は (工種＋場所) × 維持補正、現場管理費に上の帯は無い、一般管理費は Sml 2
	<Fact>
	Public Sub 道路の維持補正()
		Dim f As frmHead = Start(geExpDisp.eDouro)
		経費条件(f, 1, Sub(d) d.cboDouroIji.SelectedIndex = 1)
		直接工事費(f, 0, 100000000D)
		f.cmd計算.PerformClick()
		' SelectedIndex 1 of cboDouroIji is stored as 2 under Big 4 Mdl 3.
		Assert.Equal(2D, Stored(4, 3, -1, -1))
		Assert.Equal(9144000D, 金額(f, 1001))        '7.62 × 1.2 = 9.144％
		Assert.Equal(22691000D, 金額(f, 2001))       '700 × 純工事費^-0.19 = 20.79％
		Assert.Equal("13.52％", 率(f, 3001))
		' 1億 + 9,144,000 + 22,691,000 = 131,835,000, then the overhead at 13.52% is added.
		Assert.Equal(149659000D, 金額(f, 4000))
	End Sub

	'港湾の海上輸送は共通仮設費の率に足す
	<Fact>
	Public Sub 港湾の海上輸送()
		Dim f As frmHead = Start(geExpDisp.eKouwan)
		経費条件(f, 0, Sub(d) d.chk輸送.CheckState = CheckState.Checked)
		直接工事費(f, 0, 100000000D)
		f.cmd計算.PerformClick()
		Assert.Equal("12.46％", 率(f, 1001))         '10.96 ＋ 1.5
		Assert.Equal(12460000D, 金額(f, 1001))
		Assert.Equal(157928000D, 金額(f, 4000))
	End Sub

	'国交省の大都市補正 (工種 × 1.5 ＋ 場所 Sml 4) と機器間接費 (機器単体費は対象額から除き、機器管理費 5％)
	<Fact>
	Public Sub 国交省の大都市補正と機器間接費()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 1, Sub(d)
						 d.chk大都市補正.CheckState = CheckState.Checked
						 d.chk機器間接費.CheckState = CheckState.Checked
						 OnShown(Of DlgExpCalcKiki)(Sub(k)
														Click(k, "gridSetubiList_Click", Ctl(k, "gridSetubiList"), 1)
														Ctl(k, "txtKikiTantai").Text = "10000000"
														Ctl(k, "txtSetubiMan0").Text = "2"
														Ctl(k, "txtSetubiMan1").Text = "1"
														Ctl(k, "cmdOK").PerformClick()
													End Sub)
						 d.cmd機器間接費.PerformClick()
					 End Sub)
		直接工事費(f, 0, 100000000D)
		' The technicians' unit prices go into LpCyvirel after the dialog and before 計算, so they
		' are read when the calculation runs.
		Exec(AppDir & "File/Data/LpCyvirel.mdb", "INSERT INTO Cyvirel (Code, Price1) VALUES ('8103050010', 20000)", "INSERT INTO Cyvirel (Code, Price1) VALUES ('8103050020', 30000)")
		f.cmd計算.PerformClick()
		Assert.Equal("15.85％", 率(f, 1001))         'round(12.23 × 1.5) ＋ 1.0
		' The 1,000万 unit cost of the equipment is taken out of 1億, leaving 9,000万 as the base.
		Assert.Equal(14265000D, 金額(f, 1001))       '9,000万 × 15.85％
		Assert.Equal(500000D, 金額(f, 2012))         '1,000万 × 5％
		Assert.Equal(7000D, 金額(f, 2011))           '(2人 × 20,000 ＋ 1人 × 30,000) × 10％ (一般機械設備は 8％、電気通信設備を選ぶ)
		' 500,000 + 7,000.
		Assert.Equal(507000D, 金額(f, 2010))
		'機器管理費を金額固定 (Move 2) にすると、率はその金額 ÷ 機器単体費 (技術者間接費は入れない)
		gclsDataExp.FindFirst(1, 59, 0, 0, 0)
		gclsDataExp.Move = 2 : gclsDataExp.Total = 600000D
		f.cmd計算.PerformClick()
		' The fixed 600,000 + 7,000 = 607,000.
		Assert.Equal(607000D, 金額(f, 2010))
		' 600,000 ÷ 10,000,000 gives 6%.
		Assert.Equal(6D, Stored(1, 59, 0, 0))
	End Sub

	'ユーザ (率変動) のイメージアップは一律の率 Field4
	<Fact>
	Public Sub ユーザのイメージアップ()
		Dim f As frmHead = Start(geExpDisp.eUser1)
		' Rows are added straight into LpExp after Start, so the user kind has an image-up item
		' and its option. The item carries the 2.0 that gives 2% at 575.
		Exec(AppDir & "File/LpExp.mdb", "INSERT INTO Expenses VALUES (1301, 13, 8, 1, 'イメージアップ', '', 'イメージアップ経費', 0, 0, 0, 2.0, 0, 0)",
			 "INSERT INTO ExpOption VALUES (13, 17, -1, 1, NULL, 'イメージアップ経費を計上する')")
		経費条件(f, 0)
		直接工事費(f, 0, 100000000D)
		f.cmd計算.PerformClick()
		Assert.Equal(2000000D, 金額(f, 1002))        '1億 × 2％
	End Sub

	'値引きは工事価格から引き、金額訂正は入れた時の工事価格の間だけ効く (一般管理費で調整)
	<Fact>
	Public Sub 値引きと金額訂正()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0)
		直接工事費(f, 0, 100000000D)
		' The discount of 618,000 takes 152,618,000 down to 152,000,000.
		f.grid調整.Item(1, 1) = "618,000"
		f.cmd計算.PerformClick()
		Assert.Equal(152000000D, 金額(f, 4000))
		Assert.Equal("▲", 率(f, 3004))
		' A correction of −1,000,000 is entered through the editor, as a user would type it.
		f.grid調整.Select(2, 1) : f.grid調整.StartEditing() : f.grid調整.Editor.Text = "-1000000"
		f.grid調整.FinishEditing()
		f.grid調整.Item(3, 1) = "2"
		f.cmd計算.PerformClick()
		Assert.Equal(151000000D, 金額(f, 4000))
		' 18,342,000 − 1,000,000. The overhead takes up the correction.
		Assert.Equal(17342000D, 金額(f, 3001))
		Assert.Equal("一般管理費で調整 -1,000,000", 率(f, 4000))
		'直接工事費が変われば訂正は外れ、押し直しても外れたまま
		直接工事費(f, 0, 90000000D)
		f.cmd計算.PerformClick()
		f.cmd計算.PerformClick()
		Assert.Equal("", 率(f, 4000))
		Assert.Null(Stored(1, 73, -999999, 0))
	End Sub

	'処分費は対象額の 3％ と 3,000 万円までを対象に入れ、残りは対象額から除く
	<Fact>
	Public Sub 処分費の上限()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0, Sub(d) d.chkImageUp.CheckState = CheckState.Unchecked)
		直接工事費(f, 0, 100000000D)
		直接工事費(f, 1, 2000000000D)
		' Disposal amounts are written straight into the work data, Mdl 83 Sml 0, for estimate 0
		' (500万) and estimate 1 (1億).
		SaveWorkDbExpHoseiAPrice(gclsDataExp, 83, 0, 0, 5000000D)
		SaveWorkDbExpHoseiAPrice(gclsDataExp, 83, 0, 1, 100000000D)
		f.cmd計算.PerformClick()
		' Estimate 0: 3% of 1億 = 300万 stays in the base. 1億 − 200万 = 9,800万.
		Assert.Equal(2000000D, Stored(-1, 80, 5, 0))           '500万 − 300万 (3％)
		Assert.Equal(7350000D, 金額(f, 1001, 0))               '9,800万 × 7.50％
		' Estimate 1: 3% of 20億 = 6,000万, capped at 3,000万. The remaining 7,000万 is removed,
		' leaving 20億 + 1億 − 7,000万 = 19.3億.
		Assert.Equal(70000000D, Stored(-1, 80, 5, 1))          '1億 − 3,000万 (上限)
		Assert.Equal(83955000D, 金額(f, 1001, 1))              '19.3億 × 4.35％
	End Sub

	'合算: 率は合算の直接工事費で決め、金額は自分の直接工事費に掛ける
	<Fact>
	Public Sub 合算の率()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		経費条件(f, 0, Sub(d) d.chkImageUp.CheckState = CheckState.Unchecked)
		直接工事費(f, 0, 100000000D)
		' Row 4 of grid調整 is the combined cost of 3億. Its rate, 6.07%, is applied to this
		' estimate's own 1億.
		f.grid調整.Item(4, 1) = "300000000"
		f.cmd計算.PerformClick()
		Assert.Equal("6.07％", 率(f, 1001))
		Assert.Equal(6070000D, 金額(f, 1001))
	End Sub
End Class
