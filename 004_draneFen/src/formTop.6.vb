' Finds a given code by walking the form's cascading grids in order: the root kind in vsgGroup0,
' then MB_FindBig, then the middle rows in vsgGroup2, the small ranges in vsgGroup3, and finally
' the row in vsgList. G_FindCode runs each step only if the one before it succeeded. A step
' reloads its grid only when the current selection does not already match. When a step fails, the
' next grid is refreshed by calling vsgGroup_AfterRowColChange directly. G_FindCodeCyvirelBase
' makes a similar walk for the geKindKen root using a Ken id and a kind id. The remaining routines
' colour and filter vsgList rows according to the length of their Code, and every routine reports
' Err.Description only when gbStaffMode is set.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    '//***************************************************************
    '// 機能      : 中指定キー検索
    '// 返り値    : 実行成否
    '// 機能説明  : 中グループキーの検索・選択並びに現在選択されている中
    '//             グループの子である小グループの検索・選択を行う。
    '// 備考      :
    '//***************************************************************
    Private Function MB_FindMdl(ByRef eKind As genmKind, ByRef sCode As String, _
                                ByRef lID As Integer) As Boolean
        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        Dim nCnt As Short
        Dim nMdlId As Integer   '中グループ　K_ID
        Dim nSmlId As Integer   '小グループ　K_ID
        Dim bResult As Boolean
        Dim sWood As String = ""

        ' IDs are truncated to their block start plus one, e.g. lID 1234567 gives nMdlId
        ' 123*10000+1 = 1230001 and nSmlId 12345*100+1 = 1234501; Int floors the Double quotient.
        nMdlId = Int(lID / 10000) * 10000 + 1
        nSmlId = Int(lID / 100) * 100 + 1

        '処理区分が木種の場合、木桁単位になっているので、木であればレコードの作成を行い
        '小グループレコードとして検索を行なう。
        If eKind = genmKind.geKindWod Then
            ' For the wood kind the middle key is lID unchanged, and the row is later matched by
            ' wood name rather than by nSmlId.
            nMdlId = lID
            Dim sCommand As String
            ' Single quotes in sCode are doubled so the code stays inside the SQL string literal.
            sCommand = "SELECT cName FROM Woody WHERE [Code]='" & Replace(sCode, "'", "''") & "';"
            Using dt As DataTable = gclsDbCyvirel.DataTable(sCommand)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' Only the first returned row is used; with no rows sWood keeps its
                        ' initial value.
                        sWood = ThatsNull(dt.Rows(0).Item("cName"), "")
                    End If
                End If
            End Using
        End If

        bResult = True
        With vsgGroup2
            ' The middle grid is reloaded only when it is empty or its selected row's column 0
            ' differs from nMdlId, so repeated searches in the same middle group skip the reload.
            If .Rows.Count > .Rows.Fixed Then
                If nMdlId = .Item(.Row, 0) Then
                    bResult = True
                Else
                    bResult = False
                End If
            Else
                bResult = False
            End If

            '検索実行
            If Not bResult Then
                Select Case eKind
                    Case genmKind.geKindMan, genmKind.geKindCyvirel, _
                         genmKind.geKindExt, genmKind.geKindUsr
                        ' Kinds not listed in either Case skip the reload and scan whatever
                        ' vsgGroup2 already holds.
                        M_LoadCyvirelMiddle(nMdlId)
                    Case genmKind.geKindWod
                        M_LoadWoodMiddle(nMdlId)
                End Select
            End If
            ' The scan picks the first matching row, by wood name in column 1 when the form-level
            ' geKind is wood, otherwise by nSmlId in column 0.
            bResult = False
            For nCnt = .Rows.Fixed To .Rows.Count - 1
                '検索処理関数の呼び出し
                If geKind = genmKind.geKindWod Then
                    If .Item(nCnt, 1) = sWood Then
                        bResult = True
                        Exit For
                    End If
                Else
                    'key・レコードチェック
                    If .Item(nCnt, 0) = nSmlId Then
                        bResult = True
                        Exit For
                    End If
                End If
            Next
            If bResult Then
                ' mbNoneRowColChange is held True only while the row is moved and scrolled into
                ' view, then reset.
                mbNoneRowColChange = True
                .Row = nCnt
                .ShowCell(nCnt, 1)
                mbNoneRowColChange = False
            End If
            ' When no row matched, nCnt is left at Rows.Count and is not used, and the result is
            ' False.
            MB_FindMdl = bResult
        End With

        ' Because of On Error Resume Next, any failure above lets execution continue; the error is
        ' shown only in staff mode and always cleared.
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_FindMdl")
            End If
            Err.Clear()
        End If

    End Function

    '//***************************************************************
    '// 機能      : 小指定キー検索
    '// 返り値    : 実行成否
    '// 機能説明  : 小グループキーの検索・選択並びに現在選択されている小
    '//             グループの子であるリストの検索・選択を行う。
    '// 備考      : SS_Fieldsは使用していない
    '//***************************************************************
    Private Function MB_FindSml(ByRef eKind As genmKind, ByRef sCode As String, _
                                ByRef lID As Integer) As Boolean
        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        Dim nCnt As Short
        Dim nSmlId As Integer
        Dim bResult As Boolean

        ' For example lID 1234567 gives nSmlId 1234501, the key passed to M_LoadCyvirelSmall.
        nSmlId = Int(lID / 100) * 100 + 1
        With vsgGroup3
            bResult = True
            If .Rows.Count > .Rows.Fixed Then
                ' The current-row test compares column 0 with lID itself, while the reload uses
                ' nSmlId.
                If lID = .Item(.Row, 0) Then
                    bResult = True
                Else
                    bResult = False
                End If
            Else
                bResult = False
            End If
            If Not bResult Then M_LoadCyvirelSmall(nSmlId)
            ' A row matches when sCode lies in the half-open range from column 1 up to but not
            ' including column 2, e.g. bounds "A100" and "A200" accept "A150" but not "A200".
            For nCnt = .Rows.Fixed To .Rows.Count - 1
                'keyレコードチェック
                If (.Item(nCnt, 1) <= sCode) And _
                    (.Item(nCnt, 2) > sCode) Then
                    mbNoneRowColChange = True
                    .Row = nCnt
                    .ShowCell(nCnt, 1)
                    mbNoneRowColChange = False
                    ' Only the first row whose range contains sCode is selected; with no match the
                    ' function returns its default False.
                    MB_FindSml = True
                    Exit For
                End If
            Next
        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_FindSml")
            End If
            Err.Clear()
        End If

    End Function

    '//***************************************************************
    '// 機能      : リスト検索
    '// 返り値    : 実行成否
    '// 機能説明  : 必要がある場合、
    '//
    '// 備考      :
    '//***************************************************************
    Private Function MB_FindList(ByRef eKind As genmKind, ByRef sCode As String, _
                                ByRef lID As Integer) As Boolean
        '// エラー時は無視して実行
        On Error Resume Next

        Dim nRow As Short

        ' Before searching, vsgList is refilled from the selection the earlier steps left; kinds
        ' not listed here keep the current list.
        Select Case eKind
            Case genmKind.geKindCyvirel, genmKind.geKindMan, genmKind.geKindExt, genmKind.geKindUsr
                ' The row chosen by MB_FindSml supplies the same column 1 and 2 bounds that
                ' matched sCode.
                nRow = vsgGroup3.Row
                'JOB大グループ再見出し作成
                M_LoadCyvirel(vsgGroup3.Item(nRow, 1), vsgGroup3.Item(nRow, 2))

            Case genmKind.geKindWod
                ' The wood kind uses the vsgGroup2 row chosen by MB_FindMdl, whose column 1 holds
                ' the matched wood name.
                nRow = vsgGroup2.Row
                '木桁単位は木種コードを引数に渡す
                M_LoadWood(lID, CStr(vsgGroup2.Item(nRow, 1)))
            Case genmKind.geKindWds
                ' The geKindWds kind has no middle or small step, so the list is loaded from lID
                ' alone.
                M_LoadWoodSub(CStr(lID))
        End Select

        With vsgList
            ' FindRow searches the Code column from row 0 with case-sensitive full matching and no
            ' wrap, and returns -1 when nothing matches.
            nRow = .FindRow(sCode, 0, .Cols("Code").Index, True, True, False)
            If nRow >= 0 Then
                .Row = nRow
                ' The grid is scrolled only when the found row lies outside the visible TopRow to
                ' BottomRow span.
                If Not (nRow >= .TopRow And nRow <= .BottomRow) Then
                    .TopRow = nRow
                End If
                MB_FindList = True
            End If
        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_FindList")
            End If
            Err.Clear()
        End If

    End Function
    '//***************************************************************
    '// 機能      : 指定コード検索
    '// 返り値    : なし
    '// 機能説明  : 処理区分・ルートの木種単位・小・リストの順番で、
    '//             選択されていて基準になるコードの検索を行う。
    '//             検索が成功するたびに、その検索の結果を保存する。
    '//             検索が失敗した場合はそこで検索を打ち切る。
    '// 備考      : 
    '// 特記事項  : 
    '//***************************************************************
    Public Sub G_FindCode(ByRef sCode As String, ByRef eKind As genmKind)
        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        Dim nRow As Integer, lID As Integer, bResult As Boolean
        Dim vsg(3) As C1FlexGrid

        vsg(0) = vsgGroup0 : vsg(1) = vsgGroup1 : vsg(2) = vsgGroup2 : vsg(3) = vsgGroup3
        'キー検索文字列チェック

        '検索開始(小グループ迄)
        bResult = MB_FindSuper(eKind)
        ' Each later step checks bResult, so the first failure stops the descent and only the
        ' refresh calls below run.
        If bResult Then
            '検索キーID取得
            lID = ML_FindID(eKind, sCode)
            ' An lID of zero means the code could not be resolved to an ID; the search then stops
            ' with just the root row for eKind selected.
            If lID <> 0 Then
                bResult = MB_FindBig(eKind, sCode, lID)
            Else
                bResult = False
                With vsgGroup0
                    'UPGRADE_WARNING: オブジェクト eKind の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                    For nRow = .Rows.Fixed To .Rows.Count - 1
                        ' Root rows carry their kind in UserData; the handler is called with a
                        ' range whose new cell is (nRow, 1), as if the user had selected that row.
                        If eKind = .Rows(nRow).UserData Then
                            'UPGRADE_WARNING: オブジェクト vsgGroup0.Rows() の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                            vsgGroup_AfterRowColChange(vsgGroup0, New C1.Win.C1FlexGrid.RangeEventArgs( _
                                                        vsgGroup0.GetCellRange(0, 0), vsgGroup0.GetCellRange(nRow, 1)))
                            vsgGroup0.ShowCell(nRow, 1)
                            Exit For
                        End If
                    Next
                End With
            End If
        End If

        ' geKindWds has no middle level and goes straight from MB_FindBig to the list.
        If eKind <> genmKind.geKindWds Then
            '中グループ検索
            If bResult Then
                bResult = MB_FindMdl(eKind, sCode, lID)
                ' When the middle search fails, vsgGroup1's handler is called with row 1 as the
                ' new cell.
                If bResult = False Then
                    '行が非選択又は見つからない
                    vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs( _
                        vsgGroup1.GetCellRange(0, 0), vsgGroup1.GetCellRange(1, 1)))
                End If
            End If
        End If

        '小グループ検索
        If (Not (eKind = genmKind.geKindWod)) And (Not (eKind = genmKind.geKindWds)) Then
            ' Wood kinds stop at the middle level, so the small search runs only for the other
            ' kinds.
            If bResult Then
                bResult = MB_FindSml(eKind, sCode, lID)
                If bResult = False Then
                    '行が非選択又は見つからない
                    vsgGroup_AfterRowColChange(vsgGroup2, New C1.Win.C1FlexGrid.RangeEventArgs( _
                        vsgGroup2.GetCellRange(0, 0), vsgGroup2.GetCellRange(1, 1)))
                End If
            End If
        End If


        '科目再見出し検索
        If bResult Then
            ' The list search runs only after every earlier step for this kind has succeeded.
            bResult = MB_FindList(eKind, sCode, lID)
        Else
            ' When the chain failed for a non-wood kind, vsgGroup3's handler is called with cell
            ' (1, 3) as the new range.
            If (Not (eKind = genmKind.geKindWod)) And (Not (eKind = genmKind.geKindWds)) Then
                '大再見出し
                vsgGroup_AfterRowColChange(vsgGroup3, New C1.Win.C1FlexGrid.RangeEventArgs( _
                    vsgGroup3.GetCellRange(0, 0), vsgGroup3.GetCellRange(1, 3)))
            End If
        End If

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "G_FindCode")
            End If
            Err.Clear()
        End If

    End Sub
    '//***************************************************************
    '// 機能      : 市場連動による科目の指定コード検索
    '// 返り値    : なし
    '// 機能説明  : 基準市場が指定されたときに、それに関連したグループの
    '//             移動を行う。
    '//             検索が失敗した場合はそこで検索を打ち切る。
    '// 備考      : 
    '// 特記事項  : 
    '//***************************************************************
    Public Sub G_FindCodeCyvirelBase(ByVal lKenID As Integer, ByVal lKindID As Integer, ByVal sCode As String)
        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        Dim nRow As Integer, bResult As Boolean

        '検索開始(小グループ迄)
        bResult = MB_FindSuper(genmKind.geKindKen)
        ' The root row is found by its UserData kind and selected through the grid's row-change
        ' handler.
        If bResult Then
            'ルート検索
            With vsgGroup0
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    'UPGRADE_WARNING: オブジェクト vsgGroup0.Rows() の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                    If vsgGroup0.Rows(nRow).UserData = genmKind.geKindKen Then
                        'UPGRADE_WARNING: オブジェクト vsgGroup0.Rows() の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                        vsgGroup_AfterRowColChange(vsgGroup0, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup0.GetCellRange(0, 0), _
                                                                                              vsgGroup0.GetCellRange(nRow, 1)))
                        vsgGroup0.ShowCell(nRow, 1)
                        Exit For
                    End If
                Next
                ' If the loop ran to the end without Exit For, nRow equals Rows.Count and no root
                ' row for geKindKen exists.
                If nRow > .Rows.Count - 1 Then
                    bResult = False
                End If
            End With
        End If

        If bResult Then
            '市場検索
            nRow = vsgGroup1.FindRow(CStr(lKenID), 0, 0, True, True, False)
            ' Requiring nRow > 0 rejects both the -1 not-found result and a match in row 0.
            If nRow > 0 Then
                vsgGroup1.Row = nRow
                vsgGroup1.ShowCell(nRow, 1)
            Else
                bResult = False
            End If
        End If

        If bResult Then
            'JOB大グループ検索
            With vsgGroup2
                For nRow = .Rows.Count - 1 To .Rows.Fixed Step -1 'ラインの切り替わりがあるので降順で
                    ' The first row from the bottom whose column 0 is not greater than lKindID is
                    ' taken, e.g. starts 100, 200, 300 with lKindID 250 select the 200 row.
                    If lKindID >= .Item(nRow, 0) Then
                        Exit For
                    End If
                Next
                ' When every start exceeds lKindID, the loop leaves nRow at Rows.Fixed - 1 and the
                ' search stops.
                If nRow >= .Rows.Fixed Then
                    .Row = nRow
                    .ShowCell(nRow, 1)
                Else
                    bResult = False
                End If
            End With
        End If

        If bResult Then
            '科目再見出し検索
            nRow = vsgGroup3.FindRow(CStr(lKindID), 0, 1, True, True, False)
            If nRow > 0 Then
                vsgGroup3.Row = nRow
                vsgGroup3.ShowCell(nRow, 1)
            Else
                bResult = False
            End If
        End If

        If bResult Then
            'リスト検索
            nRow = vsgList.FindRow(sCode, 0, vsgList.Cols("Code").Index, _
                            True, True, False)
            ' A missing list code leaves the earlier selections in place without clearing bResult.
            If nRow >= 0 Then
                vsgList.Row = nRow
                vsgList.ShowCell(nRow, 1)
            End If
        End If

        If Err.Number <> 0 Then
            If gbStaffMode Then
                ' The message caption is the same as G_FindCode's.
                MsgBox(Err.Description, MsgBoxStyle.Critical, "G_FindCode")
            End If
            Err.Clear()
        End If

    End Sub
    '//***************************************************************
    '// 機能      : リスト行番号の設定
    '// 返り値    : なし
    '// 機能説明  : リスト行を設定すし、偶数行をシマシマにする。
    '// 備考      : 
    '// 特記事項  : 
    '//***************************************************************
    Private Sub M_GridRowNumber()
        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        Dim nRow As Integer, sCode As String, nCount As Integer = 0
        With vsgList
            If .Rows.Count > .Rows.Fixed Then
                ' Only the geKindKen branch resets the whole body colour first; the other kinds
                ' recolour visible rows only.
                Select Case geKind
                    Case genmKind.geKindKen '市場
                        'リスト行色初期化
                        'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                        SetGridBackColor(vsgList, .Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1, _
                                         .Styles.Normal.BackColor)

                        ' Stripes count visible rows only, so hidden rows do not break the
                        ' pattern, e.g. visible rows 1, 2, 4, 5 get normal, alternate, normal,
                        ' alternate.
                        For nRow = .Rows.Fixed To .Rows.Count - 1
                            If .Rows(nRow).Visible Then
                                nCount = nCount + 1
                                sCode = CStr(.Item(nRow, "Code"))
                                ' Both branches stripe identically; 14-character codes
                                ' additionally get the HC cell greyed when IsWood accepts the
                                ' code.
                                If Len(sCode) <> 14 Then
                                    If nCount Mod 2 = 0 Then
                                        'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                        SetGridBackColorOLE(vsgList, nRow, .Cols.Fixed, nRow, .Cols.Count - 1, _
                                           glGridColorAltenate)
                                    Else
                                        'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                        SetGridBackColor(vsgList, nRow, .Cols.Fixed, nRow, .Cols.Count - 1, _
                                                            .Styles.Normal.BackColor)
                                    End If
                                Else
                                    If nCount Mod 2 = 0 Then
                                        'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                        SetGridBackColorOLE(vsgList, nRow, .Cols.Fixed, nRow, .Cols.Count - 1, _
                                           glGridColorAltenate)
                                    Else
                                        'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                        SetGridBackColor(vsgList, nRow, .Cols.Fixed, nRow, .Cols.Count - 1, _
                                                            .Styles.Normal.BackColor)
                                    End If

                                    If IsWood(sCode) Then
                                        ' This overrides the stripe colour of the HC cell alone on
                                        ' that row.
                                        SetGridBackColorOLE(vsgList, nRow, .Cols("HC").Index, glGridColorNotEditable)
                                    End If
                                End If
                            End If
                        Next
                    Case Else
                        ' Same striping by visible-row count as above, without the initial reset.
                        For nRow = .Rows.Fixed To .Rows.Count - 1
                            If .Rows(nRow).Visible Then
                                nCount = nCount + 1
                                'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                If nCount Mod 2 = 0 Then
                                    'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                    SetGridBackColorOLE(vsgList, nRow, .Cols.Fixed, nRow, .Cols.Count - 1, _
                                       glGridColorAltenate)
                                Else
                                    'UPGRADE_WARNING: オブジェクト .Rows.Count の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
                                    SetGridBackColor(vsgList, nRow, .Cols.Fixed, nRow, .Cols.Count - 1, _
                                                        .Styles.Normal.BackColor)
                                End If
                            End If
                        Next
                End Select
                '最終行ライン対策
                .Item(.Rows.Count - 1, 0) = "*"
                ' The last row gets "*" in column 0 for every kind, but is hidden (height 0, not
                ' visible) only for geKindKen and geKindPac.
                If geKind = genmKind.geKindKen OrElse geKind = genmKind.geKindPac Then
                    .Rows(.Rows.Count - 1).Height = 0
                    .Rows(.Rows.Count - 1).Visible = False
                End If
            End If
        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "M_GridRowNumber")
            End If
            Err.Clear()
        End If

    End Sub
    '//***************************************************************
    '// 機能      : 情報行の色を初期化する
    '// 返り値    : なし
    '// 機能説明  : 関連するグリッドの背景色を初期化する。
    '// 引数      : lRow - グリッドの行インデックス
    '// 備考      : 
    '// 特記事項  : 
    '//***************************************************************
    Private Sub M_RowForeColor(ByRef lRow As Integer)

        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        With vsgList
            ' Code length selects the row's text colour: 10, 11, 12 and 14 each have their own
            ' colour, and any other length falls to glColorArrow.
            Select Case Len(.Item(lRow, "Code"))
                Case 10    '階層グループ
                    SetGridForeColor(vsgList, lRow, .Cols.Fixed, lRow, .Cols.Count - 1, _
                                     .Styles.Normal.ForeColor)
                Case 11   '項目
                    ' InStr returns the arrow's position, so any nonzero position picks
                    ' glColorArrow instead of glColorLand.
                    If InStr(CStr(.Item(lRow, "cStand")), "⇒") Then
                        SetGridForeColorOLE(vsgList, lRow, .Cols.Fixed, lRow, .Cols.Count - 1, _
                                            glColorArrow)
                    Else
                        SetGridForeColorOLE(vsgList, lRow, .Cols.Fixed, lRow, .Cols.Count - 1, _
                                            glColorLand)
                    End If
                Case 12   'ユーザー項目
                    SetGridForeColorOLE(vsgList, lRow, .Cols.Fixed, lRow, .Cols.Count - 1, _
                                        glColorUser)
                Case 14   '木種単位
                    SetGridForeColorOLE(vsgList, lRow, .Cols.Fixed, lRow, .Cols.Count - 1, _
                                        glColorKen)
                Case Else           'abc
                    ' Lengths outside 10, 11, 12 and 14 share the arrow colour used for arrowed
                    ' length-11 rows.
                    SetGridForeColorOLE(vsgList, lRow, .Cols.Fixed, lRow, .Cols.Count - 1, _
                                        glColorArrow)
            End Select
        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "M_RowForeColor")
            End If
            Err.Clear()
        End If

    End Sub
    '//***************************************************************
    '// 機能      : 行のフィルター
    '// 返り値    : なし
    '// 機能説明  : 指定されたモードによって表示する行を制御する。
    '// 引数      : Row - グリッドの行インデックス
    '// 備考      : 
    '// 特記事項  : 
    '//***************************************************************
    Private Function MB_RowFilter(ByRef Row As Integer) As Boolean

        '// 一旦、エラー無視して処理を行う
        On Error Resume Next

        ' Without a Code column the function exits returning False, so the row counts as filtered
        ' out.
        If vsgList.Cols("Code") Is Nothing Then
            Exit Function
        End If
        With vsgList
            'UPGRADE_WARNING: オブジェクト Len() の既定プロパティ への参照が解決されました。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
            Select Case Len(.Item(Row, "Code"))
                Case 10    '階層グループ
                    ' mnFilter is a bit set, one bit per code length: 1 for 10, 2 for 11, 4 for
                    ' 12, 8 for 14, e.g. mnFilter 5 shows only length-10 and length-12 rows.
                    MB_RowFilter = CBool(mnFilter And 1)
                Case 11   '項目
                    MB_RowFilter = CBool(mnFilter And 2)
                    If MB_RowFilter Then
                        ' With Option Strict Off the And is bitwise on InStr's position and the
                        ' Boolean, so the arrowed row is hidden only when the arrow is present and
                        ' gbStaffMode is set.
                        If InStr(CStr(.Item(Row, "cStand")), "⇒") And gbStaffMode Then
                            MB_RowFilter = False
                        End If
                    End If
                Case 12   'ユーザー項目
                    MB_RowFilter = CBool(mnFilter And 4)
                Case 14   '木種単位
                    ' Any other code length leaves the result at its default False; unlike the
                    ' other routines, errors here are skipped silently with no report.
                    MB_RowFilter = CBool(mnFilter And 8)
            End Select
        End With

    End Function

End Class
