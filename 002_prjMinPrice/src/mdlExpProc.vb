Option Strict Off
Option Explicit On

''' <summary>
''' 経費プログラムの補助関数 (数値の表示・端数処理・入力の検査・補正金額の保存・エラーログ)。
''' </summary>
Friend Module mdlExpProc

	'数値をカンマ区切りの文字列にする。全角の入力は半角にしてから変換する
	Public Function TenChaun(ByVal vValue As Object) As String
		' Full-width input is narrowed first, so "１２３４．５" gives "1,234.5". Text that is not a
		' number comes back narrowed and trimmed, and blank gives "".
		Dim s As String = StrConv(ThatsNull(vValue), VbStrConv.Narrow).Trim()
		If s.Length > 0 AndAlso IsNumeric(s) Then
			' Keeps up to 10 decimal places and drops trailing zeros.
			Return Format(CDec(s), "#,##0.##########")
		End If
		Return s
	End Function

	'切捨て (nDigit 桁。負は 10^n の位)
	Public Function RoundDown(ByVal cValue As Decimal, ByVal nDigit As Integer) As Decimal
		Return GW_RoundDown(cValue, nDigit)
	End Function

	'切上げ (nDigit 桁。負は 10^n の位)
	Public Function RoundUp(ByVal cValue As Decimal, ByVal nDigit As Integer) As Decimal
		' With nDigit -2, f is 0.01: 1234.5 becomes 12.345, then 13, then 1300. Negative values
		' use Floor, so -1234.5 gives -1300, away from zero.
		Dim f As Decimal = CDec(10 ^ nDigit)
		Dim c As Decimal = cValue * f
		If c > 0 Then Return Decimal.Ceiling(c) / f
		Return Decimal.Floor(c) / f
	End Function

	'経費の金額の端数処理 (nKind: 0 切捨て, 1 四捨五入, 2 切上げ。Exp_Marume の LclStr1～3 の順)
	Public Function RoundExpPrice(ByVal cValue As Decimal, ByVal nDigit As Integer, ByVal nKind As Integer) As Decimal
		Select Case nKind
			Case 1
				Return GW_Round(cValue, nDigit)
			Case 2
				Return RoundUp(cValue, nDigit)
			' Any nKind other than 1 or 2 rounds down.
			Case Else
				Return RoundDown(cValue, nDigit)
		End Select
	End Function

	'数量の表示 (小数3桁まで)
	Public Function RoundQuantity(ByVal sQuant As String) As String
		' For example, "1.23456" shows "1.235", "2" shows "2", and blank shows "0".
		Return Format(GW_Round(ThatsNullNum(sQuant, 0), 3), "0.###")
	End Function

	'左から nByte バイト (全角は2バイト) まで。全角文字を途中で切らない
	Public Function CarefulLeftB(ByVal sText As String, ByVal nByte As Integer) As String
		Dim i As Integer = 0
		' Grows one character at a time while the byte length still fits. For example, "あいう" with
		' nByte 5 gives "あい" (4 bytes), because adding う would make 6.
		Do While i < Len(sText) AndAlso GetLenB(Left(sText, i + 1)) <= nByte
			i += 1
		Loop
		Return Left(sText, i)
	End Function

	'数量・率の入力の検査。数値でないか範囲外なら True (入力をやり直す)
	Public Function gValidateEditQuant(ByVal sText As String) As Boolean
		Dim s As String = StrConv(ThatsNull(sText), VbStrConv.Narrow).Trim()
		' Blank input is accepted so a cell can be cleared.
		If s.Length = 0 Then Return False
		If Not IsNumeric(s) Then Return True
		' For example, 9999999999 passes and 10000000000 is refused.
		Return Math.Abs(CDec(s)) >= 10000000000D
	End Function

	'テキストボックスの数値をカンマ区切りにする
	Public Sub SetCommaText(ByRef txt As TextBox)
		Dim s As String = TenChaun(txt.Text)
		' The text is assigned only when formatting changes it, so the caret moves to the end only
		' then.
		If s <> txt.Text Then
			txt.Text = s
			txt.SelectionStart = Len(s)
		End If
	End Sub

	'補正金額 (Big -1) を保存する。同じキーがあれば書き換える
	Public Sub SaveWorkDbExpHoseiAPrice(ByRef clsData As classDataExp, ByVal nMdl As Integer, ByVal nSml As Integer, ByVal nKind As Integer, ByVal cPrice As Decimal)
		' When a record is found it is updated in place; otherwise one is added. Result is then
		' set on that record, the same pattern Set_調整 uses after Add.
		If Not clsData.FindFirst(-1, nMdl, nSml, nKind, 0) Then
			clsData.Add(-1, nMdl, nSml, nKind)
		End If
		clsData.Result = cPrice
	End Sub

	'エラーをログファイルに書く
	Public Sub ErrorToLogFile(ByVal lNumber As Integer, ByVal sDescription As String, ByVal sModule As String, ByVal sProc As String, ByVal lLine As Integer, ByVal sSource As String)
		On Error Resume Next
		' Appends one tab-separated line (time, number, description, module.procedure(line),
		' source) to Error.log in the program folder. Failures are swallowed so logging cannot
		' raise.
		My.Computer.FileSystem.WriteAllText(gLpPath & "Error.log", Now & vbTab & lNumber & vbTab & sDescription & vbTab & sModule & "." & sProc & "(" & lLine & ")" & vbTab & sSource & vbCrLf, True)
		If Err.Number Then Err.Clear()
	End Sub

End Module
