Option Strict Off
Option Explicit On

''' <summary>
''' 補正金額の設定 (経費条件の「補正」)。Exp_Marume の Mdl 80～83 の項目ごとに見積1～4 の金額を入力し、
''' 補正金額 (経費データ Big -1) として保存する。
''' </summary>
Friend Class DlgExpOther
	Inherits System.Windows.Forms.Form

	Private WithEvents grid補正 As C1.Win.C1FlexGrid.C1FlexGrid
	Private WithEvents cmdOK As Button
	Private WithEvents cmdCancel As Button

	Public Sub New()
		MyBase.New()
		' The controls are built here in code rather than by a designer method.
		grid補正 = New C1.Win.C1FlexGrid.C1FlexGrid
		cmdOK = New Button With {.Text = "OK"}
		cmdCancel = New Button With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel}
		grid補正.SetBounds(8, 8, 560, 260)
		cmdOK.SetBounds(400, 276, 80, 26)
		cmdCancel.SetBounds(488, 276, 80, 26)
		Me.Controls.AddRange(New Control() {grid補正, cmdOK, cmdCancel})
		Me.Text = "補正金額"
		Me.FormBorderStyle = FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = FormStartPosition.CenterParent
		Me.ClientSize = New Size(576, 310)
		Me.AcceptButton = cmdOK
		Me.CancelButton = cmdCancel
	End Sub

	''' <summary>
	''' 項目を並べて表示する (nMit の見積の列を選ぶ)。LclStr4 の "NOT:n,ONLY:n" で eBig に合わない項目は出さない。
	''' </summary>
	Public Function LoadForm(ByVal nMit As Integer, ByVal eBig As geExpDisp) As DialogResult
		On Error Resume Next
		Dim bFlg As Boolean
		Dim t() As String
		With grid補正
			' Columns 0 and 1 hold the hidden Mdl and Sml, column 2 the item name, and columns 3
			' to 6 estimates 1 to 4.
			.Cols.Count = 7
			' Cutting back to the header row clears any rows left from an earlier call.
			.Rows.Count = 1
			.Rows.Fixed = 1
			.Cols.Fixed = 0
			.Cols(0).Name = "Mdl" : .Cols(0).Visible = False
			.Cols(1).Name = "Sml" : .Cols(1).Visible = False
			.Cols(2).Name = "Name" : .Cols(2).Width = 160
			.Item(0, 2) = "項目"
			For j As Integer = 0 To 3
				.Cols(3 + j).Name = "Total" & j
				.Cols(3 + j).Width = 95
				.Cols(3 + j).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
				.Item(0, 3 + j) = "見積" & (j + 1)
			Next
			Using dt As DataTable = gclsDbExp.DataTable("SELECT * FROM Exp_Marume WHERE ([Mdl] BetWeen 80 And 83) And [Sml] >= 0 ORDER BY [Mdl], [Sml];")
				For Each r As DataRow In dt.Rows
					bFlg = True
					' LclStr4 holds comma-separated rules, and a row is shown only if it passes
					' every one.
					For Each s As String In Split(ThatsNull(r("LclStr4")), ",")
						' Appending ":" guarantees that t(1) exists. "NOT" splits to {"NOT","",""}
						' and "NOT:5" splits to {"NOT","5",""}.
						t = Split(s & ":", ":")
						' For example, with eBig 2, "NOT:2" hides the row, "ONLY:3" hides it, and
						' "ONLY:2" keeps it.
						If UCase(t(0)) = "NOT" And CInt(eBig) = ThatsNullNum(t(1), 0) Then bFlg = False
						If UCase(t(0)) = "ONLY" And CInt(eBig) <> ThatsNullNum(t(1), 0) Then bFlg = False
					Next
					If bFlg Then
						.Rows.Count += 1
						.Item(.Rows.Count - 1, 0) = r("Mdl")
						.Item(.Rows.Count - 1, 1) = r("Sml")
						.Item(.Rows.Count - 1, 2) = ThatsNull(r("Value"))
						For j As Integer = 0 To 3
							' Big -1 selects correction amounts, and Kind j selects the estimate.
							' If no record matches, the cell shows 0.
							gclsDataExp.FindFirst(-1, r("Mdl"), r("Sml"), j, 0)
							.Item(.Rows.Count - 1, 3 + j) = TenChaun(If(gclsDataExp.NoMatch, 0, gclsDataExp.Result))
						Next
					End If
				Next
			End Using
			' The cursor starts on the first item, in the column of estimate nMit: 0 to 3 map to
			' columns 3 to 6.
			If .Rows.Count > 1 Then
				.Row = 1
				.Col = 3 + nMit
			End If
		End With
		' The dialog is shown modally, and its result is returned to the caller.
		LoadForm = Me.ShowDialog()
		If Err.Number Then Err.Clear()
	End Function

	''' <summary>
	''' The check Col &lt; 3 also covers the hidden Mdl and Sml columns.
	''' </summary>
	Private Sub grid補正_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grid補正.BeforeEdit
		'項目名は編集しない
		e.Cancel = e.Col < 3
	End Sub

	Private Sub grid補正_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grid補正.ValidateEdit
		' Commas added by TenChaun are stripped before the check. A True result cancels the edit.
		e.Cancel = gValidateEditQuant(Replace(grid補正.Editor.Text, ",", ""))
	End Sub

	Private Sub grid補正_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grid補正.AfterEdit
		' The entered value is reformatted the same way LoadForm displays amounts.
		grid補正.Item(e.Row, e.Col) = TenChaun(grid補正.Item(e.Row, e.Col))
	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
		On Error Resume Next
		With grid補正
			' Every shown item is saved for all four estimates, including unchanged values and
			' zeros.
			For i As Integer = .Rows.Fixed To .Rows.Count - 1
				For j As Integer = 0 To 3
					' Commas are removed before converting, and 0 is passed as ThatsNullNum's
					' fallback.
					SaveWorkDbExpHoseiAPrice(gclsDataExp, .Item(i, 0), .Item(i, 1), j, ThatsNullNum(Replace(ThatsNull(.Item(i, 3 + j)), ",", ""), 0))
				Next
			Next
		End With
		Me.DialogResult = DialogResult.OK
		If Err.Number Then Err.Clear()
	End Sub

End Class
