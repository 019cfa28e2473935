' Computes a composite unit price (ValPrice1) for every row of each Val### table from its
' breakdown lines, or clears those prices. GetTableNames fills msTableName and msTableNameS, and
' each per-table array is indexed by the same position, with grid row = position + 1. The
' calculate button clears all prices and then runs passes over the tables that are not finished.
' For each one it loads the unpriced rows and their priced breakdown lines, and CalcTable hands
' each row to CalcVal, which sums the lines, applies percentage surcharges, writes the price and
' memoizes it in msValSum. Lines pointing into another table that is still unfinished are counted
' as pending, and passes repeat until the pending total stops changing.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

Friend Class dlgCalcPrice
	Inherits System.Windows.Forms.Form

    Private msRecalcCode(,) As String
    Private msNoPriceCode() As String
    ''' <summary>
    ''' Table names in calculation order. A table earlier in this order has its prices written
    ''' before later tables build their queries in the same pass.
    ''' </summary>
    Private msTableName() As String
    ''' <summary>
    ''' Display name per table from the index table, shown in grid column 0. Falls back to 基礎情報 when
    ''' the index has no entry for the table.
    ''' </summary>
    Private msTableNameS() As String
    ''' <summary>
    ''' Sum, within one pass, of mlReCalcCnt over tables not yet finished. cmdCalc_Click stops
    ''' passing when it equals mlReCalcCntTotalBak, the previous pass's sum.
    ''' </summary>
    Private mlReCalcCntTotal As Integer
    Private mlReCalcCntTotalBak As Integer
    ''' <summary>
    ''' Per-table state: -1 means not yet run, -2 means finished and skipped by later passes, and
    ''' any other value is the pending count from the table's last pass.
    ''' </summary>
    Private mlReCalcCntBak() As Integer
    Private msReCalcValCode() As String
    ''' <summary>
    ''' Per table, the number of rows in the current pass that stopped on a breakdown line linked to
    ''' another table that is not finished.
    ''' </summary>
    Private mlReCalcCnt() As Integer
    ''' <summary>
    ''' Pipe-separated three-character prefixes of the tables a table waits on. msReCalcTargetValS
    ''' holds the matching display names, comma-separated, shown in grid column 2.
    ''' </summary>
    Private msReCalcTargetVal() As String
    Private msReCalcTargetValS() As String
    ''' <summary>
    ''' Memo for the table being calculated: row 0 holds a code and row 1 its computed price, or ""
    ''' when the code cannot be priced. Column 0 stays empty from the ReDim.
    ''' </summary>
    Private msValSum(,) As String
    ''' <summary>
    ''' Counts nested CalcVal calls since the last top-level call; it is reset only when a call has
    ''' an empty parent code. Above 32 the row is treated as unpriceable.
    ''' </summary>
    Private mlValLevel As Integer
    ''' <summary>
    ''' Runs the full calculation, showing per-table status in gridVal, and finishes by flagging the
    ''' data as needing a save.
    ''' </summary>
    Private Sub cmdCalc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalc.Click

        ' A failing statement is skipped and execution continues with the next one. A failed query
        ' therefore leaves its DataTable variable unchanged instead of stopping the run.
        On Error Resume Next

        Dim bFlg As Boolean
        Dim bTableFlg As Boolean
        Dim lTableCnt As Integer
        Dim i As Integer
        Dim sDBPath As String
        Dim sSQL As String
        Dim sTableName As String
        Dim dtVal As DataTable
        Dim sValTable As String
        Dim dtVals As DataTable
        Dim j As Integer
        Dim sSql2(7) As String
        Dim avVal() As Object

        sDBPath = gsAppPath & "File\" & gsMdbDir & "\"

        ' The price queries attach LpCyvirel.mdb by this path, so nothing is computed unless the file
        ' is there.
        If File.Exists(sDBPath & "LpCyvirel.mdb") = False Then
            Select Case geOyaType
                Case genmOyaType.geMit
                    MsgBox("データベースが見つかりません。" & vbCrLf & vbCrLf & "見積ランドをインストールしたフォルダにコピーして実行してください。" & vbCrLf & "例）「C:\VelmeMex\Land" & gnOyaYear & "\」にコピーして実行します。", MsgBoxStyle.OkOnly, "確認メッセージ")
                Case genmOyaType.geDob
                    MsgBox("データベースが見つかりません。" & vbCrLf & vbCrLf & "ランド" & gnOyaYear & "をインストールしたフォルダにコピーして実行してください。" & vbCrLf & "例）「C:\VelmeMex\Land" & gnOyaYear & "D\」にコピーして実行します。", MsgBoxStyle.OkOnly, "確認メッセージ")
            End Select
            Exit Sub
        End If

        ' CalcTable calls Application.DoEvents, so the buttons are disabled to keep clicks from
        ' re-entering this method or closing the dialog mid-run.
        Cursor.Current = Cursors.WaitCursor
        cmdCalc.Enabled = False
        cmdDel.Enabled = False
        cmdClose.Enabled = False

        ' Must run before the ReDims below, which size every per-table array from msTableName.
        Call GetTableNames()

        ReDim mlReCalcCnt(UBound(msTableName))
        ReDim mlReCalcCntBak(UBound(msTableName))
        ReDim msReCalcTargetVal(UBound(msTableName))
        ReDim msReCalcTargetValS(UBound(msTableName))
        ReDim msReCalcValCode(0)
        ReDim avVal(UBound(msTableName))

        ' Starting at -1 makes every table pass the "> -2" test in the first pass.
        For i = 0 To UBound(msTableName)
            mlReCalcCntBak(i) = -1
        Next

        bFlg = True
        ' Adds one grid row per table and sets every ValPrice1 to Null. All rows are then
        ' recalculated, because the row query below selects only null prices. "WHERE 1" matches
        ' every row.
        With gridVal
            .Rows.Count = .Rows.Fixed
            For i = 0 To UBound(msTableName)
                .AddItem(msTableNameS(i))
                Call gclsDbVal.Execute("UPDATE " & msTableName(i) & " SET ValPrice1 = Null WHERE 1;")
            Next
            If .Rows.Count > 1 Then
                .Row = .Rows.Fixed
            End If
        End With

        j = 0
        ' Each iteration is one pass over all unfinished tables. Prices written in one pass become
        ' visible to the joins of later tables and later passes.
        While (bFlg = True)

            For lTableCnt = 0 To UBound(msTableName)
                sValTable = msTableName(lTableCnt)
                If mlReCalcCntBak(lTableCnt) > -2 Then
                    mlReCalcCnt(lTableCnt) = 0
                    gridVal.ShowCell(lTableCnt + 1, 1)
                    gridVal.Item(lTableCnt + 1, 1) = "計算準備中..."
                    gridVal.Refresh()
                    Label1.Text = sValTable
                    Label1.Refresh()

                    ' PackageStandardPrice is optional. When it is absent a constant 0 column with
                    ' the same name is selected, so CalcVal can read it for every table.
                    If gclsDbVal.IsExistDbField(sValTable, "PackageStandardPrice") Then
                        ' ORDER BY Code is required: CalcVal locates rows with a square-root-step
                        ' jump search that assumes ascending Code.
                        sSQL = "SELECT Special, Code, vName, vStand, vQuite, Zappi, ValPrice1, ReCode, PackageStandardPrice FROM " & sValTable & " AS Val WHERE ISNULL(ValPrice1) ORDER BY Code;"
                    Else
                        sSQL = "SELECT Special, Code, vName, vStand, vQuite, Zappi, ValPrice1, ReCode, 0 AS PackageStandardPrice FROM " & sValTable & " AS Val WHERE ISNULL(ValPrice1) ORDER BY Code;"
                    End If
                    dtVal = gclsDbVal.DataTable(sSQL)

                    ' Breakdown lines live in the table named with an "s" suffix. Codes longer
                    ' than 14 characters refer to an entry in another Val table, and their first
                    ' three characters name that table.
                    sSQL = "SELECT LEFT(Code,3) AS CodeA FROM " & sValTable & "s WHERE Len(Code) > 14 GROUP BY LEFT(Code,3);"
                    dtVals = gclsDbVal.DataTable(sSQL)
                    If dtVals IsNot Nothing Then
                        If dtVals.Rows.Count = 0 Then
                            ' No linked codes, so one pass settles this table and it is marked
                            ' finished below whatever its count.
                            bTableFlg = True
                            ' 代価なしの場合の内訳取得


                            sSQL = "SELECT Vals.ValCode, Vals.Zappi, Vals.ID, Vals.Code, Vals.Quantity, Cyvirel.Price1, " + _
                                    "Vals.Quantity, Cyvirel.Price1 "

                            ' An INNER JOIN, so breakdown lines whose Code is not in Cyvirel are
                            ' left out of dtVals.
                            sSQL = sSQL & "FROM [" & gsAppPath & "File\" & gsMdbDir & "\LpCyvirel.mdb;PWD=DB_PASSWORD_PLACEHOLDER].Cyvirel AS Cyvirel INNER JOIN " & sValTable & "s AS Vals ON Cyvirel.Code = Vals.Code "
                            ' Ordering by ValCode keeps each row's lines contiguous, which the
                            ' collection loop in CalcVal depends on.
                            sSQL = sSQL & "ORDER BY Vals.ValCode,Vals.ID"

                            dtVals = gclsDbVal.DataTable(sSQL)

                        Else
                            bTableFlg = False
                            ' The query is assembled from eight pieces at the join below. Pieces
                            ' 1, 3, 4 and 6 grow once per price source, so the IIf chain, its
                            ' closing parentheses and the join list stay balanced.
                            sSql2(0) = "SELECT " & sValTable & "s.ValCode, " & sValTable & "s.Zappi, " & sValTable & "s.ID, " & sValTable & "s.Code, " & sValTable & "s.Quantity"

                            sSql2(1) = ""
                            sSql2(2) = ",NULL"
                            sSql2(3) = " AS Price1, " & sValTable & "s.Quantity,Price1 FROM " & sValTable & " AS ValParent RIGHT JOIN ("
                            sSql2(4) = " " & sValTable & "s "
                            ' RIGHT JOIN to the parent table with ISNULL(ValParent.ValPrice1)
                            ' keeps only lines whose parent row is still unpriced. GROUP BY merges
                            ' rows duplicated by the joins.
                            sSql2(5) = " ) ON ValParent.Code = " & sValTable & "s.ValCode WHERE ISNULL(ValParent.ValPrice1) GROUP BY " & sValTable & "s.ValCode, " & sValTable & "s.Zappi, " & sValTable & "s.ID, " & sValTable & "s.Code, " & sValTable & "s.Quantity"

                            sSql2(6) = ""

                            sSql2(7) = " ORDER BY " & sValTable & "s.ValCode, " & sValTable & "s.ID;"

                            For i = 0 To dtVals.Rows.Count - 1
                                sTableName = "Val" & dtVals.Rows(i).Item("CodeA")
                                If gclsDbVal.IsExistTable(sTableName) Then
                                    ' Each linked sheet adds ", IIf(IsNull(X)=0, X" here and a
                                    ' closing ")" to piece 3, and ",NULL" in piece 2 is the last
                                    ' fallback. Price1 is thus the first non-null of the linked
                                    ' sheets' ValPrice1, then Cyvirel.Price1, then Woody.Price1.
                                    sSql2(1) = sSql2(1) & ", IIf(IsNull(" & sTableName & ".ValPrice1)=0," & sTableName & ".ValPrice1"
                                    sSql2(3) = ")" & sSql2(3)
                                    ' Each new LEFT JOIN wraps the previous join expression in
                                    ' parentheses, as Jet/Access SQL requires when more than one
                                    ' join is chained.
                                    sSql2(4) = "(" & sSql2(4) & " LEFT JOIN " & sTableName & " ON " & sValTable & "s.Code = " & sTableName & ".Code)"
                                    ' Every price column used in the select is also added to GROUP
                                    ' BY, since the statement is an aggregate query.
                                    sSql2(6) = sSql2(6) & "," & sTableName & ".ValPrice1"
                                End If
                            Next
                            sSql2(1) = sSql2(1) & ", IIf(IsNull(Cyvirel.Price1)=0,Cyvirel.Price1"
                            sSql2(3) = ")" & sSql2(3)
                            sSql2(4) = "(" & sSql2(4) & " LEFT JOIN [" & gsAppPath & "File\" & gsMdbDir & "\LpCyvirel.mdb;PWD=DB_PASSWORD_PLACEHOLDER].Cyvirel ON " & sValTable & "s.Code = Cyvirel.Code)"
                            sSql2(6) = sSql2(6) & ",Cyvirel.Price1"

                            sSql2(1) = sSql2(1) & ", IIf(IsNull(Woody.Price1)=0,Woody.Price1"
                            sSql2(3) = ")" & sSql2(3)
                            sSql2(4) = "(" & sSql2(4) & " LEFT JOIN [" & gsAppPath & "File\" & gsMdbDir & "\LpCyvirel.mdb;PWD=DB_PASSWORD_PLACEHOLDER].Woody ON " & sValTable & "s.Code = Woody.Code)"
                            sSql2(6) = sSql2(6) & ",Woody.Price1"


                            sSQL = sSql2(0) & sSql2(1) & sSql2(2) & sSql2(3) & sSql2(4) & sSql2(5) & sSql2(6) & sSql2(7)
                            dtVals = gclsDbVal.DataTable(sSQL)

                        End If
                    End If

                    ' Both tables are needed. If either query failed, the table is not calculated
                    ' and mlReCalcCnt stays 0, so it is marked finished just below.
                    If dtVal IsNot Nothing And dtVals IsNot Nothing Then

                        Call CalcTable(dtVal, dtVals, lTableCnt, sValTable)
                        dtVal.Dispose()
                        dtVals.Dispose()
                        dtVal = Nothing
                        dtVals = Nothing
                    End If

                    ' A table finishes when nothing in it waited on another unfinished table, or
                    ' when it has no links. Otherwise its count is kept and it runs again next
                    ' pass.
                    If mlReCalcCnt(lTableCnt) = 0 Or bTableFlg = True Then
                        mlReCalcCntBak(lTableCnt) = -2
                        gridVal.Item(lTableCnt + 1, 1) = "計算終了"
                        Call SetGridBackColor(gridVal, lTableCnt + 1, 1, System.Drawing.Color.Lime)
                    Else
                        mlReCalcCntBak(lTableCnt) = mlReCalcCnt(lTableCnt)
                        gridVal.Item(lTableCnt + 1, 1) = "再計算"

                    End If

                    If mlReCalcCntBak(lTableCnt) > -2 Then
                        ' Column 3 shows the pending count, or 0 once finished.
                        gridVal.Item(lTableCnt + 1, 3) = mlReCalcCntBak(lTableCnt)
                    Else
                        gridVal.Item(lTableCnt + 1, 3) = "0"
                    End If
                End If
            Next lTableCnt

            bFlg = True
            mlReCalcCntTotal = 0
            With gridVal
                ' Only unfinished tables add to the total. For example, if the first pass ends
                ' with every table at -2, the total is 0. That equals the starting 0 of
                ' mlReCalcCntTotalBak, and the loop stops.
                For i = 0 To UBound(mlReCalcCntBak)
                    If mlReCalcCntBak(i) > -2 Then
                        mlReCalcCntTotal = mlReCalcCntTotal + mlReCalcCnt(i)
                    End If
                Next
                If .Rows.Count > 1 Then
                    .Row = .Rows.Fixed
                End If
            End With
            ' Stops when a pass leaves the pending total unchanged. For example, totals 5 then 5
            ' end the loop, while 5 then 3 run another pass.
            If mlReCalcCntTotal = mlReCalcCntTotalBak Then
                bFlg = False
            Else
                mlReCalcCntTotalBak = mlReCalcCntTotal
            End If

            j = j + 1
        End While

        ' Every row is shown as finished after the loop, including tables that still had pending
        ' lines.
        With gridVal
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, 1) = "計算終了"
                Call SetGridBackColor(gridVal, i, 1, System.Drawing.Color.Lime)
            Next
        End With

        ' Marks the data as changed and refreshes the main list so the new prices appear there.
        gbNeedSave = True
        frmMain.RefreshValList()
        MsgBox("複合単価の計算が終了しました", MsgBoxStyle.OkOnly, "確認メッセージ")

        cmdCalc.Enabled = True
        cmdDel.Enabled = True
        cmdClose.Enabled = True
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds msTableName with the four fixed tables first, in fixed order, then every other table
    ''' named VAL plus three digits (compared uppercased) that has at least one Code. Display names
    ''' come from the index table.
    ''' </summary>
    Private Sub GetTableNames()
        Dim i As Integer
        Dim lTableCnt As Integer
        Dim ValIndex As String

        On Error Resume Next

        ReDim msTableName(3)
        msTableName(0) = "Val150"
        msTableName(1) = "Val190"
        msTableName(2) = "Val810"
        msTableName(3) = "Val800"
        lTableCnt = 4

        Dim sAllTableNameBak() As String = gclsDbVal.GetDbTableNames

        For i = 0 To sAllTableNameBak.Length - 1
            Select Case sAllTableNameBak(i).ToUpper
                Case "VAL150", "VAL190", "VAL810", "VAL800" '取得対象外
                Case Else
                    ' In Like, "#" matches one digit, so names such as "VAL123" qualify and
                    ' "VAL12A" does not.
                    If sAllTableNameBak(i).ToUpper Like "VAL###" Then
                        If gclsDbVal.ExecuteScalarNum("SELECT COUNT([Code]) AS ValCount FROM " & sAllTableNameBak(i) & ";") > 0 Then
                            ' Grows the array by one slot per accepted table, keeping the four
                            ' fixed names.
                            If UBound(msTableName) < lTableCnt Then
                                ReDim Preserve msTableName(lTableCnt)
                            End If
                            msTableName(lTableCnt) = sAllTableNameBak(i)
                            lTableCnt = lTableCnt + 1
                        End If
                    End If
            End Select
        Next

        ReDim msTableNameS(UBound(msTableName))

        ' The index table depends on geOyaType: Val_Ind for geMit, Val_IndD otherwise.
        Select Case geOyaType
            Case genmOyaType.geMit
                ValIndex = "Val_Ind"
            Case Else
                ValIndex = "Val_IndD"
        End Select

        ' If the index query fails or is empty, no display name is set and the grid shows blank
        ' item names.
        Using drs As DataTable = gclsDbVal.DataTable("SELECT Code,Index FROM " & ValIndex)
            If drs IsNot Nothing AndAlso 0 < drs.Rows.Count Then
                For lTableCnt = 0 To UBound(msTableName)
                    ' Matches on the table's last three characters; for example "Val190" looks up
                    ' Code '190'.
                    Dim rs() As DataRow = drs.Select("Code = '" & Strings.Right(msTableName(lTableCnt), 3) & "'")
                    If rs IsNot Nothing AndAlso 0 < rs.Length Then
                        msTableNameS(lTableCnt) = ThatsNull(rs(0).Item("Index"))
                    Else
                        msTableNameS(lTableCnt) = "基礎情報"
                    End If
                Next
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Calls CalcVal for each row of dtVal as a top-level row and shows the percentage done in the
    ''' table's status cell. msValSum is reset here, so the memo covers one table in one pass.
    ''' </summary>
    Private Function CalcTable(ByRef dtVal As DataTable, ByRef dtVals As DataTable, ByRef lTableCnt As Integer, ByVal sTableName As String) As Boolean
        Dim bFlg As Boolean
        Dim lRowCnt As Integer
        Dim lLoopEndCode As Integer
        Dim i As Integer
        Dim lOldPercent As Integer
        Dim lNewPercent As Integer

        On Error Resume Next

        ReDim msRecalcCode(2, 0)
        ReDim msNoPriceCode(0)
        ReDim msValSum(1, 0)       '集計した代価の金額を保持

        With dtVal
            If dtVal.Rows.Count = 0 Then
                ' A row count of 0 uses 1 as the divisor so the percentage can never divide by
                ' zero.
                lLoopEndCode = 1
            Else
                lLoopEndCode = dtVal.Rows.Count
            End If
            lOldPercent = 0
            i = 1
            For lRowCnt = 0 To dtVal.Rows.Count - 1
                ' Redraws only when the whole percentage changes. With 200 rows, row 1 gives
                ' Int(0.5) = 0 and no redraw; row 2 gives 1%.
                lNewPercent = Int(i / lLoopEndCode * 100)
                If lOldPercent <> lNewPercent Then
                    gridVal.Item(lTableCnt + 1, 1) = CStr(lNewPercent) & "%"
                    gridVal.Refresh()
                    ' Lets the form repaint and process input during the long loop. This is why
                    ' the calling handlers disable their buttons first.
                    Application.DoEvents()
                    lOldPercent = lNewPercent
                End If
                ' An empty parent code marks a top-level call, which resets mlValLevel.
                Call CalcVal(dtVal, dtVals, lTableCnt, "", .Rows(lRowCnt).Item("Code"), sTableName)
                i = i + 1
            Next
        End With

        Return bFlg
    End Function

    ''' <summary>
    ''' Prices one row of dtVal, identified by sTargetCode. It collects the row's breakdown lines
    ''' from dtVals, resolves zero-priced lines that point into the same table by recursion, applies
    ''' surcharges, and writes the result. It returns the written price, or 0 when nothing was
    ''' written.
    ''' </summary>
    Private Function CalcVal(ByRef dtVal As DataTable, ByRef dtVals As DataTable, ByRef lTableCnt As Integer, ByRef sParentCode As String, ByRef sTargetCode As String, ByVal sTableName As String) As Decimal
        Dim bFlg As Boolean
        Dim j As Integer
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer
        Dim lValRow As Integer
        Dim lRowCnt As Integer
        Dim uVals(40) As typeVals
        Dim alKomokuNo(20) As Integer
        Dim acValZappi(20) As Decimal
        Dim acZappiSum(20) As Decimal
        Dim asZappiName(20) As String
        Dim lCnt As Integer
        Dim sValCode As String
        Dim sSplit() As String
        Dim sSplit2() As String
        Dim lTableNum As Integer
        Dim lFlg As Integer
        Dim adSum As Decimal
        Dim cuValPrice As Decimal
        Dim cuBukkenSum As Integer
        Dim aSum(1) As Decimal
        Dim cuTargetSum As Decimal

        On Error Resume Next

        ReDim alKomokuNo(20)
        ReDim acValZappi(20)
        ReDim aSum(1)
        ReDim asZappiName(20)

        sValCode = ""

        If Len(sParentCode) <> 0 Then
            mlValLevel = mlValLevel + 1
        Else
            mlValLevel = 0
        End If

        ' Jump search over dtVal, which is sorted by Code. With 100 rows the step is 10: the first
        ' block start whose Code exceeds the target, say row 40, is backed up to row 30, and rows
        ' from 30 are then scanned for an exact match.
        If Len(sTargetCode) > 0 Then
            CalcVal = 0
            For lValRow = 0 To dtVal.Rows.Count - 1 Step CInt(dtVal.Rows.Count ^ 0.5)
                If dtVal.Rows(lValRow).Item("Code") > sTargetCode Then
                    If lValRow > 0 Then
                        lValRow = CInt(lValRow - (dtVal.Rows.Count ^ 0.5))
                    End If
                    Exit For
                End If
            Next
            ' If no block start exceeded the target, the loop ends one step past the end, for
            ' example at 100. Stepping back to 90 lets the linear scan cover the last block.
            If lValRow > dtVal.Rows.Count - 1 Then lValRow = lValRow - CInt(dtVal.Rows.Count ^ 0.5)
            For lValRow = lValRow To dtVal.Rows.Count - 1
                If dtVal.Rows(lValRow).Item("Code") = sTargetCode Then
                    Exit For
                End If
            Next
            ' When the target code is not in dtVal, the same search is repeated for the parent
            ' code. If neither is found the function returns 0 without writing anything.
            If lValRow > dtVal.Rows.Count - 1 Then
                For lValRow = 0 To dtVal.Rows.Count - 1 Step CInt(dtVal.Rows.Count ^ 0.5)
                    If dtVal.Rows(lValRow).Item("Code") > sParentCode Then
                        If lValRow > 0 Then
                            lValRow = CInt(lValRow - (dtVal.Rows.Count ^ 0.5))
                        End If
                        Exit For
                    End If
                Next
                If lValRow > dtVal.Rows.Count - 1 Then lValRow = lValRow - CInt(dtVal.Rows.Count ^ 0.5)
                For lValRow = lValRow To dtVal.Rows.Count - 1
                    If dtVal.Rows(lValRow).Item("Code") = sParentCode Then
                        Exit For
                    End If
                Next
                If lValRow > dtVal.Rows.Count - 1 Then
                    Exit Function
                End If
            End If
        End If

        With dtVal
            ' lFlg 2 means the row cannot be priced here: it has a special price, a package
            ' standard price, or the nesting count is above 32. lFlg -1 means it already has a
            ' price and is neither written nor memoized.
            If Len(ThatsNull(.Rows(lValRow).Item("Special"))) > 0 Then
                '特殊単価
                lFlg = 2
            ElseIf ThatsNullNum(.Rows(lValRow).Item("PackageStandardPrice")) <> 0 Then
                lFlg = 2
            ElseIf mlValLevel > 32 Then
                lFlg = 2
            ElseIf ThatsNullNum(.Rows(lValRow).Item("ValPrice1")) <> 0 Then
                lFlg = -1
            Else
                ' When ReCode is set, the breakdown is taken from the row named by ReCode. The
                ' price is still written to this row's own Code.
                If Len(ThatsNull(.Rows(lValRow).Item("ReCode"))) = 0 Then
                    sValCode = CStr(.Rows(lValRow).Item("Code"))
                Else
                    sValCode = ThatsNull(.Rows(lValRow).Item("ReCode"))
                End If

                Array.Clear(acValZappi, 0, acValZappi.Length)
                sSplit = Nothing
                ' Zappi is a comma list of percentage rates. Entries 0 to 9 belong to fixed item
                ' codes, where entry j maps to the ten-digit code j+3: j=0 gives "0000000003" and
                ' j=8 gives "0000000011". Entries from 10 on are "rate;code" pairs naming extra
                ' items. Only slots 0 to 20 exist.
                sSplit = Split(ThatsNull(.Rows(lValRow).Item("Zappi")), ",")

                For j = 0 To UBound(sSplit)
                    If j < 10 Then
                        acValZappi(j) = ThatsNullNum(sSplit(j))
                        asZappiName(j) = VB6.Format(j + 3, New String("0", 10))
                        cuBukkenSum = j
                    Else        '課された単価
                        sSplit2 = Nothing
                        sSplit2 = Split(sSplit(j), ";")
                        If UBound(sSplit2) = 1 Then
                            acValZappi(j) = ThatsNullNum(sSplit2(0))
                            asZappiName(j) = sSplit2(1)
                        End If
                        cuBukkenSum = j
                    End If
                Next

                With dtVals

                    ' The same jump search as above, run on dtVals by ValCode. This block start
                    ' uses ">=" so the following scan can stop on the first line of the breakdown.
                    For lRowCnt = 0 To dtVals.Rows.Count - 1 Step CInt(dtVals.Rows.Count ^ 0.5)
                        If dtVals.Rows(lRowCnt).Item("ValCode") >= sValCode Then
                            If lRowCnt > 0 Then
                                lRowCnt = CInt(lRowCnt - (dtVals.Rows.Count ^ 0.5))
                            End If
                            Exit For
                        End If
                    Next
                    If lRowCnt > dtVals.Rows.Count - 1 Then lRowCnt = lRowCnt - CInt(dtVals.Rows.Count ^ 0.5)
                    For lRowCnt = lRowCnt To dtVals.Rows.Count - 1
                        If dtVals.Rows(lRowCnt).Item("ValCode") = sValCode Then
                            Exit For
                        End If
                    Next

                    m = 0
                    Array.Clear(uVals, 0, uVals.Length)
                    ' Copies the contiguous lines of this breakdown into uVals, which has 41
                    ' slots. If no line matched, the scan ended past the last row and m stays 0.
                    For i = lRowCnt To dtVals.Rows.Count - 1
                        If dtVals.Rows(i).Item("ValCode") = sValCode Then
                            uVals(m).sCode = CStr(dtVals.Rows(i).Item("Code"))
                            uVals(m).sZappi = ThatsNull(dtVals.Rows(i).Item("Zappi"))
                            uVals(m).cuQuantity = ThatsNullNum(dtVals.Rows(i).Item("Quantity"))
                            uVals(m).cuPrice = ThatsNullNum(dtVals.Rows(i).Item("Price1"))
                            ' The line amount is truncated to a whole number; for example 2.5 ×
                            ' 1001 = 2502.5 gives 2502.
                            uVals(m).cuSum = Int(uVals(m).cuQuantity * uVals(m).cuPrice)
                            uVals(m).lRecalcFlg = 0
                            m = m + 1
                        Else
                            Exit For
                        End If
                    Next

                    bFlg = False
                    lFlg = 0
                    adSum = 0
                    aSum(0) = 0
                    aSum(1) = 0
                    Array.Clear(alKomokuNo, 0, alKomokuNo.Length)
                    For i = 0 To m - 1
                        ' First pass over the lines: a zero-amount line whose code is longer than
                        ' 14 characters and starts with this table's number is priced from the
                        ' memo. On a miss it is priced by a recursive CalcVal with this row's Code
                        ' as parent. A memo entry of "" counts as 0, and a price of 0 leaves the
                        ' line unchanged.
                        If uVals(i).cuSum = 0 AndAlso uVals(i).sCode > "0000002000" Then
                            '単価０かつ内訳のときの処理
                            If Len(uVals(i).sCode) > 14 Then
                                If Strings.Left(uVals(i).sCode, 3) = Strings.Right(msTableName(lTableCnt), 3) Then
                                    For j = 0 To UBound(msValSum, 2)
                                        If msValSum(0, j) = uVals(i).sCode Then
                                            Exit For
                                        End If
                                    Next
                                    cuValPrice = 0
                                    If j > UBound(msValSum, 2) Then
                                        cuValPrice = CalcVal(dtVal, dtVals, lTableCnt, dtVal.Rows(lValRow).Item("Code"), uVals(i).sCode, sTableName)
                                    ElseIf Len(msValSum(1, j)) > 0 Then
                                        cuValPrice = ThatsNullNum(msValSum(1, j))
                                    Else
                                        cuValPrice = 0
                                    End If
                                    If cuValPrice > 0 Then
                                        uVals(i).cuPrice = cuValPrice
                                        uVals(i).cuSum = Int(uVals(i).cuQuantity * uVals(i).cuPrice)
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Second pass: the first line still at zero with a code above "0000002000"
                    ' stops the row. lFlg becomes 2 for a same-table link, 3 for a link into
                    ' another table and 4 for a code of 14 characters or fewer. With 3 or 4
                    ' nothing is written or memoized, so the row stays null and is queried again
                    ' next pass.
                    For i = 0 To m - 1
                        If uVals(i).cuSum = 0 AndAlso uVals(i).sCode > "0000002000" Then
                            '単価０かつ内訳のときの処理
                            If Len(uVals(i).sCode) > 14 Then
                                If Strings.Left(uVals(i).sCode, 3) = Strings.Right(msTableName(lTableCnt), 3) Then
                                    lFlg = 2
                                Else
                                    lFlg = 3
                                    lTableNum = GetTableNum(uVals(i).sCode)
                                    If lTableNum > -1 Then
                                        ' A line counts as pending only while its table is
                                        ' unfinished. Links into a finished table that still give
                                        ' zero do not keep this table running.
                                        If mlReCalcCntBak(lTableNum) <> -2 Then
                                            mlReCalcCnt(lTableCnt) = mlReCalcCnt(lTableCnt) + 1
                                            ' Each linked table's prefix and display name are
                                            ' added to this table's lists only once.
                                            If InStr(UCase(msReCalcTargetVal(lTableCnt)), Strings.Left(uVals(i).sCode, 3)) = 0 Then
                                                msReCalcTargetVal(lTableCnt) = msReCalcTargetVal(lTableCnt) & Strings.Left(uVals(i).sCode, 3) & "|"
                                                msReCalcTargetValS(lTableCnt) = msReCalcTargetValS(lTableCnt) & msTableNameS(GetTableNum(uVals(i).sCode)) & ","
                                                gridVal.Item(lTableCnt + 1, 2) = msReCalcTargetValS(lTableCnt)

                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                lFlg = 4
                            End If
                            Exit For
                        Else
                            ' Lines at or below "0000000002" are ignored entirely. Codes up to
                            ' "0000000011" are surcharge item lines, whose row index goes into
                            ' slot code-3, for example "0000000005" goes to slot 2. Other lines
                            ' either match an extra item name from Zappi and take that slot, or
                            ' add their amount to adSum, the base sum. Any line with its own Zappi
                            ' list turns on surcharge calculation.
                            Select Case uVals(i).sCode
                                Case Is <= "0000000002"
                                Case Is <= "0000000011"
                                    alKomokuNo(CInt(ThatsNullNum(uVals(i).sCode) - 3)) = i
                                    If Len(uVals(i).sZappi) > 0 Then
                                        bFlg = True
                                    End If
                                Case Else
                                    For j = 10 To cuBukkenSum
                                        If uVals(i).sCode = asZappiName(j) Then
                                            alKomokuNo(j) = i
                                            Exit For
                                        End If
                                    Next
                                    If j > cuBukkenSum Then
                                        adSum = adSum + uVals(i).cuSum
                                    End If
                                    If Len(uVals(i).sZappi) > 0 Then
                                        bFlg = True
                                    End If
                            End Select
                        End If
                    Next

                    ' Runs only when no line stopped the row (lFlg 0). The outer loop is a cap of
                    ' cuBukkenSum + 1 iterations, not an index. It repeats until two consecutive
                    ' iterations give the same surcharge total, because surcharge lines can
                    ' themselves carry Zappi lists.
                    If bFlg = True Then
                        If lFlg = 0 Then
                            For i = 0 To cuBukkenSum
                                Array.Clear(acZappiSum, 0, acZappiSum.Length)
                                j = 0
                                Do
                                    If Len(uVals(j).sCode) = 0 Then
                                        Exit Do
                                    ElseIf Len(uVals(j).sZappi) > 0 Then
                                        ' A line's Zappi list names the 1-based surcharges that
                                        ' apply to it. For example, amount 10000 with list "1" and
                                        ' rate 5 adds 10000 × 5 × 0.01 = 500 to slot 0.
                                        sSplit = Split(uVals(j).sZappi, ",")
                                        For k = 0 To UBound(sSplit)
                                            lCnt = CInt(CDbl(sSplit(k)) - 1)
                                            acZappiSum(lCnt) = acZappiSum(lCnt) + (uVals(j).cuSum * acValZappi(lCnt)) * 0.01
                                        Next
                                    End If
                                    j = j + 1
                                Loop While j <= 40
                                For j = 0 To cuBukkenSum
                                    ' Writes each surcharge total into its item line so the next
                                    ' iteration uses it. A slot is applied only when it holds an
                                    ' index above 0, since 0 also means no line.
                                    If alKomokuNo(j) > 0 Then
                                        uVals(alKomokuNo(j)).cuSum = acZappiSum(j)
                                        aSum(0) = aSum(0) + acZappiSum(j)
                                    End If
                                Next
                                ' In the example, iteration one totals 500 against 0, so 500 is
                                ' stored in aSum(1) and aSum(0) is reset. Iteration two totals 500
                                ' again and exits. If the cap is reached first, aSum(0) ends at 0,
                                ' so at least two iterations are needed to keep any surcharge.
                                If aSum(0) = aSum(1) Then
                                    Exit For
                                Else
                                    aSum(1) = aSum(0)
                                    aSum(0) = 0
                                End If
                            Next
                            ' A small offset before truncation keeps a total just below a whole
                            ' number, such as 499.9995, at 500.
                            aSum(0) = Int(aSum(0) + 0.001)
                        End If
                    End If
                End With
            End If
        End With

        ' The price is (base + surcharges) / vQuite, truncated after a small offset. For example,
        ' (12000 + 500) / 10 gives Int(1250.0001) = 1250. Rows with vQuite 0 are not written.
        ' Single quotes in Code are doubled for the SQL literal.
        If lFlg = 0 AndAlso ThatsNullNum(dtVal.Rows(lValRow).Item("vQuite")) <> 0 Then
            cuTargetSum = Int(((adSum + aSum(0)) / dtVal.Rows(lValRow).Item("vQuite")) + 0.0001)

            gclsDbVal.Execute("UPDATE " & sTableName & " SET ValPrice1=" & cuTargetSum & " WHERE Code='" & Replace(dtVal.Rows(lValRow).Item("Code") & "", "'", "''") & "'")

            ReDim Preserve msValSum(1, UBound(msValSum, 2) + 1)
            ' The memo key is sValCode, which is the ReCode when one is set rather than the row's
            ' own Code.
            msValSum(0, UBound(msValSum, 2)) = sValCode
            msValSum(1, UBound(msValSum, 2)) = cuTargetSum
            CalcVal = CDec(msValSum(1, UBound(msValSum, 2)))


        ElseIf lFlg = 2 Then
            ' Unpriceable rows are memoized under their target code with "", so later lookups
            ' treat them as 0 without recursing again.
            ReDim Preserve msValSum(1, UBound(msValSum, 2) + 1)
            msValSum(0, UBound(msValSum, 2)) = sTargetCode
            msValSum(1, UBound(msValSum, 2)) = ""
            CalcVal = 0
        End If
    End Function

    ''' <summary>
    ''' Setting DialogResult ends the dialog when it is shown modally.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        On Error Resume Next

        DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Sets ValPrice1 to Null in every table returned by GetTableNames, one grid row per table with
    ''' its status. The buttons are disabled the same way as during calculation.
    ''' </summary>
    Private Sub cmdDel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDel.Click
        Dim i As Integer

        On Error Resume Next

        Cursor.Current = Cursors.WaitCursor
        cmdCalc.Enabled = False
        cmdDel.Enabled = False
        cmdClose.Enabled = False

        Call GetTableNames()

        With gridVal
            .Rows.Count = .Rows.Fixed
            For i = 0 To UBound(msTableName)
                .AddItem(msTableNameS(i) & vbTab & "削除中...")
                Call gclsDbVal.Execute("UPDATE " & msTableName(i) & " SET ValPrice1 = Null WHERE 1;")
                .Item(i + .Rows.Fixed, 1) = "削除終了"
            Next
            If .Rows.Count > 1 Then
                .Row = .Rows.Fixed
            End If
        End With

        gbNeedSave = True
        frmMain.RefreshValList()
        MsgBox("複合単価の削除が終了しました", MsgBoxStyle.OkOnly, "確認メッセージ")

        cmdCalc.Enabled = True
        cmdDel.Enabled = True
        cmdClose.Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid headers: item, status, link targets and pending count. Columns 0 to 2 split
    ''' the width 2:1:2, and column 3 is only 2 pixels wide.
    ''' </summary>
    Private Sub dlgCalcPrice_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        With gridVal
            .Item(0, 0) = "計算項目"
            .Item(0, 1) = "計算状況"
            .Item(0, 2) = "リンク先"
            .Item(0, 3) = "未計算数"

            .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(3).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(0).Width = (.Width / 6) * 2
            .Cols(1).Width = (.Width / 6)
            .Cols(2).Width = (.Width / 6) * 2
            .Cols(3).Width = 2

        End With
    End Sub

    ''' <summary>
    ''' Returns the msTableName position for either a six-character table name or a breakdown code,
    ''' or -1. For a code, the first three characters are made into a name; for example, a code
    ''' starting "190" becomes "VAL190" and matches "Val190". A six-character argument is compared
    ''' as given, so it must already be uppercase.
    ''' </summary>
    Private Function GetTableNum(ByVal sValCode As String) As Integer
        Dim i As Integer

        On Error Resume Next

        GetTableNum = -1
        If Len(sValCode) <> 6 Then
            sValCode = "VAL" & Strings.Left(sValCode, 3)
        End If

        For i = 0 To UBound(msTableName)
            If msTableName(i).ToString.ToUpper = sValCode Then
                GetTableNum = i
                Exit For
            End If
        Next

    End Function

End Class
