' Shared helpers for the rest of the program: null-tolerant conversion of database values to
' strings and numbers, building SQL literals, validating user-entered numbers and names, trimming
' path strings, rounding decimals, mapping plant category labels to numeric codes, and reading and
' writing a per-code memo in the Cyvirel_Memo table through gclsDbCyvirel. Most routines run under
' On Error Resume Next. On a failure they return the type's default or a fallback value, and they
' show the error in a message box only when gbStaffMode is set. The validation functions return an
' empty string when the input passes and a Japanese message when it fails.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports C1.Win.C1FlexGrid.Util.BaseControls
Module mdlProc

	''' <summary>
	''' Selection sort that puts rows in ascending order. For each start row it scans the later rows
	''' and moves the candidate to a later row only when that row's value is smaller in every listed
	''' key column, not in the first differing one. With keys (3,1) at the candidate and (2,5) in
	''' the later row, the first column is smaller but the second is not, so the candidate stays.
	''' </summary>
	Public Sub G_SortGetRows(ByRef vArray As Object, ParamArray vOrder() As Object)
		'配列を指定して並び変える
		'パラメータ配列で並べ替え順序を指定して行を並び変える
		'-> 第１引数 vArray : 行を入れ替える配列
		'                     vArray(x, y)
		'                               x : 列
		'                               y : 行
		'   第２引数 vOrder : 並べ替えに使う列番号（優先順）
		Dim bNoChange As Boolean
		Dim vRowTarget, vRowStax, vWork As Object
		Dim iRowStax, iRowLast As Integer  '行インデックス 最初と最後
		Dim iRowTarget As Integer
		Dim iRowItr As Integer
		Dim iColItr As Integer
		Dim iCellRowLast As Integer

		' Dimension 1 holds columns, so this is the last column index used when swapping whole
		' rows; dimension 2 gives the last row.
		iCellRowLast = UBound(vArray, 1)
		iRowLast = UBound(vArray, 2)
		For iRowStax = 0 To iRowLast

			iRowTarget = iRowStax
			For iRowItr = iRowStax + 1 To iRowLast
				bNoChange = True
				' bNoChange stays True only if no key column has the candidate less than or equal
				' to the scanned row, so any tie keeps the earlier row as the candidate.
				For iColItr = LBound(vOrder) To UBound(vOrder)
					vRowTarget = vArray(vOrder(iColItr), iRowTarget)
					vRowStax = vArray(vOrder(iColItr), iRowItr)
					' The comparison is late-bound because Option Strict is Off, so the key
					' columns must hold values of types that can be compared with each other.
					If (vRowTarget <= vRowStax) Then
						bNoChange = False
						Exit For
					End If
				Next iColItr
				If bNoChange = True Then
					iRowTarget = iRowItr  '行番号の入れ替え
				End If
			Next iRowItr

			' Every column of vArray is swapped between the two rows, so each row moves as a
			' whole.
			For iColItr = LBound(vArray, 1) To iCellRowLast
				vWork = vArray(iColItr, iRowStax)
				vArray(iColItr, iRowStax) = vArray(iColItr, iRowTarget)
				vArray(iColItr, iRowTarget) = vWork
			Next iColItr

		Next iRowStax

	End Sub

    ''' <summary>
    ''' DBNull and values that fail CStr both give Nothing rather than an empty string.
    ''' </summary>
    Public Function ToStr(ByVal vValue As Object) As String
        On Error Resume Next

        If Not IsDBNull(vValue) Then
            ToStr = CStr(vValue)
        End If

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "ToStr")
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' DBNull gives 0. A value CInt cannot convert, or one beyond the Integer range, also gives 0
    ''' because the failed assignment is skipped.
    ''' </summary>
    Public Function ToLong(ByVal vValue As Object) As Integer
        On Error Resume Next

        If Not IsDBNull(vValue) Then
            ToLong = CInt(vValue)
        End If

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "ToLong")
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' The IsNumeric check means text such as "abc" gives 0 without raising an error.
    ''' </summary>
    Public Function ToCur(ByVal vValue As Object) As Decimal
        On Error Resume Next

        If Not IsDBNull(vValue) Then
            If IsNumeric(vValue) Then
                ToCur = CDec(vValue)
            End If
        End If

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "ToCur")
            Err.Clear()
        End If
    End Function

    '   DataMgrSingle を使うときには必要 begin
    Public Function GS_Null(ByVal vValue As Object) As String
        On Error Resume Next
        If IsDBNull(vValue) Then
            GS_Null = "NULL"
        ElseIf Len(vValue) Then
            GS_Null = vValue
        Else
            GS_Null = "NULL"
        End If

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_Null")
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' 1234.5 gives "1,234.5" and 1234 gives "1,234". DBNull and non-numeric input give "0".
    ''' </summary>
    Public Function GS_NumFormat(ByVal vValue As Object) As String
        On Error Resume Next
        '■コンマ付き点以下２桁表示
        If IsDBNull(vValue) Then
            GS_NumFormat = "0"
        ElseIf IsNumeric(vValue) Then
            Dim cur As Decimal = ThatsNullNum(vValue)
            ' For negative values Int rounds down, so -1.5 gives -1.5 - (-2) = 0.5 and still takes
            ' the decimal format.
            If cur - Int(cur) > 0 Then
                GS_NumFormat = VB6.Format(cur, "#,##0.0#")
            Else
                GS_NumFormat = VB6.Format(cur, "#,##0")
            End If
        Else
            GS_NumFormat = "0"
        End If

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_NumFormat")
            Err.Clear()
        End If
    End Function

	''' <summary>
	''' Builds a quoted SQL string literal by doubling embedded quotes, so O'Neil becomes 'O''Neil'.
	''' DBNull and empty text become NULL without quotes.
	''' </summary>
	Public Function GS_Chon(ByVal vValue As Object) As String
		On Error Resume Next
        If IsDBNull(vValue) Then
            GS_Chon = "NULL"
        ElseIf Len(vValue) Then
            GS_Chon = "'" & Replace(CStr(vValue), "'", "''") & "'"
        Else
			GS_Chon = "NULL"
		End If

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_Chon")
            Err.Clear()
        End If
	End Function

	''' <summary>
	''' The checks run in order: empty input, more than 7 characters, non-numeric, a value above
	''' 1000 or at most 0, then more than two decimal places. Only the first failure is reported,
	''' and an empty result means the value passed.
	''' </summary>
	Public Function GS_HcwErr(ByVal sValue As String) As String
        Dim sErr As String = ""
        Dim nPoint As Short
        Dim nLenTmp As Integer

		On Error Resume Next

		Select Case Len(sValue)
			Case 0
				'欠落エラー
                sErr = "値を入力して下さい"

			Case Is > 7
				'長過ぎた
                sErr = "値が大きすぎます。"

			Case Else
				If Not IsNumeric(sValue) Then
					'数値以外
					sErr = "数値を入力して下さい。"
				Else
					Dim iWork As Double = CDbl(sValue)

					Select Case iWork
						Case Is > 1000
							sErr = "値が大きすぎます。"

						Case Is <= 0
							'０
							sErr = "０より大きい値を入力して下さい。"

						Case Else
							' For "12.345" the dot is at position 3 and the length is 6, so 6 - 3
							' = 3 fractional digits, which is more than 2 and fails.
							nPoint = InStr(sValue, ".")
							If nPoint Then
								nLenTmp = Len(sValue)
								nLenTmp = nLenTmp - nPoint
								If nLenTmp > 2 Then
									'小数点以下は２桁まで
									sErr = "小数点以下は２桁までで入力して下さい。"
								End If
							End If

					End Select
				End If
		End Select

		If Err.Number() Then
			GS_HcwErr = Err.Description()
			Err.Clear()
		Else
			GS_HcwErr = sErr
		End If
	End Function

	''' <summary>
	''' Accepts whole numbers from 1 to 2000 and returns an empty string when the value is valid.
	''' </summary>
	Public Function GS_IndexErr(ByVal sValue As String) As String
		Dim nTmp As Short
        Dim sErr As String = ""
        On Error Resume Next

        If IsNumeric(sValue) Then
            ' Assigning to a Short overflows above 32767 with error 6 and leaves nTmp at 0. The
            ' later <= 0 check then sets a message, and the error 6 check below must come last so
            ' that it replaces that message with "too large".
            nTmp = sValue

            If nTmp > 2000 Then
                sErr = "値が大きすぎます。"
            End If
            If nTmp <= 0 Then
                sErr = "１以上の値を入力して下さい。"
            End If
            If Err.Number() = 6 Then
                sErr = "値が大きすぎます。"
            End If

        Else
            '数値以外
            sErr = "数値を入力して下さい。"
        End If

        ' Any other runtime error is reported with its own description, but only when no
        ' validation message was set.
        If Err.Number() > 0 And sErr = "" Then
            sErr = Err.Description()
        End If

        GS_IndexErr = sErr

        If Err.Number() Then
            Err.Clear()
        End If
	End Function

	''' <summary>
	''' Empty input counts as valid. Otherwise the value must be numeric, from 0 to 100000000, with
	''' at most two decimal places.
	''' </summary>
	Public Function GS_PriceErr(ByVal sValue As String) As String
		Dim nTmp As Integer
        Dim sErr As String = ""

        On Error Resume Next

        If sValue <> "" Then
            If IsNumeric(sValue) Then
                ' CInt overflow beyond the Integer range raises error 6, which the check below
                ' reports as "too large".
                nTmp = CInt(sValue)

                If nTmp > 100000000 Then
                    sErr = "値が大きすぎます。"
                End If

                If nTmp < 0 Then
                    sErr = "０以上の値を入力して下さい。"
                End If

                If Err.Number = 6 Then
                    sErr = "値が大きすぎます。"
                End If

                If sErr = "" Then
                    ' nTmp is reused here to hold the position of the dot. For "1.234" the
                    ' position is 2 and the length is 5, leaving 3 fractional digits, which fails.
                    nTmp = InStr(sValue, ".")
                    If nTmp Then
                        If Len(sValue) - nTmp > 2 Then
                            '小数点以下は２桁まで
                            sErr = "小数点以下は２桁までで入力して下さい。"
                        End If
                    End If
                End If
            Else
                '数値以外
                sErr = "数値を入力して下さい。"
            End If
        End If

        If Err.Number() > 0 And sErr = "" Then
            sErr = Err.Description()
        End If

        GS_PriceErr = sErr

        If Err.Number() Then
            Err.Clear()
        End If
	End Function

    ''' <summary>
    ''' The empty check uses RTrim, so input that is only spaces counts as empty. The length check
    ''' runs afterwards and its message takes precedence when both fail.
    ''' </summary>
    Public Function GS_NameErr(ByVal sValue As String, ByVal bEmptyOK As Boolean, ByVal nMaxLength As Short) As String
        Dim sRet As String = ""
        On Error Resume Next

        If bEmptyOK = False And Len(RTrim(sValue)) = 0 Then
            sRet = "名称を入力して下さい。"
        End If

        If GetLenB(sValue) > nMaxLength Then
            sRet = "入力した文字が長すぎます。"
        End If

        If Err.Number() Then
            GS_NameErr = Err.Description()
            Err.Clear()
        Else
            GS_NameErr = sRet
        End If

    End Function

	''' <summary>
	''' Compares by reference, so it is True only for this exact form instance while it is open, not
	''' for another instance of the same form class.
	''' </summary>
	Public Function GB_FormDou(ByRef frm As System.Windows.Forms.Form) As Boolean
		'このフォームが開いているかどうかを返す

		Dim i As Short
        Dim bRet As Boolean  '戻り値

		On Error Resume Next

        For i = 0 To Application.OpenForms.Count - 1
            If Application.OpenForms(i) Is frm Then
                bRet = True
                Exit For
            End If
        Next i

        GB_FormDou = bRet

        If Err.Number() <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GB_FormDou")
            Err.Clear()
        End If
	End Function

    ''' <summary>
    ''' geKindNon and any kind without a case return an empty string.
    ''' </summary>
    Public Function GS_SuperName(ByVal eKind As genmKind) As String
        Dim sRet As String = ""

        Select Case eKind
            Case genmKind.geKindNon

            Case genmKind.geKindCyvirel
                sRet = "資材・機械単価"
            Case genmKind.geKindMan
                sRet = "労務単価"
            Case genmKind.geKindExt
                sRet = "エクステリア単価"
            Case genmKind.geKindWod
                sRet = "樹木単価"
            Case genmKind.geKindWds
                sRet = "規格樹木"
            Case genmKind.geKindUsr
                sRet = "ユーザー設定"
            Case genmKind.geKindGom
                sRet = "ごみ箱"
            Case genmKind.geKindKen
                sRet = "県単価"
        End Select

        GS_SuperName = sRet
    End Function

    ''' <summary>
    ''' Returns the path up to and including the last \ or /, so C:\a\b.txt gives C:\a\. A path with
    ''' no separator is returned unchanged.
    ''' </summary>
    Public Function GS_FileDir(ByRef sFilePath As String) As String
        '＊ファイルのパスからディレクトリ部分を返す
        Dim nIndex As Short
        Dim sChar As String

        nIndex = Len(sFilePath)
        Do While nIndex >= 1
            sChar = Mid(sFilePath, nIndex, 1)
            If (sChar = "\" Or sChar = "/") Then
                Exit Do
            End If
            nIndex = nIndex - 1
        Loop

        If nIndex > 0 Then
            GS_FileDir = Left(sFilePath, nIndex)
        Else
            GS_FileDir = sFilePath
        End If
    End Function

    Public Function GS_LongPwd() As String
        Dim sWork As String

        sWork = "abcdefgh"
        sWork = "<LONG_PASSWORD>"

        GS_LongPwd = sWork
    End Function

    ''' <summary>
    ''' Empty input stays empty rather than becoming a lone separator.
    ''' </summary>
    Public Function GS_AddSep(ByVal sDir As String) As String
        '最後の文字で"¥"が付いているか否かを見て、なければ付与する
        Dim sRet As String = ""
        If Len(sDir) Then
            Select Case Right(sDir, 1)
                Case "\", "/"
                    sRet = sDir
                Case Else
                    sRet = sDir & "\"
            End Select
        End If

        GS_AddSep = sRet
    End Function

    Public Function GS_ShortPwd() As String
        Dim sWork As String

        sWork = "abcde"
        sWork = "<SHORT_PASSWORD>"

        GS_ShortPwd = sWork
    End Function

	''' <summary>
	''' The value is scaled by 10000, and each step tests the remainder after dividing by 10, then
	''' 100, 1000 and 10000. For 1.25 the scaled value is 12500; the remainders by 10 and 100 are 0
	''' and by 1000 it is 500, so the result is 2. Whole numbers finish the loop with nDigit at 0.
	''' Digits beyond the fourth decimal make the first test nonzero, so the result is capped at 4.
	''' </summary>
	Public Function GN_DecimalBeam(ByVal cValue As Decimal) As Short
		'小数点以下の桁数（最大４桁）を求める
		'小数点以下は４桁までなので、生値を10000倍して計算している
        Dim nDigit As Short

		cValue = cValue * 10 ^ 4

        For nDigit = 4 To 1 Step -1
			If cValue - Int(cValue / 10 ^ (4 - nDigit + 1)) * 10 ^ (4 - nDigit + 1) Then
				Exit For
			End If
		Next nDigit

		GN_DecimalBeam = nDigit
	End Function

	''' <summary>
	''' Fix truncates toward zero, so -1.239 with 2 places gives -123.9, then -123, then -1.23.
	''' </summary>
	Public Function GC_RoundDown(ByRef cValue As Decimal, ByRef nDecimalBeam As Short) As Decimal
		'切り捨て
        '小数点以下の桁が取れる
		GC_RoundDown = Fix(cValue * 10 ^ nDecimalBeam) / 10 ^ nDecimalBeam
	End Function

    Public Function GC_RoundUp(ByRef cur As Decimal, ByRef pos As Short) As Decimal
        ' Rounds away from zero. For 1.231 with pos 2, -Int(-123.1) is 124, giving 1.24, and the
        ' sign factor makes -1.231 give -1.24.
        GC_RoundUp = Math.Sign(cur) * -Int(-Math.Abs(cur * (10 ^ pos))) / (10 ^ pos)
    End Function

    Public Function GC_Round(ByRef cur As Decimal, ByRef pos As Short) As Decimal
        ' Rounds half away from zero. For 1.235 with pos 2, 123.5 + 0.5 = 124, giving 1.24. For
        ' -1.235 the sign factor subtracts 0.5, giving -1.24.
        GC_Round = Fix(cur * (10 ^ pos) + Math.Sign(cur) * 0.5D) / (10 ^ pos)
    End Function

    ''' <summary>
    ''' Values of 0 or less are treated as missing. (0, 5) gives 5 and (4, 6) gives 5, and when both
    ''' are at most 0 the second argument is returned.
    ''' </summary>
    Public Function GC_Ave(ByVal cSource1 As Decimal, ByVal cSource2 As Decimal) As Decimal
        On Error GoTo ErrorHandle

        If cSource1 <= 0 Then
            GC_Ave = cSource2
        ElseIf cSource2 <= 0 Then
            GC_Ave = cSource1
        ElseIf cSource1 = cSource2 Then
            GC_Ave = cSource1

        Else
            GC_Ave = (cSource1 + cSource2) / 2
        End If

        Exit Function

ErrorHandle:
        Err.Clear()

    End Function

	''' <summary>
	''' Scans from the end of the path and stops at the (nUe + 1)th separator, returning the prefix
	''' through it. For C:\a\b\c.txt, nUe 0 gives C:\a\b\ and nUe 1 gives C:\a\. If there are fewer
	''' separators, the result ends at the leftmost one; with none, the whole path is returned.
	''' </summary>
	Public Function GetFileUeDir(ByVal sFilePath As String, ByVal nUe As Short) As String
		Dim sChar As String
        Dim nIndex, nIndexUe As Short
		Dim nWkIdx As Short

		'引数sFilePathは、ファイルのパス
		'nUeは、1,2,3か、大きな数が入力できる

		nIndex = Len(sFilePath)
        For nWkIdx = Len(sFilePath) To 1 Step -1
			sChar = Mid(sFilePath, nWkIdx, 1)
			If sChar = "\" Or sChar = "/" Then
				nIndex = nWkIdx
				nIndexUe = nIndexUe + 1
				If nIndexUe >= nUe + 1 Then Exit For
			End If
		Next nWkIdx

		GetFileUeDir = Left(sFilePath, nIndex)

	End Function

    ''' <summary>
    ''' Keys are boxed as Double for 0.01 to 0.04 and as Integer for 1000. Hashtable compares keys
    ''' with Equals, so lookups must use those same types; a Decimal 0.01, for example, does not
    ''' match.
    ''' </summary>
    Public Function GetHCDataMap() As Collections.Hashtable
        On Error Resume Next

        GetHCDataMap = New Collections.Hashtable
        GetHCDataMap.Add(0.01, "芝生")
        GetHCDataMap.Add(0.02, "地被1")
        GetHCDataMap.Add(0.03, "地被2")
        GetHCDataMap.Add(0.04, "草花")
        GetHCDataMap.Add(1000, "不明")

        If Err.Number() Then
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' In a C1FlexGrid ComboList, a leading pipe lets the user type into the combo cell as well as
    ''' pick from the list.
    ''' </summary>
    Public Function GetHCComboList(ByVal bEditable As Boolean) As String
        On Error Resume Next

        Select Case bEditable
            Case False
                GetHCComboList = "芝生|地被1|地被2|草花|不明"
            Case Else
                GetHCComboList = "|芝生|地被1|地被2|草花|不明"
        End Select
        Exit Function

        If Err.Number() Then
            Err.Clear()
        End If
        GetHCComboList = ""
    End Function

    ''' <summary>
    ''' Inverse of GetPlantHCNum2Word. Text that matches no label is returned unchanged.
    ''' </summary>
    Public Function GetPlantHCWord2Num(ByVal sHC As String) As String
        Dim sRet As String = ""

        Select Case sHC
            Case "芝生"
                sRet = "0.01"
            Case "地被1"
                sRet = "0.02"
            Case "地被2"
                sRet = "0.03"
            Case "草花"
                sRet = "0.04"
            Case "不明"
                sRet = "1000"
            Case Else
                sRet = sHC
        End Select

        GetPlantHCWord2Num = sRet
    End Function

    ''' <summary>
    ''' Matching is on exact text, so "0.010" or "1000.0" pass through unconverted.
    ''' </summary>
    Public Function GetPlantHCNum2Word(ByVal sHC As String) As String
        Dim sRet As String = ""

        Select Case sHC
            Case "0.01"
                sRet = "芝生"
            Case "0.02"
                sRet = "地被1"
            Case "0.03"
                sRet = "地被2"
            Case "0.04"
                sRet = "草花"
            Case "1000"
                sRet = "不明"
            Case Else
                sRet = sHC
        End Select

        GetPlantHCNum2Word = sRet
    End Function

    ''' <summary>
    ''' Border styles not listed here leave the default of 0.
    ''' </summary>
    Public Function GetGridEdgeHeight(ByRef vsgTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        On Error Resume Next

        Select Case vsgTarget.BorderStyle
            Case BorderStyleEnum.None
                GetGridEdgeHeight = 0
            Case BorderStyleEnum.FixedSingle, _
                    BorderStyleEnum.Light3D, _
                    BorderStyleEnum.XpThemes
                GetGridEdgeHeight = 1
            Case BorderStyleEnum.Fixed3D
                GetGridEdgeHeight = 2
        End Select
    End Function

    ''' <summary>
    ''' Adds the Shift-JIS byte count of each character and stops at the first character that would
    ''' exceed lLength. For "あいb" with a limit of 3, あ brings the count to 2 and い to 4, so only "あ"
    ''' is returned. If every character fits, lIndex ends at Len + 1 and the whole string is
    ''' returned.
    ''' </summary>
    Public Function GetLeftB(ByVal sText As String, ByVal lLength As Integer) As String
        Dim lIndex As Integer, lIndexLen As Integer
        On Error Resume Next

        For lIndex = 1 To Len(sText)
            lIndexLen = lIndexLen + System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(Mid(sText, lIndex, 1))
            If lIndexLen > lLength Then Exit For
        Next lIndex

        GetLeftB = Left(sText, lIndex - 1)
    End Function

    Public Function ThatsNull(ByVal vValue As Object, Optional ByVal sInitWord As String = "") As String
        On Error GoTo ERR_HANDLE
        ' TypeName reports DBNull as "DBNull", so DBNull reaches Case Else and is caught there by
        ' IsDBNull. The "Field" case reads .Value through late binding.
        Select Case TypeName(vValue)
            Case "Null", "Empty", "Nothing"
                ThatsNull = sInitWord
            Case "Field"
                If IsDBNull(vValue.Value) Then
                    ThatsNull = sInitWord
                Else
                    ThatsNull = vValue.Value
                End If
            Case Else
                If IsDBNull(vValue) Then
                    ThatsNull = sInitWord
                Else
                    ThatsNull = vValue
                End If
        End Select
        Exit Function
' Any failure, including a value that cannot become a String, gives sInitWord.
ERR_HANDLE:
        ThatsNull = sInitWord
        Err.Clear()
    End Function

    Public Function ThatsNullNum(ByVal vValue As Object) As Decimal
        On Error GoTo ERR_HANDLE
        Select Case TypeName(vValue)
            Case "Null", "Empty", "Nothing"
                ThatsNullNum = 0
            Case "Field"
                If Not IsNumeric(vValue.Value) Then
                    ThatsNullNum = 0
                Else
                    ThatsNullNum = CDec(vValue.Value)
                End If
            ' Dates become OLE Automation date numbers, in which noon adds 0.5 to the day's value.
            Case "Date"
                If Not IsDate(vValue) Then
                    ThatsNullNum = 0
                Else
                    ThatsNullNum = CDate(vValue).ToOADate
                End If
            Case Else
                If Not IsNumeric(vValue) Then
                    ThatsNullNum = 0
                Else
                    ThatsNullNum = vValue
                End If
        End Select
        Exit Function
' Overflow or any other conversion failure gives 0.
ERR_HANDLE:
        ThatsNullNum = CDec(0)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Works as an upsert: an UPDATE when a row with this Code already exists, otherwise an INSERT.
    ''' Quotes in both values are doubled before they are embedded in the SQL.
    ''' </summary>
    Public Sub SaveCyvirelMemo(ByVal sCode As String, ByVal sMemo As String)
        On Error Resume Next

        Dim sCodeSql As String = Replace(sCode, "'", "''")
        Dim sMemoSql As String = Replace(sMemo, "'", "''")
        Dim sSQL As String = "SELECT * FROM Cyvirel_Memo WHERE Code='" & sCodeSql & "';"
        Using oTempDT As DataTable = gclsDbCyvirel.DataTable(sSQL)
            ' A failed query that leaves the table as Nothing falls through to the INSERT branch.
            If Not oTempDT Is Nothing AndAlso oTempDT.Rows.Count > 0 Then
                sSQL = "UPDATE Cyvirel_Memo SET MemoUser='" & sMemoSql & "' WHERE Code='" & sCodeSql & "';"
            Else
                sSQL = "INSERT INTO Cyvirel_Memo (Code, MemoUser) VALUES ('" & sCodeSql & "','" & sMemoSql & "')"
            End If
            gclsDbCyvirel.Execute(sSQL)
        End Using
    End Sub

    ''' <summary>
    ''' If the query raises an error, the function returns Nothing.
    ''' </summary>
    Public Function GetCyvirelMemo(ByVal sCode As String) As String
        On Error Resume Next

        Dim sSQL As String = "SELECT MemoUser FROM Cyvirel_Memo WHERE Code='" & Replace(sCode, "'", "''") & "';"
        Return gclsDbCyvirel.ExecuteScalarStr(sSQL)
    End Function

    ''' <summary>
    ''' An index of 0, 1 or 2 returns the major, minor or build number of the running executable as
    ''' text. Any other index returns the full FileVersion string.
    ''' </summary>
    Public Function GetMyFileVersion(Optional ByVal lIndex As Integer = -1) As String
        On Error Resume Next

        Dim oVersionInfo As System.Diagnostics.FileVersionInfo
        oVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)

        Select Case lIndex
            Case 0
                GetMyFileVersion = oVersionInfo.FileMajorPart
            Case 1
                GetMyFileVersion = oVersionInfo.FileMinorPart
            Case 2
                GetMyFileVersion = oVersionInfo.FileBuildPart
            Case Else
                GetMyFileVersion = oVersionInfo.FileVersion
        End Select

        If Err.Number Then Err.Clear()
    End Function
End Module
