' Adds a new entry to the Cyvirel_Ind table at one of three heading levels, chosen by which grid's
' add button was pressed. It finds the first free ID in the level's numeric block and inserts the
' record. It moves any headings held by the selected row onto the new record. It then re-runs the
' grid selection handler and puts back each grid's selected row and scroll position, because the
' handler reloads the grids. The four grids vsgGroup0 to vsgGroup3 hold the levels, with the
' record ID in column 0.
Imports C1.Win.C1FlexGrid

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    Private WithEvents menuRightClick As System.Windows.Forms.ContextMenuStrip

    '************************************************************************************************
    '　処理概要：クリック時の処理
    '　　　引数：eventSender : イベント発生オブジェクト
    '　　　　　：eventArgs   : イベントパラメータ
    '　戻り値　：なし
    '************************************************************************************************
	Private Sub cmdIndexAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIndexAdd.Click
		' The index of the button in its control array picks the grid and therefore the heading
		' level: 1, 2 or 3.
		Dim sgIndex As Short = cmdIndexAdd.GetIndex(eventSender)
		
        '念のため
		On Error Resume Next
		
		Dim MinCode As String
		
		Dim MaxCode As String = ""
		MinCode = ""
		Dim i As Integer
		Dim PrevItemIndex(2) As String
		Dim NewIndexID(2) As Integer
		Dim NewTopItemIndex(2) As Integer
        Dim cusVsGrid() As C1FlexGrid = New C1FlexGrid() {vsgGroup0, vsgGroup1, vsgGroup2, vsgGroup3}

		'フォーカスがグリッドに無い場合は処理を抜ける
		If cusVsGrid(CInt(sgIndex)).Rows.Count > cusVsGrid(CInt(sgIndex)).Rows.Fixed Then
			' A selection that is still on a fixed header row means no record is chosen, so
			' nothing is added.
			If cusVsGrid(CInt(sgIndex)).Row < cusVsGrid(CInt(sgIndex)).Rows.Fixed Then
				Exit Sub
			End If
		Else
			' When the grid is empty, a top-level entry is seeded instead. For example, if MAX(ID)
			' is 23456, then Int(2.3456) * 10000 + 10001 gives 30001, which is added as a row and
			' selected.
			sgIndex = 1
			i = CInt(gclsDbCyvirel.ExecuteScalarNum("SELECT MAX([ID]) FROM Cyvirel_Ind;"))
			i = Int(i * 0.0001) * 10000 + 10001
			cusVsGrid(CInt(sgIndex)).AddItem(CStr(i))
			cusVsGrid(CInt(sgIndex)).Row = cusVsGrid(CInt(sgIndex)).Rows.Count - 1
		End If
		
		Dim SgRow As Integer = cusVsGrid(CInt(sgIndex)).Row
        ' The selected row's ID is the base from which the level's ID block is derived.
        Dim cndIndex As Integer = CInt(cusVsGrid(CInt(sgIndex)).Item(cusVsGrid(CInt(sgIndex)).Row, 0))
		
		Dim start_id, end_id, new_index_id As Integer
		Select Case sgIndex
			Case 1
				'計算課題NoをＩＤに設定する
				start_id = Int(cndIndex * 0.0001) * 10000 + 1
				end_id = 9999999
				PrevItemIndex(0) = "-"
				PrevItemIndex(1) = "-"
				PrevItemIndex(2) = "-"
				
				' If the query returns no rows, the loop below is skipped, so start_id itself
				' becomes the new ID.
				i = 0
				new_index_id = start_id + (i * 10000)
				
				Dim SqlStr As String
				Dim cusRst As DataTable
				SqlStr = "SELECT [ID] FROM Cyvirel_Ind WHERE [ID] BETWEEN " & CStr(start_id) & " AND " & CStr(end_id) & " AND ([ID] MOD 10000=1);"
				cusRst = gclsDbCyvirel.DataTable(SqlStr)
                Using cusRst
                    If cusRst Is Nothing = False Then
                        If cusRst.Rows.Count > 0 Then
                            ' The first candidate not already in the table is taken, which fills
                            ' gaps before going past the highest ID.
                            For i = 0 To 999
                                Dim itarray() As System.Data.DataRow = cusRst.Select("ID=" & CStr(start_id + (i * 10000)))
                                If itarray Is Nothing OrElse itarray.Length = 0 Then
                                    new_index_id = start_id + (i * 10000)
                                    Exit For
                                End If
                            Next i
                        End If
                    End If
                End Using

				' If all 1000 candidates are taken, i ends at 1000 and the add is refused.
				If i > 999 Then
					MsgBox("大目次の数が上限を超えているため、目次を追加できません",  , "確認メッセージ")
					Exit Sub
				End If
				
			Case 2 '中目次 ID=計算課題No＋任意の二桁
				' Middle-level IDs end in 01 within the 10000 block of the selected ID. For
				' example, 30205 gives candidates 30001, 30101, and up to 39901.
				start_id = Int(cndIndex * 0.0001) * 10000 + 1
				end_id = start_id + 9998
				PrevItemIndex(0) = ""
				PrevItemIndex(1) = "-"
				PrevItemIndex(2) = "-"
				
				Dim SqlStr As String
				Dim cusRst As DataTable
				SqlStr = "SELECT [ID] FROM Cyvirel_Ind WHERE [ID] BETWEEN " & CStr(start_id) & " AND " & CStr(end_id) & " AND ([ID] MOD 100=1);"
				cusRst = gclsDbCyvirel.DataTable(SqlStr)
                Using cusRst
                    If cusRst Is Nothing = False Then
                        If cusRst.Rows.Count > 0 Then
                            For i = 0 To 99
                                Dim itarray() As System.Data.DataRow = cusRst.Select("ID=" & CStr(start_id + (i * 100)))
                                If itarray Is Nothing OrElse itarray.Length = 0 Then
                                    new_index_id = start_id + (i * 100)
                                    Exit For
                                End If
                            Next i
                        End If
                    End If
                End Using
                
				If i > 99 Then
					MsgBox("中目次の数が上限を超えているため、目次を追加できません",  , "確認メッセージ")
					Exit Sub
				End If
				
				' A non-empty BigIndex on the selected record is copied to the new record and
				' cleared on the old one, so the heading moves to the new entry.
				SqlStr = "SELECT [ID],BigIndex FROM Cyvirel_Ind WHERE [ID] = " & CStr(cndIndex) & ";"
                Dim cusRst2 As DataTable
                cusRst2 = gclsDbCyvirel.DataTable(SqlStr)
                Using cusRst2
                    If cusRst2 Is Nothing = False Then
                        If cusRst2.Rows.Count > 0 Then
                            If Len(ThatsNull(cusRst2.Rows(0).Item("BigIndex"), "")) > 0 Then
                                PrevItemIndex(0) = CStr(cusRst2.Rows(0).Item("BigIndex"))
                                SqlStr = "UPDATE Cyvirel_Ind SET BigIndex=''" & " "
                                SqlStr = SqlStr & "WHERE [ID]=" & cusRst2.Rows(0).Item("ID")
                                gclsDbCyvirel.Execute(SqlStr)
                            End If
                        End If
                    End If
                End Using
			Case 3 '小目次 ID=計算課題No＋任意の四桁
				' Low-level IDs use the 100 block of the selected ID. For example, 30205 gives
				' 30201 through 30299, tried one at a time.
				start_id = Int(cndIndex * 0.01) * 100 + 1
				end_id = start_id + 98
				PrevItemIndex(0) = ""
				PrevItemIndex(1) = ""
				PrevItemIndex(2) = "-"
				
				
				Dim SqlStr As String
				Dim cusRst As DataTable
				SqlStr = "SELECT [ID] FROM Cyvirel_Ind WHERE [ID] BETWEEN " & CStr(start_id) & " AND " & CStr(end_id) & ";"
				cusRst = gclsDbCyvirel.DataTable(SqlStr)
                Using cusRst
                    If cusRst Is Nothing = False Then
                        If cusRst.Rows.Count > 0 Then
                            ' The loop runs 99 times, so i reaches 99 only when every slot from
                            ' start_id to end_id is taken.
                            For i = 0 To 98
                                Dim itarray() As System.Data.DataRow = cusRst.Select("ID=" & CStr(start_id + i))
                                If itarray Is Nothing OrElse itarray.Length = 0 Then
                                    new_index_id = start_id + i
                                    Exit For
                                End If
                            Next i
                        End If
                    End If
                End Using

				If i > 98 Then
					MsgBox("小目次の数が上限を超えているため、目次を追加できません",  , "確認メッセージ")
					Exit Sub
				End If
				
				' Both higher-level headings, BigIndex and MdlIndex, are moved from the selected
				' record to the new one in the same way.
				SqlStr = "SELECT [ID],BigIndex,MdlIndex FROM Cyvirel_Ind WHERE [ID] = " & CStr(cndIndex) & ";"
                Dim cusRst2 As DataTable
                cusRst2 = gclsDbCyvirel.DataTable(SqlStr)
                Using cusRst2
                    If cusRst2 Is Nothing = False Then
                        If cusRst2.Rows.Count > 0 Then
                            If Len(ThatsNull(cusRst2.Rows(0).Item("BigIndex"), "")) > 0 Then
                                PrevItemIndex(0) = CStr(cusRst2.Rows(0).Item("BigIndex"))
                                SqlStr = "UPDATE Cyvirel_Ind SET BigIndex=''" & " "
                                SqlStr = SqlStr & "WHERE [ID]=" & cusRst2.Rows(0).Item("ID")
                                gclsDbCyvirel.Execute(SqlStr)
                            End If
                            If Len(ThatsNull(cusRst2.Rows(0).Item("MdlIndex"), "")) > 0 Then
                                PrevItemIndex(1) = ThatsNull(cusRst2.Rows(0).Item("MdlIndex"), "")
                                SqlStr = "UPDATE Cyvirel_Ind SET MdlIndex=''" & " "
                                SqlStr = SqlStr & "WHERE [ID]=" & cusRst2.Rows(0).Item("ID")
                                gclsDbCyvirel.Execute(SqlStr)
                            End If
                        End If
                    End If
                End Using
		End Select
		
		
		'利用範囲コード取得
		Call GetNewUserCodeRange(MinCode, MaxCode)
		' The new record's columns are filled between AddNew and AddUpdate. Levels at or below the
		' added one are stored as "-", while higher levels hold either the moved heading or an
		' empty string.
		gclsDbCyvirel.AddNew("Cyvirel_Ind")
		gclsDbCyvirel.AddData("ID", new_index_id)
		' The new record's StrtCode and EndCode take whatever values MinCode and MaxCode hold
		' after GetNewUserCodeRange.
		gclsDbCyvirel.AddData("StrtCode", MinCode)
		gclsDbCyvirel.AddData("EndCode", MaxCode)
		gclsDbCyvirel.AddData("BigIndex", PrevItemIndex(0))
		gclsDbCyvirel.AddData("MdlIndex", PrevItemIndex(1))
		gclsDbCyvirel.AddData("SmlIndex", PrevItemIndex(2))
		gclsDbCyvirel.AddUpdate()
		
		' This is passed the searched ID range, the new ID and the selected ID so that the stored
		' order can be recalculated for this level.
		ResetCyvirelIndexOrder(start_id, end_id, new_index_id, new_index_id, cndIndex, True, sgIndex)
		
		' Each lower grid's selected row and top row are saved before the reload below replaces
		' the grid contents.
		For i = 1 To 3
			NewIndexID(i - 1) = cusVsGrid(i).Row
			NewTopItemIndex(i - 1) = cusVsGrid(i).TopRow
		Next 
		' Re-firing the top grid's row change handler rebuilds the dependent grids from the
		' updated table.
		Call vsgGroup_AfterRowColChange(vsgGroup0, New RangeEventArgs(vsgGroup0.GetCellRange(0, 0), vsgGroup0.GetCellRange(vsgGroup0.Row, 1)))
		For i = 1 To 3
            ' A saved row is restored only if the reloaded grid still has that many rows.
            If cusVsGrid(i).Rows.Count > NewIndexID(i - 1) Then
                cusVsGrid(i).Row = NewIndexID(i - 1)
            End If
		Next 
		' The parent grid's handler is re-fired so that the grid where the row was added is
		' refilled under the current parent.
		If cusVsGrid(sgIndex - 1).Rows.Count > cusVsGrid(sgIndex - 1).Rows.Fixed Then
            Call vsgGroup_AfterRowColChange(cusVsGrid(sgIndex - 1), New RangeEventArgs(cusVsGrid(sgIndex - 1).GetCellRange(0, 0), cusVsGrid(sgIndex - 1).GetCellRange(cusVsGrid(sgIndex - 1).Row, 1)))
		End If
		If cusVsGrid(sgIndex).Rows.Count > cusVsGrid(sgIndex).Rows.Fixed Then
            ' The original selection is kept, but it is clamped to the last row. For example, with
            ' 5 rows and SgRow set to 7, row 4 is selected.
            If cusVsGrid(sgIndex).Rows.Count - 1 >= SgRow Then
                cusVsGrid(sgIndex).Row = SgRow
            Else
                cusVsGrid(sgIndex).Row = cusVsGrid(sgIndex).Rows.Count - 1
            End If
		End If
		' Restoring TopRow last keeps each grid scrolled where it was before the add.
		For i = 1 To 3
			cusVsGrid(i).TopRow = NewTopItemIndex(i - 1)
		Next 
		' This flag records that there are unsaved changes.
		gbNeedSave = True
		
	End Sub

		
End Class
