' Saves the rounding, rate, image-upload, tax and breakdown options to the ExpOption table and
' handles events on the rate and option grids. Rows are found by Big (the display kind passed in),
' Mdl (which setting) and, for paired settings, Kind 0 or 1. Rate grids gridRitu0 and gridRitu1
' correspond to Kind 0 and 1. Edits are normalized, truncated and validated, and cmdRenewal is
' enabled when a value changes. The shared field meExpTemp decides how edits are truncated and is
' reset when the user closes the form.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class formExpCalc
	Inherits System.Windows.Forms.Form

	''''''''''''''''''''''''''''''''''
	'   丸め設定ボタンクリック(NonOp)
	''''''''''''''''''''''''''''''''''
	Private Sub Cmd_Renewal_丸め(ByVal eExpDisp As mdlMe.geExpDisp)
		' With Resume Next, a failed control access or UPDATE does not stop the remaining updates
		' in the loop.
		On Error Resume Next
		Dim i As Short

		' Index i picks the first or second set of combo boxes and is also written as Kind, so set
		' 0 updates Kind=0 rows and set 1 updates Kind=1 rows.
		For i = 0 To 1
			' An unselected combo is forced to index 0 so that the SelectedIndex stored in LclStr1
			' is not -1.
			If GetCboTotalRoundPosObject(i).SelectedIndex < 0 Then GetCboTotalRoundPosObject(i).SelectedIndex = 0
			If GetCboTyokuRoundPosObject(i).SelectedIndex < 0 Then GetCboTyokuRoundPosObject(i).SelectedIndex = 0
			' Kyotu and Genba combos are defaulted only when their Tag is "1"; the same Tag test
			' decides whether their UPDATEs run.
			If GetcboKyotuRoundPosObject(i).Tag = "1" Then
				If GetcboKyotuRoundPosObject(i).SelectedIndex < 0 Then GetcboKyotuRoundPosObject(i).SelectedIndex = 0
			End If
			If GetcboGenbaRoundPosObject(i).Tag = "1" Then
				If GetcboGenbaRoundPosObject(i).SelectedIndex < 0 Then GetcboGenbaRoundPosObject(i).SelectedIndex = 0
			End If
			If GetCboTotalRoundKindObject(i).SelectedIndex < 0 Then GetCboTotalRoundKindObject(i).SelectedIndex = 0
			If GetCboTyokuRoundKindObject(i).SelectedIndex < 0 Then GetCboTyokuRoundKindObject(i).SelectedIndex = 0
			If GetcboKyotuRoundKindObject(i).Tag = "1" Then
				If GetcboKyotuRoundKindObject(i).SelectedIndex < 0 Then GetcboKyotuRoundKindObject(i).SelectedIndex = 0
			End If
			If GetcboGenbaRoundKindObject(i).Tag = "1" Then
				If GetcboGenbaRoundKindObject(i).SelectedIndex < 0 Then GetcboGenbaRoundKindObject(i).SelectedIndex = 0
			End If

			' Mdl 15 holds the Tyoku setting: Result gets the position combo's text and LclStr1
			' its kind index. For example, when i=1 this updates the row where Big=eExpDisp,
			' Mdl=15 and Kind=1.
			gclsDbExp.Execute("UPDATE ExpOption SET Result=" & VB6.Format(GetCboTyokuRoundPosObject(i).Text) & _
												  ",LclStr1=" & VB6.Format(GetCboTyokuRoundKindObject(i).SelectedIndex) & _
												  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=15 And [Kind]=" & i)

			' Mdl 16 holds the Total rounding setting, stored the same way as Mdl 15.
			gclsDbExp.Execute("UPDATE ExpOption SET Result=" & VB6.Format(GetCboTotalRoundPosObject(i).Text) & _
												  ",LclStr1=" & VB6.Format(GetCboTotalRoundKindObject(i).SelectedIndex) & _
												  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=16 And [Kind]=" & i)


			' Mdl 201 is the Kyotu setting and Mdl 202 the Genba setting.
			If GetcboKyotuRoundPosObject(i).Tag = "1" Then
				gclsDbExp.Execute("UPDATE ExpOption SET Result=" & VB6.Format(GetcboKyotuRoundPosObject(i).Text) & _
													  ",LclStr1=" & VB6.Format(GetcboKyotuRoundKindObject(i).SelectedIndex) & _
													  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=201 And [Kind]=" & i)
			End If
			If GetcboGenbaRoundPosObject(i).Tag = "1" Then
				gclsDbExp.Execute("UPDATE ExpOption SET Result=" & VB6.Format(GetcboGenbaRoundPosObject(i).Text) & _
													  ",LclStr1=" & VB6.Format(GetcboGenbaRoundKindObject(i).SelectedIndex) & _
													  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=202 And [Kind]=" & i)
			End If

		Next

		' Clears any error left from Resume Next so it does not remain in Err after returning.
		If Err.Number <> 0 Then Err.Clear()
	End Sub

	''''''''''''''''''''''''''''''''''
	'   利率設定ボタンクリック(NonOp)
	''''''''''''''''''''''''''''''''''
	Private Sub Cmd_Renewal_実行Tab(ByVal eExpDisp As mdlMe.geExpDisp, ByVal Index As Short)
		On Error Resume Next

		' Rate rows Mdl 51 through 55 are saved one at a time from the grid that Index selects.
		Call Cmd_Renewal_実行Tab_Detail(eExpDisp, 51, Index)
		Call Cmd_Renewal_実行Tab_Detail(eExpDisp, 52, Index)
		Call Cmd_Renewal_実行Tab_Detail(eExpDisp, 53, Index)
		Call Cmd_Renewal_実行Tab_Detail(eExpDisp, 54, Index)
		Call Cmd_Renewal_実行Tab_Detail(eExpDisp, 55, Index)

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub Cmd_Renewal_実行Tab_Detail(ByVal eExpDisp As mdlMe.geExpDisp, ByVal Mdl As Short, ByVal Index As Short)
		On Error Resume Next
		Dim i As Integer
		Dim oGrid As Object
		' Choose is 1-based, so Index 0 gives gridRitu0 and Index 1 gives gridRitu1; the same
		' Index is written as Kind.
		oGrid = Choose(Index + 1, gridRitu0, gridRitu1)
		With oGrid
			' Looks for the row whose Mdl column equals Mdl. A result of -1 means no such row, and
			' nothing is written.
			i = .FindRow(Mdl, 0, .Cols("Mdl").Index, True, True, False)

			If i > -1 Then
				' The Per cell value goes into the SQL as Result without formatting.
				gclsDbExp.Execute("UPDATE ExpOption SET Result=" & _
								  .Item(i, .Cols("Per").Index) & _
								  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=" & Mdl & " And [Kind]=" & Index)
			End If
		End With
		oGrid = Nothing

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	''''''''''''''''''''''''''''''''''
	'   イメージアップロードボタンクリック(NonOp)
	''''''''''''''''''''''''''''''''''
	Private Sub Cmd_Renewal_ImageUp(ByVal eExpDisp As mdlMe.geExpDisp)
		On Error Resume Next

		' The numeric CheckState is stored as Result for Mdl 17. The WHERE clause has no Kind, so
		' every Kind row for this Big is updated.
		gclsDbExp.Execute("UPDATE ExpOption SET Result=" & chkImageUp.CheckState & _
						  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=17")

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	''''''''''''''''''''''''''''''''''
	'   消費税表示ボタンクリック(NonOp)
	''''''''''''''''''''''''''''''''''
	Private Sub Cmd_Renewal_消費税(ByVal eExpDisp As mdlMe.geExpDisp)
		On Error Resume Next

		' Stored like the image option, under Mdl 18.
		gclsDbExp.Execute("UPDATE ExpOption SET Result=" & chkTax.CheckState & _
						  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=18")

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	''''''''''''''''''''''''''''''''''
	'   内訳記載ありボタンクリック(NonOp)
	''''''''''''''''''''''''''''''''''
	Private Sub Cmd_Renewal_内訳記載(ByVal eExpDisp As mdlMe.geExpDisp)
		On Error Resume Next

		' Stored like the image option, under Mdl 19.
		gclsDbExp.Execute("UPDATE ExpOption SET Result=" & chkExpDisp.CheckState & _
						  " WHERE [Big] = " & eExpDisp & " AND [Mdl]=19")

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub DlgExpCalc_FormClosing(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		On Error Resume Next

		'閉じるの場合
		If e.CloseReason = CloseReason.UserClosing Then
			' Only a user close resets meExpTemp to eNone; a close started from code keeps the
			' current value.
			meExpTemp = mdlMe.geExpDisp.eNone
		End If

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub gridRitu_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridRitu1.AfterEdit, gridRitu0.AfterEdit
		On Error Resume Next

		'全半角文字が入力されていてもエラーとしない
		sender.Item(e.Row, e.Col) = TenChaun(sender.Item(e.Row, e.Col))

		' Only in eKoukyo mode does an edit recalculate the direct construction cost total.
		Select Case meExpTemp
			Case mdlMe.geExpDisp.eKoukyo
				Call Sum公共建築直接工事費()
		End Select

		' Both rate grids refresh IME mode and edit state after an edit, on enter, on mouse down
		' and on row/column change.
		Call IMEONOFF_gridRitu(sender)
		Call EditChk_gridRitu(sender)

		If Err.Number <> 0 Then Err.Clear()

	End Sub

	Private Sub gridRitu_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridRitu1.Enter, gridRitu0.Enter
		On Error Resume Next

		Call IMEONOFF_gridRitu(sender)
		Call EditChk_gridRitu(sender)

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub gridRitu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridRitu1.MouseDown, gridRitu0.MouseDown
		On Error Resume Next

		Call IMEONOFF_gridRitu(sender)
		Call EditChk_gridRitu(sender)

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub gridRitu_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridRitu1.RowColChange, gridRitu0.RowColChange
		On Error Resume Next

		Call IMEONOFF_gridRitu(sender)
		Call EditChk_gridRitu(sender)

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub gridRitu_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles gridRitu1.ValidateEdit, gridRitu0.ValidateEdit
		' Any error jumps to the label, which cancels the edit.
		On Error GoTo Err_来社訪問ValidateEdit

		'20文字丸め処理
		sender.Editor.Text = CarefulLeftB(sender.Editor.Text, 20)

		' gValidateEditQuant returns True for input that must be rejected; that value becomes
		' e.Cancel.
		e.Cancel = gValidateEditQuant(sender.Editor.Text)

		'入力値が入力範囲内に収まる場合
		If e.Cancel = False Then
			' eKoukyo truncates to 0 decimal places and every other mode truncates to 4, so
			' 12.34567 becomes 12 or 12.3456.
			Select Case meExpTemp
				Case mdlMe.geExpDisp.eKoukyo
					'公共建築の場合
					'切捨て
					sender.Editor.Text = CStr(GW_RoundDown(ThatsNullNum(sender.Editor.Text, 0), 0))
				Case Else
					'一般設計の場合
					'切捨て
					sender.Editor.Text = CStr(GW_RoundDown(ThatsNullNum(sender.Editor.Text, 0), 4))
			End Select
		End If

		'金額に変更があった場合のみＯＫ
		If sender.Item(e.Row, e.Col) <> CDbl(VB6.Format(sender.Editor.Text, "")) Then
			' This only enables the button; nothing here disables it when the value is unchanged.
			cmdRenewal.Enabled = True
		End If

' Normal flow also passes through this label, but Cancel is forced only when an error is pending.
Err_来社訪問ValidateEdit:
		If Err.Number <> 0 Then
			Err.Clear()
			e.Cancel = True
		End If
	End Sub

	Private Sub grid契約保障_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grid契約保障.AfterRowColChange
		'補正係数の金額算出
		On Error Resume Next

		' Both AfterRowColChange and Click call gridOpt_Change, so the value is recalculated on a
		' keyboard move and on a click.
		Call gridOpt_Change(grid契約保障)

		If Err.Number <> 0 Then Err.Clear()

	End Sub

	Private Sub grid契約保障_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid契約保障.Click
		On Error Resume Next

		Call gridOpt_Change(grid契約保障)

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub grid工事場所区分_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grid工事場所区分.AfterRowColChange
		'補正係数の金額算出
		On Error Resume Next

		Call gridOpt_Change(grid工事場所区分)

		If Err.Number <> 0 Then Err.Clear()

	End Sub

	Private Sub grid工事場所区分_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid工事場所区分.Click
		On Error Resume Next

		Call gridOpt_Change(grid工事場所区分)

		If Err.Number <> 0 Then Err.Clear()
	End Sub


	Private Sub grid工種区分_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grid工種区分.AfterRowColChange
		'補正係数の金額算出
		On Error Resume Next

		Call gridOpt_Change(grid工種区分)

		' After a work-type change, the enabled state of the construction-site grid follows the
		' newly selected row index.
		Call grid工事場所区分_Enabled(GetGridOptIndex(grid工種区分))

		If Err.Number <> 0 Then Err.Clear()

	End Sub

End Class
