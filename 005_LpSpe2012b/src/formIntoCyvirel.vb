' Lets the user pick one unit price and returns it as a single gsSep-joined string of code, name,
' standard, unit and price. GS_CyvirelDetail stores the requested code and unit, shows the form
' modally, and returns whatever cmdOK_Click or a close left in msCyvirelDetail. The category tab
' walks four group grids, where each selection loads the next level and the last loads the price
' list. The staff tab filters an in-memory table with radio buttons, and the search tab runs a
' stoppable query whose loops yield through DoEvents. Load must name the price grids' columns
' before anything fills them, because those grids are filled and read by column name.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' Modal dialog that returns one unit price. mnFindStop drives the search loop: 0 lets it run, 1
''' asks it to stop at its next check, and 2 means the dialog is being accepted or closed. Tabs are
''' told apart by their Tag (CYVIREL, MADE, FIND) rather than by index, because tabPage1 is removed
''' outside staff mode and that shifts the indexes.
''' </summary>
Friend Class formIntoCyvirel
	Inherits System.Windows.Forms.Form
	
	'検索ストップフラグ
	Private mnFindStop As Short
	
	'返り値
	Private msCyvirelDetail As String
	
	'Mode2用
	Private msCode As String
	''' <summary>
	''' msCode picks the row that is preselected in the tree and in gridMade. When msUnit is not
	''' empty, cmdOK_Click refuses any row whose unit differs once both are folded to full-width
	''' upper case.
	''' </summary>
	Private msUnit As String
	
	'ロード中か否か
	Private mbLoadingNotShowCyvirel As Boolean
	
	''' <summary>
	''' The ByRef arguments are only read. ShowDialog blocks until the form closes, so the returned
	''' value is the one OK stored, or "" after Cancel or the close box.
	''' </summary>
	Public Function GS_CyvirelDetail(ByRef sCode As String, ByRef sUnit As String) As String
		msCode = sCode
		msUnit = sUnit
		ShowDialog()
		GS_CyvirelDetail = msCyvirelDetail
	End Function
	
	''' <summary>
	''' Keeps a combo's history newest-first without duplicates. Choose maps Index 0 to cboFind0 and
	''' 1 to cboFind1. Text already in the list stays where it is. New text goes to the top, and
	''' past 20 items the bottom item is dropped. Example: 20 items plus a new term make 21, so the
	''' 21st is removed.
	''' </summary>
	Private Sub M_SetCombo(ByRef Index As Short)
		
		On Error Resume Next
		
		Dim cboTarget As ComboBox
		cboTarget = Choose(Index + 1, cboFind0, cboFind1)
		
		Dim n As Short
		With cboTarget
			For n = 0 To .Items.Count - 1
				If VB6.GetItemString(cboTarget, n) = cboTarget.Text Then
					Exit For
				End If
			Next n
			' The loop leaves n at Items.Count only when no item matched, which is how a new term
			' is detected.
			If n > .Items.Count - 1 Then
				.Items.Insert(0, cboTarget.Text)
				If .Items.Count > 20 Then
					.Items.RemoveAt(.Items.Count - 1)
				End If
			End If
		End With
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	''' <summary>
	''' Clearing the result makes GS_CyvirelDetail return "". mnFindStop = 2 ends a running search
	''' without restoring its controls.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		msCyvirelDetail = ""
		mnFindStop = 2
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
	End Sub
	
	''' <summary>
	''' Keeps the search history as a most-recent-first list in _Public rows nStart through nEnd,
	''' with the newest at nStart. If the term already sits in that range, its row is the one
	''' removed; otherwise the row at nEnd, the oldest slot, is removed. Rows below the freed slot
	''' then shift up by one ID, and the term is inserted at nStart. Example with rows 851-855 and
	''' the term at 853: 853 is deleted, 852 becomes 853, 851 becomes 852, and the term is written
	''' as 851.
	''' </summary>
	Private Sub M_FindHistoryWrite(ByRef sFind As String, ByRef nStart As Short, ByRef nEnd As Short)
		
		On Error Resume Next
		
		Dim nAll As Integer
		Dim sSQL As String
		Dim dtSet As System.Data.DataTable
		
		' BETWEEN is inclusive, so the duplicate found may also be the nEnd row itself.
		sSQL = "SELECT ID FROM _Public WHERE (" & "[ID] BETWEEN " & CStr(nStart) & " AND " & CStr(nEnd) & ") AND " & "      [LclStr1] = '" & Replace(sFind, "'", "''") & "';"
		dtSet = gclsDbWork.DataTable(sSQL)
			If (Not dtSet Is Nothing) Then
				If dtSet.Rows.Count > 0 Then
					If Not IsDBNull(dtSet.Rows(0).Item("Id")) Then
						' nEnd is ByRef, so when a variable is passed this moves the caller's
						' value too.
						nEnd = dtSet.Rows(0).Item("Id")
					End If
				End If
			End If
			If Not dtSet Is Nothing Then dtSet.Dispose()
		sSQL = "DELETE * FROM _Public WHERE [ID] = " & CStr(nEnd) & ";"
		gclsDbWork.Execute(sSQL)
		
		' Rows are renumbered from the highest ID down, so each row moves into the slot just
		' vacated above it and no two rows share an ID at any step.
		sSQL = "SELECT * FROM _Public WHERE [ID] >= " & CStr(nStart) & " AND [ID] < " & CStr(nEnd) & " ORDER BY [ID] DESC;"
		dtSet = gclsDbWork.DataTable(sSQL)
			If (Not dtSet Is Nothing) Then
				If dtSet.Rows.Count > 0 Then
					nAll = 0
					Dim i As Integer
					For i = 0 To dtSet.Rows.Count - 1
						' At most 1000 rows are renumbered per write.
						If nAll >= 1000 Then Exit For
						gclsDbWork.Execute("UPDATE _Public SET [ID]=[ID]+1 WHERE " & " [ID] = " & dtSet.Rows(i).Item("ID") & ";")
						nAll = nAll + 1
					Next 
				End If
			End If
			If Not dtSet Is Nothing Then dtSet.Dispose()
		
		' Result is written as 0. M_LoadFindHistory reads back only ID and LclStr1.
		sSQL = "INSERT INTO _Public(ID, Result, LclStr1) VALUES (" & CStr(nStart) & " , 0, '" & Replace(sFind, "'", "''") & "');"
		gclsDbWork.Execute(sSQL)
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	''' <summary>
	''' Builds a WHERE fragment from both search boxes, joined by the text of cboCase (OR or AND).
	''' Index 1 matches name or standard for the Cyvirel query. Index 2 also matches Cyvirel_Base.県Code for
	''' the joined prefecture query. With both boxes empty it returns "1", which matches every row.
	''' </summary>
	Private Function MS_SqlFindNameStand(ByRef Index As Short) As String
		
		Dim sSql As String
		
		sSql = ""
		
		On Error Resume Next
		
		Dim sFind0 As String
		Dim sFind1 As String
		sFind0 = Replace(cboFind0.Text, "'", "''")
		sFind1 = Replace(cboFind1.Text, "'", "''")
		
		Select Case Index
			Case 1
				If VB.Len(cboFind0.Text) <> 0 Then
					sSql = sSql & "(INSTR(Cyvirel.cName,'" & sFind0 & "') OR INSTR(Cyvirel.cStand,'" & sFind0 & "'))"
				End If
				If VB.Len(cboFind1.Text) <> 0 Then
					If VB.Len(sSql) <> 0 Then
						' The connector is cboCase's text spliced in as written, and Load fills
						' cboCase with only OR and AND. Example: "pipe" AND "100" gives
						' (INSTR(cName,'pipe') OR INSTR(cStand,'pipe')) AND (INSTR(cName,'100') OR
						' INSTR(cStand,'100')).
						sSql = sSql & " " & cboCase.Text & " "
					End If
					sSql = sSql & "(INSTR(Cyvirel.cName,'" & sFind1 & "') OR INSTR(Cyvirel.cStand,'" & sFind1 & "'))"
				End If
				If VB.Len(sSql) = 0 Then sSql = "1"
			Case 2
				sSql = ""
				If VB.Len(cboFind0.Text) <> 0 Then
					sSql = sSql & "(INSTR(Cyvirel_Base.県Code,'" & sFind0 & "') OR INSTR(Cyvirel.cName,'" & sFind0 & "') OR " & "INSTR(Cyvirel.cStand,'" & sFind0 & "'))"
				End If
				If VB.Len(cboFind1.Text) <> 0 Then
					If VB.Len(sSql) <> 0 Then
						sSql = sSql & " " & cboCase.Text & " "
					End If
					sSql = sSql & "(INSTR(Cyvirel_Base.県Code,'" & sFind1 & "') OR INSTR(Cyvirel.cName,'" & sFind1 & "') OR " & "INSTR(Cyvirel.cStand,'" & sFind1 & "'))"
				End If
				If VB.Len(sSql) = 0 Then sSql = "1"
		End Select
		
		MS_SqlFindNameStand = sSql
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Function
	
	''' <summary>
	''' Returns True when both boxes are empty or when either holds a quote, comma or parenthesis,
	''' and cmdFind_Click then returns without searching. Each hit is ORed into bError, so a single
	''' hit is enough.
	''' </summary>
	Private Function MB_InputError() As Boolean
		
		Dim bError As Boolean
		Dim bLike As Boolean
		bLike = True
		
		On Error Resume Next
		
		If VB.Len(cboFind0.Text) = 0 And VB.Len(cboFind1.Text) = 0 Then bError = bError Or 1
		If InStr(cboFind0.Text, "'") <> 0 Then bError = bError Or 1
		If InStr(cboFind0.Text, ",") <> 0 Then bError = bError Or bLike
		If InStr(cboFind0.Text, "(") <> 0 Then bError = bError Or bLike
		If InStr(cboFind0.Text, ")") <> 0 Then bError = bError Or bLike
		If InStr(cboFind1.Text, "'") <> 0 Then bError = bError Or bLike
		If InStr(cboFind1.Text, ",") <> 0 Then bError = bError Or bLike
		If InStr(cboFind1.Text, "(") <> 0 Then bError = bError Or bLike
		If InStr(cboFind1.Text, ")") <> 0 Then bError = bError Or bLike
		
		MB_InputError = bError
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Function
	
	''' <summary>
	''' Handles both the Find button and the Stop button, which share one spot on the form. Stop
	''' only beeps and sets mnFindStop to 1. The running search is still inside this handler and
	''' sees the flag at its next DoEvents check. A search validates input, locks the controls,
	''' saves the terms to history, runs one UNION query, tags each row with its category, then
	''' sorts and writes up to 500 rows with a heading row per category. It then falls through to
	''' Err_Renamed, which unlocks the controls.
	''' </summary>
	Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cmdFind0.Click, cmdFind1.Click
		
		Dim vSV As Object
		Dim sSV As String
		Dim nSV As Short
		Dim dtCallBack() As System.Data.DataRow
		Dim bCellBackColor As Boolean
		
		Dim nAllCount As Integer
		' Static so that a Stop click, which re-enters this handler and reaches Err_Renamed at
		' once, sizes the grid and reports the count from the search still running rather than
		' from zero.
		Static lCount As Integer
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		' Static for the same reason as lCount. It counts the category heading rows written so
		' far.
		Static nStartRow As Short
		Dim nMokujiId As Integer
		Dim nMokujiIdTemp As Integer
		Dim nDisp As Integer
		Dim lPage As Integer
		
		On Error GoTo Err_Renamed
		
		' A Stop click skips everything below and drops straight through to Err_Renamed.
		If eventSender.Equals(cmdFind1) Then
			Beep()
			mnFindStop = 1
		Else
			If MB_InputError() Then Exit Sub
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			nStartRow = 0
			lCount = 0
			mnFindStop = 0
			
			Dim sSql As String
			Dim sUse As String
			Dim sNameStandU As String
			Dim sNameStandL As String
			Dim strCyvirelList As String
			Dim nFId As Short
			Dim sMdlStart As String
			Dim sMdlEnd As String
			Dim lColor As Integer
			Dim dt As System.Data.DataTable
			Dim dt2 As System.Data.DataTable
			Dim dt3 As System.Data.DataTable
			Dim dtUsedCyvirel As System.Data.DataTable
			
			' A value above -1 adds the second SELECT for that prefecture's codes of 14 or more
			' characters.
			nFId = GetKenId()
			
			lblKenCode.Text = ""
			lblKenCode.Refresh()
			
			' While the search runs, only Stop stays usable. Hiding cmdFind0 also tells
			' gridFind_AfterRowColChange that a search is in progress.
			cboFind0.Enabled = False
			cboFind1.Enabled = False
			cboCase.Enabled = False
			gridFind.Enabled = False
			cmdOK.Enabled = False
			cmdCancel.Enabled = False
			cmdFind0.Visible = False
			cmdFind1.Visible = True
			' Focus can fail if the button cannot take focus yet, and only that call's error is
			' ignored.
			On Error Resume Next
			cmdFind1.Focus()
			On Error GoTo Err_Renamed
			gridFind.Rows.Count = gridFind.Rows.Fixed
			
			' 検索履歴を保存(***フィールド([_Public])テーブル使用***)
			lblHelp.Text = "検索条件を保存中です。しばらくお待ち下さい..."
			lblHelp.Refresh()
			If VB.Len(cboFind0.Text) <> 0 Then
				M_SetCombo((0))
				' Box 0's history lives in IDs 851-899 and box 1's in 901-949. M_LoadFindHistory
				' reads it back by the same ranges, so the two must change together.
				M_FindHistoryWrite(cboFind0.Text, 851, 899)
				' 851-899
			End If
			If VB.Len(cboFind1.Text) <> 0 Then
				M_SetCombo((1))
				M_FindHistoryWrite(cboFind1.Text, 901, 949)
				' 901-949
			End If
			
			' *** 単価履歴の検索が重い! ***
			lblHelp.Text = "検索の準備中です。しばらくお待ち下さい..."
			lblHelp.Refresh()
			' DoEvents lets a Stop click or a tab change run now. Any nonzero mnFindStop then
			' jumps straight to Err_Renamed.
			System.Windows.Forms.Application.DoEvents()
			' Cancel
			If mnFindStop Then GoTo Err_Renamed
			' These give the price column lists spliced into the first and second SELECT.
			sMdlStart = GS_SqlFindPrice((1))
			sMdlEnd = GS_SqlFindPrice((2))
			
			
			sNameStandL = MS_SqlFindNameStand((1))
			sNameStandU = MS_SqlFindNameStand((2))
			
			' Cyvirel_Base_Ind comes from the work database. It is read once per search and then
			' filtered in memory for each prefecture row.
			dtUsedCyvirel = gclsDbWork.DataTable("SELECT * FROM Cyvirel_Base_Ind;")
			
			' Both SELECTs yield the same columns in the same order, with 0 placeholders for
			' MokujiID, Used, 県ID and 種別ID, as UNION requires. The merge below overwrites
			' MokujiID, and this column order fixes the ordinals read later by position. The first
			' SELECT takes codes shorter than 14 characters whose ChangeCode is empty or equals
			' GN_HarborLevel(). It leaves out 11-character codes whose standard holds ⇒.
			sSql = "SELECT 0 AS MokujiID, Cyvirel.[Index], "
			sSql = sSql & "       Cyvirel.Code, Cyvirel.cName, Cyvirel.cStand, Cyvirel.cUnit,"
			sSql = sSql & "       0 AS Used, " & sMdlStart & ", 0 AS 県ID, 0 AS 種別ID "
			sSql = sSql & "FROM   Cyvirel "
			sSql = sSql & "WHERE  (" & sNameStandL & ") AND "
			sSql = sSql & "       (LEN(Cyvirel.Code)<14) AND (Cyvirel.Code>='0003') AND "
			sSql = sSql & "       (Cyvirel.ChangeCode IS NULL OR LEN(Cyvirel.ChangeCode)=0 OR Cyvirel.ChangeCode='" & CStr(GN_HarborLevel()) & "') AND "
			sSql = sSql & "       (ISNULL(Cyvirel.cStand) OR NOT(LEN(Cyvirel.Code)=11 AND INSTR(Cyvirel.cStand,'⇒')>0)) "
			If nFId > -1 Then
				sSql = sSql & "UNION "
				sSql = sSql & "SELECT 0 AS MokujiID,Cyvirel.[Index], "
				sSql = sSql & "       Cyvirel.Code, Cyvirel.cName, Cyvirel.cStand, Cyvirel.cUnit,"
				' This SELECT joins Cyvirel_Base to take prefecture nFId's codes of 14 or more
				' characters, and it also matches the search terms against 県Code.
				sSql = sSql & "       0 AS Used, " & sMdlEnd & ", Cyvirel_Base.県ID, Cyvirel_Base.種別ID "
				sSql = sSql & "FROM  (Cyvirel INNER JOIN Cyvirel_Base ON Cyvirel.Code = Cyvirel_Base.Code) "
				sSql = sSql & "WHERE (" & sNameStandU & ")"
				sSql = sSql & "  AND (LEN(Cyvirel.Code) >= 14) AND (Cyvirel.Code>='0003')"
				sSql = sSql & "  AND (Cyvirel_Base.県ID = " & CStr(nFId) & ")"
				sSql = sSql & "  AND (ISNULL(Cyvirel.ChangeCode) OR LEN(Cyvirel.ChangeCode)=0 OR Cyvirel.ChangeCode='" & CStr(GN_HarborLevel()) & "') "
			End If
			' The merge below needs the rows in Code order.
			sSql = sSql & "ORDER BY Cyvirel.[Code];"
			dt2 = gclsDbCyvirel.DataTable(sSql)
				nAllCount = dt2.Rows.Count
				'单价目次表
				If dt2 Is Nothing OrElse dt2.Rows.Count = 0 Then
					lblHelp.Text = "見つかりませんでした。"
					gridFind.Rows.Count = gridFind.Rows.Fixed
				Else
					lblHelp.Text = "単価の目次を取得中です。しばらくお待ち下さい..."
					lblHelp.Refresh()
					' StrtCode order pairs with dt2's Code order, which lets the merge tag every
					' row in one pass.
					sSql = "SELECT ID,StrtCode,EndCode,BigIndex,MdlIndex,SmlIndex FROM Cyvirel_Ind ORDER BY StrtCode;"
					dt3 = gclsDbCyvirel.DataTable(sSql)
						If Not dt3 Is Nothing Then
							If dt3.Rows.Count > 0 Then
								'***********************************************
								'***追加開始(***目次単価の順序をあわせる***)***
								'MokujiIndex
								i = 0
								'MokujiAllIndex
								j = 0
								' Two-pointer merge. dt3 is ordered by StrtCode and dt2 by Code,
								' so one pass tags each result row with the ID of the Cyvirel_Ind
								' range [StrtCode, EndCode) that contains its code. Codes compare
								' as strings. A code that no range contains keeps MokujiID 0. The
								' loop ends when either table runs out.
								While (dt3.Rows.Count - 1 >= i)
									If (dt2.Rows.Count - 1 < j) Then Exit While
									If dt3.Rows(i).Item("StrtCode") <= dt2.Rows(j).Item("Code") And dt3.Rows(i).Item("EndCode") > dt2.Rows(j).Item("Code") Then
										'将目次的ID赋值给dt2中的目次ID
										dt2.Rows(j).Item("MokujiID") = dt3.Rows(i).Item("ID")
										j = j + 1
									Else
										' A range that starts below the code without containing it
										' lies wholly before the code, so the range advances.
										' Otherwise the code comes before the range and is passed
										' over untagged. Example: ranges [0100,0200) and
										' [0300,0400) with codes 0150, 0250 and 0350. 0150 gets
										' the first ID. 0250 moves past the first range and is
										' then passed over with 0. 0350 gets the second ID.
										If dt3.Rows(i).Item("StrtCode") < dt2.Rows(j).Item("Code") Then
											i = i + 1
										Else
											j = j + 1
										End If
									End If
								End While
							End If
						End If
						If Not dt3 Is Nothing Then dt3.Dispose()
					System.Windows.Forms.Application.DoEvents()
					' Cancel
					If mnFindStop Then GoTo Err_Renamed
					' The category-name walk for heading rows relies on this ID order.
					sSql = "SELECT ID,BigIndex,MdlIndex,SmlIndex FROM Cyvirel_Ind ORDER BY ID;"
					dt = gclsDbCyvirel.DataTable(sSql)
						If Not dt Is Nothing Then
							If dt.Rows.Count > 0 Then
								System.Windows.Forms.Application.DoEvents()
								' Cancel
								If mnFindStop Then GoTo Err_Renamed
								lblHelp.Text = "検索中です。しばらくお待ち下さい..."
								lblHelp.Refresh()
								bCellBackColor = True
								' nDisp is the last dt2 position to process, so at most 500 rows
								' are handled unless untagged rows extend it.
								If dt2.Rows.Count < 500 Then
									'最多提取500条
									nDisp = dt2.Rows.Count - 1
								Else
									nDisp = 499
								End If
								'赋初始数据;
								gridFind.Rows.Count = gridFind.Rows.Fixed + nDisp + 1
								' lPage, the number of rows visible now, is used to keep the
								' newest written row in view.
								lPage = gridFind.BottomRow - gridFind.TopRow
								'*****按目次顺序排序开始*****
								Dim Index As Integer
								Dim MokujiID As Integer
								Dim indexID As Integer
								Dim ColCount As Integer
								Dim arrObj() As Object
								' arrObj holds one row's values while two dt2 rows are swapped
								' column by column.
								ReDim arrObj(dt2.Columns.Count - 1)
								Index = 0
								' A selection sort over dt2. Each pass finds the row with the
								' smallest MokujiID, breaking ties by the smaller Index, and swaps
								' it into position Index, so only rows that get shown are sorted.
								' Untagged rows have MokujiID 0, so they come first and are
								' skipped. Each one extends nDisp so that it does not use up one
								' of the 500 slots. Example: 3 untagged and 600 tagged rows end
								' with nDisp 502 and 500 prices shown.
								While Index <= nDisp
									'理论最多提取500条
									If Index Mod 10 = 0 Then
										System.Windows.Forms.Application.DoEvents()
										' Cancel
										If mnFindStop Then GoTo Err_Renamed
									End If
									' The last row has nothing after it to compare, so it needs no
									' search.
									If Index < dt2.Rows.Count - 1 Then
										MokujiID = Index
										For indexID = Index + 1 To dt2.Rows.Count - 1
											If dt2.Rows(MokujiID).Item("MokujiID") > dt2.Rows(indexID).Item("MokujiID") Then
												MokujiID = indexID
											ElseIf dt2.Rows(MokujiID).Item("MokujiID") = dt2.Rows(indexID).Item("MokujiID") Then
												If ThatsNullNum(dt2.Rows(MokujiID).Item("Index")) > ThatsNullNum(dt2.Rows(indexID).Item("Index")) Then
													MokujiID = indexID
												End If
											End If
										Next indexID
										'*****换行交换*****
										For ColCount = 0 To dt2.Columns.Count - 1
											arrObj(ColCount) = dt2.Rows(Index).Item(ColCount)
											dt2.Rows(Index).Item(ColCount) = dt2.Rows(MokujiID).Item(ColCount)
											dt2.Rows(MokujiID).Item(ColCount) = arrObj(ColCount)
										Next ColCount
									End If
									If dt2.Rows(Index).Item("MokujiID") <= 0 Then
										'ここ見つからない目次？
										nMokujiIdTemp = nMokujiIdTemp + 1
										' nDisp grows only while dt2 still has rows beyond it.
										If nDisp + 1 <= dt2.Rows.Count - 1 Then
											'控制最多只取500条
											nDisp = nDisp + 1
										End If
									Else
										'検索結果
										lCount = lCount + 1
										'MOKUJ行生成開始
										If nMokujiId <> dt2.Rows(Index).Item("MokujiID") Then
											' A change of MokujiID starts a new category, which
											' takes one extra grid row. nStartRow counts these
											' rows, so each price lands at nStartRow + lCount.
											' With one fixed row, the first heading goes to row 1
											' and its first price to row 2.
											gridFind.Rows.Count = gridFind.Rows.Count + 1
											sUse = ""
											sSV = ""
											' Cyvirel_Ind IDs encode the hierarchy. An ID with ID Mod
											' 10000 = 1 heads a big category, and one with ID Mod
											' 100 = 1 heads a middle category. Walking in ID order
											' up to the target keeps the last big and middle names
											' seen. Example: target 30205 takes BigIndex from
											' 30001, MdlIndex from 30201 and SmlIndex from 30205.
											For k = 0 To dt.Rows.Count - 1
												If dt.Rows(k).Item("ID") Mod 10000 = 1 Then
													sUse = ThatsNull(dt.Rows(k).Item("BigIndex"))
												End If
												If dt.Rows(k).Item("ID") Mod 100 = 1 Then
													sSV = ThatsNull(dt.Rows(k).Item("MdlIndex"))
												End If
												If dt2.Rows(Index).Item("MokujiID") <= dt.Rows(k).Item("ID") Then
													Exit For
												End If
											Next 
											' k stays inside dt only when the walk reached an ID
											' at or above the target. Otherwise the heading row is
											' still added but gets no text.
											If k <= dt.Rows.Count - 1 Then
												gridFind.Item(nStartRow + lCount, "NAME") = sUse & " / " & sSV & " / " & ThatsNull(dt.Rows(k).Item("SmlIndex"))
												gridFind.Select(nStartRow + lCount, 0, nStartRow + lCount, gridFind.Cols.Count - 1)
												SetGridForeColorOLE(gridFind, nStartRow + lCount, 1, nStartRow + lCount, gridFind.Cols.Count - 1, glColorUser)
											End If
											nStartRow = nStartRow + 1
											nMokujiId = dt2.Rows(Index).Item("MokujiID")
											bCellBackColor = True
										End If
										'各予定一行開始
										strCyvirelList = "0"
										'		単価の取出
										If Len(dt2.Rows(Index).Item("Code")) >= 14 Then
											'ローカル単価
											dtCallBack = dtUsedCyvirel.Select("県ID=" & CStr(dt2.Rows(Index).Item("県ID")) & " AND " & "種別ID=" & CStr(dt2.Rows(Index).Item("種別ID")))
											' For this prefecture and kind, the Cyvirel_Base_Ind
											' row's Used value is the number n of the PriceN
											' column to read from Cyvirel_Base. With no such row,
											' or with Used 0, the price stays "0".
											If dtCallBack.Length > 0 AndAlso ThatsNullNum(dtCallBack(0).Item("Used")) > 0 Then
												strCyvirelList = gclsDbCyvirel.ExecuteScalarNum("SELECT Price" & ThatsNull(dtCallBack(0).Item("Used")) & " FROM Cyvirel_Base WHERE Code = '" & dt2.Rows(Index).Item("Code") & "'")
											End If
										ElseIf VB.Left(dt2.Rows(Index).Item("Code"), 2) = "81" Then
											' Read by position. Ordinal 6 is this query's Used
											' column, so the value is the column GN_UsePrice(21)
											' places after it. This query has MokujiID in front;
											' M_LoadCyvirel reads by the name "Price" & n instead.
											strCyvirelList = dt2.Rows(Index).Item(6 + GN_UsePrice(21))
										Else
											strCyvirelList = dt2.Rows(Index).Item(6 + GN_UsePrice(22))
										End If
										
										gridFind.Item(nStartRow + lCount, "ID") = ThatsNullInt(dt2.Rows(Index).Item("Index"), 0)
										gridFind.Item(nStartRow + lCount, "CODE") = ThatsNull(dt2.Rows(Index).Item("Code"))
										gridFind.Item(nStartRow + lCount, "NAME") = ThatsNull(dt2.Rows(Index).Item("cName"))
										gridFind.Item(nStartRow + lCount, "STAND") = ThatsNull(dt2.Rows(Index).Item("cStand"))
										gridFind.Item(nStartRow + lCount, "UNIT") = ThatsNull(dt2.Rows(Index).Item("cUnit"))
										gridFind.Item(nStartRow + lCount, "PRICE") = GetNumFormat(strCyvirelList)
										
										' Text colour follows code length. 10 gives
										' glColorCyvirel. 11 gives glColorArrow when the standard
										' holds ⇒ and glColorLand otherwise. 12 gives glColorUser,
										' 9 and 13 give glColorAuto, 14 gives glColorKen, and any
										' other length gives glColorArrow. M_LoadCyvirel uses the
										' same table.
										Select Case VB.Len(dt2.Rows(Index).Item("Code"))
											Case 10
												lColor = glColorCyvirel
											Case 11
												If InStr(ThatsNull(dt2.Rows(Index).Item("cStand")), "⇒") <> 0 Then
													lColor = glColorArrow
												Else
													lColor = glColorLand
												End If
											Case 12
												lColor = glColorUser
											Case 9, 13
												lColor = glColorAuto
											Case 14
												lColor = glColorKen
											Case Else
												lColor = glColorArrow
										End Select
										SetGridForeColorOLE(gridFind, nStartRow + lCount, 1, nStartRow + lCount, gridFind.Cols.Count - 1, lColor)
										' Rows alternate shading. bCellBackColor is reset to True
										' at each heading, so the first price under every heading
										' is shaded.
										If bCellBackColor Then
											SetGridBackColorOLE(gridFind, nStartRow + lCount, 1, nStartRow + lCount, gridFind.Cols.Count - 1, glColorCellBackColor)
										End If
										bCellBackColor = Not bCellBackColor
										' Once writing passes the first screen, TopRow moves so
										' the newest row stays at the bottom of the view.
										If nStartRow + lCount > lPage Then
											'超行输出達分页
											gridFind.TopRow = nStartRow + lCount - lPage + gridFind.Rows.Fixed
										End If
									End If
									'*****按目次顺序排序结束*****
									Index = Index + 1
								End While
								' The grid was sized for nDisp + 1 rows before any headings were
								' added. This trims it to the headings and prices actually
								' written.
								gridFind.Rows.Count = gridFind.Rows.Fixed + nStartRow + lCount
								gridFind.TopRow = gridFind.Rows.Fixed
								If gridFind.Rows.Count > gridFind.Rows.Fixed Then
									gridFind.Row = gridFind.Rows.Fixed
								End If
								lblHelp.Text = "検索結果: " & CStr(lCount) & " 件"
								lblHelp.Refresh()
							End If
						End If
						If Not dt Is Nothing Then dt.Dispose()
				End If
				If Not dt2 Is Nothing Then dt2.Dispose()
			System.Windows.Forms.Application.DoEvents()
			' Cancel
			If mnFindStop Then GoTo Err_Renamed
		End If
		
		' Stopped searches jump past this line and the warning, straight to Err_Renamed.
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		' nMokujiIdTemp counts only the untagged rows met in the sorted window. Example: 503 rows,
		' 2 of them untagged, give 503 + 1 - 2 = 502, which is above 500, so the warning shows.
		If nAllCount + 1 - nMokujiIdTemp > 500 Then
			MsgBox("検索結果が" & CStr(500) & "件を超えました。" & Chr(13) & Chr(10) & "検索条件を絞って再度行って下さい。", MsgBoxStyle.Exclamation, "確認メッセージ")
		End If
		
