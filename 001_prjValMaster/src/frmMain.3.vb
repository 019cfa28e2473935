' Keeps the table Val160_Ind in step with the three linked index grids on the main form, and
' drives the value list grid. Editing a cell in the big, middle or small grid writes the text to
' the table. If the row's ID is not in the table yet, a new row is inserted, with its ID and code
' built from the row above. Otherwise the matching index column is updated, and gbNeedSave is set.
' Selecting a row in a grid reloads the next level down (ReadMdlIndex, ReadSmlIndex, ReadValList),
' so moving the selection spreads downward. Every ID comes from column 0 of its grid row, and the
' set ID comes from cboTopValIndex.Tag.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private Sub gridBigValIndex_AfterEdit(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridBigValIndex.AfterEdit
		
		' Errors do not stop the handler, so later steps still run; the last error is shown once
		' at the end through Err.
		On Error Resume Next
		
		Me.Cursor = Cursors.WaitCursor
		
		' The current row is saved because cboTopValIndex_SelectedIndexChanged below reloads the
		' grids and moves the selection; it is put back afterwards.
		Dim lBigIndR As Integer = Me.gridBigValIndex.Row
		
		' A blank cell is stored as a space, so the index column is never written as an empty
		' string.
		If Me.gridBigValIndex(e.Row, e.Col) = "" Then Me.gridBigValIndex(e.Row, e.Col) = " "
		
		Dim strSQL As String = ""
		Dim strCode As String
		Dim lID As Integer
		' The whole table is loaded and searched in memory with DataTable.Select; if it has no
		' rows, nothing is written, but the refresh steps below still run.
		Using rs As DataTable = gclsDbVal.DataTable("SELECT * FROM Val160_Ind")
			If Not rs Is Nothing AndAlso rs.Rows.Count > 0 Then
				Dim rowsExisted As DataRow() = rs.Select("[ID]=" & Me.gridBigValIndex.Item(e.Row, 0))
				If rowsExisted Is Nothing OrElse rowsExisted.Length = 0 Then
					strCode = "16020"
					lID = 1
					' The defaults (ID 1, code 16020) are kept when the edit is on row 1 or the
					' row above is not in the table; after the increments below they give ID 10001
					' and code 16021.
					If Me.gridBigValIndex.Row > 1 Then
						rowsExisted = rs.Select("[ID]=" & Me.gridBigValIndex.Item(e.Row - 1, 0))
						If Not rowsExisted Is Nothing AndAlso rowsExisted.Length > 0 Then
							lID = rowsExisted(0).Item("id")
							' Example: if the row above has ID 10001 and a StrtCode starting
							' 16021, the new row gets ID 20001 and code 16022.
							strCode = Strings.Left(rowsExisted(0).Item("StrtCode"), 5)
						End If
					End If
					lID += 10000
					strCode = CStr(CInt(strCode) + 1)
					strSQL = "INSERT INTO Val160_Ind "
					strSQL = strSQL & "([ID],StrtCode,EndCode,BigIndex,MdlIndex,SmlIndex)" & " VALUES"
					strSQL = strSQL & "(" & lID & ","
					' StrtCode and EndCode share the five-digit code and differ only in the fixed
					' suffix.
					strSQL = strSQL & " '" & strCode & "00000100000',"
					strSQL = strSQL & " '" & strCode & "00000200000',"
					' Single quotes are doubled so the text stays inside the SQL string literal;
					' MdlIndex and SmlIndex start as a full-width space.
					strSQL = strSQL & " '" & Replace(CStr(Me.gridBigValIndex(e.Row, e.Col)), "'", "''") & "'," & _
						" '　'," & _
						" '　')"
				Else
					strSQL = "UPDATE Val160_Ind "
					strSQL = strSQL & " SET BigIndex='" & Replace(CStr(Me.gridBigValIndex(e.Row, e.Col)), "'", "''") & "' "
					strSQL = strSQL & "WHERE [ID]=" & Me.gridBigValIndex(e.Row, 0)
				End If
				gclsDbVal.Execute(strSQL)
			End If
		End Using
		Me.Cursor = Cursors.Default
		' Re-running the combo handler reloads the grids from the table, so an inserted row gets
		' its stored ID in column 0.
		cboTopValIndex_SelectedIndexChanged(Me.cboTopValIndex, New System.EventArgs)
		
		gbNeedSave = True
		
		' Setting Row raises AfterRowColChange, which reloads the middle grid; the updates hide
		' the repainting while the selection is put back.
		Me.gridMdlValIndex.BeginUpdate()
		Me.gridSmlValIndex.BeginUpdate()
			
		Me.gridBigValIndex.Row = lBigIndR
		Me.gridBigValIndex.TopRow = lBigIndR
		Me.gridMdlValIndex.EndUpdate()
		Me.gridSmlValIndex.EndUpdate()
			
		If Err.Number <> 0 Then
			MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
		End If
	End Sub

	Private Sub gridBigValIndex_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridBigValIndex.AfterRowColChange
		
		On Error GoTo ReadMdl_ERR
		
		Dim lID As Integer, lSetID As Integer
		
		With e.NewRange
			' Row 0 is the fixed header row, so a selection there loads nothing.
			If .r1 > 0 Then
				Me.Cursor = Cursors.WaitCursor
				
				lSetID = Me.cboTopValIndex.Tag
				lID = Me.gridBigValIndex.Item(e.NewRange.r1, 0)
				Call ReadMdlIndex(lSetID, lID)
				
				Me.Cursor = Cursors.Default
				
				Me.gridMdlValIndex.BeginUpdate()
				
				Me.gridMdlValIndex.Row = 0
				If mbCboLoading Then
					' While mbCboLoading is set, the saved middle-grid row is restored from
					' mtListInd at Int(lSetID / 10); for example, set 35 uses entry 3. The grid
					' stays at row 0 unless it has more rows than that index.
					If Me.gridMdlValIndex.Rows.Count > mtListInd(Int(lSetID / 10)).Mdl Then
						Me.gridMdlValIndex.Row = mtListInd(Int(lSetID / 10)).Mdl
					End If
				Else
					' Otherwise the first data row is selected, if there is one.
					If Me.gridMdlValIndex.Rows.Count > 1 Then
						Me.gridMdlValIndex.Row = 1
					End If
				End If
				' The grid scrolls only when the selected row is outside the visible range.
				If Not (Me.gridMdlValIndex.Row >= Me.gridMdlValIndex.TopRow And Me.gridMdlValIndex.Row <= Me.gridMdlValIndex.BottomRow) Then
					Me.gridMdlValIndex.TopRow = Me.gridMdlValIndex.Row
				End If
				
				Me.gridMdlValIndex.EndUpdate()
			End If
		End With
		
		Exit Sub
