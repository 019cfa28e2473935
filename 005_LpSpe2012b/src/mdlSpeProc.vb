Option Strict Off
Option Explicit On

''' <summary>
''' 特殊代価 (LpSpe2012b) の補助関数。mdlSpe・formPackageSpe・formIntoCyvirel が呼ぶもの。
''' </summary>
Module mdlSpeProc

    ''' <summary>
    ''' A value of 0 means "not counted yet".
    ''' </summary>
    Private mnPriceFieldCnt As Short

    ''' <summary>
    ''' Cyvirel_Base の単価列 (Price1, Price2, ...) の数。最初に数えた値を使い続ける。
    ''' </summary>
    Public Function GetPriceFieldCnt() As Short
        ' Price1, Price2 and so on are probed until a column is missing; with Price1 to Price12
        ' present the count is 12. If Price1 is absent, the count stays 0 and the probe repeats on
        ' every call.
        If mnPriceFieldCnt = 0 Then
            Do While gclsDbCyvirel.IsExistDbField("Cyvirel_Base", "Price" & (mnPriceFieldCnt + 1))
                mnPriceFieldCnt = mnPriceFieldCnt + 1
            Loop
        End If
        GetPriceFieldCnt = mnPriceFieldCnt
    End Function

    Public Function ThatsNullInt(ByVal vValue As Object, Optional ByVal nInit As Integer = 0) As Integer
        On Error GoTo ERR_HANDLE
        ' CInt rounds halves to even and fails on overflow, and any failure returns nInit instead.
        ThatsNullInt = CInt(ThatsNullNum(vValue, nInit))
        Exit Function
ERR_HANDLE:
        ThatsNullInt = nInit
        Err.Clear()
    End Function

    Public Function ThatsNullCur(ByVal vValue As Object, Optional ByVal cInit As Decimal = 0) As Decimal
        ' There is no error handler here, so conversion errors reach the caller.
        ThatsNullCur = ThatsNullNum(vValue, cInit)
    End Function

    ''' <summary>
    ''' ローカル設定ファイル (XML) のパス。bLocal = True は利用者ごとのフォルダ、False はプログラムのフォルダ。
    ''' </summary>
    Public Function GetLocalSettingFilePath(ByVal bLocal As Boolean) As String
        If bLocal Then
            ' The per-user file sits in its own LpSpe2012b folder under local application data.
            GetLocalSettingFilePath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "LpSpe2012b", "Setting.xml")
        Else
            GetLocalSettingFilePath = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Setting.xml")
        End If
    End Function

    ''' <summary>
    ''' 設定 XML の &lt;sSection&gt;&lt;sKey&gt;値&lt;/sKey&gt;&lt;/sSection&gt; を返す。ファイルや項目が無ければ ""。
    ''' </summary>
    Public Function GetXmlSettingStr(ByVal sPath As String, ByVal sSection As String, ByVal sKey As String) As String
        On Error GoTo ERR_HANDLE
        GetXmlSettingStr = ""
        If System.IO.File.Exists(sPath) Then
            Dim doc As New System.Xml.XmlDocument
            doc.Load(sPath)
            ' The XPath takes the first sSection element anywhere in the file with a child sKey; a
            ' load or XPath error also gives "".
            Dim node As System.Xml.XmlNode = doc.SelectSingleNode("//" & sSection & "/" & sKey)
            If Not node Is Nothing Then GetXmlSettingStr = node.InnerText
        End If
        Exit Function
ERR_HANDLE:
        GetXmlSettingStr = ""
        Err.Clear()
    End Function

    ''' <summary>
    ''' 負の値を 0 にする (0 以上)。
    ''' </summary>
    Public Sub ToZeroIjou(ByRef a As Integer, Optional ByRef b As Integer = 0)
        If a < 0 Then a = 0
        ' b is optional, so calls with one argument clamp only a.
        If b < 0 Then b = 0
    End Sub

    ''' <summary>
    ''' 金額の表示形式 (3 桁区切り、小数は要る桁だけ)。数値でなければ "0"。
    ''' </summary>
    Public Function GetNumFormat(ByVal vValue As Object) As String
        ' Up to four decimals are kept and trailing zeros are dropped: 1234.5 gives "1,234.5",
        ' 1000 gives "1,000", and 1234.56789 gives "1,234.5679".
        GetNumFormat = ThatsNullCur(vValue, 0).ToString("#,##0.####")
    End Function

    ''' <summary>
    ''' ";" 区切りの nIndex 番目 (1 から)。無ければ ""。
    ''' </summary>
    Public Function ChooseData(ByVal sData As String, ByVal nIndex As Integer) As String
        Dim sItems As String() = Split(ThatsNull(sData), ";")
        ' nIndex is 1-based: ChooseData("a;b;c", 2) gives "b", while 0 or 4 give "".
        If nIndex >= 1 And nIndex <= sItems.Length Then
            ChooseData = sItems(nIndex - 1)
        Else
            ChooseData = ""
        End If
    End Function

    Public Function GetScrollBarWidth() As Integer
        GetScrollBarWidth = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
    End Function

    ''' <summary>
    ''' 見積の県 ID (作業データベースの Cyvirel_Base_Ind で単価を使う県)。無ければ -1。
    ''' </summary>
    Public Function GetKenId() As Short
        On Error GoTo ERR_HANDLE
        GetKenId = -1
        ' Takes the lowest ken ID marked Used > 0; no rows or any error returns -1.
        Using dt As DataTable = gclsDbWork.DataTable("SELECT TOP 1 県ID FROM Cyvirel_Base_Ind WHERE Used>0 ORDER BY 県ID;")
            If dt.Rows.Count > 0 Then GetKenId = ThatsNullInt(dt.Rows(0).Item("県ID"), -1)
        End Using
        Exit Function
ERR_HANDLE:
        GetKenId = -1
        Err.Clear()
    End Function

    Public Function GetBool(ByVal sValue As String) As Boolean
        ' The match ignores case and surrounding spaces, and any other text, including Nothing,
        ' gives False.
        Select Case UCase(Trim(ThatsNull(sValue)))
            Case "TRUE", "YES", "1", "-1", "ON"
                GetBool = True
            Case Else
                GetBool = False
        End Select
    End Function

    ''' <summary>
    ''' 小数点以下 nDigit 桁に四捨五入 (0 から遠い方へ)。nDigit が負なら整数の桁。
    ''' </summary>
    Public Function RoundCur2(ByVal cValue As Decimal, ByVal nDigit As Short) As Decimal
        RoundCur2 = GW_Round(cValue, nDigit)
    End Function

    Public Function RoundCur(ByVal dValue As Double, ByVal nDigit As Short) As Decimal
        RoundCur = RoundCur2(CDec(dValue), nDigit)
    End Function

    ''' <summary>
    ''' 小数点以下 nDigit 桁に切り上げ (0 から遠い方へ)。
    ''' </summary>
    Public Function RoundUpCur(ByVal dValue As Double, ByVal nDigit As Short) As Decimal
        ' With 1.231 and 2 digits the scale is 100, ceil(123.1) = 124, giving 1.24; -1.231 gives
        ' -1.24. A negative digit count rounds whole places: 1234 with -2 gives 1300.
        Dim cScale As Decimal = CDec(10 ^ nDigit)
        RoundUpCur = Math.Sign(dValue) * Math.Ceiling(Math.Abs(CDec(dValue)) * cScale) / cScale
    End Function

    ''' <summary>
    ''' 小数点以下 nDigit 桁に切り捨て (0 の方へ)。
    ''' </summary>
    Public Function RoundDownCur(ByVal cValue As Decimal, ByVal nDigit As Short) As Decimal
        RoundDownCur = GW_RoundDown(cValue, nDigit)
    End Function

    ''' <summary>
    ''' 有効数字 nDigit 桁の桁位置 (RoundCur の桁数) を返す。
    ''' </summary>
    Private Function EffectDigit(ByVal dValue As Double, ByVal nDigit As Short) As Short
        If dValue = 0 Then Return 0
        ' 1234.5 with 3 digits gives 3 - 1 - 3 = -1, which rounds to tens (1230). 0.012345 with 2
        ' digits gives 2 - 1 + 2 = 3, which gives 0.012. Zero returns 0 because its logarithm is
        ' undefined.
        EffectDigit = CShort(nDigit - 1 - Math.Floor(Math.Log10(Math.Abs(dValue))))
    End Function

    ''' <summary>
    ''' 有効数字 nDigit 桁に四捨五入。
    ''' </summary>
    Public Function Effect(ByVal dValue As Double, ByVal nDigit As Short) As Decimal
        Effect = RoundCur(dValue, EffectDigit(dValue, nDigit))
    End Function

    Public Function EffectUp(ByVal dValue As Double, ByVal nDigit As Short) As Decimal
        EffectUp = RoundUpCur(dValue, EffectDigit(dValue, nDigit))
    End Function

    Public Function EffectDown(ByVal dValue As Double, ByVal nDigit As Short) As Decimal
        EffectDown = RoundDownCur(CDec(dValue), EffectDigit(dValue, nDigit))
    End Function

    ''' <summary>
    ''' 端数 (小数部分) を sDigit 桁に四捨五入して返す。sDigit が数値でなければ桁はそのまま。
    ''' </summary>
    Public Function Fract(ByVal dValue As Double, ByVal sDigit As String) As Decimal
        ' The integer part is truncated toward zero, so the sign is kept: -2.75 gives -0.75.
        Fract = CDec(dValue) - Decimal.Truncate(CDec(dValue))
        If IsNumeric(sDigit) Then Fract = RoundCur2(Fract, CShort(sDigit))
    End Function

    ''' <summary>
    ''' 半角・全角の空白をすべて除く。
    ''' </summary>
    Public Function Atrim(ByVal sValue As String) As String
        ' Removes half-width spaces and full-width spaces (U+3000); tabs and other whitespace
        ' stay.
        Atrim = Replace(Replace(ThatsNull(sValue), " ", ""), "　", "")
    End Function

End Module
