' Backs the price list on formTop with the Cyvirel_Base and Cyvirel_Ind tables through
' gclsDbCyvirel, with every routine running under On Error Resume Next and clearing the error at
' the end. CheckExistCyvirelBase counts the PriceN columns in the base table and sets
' glPriceFieldMax, which M_LoadCyvirelBase then uses when it hides and shows price columns in
' vsgList. Rows whose Code is 14 characters long set the base Index maximum used by
' ML_GetCyvirelBaseIndexMax. M_SetIndexUser and MS_GetIndexUser2Index use that maximum to convert
' between the stored Index and the user-facing IndexUser value.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    'エラーなし
    Private Const cnErrNumNothing As Integer = 0

    '基準単価登録ファイルと連係
    Private Sub M_LoadCyvirelBase(ByVal lKenID As Integer, ByVal lKindID As Integer, ByVal sTikus As String)

        ' A failing step is skipped and the load carries on, so one bad cell does not stop the
        ' remaining rows from loading; the error is reported once at the end.
        On Error Resume Next

        Dim i As Short
        Dim nRec As Integer, nVal As Integer
        Dim sBuf As String
        Dim sChk() As String
        Dim bWoodSelect As Boolean      ' True:森林整備事業V

        Dim row As Integer

        With vsgList
            '前回データクリア
            .BeginUpdate()
            ' Cuts the grid back to its header rows so rows from the previous load never remain.
            .Rows.Count = .Rows.Fixed
            '前回の単価項目列をInvisible
            For i = 1 To glPriceFieldMax
                .Cols("Price" & CStr(i)).Visible = False
            Next
            '今回の単価項目列をVisible??for generalization + price12
            If InStr(sTikus, ";") = 0 Then
                ' With no ";" in sTikus this gives two empty elements, so UBound is 1 and a single
                ' Price column is shown with an empty heading.
                ReDim sChk(1)
            Else
                ' A trailing ";" is counted: "A;B;" splits into three elements (UBound 2) and
                ' shows Price1 "A" and Price2 "B", while "A;B" shows only Price1.
                sChk = Split(sTikus, ";")
            End If
            For i = 1 To UBound(sChk)
                .Item(0, "Price" & CStr(i)) = sChk(i - 1)
                .Cols("Price" & CStr(i)).Visible = True
            Next
            'ｺｰﾄﾞ部分
            .Item(0, "県Code") = "県コード"

            'SQL
            sBuf = ""
            sBuf = sBuf & "SELECT Cyvirel_Base.* "
            sBuf = sBuf & "FROM Cyvirel_Base "
            ' The IDs are Integers, so concatenating them with CStr adds only digits and a minus
            ' sign to the SQL.
            sBuf = sBuf & "WHERE [県ID] = " & CStr(lKenID) & " AND [種別ID] = " & CStr(lKindID) & " "
            sBuf = sBuf & "ORDER BY Cyvirel_Base.[Index], Cyvirel_Base.Code;" ' changed 2014/12/09


            '2015/03/09 file(mdb)方式を廃止
            nRec = .Rows.Fixed
            Using dt As DataTable = gclsDbCyvirel.DataTable(sBuf)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    ' Sizes the grid once to the header rows plus one row per record, so the loop
                    ' below only fills cells.
                    .Rows.Count = .Rows.Fixed + dt.Rows.Count

                    nVal = 1
                    For row = 0 To dt.Rows.Count - 1


                        .Item(nRec, "Code") = ThatsNull(dt.Rows(row).Item("Code"), "")
                        .Item(nRec, "HC") = ThatsNull(dt.Rows(row).Item("HC"), "") '追加HC 2014/02/13
                        .Item(nRec, "HCDisplay") = GetPlantHCNum2Word(.Item(nRec, "HC")) ' added HC 2014/02/14
                        'index
                        If gbStaffMode = False Then
                            ' Outside staff mode Index is the load position (1, 2, 3 …) in Index,
                            ' Code order, not the stored value.
                            .Item(nRec, "Index") = nVal
                        Else
                            .Item(nRec, "Index") = ThatsNull(dt.Rows(row).Item("Index"), "") ' added 2014/12/10
                        End If
                        .Item(nRec, "cName") = ThatsNull(dt.Rows(row).Item("cName"), "")
                        .Item(nRec, "cStand") = ThatsNull(dt.Rows(row).Item("cStand"), "")
                        .Item(nRec, "cUnit") = ThatsNull(dt.Rows(row).Item("cUnit"), "")
                        '■2013/11/28 ゲンカ?
                        For i = 0 To UBound(sChk) - 1
                            ' Only the price columns made visible above are filled: two headings
                            ' fill Price1 and Price2 and leave the rest empty.
                            .Item(nRec, "Price" & CStr(i + 1)) = GS_NumFormat((dt.Rows(row).Item("Price" & CStr(i + 1))))
                        Next
                        .Item(nRec, "県Code") = ThatsNull(dt.Rows(row).Item("県Code"), "")
                        .Item(nRec, "Memo") = GetCyvirelMemo(ThatsNull(dt.Rows(row).Item("Code"), ""))
                        'filter
                        .Rows(nRec).Visible = MB_RowFilter(nRec)
                        'forecolor
                        Call M_RowForeColor(nRec)
                        '森林整備事業？単価管理プログラムBはすべての単価である
                        If bWoodSelect = False Then
                            bWoodSelect = IsWood(ThatsNull(dt.Rows(row).Item("Code"), ""))
                        End If
                        nRec = nRec + 1
                        nVal = nVal + 1
                    Next
                End If
            End Using

            ' Adds one blank row after the data; CheckHCOverlap stops at Rows.Count - 2 so that
            ' this row is never compared.
            .Rows.Count += 1

            Call M_GridRowNumber()
            'don't focus the invisble row
            For nRec = 1 To .Rows.Count - 1
                If .Rows(nRec).Visible = True Then
                    .Row = nRec
                    Exit For
                End If
            Next
            .EndUpdate()
        End With
        If Err.Number <> cnErrNumNothing Then
            ' Only staff mode sees the message box; otherwise the error is cleared silently.
            If gbStaffMode = True Then Call MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelBase")
            Call Err.Clear()
        End If
    End Sub

    '110325 add "Cyvirel_Base" 存在する単価項目があるかどうか
    Public Function CheckExistCyvirelBase() As Boolean

        On Error Resume Next

        Dim i As Integer
        Dim sBuf As String

        sBuf = "SELECT COUNT(Code) FROM Cyvirel_Base;"
        ' An empty table clears the base flag and the field count without reading any columns.
        If gclsDbCyvirel.ExecuteScalarNum(sBuf) = 0 Then
            gbExistCyvirelBase = False
            glBasePriceFieldMax = 0
        Else
            '2015/03/09 file(mdb)方式を廃止
            Using dt As DataTable = gclsDbCyvirel.DataTable("SELECT TOP 1 * FROM Cyvirel_Base;")
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    glBasePriceFieldMax = 0
                    With dt
                        For i = 0 To dt.Columns.Count - 1
                            ' Reads the number after "PRICE" in each column caption and keeps the
                            ' largest; for example, Price1..Price12 gives 12.
                            If UCase(Strings.Left(dt.Columns(i).Caption, 5)) = "PRICE" AndAlso ThatsNullNum(Mid(dt.Columns(i).Caption, 6)) > glBasePriceFieldMax Then
                                glBasePriceFieldMax = ThatsNullNum(Mid(dt.Columns(i).Caption, 6))
                            End If
                        Next i
                    End With
                End If
            End Using
            gbExistCyvirelBase = glBasePriceFieldMax > 0
        End If
        ' The price field count never drops below 10: a base with Price1..Price5 still gives
        ' glPriceFieldMax 10, while Price1..Price12 gives 12.
        If glBasePriceFieldMax <= 10 Then
            glPriceFieldMax = 10
        Else
            glPriceFieldMax = glBasePriceFieldMax
        End If

        If gbExistCyvirelBase = True Then
            With vsgGroup0
                ' Row 8 of vsgGroup0 is shown only when base prices exist and is collapsed to zero
                ' height otherwise.
                .Rows(8).Height = .Rows.DefaultSize

                .Rows(8).Visible = True
            End With
        Else
            With vsgGroup0
                .Rows(8).Height = 0

                .Rows(8).Visible = False
            End With
        End If
        If Err.Number <> cnErrNumNothing Then Call Err.Clear()
    End Function

    '2010/12/24 added
    'Indexユーザー向けの表示変更
    Private Sub M_SetIndexUser()

        On Error Resume Next

        Dim i As Integer
        Dim lIndexUserMax As Integer
        Dim lIndexUser As Integer

        With vsgList
            If .Cols("IndexUser").Visible = True Then
                lIndexUserMax = ML_GetCyvirelBaseIndexMax()

                lIndexUser = .Cols("IndexUser").Index
                For i = .Rows.Fixed To .Rows.Count - 1
                    ' Only non-base rows (Code not 14 characters long) that have an Index are
                    ' converted; for example, base maximum 120 and Index 125 show IndexUser 5.
                    If Not (Len(.Item(i, "Code")) = 14) And Len(.Item(i, "Index")) > 0 Then
                        .Item(i, lIndexUser) = ThatsNullNum(.Item(i, "Index")) - lIndexUserMax
                    End If
                Next i
            End If
        End With

        If Err.Number <> cnErrNumNothing Then Call Err.Clear()
    End Sub

    'Indexユーザー向けの表示変更
    Private Sub MS_GetIndexUser2Index(ByVal lRow As Integer, ByRef sBuf As String)

        On Error Resume Next
        With vsgList
            ' This reverses M_SetIndexUser; with Option Strict Off, "5" + 120 is added as numbers,
            ' so sBuf becomes "125". The old Index is kept in msBeforeEdit before the cell is
            ' overwritten.
            sBuf = sBuf + ML_GetCyvirelBaseIndexMax()
            msBeforeEdit = .Item(lRow, "Index")
            .Item(lRow, "Index") = sBuf
        End With

        If Err.Number <> cnErrNumNothing Then Call Err.Clear()
    End Sub

    '基本単価でのIndexの最大値を取得する
    Private Function ML_GetCyvirelBaseIndexMax() As Integer
        On Error Resume Next

        Dim i As Integer
        Dim lIndexUserMax As Integer
        Dim clipBuf As C1.Win.C1FlexGrid.CellRange
        Dim sBuf As String
        Dim varbufCode() As String
        Dim varbufIndex() As String

        With vsgList
            ' With no data rows the result stays 0, so user Index values are shown unchanged.
            If .Rows.Count > .Rows.Fixed Then
                '基本単価のコードを取得
                clipBuf = .GetCellRange(.Rows.Fixed, .Cols("Code").Index, .Rows.Count - 1, .Cols("Code").Index)
                ' Clip gives one value per row, separated by carriage returns, so the Code and
                ' Index arrays stay aligned by position.
                sBuf = clipBuf.Clip
                varbufCode = Split(sBuf, vbCr)
                '基本単価のIndexを取得
                clipBuf = .GetCellRange(.Rows.Fixed, .Cols("Index").Index, .Rows.Count - 1, .Cols("Index").Index)
                sBuf = clipBuf.Clip
                varbufIndex = Split(sBuf, vbCr)

                '基本単価コードの最大Indexを検索
                For i = 0 To UBound(varbufCode)
                    ' Only base codes (14 characters) count towards the maximum.
                    If Len(varbufCode(i)) = 14 Then
                        If CInt(varbufIndex(i)) > lIndexUserMax Then
                            lIndexUserMax = varbufIndex(i)
                        End If
                    End If
                Next
            End If
        End With

        ML_GetCyvirelBaseIndexMax = lIndexUserMax

        If Err.Number <> cnErrNumNothing Then Call Err.Clear()
    End Function

    '================= 2010/12/20 added =======================================
    '森林整備事業
    ' 入力
    '       sCode : Selected Category Code
    ' 戻り値
    '  True:森林整備事業のコード
    '  False :その他のコード
    Private Function IsWood(ByVal sCode As String) As Boolean

        On Error Resume Next

        If geOyaType = genmOyaType.geMit Then
            '1405~1425049の範囲が「森林整備供給」
            If (sCode >= "1405" And sCode <= "142503" Or sCode >= "142504" And sCode <= "1425049") Then
                IsWood = True
            Else
                IsWood = False
            End If
        Else
            IsWood = False
        End If

        If Err.Number <> cnErrNumNothing Then Call Err.Clear()
    End Function

    '////////////////////////////////////////////////////////////////////////////////
    '　   '100707
    '   工事費用の単価項目数を返す
    '   設計名　：   GetPriceCount
    '   機能　　：   工事費用の単価項目数を返す
    '   引数(IN):    無し
    '   戻り値　：   工事費用の単価項目数
    '   作成日　：   2010.01.12

    Private Function GetPriceCount() As Integer
        On Error Resume Next
        Dim sPriceTitle() As String
        If geKind = genmKind.geKindKen Then
            With vsgGroup3
                sPriceTitle = Split(.Item(.Row, 2), ";")
                ' Uses the same trailing-";" count as M_LoadCyvirelBase: "A;B;" gives 2.
                GetPriceCount = UBound(sPriceTitle)
            End With
        Else
            ' Kinds other than geKindKen always use 10 price items.
            GetPriceCount = 10
        End If
    End Function

    Public Function CheckHCOverlap(ByVal sMyCode As String, ByVal sMyHCNum As String) As Boolean
        'area同じcodeで、HCが重複しないもめ
        On Error Resume Next

        Dim i As Integer
        CheckHCOverlap = False
        With vsgList
            ' Checks every data row except the trailing blank one for a different Code with the
            ' same HC; the first match returns True.
            For i = .Rows.Fixed To .Rows.Count - 2
                If .Item(i, "Code") <> sMyCode And .Item(i, "HC") = sMyHCNum Then
                    CheckHCOverlap = True
                    Exit For
                End If
            Next i
        End With

        If Err.Number <> cnErrNumNothing Then Call Err.Clear()
    End Function
    Private Sub GetNewUserCodeRange(ByRef sStartCode As String, ByRef sEndCode As String) '040630プロジェクト
        On Error Resume Next

        ' Decimal is used because these 10-digit codes exceed the Integer range.
        Dim lStartNo As Decimal
        Dim lEndNo As Decimal
        Dim sBuf As String

        sBuf = "SELECT MAX(EndCode) FROM Cyvirel_Ind WHERE EndCode>='9890000000' AND EndCode<'9900000000'"

        '2015/03/09 file(mdb)方式を廃止
        Using dt As DataTable = gclsDbCyvirel.DataTable(sBuf)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                lStartNo = ThatsNullNum(dt.Rows(0)(0))
            Else
                lStartNo = 9890000000D
            End If
        End Using
        ' An empty table or a NULL maximum both start the range at 9890000000.
        If lStartNo = 0 Then lStartNo = 9890000000D

        ' The new range is 1000 codes wide starting at the current maximum: a maximum of
        ' 9890002000 gives 9890002000 to 9890003000.
        lEndNo = lStartNo + 1000

        sStartCode = ThatsNull(lStartNo, "")
        sEndCode = ThatsNull(lEndNo, "")

    End Sub
End Class