Err_Renamed: 
		' When mnFindStop is 2 the dialog is being accepted or closed, so the controls are left as
		' they are. After a finished, stopped or failed search, the grid is trimmed and everything
		' locked at the start is unlocked.
		If mnFindStop <> 2 Then
			gridFind.Rows.Count = gridFind.Rows.Fixed + nStartRow + lCount
			lblHelp.Text = "検索結果: " & CStr(lCount) & " 件"
			lblHelp.Refresh()
			cboFind0.Enabled = True
			cboFind1.Enabled = True
			cboCase.Enabled = True
			gridFind.Enabled = True
			cmdFind1.Visible = False
			cmdFind0.Visible = True
			cmdOK.Enabled = True
			cmdCancel.Enabled = True
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	''' <summary>
	''' Takes the current row of the grid on the active tab. mnFindStop is set to 2 first, so a
	''' search still running under DoEvents stops without unlocking controls. A data row whose unit
	''' passes the msUnit check is joined with gsSep into msCyvirelDetail, and the form closes with
	''' OK. A unit mismatch, or no data row, sets DialogResult to None, which keeps the dialog open.
	''' Any error closes it with Cancel.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		
		Dim bOK As Boolean
		Dim sSep As String
		Dim g As C1.Win.C1FlexGrid.C1FlexGrid
		
		On Error GoTo Err_Renamed
		
		
		
		'動的に決定
		Select Case tabPage.TabPages.Item(tabPage.SelectedIndex).Tag
			Case "CYVIREL"
				g = gridCyvirelList
			Case "MADE"
				g = gridMade
			Case "FIND"
				g = gridFind
			' An unknown Tag falls back to the category price list.
			Case Else
				g = gridCyvirelList
		End Select
		
		' 既存の作業を停止
		mnFindStop = 2
		
		With g
			If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
				bOK = True
				If Len(msUnit) <> 0 Then
					' Both sides are folded to full-width upper case, so "m" and "Ｍ" count as the
					' same unit.
					If StrConv(msUnit, VbStrConv.Wide Or VbStrConv.Uppercase) <> StrConv(CStr(.Item(.Row, "UNIT")), VbStrConv.Wide Or VbStrConv.Uppercase) Then
						MsgBox("単位が「" & msUnit & "」以外のものは組み込めません。", MsgBoxStyle.Critical, "特殊代価")
						bOK = False
					End If
				End If
				If bOK Then
					sSep = gsSep
					msCyvirelDetail = .Item(.Row, "CODE") & sSep & .Item(.Row, "NAME") & sSep & .Item(.Row, "STAND") & sSep & .Item(.Row, "UNIT") & sSep & .Item(.Row, "PRICE")
				End If
			Else
				msCyvirelDetail = ""
			End If
		End With
		
		If bOK Then
			Me.DialogResult = Windows.Forms.DialogResult.OK
		Else
			Me.DialogResult = Windows.Forms.DialogResult.None
		End If
		
		Exit Sub
		
