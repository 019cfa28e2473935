' Handles the item list grid vsgList on formTop and generates new item codes. The last grid row is
' a blank input row: vsgList_StartEdit checks that a free code exists for it and records the
' cell's old value in msBeforeEdit, and vsgList_AfterEdit compares against that value before
' adding a record or updating the table through gclsDbCyvirel, then sets gbNeedSave.
' vsgList_BeforeSort removes the input row so it is not sorted, and vsgList_AfterSort adds it
' back. The three GS_NewCode functions pick the next code by geKind: the wood kinds fill the first
' gap after a prefix, and the Cyvirel kind takes one past the highest code in a range.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports Microsoft.VisualBasic.ControlChars

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

#Region "一覧表示領域の処理"
    '-----------------------------------------------
    '   IME日本語入力モード
    '   : vsgList
    '-----------------------------------------------
    Private Sub M_ListIMECont(ByRef lCol As Integer)

        ' Errors here are cleared at the end, so on failure the IME mode simply keeps its previous
        ' setting.
        On Error Resume Next

        With Me.vsgList

            If .AllowEditing = False Then
                .ImeMode = ImeMode.Off
            Else
                ' Only the free-text columns cName, cStand, cUnit and Memo turn Japanese input on.
                ' Every other column, including codes and prices, turns it off.
                Select Case .Cols(lCol).Name
                    Case "cName", "cStand", "cUnit", "Memo"
                        .ImeMode = ImeMode.On
                    Case Else
                        .ImeMode = ImeMode.Off
                End Select

            End If

        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    '-----------------------------------------------
    '　AfterRowColChange
    '　: vsgList
    '-----------------------------------------------
    Private Sub vsgList_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles vsgList.AfterRowColChange

        On Error Resume Next

        With Me.vsgList

            ' Editability is decided only when the new cursor row is a data row. On a fixed row,
            ' AllowEditing keeps whatever value it had.
            If e.NewRange.r1 >= .Rows.Fixed Then
                If .Rows(e.NewRange.r1).Visible = False Or .Rows(e.NewRange.r1).Height = 0 Then
                    .AllowEditing = False
                ' Cells whose back colour equals glGridColorNotEditable are read-only.
                ElseIf .GetCellRange(e.NewRange.r1, e.NewRange.c1).StyleDisplay.BackColor.ToArgb() = System.Drawing.ColorTranslator.FromOle(glGridColorNotEditable).ToArgb() Then
                    .AllowEditing = False
                Else
                    .AllowEditing = True
                    ' On arriving at the input row from another row, the cursor jumps to the cName
                    ' column. Moving between cells within the input row leaves the column alone.
                    If e.NewRange.r1 = .Rows.Count - 1 And e.OldRange.r1 <> e.NewRange.r1 Then
                        .Col = .Cols("cName").Index
                    End If
                End If
            End If

        End With

        ' Runs after AllowEditing is set because M_ListIMECont reads AllowEditing to choose the
        ' mode.
        Call M_ListIMECont(e.NewRange.c1)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub vsgList_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles vsgList.AfterSort

        On Error Resume Next

        With Me.vsgList
            ' Restores the input row that vsgList_BeforeSort removed, keeping it at the bottom,
            ' and then renumbers the rows.
            .Rows.Count += 1
            Call M_GridRowNumber()
            ' Keeps the cursor off the header rows after sorting.
            If .Row < .Rows.Fixed Then
                .Row = .Rows.Fixed
            End If
        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    '-----------------------------------------------
    '　BeforeSort
    '　: vsgList
    '-----------------------------------------------
    Private Sub vsgList_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles vsgList.BeforeSort

        On Error Resume Next

        With Me.vsgList

            '行数がゼロでない場合
            If .Rows.Count > .Rows.Fixed Then

                '単価コードでない場合は、最終行（入力行）を除いてソート
                If e.Col <> .Cols("HC").Index And e.Col <> .Cols("HCDisplay").Index Then
                    ' Dropping the last row keeps the blank input row out of the sort.
                    ' vsgList_AfterSort appends it again.
                    .Rows.Count -= 1
                Else
                    'ソートを禁止し
                    e.Order = SortFlags.None
                    ' For HC or HCDisplay, the grid's own sort is cancelled and the rows are
                    ' sorted ascending by the numeric HC column instead. BeginUpdate and EndUpdate
                    ' hold repainting while the row count changes.
                    .BeginUpdate()

                    '最終行を除いた部分をソート
                    .Rows.Count -= 1
                    .Sort(SortFlags.Ascending, .Cols("HC").Index)

                    .EndUpdate()
                End If
                '行数がゼロなら何もしない
            Else
                ' With no data rows, the sort is cancelled and no row is removed.
                e.Order = SortFlags.None
            End If

        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    '-----------------------------------------------
    '　vsgList_ComboCloseUp
    '　: vsgList
    '-----------------------------------------------
    Private Sub vsgList_ComboCloseUp(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsgList.ComboCloseUp

        ' Ending the edit when the drop-down closes commits the chosen item immediately, so
        ' vsgList_AfterEdit runs without the user leaving the cell.
        On Error Resume Next
        '編集モードを終了
        vsgList.FinishEditing()

    End Sub

    '-----------------------------------------------
    '　BeforeEdit
    '　: vsgList
    '-----------------------------------------------
    Private Sub vsgList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsgList.StartEdit

        On Error Resume Next

        '一覧データがない場合　編集禁止
        With Me.vsgList
            ' A grid with only fixed rows has nothing to edit.
            If .Rows.Count = .Rows.Fixed Then
                e.Cancel = True
                Exit Sub
            End If
        End With

        Dim sNewCode As String

        ' For the input row, a code is generated here only to check that one is available.
        ' vsgList_AfterEdit generates the stored code again. An empty result cancels the edit,
        ' whether it means no free code or an error inside the generator.
        If e.Row = Me.vsgList.Rows.Count - 1 Then
            '入力行の場合　新コードが空欄だったら　入力中止
            Select Case geKind
                Case genmKind.geKindWod
                    sNewCode = GS_NewCodeWood()
                Case genmKind.geKindWds
                    sNewCode = GS_NewCodeWoodSub()
                Case Else
                    sNewCode = GS_NewCodeCyvirel()
            End Select

            If sNewCode = "" Then
                MsgBox("この場所は満杯になりました。" & vbCrLf _
                        & "他の場所を指定して下さい。", MsgBoxStyle.Exclamation, "確認メッセージ")
                e.Cancel = True
            End If

        Else
            With Me.vsgList
                'ヘッダー行以下の場合のみ編集可
                If e.Row < .Rows.Fixed Then
                    e.Cancel = True
                End If

                ' On a row whose Code is 11 characters long and whose cStand contains ⇒, the Index
                ' and IndexUser columns cannot be edited.
                If Len(.Item(e.Row, "Code")) = 11 And InStr(.Item(e.Row, "cStand"), "⇒") And (e.Col = .Cols("Index").Index Or e.Col = .Cols("IndexUser").Index) Then
                    e.Cancel = True
                End If

                '単価コード編集不可　の場合
                'スタッフモードでない場合
                If gbStaffMode = False Then
                    ' Outside staff mode, Code and ChangeCode are read-only. msBeforeEdit is still
                    ' recorded below even when the edit was cancelled.
                    Select Case .Cols(e.Col).Name
                        Case "Code", "ChangeCode"
                            e.Cancel = True
                    End Select
                End If
            End With
        End If

        'ステータスバー用項目の編集前の値を保存
        msBeforeEdit = Me.vsgList.Item(e.Row, e.Col)

        ' Errors are shown only in staff mode and are always cleared.
        If Err.Number <> 0 Then
            If gbStaffMode = True Then
                Call MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgList_BeforeEdit")
            End If
            Err.Clear()
        End If

    End Sub


    '-----------------------------------------------
    '　AfterEdit : 編集したセル (入力行なら新しい行) を単価表に書く
    '　: vsgList
    '-----------------------------------------------
    Private Sub vsgList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsgList.AfterEdit

        On Error Resume Next

        Dim sCol As String
        Dim sValue As String
        Dim sCode As String
        Dim sField As String
        Dim sTable As String
        Dim LineData() As String
        Dim i As Integer

        With vsgList
            sCol = .Cols(e.Col).Name
            ' Both this value and msBeforeEdit are forced to strings with & "", so Null compares
            ' as empty. An unchanged cell exits before gbNeedSave is set.
            sValue = .Item(e.Row, e.Col) & ""
            '変更がなければ何もしない
            If sValue = msBeforeEdit & "" Then Exit Sub

            ' An edit in the input row creates a new record from that row's cells.
            If e.Row = .Rows.Count - 1 Then
                '入力行 : 新コードで行を追加する
                ReDim LineData(.Cols.Count)
                ' LineData is 1-based: column i goes to LineData(i + 1) and element 0 stays empty.
                ' For example, with 5 columns, ReDim gives LineData(0 To 5).
                For i = 0 To .Cols.Count - 1
                    LineData(i + 1) = .Item(e.Row, i) & ""
                Next
                Select Case geKind
                    Case genmKind.geKindWod
                        ' Passing "" makes GS_NewCodeWood take its prefix from the cursor
                        ' position, and GS_NewCodeCyvirel("", "") takes its range from the current
                        ' vsgGroup3 row.
                        sCode = GS_NewCodeWood("")
                    Case genmKind.geKindWds
                        sCode = GS_NewCodeWoodSub()
                    Case Else
                        sCode = GS_NewCodeCyvirel("", "")
                End Select
                ' With no free code, nothing is added and gbNeedSave stays unchanged.
                If sCode = "" Then Exit Sub
                LineData(.Cols("Code").Index + 1) = sCode
                ' A word typed into HCDisplay is stored as the numeric HC value returned by
                ' GetPlantHCWord2Num.
                If sCol = "HCDisplay" Then LineData(.Cols("HC").Index + 1) = GetPlantHCWord2Num(sValue)
                If geKind = genmKind.geKindWod Or geKind = genmKind.geKindWds Then
                    ' The wood kinds fall back to HC "1000" when no HC was supplied.
                    If Len(LineData(.Cols("HC").Index + 1)) = 0 Then LineData(.Cols("HC").Index + 1) = "1000"
                End If
                '入力行は空欄に戻して、その上に追加する
                .Item(e.Row, e.Col) = ""
                ' The typed cell is blanked so the input row stays empty, and the record is added
                ' by G_LineAddUpdate. If that fails, the handler exits without setting gbNeedSave.
                .Row = e.Row
                ' 登録できなければ保存は要らない
                If Not G_LineAddUpdate(LineData) Then Exit Sub
            Else
                ' For an existing row, the column name is used as the field to update unless a
                ' case below changes it or sets it to "".
                sCode = .Item(e.Row, "Code") & ""
                sTable = GS_TableName(geKind)
                sField = sCol
                Select Case sCol
                    Case "Index"
                        ' Index edits go through M_Index with the old and new positions instead of
                        ' a direct UPDATE. Val turns non-numeric text into 0, and sField "" skips
                        ' the UPDATE below.
                        Call M_Index(e.Row, Val(msBeforeEdit & ""), Val(sValue))
                        sField = ""
                    Case "IndexUser"
                        ' An IndexUser value first goes through MS_GetIndexUser2Index for the row,
                        ' then the same M_Index step.
                        Call MS_GetIndexUser2Index(e.Row, sValue)
                        Call M_Index(e.Row, Val(msBeforeEdit & ""), Val(sValue))
                        sField = ""
                    Case "Memo"
                        Call SaveCyvirelMemo(sCode, sValue)
                        sField = ""
                    Case "HCDisplay"
                        ' The grid's HC cell receives the converted number, and that number is
                        ' what gets written to the HC field.
                        .Item(e.Row, "HC") = GetPlantHCWord2Num(sValue)
                        sField = "HC"
                        sValue = .Item(e.Row, "HC")
                    Case "Code"
                        ' For a code change, the WHERE clause uses the old code from msBeforeEdit
                        ' while SET writes the new one.
                        sCode = msBeforeEdit & ""
                End Select
                ' Grid column names are mapped to the columns of Cyvirel_PackageStand, keyed by
                ' PStandCode. Unlisted names pass through unchanged.
                If geKind = genmKind.geKindPac Then
                    '施工パッケージの列名
                    sTable = "Cyvirel_PackageStand"
                    Select Case sField
                        Case "Code" : sField = "PStandCode"
                        Case "cName" : sField = "pName"
                        Case "cStand" : sField = "pStand"
                        Case "cUnit" : sField = "pUnit"
                        Case "Price1" : sField = "Price"
                        Case "Price2" : sField = "PriceKen"
                        Case "Price3" : sField = "PriceKei"
                    End Select
                End If
                If sField <> "" Then
                    '値は数か、文字 (空は Null)
                    Dim vValue As Object = sValue
                    ' HC and columns matching Price plus a digit (Price2, and also Price10, since
                    ' only six characters are tested) are converted with ToCur. Other empty text
                    ' becomes DBNull, and other text is written as a string.
                    If sField = "HC" Or Microsoft.VisualBasic.Left(sCol, 6) Like "Price#" Then
                        vValue = ToCur(sValue)
                    ElseIf sValue = "" Then
                        vValue = DBNull.Value
                    End If
                    ' The value and the key are passed as ? parameters. The table and field names
                    ' are concatenated into the SQL text.
                    gclsDbCyvirel.Execute("UPDATE " & sTable & " SET [" & sField & "]=? WHERE " & IIf(geKind = genmKind.geKindPac, "PStandCode", "Code") & "=?;", vValue, sCode)
                    ' After a code change, G_ValCode receives the old and new codes.
                    If sCol = "Code" Then
                        'コード変換
                        Call G_ValCode(sCode, .Item(e.Row, "Code"))
                    End If
                End If
            End If
        End With

        ' Each change that reaches this point marks the data as needing a save.
        gbNeedSave = True

        If Err.Number <> 0 Then
            If gbStaffMode = True Then
                Call MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgList_AfterEdit")
            End If
            Err.Clear()
        End If

    End Sub

    '-----------------------------------------------
    '   vsgList.DblClick
    '-----------------------------------------------
    Private Sub vsgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsgList.DoubleClick

        On Error Resume Next

        With vsgList

            ' A double-click on a header row or on the Code column does nothing.
            Dim lR As Integer = .MouseRow
            Dim lC As Integer = .MouseCol

            If lR >= .Rows.Fixed Then
                If lC <> .Cols("Code").Index Then

                    ' Commits any pending cell edit before opening an input or edit action.
                    .FinishEditing()

                    ' The current cursor row is used from here on, not the mouse row. lR becomes 0
                    ' when out of range, so neither case below runs.
                    If lR >= .Rows.Fixed And lR <= .Rows.Count - 1 Then
                        lR = .Row
                    Else
                        lR = 0
                    End If

                    Select Case True
                        Case (lR = .Rows.Count - 1)
                            ' The last row opens input for a new line, and any other data row
                            ' opens an edit of that line.
                            Call G_LineAddInput(lR)

                        Case lR > 0
                            Call G_LineEdit(lR)

                    End Select
                End If
            End If
        End With


        If Err.Number Then
            If gbStaffMode Then
                Call MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgList_DblClick")
            End If
            Err.Clear()
        End If
    End Sub


#End Region

#Region "その他の処理"
    '-----------------------------------------------
    '　NewCode作成
    '　: 木場
    '-----------------------------------------------
    Function GS_NewCodeWoodSub() As String

        ' On error, the handler returns without setting a value. That Nothing equals "" in
        ' callers' checks, so it counts as no free code.
        On Error GoTo GS_NewCodeWoodSub_Err

        ' lTo is the full code length (11 in staff mode, otherwise 12), and lLen is the number of
        ' leading characters kept as the prefix.
        Dim lTo As Short
        Dim lLen As Short
        Dim SqlSt As String            'SELECT文

        '行数
        lTo = IIf(gbStaffMode, 11, 12)
        'カット部
        lLen = 7

        Dim sOldCode As String
        ' On the first data row, the prefix comes from column 0 of the current vsgGroup1 row.
        ' Otherwise it comes from the Code of the row above.
        If Me.vsgList.Row = Me.vsgList.Rows.Fixed Then
            sOldCode = Me.vsgGroup1.Item(Me.vsgGroup1.Row, 0)
        Else
            sOldCode = Me.vsgList.Item(Me.vsgList.Row - 1, "Code")
        End If

        sOldCode = Microsoft.VisualBasic.Left(sOldCode, lLen)
        ' The first candidate is the prefix plus a suffix ending in 1. For example, prefix
        ' "1234567" with lTo 12 gives "00001", making "123456700001". Unlike GS_NewCodeWood, a
        ' short prefix is not padded.
        Dim sNewCode As String = sOldCode & Microsoft.VisualBasic.Right("0000000000001", lTo - lLen)

        'HCが入ってるか
        SqlSt = "SELECT Code FROM WoodySub " & _
            "WHERE Len(Code)=" & lTo & " AND Left(Code," & lLen & ")=" & "'" & Replace(sOldCode, "'", "''") & "' AND HC>0 " & _
            "ORDER BY Code;"

        ' Reads, in ascending order, only codes that are exactly lTo long, share the prefix and
        ' have HC above 0. Codes with HC of 0 or less do not block a candidate.
        Using data As DataTable = gclsDbCyvirel.DataTable(SqlSt)
            If data IsNot Nothing AndAlso data.Rows.Count > 0 Then
                Dim i As Integer
                ' Gap search: while the sorted codes equal the candidate, the candidate is raised
                ' by 1 and zero-padded to lTo. For example, 123456700001, 123456700002 and
                ' 123456700004 give 123456700003, and a fully consecutive run gives one past the
                ' last code.
                For i = 0 To data.Rows.Count - 1
                    '最後のコードから見て空いてる番号を探す
                    If data.Rows(i)(0) <> sNewCode Then Exit For
                    sNewCode = Microsoft.VisualBasic.Right(New String("0", lTo) & (CDec(sNewCode) + 1), lTo)
                Next
            End If
        End Using

        GS_NewCodeWoodSub = sNewCode
        Exit Function

GS_NewCodeWoodSub_Err:
        If Err.Number Then
            If gbStaffMode Then
                Call MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_NewCodeWoodSub")
            End If
            Err.Clear()
        End If

    End Function

    '-----------------------------------------------
    '　NewCode作成
    '　: 木場
    '-----------------------------------------------
    Function GS_NewCodeWood( _
                        Optional ByRef sStartCode As String = "" _
    ) As String

        ' On error, the handler returns Nothing, which callers comparing with "" treat as empty.
        On Error GoTo GS_NewCodeWood_Err

        Dim lTo As Short
        Dim lLen As Short
        Dim SqlSt As String            'SELECT文

        '行数
        lTo = IIf(gbStaffMode, 11, 12)

        'カット部
        lLen = 6

        Dim sOldCode As String
        ' With no start code, the prefix comes from the cursor: the first data row's own Code, or
        ' vsgGroup1 if that is blank, otherwise the row above.
        If sStartCode = "" Then
            If Me.vsgList.Row = Me.vsgList.Rows.Fixed Then
                'ヘッダー行の場合は その行のコードを採用
                If Me.vsgList.Item(Me.vsgList.Row, "Code") <> "" Then
                    sOldCode = Me.vsgList.Item(Me.vsgList.Row, "Code")
                Else
                    sOldCode = Me.vsgGroup1.Item(Me.vsgGroup1.Row, 0)
                End If
            Else
                'データ行の上の行コードを採用
                sOldCode = Me.vsgList.Item(Me.vsgList.Row - 1, "Code")
            End If

        ElseIf sStartCode = "1425" Then
            ' Start code "1425" gets "01" appended, so its prefix becomes "142501" rather than the
            ' zero-padded "142500".
            sOldCode = sStartCode & "01"
        Else
            sOldCode = sStartCode
        End If

        ' The prefix is padded with zeros or cut to six characters. For example, "12" becomes
        ' "120000" and "1234567" becomes "123456".
        sOldCode = Microsoft.VisualBasic.Left(sOldCode & New String("0", lLen), lLen)
        ' With lTo 12, the suffix is six characters, "000001".
        Dim sNewCode As String = sOldCode & Microsoft.VisualBasic.Right("0000000000001", lTo - lLen)

        'SELECT文を生成
        SqlSt = "SELECT Code FROM Woody " & _
            "WHERE Len(Code)=" & lTo & " AND Left(Code," & lLen & ")=" & "'" & Replace(sOldCode, "'", "''") & "' " & _
            "ORDER BY Code;"

        ' Reads Woody codes with the same prefix and length. Unlike GS_NewCodeWoodSub, there is no
        ' HC filter.
        Using data As DataTable = gclsDbCyvirel.DataTable(SqlSt)
            If data IsNot Nothing AndAlso data.Rows.Count > 0 Then
                Dim i As Integer
                ' Same gap search as GS_NewCodeWoodSub: the first candidate missing from the
                ' sorted list is returned.
                For i = 0 To data.Rows.Count - 1
                    '最後のコードから見て空いてる番号を探す
                    If data.Rows(i)(0) <> sNewCode Then Exit For
                    sNewCode = Microsoft.VisualBasic.Right(New String("0", lTo) & (CDec(sNewCode) + 1), lTo)
                Next
            End If
        End Using

        GS_NewCodeWood = sNewCode
        Exit Function

        '-----------------------------------------------
GS_NewCodeWood_Err:
        If gbStaffMode Then
            Call MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_NewCodeWood")
        End If
        Err.Clear()
        Exit Function
    End Function

    '-----------------------------------------------
    '　NewCode作成
    '-----------------------------------------------
    Function GS_NewCodeCyvirel( _
        Optional ByRef sStrt As String = "", _
        Optional ByRef sEND As String = "" _
        ) As String

        ' Errors do not stop the function. They are reported in staff mode and cleared at the end.
        On Error Resume Next

        Dim sNewCode As String
        Dim lTo As Short
        Dim SqlSt As String            'SELECT文

        ' lTo is the required code length.
        If gbStaffMode Then
            lTo = 11
        Else
            lTo = 12
        End If

        '木場大
        If sStrt = "" Then
            ' Empty range bounds are read from columns 1 and 2 of the current vsgGroup3 row.
            ' Because they are ByRef, the caller's variables receive them too.
            sStrt = Me.vsgGroup3.Item(Me.vsgGroup3.Row, 1)
        End If

        If sEND = "" Then
            sEND = Me.vsgGroup3.Item(Me.vsgGroup3.Row, 2)
        End If

        'SELECT文を生成
        SqlSt = "SELECT MAX([Code]) FROM Cyvirel WHERE " & _
            "Code>=" & GS_Chon(sStrt) & " AND " & _
            "Code<" & GS_Chon(sEND) & " AND " & _
            "LEN([Code])=" & lTo

        ' Takes the highest code of length lTo in the half-open range from sStrt up to sEND. Gaps
        ' are not reused; the new code is always one past the maximum.
        Using data As DataTable = gclsDbCyvirel.DataTable(SqlSt)
            If data IsNot Nothing AndAlso data.Rows.Count > 0 Then
                ' With no code in range, the base is sStrt padded with zeros, so the first new
                ' code ends in 1.
                If IsDBNull(data.Rows(0)(0)) Then
                    sNewCode = sStrt & New String("0", lTo - Len(sStrt))
                Else
                    sNewCode = CType(data.Rows(0)(0), String)
                End If
            Else
                sNewCode = sStrt & New String("0", lTo - Len(sStrt))
            End If
        End Using

        ' CDec plus 1, assigned to a string, loses the leading zeros, and the next line pads them
        ' back. For example, sStrt "5100" with lTo 12 and an empty range gives "510000000000" and
        ' then "510000000001".
        sNewCode = CDec(sNewCode) + 1
        sNewCode = New String("0", lTo - Len(sNewCode)) & sNewCode
        ' A result longer than lTo after the increment has overflowed the code width and is
        ' rejected as "".
        If Len(sNewCode) <> lTo Then sNewCode = ""

        ' These are string comparisons. For example, a maximum of "519999999999" with sEND "5200"
        ' gives "520000000000", which is >= "5200", so the result is "" and vsgList_StartEdit
        ' reports the range as full.
        If sNewCode < sStrt Then sNewCode = ""

        If sNewCode >= sEND Then sNewCode = ""


        GS_NewCodeCyvirel = sNewCode

        If Err.Number Then
            If gbStaffMode Then
                Call MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_NewCodeCyvirel")
            End If
            Err.Clear()
        End If
    End Function

#End Region

End Class
