' Renumbers the Cyvirel_Ind rows when a row is moved from one place in the four group grids to
' another. ChangeCyvirelIndexOrder turns the source and target grid rows into ID ranges and calls
' ResetCyvirelIndexOrder. That method loads the range with an extra sort-key column, places the
' moved block before the target row using fractional keys, and sorts it with ShellSort. It then
' relocates the upper-category texts and assigns fresh IDs, writing them back through temporarily
' negated IDs. IDs form blocks of 10000 and, inside them, of 100, and a text in column 4 or 5
' opens a new block.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class formTop
	Inherits System.Windows.Forms.Form

	'------------------------------------------------------------------------------------
	' Cyvirel_Indテーブルの ID の値を、順番に並べ直す
	' Cyvirel_Indテーブルを更新した後、呼び出し元で再表示する必要あり
	'------------------------------------------------------------------------------------
	Private Sub ResetCyvirelIndexOrder(ByVal lResetIDRange0 As Integer, ByVal lResetIDRange1 As Integer, Optional ByVal lMoveSourceIDRange0 As Integer = 0, Optional ByVal lMoveSourceIDRange1 As Integer = 0, Optional ByVal lMoveTargetID As Integer = 0, Optional ByVal bMoveSameLevel As Boolean = True, Optional ByVal lMoveIndexLevel As Integer = 0)
		' Errors never reach the caller: a failing statement is skipped and the next one runs.
		On Error Resume Next
		
		Dim strCyvirelInd As String
		
		Dim NowID As Integer
		Dim lCyvirelIndID As Integer
		
		Dim tempCategory(1) As String
		Dim tempID2(1) As Integer
		
		Dim bTopRec As Boolean
		
		Dim lCyvirelIndIDNum As Integer
		Dim col As Integer
		
		Dim i As Integer
		
		Dim CyvirelOrderIndexBefore As Short
		Dim nMoveTargetIndex As Integer
		
		If lResetIDRange0 > 0 Then
			
			' The passed upper bound is ignored, so everything from the range start to the top of
			' the ID space is renumbered, and rows after the moved block shift too.
			lResetIDRange1 = 9999999
			
			'Cyvirel_Indテーブル読み込み
			strCyvirelInd = "SELECT 0.001,* FROM Cyvirel_Ind WHERE [ID] BETWEEN " & CStr(lResetIDRange0) & " AND " & CStr(lResetIDRange1) & " ORDER BY [ID];"
			
			' The query prepends a constant column, so column 0 is the sort key, column 1 is ID
			' and every table column sits one index higher; columns 4 and 5 hold the
			' upper-category texts.
			Using tblCyvirelInd As DataTable = gclsDbCyvirel.DataTable(strCyvirelInd)
				If Not tblCyvirelInd Is Nothing Then
					If tblCyvirelInd.Rows.Count > 0 Then
						' Without a move range the rows keep their order and are only renumbered
						' below.
						If lMoveSourceIDRange0 > 0 Then
							
							CyvirelOrderIndexBefore = 0
							
							For lCyvirelIndID = 0 To tblCyvirelInd.Rows.Count - 1
								tblCyvirelInd.Rows(lCyvirelIndID)(CyvirelOrderIndexBefore) = 0
							Next 
							
							nMoveTargetIndex = -1
							' Each key becomes the row's 1-based position, and nMoveTargetIndex
							' becomes the position of the first row whose ID is at least
							' lMoveTargetID. For example, IDs 10001, 10002, 20001 with target
							' 20001 give keys 1, 2, 3 and index 3.
							For lCyvirelIndID = 0 To tblCyvirelInd.Rows.Count - 1
								tblCyvirelInd.Rows(lCyvirelIndID)(CyvirelOrderIndexBefore) = lCyvirelIndID + 1
								If nMoveTargetIndex = -1 Then
									If tblCyvirelInd.Rows(lCyvirelIndID)(1) = lMoveTargetID Then
										nMoveTargetIndex = lCyvirelIndID + 1
									Else
										If tblCyvirelInd.Rows(lCyvirelIndID)(1) > lMoveTargetID Then
											nMoveTargetIndex = lCyvirelIndID + 1
										End If
									End If
								End If
							Next 
							
							' After the loop lCyvirelIndID equals Rows.Count, so when no ID
							' reaches the target the moved rows go after the last row.
							If nMoveTargetIndex = -1 Then
								nMoveTargetIndex = 1 + lCyvirelIndID
							End If
							
							For lCyvirelIndID = 0 To tblCyvirelInd.Rows.Count - 1
								
								' Rows are in ID order, so the source block is contiguous, and
								' NowID numbers its rows in their current order, which keeps that
								' order after sorting.
								If tblCyvirelInd.Rows(lCyvirelIndID)(1) >= lMoveSourceIDRange0 And tblCyvirelInd.Rows(lCyvirelIndID)(1) <= lMoveSourceIDRange1 Then
									' The keys land just before the target row in the rows' order,
									' e.g. target at position 5 gives 4.0001, 4.0002, ...
									tblCyvirelInd.Rows(lCyvirelIndID)(CyvirelOrderIndexBefore) = nMoveTargetIndex - 1 + 0.0001 * (NowID + 1)
									NowID = NowID + 1
									' For a move up one level, rows of the moved block give up
									' their column-4 text (level 2 and up) and column-5 text
									' (level 3). The last such text is held to hand on.
									If Not bMoveSameLevel Then
										'--- 上位重要度を無視した移動（親が無ければ）
										If Len(ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(4), "")) > 0 And lMoveIndexLevel > 1 Then
											tempCategory(0) = ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(4), "")
											tblCyvirelInd.Rows(lCyvirelIndID)(4) = ""
										End If
										If Len(ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(5), "")) > 0 And lMoveIndexLevel > 2 Then
											tempCategory(1) = ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(5), "")
											tblCyvirelInd.Rows(lCyvirelIndID)(5) = ""
										End If
									End If
								ElseIf tblCyvirelInd.Rows(lCyvirelIndID)(1) > lMoveSourceIDRange1 Then 
									If Not bMoveSameLevel Then
										'--- 上位重要度を無視した移動（親が無ければ）
										If Len(tempCategory(0)) > 0 AndAlso Len(ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(4), "")) = 0 Then
											tblCyvirelInd.Rows(lCyvirelIndID)(4) = tempCategory(0)
										End If
										If Len(tempCategory(1)) > 0 AndAlso Len(ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(5), "")) = 0 Then
											tblCyvirelInd.Rows(lCyvirelIndID)(5) = tempCategory(1)
										End If
									End If
									Exit For
								End If
							Next 
							
							' Sorts every row by column 0; ShellSort swaps values column by
							' column, so the DataRow objects stay put and only their contents
							' move.
							Call ShellSort(tblCyvirelInd, CShort(tblCyvirelInd.Rows.Count - 1 + 1), CyvirelOrderIndexBefore)
							
							'--- 上位重要度を無視しない移動（上位分類を見直す）
							If bMoveSameLevel Then
								
								' The walk goes up from the last row and tracks each 10000 block
								' (ID*0.0001) and 100 block (ID*0.01) by the old IDs. A block's
								' text is collected and cleared, and at each change of block it is
								' written to the row below, the topmost of the run just passed.
								' For example, sorted old IDs 20005, 20001, 20002 form one run, so
								' a text on 20001 ends on the row holding 20005.
								tempID2(0) = CInt(Int(tblCyvirelInd.Rows(tblCyvirelInd.Rows.Count - 1)(1) * 0.0001))
								tempID2(1) = CInt(Int(tblCyvirelInd.Rows(tblCyvirelInd.Rows.Count - 1)(1) * 0.01))
								tempCategory(0) = ""
								tempCategory(1) = ""
								For lCyvirelIndID = tblCyvirelInd.Rows.Count - 1 To 0 Step -1
									If tempID2(0) <> Int(tblCyvirelInd.Rows(lCyvirelIndID)(1) * 0.0001) Then
										tempID2(0) = CInt(Int(tblCyvirelInd.Rows(lCyvirelIndID)(1) * 0.0001))
										tblCyvirelInd.Rows(lCyvirelIndID + 1)(4) = tempCategory(0)
										tempCategory(0) = ""
									End If
									If tempID2(1) <> Int(tblCyvirelInd.Rows(lCyvirelIndID)(1) * 0.01) Then
										tempID2(1) = CInt(Int(tblCyvirelInd.Rows(lCyvirelIndID)(1) * 0.01))
										tblCyvirelInd.Rows(lCyvirelIndID + 1)(5) = tempCategory(1)
										tempCategory(1) = ""
									End If
									
									If Len(ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(4), "")) > 0 Then
										tempCategory(0) = ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(4), "")
										tblCyvirelInd.Rows(lCyvirelIndID)(4) = ""
									End If
									If Len(ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(5), "")) > 0 Then
										tempCategory(1) = ThatsNull(tblCyvirelInd.Rows(lCyvirelIndID)(5), "")
										tblCyvirelInd.Rows(lCyvirelIndID)(5) = ""
									End If
								Next 
								
								' The first row closes the last run, so it receives whatever text
								' is still held, possibly empty.
								tblCyvirelInd.Rows(0)(4) = tempCategory(0)
								tblCyvirelInd.Rows(0)(5) = tempCategory(1)
							End If
						End If
						
						' The first row keeps the range start as its ID.
						lCyvirelIndID = lResetIDRange0
						bTopRec = True
						
						For i = 0 To tblCyvirelInd.Rows.Count - 1
							If bTopRec Then
								bTopRec = False
							ElseIf Len(ThatsNull(tblCyvirelInd.Rows(i)(4), "")) > 0 Then 
								' A column-4 text opens the next 10000 block: 10005 gives
								' Int(20005*0.0001)*10000+1 = 20001.
								lCyvirelIndID = CInt(Int((lCyvirelIndID + 10000) * 0.0001) * 10000 + 1)
							ElseIf Len(ThatsNull(tblCyvirelInd.Rows(i)(5), "")) > 0 Then 
								' A column-5 text opens the next 100 block: 10005 gives
								' Int(10105*0.01)*100+1 = 10101.
								lCyvirelIndID = CInt(Int((lCyvirelIndID + 100) * 0.01) * 100 + 1)
							Else
								lCyvirelIndID = lCyvirelIndID + 1
							End If
							
							tblCyvirelInd.Rows(i)(1) = lCyvirelIndID
						Next 
						
						'面倒なので、リハビリ
						strCyvirelInd = "UPDATE Cyvirel_Ind SET [ID]=[ID]*-1 WHERE [ID] BETWEEN " & CStr(lResetIDRange0) & " AND " & CStr(lResetIDRange1) & ";"
						' Negating the range in the database moves the old IDs out of the positive
						' range, so the new IDs written below cannot clash with them.
						gclsDbCyvirel.Execute(strCyvirelInd)
						
						strCyvirelInd = "SELECT * FROM Cyvirel_Ind WHERE [ID] BETWEEN -" & CStr(lResetIDRange0) & " AND -" & CStr(lResetIDRange1) & " ORDER BY [ID];"
						With gclsDbCyvirel
							Using rsCyvirelInd As DataTable = .EditTable(strCyvirelInd)
								If Not rsCyvirelInd Is Nothing AndAlso rsCyvirelInd.Rows.Count > 0 Then
									For lCyvirelIndIDNum = 0 To rsCyvirelInd.Rows.Count - 1
										For col = 1 To tblCyvirelInd.Columns.Count - 1
											' The edit table has no sort-key column, so column col
											' maps to col - 1, and rows are paired by position.
											rsCyvirelInd.Rows(lCyvirelIndIDNum)(col - 1) = tblCyvirelInd.Rows(lCyvirelIndIDNum)(col)
										Next 
									Next 
								End If
							End Using
							.EditTableUpdate()
						End With
						
					End If
				End If
			End Using
			
			' Any ID still negative, such as a row the copy did not overwrite, is turned positive
			' again so no negated IDs remain.
			If gclsDbCyvirel.ExecuteScalarNum("SELECT COUNT([ID]) FROM Cyvirel_Ind WHERE [ID]<0;") > 0 Then
				strCyvirelInd = "UPDATE Cyvirel_Ind SET [ID]=[ID]*-1 WHERE [ID]<0;"
				gclsDbCyvirel.Execute(strCyvirelInd)
			End If
		End If
	End Sub
	
	'--------------------------------------------------------------------------------
	' ソートルーチン (shell sort) : nOrderIndex列目を比較する
	'--------------------------------------------------------------------------------
	Public Sub ShellSort(ByRef dt As DataTable, ByVal nCount As Short, ByVal nOrderIndex As Short)
		' Sorts the first nCount rows ascending by column nOrderIndex read as Decimal. The gap m
		' starts at nCount\2 and halves down to 1; for each gap, an insertion sort runs over rows
		' k, k+m, k+2m, ..., swapping whole rows value by value.
		On Error Resume Next
		Dim h As Short, hval As Decimal
		Dim m As Short, mval As Decimal
		Dim j, i, k As Short
		
		m = nCount \ 2
		Do While (m > 0)
			k = 0
			Do While (k < m)
				j = k + m
				Do While (j < nCount)
					i = j - m
					Do While (i >= k)
						hval = CDec(dt.Rows(i + m)(nOrderIndex))
						mval = CDec(dt.Rows(i)(nOrderIndex))
						If hval < mval Then
							For h = 0 To dt.Columns.Count - 1
								Dim temp As Object
								temp = dt.Rows(i + m)(h)
								dt.Rows(i + m)(h) = dt.Rows(i)(h)
								dt.Rows(i)(h) = temp
							Next 
						Else
							' Once a pair is in order, the rows earlier in the chain are already
							' sorted for this gap.
							Exit Do
						End If
						i = i - m
					Loop 
					j = j + m
				Loop 
				k = k + 1
			Loop 
			m = m \ 2
		Loop 
	End Sub
	
	'--------------------------------------------------------------------------------
	' Cyvirel_Indの並び変え
	'--------------------------------------------------------------------------------
	Private Sub ChangeCyvirelIndexOrder(ByVal nSourceIndex As Short, ByVal lSourceRow As Integer, ByVal nTargetIndex As Short, ByVal lTargetRow As Integer)
		On Error Resume Next
		
		Dim i As Integer
		Dim NowOrder(2) As Integer
		Dim NowTopRow(2) As Integer
		
		Dim vsg() As C1.Win.C1FlexGrid.C1FlexGrid
		
		Dim SourceID As Integer
		Dim TargetID As Integer
		
		Dim SourceIDIndex0 As Integer
		Dim SourceIDIndex1 As Integer
		
		Dim TargetIDIndex0 As Integer
		Dim TargetIDIndex1 As Integer
		
		' Grids are indexed by level; column 0 of a grid row holds the Cyvirel_Ind ID.
		vsg = New C1.Win.C1FlexGrid.C1FlexGrid() {vsgGroup0, vsgGroup1, vsgGroup2, vsgGroup3}
		
		' A negative row on either side ends the move with no change.
		If lSourceRow < 0 Or lTargetRow < 0 Then
			Exit Sub
		End If
		
		SourceID = vsg(nSourceIndex)(lSourceRow, 0)
		TargetID = vsg(nTargetIndex)(lTargetRow, 0)
		
		If SourceID = TargetID Then
			Exit Sub
		End If
		
		If nSourceIndex = nTargetIndex Then
			'--- レベルが同じ
			Select Case nSourceIndex
				' Level 1 renumbers from the start of the lower ID's 10000 block and moves the
				' source's whole 10000 block; 30005 gives 30001 to 39999.
				Case 1
					If SourceID > TargetID Then
						SourceIDIndex0 = CInt(Int(CDbl(TargetID) * 0.0001) * 10000 + 1)
					Else
						SourceIDIndex0 = CInt(Int(CDbl(SourceID) * 0.0001) * 10000 + 1)
					End If
					
					' This bound is replaced with 9999999 by ResetCyvirelIndexOrder.
					SourceIDIndex1 = 9999999
					TargetIDIndex0 = CInt(Int(CDbl(SourceID) * 0.0001) * 10000 + 1)
					TargetIDIndex1 = TargetIDIndex0 + 9998
				' Level 2 renumbers within the source's 10000 block and moves its 100 block (30205
				' gives 30201 to 30299); level 3 moves the single ID within its 100 block.
				Case 2
					SourceIDIndex0 = CInt(Int(CDbl(SourceID) * 0.0001) * 10000 + 1)
					SourceIDIndex1 = SourceIDIndex0 + 9998
					
					TargetIDIndex0 = CInt(Int(CDbl(SourceID) * 0.01) * 100 + 1)
					TargetIDIndex1 = TargetIDIndex0 + 98
				Case 3
					SourceIDIndex0 = CInt(Int(CDbl(SourceID) * 0.01) * 100 + 1)
					SourceIDIndex1 = SourceIDIndex0 + 98
					
					TargetIDIndex0 = CInt(SourceID)
					TargetIDIndex1 = CInt(SourceID)
			End Select
		ElseIf nSourceIndex - nTargetIndex = 1 Then 
			'たぶん、１レベル上の重要度へ
			Select Case nSourceIndex
				' Moving up one level, the reset covers both 10000 blocks. TargetID becomes the
				' last ID of the target's block (20005 gives 29999), so the moved 100 block lands
				' after every row of that block.
				Case 2
					If SourceID > TargetID Then
						SourceIDIndex0 = CInt(Int(CDbl(TargetID) * 0.0001) * 10000 + 1)
						SourceIDIndex1 = CInt(Int(CDbl(SourceID) * 0.0001) * 10000 + 9999)
					Else
						SourceIDIndex0 = CInt(Int(CDbl(SourceID) * 0.0001) * 10000 + 1)
						SourceIDIndex1 = CInt(Int(CDbl(TargetID) * 0.0001) * 10000 + 9999)
					End If
					
					TargetIDIndex0 = CInt(Int(CDbl(SourceID) * 0.01) * 100 + 1)
					TargetIDIndex1 = TargetIDIndex0 + 98
					
					TargetID = CInt(Int(CDbl(TargetID) * 0.0001) * 10000 + 9999)
				Case 3
					If SourceID > TargetID Then
						SourceIDIndex0 = CInt(Int(CDbl(TargetID) * 0.01) * 100 + 1)
						SourceIDIndex1 = CInt(Int(CDbl(SourceID) * 0.01) * 100 + 99)
					Else
						SourceIDIndex0 = CInt(Int(CDbl(SourceID) * 0.01) * 100 + 1)
						SourceIDIndex1 = CInt(Int(CDbl(TargetID) * 0.01) * 100 + 99)
					End If
					
					TargetIDIndex0 = CInt(SourceID)
					TargetIDIndex1 = CInt(SourceID)
					
					TargetID = CInt(Int(CDbl(TargetID) * 0.01) * 100 + 99)
			End Select
		End If
		
		' SourceIDIndex0 stays 0 for level 0 and for level pairs not handled above, and then
		' nothing is done.
		If SourceIDIndex0 > 0 Then
			'Cyvirel_Indの並び返送
			Call ResetCyvirelIndexOrder(SourceIDIndex0, SourceIDIndex1, TargetIDIndex0, TargetIDIndex1, TargetID, nSourceIndex = nTargetIndex, nSourceIndex)
			
			'各グリットのカレントを元に戻す
			For i = 1 To 3
				' Row and TopRow of grids 1 to 3 are saved because refreshing from grid 0 reloads
				' them.
				NowOrder(i - 1) = vsg(i).Row
				NowTopRow(i - 1) = vsg(i).TopRow
			Next 
			'表示更新
			vsgGroup_AfterRowColChange(vsgGroup0, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup0.GetCellRange(0, 0), vsgGroup0.GetCellRange(vsgGroup0.Row, 1)))
			'各グリットのカレントを元に戻す（表示更新）
			For i = 1 To 3
				' The saved row is restored only where it still exists.
				If vsg(i).Rows.Count > NowOrder(i - 1) Then
					vsg(i).Row = NowOrder(i - 1)
				End If
			Next 
			
			'カレントを移動
			If nSourceIndex = nTargetIndex Then
				'同じ重要度の場合 同一レベルのカレントを移動して、重要度表示更新
				Call vsgGroup_AfterRowColChange(vsg(nSourceIndex - 1), New C1.Win.C1FlexGrid.RangeEventArgs(vsg(nSourceIndex - 1).GetCellRange(0, 0), vsg(nSourceIndex - 1).GetCellRange(vsg(nSourceIndex - 1).Row, 1)))
				' Moving down removes the source row from above the target, so the target's row
				' number drops by one.
				If lSourceRow > lTargetRow Then
					vsg(nSourceIndex).Row = lTargetRow
				Else
					vsg(nSourceIndex).Row = lTargetRow - 1
				End If
			ElseIf nSourceIndex - nTargetIndex = 1 Then 
				'異なる重要度の場合 上位の重要度のカレントを対象レベルから移動して、レベル全体の表示更新
				If vsg(nTargetIndex).Rows.Count > vsg(nTargetIndex).Rows.Fixed Then
					' The target grid's row is clamped to its last row; the moved rows now close
					' the target's block, so the source grid selects its last row.
					If vsg(nTargetIndex).Rows.Count - 1 > lTargetRow Then
						vsg(nTargetIndex).Row = lTargetRow
					Else
						vsg(nTargetIndex).Row = vsg(nTargetIndex).Rows.Count - 1
					End If
					vsg(nSourceIndex).Row = vsg(nSourceIndex).Rows.Count - 1
				End If
			End If
			
			'各グリットのTopRowを元に戻す
			For i = 1 To 3
				' Restoring TopRow keeps each grid scrolled as it was before the refresh.
				vsg(i).TopRow = NowTopRow(i - 1)
			Next 
		End If
	End Sub
End Class
