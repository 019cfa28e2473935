Option Strict Off

''' <summary>経費条件 (formExpCalc)、機器間接費、施工時期補正を frmHead から開く。</summary>
<Collection("UI")>
Public Class ExpCalcDialogTests

	''' <summary>
	''' This is where LpExp_Book is read after OK.
	''' </summary>
	Private ReadOnly LpExpWork As String = AppDir & "File/LpExpWork.mdb"

	'経費条件を開き、工種などを選んで OK: 選んだ値が経費データに入り、LpExp_Book が作り直され、開き直すとその値が出る
	<Fact>
	Public Sub 経費条件をOKで保存し開き直すと同じ値()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		Dim sRow As String = ""
		' The action is queued before the click at 228 opens the dialog, and it runs while the
		' dialog is showing. sRow is only read once the click returns.
		OnShown(Of formExpCalc)(Sub(d)
									sRow = d.grid工種区分.Item(1, "Name") & "/" & d.fra工種区分.Text
									Click(d, "grid工種区分_Click", d.grid工種区分, 1)             '道路改良工事 (Sml 5)
									Click(d, "grid前払金割合区分_Click", d.grid前払金割合区分, 1)   '0%から5%以下 (Sml 2)
									d.chk大都市補正.CheckState = CheckState.Checked
									d.cmdOK.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		Assert.Equal("道路改良工事/工種区分", sRow)
		' The values under Big 1 are the selections: Sml 5 for the work type and Sml 2 for advance
		' payment. Mdl 27 = 1 is the checked 大都市補正 box.
		Assert.Equal(5D, Stored(1, 2, -1, -1))
		Assert.Equal(2D, Stored(1, 7, -1, -1))
		Assert.Equal(1D, Stored(1, 27, -1, -1))
		Assert.Equal(4D, Stored(1, 5, -1, -1))        '大都市補正は場所を Sml 4 にする
		Assert.Equal("国土交通省", Scalar(LpExpWork, "SELECT LclStr1 FROM LpExp_Book WHERE ID = -1"))
		Assert.Equal("道路改良工事", Scalar(LpExpWork, "SELECT LclStr2 FROM LpExp_Book WHERE ID = 0"))
		Assert.Equal("0%から5%以下", Scalar(LpExpWork, "SELECT LclStr2 FROM LpExp_Book WHERE ID = 6"))

		'開き直す: 保存した選択が出る。キャンセルは何も変えない
		Dim r As geExpDisp = geExpDisp.eKokudo
		Dim bBig As Boolean
		OnShown(Of formExpCalc)(Sub(d)
									' bBig is True only if the box shows as checked again and row
									' 1 of the work-type grid carries Value 1.
									bBig = d.chk大都市補正.Checked And d.grid工種区分.Item(1, "Value") = 1
									' The box is unchecked and the dialog is then cancelled. The
									' check at 250 shows the stored 1 is unchanged.
									d.chk大都市補正.Checked = False
									d.cmdCancel.PerformClick()
								End Sub)
		' This time the dialog is opened directly through LoadForm rather than from frmHead. A
		' cancel returns eNone.
		dlgExpCalc = New formExpCalc
		r = dlgExpCalc.LoadForm(geExpDisp.eKokudo, "経費条件", False)
		Assert.True(bBig)
		Assert.Equal(geExpDisp.eNone, r)
		Assert.Equal(1D, Stored(1, 27, -1, -1))
	End Sub

	'どの種類の経費条件も開いて閉じられる。公共建築は frmHead の直接工事費を表に出す
	<Fact>
	Public Sub 各種類の経費条件が開く()
		Dim f As frmHead = Start(geExpDisp.eKoukyo)
		Dim sTotal As String = ""
		Dim nShown As Integer = 0
		' The amount is written into frmHead before the dialog opens. The dialog shows it in the
		' first row after gridRitu0's fixed rows.
		f._GridHead_1.Item(1, GetColHead1(genumColHead1Index.eTotal1, 0)) = 100000000D
		OnShown(Of formExpCalc)(Sub(d)
									sTotal = d.gridRitu0.Item(d.gridRitu0.Rows.Fixed, "Total1")
									d.cmdCancel.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		Assert.Equal(100000000D, CDec(sTotal))
		' Every entry of cboExp is opened once, so nShown must end equal to the item count.
		For i As Integer = 0 To f.cboExp.Items.Count - 1
			f.cboExp.SelectedIndex = i
			OnShown(Of formExpCalc)(Sub(d)
										nShown += 1
										d.Close()
									End Sub)
			f.cmd経費条件.PerformClick()
		Next
		Assert.Equal(f.cboExp.Items.Count, nShown)
	End Sub

	'強制の選択: 河川工事では大都市補正は外れる
	<Fact>
	Public Sub 大都市補正は河川工事では外れる()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		OnShown(Of formExpCalc)(Sub(d)
									' Row 0 is the river work. The box is checked, but the stored
									' value at 288 is 0.
									Click(d, "grid工種区分_Click", d.grid工種区分, 0)
									d.chk大都市補正.CheckState = CheckState.Checked
									d.cmdOK.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		Assert.Equal(1D, Stored(1, 2, -1, -1))
		Assert.Equal(0D, Stored(1, 27, -1, -1))
	End Sub

	'民間の経費率: 数値でない率は受け付けず、数値は保存される
	<Fact>
	Public Sub 経費率の入力は数値だけ()
		Dim f As frmHead = Start(geExpDisp.eMinkan)
		Dim sBad As String = "", sGood As String = ""
		OnShown(Of formExpCalc)(Sub(d)
									Dim g = d.gridRitu0
									' The column is found by its name, so the test does not depend
									' on the column order.
									Dim c As Integer = g.Cols("Per").Index
									Assert.Equal(10D, CDec(g.Item(1, c)))           'ExpOption の初期値
									' "abc" is rejected and the cell keeps 10. "12.5" is accepted
									' and saved.
									g.Select(1, c) : g.StartEditing() : g.Editor.Text = "abc"
									g.FinishEditing()
									sBad = g.Item(1, c)
									g.Select(1, c) : g.StartEditing() : g.Editor.Text = "12.5"
									g.FinishEditing()
									sGood = g.Item(1, c)
									d.cmdOK.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		Assert.Equal("10", sBad)
		Assert.Equal("12.5", sGood)
	End Sub

	'機器間接費: 設備と補正を選び、機器単体費を入れて OK: 経費条件に渡り、単体費が補正金額に入る
	<Fact>
	Public Sub 機器間接費を経費条件に渡す()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		OnShown(Of formExpCalc)(Sub(d)
									d.chk機器間接費.CheckState = CheckState.Checked
									' The inner action is queued inside the outer one, just before
									' cmd機器間接費 opens the sub-dialog.
									OnShown(Of DlgExpCalcKiki)(Sub(k)
																   Click(k, "gridSetubiList_Click", Ctl(k, "gridSetubiList"), 1)
																   Click(k, "gridkikihosei_Click", Ctl(k, "gridKikiHosei"), 1)
																   Ctl(k, "txtKikiTantai").Text = "1500000"
																   Ctl(k, "cmdOK").PerformClick()
															   End Sub)
									d.cmd機器間接費.PerformClick()
									d.cmdOK.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		' The single 1,500,000 entered in the sub-dialog is stored in two Big -1 records, Mdl 80
		' Sml 7 and Mdl 82 Sml 3.
		Assert.Equal(1500000D, Stored(-1, 80, 7, 0))
		Assert.Equal(1500000D, Stored(-1, 82, 3, 0))
		Assert.Equal(1D, Stored(1, 29, -1, -1))
		Assert.Equal(2D, Stored(1, 35, -1, -1))       '電気通信設備 (Sml 2)
		Assert.Equal(2D, Stored(1, 37, -1, -1))       '据付のみ (Sml 2)
	End Sub

	'施工時期補正: 地域・期間から冬季率を求め、率の入力を選んで OK すると経費条件が率と地域を保存する
	<Fact>
	Public Sub 冬季の施工時期補正を経費条件に渡す()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		Dim sPer As String = ""
		OnShown(Of formExpCalc)(Sub(d)
									OnShown(Of DlgExpCalcTouki)(Sub(t)
																	t.dtp1.Value = #2/28/2027#
																	t.dtp0.Value = #11/1/2026#
																	t.cboTiiki.SelectedIndex = 0
																	t._Opt_1.Checked = True
																	' TxtPer is read after the option is chosen and
																	' before OK.
																	sPer = t.TxtPer.Text      '90日 / 120日 × 1.4
																	t.cmdOK.PerformClick()
																End Sub)
									d.cmd冬季.PerformClick()
									d.cmdOK.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		Assert.Equal("1.05", sPer)
		' The rate is stored under Mdl 21 Sml 0 Kind 2. Mdl 22 holds SetManualRate, marking it as
		' a rate entered by hand.
		Assert.Equal(1.05D, Stored(1, 21, 0, 2))
		Assert.Equal(CDec(SetManualRate), Stored(1, 22, -1, -1))
		Assert.Equal(1D, Stored(1, 9, -1, -1))
	End Sub

	'その他補正: Exp_Marume の項目に見積ごとの金額を入れて OK すると補正金額 (Big -1) になる
	<Fact>
	Public Sub その他補正の金額を保存する()
		Dim f As frmHead = Start(geExpDisp.eKokudo)
		Dim sName As String = ""
		OnShown(Of formExpCalc)(Sub(d)
									OnShown(Of DlgExpOther)(Sub(o)
																Dim g = Ctl(o, "grid補正")
																For r As Integer = 1 To g.Rows.Count - 1
																	' The loop looks for the row with 83 in column 0 and
																	' 0 in column 1. Column 4 is estimate 1, which is
																	' why Kind 1 gets the amount and Kind 0 stays 0.
																	If g.Item(r, 0) = 83 And g.Item(r, 1) = 0 Then
																		sName = g.Item(r, 2)
																		g.Select(r, 4) : g.StartEditing() : g.Editor.Text = "2,500,000"
																		g.FinishEditing()
																	End If
																Next
																Ctl(o, "cmdOK").PerformClick()
															End Sub)
									d.cmdHosei.PerformClick()
									' The parent dialog is cancelled, yet the amount at 382 is
									' still stored. The sub-dialog's OK saves it by itself.
									d.cmdCancel.PerformClick()
								End Sub)
		f.cmd経費条件.PerformClick()
		Assert.Equal("処分費 (直接工事費内)", sName)
		Assert.Equal(2500000D, Stored(-1, 83, 0, 1))
		Assert.Equal(0D, Stored(-1, 83, 0, 0))
	End Sub
End Class
