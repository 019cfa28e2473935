''' <summary>
''' Shared helpers that turn database values which may be DBNull or Nothing into strings, numbers
''' and dates, count Shift-JIS bytes, validate entered rates and prices, read the executable's
''' version and round Decimals. The validators return an empty string when input is accepted and a
''' Japanese message otherwise, and they rewrite the caller's string in normalized form through
''' ByRef.
''' </summary>
Public Module mdlProc

    ' ＤＢの値をnullの相手をstring型にして返す
    Public Function ThatsNull(ByVal vValue As Object) As String

        ' Nothing and DBNull both become an empty string; any other value uses its own ToString.
        Dim vDum As String

        Try
            If vValue Is Nothing Then
                vDum = "" '内部でのNull
            ElseIf IsDBNull(vValue) Then
                vDum = ""
            ElseIf vValue Is Nothing Then
                vDum = ""
            Else
                vDum = vValue.ToString
            End If
        Catch ex As Exception
            vDum = "" '数値等の場合
            Err.Clear()
        End Try

        ThatsNull = vDum

    End Function
    ''' <summary>
    ''' Nothing, DBNull and non-numeric input all yield wInit, so ThatsNullNum("abc", 1) gives 1.
    ''' The value passes through a Double, so the returned Decimal carries only Double precision.
    ''' </summary>
    Public Function ThatsNullNum(ByVal vValue As Object, Optional ByVal wInit As Double = 0) As Decimal

        Dim wNum As Double

        wNum = 0

        Try
            If vValue Is Nothing Then
                wNum = wInit '内部でのNull
            ElseIf IsDBNull(vValue) Then
                wNum = wInit
            ElseIf Not IsNumeric(vValue) Then
                wNum = wInit '文字列の場合
            Else
                wNum = CDec(vValue)
            End If
        Catch ex As Exception
            wNum = wInit '数値等の場合
            Err.Clear()
        End Try

        ThatsNullNum = New Decimal(wNum)

    End Function

    ' 半角文字バイト数を返す
    Public Function GN_LenMbcs(ByRef sText As String) As Short
        ' Full-width characters count as two bytes, so "AB漢" gives 4; if the encoding cannot be
        ' obtained, Resume Next leaves the result at 0.
        On Error Resume Next
        ' Shift-JISを指定してバイト数をgetする
        GN_LenMbcs = System.Text.Encoding.GetEncoding("shift-jis").GetByteCount(sText)
    End Function

    ' Jyoujyoritu Error check
    Public Function GS_JPerError(ByRef sJPer As String) As String

        ' An empty string is accepted. Any other input must be numeric and within 0 to 1000, and
        ' on success sJPer is replaced by the Single's text, so "050" becomes "50".
        Dim sError As String
        Dim sngWork As Single

        On Error GoTo GSJPER_END
        sError = ""
        If sJPer = "" Then
            GS_JPerError = ""
            Exit Function
        Else
            If Not IsNumeric(sJPer) Then
                sError = "数値を入力して下さい"
            Else
                sngWork = CSng(sJPer)
                If sngWork < 0 Or sngWork > 1000 Then
                    sError = "0～1000の範囲で入力して下さい"
                Else
                    sJPer = CStr(sngWork)
                End If
            End If
        End If
GSJPER_END:
        If Err.Number Then sError = "入力が不正です" : Err.Clear()
        GS_JPerError = sError
    End Function

    ' Price Error Check
    Public Function GS_PriceError(ByRef sPrice As String) As String

        ' Unlike GS_JPerError, an empty string is rejected as non-numeric. Accepted prices are
        ' rewritten as the Single's text, so they carry only Single precision.
        Dim sError As String
        Dim sngWork As Single

        On Error GoTo GSPRICE_END
        sError = ""
        If Not IsNumeric(sPrice) Then
            sError = "数値を入力して下さい"
        Else
            sngWork = CSng(sPrice)
            If sngWork < 0 Or sngWork > 100000000 Then
                sError = "0～100,000,000の範囲で入力して下さい"
            Else
                sPrice = CStr(sngWork)
            End If
        End If
GSPRICE_END:
        If Err.Number Then sError = "複合単価の入力が不正です" : Err.Clear()
        GS_PriceError = sError

    End Function

    ' exeファイルのバージョンを取得
    Public Function GetMyFileVersion(Optional lIndex As Integer = -1) As String
        Dim oFileVerInfo As System.Diagnostics.FileVersionInfo

        On Error Resume Next

        oFileVerInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(
            System.Windows.Forms.Application.ExecutablePath
        )

        ' Index 0, 1 and 2 return the major, minor and build parts as text; any other value,
        ' including the default -1, returns the full FileVersion string.
        Select Case lIndex
            Case 0
                GetMyFileVersion = oFileVerInfo.FileMajorPart
            Case 1
                GetMyFileVersion = oFileVerInfo.FileMinorPart
            Case 2
                GetMyFileVersion = oFileVerInfo.FileBuildPart
            Case Else
                GetMyFileVersion = oFileVerInfo.FileVersion
        End Select

        If Err.Number Then
            Err.Clear()
        End If

    End Function

    ' 日付の値 (Null・日付でないものは今日)
    Public Function ThatsNullDate(ByVal vValue As Object) As Date
        If Not IsDBNull(vValue) AndAlso vValue IsNot Nothing AndAlso IsDate(vValue) Then Return CDate(vValue)
        Return Today
    End Function

    ' 四捨五入 (nDigit 桁。負は 10^n の位)
    Public Function GW_Round(ByVal cValue As Decimal, ByVal nDigit As Integer) As Decimal
        ' f = 10^nDigit shifts the kept digits left of the point. For example, 2.345 with nDigit 2
        ' becomes 234.5, rounds away from zero to 235, then gives 2.35; with nDigit -2, 1250
        ' becomes 12.5, then 13, then 1300.
        Dim f As Decimal = CDec(10 ^ nDigit)
        Return Math.Round(cValue * f, MidpointRounding.AwayFromZero) / f
    End Function

    ' 切捨て (nDigit 桁。負は 10^n の位)
    Public Function GW_RoundDown(ByVal cValue As Decimal, ByVal nDigit As Integer) As Decimal
        ' Truncate drops digits toward zero, so -2.345 with nDigit 2 becomes -234.5, then -234,
        ' then -2.34.
        Dim f As Decimal = CDec(10 ^ nDigit)
        Return Decimal.Truncate(cValue * f) / f
    End Function

    ' Shift-JIS のバイト数 (004 と 005 が呼ぶ)
    Public Function GetLenB(ByVal sText As String) As Short
        On Error Resume Next

        ' Nothing returns 0 instead of being counted.
        If sText IsNot Nothing Then
            Return System.Text.Encoding.GetEncoding("Shift-JIS").GetByteCount(sText)
        End If

        Return 0
    End Function

End Module