ReadMdl_ERR: 
		' The update is ended here too, so the grid is not left frozen after an error.
		Me.gridMdlValIndex.EndUpdate()
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
	End Sub

	Private Sub gridMdlValIndex_AfterEdit(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridMdlValIndex.AfterEdit
		
		On Error Resume Next
		
		Me.Cursor = Cursors.WaitCursor
		
		With gridMdlValIndex
			If .Item(e.Row, e.Col) = "" Then .Item(e.Row, e.Col) = "　"
		End With
		
		Dim lMdlIndR As Integer, lSmlIndR As Integer
		Dim strSQL As String = ""
		Dim strCode2 As String
		Dim lID As Integer
		Using rs As DataTable = gclsDbVal.DataTable("SELECT * FROM Val160_Ind")
			If Not rs Is Nothing AndAlso rs.Rows.Count > 0 Then
				Dim rowsExisted As DataRow() = rs.Select("[ID]=" & Me.gridMdlValIndex.Item(e.Row, 0))
				If rowsExisted Is Nothing OrElse rowsExisted.Length = 0 Then
					' Same scheme as the big grid but with an 8-character code and a step of 100:
					' the defaults give ID 101 and code 16021002, and a row above with ID 101 and
					' code 16021002 gives ID 201 and code 16021003.
					strCode2 = "16021001"
					lID = 1
					If Me.gridMdlValIndex.Row > 1 Then
						rowsExisted = rs.Select("[ID]=" & Me.gridMdlValIndex.Item(e.Row - 1, 0))
						If Not rowsExisted Is Nothing AndAlso rowsExisted.Length > 0 Then
							lID = rowsExisted(0).Item("id")
							strCode2 = Strings.Left(rowsExisted(0).Item("StrtCode"), 8)
						End If
					End If
					lID += 100
					strCode2 = CStr(CInt(strCode2) + 1)
					strSQL = "INSERT INTO Val160_Ind "
					' BigIndex is not set on rows inserted from this grid.
					strSQL = strSQL & "([ID],StrtCode,EndCode,MdlIndex,SmlIndex)" & " VALUES"
					strSQL = strSQL & "(" & lID & ","
					strSQL = strSQL & " '" & strCode2 & "00100000',"
					strSQL = strSQL & " '" & strCode2 & "00200000',"
					strSQL = strSQL & " '" & Replace(CStr(Me.gridMdlValIndex.Item(e.Row, e.Col)), "'", "''") & "'," & _
						" '　')"
				Else
					strSQL = "UPDATE Val160_Ind "
					strSQL = strSQL & " SET MdlIndex='" & Replace(CStr(Me.gridMdlValIndex.Item(e.Row, e.Col)), "'", "''") & "' "
					strSQL = strSQL & "WHERE [ID]=" & Me.gridMdlValIndex.Item(e.Row, 0)
				End If
				gclsDbVal.Execute(strSQL)
			End If
		End Using
		
		Me.gridBigValIndex.BeginUpdate()
		Me.gridMdlValIndex.BeginUpdate()
		Me.gridSmlValIndex.BeginUpdate()
		
		' The names are misleading: lMdlIndR holds the big-grid row and lSmlIndR the middle-grid
		' row.
		lMdlIndR = Me.gridBigValIndex.Row
		lSmlIndR = Me.gridMdlValIndex.Row
		
		' Moving the big grid to header row 0 and back makes AfterRowColChange fire again, so the
		' middle grid is reloaded with the new or changed row; restoring the middle row then
		' reloads the small grid.
		Me.gridBigValIndex.Row = 0
		
		Me.gridBigValIndex.Row = lMdlIndR
		Me.gridMdlValIndex.Row = lSmlIndR
		
		Me.gridBigValIndex.EndUpdate()
		Me.gridMdlValIndex.EndUpdate()
		Me.gridSmlValIndex.EndUpdate()
		
		gbNeedSave = True
		
		Me.Cursor = Cursors.Default
		
		If Err.Number <> 0 Then
			MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
		End If
	End Sub

	Private Sub gridMdlValIndex_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridMdlValIndex.AfterRowColChange
		
		On Error GoTo ReadSml_ERR
		
		Dim lID As Integer, lSetID As Integer
		
		With e.NewRange
			If .r1 > 0 Then
				Me.Cursor = Cursors.WaitCursor
				
				lSetID = Me.cboTopValIndex.Tag
				lID = Me.gridMdlValIndex.Item(e.NewRange.r1, 0)
				Call ReadSmlIndex(lSetID, lID)
				
				Me.Cursor = Cursors.Default
				
				Me.gridSmlValIndex.BeginUpdate()
				
				Me.gridSmlValIndex.Row = 0
				If mbCboLoading Then
					If Me.gridSmlValIndex.Rows.Count > mtListInd(Int(lSetID / 10)).Sml Then
						Me.gridSmlValIndex.Row = mtListInd(Int(lSetID / 10)).Sml
					End If
				Else
					If Me.gridSmlValIndex.Rows.Count > 1 Then
						Me.gridSmlValIndex.Row = 1
					End If
				End If
				If Not (Me.gridSmlValIndex.Row >= Me.gridSmlValIndex.TopRow And Me.gridSmlValIndex.Row <= Me.gridSmlValIndex.BottomRow) Then
					Me.gridSmlValIndex.TopRow = Me.gridSmlValIndex.Row
				End If
				
				Me.gridSmlValIndex.EndUpdate()
			End If
		End With
		
		Exit Sub
ReadSml_ERR: 
		Me.gridSmlValIndex.EndUpdate()
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
	End Sub

	Private Sub gridSmlValIndex_AfterEdit(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridSmlValIndex.AfterEdit
		
		On Error Resume Next
		
		Me.Cursor = Cursors.WaitCursor
		
		With gridSmlValIndex
			If .Item(e.Row, e.Col) = "" Then .Item(e.Row, e.Col) = " "
		End With
		
		Dim lMdlIndR As Integer, lSmlIndR As Integer
		
		Dim strSQL As String = ""
		Dim strCode2 As String
		Dim lID As Integer
		Using rs As DataTable = gclsDbVal.DataTable("SELECT * FROM Val160_Ind")
			If Not rs Is Nothing AndAlso rs.Rows.Count > 0 Then
				Dim rowsExisted As DataRow() = rs.Select("[ID]=" & Me.gridSmlValIndex.Item(e.Row, 0))
				If rowsExisted Is Nothing OrElse rowsExisted.Length = 0 Then
					' The 11-digit code does not fit in an Integer, which is why CDec is used
					' below instead of CInt.
					strCode2 = "16021000001"
					lID = 1
					If Me.gridSmlValIndex.Row > 1 Then
						rowsExisted = rs.Select("[ID]=" & Me.gridSmlValIndex.Item(e.Row - 1, 0))
						If Not rowsExisted Is Nothing AndAlso rowsExisted.Length > 0 Then
							lID = rowsExisted(0).Item("id")
							strCode2 = Strings.Left(rowsExisted(0).Item("StrtCode"), 11)
						End If
					End If
					' The new ID is the previous ID plus 1. If that ID is already in the table,
					' strSQL is left empty and nothing is written.
					lID += 1
					rowsExisted = rs.Select("[ID]=" & lID)
					If rowsExisted Is Nothing OrElse rowsExisted.Length = 0 Then
						strSQL = "INSERT INTO Val160_Ind "
						strSQL = strSQL & "([ID],StrtCode,EndCode,SmlIndex)" & " VALUES"
						strSQL = strSQL & "(" & lID & ","
						' Start is the code plus 1 and End is the code plus 2, each with "00000"
						' appended. Example: the default 16021000001 gives 1602100000200000 and
						' 1602100000300000.
						strSQL = strSQL & " '" & CDec(strCode2) + 1 & "00000',"
						strSQL = strSQL & " '" & CDec(strCode2) + 2 & "00000',"
						strSQL = strSQL & " '" & Replace(CStr(Me.gridSmlValIndex.Item(e.Row, e.Col)), "'", "''") & "')"
					Else
						strSQL = "" 'データあり
					End If
				Else
					strSQL = "UPDATE Val160_Ind "
					strSQL = strSQL & " SET SmlIndex='" & Replace(CStr(Me.gridSmlValIndex.Item(e.Row, e.Col)), "'", "''") & "' "
					strSQL = strSQL & "WHERE [ID]=" & Me.gridSmlValIndex.Item(e.Row, 0)
				End If
				If strSQL.Length > 0 Then
					gclsDbVal.Execute(strSQL)
				End If
			End If
		End Using
		
		Me.gridMdlValIndex.BeginUpdate()
		Me.gridSmlValIndex.BeginUpdate()
		
		lMdlIndR = Me.gridMdlValIndex.Row
		lSmlIndR = Me.gridSmlValIndex.Row
		' Resetting the middle grid to row 0 and back reloads the small grid, so the edited row
		' shows its stored data; the small-grid row is then restored.
		Me.gridMdlValIndex.Row = 0
		Me.gridMdlValIndex.Row = lMdlIndR
		Me.gridSmlValIndex.Row = lSmlIndR
		
		Me.gridMdlValIndex.EndUpdate()
		Me.gridSmlValIndex.EndUpdate()
		
		gbNeedSave = True
		
		Me.Cursor = Cursors.Default
		
		If Err.Number <> 0 Then
			MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
		End If
	End Sub

	Private Sub gridSmlValIndex_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridSmlValIndex.AfterRowColChange
		
		On Error GoTo ReadList_ERR
		
		Me.Cursor = Cursors.WaitCursor
		
		Dim lID As Integer, lSetID As Integer
		
		With e.NewRange
			' Selecting the header row loads no value list, but the cursor is still reset below.
			If .r1 > 0 Then
				lSetID = Me.cboTopValIndex.Tag
				lID = Me.gridSmlValIndex.Item(e.NewRange.r1, 0)
				Call ReadValList(lSetID, lID)
			End If
		End With
		
		Me.Cursor = Cursors.Default
		
		Exit Sub
ReadList_ERR: 
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
		Err.Clear()
	End Sub

	''' <summary>
	''' Reloads the value list for the small-grid row that is currently selected, using the same set
	''' ID as the selection handler.
	''' </summary>
	Public Sub RefreshValList()
		On Error GoTo ReadList_ERR
		Dim lID, lSetID As Integer
		
		lSetID = Me.cboTopValIndex.Tag
		lID = Me.gridSmlValIndex.Item(Me.gridSmlValIndex.Row, 0)
		Call ReadValList(lSetID, lID)
		Exit Sub
ReadList_ERR:
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
		Err.Clear()
	End Sub

	Private Sub gridValList_AfterRowColChange(ByVal eventSender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridValList.AfterRowColChange
		
		On Error Resume Next
		
		' The IME is switched off for columns 1, 5, 6 and 8 and on for 2, 3, 4, 9, 10 and 11; any
		' other column keeps the last mode set.
		Select Case e.NewRange.c1
			Case 1, 5, 6, 8
				gridValList.ImeMode = System.Windows.Forms.ImeMode.Off
			Case 2, 3, 4, 9, 10, 11
				gridValList.ImeMode = System.Windows.Forms.ImeMode.On
		End Select
		
	End Sub

	Private Sub gridValList_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridValList.BeforeRowColChange
		
		On Error Resume Next
		
		With e.NewRange
			' Outside staff mode, moving into any column below 5 is cancelled, so only columns 5
			' and up can be selected.
			If .c1 < 5 Then
				If Not gbStaffMode Then e.Cancel = True
			End If
		End With
		
	End Sub

	Private Sub gridValList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridValList.DoubleClick
		
		On Error Resume Next
		
		If gbStaffMode Then
			With Me.gridValList
				Dim lCol As Integer = .MouseCol
				Dim lRow As Integer = .MouseRow
				' Double-clicking column 1 of a data row starts editing, but only in staff mode.
				If lRow >= .Rows.Fixed And lCol = 1 Then
					.StartEditing()
				End If
			End With
		End If
		
	End Sub

	Private Sub gridValList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridValList.KeyDown
		
		On Error Resume Next
		
		With gridValList
			' Clipboard key handling runs only when the current row is a data row below the fixed
			' rows.
			If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 1 Then
				HandleGridClipBoard(sender, e, False)
			End If
		End With
		
		' Errors from the key handling are reported only in staff mode.
		If gbStaffMode And Err.Number Then MsgBox(Err.Description)
		
	End Sub

	Private Sub gridValList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gridValList.MouseUp
		
		On Error Resume Next
		
		If e.Button = System.Windows.Forms.MouseButtons.Right Then
			
			' A right-click first moves the selection to the clicked cell, so menu commands act on
			' it.
			Me.gridValList.Row = Me.gridValList.MouseRow
			Me.gridValList.Col = Me.gridValList.MouseCol
			
			Dim r As Integer = Me.gridValList.Row
			Dim c As Integer = Me.gridValList.Col
			
			If gbStaffMode Then
				With Me.gridValList
					If r >= .Rows.Fixed And r <= .Rows.Count - 1 Then
						' The context menu is offered only in staff mode, on data rows, in column
						' 2 or later.
						If c >= 2 Then
							.Row = r
							.Col = c
							' A new strip is built on each right-click. Adding the edit items to
							' it takes them out of mnuEdit, since a WinForms ToolStripItem has one
							' owner at a time.
							Me.menuRightClick = New ContextMenuStrip
							Me.menuRightClick.Items.Add(Me.mnuEditLineCut)
							Me.menuRightClick.Items.Add(Me.mnuEditLinePut)
							Me.menuRightClick.Items.Add(Me.mnuEditFind)
							Me.menuRightClick.Items.Add(Me.mnuSep0)
							Me.menuRightClick.Items.Add(Me.mnuEditJPer)
							Me.menuRightClick.Items.Add(Me.mnuEditCalcPrice)
							Me.menuRightClick.TopLevel = True
							Me.gridValList.ContextMenuStrip = Me.menuRightClick
							Me.menuRightClick.Focus()
							Me.mbMenuRightClickClose = False
							' Waits until mbMenuRightClickClose becomes True, handling messages
							' every 250 ms so the menu and form keep responding.
							Do Until Me.mbMenuRightClickClose
								Application.DoEvents()
								Threading.Thread.Sleep(250)
							Loop
							' After the menu closes, the strip is emptied and disposed, and the
							' items go back to mnuEdit in their original order.
							Me.menuRightClick.Items.Clear()
							Me.menuRightClick.Dispose()
							Me.mnuEdit.DropDownItems.Add(Me.mnuEditLineCut)
							Me.mnuEdit.DropDownItems.Add(Me.mnuEditLinePut)
							Me.mnuEdit.DropDownItems.Add(Me.mnuEditFind)
							Me.mnuEdit.DropDownItems.Add(Me.mnuSep0)
							Me.mnuEdit.DropDownItems.Add(Me.mnuEditJPer)
							Me.mnuEdit.DropDownItems.Add(Me.mnuEditCalcPrice)
							
							Me.Focus()
						End If
					End If
				End With
			End If
		End If
		
	End Sub
End Class