Err_Renamed: 
		On Error Resume Next
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	''' <summary>
	''' A UserClosing close (the close box) clears the result; a close by DialogResult OK keeps it.
	''' </summary>
	Private Sub formIntoCyvirel_FormClosing(ByVal eventSender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Mono は DialogResult で閉じたダイアログにも UserClosing を渡すので、OK で閉じたときは結果を残す
		If e.CloseReason = CloseReason.UserClosing And Me.DialogResult <> Windows.Forms.DialogResult.OK Then
			msCyvirelDetail = ""
			mnFindStop = 2
		End If
	End Sub
	
	''' <summary>
	''' Shows the frame for the new tab, found by its Tag. Leaving the search tab sets mnFindStop to
	''' 1, so a search still running stops at its next check and unlocks its controls. Entering the
	''' search tab resets the flag to 0. cmdOK's own DialogResult is OK on the list tabs and None on
	''' the search tab. The last step calls the new grid's AfterRowColChange handler directly, so
	''' lblKenCode matches that grid's current row.
	''' </summary>
	Private Sub mst_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles tabPage.SelectedIndexChanged
		On Error GoTo Err_Renamed
		
		Dim nSV As Short
		nSV = 0
		Select Case tabPage.TabPages.Item(tabPage.SelectedIndex).Tag
			Case "CYVIREL"
				nSV = 0
			Case "MADE"
				nSV = 1
			Case "FIND"
				nSV = 2
		End Select
		
		fra0.Visible = (nSV = 0)
		fra1.Visible = (nSV = 1)
		fra2.Visible = (nSV = 2)
		
		Select Case nSV
			Case 0, 1
				cmdOK.DialogResult = Windows.Forms.DialogResult.OK
				mnFindStop = 1
			Case Else
				cmdOK.DialogResult = Windows.Forms.DialogResult.None
				cboFind0.Focus()
				mnFindStop = 0
		End Select
		
		Select Case nSV
			Case 0
				gridCyvirelList_AfterRowColChange(gridCyvirelList, New C1.Win.C1FlexGrid.RangeEventArgs(gridCyvirelList.GetCellRange(0, 0), gridCyvirelList.GetCellRange(gridCyvirelList.Row, 0)))
			Case 1
				gridMade_AfterRowColChange(gridMade, New C1.Win.C1FlexGrid.RangeEventArgs(gridMade.GetCellRange(0, 0), gridMade.GetCellRange(gridMade.Row, 0)))
			Case 2
				gridFind_AfterRowColChange(gridFind, New C1.Win.C1FlexGrid.RangeEventArgs(gridFind.GetCellRange(0, 0), gridFind.GetCellRange(gridFind.Row, 0)))
		End Select
		
		Exit Sub
		
