' Handles in-cell editing of the value list grid and writes each accepted edit straight to the
' value database. StartEdit decides whether a cell may be edited and stores its prior text in
' msBoforeText. ValidateEdit checks the typed text for each column. AfterEdit builds a SET clause,
' runs it on the row's table only when the text changed, and refreshes the grid through
' gridValList_AfterRowColChange. A change to the code column goes instead to ValCodeChange, which
' moves and renames the record across the Val tables and PlantTable. Every routine runs under On
' Error Resume Next, so a failed step does not stop the steps after it.
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

#Region "変数の宣言"
#End Region
	
#Region "gridValList"
    Private Sub gridValList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridValList.StartEdit
		On Error Resume Next
		' The test is on the column index, so column 0 falls under the staff-mode rule as well.
		If e.Col < 5 Then
			If gbStaffMode = False Then
				e.Cancel = True
			End If
		Else
			' Cells drawn in grey (glHiddenColor) from column 5 on are locked; columns 1 to 4 can be
			' edited only in staff mode.
			If System.Drawing.ColorTranslator.ToOle(gridValList.GetCellRange(e.Row, e.Col).StyleDisplay.ForeColor) = glHiddenColor Then
				e.Cancel = True
			End If
		End If
		' The prior text is kept even when the edit is cancelled. AfterEdit compares against it to
		' skip unchanged cells and passes it to ValCodeChange as the old code.
		msBoforeText = gridValList.Item(e.Row, e.Col)
	End Sub
	
	Private Sub gridValList_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles gridValList.ValidateEdit
		On Error Resume Next
		
		Dim sErrMsg As String = ""
		Dim sText As String
		With gridValList
			sText = .Editor.Text
			' Empty text skips every check, so any column can be cleared. AfterEdit then writes
			' NULL or an empty string.
			If sText <> "" Then
				Select Case e.Col
					Case 1
						' Only the first three characters must be digits: "123AB" passes and "12A"
						' fails. Those digits name the Val table that ValCodeChange moves the
						' record into.
						If Not (VB.Left(sText, 3) Like "###") Then sErrMsg = "入力した値が正しくありません"
					Case 5, 6 '単価
						' As used here, GS_PriceError returns an empty string for acceptable text,
						' or the message to show.
						sErrMsg = GS_PriceError(sText)
					Case 7
						sErrMsg = GS_JPerError(sText)
					Case 8
						' Length limits are measured with GN_LenMbcs rather than Len.
						If GN_LenMbcs(sText) > 15 Then sErrMsg = "入力した値が長すぎます"
					Case 9
						If GN_LenMbcs(sText) > 64 Then sErrMsg = "入力した値が長すぎます"
					Case 10 To 11
						If GN_LenMbcs(sText) > 32 Then sErrMsg = "入力した値が長すぎます"
				End Select
			End If
			If sErrMsg = "" Then
				.Editor.Text = sText
			Else
				MsgBox(sErrMsg, MsgBoxStyle.Critical, "入力エラー")
				' Cancelling keeps the editor open on the rejected text, and AfterEdit does not
				' run for it.
				e.Cancel = True
			End If
		End With
		' Reports any runtime error from the checks above, which On Error Resume Next would
		' otherwise hide.
		If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
	End Sub
	
    Private Sub gridValList_AfterEdit(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridValList.AfterEdit
		On Error Resume Next
		
		Dim posNext As C1.Win.C1FlexGrid.CellRange
		Dim posBack As C1.Win.C1FlexGrid.CellRange
		Dim strSQL As String
		Dim strText As String
		Dim varCodeSplit As Object
		
		strSQL = ""
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		With gridValList
			' Only the SET clause is built here. The UPDATE target and WHERE clause are added
			' further down, once the text is known to have changed.
			Select Case e.Col  '変更カラムを調べる
				Case 1  '**コード
					If .Item(e.Row, e.Col) = "" Then
                        strSQL = " SET [Code] = NULL "
                    Else
						strSQL = " SET [Code] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
					End If
				Case 2  '**名称
					If .Item(e.Row, e.Col) = "" Then
                        strSQL = " SET [vName] = NULL "
                    Else
						strSQL = " SET [vName] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
					End If
				Case 3  '**規格
					' Two-line text such as "A" & vbNewLine & "B" gives vStand='A' and
					' vStand2='B'. Any lines after the second are ignored.
					varCodeSplit = Split(CType(.Item(e.Row, e.Col), String), vbNewLine)
					'クエリの作成
					If UBound(varCodeSplit) <= 0 Then ReDim Preserve varCodeSplit(1)
					If varCodeSplit(0) = "" Then
                        varCodeSplit(0) = "NULL"
                    Else
						varCodeSplit(0) = "'" & SqlQuote(varCodeSplit(0)) & "' "
					End If
					If varCodeSplit(1) = "" Then
                        varCodeSplit(1) = "NULL"
                    Else
						varCodeSplit(1) = "'" & SqlQuote(varCodeSplit(1)) & "' "
					End If
					strSQL = " SET [vStand]=" & varCodeSplit(0) & ",[vStand2]=" & varCodeSplit(1) & " "
				Case 4  '*単位
					If .Item(e.Row, e.Col) = "" Then
                        strSQL = " SET [vUnit] = NULL "
                    Else
						strSQL = " SET [vUnit] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
					End If
				Case 5  '*単価１
					' A value that ThatsNullNum turns into 0 blanks the cell and stores NULL
					' rather than 0.
					If ThatsNullNum(.Item(e.Row, e.Col), 0) = 0 Then
                        .Item(e.Row, e.Col) = ""
                        strSQL = " SET [ValPrice1] = NULL "
                    Else
						' Str always uses a period as the decimal separator, whatever the locale,
						' and adds a leading space for positive numbers, which the SQL tolerates.
						strSQL = " SET [ValPrice1] = " & Str(ThatsNullNum(.Item(e.Row, e.Col), 0)) & " "
					End If
					
				Case 6  '*単価２
					If ThatsNullNum(.Item(e.Row, e.Col), 0) = 0 Then
                        .Item(e.Row, e.Col) = ""
                        strSQL = " SET [ValPrice2] = NULL "
                    Else
						strSQL = " SET [ValPrice2] = " & Str(ThatsNullNum(.Item(e.Row, e.Col), 0)) & " "
					End If
				Case 7
					If gridValList.Item(e.Row, e.Col) = "" Then
                        strSQL = " SET [JPer] = NULL "
                    Else
						'端数単位設定
						.Item(e.Row, e.Col) = CStr(Int(Val(.Item(e.Row, e.Col))))
						strSQL = " SET [JPer] = " & .Item(e.Row, e.Col) & " "
					End If
				Case 8  '**ユーザコード
					' Columns 8 to 11 store an empty string rather than NULL when cleared.
					strSQL = " SET [UserCode] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
					
				Case 9  '*摘要１
					strSQL = " SET [Reference] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
					
				Case 10  '*検索用１
					strSQL = " SET [Search1] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
				Case 11  '*検索用２
					strSQL = " SET [Search2] = '" & SqlQuote(.Item(e.Row, e.Col)) & "' "
			End Select
			
            ' Unchanged text runs no SQL, but the grid refresh below still happens.
            If msBoforeText <> .Item(e.Row, e.Col) Then
                Select Case e.Col
                    Case 1
                        mnOldTable = 0
                        Call ValCodeChange(msBoforeText, .Item(e.Row, e.Col))
                    Case Else
                        If Microsoft.VisualBasic.Left(.Item(e.Row, 1), 2) Like "##" Then
                            ' The table name comes from the first two code digits plus "0", so
                            ' code "12345" updates table Val120 at the row whose Code is "12345".
                            strText = "UPDATE Val" & Microsoft.VisualBasic.Left(.Item(e.Row, 1), 2) & "0" & strSQL & "WHERE [Code]='" & SqlQuote(.Item(e.Row, 1)) & "';"
                            gclsDbVal.Execute(strText)
                        Else
                            ' Raising error 5 under Resume Next skips nothing here, but it makes
                            ' the check at the end beep and leave gbNeedSave unset.
                            Err.Raise(5)
                        End If
                        If (e.Col = 5) OrElse (e.Col = 6) Then
                            If .Item(e.Row, e.Col) <> "" Then
                                ' Prices are shown with thousands separators only after the write:
                                ' 1234567 becomes "1,234,567".
                                .Item(e.Row, e.Col) = Format(ThatsNullNum(.Item(e.Row, e.Col), 0), "#,###")
                            End If
                        End If
                        posNext = .GetCellRange(e.Row, e.Col)
                        posBack = .GetCellRange(e.Row, e.Col)
                        Call gridValList_AfterRowColChange(Me.gridValList, New RangeEventArgs(posNext, posBack))
                End Select

            End If
		End With
		
		'データグリッドの再表示
        posNext = gridValList.GetCellRange(0, 0)
        posBack = gridValList.GetCellRange(e.Row, e.Col)
        Call gridValList_AfterRowColChange(gridValList, New RangeEventArgs(posNext, posBack))
        '
        If Err.Number > 0 Then
            Err.Clear()
            Beep()
        Else
            gbNeedSave = True
        End If
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub ValCodeChange(ByRef sOldCode As String, ByRef sNewCode As String)
		On Error Resume Next
		
		Dim amvnTableNamesList() As String
		Dim sTableName As String
		Dim I As Short
		
		'コードの先頭3桁が変わった場合はレコードを移動
		If VB.Left(sOldCode, 3) <> VB.Left(sNewCode, 3) AndAlso (VB.Left(sOldCode, 3) Like "###") AndAlso (VB.Left(sNewCode, 3) Like "###") Then
            ' Rows are copied into the new tables before being deleted from the old ones, only
            ' when both codes start with three different digits. After a failed step (e.g. the
            ' new table is missing) the rest is skipped, so nothing is deleted that wasn't copied.
            gclsDbVal.Execute("INSERT INTO Val" & VB.Left(sNewCode, 3) & " SELECT * FROM Val" & VB.Left(sOldCode, 3) & " WHERE [Code]='" & SqlQuote(sOldCode) & "';")
            If Err.Number = 0 Then gclsDbVal.Execute("INSERT INTO Val" & VB.Left(sNewCode, 3) & "s SELECT * FROM Val" & VB.Left(sOldCode, 3) & "s WHERE [ValCode]='" & SqlQuote(sOldCode) & "';")
            If Err.Number = 0 Then gclsDbVal.Execute("DELETE * FROM Val" & VB.Left(sOldCode, 3) & " WHERE [Code]='" & SqlQuote(sOldCode) & "';")
            If Err.Number = 0 Then gclsDbVal.Execute("DELETE * FROM Val" & VB.Left(sOldCode, 3) & "s WHERE [ValCode]='" & SqlQuote(sOldCode) & "';")
        End If
		
		'ValコードがValコード&ValコードSへ発展しているのでテーブル名と一緒に検索すること
        amvnTableNamesList = gclsDbVal.GetDbTableNames()
		
		' Renames the code in every table named Val### or Val###s, including the table the record
		' was just copied into. A failing statement is skipped and the loop goes on.
		For I = 0 To amvnTableNamesList.Length - 1
			
			sTableName = amvnTableNamesList(I)
			If sTableName Like "Val###" Then
                gclsDbVal.Execute("UPDATE " & sTableName & " SET [Code]='" & SqlQuote(sNewCode) & "' WHERE [Code]='" & SqlQuote(sOldCode) & "';")
            End If
            If sTableName Like "Val###s" Then
                gclsDbVal.Execute("UPDATE " & sTableName & " SET [Code]='" & SqlQuote(sNewCode) & "' WHERE [Code]='" & SqlQuote(sOldCode) & "';")
                gclsDbVal.Execute("UPDATE " & sTableName & " SET [ValCode]='" & SqlQuote(sNewCode) & "' WHERE [ValCode]='" & SqlQuote(sOldCode) & "';")
            End If
		Next I
		
		'設定の長さ
		I = Len(sOldCode)
		
        ' PlantTable codes beginning with the old code get that prefix swapped: old "123", new
        ' "456" turns "12345" into "45645". An empty old code is no prefix, so nothing is changed.
        If I > 0 Then gclsDbSet.Execute("UPDATE PlantTable SET [Code]='" & SqlQuote(sNewCode) & "' & RIGHT([Code],LEN([Code])-" & I & ") WHERE LEFT([Code]," & I & ")='" & SqlQuote(sOldCode) & "';")
	End Sub
	
	'SQL文字列用に引用符をエスケープする
	Private Function SqlQuote(ByVal vValue As Object) As String
		' Appending "" turns Nothing into an empty string. Each single quote is doubled, so O'Neil
		' becomes O''Neil.
		Return Replace(vValue & "", "'", "''")
	End Function
#End Region
	
End Class
