' Lays out the index grids and the two-row header of the item list grid, then loads a chain of
' index levels: a super-top combo, a top combo filtered by Val index, and big, middle and small
' grids read from a per-code Val table. ID arithmetic ties the levels together: big rows have IDs
' ending in 0001, middle rows step by 100 inside a big row's block of 10000, and small rows fill a
' middle row's block of 100. For mnUSER each grid becomes editable and gets a blank row carrying
' the next ID. Every method resumes past errors and reports the last one in a single message box.
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

	''******************************************************************
	''　機能: インデックスグリッド初期設定
	''　返値: なし
	''　引数: なし
	''　備考:
	''******************************************************************
    Private Sub SetDefault()
        ' Each failing step is skipped and the last error is shown once at the end, so one bad
        ' cell reference does not stop the rest of the layout.
        On Error Resume Next

        'Big index
        With gridBigValIndex
            ' In the index grids, column 0 holds the record ID and the last column holds the name;
            ' the small grid adds start and end code columns between them.
            .Cols.Count = 2
            .Item(0, 0) = "Code"
            .Item(0, 1) = "大分類"
            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        End With

        'Middle index
        With gridMdlValIndex
            .Cols.Count = 2
            .Item(0, 0) = "ID"
            .Item(0, 1) = "中分類"
            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        End With

        'Small index
        With Me.gridSmlValIndex
            .Cols.Count = 4
            .Item(0, 0) = "ID"
            .Item(0, 1) = "StrtCode"
            .Item(0, 2) = "EndCode"
            .Item(0, 3) = "小分類"
            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        End With

        ''ヘッダー設定
        With gridBigValIndex.GetCellRange(0, 1)
            .StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
        End With
        With gridMdlValIndex.GetCellRange(0, 1)
            .StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
        End With
        With gridSmlValIndex.GetCellRange(0, 3)
            .StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
        End With

        'Header sizing
        gridBigValIndex.Cols(0).Visible = gbStaffMode
        gridMdlValIndex.Cols(0).Visible = gbStaffMode
        gridSmlValIndex.Cols(0).Visible = gbStaffMode
        gridSmlValIndex.Cols(1).Visible = gbStaffMode
        gridSmlValIndex.Cols(2).Visible = gbStaffMode

        gridBigValIndex.Cols(0).Width = 40
        gridMdlValIndex.Cols(0).Width = 40
        gridSmlValIndex.Cols(0).Width = 40
        gridSmlValIndex.Cols(1).Width = 20
        gridSmlValIndex.Cols(2).Width = 20

        ''一覧グリッド設定
        Dim i As Integer

        With gridValList
            ' BeginUpdate suppresses repainting during the layout change; because errors resume,
            ' EndUpdate below is still reached.
            .BeginUpdate()
            .Cols.Count = 12

            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter        'ID
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter        'コード
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter        '名称
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter        '規格
            .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter        '単位
            .Cols(5).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter        '標準単価
            .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter        '実行単価
            .Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter       '実行率
            .Cols(8).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter       'ユーザーコード
            .Cols(9).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter       '参考文献
            .Cols(10).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter      '検索条件１
            .Cols(11).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter      '検索条件２

            ' The header spans rows 0 and 1. Equal texts in both rows merge into one tall cell,
            ' and "複合単価" in columns 5 and 6 merges across, leaving "標準" and "実行" beneath it.
            .Item(0, 0) = " "
            .Item(1, 0) = " "

            .Item(0, 1) = "コード"
            .Item(1, 1) = "コード"
            .Item(0, 2) = "名　　称"
            .Item(1, 2) = "名　　称"

            .Item(0, 3) = "規　　格"
            .Item(1, 3) = "規　　格"
            .Item(0, 4) = "単位"
            .Item(1, 4) = "単位"

            .Item(0, 5) = "複合単価"
            .Item(1, 5) = "標準"
            .Item(0, 6) = "複合単価"
            .Item(1, 6) = "実行"
            .Item(0, 7) = "実行率" & vbNewLine & "( ％ )"
            .Item(1, 7) = "実行率" & vbNewLine & "( ％ )"

            .Item(0, 8) = "ﾕｰｻﾞｰｺｰﾄﾞ"
            .Item(1, 8) = "ﾕｰｻﾞｰｺｰﾄﾞ"
            .Item(0, 9) = "参考文献"
            .Item(1, 9) = "参考文献"
            .Item(0, 10) = "検索条件"
            .Item(1, 10) = "1"
            .Item(0, 11) = "検索条件"
            .Item(1, 11) = "2"

            .Cols(1).Visible = gbStaffMode
            .Cols(1).Width = 133

            .Cols(0).Width = 20

            ' Free merging in fixed cells allows both vertical and horizontal spans, but only
            ' where the header rows and the columns also allow merging, so every column is
            ' enabled.
            .AllowMergingFixed = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            .Rows(0).AllowMerging = True
            .Rows(1).AllowMerging = True
            For i = 0 To .Cols.Count - 1
                .Cols(i).AllowMerging = True
            Next i

            ' Centers every header cell from column 2 to the last column across all fixed rows;
            ' columns 0 and 1 keep their left alignment.
            With .GetCellRange(0, 2, .Rows.Fixed - 1, .Cols.Count - 1)
                .StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            End With

            .EndUpdate()
        End With

        ' Line cut and paste menu items are offered only in staff mode.
        Me.mnuEditLineCut.Visible = gbStaffMode
        Me.mnuEditLinePut.Visible = gbStaffMode

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If
    End Sub

    '''******************************************************************
    ''　機能: Superインデックスデータの読込み
    ''　返値: なし
    ''　引数: なし
    ''　備考:
    '''******************************************************************
    Private Sub ReadSuperTopIndex()
        On Error Resume Next

        ' Each combo item pairs the "Index" text with the integer Val_Index as its value, in
        ' Val_Index order.
        Using tblIndex As DataTable = gclsDbVal.DataTable("SELECT * FROM Val_Ind_Top ORDER BY [Val_Index];")
            If tblIndex IsNot Nothing AndAlso tblIndex.Rows.Count > 0 Then
                For i As Integer = 0 To tblIndex.Rows.Count - 1
                    cboSuperTopValIndex.Items.Add(New classComboBoxItem(CStr(tblIndex.Rows(i)("Index")), CInt(tblIndex.Rows(i)("Val_Index"))))
                Next i
            End If
        End Using

        ' If no rows were loaded, this assignment raises an error, which the message box below
        ' reports.
        cboSuperTopValIndex.SelectedIndex = 0

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If
    End Sub

    '''******************************************************************
    ''　機能: Topインデックスデータの読込み
    ''　返値: なし
    ''　引数: nValIndex ..... [IN] Val index
    ''　備考:
    '''******************************************************************
    Private Sub ReadTopIndex(ByVal nValIndex As Short)
        On Error Resume Next

        Dim nMaxTopCount As Short
        Dim strSql As String, sWhere As String

        '初期化
        cboTopValIndex.Items.Clear()
        nMaxTopCount = 0

        ' A negative nValIndex drops the filter and loads every top index; otherwise only rows
        ' with that Val_Index are read.
        If nValIndex < 0 Then
            sWhere = ""
        Else
            sWhere = "WHERE Val_Index=" & nValIndex
        End If

        ' The table depends on geOyaType: Val_Ind for geMit and Val_IndD for every other type.
        Select Case geOyaType
            Case genmOyaType.geMit
                strSql = "SELECT * FROM Val_Ind " & sWhere & " ORDER BY [ID];"
            Case Else
                strSql = "SELECT * FROM Val_IndD " & sWhere & " ORDER BY [ID];"
        End Select

        Using tblIndex As DataTable = gclsDbVal.DataTable(strSql)
            If tblIndex IsNot Nothing AndAlso tblIndex.Rows.Count > 0 Then
                For i As Integer = 0 To tblIndex.Rows.Count - 1
                    cboTopValIndex.Items.Add(New classComboBoxItem(CStr(tblIndex.Rows(i)("Index")), CInt(tblIndex.Rows(i)("Code"))))
                    nMaxTopCount = nMaxTopCount + 1
                Next i
            End If
        End Using

        '不具合対応（Concreteによる歩掛り拾い上げ表示数の制限により表示不可）
        nMaxTopCount = CShort(cboTopValIndex.Items.Count)
        If nMaxTopCount > 32 Then
            nMaxTopCount = 32
        End If
        cboTopValIndex.MaxDropDownItems = nMaxTopCount
        cboTopValIndex.SelectedIndex = 0

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If
    End Sub
    '''******************************************************************
    '''  機能: 大インデックスデータの読込み
    '''　返値: なし
    '''　引数: nTopCode ..... [IN] Index code
    '''　備考:
    '''******************************************************************
    Private Sub ReadBigIndex(ByRef nTopCode As Integer)
        On Error Resume Next

        Dim strSql As String
        Dim i As Integer

        ''初期化
        With gridBigValIndex

            .BeginUpdate()

            ' Only the header row is kept, so the grid is rebuilt from scratch on each call.
            .Rows.Count = 1

            ' nTopCode is spliced into the table name, so a code of 5 reads Val5_Ind. Big entries
            ' are IDs with remainder 1 modulo 10000, such as 1, 10001 and 20001.
            strSql = "SELECT * FROM Val" & nTopCode & "_Ind " & _
                     "WHERE [ID] MOD 10000=1 " & _
                     "ORDER BY [ID];"

            Using tblIndex As DataTable = gclsDbVal.DataTable(strSql)

                If tblIndex IsNot Nothing AndAlso tblIndex.Rows.Count > 0 Then
                    For i = 0 To tblIndex.Rows.Count - 1
                        .AddItem("")
                        .Item(.Rows.Count - 1, 0) = tblIndex.Rows(i)("id")
                        .Item(.Rows.Count - 1, 1) = ThatsNull(tblIndex.Rows(i)("BigIndex"))
                    Next i
                End If
            End Using

            ' For the user table, the grid becomes editable with IME on, and a blank row is
            ' appended whose column 0 holds the next big ID. For example, after 3 loaded rows
            ' Rows.Count is 4, giving 3*10000+1 = 30001. No row is appended once the grid holds 80
            ' rows.
            If nTopCode = mnUSER Then
                If .Rows.Count < 80 Then
                    .AddItem(CStr((.Rows.Count - 1) * 10000 + 1))
                End If
                .ImeMode = Windows.Forms.ImeMode.On
                .AllowEditing = True
            Else
                .ImeMode = Windows.Forms.ImeMode.Off
                .AllowEditing = False
            End If

            .EndUpdate()

        End With

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If
    End Sub

    '''******************************************************************
    '''  機能: 中インデックスデータの読込み
    '''　返値: なし
    '''　引数: nTopCode ..... [IN] Index code
    '''　備考:
    '''******************************************************************
    Private Sub ReadMdlIndex(ByRef nTopCode As Integer, ByRef nBigID As Integer)
        On Error Resume Next

        Dim strSql As String
        Dim i As Integer

        ''初期化
        With gridMdlValIndex

            .BeginUpdate()

            .Rows.Count = 1

            ' Middle entries are IDs inside the big entry's block of 10000 with remainder 1 modulo
            ' 100. For nBigID 20001, that is 20001, 20101, 20201 and so on up to 29901.
            strSql = "SELECT * FROM Val" & nTopCode & "_Ind " & _
                     "WHERE ([ID] BETWEEN " & nBigID & " AND " & nBigID & " + 10000 - 1) " & _
                     "AND ([ID] MOD 100 = 1) " & _
                     "ORDER BY [ID];"

            Using tblIndex As DataTable = gclsDbVal.DataTable(strSql)

                If tblIndex IsNot Nothing AndAlso tblIndex.Rows.Count > 0 Then
                    For i = 0 To tblIndex.Rows.Count - 1
                        .AddItem("")
                        .Item(.Rows.Count - 1, 0) = tblIndex.Rows(i)("id")
                        .Item(.Rows.Count - 1, 1) = ThatsNull(tblIndex.Rows(i)("MdlIndex"))
                    Next i
                End If
            End Using

            ' A new middle ID steps by 100 from nBigID. For example, with 2 rows loaded Rows.Count
            ' is 3, so the new row gets 20001 + 2*100 = 20201.
            If nTopCode = mnUSER Then
                If .Rows.Count < 80 Then
                    .AddItem(CStr(nBigID + (.Rows.Count - 1) * 100))
                End If
                .ImeMode = Windows.Forms.ImeMode.On
                .AllowEditing = True
            Else
                .ImeMode = Windows.Forms.ImeMode.Off
                .AllowEditing = False
            End If

            .EndUpdate()

        End With

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If
    End Sub

    '''******************************************************************
    '''  機能: 小インデックスデータの読込み
    '''　返値: なし
    '''　引数: nTopCode ..... [IN] Index code
    '''　備考:
    '''******************************************************************
    Private Sub ReadSmlIndex(ByRef nTopCode As Integer, ByRef nMdlID As Integer)
        On Error Resume Next

        Dim strSql As String
        Dim i As Integer

        ''初期化
        With Me.gridSmlValIndex

            .BeginUpdate()

            .Rows.Count = 1

            strSql = ""
            strSql = strSql & "SELECT * FROM Val" & nTopCode & "_Ind" & " WHERE "

            ' Small entries are every ID in the middle entry's block of 100, so nMdlID 20101 reads
            ' IDs 20101 through 20200, including the middle row's own ID.
            strSql = strSql & "[ID] BETWEEN " & nMdlID & " AND " & nMdlID & " + 100 - 1 " & _
                     "ORDER BY [ID];"

            Using tblIndex As DataTable = gclsDbVal.DataTable(strSql)

                If tblIndex IsNot Nothing AndAlso tblIndex.Rows.Count > 0 Then
                    For i = 0 To tblIndex.Rows.Count - 1
                        .AddItem("")
                        .Item(.Rows.Count - 1, 0) = tblIndex.Rows(i)("id")
                        ' StrtCode and EndCode are copied as stored, without the ThatsNull call
                        ' used for the name.
                        .Item(.Rows.Count - 1, 1) = tblIndex.Rows(i)("StrtCode")
                        .Item(.Rows.Count - 1, 2) = tblIndex.Rows(i)("EndCode")
                        .Item(.Rows.Count - 1, 3) = ThatsNull(tblIndex.Rows(i)("SmlIndex"))
                    Next i
                End If
            End Using

            ' A new small ID steps by 1. For example, with 5 rows loaded from nMdlID 20101, the
            ' appended row gets 20101 + 5 = 20106.
            If nTopCode = mnUSER Then
                If .Rows.Count < 80 Then
                    .AddItem(CStr(nMdlID + (.Rows.Count - 1)))
                End If
                .ImeMode = Windows.Forms.ImeMode.On
                .AllowEditing = True
            Else
                .ImeMode = Windows.Forms.ImeMode.Off
                .AllowEditing = False
            End If

            .EndUpdate()
        End With

        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
        End If
    End Sub

End Class