Err_Renamed: 
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Shows only the gridMade rows whose code fits the range of the radio button that raised the
	''' event, found by comparing hash codes. Codes compare as strings, so a longer code sorts after
	''' its own prefix. Example: "8101234567" is above "810000" and below "820000", so it shows
	''' under optMade0. optMade4 shows codes of exactly 9 characters and codes of 14 or more.
	''' </summary>
	Private Sub optMade_CheckedChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles optMade4.CheckedChanged, optMade3.CheckedChanged, optMade2.CheckedChanged, optMade1.CheckedChanged, optMade0.CheckedChanged
		
		On Error Resume Next
		
		Dim bDisp As Boolean
		Dim optTarget As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
		With gridMade
			.BeginUpdate()
			Dim nRow As Integer
			Dim sCode As String
			For nRow = .Rows.Fixed To .Rows.Count - 1
				sCode = .Item(nRow, "CODE")
				Select Case optTarget.GetHashCode()
					Case optMade0.GetHashCode()
						bDisp = (VB.Len(sCode) <= 12 And sCode > "810000" And sCode < "820000")
					Case optMade1.GetHashCode()
						bDisp = (VB.Len(sCode) <= 12 And ((sCode > "800000" And sCode < "810000") Or (sCode > "820000" And sCode < "830000")))
					Case optMade2.GetHashCode()
						' optMade2 takes short codes above "000001" that lie outside the 80-82
						' block shared by optMade0 and optMade1 and outside optMade3's block.
						bDisp = (VB.Len(sCode) <= 12 And sCode > "000001" And Not (sCode > "800000" And sCode < "830000") And Not (sCode > "960300" And sCode < "970000"))
					Case optMade3.GetHashCode()
						bDisp = (VB.Len(sCode) <= 12 And sCode > "960300" And sCode < "970000")
					Case optMade4.GetHashCode()
						bDisp = (VB.Len(sCode) = 9 Or VB.Len(sCode) >= 14)
				End Select
				CType(.Rows.Item(nRow), C1.Win.C1FlexGrid.RowCol).Visible = bDisp
			Next nRow
			' Row goes to 0 first and then to the first visible data row. If every row is hidden,
			' it stays on the header.
			.Row = 0
			For nRow = .Rows.Fixed To .Rows.Count - 1
				If CType(.Rows.Item(nRow), C1.Win.C1FlexGrid.RowCol).Visible = True Then
					.Row = nRow
					Exit For
				End If
			Next nRow
			.EndUpdate()
		End With
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	''' <summary>
	''' Shows the prefecture code of the selected data row. Header moves, and codes that are not 14
	''' characters long, clear the label.
	''' </summary>
	Private Sub gridCyvirelList_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridCyvirelList.AfterRowColChange
		Dim sKen As String
		sKen = ""
		On Error GoTo Err_Renamed
		With gridCyvirelList
			If e.NewRange.r1 >= .Rows.Fixed And e.NewRange.r1 <= .Rows.Count - 1 Then
				sKen = MS_CodeToKenCode(.Item(e.NewRange.r1, "CODE"))
			End If
		End With
		
		If sKen.Length > 0 Then
			lblKenCode.Text = "県コード ： " & sKen
		Else
			lblKenCode.Text = ""
		End If
		Exit Sub
Err_Renamed: 
		lblKenCode.Text = ""
		Me.lblKenCode.Refresh()
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Double-clicking a data row acts as OK on it. The MouseRow check filters out the header and
	''' the empty space below the last row.
	''' </summary>
	Private Sub gridCyvirelList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridCyvirelList.DoubleClick
		On Error GoTo Err_Renamed
		With gridCyvirelList
			If .MouseRow >= .Rows.Fixed And .MouseRow < .Rows.Count Then
				.Row = .MouseRow
				cmdOK_Click(cmdOK, New System.EventArgs())
			End If
		End With
		Exit Sub
Err_Renamed: 
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Only 14-character codes are looked up in Cyvirel_Base. Other codes, and any error, give "".
	''' </summary>
	Private Function MS_CodeToKenCode(ByRef sCode As String) As String
		On Error GoTo Err_MS_CodeToKenCode
		Dim sSql As String
		MS_CodeToKenCode = ""
		If ThatsNull(sCode).Length = 14 Then
			sSql = "SELECT TOP 1 県Code FROM Cyvirel_Base WHERE Code='" + Replace(sCode, "'", "''") + "';"
			MS_CodeToKenCode = gclsDbCyvirel.ExecuteScalarStr(sSql)
		End If
		Exit Function
Err_MS_CodeToKenCode: 
		Err.Clear()
		MS_CodeToKenCode = ""
	End Function
	
	''' <summary>
	''' While a search fills the grid, cmdFind0 is hidden and the handler returns at once, so no
	''' prefecture lookup runs for each row being written.
	''' </summary>
	Private Sub gridFind_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridFind.AfterRowColChange
		Dim sKen As String
		sKen = ""
		On Error GoTo Err_Renamed
		If cmdFind0.Visible = False Then Exit Sub
		With gridFind
			If e.NewRange.r1 >= .Rows.Fixed And e.NewRange.r1 <= .Rows.Count - 1 Then
				sKen = MS_CodeToKenCode(.Item(e.NewRange.r1, "CODE"))
			End If
		End With
		If sKen.Length > 0 Then
			lblKenCode.Text = "県コード ： " & sKen
		Else
			lblKenCode.Text = ""
		End If
		Me.lblKenCode.Refresh()
		Exit Sub
Err_Renamed: 
		lblKenCode.Text = ""
		Me.lblKenCode.Refresh()
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Heading rows have an empty CODE. Double-clicking one finds the first priced row below it,
	''' selects that code in the category tree and switches to the first tab. A heading with no
	''' price under it only switches tabs, and a priced row acts as OK.
	''' </summary>
	Private Sub gridFind_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridFind.DoubleClick
		On Error GoTo Err_Renamed
		Dim nSV As Integer
		With gridFind
			If .MouseRow >= .Rows.Fixed And .MouseRow < .Rows.Count Then
				.Row = .MouseRow
				If VB.Len(.Item(.Row, "CODE")) <> 0 Then
					cmdOK_Click(cmdOK, New System.EventArgs())
				Else
					Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
					For nSV = .Row + 1 To .Rows.Count - 1
						If VB.Len(.Item(nSV, "CODE")) <> 0 Then Exit For
					Next nSV
					If nSV <= .Rows.Count - 1 Then
						M_JumpCyvirel(.Item(nSV, "CODE"))
					End If
					tabPage.SelectedIndex = 0
					Me.Cursor = System.Windows.Forms.Cursors.Default
				End If
			End If
		End With
		Exit Sub
