' Fills and navigates the main form's price-list grid (gridValList) from the price database.
' ReadValList reads the code range in the current row of gridSmlValIndex and queries the matching
' Val table. It adds one grid row per record it keeps, then doubles the row heights and hides
' price or percentage cells using IsPackageVal and MB_ValHaveMan. SetGridRowSearchCode works the
' other way: from a price index and a code it sets the top combos, looks up an index ID, and
' selects rows in the big, middle and small index grids in that order, then the matching row in
' gridValList. MB_ValHaveMan keeps its lookup table in the form fields mnOldTable and
' dtCheckHaveMan, so calls for codes with the same three-character prefix share one query.
Imports C1.Win.C1FlexGrid

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 代価リストグリッドに代価リストを表示します。
    ''' </summary>
    ''' <param name="nTopCode">代価大項目</param>
    ''' <param name="nSmlID">代価小項目</param>
    ''' <remarks></remarks>
    Private Sub ReadValList(ByRef nTopCode As Integer, ByRef nSmlID As Integer)

        ' With Resume Next, a failing step is skipped and filling carries on. Whatever Err still
        ' holds at the end is shown once in a message box.
        On Error Resume Next

        Dim sql As String
        Dim HyoNo As Integer
        Dim TblVal As DataTable
        Dim I As Integer
        Dim sCode1 As String
        Dim sCode2 As String
        Dim sOutline As String
        Dim objVal As Double
        Dim bPickUp As Boolean

        With gridValList
            .BeginUpdate()

            ' Cutting the row count back to Rows.Fixed removes all data rows but keeps the header
            ' rows. When no code range is selected, the grid is left empty.
            .Rows.Count = .Rows.Fixed

            '▼△▼　【給与単価】　資格ごと単価設定機能　平成28年(2016年)3月　△▼△

            sCode1 = gridSmlValIndex.Item(gridSmlValIndex.Row, 1)
            ' Columns 1 and 2 of the current small-index row hold the start and end codes. Both
            ' must be non-empty before any query is made.
            sCode2 = gridSmlValIndex.Item(gridSmlValIndex.Row, 2)

            'SQLを作成する
            If Len(sCode1) > 0 And Len(sCode2) > 0 Then
                lblCaution.Visible = False      '絞込み中表示

                ' The table name is "Val" plus the first two characters of the start code plus
                ' "0". For example, a start code beginning "12" reads Val120. The range includes
                ' sCode1 and excludes sCode2, and single quotes are doubled inside the literals.
                sql = "SELECT * FROM Val" & Strings.Left(sCode1, 2) & "0 " & _
                      "WHERE [Code] >= '" & Replace(sCode1, "'", "''") & "' AND " & _
                            "[Code] < '" & Replace(sCode2, "'", "''") & "' " & _
                      "ORDER BY Code;"

                ' テーブルをオープンする
                TblVal = gclsDbVal.DataTable(sql)

                    If Not TblVal Is Nothing Then
                        If TblVal.Rows.Count > 0 Then

                            ' HyoNo starts at 1 and is raised before each AddItem. The first kept
                            ' record therefore lands in row 2, which matches the appended row only
                            ' when the grid has two fixed rows.
                            HyoNo = 1
                            For I = 0 To TblVal.Rows.Count - 1

                                sOutline = ThatsNull(TblVal.Rows(I).Item("Outline"))
                                '基本形はデフォルトの内訳は表示しない。
                                If gbStaffMode = True Then
                                    bPickUp = True
                                Else
                                    If (sOutline <> "基本形" And InStr(ThatsNull(TblVal.Rows(I).Item("vStand")), "⇒") = 0) Then
                                        bPickUp = True
                                    Else
                                        bPickUp = False
                                    End If
                                End If

                                If bPickUp Then

                                    HyoNo = HyoNo + 1
                                    .AddItem("")
                                    If sOutline = "特殊代価" Then
                                        ' The "特" mark in column 0 is what the colouring loop
                                        ' below checks to hide the price cells.
                                        .Item(HyoNo, 0) = "特"
                                    End If
                                    .Item(HyoNo, 1) = TblVal.Rows(I).Item("Code")
                                    .Item(HyoNo, 2) = ThatsNull(TblVal.Rows(I).Item("vName"))
                                    ' vStand and vStand2 share one cell, separated by a line
                                    ' break. The doubled row height below leaves room for both
                                    ' lines.
                                    .Item(HyoNo, 3) = ThatsNull(TblVal.Rows(I).Item("vStand")) & vbNewLine & ThatsNull(TblVal.Rows(I).Item("vStand2"))
                                    .Item(HyoNo, 4) = ThatsNull(TblVal.Rows(I).Item("vUnit"))
                                    ' A price cell is filled only when its field is non-empty. The
                                    ' "#,###" format turns 1234567 into "1,234,567" and turns 0
                                    ' into an empty string.
                                    If ThatsNull(TblVal.Rows(I).Item("ValPrice1")) <> "" Then
                                        .Item(HyoNo, 5) = Format(ThatsNullNum(TblVal.Rows(I).Item("ValPrice1"), 0), "#,###")
                                    End If
                                    If ThatsNull(TblVal.Rows(I).Item("ValPrice2")) <> "" Then
                                        .Item(HyoNo, 6) = Format(ThatsNullNum(TblVal.Rows(I).Item("ValPrice2"), 0), "#,###")
                                    End If
                                    .Item(HyoNo, 7) = ThatsNull(TblVal.Rows(I).Item("JPer"))
                                    .Item(HyoNo, 8) = ThatsNull(TblVal.Rows(I).Item("UserCode"))
                                    .Item(HyoNo, 9) = ThatsNull(TblVal.Rows(I).Item("Reference"))
                                    '2018/09/18
                                    .Item(HyoNo, 10) = ThatsNull(TblVal.Rows(I).Item("Search1"))
                                    .Item(HyoNo, 11) = ThatsNull(TblVal.Rows(I).Item("Search2"))

                                End If

                            Next I
                        End If
                    End If
                    ' On Error Resume Next carries on past an error in filling the grid, so the table is still disposed.
                    If Not TblVal Is Nothing Then
                        ' テーブルをクローズする
                        TblVal.Dispose()
                    End If

            End If
            '▲▼▲　【給与単価】　資格ごと単価設定機能　平成28年(2016年)3月　▲▼▲

            '高さを2倍にする
            objVal = .Rows(0).HeightDisplay
            ' Every row, fixed ones included, first gets twice the header's displayed height (20
            ' becomes 40). Rows 0 and 1 are then set back to single height.
            For HyoNo = 0 To .Rows.Count - 1
                .Rows(HyoNo).Height = objVal * 2
            Next
            .Rows(0).Height = objVal    '項目名・単位名の行
            .Rows(1).Height = objVal

            ' This runs only when data rows exist. It selects column 5 of the first data row, then
            ' walks every data row to hide cells by setting the fore colour and back colour to
            ' glHiddenColor.
            If .Rows.Count > .Rows.Fixed Then
                '上単価 列選択
                .Select(.Rows.Fixed, 5)
                For HyoNo = .Rows.Fixed To .Rows.Count - 1
                    ' "特" rows hide both price columns (5 and 6). Other rows hide column 7 when
                    ' MB_ValHaveMan finds no matching ValCode for the row's code.
                    If .Item(HyoNo, 0) = "特" Then
                        '「特殊代価」は白抜き表示
                        Call SetGridForeColorOLE(gridValList, HyoNo, 5, glHiddenColor)
                        Call SetGridBackColorOLE(gridValList, HyoNo, 5, glHiddenColor)
                        Call SetGridForeColorOLE(gridValList, HyoNo, 6, glHiddenColor)
                        Call SetGridBackColorOLE(gridValList, HyoNo, 6, glHiddenColor)
                    Else
                        '2013/11/22 返書指示
                        If Not MB_ValHaveMan(CShort(cboTopValIndex.Tag), .Item(HyoNo, 1)) Then
                            '商品APーV_外注範囲代価保有条件
                            Call SetGridForeColorOLE(gridValList, HyoNo, 7, glHiddenColor)
                            Call SetGridBackColorOLE(gridValList, HyoNo, 7, glHiddenColor)
                        End If
                    End If

                    'パッケージで使用する代価
                    If IsPackageVal(.Item(HyoNo, 1)) = True Then
                        ' This check runs for every data row after the branch above. A package
                        ' value therefore hides column 7 even on a "特" row.
                        Call SetGridForeColorOLE(gridValList, HyoNo, 7, glHiddenColor)
                        Call SetGridBackColorOLE(gridValList, HyoNo, 7, glHiddenColor)
                    End If

                Next HyoNo
            End If

            ' EndUpdate comes before the error message, so the grid is redrawn before the box
            ' appears.
            .EndUpdate()
        End With

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If

    End Sub


    '2009/06/29
    '指定された代価指数の状態にします.
    'Arg1:代価インデックス
    Public Sub SetGridRowSearchCode(ByRef nValInd As Short, ByRef sCode As String)

        'エラー無視する。
        On Error Resume Next

        Dim I As Integer
        Dim nIndID As Integer
        Dim bFound As Boolean

        ' An ItemData of -1 in the top-most combo means all entries are shown. In that case the
        ' index-table lookup is skipped and the search goes on.
        Dim nTopValIndex As Integer = cboSuperTopValIndex.Items.Item(cboSuperTopValIndex.SelectedIndex).ItemData
        Dim sql As String
        If nTopValIndex = -1 Then
            '全て表示の場合
            bFound = True
        Else

            ' The index table depends on geOyaType: Val_Ind for geMit and Val_IndD for any other
            ' type. nValInd is compared as a quoted text value against Code.
            Select Case geOyaType
                Case genmOyaType.geMit
                    'みつもりなら
                    sql = "SELECT [Val_Index] FROM Val_Ind WHERE [Code]=" & "'" & nValInd & "';"
                Case Else
                    'ちょくせつ入力なら
                    sql = "SELECT [Val_Index] FROM Val_IndD WHERE [Code]=" & "'" & nValInd & "';"
            End Select

            bFound = False
            Dim rs = gclsDbVal.DataTable(sql)

                If Not rs Is Nothing Then
                    If rs.Rows.Count > 0 Then
                        nIndID = rs.Rows(0).Item("Val_Index")
                        bFound = True
                    End If
                End If
                If bFound Then
                    ' When the looked-up Val_Index differs from the current top-most selection,
                    ' the combo is moved to the entry with that ItemData. If no entry matches,
                    ' bFound stays False and every later step is skipped.
                    If nTopValIndex <> rs.Rows(0).Item("Val_Index") Then
                        '大項目コンボが一致しない時
                        bFound = False
                        For I = 0 To cboSuperTopValIndex.Items.Count - 1
                            '最上項目コンボボックス
                            If cboSuperTopValIndex.Items.Item(I).ItemData = nIndID Then
                                '見つかった時
                                cboSuperTopValIndex.SelectedIndex = I
                                bFound = True
                                Exit For
                            End If
                        Next
                    End If
                End If
                'rsがある場合の処理終了
                If Not rs Is Nothing Then
                    'rsが開かれていたら、閉じる
                    rs.Dispose()
                End If

        End If

        If bFound = True Then
            ' The Tag of cboTopValIndex holds the index currently shown. Only when it differs is
            ' the combo searched and moved to the entry whose ItemData equals nValInd.
            If CDbl(cboTopValIndex.Tag) <> nValInd Then
                bFound = False
                For I = 0 To cboTopValIndex.Items.Count - 1
                    If cboTopValIndex.Items.Item(I).ItemData = nValInd Then
                        '見つかった時
                        cboTopValIndex.SelectedIndex = I
                        bFound = True
                        Exit For
                    End If
                Next
            End If
        End If

        If bFound = True Then
            bFound = False
            ' The table name comes from the selected ItemData, as in Val<n>_Ind. Both bounds are
            ' strict, so a code equal to StrtCode or EndCode matches no row. Only the first row's
            ' ID is used.
            sql = "SELECT [ID] FROM Val" & cboTopValIndex.Items.Item(cboTopValIndex.SelectedIndex).ItemData & "_Ind " & _
                  "WHERE [StrtCode]<'" & Replace(sCode, "'", "''") & "' AND [EndCode]>'" & Replace(sCode, "'", "''") & "';"

            Dim rs = gclsDbVal.DataTable(sql)

                If Not rs Is Nothing Then
                    If rs.Rows.Count > 0 Then

                        'IDを保存
                        nIndID = rs.Rows(0).Item("id")
                        bFound = True

                    End If
                End If
                'rsがある場合の処理終了
                If Not rs Is Nothing Then
                    'rsが開かれていたら、閉じる
                    rs.Dispose()
                End If
        End If

        If bFound = True Then
            bFound = False
            With gridBigValIndex
                For I = 1 To .Rows.Count - 1
                    ' Index IDs nest by digits. The big grid key is nIndID cut to a multiple of
                    ' 10000 plus 1, the middle key a multiple of 100 plus 1, and the small key
                    ' nIndID itself. For example, 30205 gives 30001, 30201 and 30205.
                    If .Item(I, 0) = (Int(nIndID / 10000) * 10000) + 1 Then
                        bFound = True
                        .Row = 0
                        .Row = I
                        .TopRow = I
                        Exit For
                    End If
                Next
            End With
        End If

        If bFound = True Then
            bFound = False
            With gridMdlValIndex
                For I = 1 To .Rows.Count - 1
                    If .Item(I, 0) = (Int(nIndID / 100) * 100) + 1 Then
                        bFound = True
                        .Row = 0
                        .Row = I
                        .TopRow = I
                        Exit For
                    End If
                Next
            End With
        End If

        If bFound = True Then
            bFound = False
            With gridSmlValIndex
                For I = 1 To .Rows.Count - 1
                    If .Item(I, 0) = nIndID Then
                        bFound = True
                        .Row = 0
                        .Row = I
                        .TopRow = I
                        Exit For
                    End If
                Next
            End With
        End If

        If bFound = True Then
            With gridValList
                ' The scan starts at row 2, the first data row that ReadValList fills. With no
                ' exact match on column 1, the selection is left as it was.
                For I = 2 To .Rows.Count - 1
                    If .Item(I, 1) = sCode Then
                        .Row = I
                        .TopRow = I
                        Exit For
                    End If
                Next
            End With
        End If

    End Sub


    '2013/11/22    返出指示
    '商品APー外注範囲代価保有条件
    '2017/06/28    選択機能
    '商品APー給与単価（硬件工程別・職種別歩掛）

    Private Function MB_ValHaveMan(ByRef nTable As Short, ByRef sValCode As String) As Boolean

        ' Any error jumps to label A, which returns False and clears Err. nTable is overwritten
        ' with the first three characters of sValCode before use, so the value passed in is not
        ' used.
        On Error GoTo A
        Dim nIndex As Integer

        MB_ValHaveMan = False

        'テーブル番号を求める
        nTable = Strings.Left(sValCode, 3)

        '   Ver8.5.1.0（H30.07) 2行目の置き換え
        '   テーブル番号が異なっていたら
        If mnOldTable <> nTable Then
            ' A new query runs only when the three-character prefix differs from the previous
            ' call's. For example, codes starting "123" in a row reuse the cached dtCheckHaveMan.
            mnOldTable = nTable

            ' Only ValCode values from the Val<prefix>s table are read, for Code values of 10 to
            ' 12 characters within the fixed range. These are compared to sValCode below.
            Dim sTable = "SELECT [ValCode] FROM Val" & nTable & "s WHERE LEN([Code])>9 AND LEN([Code])<13 AND [Code]>='8101000000' AND [Code]<'8299000000';"

            '   2016/04/05
            dtCheckHaveMan = gclsDbVal.DataTable(sTable)
        End If

        If Not dtCheckHaveMan Is Nothing Then
            If dtCheckHaveMan.Rows.Count > 0 Then
                MB_ValHaveMan = False

                '2016/04/05
                For nIndex = 0 To dtCheckHaveMan.Rows.Count - 1
                    ' A linear scan returns True on the first exact match. A missing or empty
                    ' table leaves the result False.
                    If dtCheckHaveMan.Rows(nIndex).Item(0) = sValCode Then
                        MB_ValHaveMan = True
                        Exit For
                    End If
                Next
            End If
        End If

        Exit Function
A:
        MB_ValHaveMan = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' パッケージで使用する代価かを返します。
    ''' </summary>
    ''' <param name="sValCode">代価コード</param>
    ''' <returns>パッケージで使用する代価ならTrueを返します。</returns>
    ''' <remarks></remarks>
    Private Function IsPackageVal(ByVal sValCode As String) As Boolean

        On Error Resume Next

        Dim sTblName As String
        Dim sFldName As String
        Dim sql As String
        Dim rs As DataTable

        Dim xbRet As Boolean = False

        ' The table is "Val" plus the first three characters of the code. For example, code
        ' "12345" reads Val123.
        sTblName = "Val" & sValCode.Substring(0, 3)
        sFldName = "PackageStandardPrice"

        ' The row is read only when both the table and the PackageStandardPrice column exist.
        ' Otherwise the result stays False.
        If gclsDbVal.IsExistTable(sTblName) = True Then
            If gclsDbVal.IsExistDbField(sTblName, sFldName) = True Then

                sql = "SELECT Special, PackageStandardPrice FROM " & sTblName & _
                      " WHERE Code='" & Replace(sValCode, "'", "''") & "';"

                rs = gclsDbVal.DataTable(sql)

                    If Not rs Is Nothing Then
                        If rs.Rows.Count > 0 Then

                            ' Either a non-zero PackageStandardPrice or a Special value starting
                            ' with "P" marks the row as a package value. For example, price 0 with
                            ' Special "P1" still returns True.
                            If ThatsNullNum(rs.Rows(0).Item("PackageStandardPrice"), 0) <> 0 Then
                                xbRet = True

                            ElseIf ThatsNull(rs.Rows(0).Item("Special")).Length > 0 AndAlso ThatsNull(rs.Rows(0).Item("Special")).Substring(0, 1) = "P" Then
                                xbRet = True

                            End If
                        End If
                    End If
                    If Not rs Is Nothing Then
                        rs.Dispose()
                    End If
            End If
        End If

        Return xbRet

    End Function

    ''' <summary>
    ''' This structure holds three Short fields named for the big, middle and small index levels.
    ''' </summary>
    Private Structure mtypListInd
        Dim Big As Short
        Dim Mdl As Short
        Dim Sml As Short
    End Structure

    '2014/12/03
    ''' <summary>
    ''' グリッドの入力を制限します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub gridBigValIndex_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridBigValIndex.StartEdit
        'グリッドの入力を制限します。
        CType(gridBigValIndex.Editor, TextBox).MaxLength = 32
    End Sub

    '2014/12/03
    ''' <summary>
    ''' グリッドの入力を制限します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub gridMdlValIndex_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridMdlValIndex.StartEdit
        'グリッドの入力を制限します。
        CType(gridMdlValIndex.Editor, TextBox).MaxLength = 32
    End Sub

    '2014/12/03
    ''' <summary>
    ''' グリッドの入力を制限します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub gridSmlValIndex_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridSmlValIndex.StartEdit
        'グリッドの入力を制限します。
        CType(gridSmlValIndex.Editor, TextBox).MaxLength = 32
    End Sub

    '2015/02/05
    ''' <summary>
    ''' 値設定メニュー を閉じる際の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub menuRightClick_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles menuRightClick.Closing
        ' The flag is set on every closing of the right-click menu, whatever the close reason.
        ' Nothing in this code clears it.
        mbMenuRightClickClose = True
    End Sub

    ''' <summary>
    ''' Clicking the splitter picture does nothing.
    ''' </summary>
    Private Sub picSplitter_Click(sender As System.Object, e As System.EventArgs) Handles picSplitter.Click

    End Sub


End Class
