Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1FlexGrid

Partial Friend Class formTop
	Inherits System.Windows.Forms.Form

	'行・列の変更(頻繁に行われる、カーソルを見ながらの連続変更)イベントを一旦、無効にする手段
	
	'フィルターコードカウンター
	
	
	'連動フィルターチェックボックスのクリック
	Private Sub chkFilter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFilter3Ken.CheckStateChanged, chkFilter2User.CheckStateChanged, chkFilter1Land.CheckStateChanged, chkFilter0Stan.CheckStateChanged
		Dim objChkFilter(3) As CheckBox
		'クリック時処理
		
		On Error Resume Next
		
		objChkFilter(0) = chkFilter0Stan
		objChkFilter(1) = chkFilter1Land
		objChkFilter(2) = chkFilter2User
		objChkFilter(3) = chkFilter3Ken
		
		Dim Index As Integer
		' The sender is matched by hash code. A sender that matches none of the four leaves Index
		' at 0.
		Select Case eventSender.GetHashCode
			Case chkFilter0Stan.GetHashCode
				Index = 0
			Case chkFilter1Land.GetHashCode
				Index = 1
			Case chkFilter2User.GetHashCode
				Index = 2
			Case chkFilter3Ken.GetHashCode
				Index = 3
		End Select
		With objChkFilter(Index)
			
			'UP1.3.0 ADD START
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			' Each checkbox owns one bit of mnFilter, 2 ^ Index. Checking chkFilter2User sets bit
			' 4, and unchecking clears only that bit.
			If .CheckState Then
				'チェックoN
				mnFilter = mnFilter Or (2 ^ Index)
			Else
				'チェックoff
				mnFilter = mnFilter And (Not (2 ^ Index))
			End If
			
			Dim nRow As Integer
			With vsgList
				.BeginUpdate()
				
				For nRow = .Rows.Fixed To .Rows.Count - 2
					.Rows(nRow).Visible = MB_RowFilter(nRow)
				Next 
				Call M_GridRowNumber()
				.EndUpdate()
			End With
			
			'UP1.3.0 ADD START
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
		End With
		
		' Because of On Error Resume Next, failed lines are skipped and the rest still runs. The
		' error is shown only in staff mode and is otherwise cleared silently.
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "chkFilter_Click")
			Err.Clear()
		End If
	End Sub
	
	Public Sub G_ListRefresh(Optional ByRef sCode As String = "", Optional ByRef bKeepNowPos As Boolean = False)
		'一覧再表示
		
		On Error Resume Next
		
		Dim nR As Integer
		Dim nC As Integer
		Dim sWCode As String
		Dim sPCode As String
		Dim nWColNo As Integer
		Dim nTopRow As Integer
		
		
		' The scroll and cursor position are saved before the reload, because reloading rebuilds
		' vsgList.
		If bKeepNowPos Then
			nTopRow = vsgList.TopRow
			nR = vsgList.Row
			nC = vsgList.Col
		End If
		
		Select Case geKind
			Case genmKind.geKindWod 'エール大展開
				nWColNo = CInt(vsgGroup1.Item(vsgGroup1.Row, 0))
				Call M_LoadWood(nWColNo, vsgGroup2.Item(vsgGroup2.Row, 1))
				
			Case genmKind.geKindWds 'エール小展開
				sWCode = vsgGroup1.Item(vsgGroup1.Row, 0)
				Call M_LoadWoodSub(sWCode)
				
			Case genmKind.geKindKen 'エール小金額
				Call M_LoadCyvirelBase(vsgGroup3.Item(vsgGroup3.Row, 0), vsgGroup3.Item(vsgGroup3.Row, 1), vsgGroup3.Item(vsgGroup3.Row, 2))
				
			Case genmKind.geKindPac
				Call M_LoadCyvirelPackage()
				
			Case Else
				sPCode = vsgGroup3.Item(vsgGroup3.Row, 1)
				sWCode = vsgGroup3.Item(vsgGroup3.Row, 2)
				Call M_LoadCyvirel(sPCode, sWCode)
				
		End Select
		
		
		With vsgList
			
			If bKeepNowPos Then
				.Col = nC
				.TopRow = nTopRow
				If .Rows.Count > .Rows.Fixed Then
					' The old row is restored only if it still exists after the reload.
					If nR <= .Rows.Count - 1 Then
						.Row = nR
						.ShowCell(nR, .Col)
					End If
				End If
			Else
				If Len(sCode) > 0 Then
					For nR = .Rows.Fixed To .Rows.Count - 2
						If .Item(nR, "Code") = sCode Then
							.Row = nR
							.ShowCell(nR, .Cols("cName").Index)
							Exit For
						End If
					Next 
				End If
			End If
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "G_ListRefresh")
			Err.Clear()
		End If
	End Sub
	
	Public Sub RefreshAll()
		
		Dim nR As Integer
		
		On Error Resume Next
		
		Call CheckExistCyvirelBase()
		
		Call InitGridList()
		
		With vsgGroup0
			
			.Item(1, 1) = gsOyaTitle & "(" & gsMdbDir & ")"
			
			For nR = .Rows.Fixed To .Rows.Count - 1
				Select Case .Rows(nR).UserData
					
					Case genmKind.geKindMan, genmKind.geKindUsr
						'管理者　ユーザーは展開不可
						mbNoneRowColChange = True
						' Moving to row 0 with events suppressed makes the next assignment to nR
						' count as a change, even if nR was already selected.
						.Row = 0
						mbNoneRowColChange = False
						
						.Row = nR
						
					Case genmKind.geKindExt
						'外部　INIに"HaveExterior"の記述が無ければ表示しない
						
						If Not gbHaveExterior Then
							' Row 4 is the exterior row. A height of 0 hides it.
							.Rows(4).Height = 0
						Else
							
							.Rows(4).Height = .Rows.DefaultSize
						End If
						
				End Select
			Next 
			
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "RefreshAll")
			Err.Clear()
		End If
	End Sub
	
	Private Sub frmTop_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		
	End Sub
	
	Private Sub M_LoadWoodBig()
		'大カテゴリー
		
		Dim nR As Integer
		Dim drData As DataTable
		Dim nRecs As Integer
		
		On Error Resume Next
		
		With vsgGroup1
			
			.BeginUpdate()
			
			.Rows.Count = .Rows.Fixed
			
			drData = gclsDbCyvirel.DataTable("SELECT * FROM Woody_Index ORDER BY [ID];")
			
				If Not drData Is Nothing Then
					If drData.Rows.Count > 0 Then
						.Rows.Count = .Rows.Count + drData.Rows.Count
						nR = .Rows.Fixed
						For nRecs = 0 To drData.Rows.Count - 1
							.Item(nR, 0) = drData.Rows(nRecs).Item("ID")
							.Item(nR, 1) = ThatsNull(drData.Rows(nRecs).Item("BigIndex"), "")
							nR = nR + 1
						Next 
					End If
				End If
				If drData Is Nothing = False Then drData.Dispose()
			
			If .Rows.Count > .Rows.Fixed Then
				' The first row is selected without running the row/column change handling.
				mbNoneRowColChange = True
				.Row = .Rows.Fixed
				mbNoneRowColChange = False
			End If
			
			If gbStaffMode Then SetGridAllRowVisible(vsgGroup3, True)
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWoodBig")
			Err.Clear()
		End If
	End Sub
	
	Private Sub M_LoadCyvirel(ByRef sStrtCode As String, ByRef sEndCode As String)
		Dim nR As Integer
		Dim sSQL As String
		Dim drData As DataTable
		Dim shLoop As Short
		Dim nRecs As Integer
		Dim nListDataCount As Integer
		
		On Error Resume Next
		
		With vsgList
			
			.BeginUpdate()
			
			.Rows.Count = .Rows.Fixed
			
			' When both codes are empty, no query runs and the list shows only the single blank
			' row.
			If Len(sStrtCode) + Len(sEndCode) = 0 Then
				.Rows.Count = .Rows.Count + 1
			Else
				nListDataCount = 0
				If gbStaffMode Then
					' The code range is half-open: it includes sStrtCode and excludes sEndCode.
					sSQL = "SELECT * FROM Cyvirel WHERE [Code] >= '" & Replace(sStrtCode, "'", "''") & "' AND [Code] < '" & Replace(sEndCode, "'", "''") & "' ORDER BY [Index],[Code];"
				Else
					' Ordinary users never see replaced entries. Staff mode uses the query above,
					' which keeps them.
					sSQL = "SELECT * FROM Cyvirel WHERE [Code] >= '" & Replace(sStrtCode, "'", "''") & "' AND [Code] < '" & Replace(sEndCode, "'", "''") & "' AND (ISNULL([cStand]) OR NOT(LEN([Code])=11 AND INSTR([cStand],'⇒')>0)) ORDER BY [Index],[Code];"
				End If
				
				drData = gclsDbCyvirel.DataTable(sSQL)
				
					If Not drData Is Nothing Then
						If drData.Rows.Count > 0 Then
							For nRecs = 0 To drData.Rows.Count - 1
								' A replaced entry is an 11-character code whose cStand contains
								' "⇒". Its [Index] is set to Null in the database each time this
								' list loads.
								If (Len(ThatsNull(drData.Rows(nRecs).Item("Code"), "")) = 11) And (InStr(ThatsNull(drData.Rows(nRecs).Item("cStand"), ""), "⇒") <> 0) Then
									'★変わら
									gclsDbCyvirel.Execute("UPDATE Cyvirel SET [Index]=Null WHERE Code='" & Replace(ThatsNull(drData.Rows(nRecs).Item("Code"), ""), "'", "''") & "'")
								End If
							Next 
						End If
					End If
					If drData Is Nothing = False Then drData.Dispose()
				
				' The query runs a second time on purpose: the first pass has just cleared [Index]
				' on replaced entries, and only a fresh read shows the grid those cleared values.
				' Reusing the first table would show the old Index.
				drData = gclsDbCyvirel.DataTable(sSQL)
				
					If Not drData Is Nothing Then
						If drData.Rows.Count > 0 Then
							shLoop = 0
							' One extra row is kept after the data rows. The filter and search
							' loops stop at Rows.Count - 2, so this trailing row is never hidden
							' or matched.
							.Rows.Count = .Rows.Fixed + drData.Rows.Count + 1
							nR = .Rows.Fixed
							For nRecs = 0 To drData.Rows.Count - 1
								.Item(nR, "Code") = ThatsNull(drData.Rows(nRecs).Item(0), "")
								.Item(nR, "Index") = ThatsNull(drData.Rows(nRecs).Item(14), "")
								.Item(nR, "cName") = ThatsNull(drData.Rows(nRecs).Item(1), "")
								.Item(nR, "cStand") = ThatsNull(drData.Rows(nRecs).Item(2), "")
								.Item(nR, "cUnit") = ThatsNull(drData.Rows(nRecs).Item(3), "")
								
								'UP1.3.0 UPDATE START
								If Len(ThatsNull(drData.Rows(nRecs).Item(0), "")) <> 14 Then
									'★2007/5/31
									'店間取引単位コード以外は、価格表示
									For shLoop = 1 To 10
										' Price1..Price10 come from table columns 4..13, so Price1
										' is column 4 and Price10 is column 13. Codes of length 14
										' leave all price cells empty.
										.Item(nR, "Price" & shLoop) = GS_NumFormat(drData.Rows(nRecs).Item(4 + shLoop - 1))
									Next shLoop
								Else
									'店間取引単位コード時は価格を含め表示しない
								End If
								
								.Item(nR, "ChangeCode") = ThatsNull(drData.Rows(nRecs).Item(15), "")
								
								'★日別単価対応 テーブル[Cyvirel]定価
								'★日別単価対応 テーブル[Cyvirel]定価
								If drData.Columns.Count - 1 >= 16 Then
									' PriceDay is filled only when the table has a column 16, so a
									' database without daily prices still loads.
									.Item(nR, "PriceDay") = ThatsNull(drData.Rows(nRecs).Item(16), "")
								End If
								
								.Item(nR, "Memo") = GetCyvirelMemo(ThatsNull(drData.Rows(nRecs).Item(0), ""))
								
								.Rows(nR).Visible = MB_RowFilter(nR)
								
								Call M_RowForeColor(nR)
								
								nR = nR + 1
								
								Call M_SetIndexUser()
							Next 
						Else
							.Rows.Count = .Rows.Count + 1
						End If
					End If
					If drData Is Nothing = False Then drData.Dispose()
				
			End If
			
			'行番号
			Call M_GridRowNumber()
			
			' Selects the first visible row. If no row is visible, the current row is left
			' unchanged.
			For nR = 1 To .Rows.Count - 1
				If .Rows(nR).Visible Then
					.Row = nR
					Exit For
				End If
			Next 
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirel")
			Err.Clear()
		End If
	End Sub
	
	Private Sub M_LoadWoodMiddle(ByRef lBigID As Integer)
		Dim nR As Integer
		Dim sSQL As String
		Dim drData As DataTable
		Dim nRecs As Integer
		
		On Error Resume Next
		
		With vsgGroup2
			' An ID of 0 or less just empties the grid.
			If lBigID > 0 Then
				.BeginUpdate()
				.Rows.Count = .Rows.Fixed
				
				'UP1.3.0 UPDATE START
				sSQL = ""
				sSQL = sSQL & "SELECT DISTINCT cName FROM Woody "
				' This is a prefix match on the ID digits. For lBigID = 12 it becomes
				' LEFT([CODE],2)='12'.
				sSQL = sSQL & "WHERE LEFT([CODE]," & Len(CStr(lBigID)) & ")='" & lBigID & "' "
				' Codes of length 14 are listed only while chkFilter3Ken is checked.
				If chkFilter3Ken.CheckState <> CheckState.Checked Then sSQL = sSQL & "AND LEN([CODE])<>14 " '構成マスタは見ない
				sSQL = sSQL & "ORDER BY [cName];"
				
				drData = gclsDbCyvirel.DataTable(sSQL)
				
					If Not drData Is Nothing Then
						If drData.Rows.Count > 0 Then
							.Rows.Count = .Rows.Count + drData.Rows.Count
							nR = .Rows.Fixed
							For nRecs = 0 To drData.Rows.Count - 1
								.Item(nR, 0) = lBigID
								.Item(nR, 1) = ThatsNull(drData.Rows(nRecs).Item("cName"), "")
								nR = nR + 1
							Next 
						End If
					End If
					If drData Is Nothing = False Then drData.Dispose()
				.EndUpdate()
				
				If .Rows.Count > .Rows.Fixed Then
					mbNoneRowColChange = True
					.Row = .Rows.Fixed
					mbNoneRowColChange = False
				End If
			Else
				.Rows.Count = .Rows.Fixed
			End If
			
			If gbStaffMode Then SetGridAllRowVisible(vsgGroup3, True)
			
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWoodMiddle")
			Err.Clear()
		End If
	End Sub
End Class