Err_Renamed: 
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Ctrl+X and Ctrl+C both only copy the current cell's text. The cell is not cleared.
	''' </summary>
	Private Sub gridFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridFind.KeyDown
		On Error Resume Next
		With gridFind
			Select Case e.KeyCode
				Case System.Windows.Forms.Keys.X, System.Windows.Forms.Keys.C
					If e.Control = True Then
						My.Computer.Clipboard.Clear()
						My.Computer.Clipboard.SetText(CStr(.Item(.Row, .Col)))
					End If
			End Select
		End With
		If Err.Number <> 0 Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Loads one level of the category tree. For Index 1, lID is the kind from gridCyvirelGroup0 column
	''' 0. The 81, 995 and 985–989 StrtCode prefixes each have their own kind, and the default takes
	''' the rest with ID above 10000. Index 2 lists the middle categories (ID Mod 100 = 1) of the
	''' big category containing lID. Index 3 lists IDs lID through lID + 99.
	''' </summary>
	Private Sub M_LoadCyvirelGroup(ByVal Index As Short, ByVal lID As Integer)
		Dim nRow As Integer
		Dim sSql As String
		Dim lStartCode As Integer
		Dim lCols As Integer
		Dim dtSet As System.Data.DataTable
		Dim lRows As Short
		Dim lColsMax As Short
		sSql = ""
		On Error GoTo ErrDispCyvirel
		Select Case Index
			Case 1
				'CRIの種類を出す
				Select Case lID
					Case 2
						sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1) AND (LEFT(StrtCode,2)='81') ORDER BY [ID];"
					Case 4
						sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1) AND (LEFT(StrtCode,3)='995') ORDER BY [ID];"
					Case 8
						sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1) AND (StrtCode>='985' AND StrtCode<'990') ORDER BY [ID];"
					Case Else
						sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID]>10000) AND ([ID] MOD 10000=1) AND (LEFT(StrtCode,2)<>'81') AND (LEFT(StrtCode,3)<>'995') AND NOT(StrtCode>='985' AND StrtCode<'990') ORDER BY [ID];"
				End Select
			Case 2
				'獲得初期ID
				lStartCode = CInt(Int(lID / 10000) * 10000 + 1)
				sSql = "SELECT * FROM Cyvirel_Ind WHERE [ID]>=" & CStr(lStartCode) & " AND [ID]<" & CStr(lStartCode + 10000) & " AND [ID] MOD 100=1 ORDER BY [ID];"
			Case 3
				'太分類段落
				sSql = "SELECT * FROM Cyvirel_Ind WHERE [ID]>=" & CStr(lID) & " AND [ID]<" & CStr(lID + 100) & " ORDER BY [ID];"
		End Select
		With GetGridCyvirelGroup(Index)
			.BeginUpdate()
			.Rows.Count = .Rows.Fixed
			dtSet = gclsDbCyvirel.DataTable(sSql)
				If Not dtSet Is Nothing Then
					If dtSet.Rows.Count > 0 Then
						'需要追加的行数
						mbLoadingNotShowCyvirel = True
						' The flag is set while the row count grows, so row events from
						' gridCyvirelGroup3 do not load prices for a half-filled grid.
						.Rows.Count = .Rows.Count + dtSet.Rows.Count
						mbLoadingNotShowCyvirel = False
						lRows = .Rows.Fixed '開始行
						lCols = 0
						lColsMax = .Cols.Count - 1
						For nRow = 0 To dtSet.Rows.Count - 1
							' Column 0 keeps the ID that selecting the row passes on to the next
							' level.
							.Item(lRows, 0) = dtSet.Rows(nRow).Item("Id")
							If (Index = 3) Then
								.Item(lRows, 1) = dtSet.Rows(nRow).Item("StrtCode")
								.Item(lRows, 2) = dtSet.Rows(nRow).Item("EndCode")
							End If
							' Read by ordinal, so Cyvirel_Ind must keep BigIndex, MdlIndex and
							' SmlIndex at ordinals 3, 4 and 5, after ID, StrtCode and EndCode.
							.Item(lRows, lColsMax) = ThatsNull(dtSet.Rows(nRow).Item(Index + 2))
							lRows = lRows + 1
							lCols = lCols + 1
						Next nRow
					End If
				End If
				If Not dtSet Is Nothing Then dtSet.Dispose()
			' Moving to row 0 first makes the move to the first data row a real change. Its
			' AfterRowColChange then loads the next level even if the same row was current before.
			.Row = 0
			If .Rows.Count > .Rows.Fixed Then
				.Row = .Rows.Fixed
			Else
				' An empty level clears every deeper level and the price list, so no rows from an
				' earlier selection remain. Example: an empty level 1 clears groups 2 and 3 and
				' gridCyvirelList.
				For lRows = Index + 1 To 3
					GetGridCyvirelGroup((lRows)).Rows.Count = GetGridCyvirelGroup((lRows)).Rows.Fixed
				Next lRows
				gridCyvirelList.Rows.Count = gridCyvirelList.Rows.Fixed
			End If
			.EndUpdate()
		End With
		Exit Sub
ErrDispCyvirel: 
		' Every grid gets EndUpdate, because this handler cannot tell which one began an update.
		gridCyvirelGroup0.EndUpdate()
		gridCyvirelGroup1.EndUpdate()
		gridCyvirelGroup2.EndUpdate()
		gridCyvirelGroup3.EndUpdate()
		gridCyvirelList.EndUpdate()
		Err.Clear()
	End Sub
	
	''' <summary>
	''' A selection in level n loads level n + 1. A selection in gridCyvirelGroup3 loads the prices in
	''' its [StrtCode, EndCode) range unless mbLoadingNotShowCyvirel is set.
	''' </summary>
	Private Sub gridCyvirelGroup_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridCyvirelGroup0.AfterRowColChange, gridCyvirelGroup1.AfterRowColChange, gridCyvirelGroup2.AfterRowColChange, gridCyvirelGroup3.AfterRowColChange
		Dim nIndex As Short
		Dim lID As Integer
		Dim sStrtCode As String
		Dim sEndCode As String
		nIndex = GetGridCyvirelGroupIndex(eventSender)
		On Error GoTo Err_Renamed
		If e.NewRange.r1 >= 0 Then
			If eventSender Is gridCyvirelGroup3 Then
				If Not mbLoadingNotShowCyvirel Then
					sStrtCode = gridCyvirelGroup3.Item(e.NewRange.r1, 1)
					sEndCode = gridCyvirelGroup3.Item(e.NewRange.r1, 2)
					M_LoadCyvirel(sStrtCode, sEndCode)
				End If
			Else
				' Column 0 holds the kind value for gridCyvirelGroup0 and the Cyvirel_Ind ID for
				' levels 1 and 2.
				lID = ThatsNullInt(eventSender.Item(e.NewRange.r1, 0), 0)
				M_LoadCyvirelGroup((nIndex + 1), lID)
			End If
		End If
		Exit Sub
Err_Renamed: 
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Fills the staff tab from gdtUsedCyvirel in memory, ordered by Code, leaving out codes from
	''' "1405" to "1425". Outside staff mode it also leaves out 11-character codes whose standard
	''' holds ⇒. At most 10000 rows are written, each priced from UsedPrice1. The row whose code
	''' equals msCode is selected and scrolled into view.
	''' </summary>
	Private Sub M_LoadMade()
		On Error GoTo ErrLoadMade
		
		Dim lRows As Integer
		Dim lCount As Integer
		Dim nRow2 As Integer
		Dim lColor As Integer
		Dim sCode As String
		Dim sNameStand As String
		Dim sSql As String
		Dim sFindRow As Integer
		Dim drPrice() As DataRow
		
		With gridMade
			.BeginUpdate()
			.Rows.Count = .Rows.Fixed
			
			If gbStaffMode Then
				sSql = "LEN([Code])>=9 AND LEN([Code])<=14 AND NOT([Code]>='1405' AND [Code]<='1425')"
			Else
				sSql = "LEN([Code])>=9 AND LEN([Code])<=14 AND NOT([Code]>='1405' AND [Code]<='1425') AND ([cStand] IS NULL OR NOT(LEN([Code])=11 AND [cStand] LIKE '%⇒%'))"
			End If
			
			drPrice = gdtUsedCyvirel.Select(sSql, "Code")
			If Not drPrice Is Nothing Then
				If drPrice.Length > 0 Then
					.Rows.Count = .Rows.Count + drPrice.Length
					lRows = .Rows.Fixed
					lCount = 0
					
					For nRow2 = 0 To drPrice.Length - 1
						If lCount >= 10000 Then Exit For
						
						sCode = CStr(drPrice(nRow2).Item("Code"))
						sNameStand = ThatsNull(drPrice(nRow2).Item("cStand"))
						
						'単価区分色
						Select Case VB.Len(sCode)
							Case 10
								' 0 keeps the grid's default colour, because the If below skips a
								' zero colour.
								lColor = 0
							Case 11
								If InStr(sNameStand, "⇒") <> 0 Then
									lColor = glColorArrow
								Else
									lColor = glColorLand
								End If
							Case 12
								lColor = glColorUser
							Case 9, 13
								lColor = glColorAuto
							Case 14
								lColor = glColorKen
							Case Else
								lColor = glColorArrow
						End Select
						If lColor Then
							SetGridForeColorOLE(gridMade, lRows, 0, lRows, .Cols.Count - 1, lColor)
						End If
						' Remembers the row of the code passed to GS_CyvirelDetail so that row is
						' preselected.
						If msCode = sCode Then sFindRow = lRows
						
						.Item(lRows, "CODE") = sCode
						.Item(lRows, "NAME") = ThatsNull(drPrice(nRow2).Item("cName"))
						.Item(lRows, "STAND") = sNameStand
						.Item(lRows, "UNIT") = ThatsNull(drPrice(nRow2).Item("cUnit"))
						.Item(lRows, "PRICE") = GetNumFormat(drPrice(nRow2).Item("UsedPrice1"))
						lCount = lCount + 1
						lRows = lRows + 1
					Next nRow2
				End If
			End If
			
			.EndUpdate()
			' sFindRow stays 0 when msCode is not found. Row 0 is the header, so 0 can serve as
			' "not found".
			If sFindRow Then
				.Row = sFindRow
				If Not (sFindRow >= .TopRow And sFindRow <= .BottomRow) Then
					'表示行
					.TopRow = sFindRow
				End If
			Else
				If .Rows.Count > .Rows.Fixed Then .Row = .Rows.Fixed
			End If
		End With
		Exit Sub
ErrLoadMade: 
		gridMade.EndUpdate()
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Fills gridCyvirelList with prices whose code lies in [sStrtCode, sEndCode), the same half-open
	''' range Cyvirel_Ind uses. Rows are ordered by Index, then Code, and filling stops after 1000.
	''' </summary>
	Private Sub M_LoadCyvirel(ByRef sStrtCode As String, ByRef sEndCode As String)
		
		Dim sSql As String
		Dim sCyvirelList As String
		Dim lID As Integer
		Dim lTopRow As Integer
		Dim lColor As Integer
		Dim nFId As Short
		Dim sMdlStart As String
		Dim sMdlEnd As String
		Dim dt2 As System.Data.DataTable
		Dim dtUsedCyvirel As System.Data.DataTable
		Dim dtCallBack() As System.Data.DataRow
		Dim nVisible As Integer
		
		On Error Resume Next
		
		With gridCyvirelList
			.BeginUpdate()
			lTopRow = .Rows.Fixed
			.Rows.Count = .Rows.Fixed
			
			nFId = GetKenId()
			sMdlStart = GS_SqlFindPrice((1))
			sMdlEnd = GS_SqlFindPrice((2))
			dtUsedCyvirel = gclsDbWork.DataTable("SELECT * FROM Cyvirel_Base_Ind;")
				' These are the same two SELECTs as the search, bounded by the code range instead
				' of search terms and without the MokujiID column. Prices here are therefore read
				' by the name "Price" & n rather than by position.
				sSql = "SELECT Cyvirel.[Index], Cyvirel.Code, Cyvirel.cName, Cyvirel.cStand, Cyvirel.cUnit,"
				sSql = sSql & "       0 AS Used, " & sMdlStart & ", 0 AS 県ID, 0 AS 種別ID "
				sSql = sSql & "FROM   Cyvirel "
				sSql = sSql & "WHERE  (Cyvirel.Code >= '" & sStrtCode & "' AND Cyvirel.Code < '" & sEndCode & "') AND "
				sSql = sSql & "       (LEN(Cyvirel.Code)<14) AND (Cyvirel.Code>='0003') AND "
				sSql = sSql & "       (Cyvirel.ChangeCode IS NULL OR LEN(Cyvirel.ChangeCode)=0 OR Cyvirel.ChangeCode='" & CStr(GN_HarborLevel()) & "') AND "
				sSql = sSql & "       (ISNULL(Cyvirel.cStand) OR NOT(LEN(Cyvirel.Code)=11 AND INSTR(Cyvirel.cStand,'⇒')>0)) "
				If nFId > -1 Then
					sSql = sSql & "UNION "
					sSql = sSql & "SELECT Cyvirel.[Index], Cyvirel.Code, Cyvirel.cName, Cyvirel.cStand, Cyvirel.cUnit,"
					sSql = sSql & "       0 AS Used, " & sMdlEnd & ", Cyvirel_Base.県ID, Cyvirel_Base.種別ID "
					sSql = sSql & "FROM  (Cyvirel INNER JOIN Cyvirel_Base ON Cyvirel.Code = Cyvirel_Base.Code) "
					sSql = sSql & "WHERE (Cyvirel.Code >= '" & sStrtCode & "' AND Cyvirel.Code < '" & sEndCode & "') AND "
					sSql = sSql & "      (LEN(Cyvirel.Code) >= 14) AND (Cyvirel.Code>='0003') AND "
					sSql = sSql & "      (Cyvirel.ChangeCode IS NULL OR LEN(Cyvirel.ChangeCode)=0 OR Cyvirel.ChangeCode='" & CStr(GN_HarborLevel()) & "') "
				End If
				sSql = sSql & "ORDER BY [Index],[Code]"
				dt2 = gclsDbCyvirel.DataTable(sSql)
					If dt2 Is Nothing = False Then
						If dt2.Rows.Count > 0 Then
							
							.Rows.Count = dt2.Rows.Count + .Rows.Fixed
							For lID = 0 To dt2.Rows.Count - 1
								Select Case VB.Len(dt2.Rows(lID).Item("Code"))
									Case 10
										lColor = glColorCyvirel
									Case 11
										If InStr(ThatsNull(dt2.Rows(lID).Item("cStand")), "⇒") <> 0 Then
											lColor = glColorArrow
										Else
											lColor = glColorLand
										End If
									Case 12
										lColor = glColorUser
									Case 9, 13
										lColor = glColorAuto
									Case 14
										lColor = glColorKen
									Case Else
										lColor = glColorArrow
								End Select
								' Colour runs from column 0 through the PRICE column.
								SetGridForeColorOLE(gridCyvirelList, lTopRow, 0, lTopRow, .Cols.Item("PRICE").Index, lColor)
								sCyvirelList = "0"
								If VB.Len(dt2.Rows(lID).Item("Code")) = 14 Then
									'ローカル指定単価
									dtCallBack = dtUsedCyvirel.Select("県ID=" & dt2.Rows(lID).Item("県ID") & " AND " & "種別ID=" & dt2.Rows(lID).Item("種別ID"))
									' Used names the PriceN column of Cyvirel_Base that holds the
									' price for this prefecture and kind. No matching row, or Used
									' 0, leaves "0".
									If Not dtCallBack Is Nothing AndAlso dtCallBack.Length > 0 AndAlso dtCallBack(0).Item("Used") > 0 Then
										If ThatsNullNum(dtCallBack(0).Item("Used")) > 0 Then
											sCyvirelList = gclsDbCyvirel.ExecuteScalarNum("SELECT Price" & ThatsNull(dtCallBack(0).Item("Used")) & " FROM Cyvirel_Base WHERE Code = '" & dt2.Rows(lID).Item("Code") & "'")
										End If
									End If
									dtCallBack = Nothing
								ElseIf VB.Left(dt2.Rows(lID).Item("Code"), 2) = "81" Then
									sCyvirelList = dt2.Rows(lID).Item("Price" & (GN_UsePrice((21))))
								ElseIf (VB.Left(dt2.Rows(lID).Item("Code"), 10) >= "1400000000" And VB.Left(dt2.Rows(lID).Item("Code"), 10) <= "1401000000") Or (VB.Left(dt2.Rows(lID).Item("Code"), 10) >= "1405000000" And VB.Left(dt2.Rows(lID).Item("Code"), 10) <= "1425000000") Or (VB.Left(dt2.Rows(lID).Item("Code"), 10) >= "1425010000" And VB.Left(dt2.Rows(lID).Item("Code"), 10) <= "1425030000") Or (VB.Left(dt2.Rows(lID).Item("Code"), 10) >= "1425040000" And VB.Left(dt2.Rows(lID).Item("Code"), 10) <= "1425050000") Then 
									sCyvirelList = dt2.Rows(lID).Item("Price" & (GN_UsePrice((23))))
								Else
									sCyvirelList = dt2.Rows(lID).Item("Price" & (GN_UsePrice((22))))
								End If
								.Item(lTopRow, "ID") = ThatsNullInt(dt2.Rows(lID).Item("Index"), 0)
								.Item(lTopRow, "CODE") = dt2.Rows(lID).Item("Code")
								.Item(lTopRow, "NAME") = ThatsNull(dt2.Rows(lID).Item("cName"))
								.Item(lTopRow, "STAND") = ThatsNull(dt2.Rows(lID).Item("cStand"))
								.Item(lTopRow, "UNIT") = ThatsNull(dt2.Rows(lID).Item("cUnit"))
								.Item(lTopRow, "PRICE") = GetNumFormat(sCyvirelList)
								lTopRow = lTopRow + 1
								nVisible = nVisible + 1
								' Writing stops after 1000 rows.
								If nVisible >= 1000 Then Exit For
							Next lID
						End If
					End If
					If Not dt2 Is Nothing Then dt2.Dispose()
				If Not dtUsedCyvirel Is Nothing Then dtUsedCyvirel.Dispose()
			If .Rows.Count > .Rows.Fixed Then
				.Row = .Rows.Fixed
			End If
			.EndUpdate()
		End With
		If Err.Number <> 0 Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Finds the Cyvirel_Ind row whose [StrtCode, EndCode) contains sCode. The local gclsDbCyvirel refers
	''' to mdlSpe.gclsDbCyvirel.
	''' </summary>
	Private Function ML_CyvirelSmlID(ByRef sCode As String) As Integer
		Dim gclsDbCyvirel As classHandleDatabase = mdlSpe.gclsDbCyvirel
		ML_CyvirelSmlID = CInt(gclsDbCyvirel.ExecuteScalarNum("SELECT TOP 1 [ID] FROM Cyvirel_Ind " + "WHERE [StrtCode]<='" + Replace(sCode, "'", "''") + "' AND [EndCode]>'" + Replace(sCode, "'", "''") + "';"))
		Err.Clear()
	End Function
	
	''' <summary>
	''' Selects sCode in the category tree. The small-category ID comes from ML_CyvirelSmlID, and the
	''' middle and big IDs are derived from it. Example: 30205 gives 30201 and 30001. The
	''' gridCyvirelGroup0 row follows the code prefix, using the same split as M_LoadCyvirelGroup Index 1.
	''' </summary>
	Private Sub M_JumpCyvirel(ByRef sCode As String)
		Dim lID(3) As Integer
		Dim nRow As Short
		Dim nSV As Short
		Dim Found As Boolean
		
		On Error GoTo ErrJumpCyvirel
		
		' lID(1) to lID(3) hold the big, middle and small category IDs, which are matched against
		' column 0 of groups 1 to 3.
		lID(3) = ML_CyvirelSmlID(sCode)
		lID(2) = CInt(Int(lID(3) / 100) * 100 + 1)
		lID(1) = CInt(Int(lID(3) / 10000) * 10000 + 1)
		' The row numbers are the ones Load gives each kind in gridCyvirelGroup0. Setting Row
		' raises its AfterRowColChange, which loads level 1 and onward through the handlers.
		If VB.Left(sCode, 2) = "81" Then
			gridCyvirelGroup0.Row = 1
		ElseIf VB.Left(sCode, 3) = "995" Then
			gridCyvirelGroup0.Row = 3
		ElseIf VB.Left(sCode, 3) >= "985" And VB.Left(sCode, 3) < "990" Then
			gridCyvirelGroup0.Row = 4
		Else
			gridCyvirelGroup0.Row = 2
		End If
		
		' With the flag set, moving through the levels does not reload the price list each time.
		' The list is loaded once afterwards for gridCyvirelGroup3's current row. The walk stops at
		' the first level where the ID is missing.
		mbLoadingNotShowCyvirel = True
		For nSV = 1 To 3
			Found = False
			With GetGridCyvirelGroup((nSV))
				For nRow = .Rows.Fixed To .Rows.Count - 1
					If .Item(nRow, 0) = lID((nSV)) Then
						' Uses the same 0-then-target move as M_LoadCyvirelGroup, so the next
						' level reloads even when nRow was already current.
						.Row = 0
						.Row = nRow
						If Not (nRow >= .TopRow And nRow <= .BottomRow) Then
							'表示行
							.TopRow = nRow
						End If
						Found = True
						Exit For
					End If
				Next nRow
			End With
			If Not Found Then Exit For
		Next nSV
		mbLoadingNotShowCyvirel = False
		' Loads the price list once, for the row that gridCyvirelGroup3 ended on.
		Call gridCyvirelGroup_AfterRowColChange(gridCyvirelGroup3, New C1.Win.C1FlexGrid.RangeEventArgs(gridCyvirelGroup3.GetCellRange(gridCyvirelGroup3.Row, gridCyvirelGroup3.Col), gridCyvirelGroup3.GetCellRange(gridCyvirelGroup3.Row, gridCyvirelGroup3.Col)))
		
		' Found is True here only when all three levels matched, so the price row is looked for
		' only after a full match.
		If Found Then
			With gridCyvirelList
				For nRow = .Rows.Fixed To .Rows.Count - 1
					If .Item(nRow, "CODE") = sCode Then
						.Row = nRow
						If Not (nRow >= .TopRow And nRow <= .BottomRow) Then
							'表示行
							.TopRow = nRow
						End If
						Exit For
					End If
				Next nRow
			End With
		End If
		Exit Sub
		
