' Loads rows from the Woody and WoodySub tables into the vsgList grid, and maps a kind value to a
' database table name. M_LoadWood filters Woody by a code prefix and an exact name, and
' M_LoadWoodSub filters WoodySub by a 7-character code prefix. Both write each result row into
' named grid columns, then set the row's visibility through MB_RowFilter and its colour through
' M_RowForeColor, and finish with M_GridRowNumber. All grid changes sit between BeginUpdate and
' EndUpdate. Runtime errors are passed over by On Error Resume Next and shown only when
' gbStaffMode is set.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Partial Friend Class formTop
	Inherits System.Windows.Forms.Form

	'==========================================================================================
	'   機能：指定された分類の１リストを数量表に表示する（Ｗ値含む）
	'   引数：lBigID    -  表示する分類
	'   戻値：なし
	'==========================================================================================
	Private Sub M_LoadWood(ByVal lBigID As Integer, ByVal sName As String)
		'----------------------------------------------------------------------------------
		' ユーザー定数定義
		'----------------------------------------------------------------------------------
		' ユーザー変数定義
		'----------------------------------------------------------------------------------
		' 初期処理
		'----------------------------------------------------------------------------------
		On Error Resume Next
		' Because of On Error Resume Next, a failing statement is skipped and the method carries
		' on; the error is only looked at once the grid work is done.
		Dim lRow As Integer
        Dim sSql As String
        Dim table As DataTable
		Dim i As Integer
		'----------------------------------------------------------------------------------
		' メイン処理
		'----------------------------------------------------------------------------------
		With vsgList
			.BeginUpdate()
			'----------------------------------------------------------------------------------
			' レコードあれば表示
			'----------------------------------------------------------------------------------
			.Rows.Count = .Rows.Fixed
			' A zero ID loads nothing and leaves the grid with exactly two rows in total.
			If lBigID <> 0 Then
				' This count is replaced once the query returns; it only takes effect if the query
				' or the next line fails.
				.Rows.Count = .Rows.Fixed + 1
				'間接建材
                sSql = "SELECT * FROM Woody WHERE LEFT([CODE]," & Len(CStr(lBigID)) & ")='" & lBigID & "' AND cName='" & Replace(sName, "'", "''") & "' ORDER BY [cName],[HC],[Code];" 'No2609 Upd
                ' The code prefix length follows the decimal length of the ID, so lBigID=12
                ' compares LEFT([CODE],2) with '12'. Single quotes in the name are doubled so it
                ' fits in the SQL literal.
                table = gclsDbCyvirel.DataTable(sSql)
                    ' One blank row is kept after the data: with 1 fixed row and 3 results the
                    ' grid gets 5 rows, data fills rows 1–3 and row 4 stays empty. If table is
                    ' Nothing this line raises an error and is skipped.
                    .Rows.Count = .Rows.Fixed + 1 + table.Rows.Count
                    If (Not table Is Nothing) AndAlso table.Rows.Count > 0 Then
                        lRow = .Rows.Fixed
                        For i = 0 To (table.Rows.Count - 1)
                            ' Fields are read by position from SELECT *, so the Woody column order
                            ' must stay as used here: 0–4 for code, HC, name, standard and unit,
                            ' 5–14 for the ten formatted prices, 15–16 for the extras and 17 for
                            ' the price date.
                            .Item(lRow, "Code") = ThatsNull(table.Rows(i).Item(0), "")
                            .Item(lRow, "HC") = ThatsNull(table.Rows(i).Item(1), "")
                            .Item(lRow, "HCDisplay") = GetPlantHCNum2Word(ThatsNull(table.Rows(i).Item(1), ""))
                            .Item(lRow, "cName") = ThatsNull(table.Rows(i).Item(2), "")
                            .Item(lRow, "cStand") = ThatsNull(table.Rows(i).Item(3), "")
                            .Item(lRow, "cUnit") = ThatsNull(table.Rows(i).Item(4), "")
                            .Item(lRow, "Price1") = GS_NumFormat(table.Rows(i).Item(5))
                            .Item(lRow, "Price2") = GS_NumFormat(table.Rows(i).Item(6))
                            .Item(lRow, "Price3") = GS_NumFormat(table.Rows(i).Item(7))
                            .Item(lRow, "Price4") = GS_NumFormat(table.Rows(i).Item(8))
                            .Item(lRow, "Price5") = GS_NumFormat(table.Rows(i).Item(9))
                            .Item(lRow, "Price6") = GS_NumFormat(table.Rows(i).Item(10))
                            .Item(lRow, "Price7") = GS_NumFormat(table.Rows(i).Item(11))
                            .Item(lRow, "Price8") = GS_NumFormat(table.Rows(i).Item(12))
                            .Item(lRow, "Price9") = GS_NumFormat(table.Rows(i).Item(13))
                            .Item(lRow, "Price10") = GS_NumFormat(table.Rows(i).Item(14))
                            .Item(lRow, "Extra1") = ThatsNull(table.Rows(i).Item(15), "")
                            .Item(lRow, "Extra2") = ThatsNull(table.Rows(i).Item(16), "")
                            .Item(lRow, "Priceday") = ThatsNull(table.Rows(i).Item(17), "")
                            ' The memo is looked up by the row's code.
                            .Item(lRow, "Memo") = GetCyvirelMemo(ThatsNull(table.Rows(i).Item(0), ""))
                            ' Visibility is set after every cell of the row has been written, so
                            ' MB_RowFilter gets a fully filled row.
                            .Rows(lRow).Visible = MB_RowFilter(lRow)
                            M_RowForeColor(lRow)
                            lRow = lRow + 1
                        Next
                    End If
                    If Not table Is Nothing Then
                        table.Dispose()
                    End If
                ' Row numbers are rebuilt only after all rows exist.
                Call M_GridRowNumber()
			Else
				.Rows.Count = 2
                Call M_GridRowNumber()
			End If
			' Selects the first row below the header when there is one.
			If .Rows.Count > 1 Then .Row = 1
			.EndUpdate()
		End With
		
		' Under Option Strict Off any non-zero error number counts as true. Outside staff mode the
		' error is cleared without a message.
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWood")
			Err.Clear()
		End If
	End Sub
	
	'==========================================================================================
	'   機能：指定された小分類の１リストを数量表に表示する（Ｗ値含む）
	'   引数：sMiddleID:表示する中分類
	'   戻値：なし
	'==========================================================================================
    Private Sub M_LoadWoodSub(ByRef sMiddleID As String)
        On Error Resume Next
        Dim lRow As Integer
        Dim iIndex As Short
        Dim vBookMark As Object
        Dim sSql As String
        Dim table As DataTable
        Dim i As Integer
        With vsgList
            .BeginUpdate()
            iIndex = 0
            .Rows.Count = .Rows.Fixed
            ' Matches the first 7 characters of the code against sMiddleID and leaves out codes
            ' ending in '0000', sorted by HC.
            sSql = "SELECT * FROM WoodySub WHERE LEFT([CODE],7)='" & Replace(sMiddleID, "'", "''") & "' AND RIGHT(" & "[CODE],4)<>'0000' ORDER BY [HC];"
            table = gclsDbCyvirel.DataTable(sSql)
                ' As in M_LoadWood, one blank row is left after the results.
                .Rows.Count = .Rows.Fixed + 1 + table.Rows.Count 'ﾁｪｯｸ行数
                If (Not table Is Nothing) AndAlso table.Rows.Count > 0 Then
                    lRow = .Rows.Fixed
                    For i = 0 To (table.Rows.Count - 1)
                        .Item(lRow, "Code") = ThatsNull(table.Rows(i).Item(0), "")
                        .Item(lRow, "HC") = ThatsNull(table.Rows(i).Item(1), "")
                        ' HCDisplay is built from the HC cell just written, not taken straight
                        ' from the table.
                        .Item(lRow, "HCDisplay") = GetPlantHCNum2Word(CStr(.Item(lRow, .Cols("HC").Index)))
                        .Item(lRow, "cName") = ThatsNull(table.Rows(i).Item(2), "")
                        .Item(lRow, "cStand") = ThatsNull(table.Rows(i).Item(3), "")
                        .Item(lRow, "cUnit") = ThatsNull(table.Rows(i).Item(4), "")
                        ' WoodySub carries the price date at position 5, while Woody has it at 17.
                        .Item(lRow, "PriceDay") = ThatsNull(table.Rows(i).Item(5), "")
                        .Item(lRow, "Memo") = GetCyvirelMemo(ThatsNull(table.Rows(i).Item(0), ""))
                        .Rows(lRow).Visible = MB_RowFilter(lRow)
                        M_RowForeColor(lRow)
                        lRow = lRow + 1
                    Next
                End If
                If (Not table Is Nothing) Then
                    table.Dispose()
                End If

            M_GridRowNumber()
            ' The first data row is selected even when no records were found, in which case it is
            ' the blank row.
            .Row = .Rows.Fixed
            .EndUpdate()
        End With

        ' Errors are shown only in staff mode and are always cleared.
        If (Err.Number <> 0) Then
            If (gbStaffMode) Then
                Call MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWoodSub")
            End If
            Err.Clear()
        End If

    End Sub
	
	'===================================================================================
	'   機能     : 引数kindに対応するテーブル名
	'   返り値   : テーブル名
    '   No.1238  : /03/03 対応テーブルの変更(追加)
	'===================================================================================
	
	Function GS_TableName(ByRef eKind As genmKind) As String
		'----------------------------------------------------------------------------------------
		'   変数定義
		'----------------------------------------------------------------------------------------
		'   初期処理
		'----------------------------------------------------------------------------------------
		On Error Resume Next 
		'----------------------------------------------------------------------------------------
		'   処理（単位を返す）
		'----------------------------------------------------------------------------------------
		Select Case eKind
			
			' Woody and WoodySub are the tables read by M_LoadWood and M_LoadWoodSub.
			Case genmKind.geKindWod  '"ウッディー"
				GS_TableName = "Woody"
			Case genmKind.geKindWds  '"小分類進行区分"
				GS_TableName = "WoodySub"
			Case genmKind.geKindKen  '"建設工事労務単価"
				GS_TableName = "Cyvirel_Base"
            'No1238 Add
			Case Else
				' Every kind not listed above maps to Cyvirel.
				GS_TableName = "Cyvirel"
			
		End Select
		'----------------------------------------------------------------------------------------
		'   終了処理
		'----------------------------------------------------------------------------------------
		If Err.Number Then
			' Errors are cleared without being reported.
			Err.Clear()
		End If
		
	End Function
End Class