ErrJumpCyvirel: 
		Err.Clear()
	End Sub
	
	Private Sub picCyvirelSplit_MouseDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCyvirelSplit.MouseDown
		' MouseButtons.Left is &H100000, so Button is 1 for the left button.
		Dim Button As Short = e.Button \ &H100000
		If Button = 1 Then
			picCyvirelSplit.BackColor = System.Drawing.SystemColors.ControlDark
		End If
	End Sub
	
	Private Sub picCyvirelSplit_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCyvirelSplit.MouseMove
		Dim Button As Short = e.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim ypos As Integer
		
		On Error Resume Next
		
		If Button = 1 Then
			ypos = picCyvirelSplit.Top + e.Y
			' Keeps at least 53 pixels above and below the splitter inside fra0. Resize caps the
			' group height by the same 53.
			If ypos < 53 Then
				ypos = 53
			ElseIf ypos > fra0.Height - 53 Then 
				ypos = fra0.Height - 53
			End If
			picCyvirelSplit.Top = ypos
		End If
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	Private Sub picCyvirelSplit_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picCyvirelSplit.MouseUp
		Dim Button As Short = e.Button \ &H100000
		Dim nGroup As Short
		Dim nHeight As Integer
		On Error Resume Next
		If Button = 1 Then
			' All four group grids take the new height. Resize places the splitter at
			' gridCyvirelGroup0.Height, so that height is what keeps the split.
			nHeight = picCyvirelSplit.Top - gridCyvirelGroup0.Top
			For nGroup = 0 To 3
				GetGridCyvirelGroup((nGroup)).Height = nHeight
			Next nGroup
			picCyvirelSplit.BackColor = System.Drawing.SystemColors.Control
			Call formIntoCyvirel_Resize(Me, New System.EventArgs())
		End If
		If Err.Number <> 0 Then Err.Clear()
	End Sub
	
	Private Sub formIntoCyvirel_Load(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		
		mnFindStop = 0
		
		tabPage0.BackColor = System.Drawing.SystemColors.Control
		tabPage1.BackColor = System.Drawing.SystemColors.Control
		tabPage2.BackColor = System.Drawing.SystemColors.Control
		
		' Row 3 is hidden unless gbHaveExterior is set. The hidden column 0 carries the
		' genmCyvirelKind value that M_LoadCyvirelGroup receives as lID for level 1.
		With gridCyvirelGroup0
			.Rows.Count = 5
			.Cols.Count = 2
			.Item(0, 1) = "単価の種類"
			.Item(1, 1) = "労務"
			.Item(2, 1) = "資材・機械"
			.Item(3, 1) = "エクステリア"
			.Item(4, 1) = "ユーザー設定"
			.Item(1, 0) = genmCyvirelKind.eMan
			.Item(2, 0) = genmCyvirelKind.eCyvirel
			.Item(3, 0) = genmCyvirelKind.eExterior
			.Item(4, 0) = genmCyvirelKind.eUser
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).Visible = False
			CType(.Rows(3), C1.Win.C1FlexGrid.RowCol).Visible = gbHaveExterior
		End With
		
		With gridCyvirelGroup1
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).Visible = False
			.Cols.Count = 2
			.Item(0, 0) = "ID"
			.Item(0, 1) = "大分類"
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
		End With
		
		With gridCyvirelGroup2
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).Visible = False
			.Cols.Count = 2
			.Item(0, 0) = "ID"
			.Item(0, 1) = "中分類"
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
		End With
		
		With gridCyvirelGroup3
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).Visible = False
			.Cols.Count = 4
			.Item(0, 0) = "ID"
			.Item(0, 1) = "StrtCode"
			.Item(0, 2) = "EndCode"
			.Item(0, 3) = "小分類"
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(2), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(3), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
			' StrtCode and EndCode stay hidden, but they are read on selection to bound the price
			' list.
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).Visible = False
			CType(.Cols(2), C1.Win.C1FlexGrid.RowCol).Visible = False
		End With
		
		With gridCyvirelList
			.Cols.Count = 6
			.Item(0, 0) = "ID"
			.Item(0, 1) = "Code"
			.Item(0, 2) = "名称"
			.Item(0, 3) = "規格"
			.Item(0, 4) = "単位"
			.Item(0, 5) = "単価"
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(2), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(3), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(4), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
			CType(.Cols(5), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
			.Cols.Item(0).Name = "ID"
			.Cols.Item(1).Name = "CODE"
			.Cols.Item(2).Name = "NAME"
			.Cols.Item(3).Name = "STAND"
			.Cols.Item(4).Name = "UNIT"
			.Cols.Item(5).Name = "PRICE"
			CType(.Cols("ID"), C1.Win.C1FlexGrid.RowCol).Visible = gbStaffMode
			CType(.Cols("CODE"), C1.Win.C1FlexGrid.RowCol).Visible = gbStaffMode
			.Cols.Item("ID").Width = 4
			.Cols.Item("CODE").Width = 4
			.Cols.Item("UNIT").Width = 40
			.Cols.Item("PRICE").Width = 53
		End With
		
		' Must come after gridCyvirelList's columns are named, because M_LoadCyvirel writes cells by
		' column name.
		M_JumpCyvirel(msCode)
		
		With gridMade
			.Cols.Count = 6
			.Item(0, 0) = "ID"
			.Item(0, 1) = "Code"
			.Item(0, 2) = "名称"
			.Item(0, 3) = "規格"
			.Item(0, 4) = "単位"
			.Item(0, 5) = "単価"
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(2), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(3), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(4), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
			CType(.Cols(5), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
			.Cols.Item(0).Name = "ID"
			.Cols.Item(1).Name = "CODE"
			.Cols.Item(2).Name = "NAME"
			.Cols.Item(3).Name = "STAND"
			.Cols.Item(4).Name = "UNIT"
			.Cols.Item(5).Name = "PRICE"
			CType(.Cols("ID"), C1.Win.C1FlexGrid.RowCol).Visible = gbStaffMode
			CType(.Cols("CODE"), C1.Win.C1FlexGrid.RowCol).Visible = gbStaffMode
			.Cols.Item("ID").Width = 4
			.Cols.Item("CODE").Width = 4
			.Cols.Item("UNIT").Width = 40
			.Cols.Item("PRICE").Width = 53
		End With
		
		' In staff mode gridMade is filled before optMade0 is checked, so the filter runs over
		' rows that are already loaded.
		If Not gbStaffMode Then
			tabPage.TabPages.Remove(tabPage1)
		Else
			M_LoadMade()
			optMade0.Checked = True
		End If
		
		With gridFind
			.Cols.Count = 6
			.Item(0, 0) = "ID"
			.Item(0, 1) = "Code"
			.Item(0, 2) = "名称"
			.Item(0, 3) = "規格"
			.Item(0, 4) = "単位"
			.Item(0, 5) = "単価"
			CType(.Cols(0), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			CType(.Cols(1), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(2), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(3), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			CType(.Cols(4), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
			CType(.Cols(5), C1.Win.C1FlexGrid.RowCol).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
			.Cols.Item(0).Name = "ID"
			.Cols.Item(1).Name = "CODE"
			.Cols.Item(2).Name = "NAME"
			.Cols.Item(3).Name = "STAND"
			.Cols.Item(4).Name = "UNIT"
			.Cols.Item(5).Name = "PRICE"
			CType(.Cols("ID"), C1.Win.C1FlexGrid.RowCol).Visible = gbStaffMode
			CType(.Cols("CODE"), C1.Win.C1FlexGrid.RowCol).Visible = gbStaffMode
			.Cols.Item("ID").Width = 4
			.Cols.Item("CODE").Width = 4
			.Cols.Item("UNIT").Width = 40
			.Cols.Item("PRICE").Width = 53
		End With
		
		' cboCase's text goes straight into the search SQL, so its items must stay valid SQL
		' connectors.
		cboCase.Items.Clear()
		cboCase.Items.Add("OR")
		cboCase.Items.Add("AND")
		cboCase.SelectedIndex = 0
		
		' Must run after cboFind0 and cboFind1 exist, and it replaces any items they held.
		M_LoadFindHistory()
		
		If Err.Number <> 0 Then Err.Clear()
		
	End Sub
	
	Private Sub formIntoCyvirel_Resize(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
		
		' Resize can arrive before Load. An unnamed first column in gridCyvirelList shows that
		' setup has not run yet, and the width code below reads columns by name.
		If ThatsNull(gridCyvirelList.Cols(0).Name).Length = 0 Then
			Call formIntoCyvirel_Load(Me, New System.EventArgs())
		End If
		
		On Error Resume Next
		
		Dim nGroup As Short
		Dim xMargin As Integer
		Dim yMargin As Integer
		Dim w As Integer
		Dim h As Integer
		Dim nOptCols As Short
		Dim opt As System.Windows.Forms.RadioButton
		
		xMargin = 4
		yMargin = 4
		
		w = Me.ClientRectangle.Width - 8
		h = Me.ClientRectangle.Height - yMargin - cmdOK.Height - 8
		
		ToZeroIjou(w, h)
		
		tabPage.SetBounds(xMargin, yMargin, w, h)
		
		xMargin = Me.ClientRectangle.Width - cmdOK.Width - cmdCancel.Width - 8
		yMargin = tabPage.Top + tabPage.Height + 4
		ToZeroIjou(xMargin)
		cmdOK.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		xMargin = cmdOK.Left + cmdOK.Width + 4
		yMargin = cmdOK.Top
		ToZeroIjou(xMargin)
		cmdCancel.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		xMargin = 4
		yMargin = Me.ClientRectangle.Height - lblKenCode.Height - 4
		lblKenCode.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		'単価内表示範囲
		xMargin = 0
		yMargin = 4
		w = tabPage.Width - 8
		h = tabPage.Height - yMargin - 4 - tabPage.ItemSize.Height
		ToZeroIjou(w, h)
		fra0.SetBounds(xMargin, yMargin, w, h)
		fra1.SetBounds(xMargin, yMargin, w, h)
		fra2.SetBounds(xMargin, yMargin, w, h)
		
		'単価表示一組
		xMargin = 0
		yMargin = 0
		' The four group grids share fra0's width with three 4-pixel gaps. Example: a width of 812
		' gives 200 each, placed at 0, 204, 408 and 612.
		w = CInt((fra0.Width - 12) / 4)
		' The group height is capped so that at least 53 pixels remain for the splitter and the
		' price list.
		If gridCyvirelGroup0.Height > fra0.Height - 53 Then
			h = fra0.Height - 53
		Else
			h = gridCyvirelGroup0.Height
		End If
		ToZeroIjou(w, h)
		For nGroup = 0 To 3
			GetGridCyvirelGroup((nGroup)).SetBounds(xMargin, yMargin, w, h)
			xMargin = xMargin + w + 4
		Next nGroup
		
		'単価表示分割部
		xMargin = 0
		' The splitter sits right under the groups, and the price list fills the space from below
		' it to the frame's bottom.
		yMargin = gridCyvirelGroup0.Height
		w = fra0.Width
		picCyvirelSplit.SetBounds(xMargin, yMargin, w, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
		
		'単価一覧
		xMargin = 0
		yMargin = picCyvirelSplit.Top + picCyvirelSplit.Height
		w = fra0.Width
		h = fra0.Height - yMargin - 4
		ToZeroIjou(h)
		gridCyvirelList.SetBounds(xMargin, yMargin, w, h)
		
		With gridCyvirelList
			' NAME and STAND share the width left after UNIT, PRICE and the scroll bar, with at
			' least 33 each.
			w = CInt((.ClientSize.Width - .Cols.Item("UNIT").Width - .Cols.Item("PRICE").Width - GetScrollBarWidth()) / 2 - 1)
			If w < 33 Then w = 33
			ToZeroIjou(w)
			.Cols.Item("NAME").Width = w - 1
			.Cols.Item("STAND").Width = w - 1
		End With
		
		'単価
		nOptCols = CShort(Int((fra2.Width - 16) / optMade0.Width))
		If nOptCols < 1 Then nOptCols = 1
		Dim nUnitCol As Short
		nUnitCol = 0
		xMargin = 16
		yMargin = 4
		w = 0
		For nGroup = 0 To 4
			'単価の種類
			If nUnitCol Mod nOptCols = 0 Then
				xMargin = 16
				yMargin = yMargin + optMade0.Height + 4
			Else
				xMargin = xMargin + w + 4
			End If
			Select Case nGroup
				Case 0 : opt = optMade0
				Case 1 : opt = optMade1
				Case 2 : opt = optMade2
				Case 3 : opt = optMade3
				Case Else : opt = optMade4
			End Select
			opt.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
			w = opt.Width
			nUnitCol = nUnitCol + 1
		Next nGroup
		' fraMade ends 8 pixels below the last row of buttons, and gridMade starts 4 pixels below
		' that.
		yMargin = yMargin + optMade0.Height + 8
		fraMade.SetBounds(0, 0, fra2.Width, yMargin)
		
		'単価一覧
		yMargin = yMargin + 4
		h = fra2.Height - yMargin
		ToZeroIjou(h)
		gridMade.SetBounds(0, yMargin, fra2.Width, h)
		
		With gridMade
			w = CInt((.ClientSize.Width - .Cols.Item("UNIT").Width - .Cols.Item("PRICE").Width - GetScrollBarWidth()) / 2 - 1)
			If w < 33 Then w = 33
			ToZeroIjou(w)
			.Cols.Item("NAME").Width = w
			.Cols.Item("STAND").Width = w
		End With
		
		'検索
		xMargin = 0
		' Centres the combos vertically against cmdFind0. Each search box gets half the width left
		' after the button, cboCase and the gaps.
		yMargin = CInt((cmdFind0.Height - cboFind0.Height) / 2)
		w = CInt((fra2.Width - cmdFind0.Width - cboCase.Width - 12) / 2)
		ToZeroIjou(yMargin, w)
		cboFind0.SetBounds(xMargin, yMargin, w, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
		xMargin = cboFind0.Left + cboFind0.Width + 4
		cboCase.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		xMargin = cboCase.Left + cboCase.Width + 4
		cboFind1.SetBounds(xMargin, yMargin, w, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
		xMargin = cboFind1.Left + cboFind1.Width + 4
		yMargin = 0
		' cmdFind0 and cmdFind1 get the same place, so Stop appears exactly where Find stood.
		cmdFind0.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		cmdFind1.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		xMargin = 0
		yMargin = fra2.Height - lblHelp.Height - 4
		ToZeroIjou(yMargin)
		lblHelp.SetBounds(xMargin, yMargin, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		xMargin = 0
		yMargin = cmdFind0.Top + cmdFind0.Height + 4
		w = fra1.Width
		h = fra1.Height - cmdFind0.Top - cmdFind0.Height - lblHelp.Height - 12
		ToZeroIjou(w, h)
		gridFind.SetBounds(xMargin, yMargin, w, h)
		
		With gridFind
			If gbStaffMode Then
				' In staff mode ID and CODE are visible, so their widths are also taken out before
				' NAME and STAND split the rest.
				w = CInt((.ClientSize.Width - .Cols.Item("ID").Width - .Cols.Item("CODE").Width - .Cols.Item("UNIT").Width - .Cols.Item("PRICE").Width - GetScrollBarWidth()) / 2 - 1)
			Else
				w = CInt((.ClientSize.Width - .Cols.Item("UNIT").Width - .Cols.Item("PRICE").Width - GetScrollBarWidth()) / 2 - 1)
			End If
			
			ToZeroIjou(w)
			.Cols.Item("NAME").Width = w
			.Cols.Item("STAND").Width = w
		End With
		
		If Err.Number <> 0 Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Copies only, the same as gridFind_KeyDown.
	''' </summary>
	Private Sub gridCyvirelList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridCyvirelList.KeyDown
		On Error Resume Next
		With gridCyvirelList
			Select Case e.KeyCode
				Case System.Windows.Forms.Keys.X, System.Windows.Forms.Keys.C
					If e.Control = True Then
						My.Computer.Clipboard.Clear()
						My.Computer.Clipboard.SetText(CStr(.Item(.Row, .Col)))
					End If
			End Select
		End With
		If Err.Number <> 0 Then Err.Clear()
	End Sub
	
	
	''' <summary>
	''' Refills both history combos from _Public in ID order, which M_FindHistoryWrite keeps
	''' newest-first. IDs 851-899 go to cboFind0 and 901-949 to cboFind1, and ID 900 belongs to
	''' neither. An error stops loading but keeps the items added so far.
	''' </summary>
	Private Sub M_LoadFindHistory()
		
		Dim sSQL As String
		Dim dtSet As System.Data.DataTable
		Dim nIndex As Integer
		
		On Error GoTo ErrIgnore
		
		cboFind0.Items.Clear()
		cboFind1.Items.Clear()
		
		sSQL = "SELECT * FROM _Public WHERE [ID] BETWEEN 851 AND 949 ORDER BY [ID];"
		dtSet = gclsDbWork.DataTable(sSQL)
			If (Not dtSet Is Nothing) Then
				If dtSet.Rows.Count > 0 Then
					For nIndex = 0 To dtSet.Rows.Count - 1
						Dim vSV As Object
						vSV = dtSet.Rows(nIndex).Item("Id")
						If vSV >= 851 AndAlso vSV <= 899 Then
							cboFind0.Items.Add(ThatsNull(dtSet.Rows(nIndex).Item("LclStr1")))
						ElseIf vSV >= 901 AndAlso vSV <= 949 Then 
							cboFind1.Items.Add(ThatsNull(dtSet.Rows(nIndex).Item("LclStr1")))
						End If
					Next nIndex
				End If
			End If
			If Not dtSet Is Nothing Then dtSet.Dispose()
		
ErrIgnore: 
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Like the other grids' row handlers, but it always repaints the label.
	''' </summary>
	Private Sub gridMade_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridMade.AfterRowColChange
		
		Dim sKen As String
		sKen = ""
		
		On Error GoTo Err_Renamed
		With gridMade
			If e.NewRange.r1 >= .Rows.Fixed And e.NewRange.r1 <= .Rows.Count - 1 Then
				sKen = MS_CodeToKenCode(.Item(e.NewRange.r1, "CODE"))
			End If
		End With
		
		' Length is used as the condition, so any nonzero length shows the code.
		If sKen.Length Then
			lblKenCode.Text = "県コード ： " & sKen
		Else
			lblKenCode.Text = ""
		End If
		Me.lblKenCode.Refresh()
		
		Exit Sub
Err_Renamed: 
		lblKenCode.Text = ""
		Me.lblKenCode.Refresh()
		Err.Clear()
	End Sub
	
	''' <summary>
	''' Double-clicking a data row acts as OK on it, the same as in gridCyvirelList.
	''' </summary>
	Private Sub gridMade_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridMade.DoubleClick
		
		On Error GoTo Err_Renamed
		
		With gridMade
			If .MouseRow >= .Rows.Fixed And .MouseRow < .Rows.Count Then
				.Row = .MouseRow
				cmdOK_Click(cmdOK, New System.EventArgs())
			End If
		End With
		
		Exit Sub
Err_Renamed: 
		Err.Clear()
	End Sub
	
	Private Sub gridMade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridMade.KeyDown
		On Error Resume Next
		With gridMade
			Select Case e.KeyCode
				Case System.Windows.Forms.Keys.X, System.Windows.Forms.Keys.C
					If e.Control = True Then
						My.Computer.Clipboard.Clear()
						My.Computer.Clipboard.SetText(CStr(.Item(.Row, .Col)))
					End If
			End Select
		End With
		If Err.Number <> 0 Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Maps 0 to 3 onto the four group grids. Any other value gives Nothing.
	''' </summary>
	Public Function GetGridCyvirelGroup(ByVal nIndex As Short) As C1.Win.C1FlexGrid.C1FlexGrid
		On Error Resume Next
		Select Case nIndex
			Case 0
				GetGridCyvirelGroup = gridCyvirelGroup0
			Case 1
				GetGridCyvirelGroup = gridCyvirelGroup1
			Case 2
				GetGridCyvirelGroup = gridCyvirelGroup2
			Case 3
				GetGridCyvirelGroup = gridCyvirelGroup3
			Case Else
				GetGridCyvirelGroup = Nothing
		End Select
		If Err.Number <> 0 Then Err.Clear()
	End Function
	
	''' <summary>
	''' Matches the grid by hash code and returns 0 to 3, or -1 for any other grid.
	''' </summary>
	Public Function GetGridCyvirelGroupIndex(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Short
		On Error Resume Next
		Select Case gridTarget.GetHashCode()
			Case gridCyvirelGroup0.GetHashCode()
				GetGridCyvirelGroupIndex = 0
			Case gridCyvirelGroup1.GetHashCode()
				GetGridCyvirelGroupIndex = 1
			Case gridCyvirelGroup2.GetHashCode()
				GetGridCyvirelGroupIndex = 2
			Case gridCyvirelGroup3.GetHashCode()
				GetGridCyvirelGroupIndex = 3
			Case Else
				GetGridCyvirelGroupIndex = -1
		End Select
		If Err.Number <> 0 Then Err.Clear()
	End Function
	
End Class
