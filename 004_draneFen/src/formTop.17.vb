' Drives a four-level drill-down over the grids vsgGroup0 to vsgGroup3: a row chosen in one grid
' loads the next grid and then selects that grid's row 1, so one click in grid 0 can refill every
' grid below it. Grid 0 rows carry a kind in their UserData; grids 1 to 3 branch on geKind. The
' three M_LoadCyvirelBase loaders read Cyvirel_Base_Ind and fill grids 1, 2 and 3 in that order,
' each loader's columns feeding the next. The shared flag mbNoneRowColChange is set while a row is
' moved in code, so the handler does not react to it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Partial Friend Class formTop
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' One handler for all four grids; it recurses into itself to cascade, passing the next grid as
    ''' sender and a range whose new row is 1.
    ''' </summary>
    Private Sub vsgGroup_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles vsgGroup0.AfterRowColChange, vsgGroup1.AfterRowColChange, vsgGroup2.AfterRowColChange, vsgGroup3.AfterRowColChange
        ' Static, so it survives across calls and recursion; it holds the lowest grid index above
        ' 0 reached since the last IME switch, and is reset to 3 after the switch.
        Static iImeGridIndex As Short
        Dim lKind As mdlMain.genmKind
        Dim iStart As Integer
		Dim lGrdIndex As Short

        ' Read before error trapping is turned on, so a failure here is not swallowed by the
        ' handler.
        lGrdIndex = GetGridGroupIndex(sender)

        '-------------------------------------------------------------------------
        On Error Resume Next
        '-----------------------------------------------------------------------------

		' 現在カーソルのある位置を取得
		Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
		vsg(0) = vsgGroup0
		vsg(1) = vsgGroup1
		vsg(2) = vsgGroup2
		vsg(3) = vsgGroup3
		
		' Row moves made in code set this flag, so they do nothing here.
		If mbNoneRowColChange = True Then Exit Sub 
		
		With e.NewRange
			' Row 0 or a negative row means a fixed row or no row.
			If .r1 <= 0 Then Exit Sub
			
			With vsg(lGrdIndex)
				
				' A grid with no data rows leaves nothing to drill into, so every grid below it
				' and vsgList are cut back to their fixed rows.
				If .Rows.Count <= .Rows.Fixed Then
					For iStart = lGrdIndex + 1 To 3
						vsg(iStart).Rows.Count = vsg(iStart).Rows.Fixed
					Next iStart
					vsgList.Rows.Count = vsgList.Rows.Fixed
					Exit Sub
				End If
			End With
			
			Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			If iImeGridIndex = 0 Then iImeGridIndex = 3
			' With lGrdIndex 1 and iImeGridIndex 3 the index drops to 1; grid 0 never lowers it.
			If iImeGridIndex > lGrdIndex And lGrdIndex > 0 Then iImeGridIndex = lGrdIndex ' 2010.12.11 add
			
			Select Case lGrdIndex
				
				Case 0
					' Grid 0 rows carry their kind in UserData, not in a cell.
					lKind = vsgGroup0.Rows(.r1).UserData
					'クリをごみにする
					'----------------------------------------------------------------
					Select Case lKind
						Case mdlMain.genmKind.geKindNon
						Case mdlMain.genmKind.geKindMan, mdlMain.genmKind.geKindCyvirel, mdlMain.genmKind.geKindExt, mdlMain.genmKind.geKindUsr
							Call M_ChangeKind(lKind)
							Call M_LoadCyvirelBig(lKind)
							' RangeEventArgs takes the old range first and the new range second,
							' so NewRange.r1 is 1 and grid 1 acts as if its first data row was
							' picked.
							Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup1.GetCellRange(0, 0), vsgGroup1.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindWod
							Call M_ChangeKind(lKind)
							Call M_LoadWoodBig()
							Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup1.GetCellRange(0, 0), vsgGroup1.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindWds
							Call M_ChangeKind(lKind)
							Call M_LoadWoodSubBig()
							Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup1.GetCellRange(0, 0), vsgGroup1.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindKen
							Call M_ChangeKind(lKind)
							Call M_LoadCyvirelBaseBig()
							Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup1.GetCellRange(0, 0), vsgGroup1.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindPac
							Call M_ChangeKind(lKind)
							Call M_LoadCyvirelPackage()
						Case mdlMain.genmKind.geKindGom
							' The garbage entry only opens a dialog; afterwards grid 0 goes back
							' to the old row under the flag, so the dialog is not shown again.
							Using dlg As New dlgGomi
								dlg.ShowDialog()
								dlg.Dispose()
							End Using
							mbNoneRowColChange = True
							vsgGroup0.Row = e.OldRange.r1
							mbNoneRowColChange = False
					End Select
					' Runs for every grid 0 kind, since the grid contents may have changed.
					Call frmTop_Resize(Me, New System.EventArgs())
				Case 1
					' Grids below grid 0 branch on geKind, not on the clicked row.
					Select Case geKind
						Case mdlMain.genmKind.geKindMan, mdlMain.genmKind.geKindCyvirel, mdlMain.genmKind.geKindExt, mdlMain.genmKind.geKindUsr
							Call M_LoadCyvirelMiddle(vsgGroup1.Item(.r1, 0))
							Call vsgGroup_AfterRowColChange(vsgGroup2, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup2.GetCellRange(0, 0), vsgGroup2.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindWod
							Call M_LoadWoodMiddle(vsgGroup1.Item(.r1, 0))
							Call vsgGroup_AfterRowColChange(vsgGroup2, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup2.GetCellRange(0, 0), vsgGroup2.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindKen
							Call M_LoadCyvirelBaseMiddle(vsgGroup1.Item(.r1, 0))
							Call vsgGroup_AfterRowColChange(vsgGroup2, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup2.GetCellRange(0, 0), vsgGroup2.GetCellRange(1, 1)))
						Case mdlMain.genmKind.geKindWds
							' The wood sub kind stops here and does not cascade into grid 2.
							Call M_LoadWoodSub(vsg(lGrdIndex).Item(.r1, 0))
						Case mdlMain.genmKind.geKindGom
					End Select
				Case 2
					Select Case geKind
						Case mdlMain.genmKind.geKindWod
							' If r1 is past the last row, the wood view is cleared with 0 and an
							' empty name.
							If vsg(lGrdIndex).Rows.Count > .r1 Then
								Call M_LoadWood(vsg(lGrdIndex).Item(.r1, 0), vsg(lGrdIndex).Item(.r1, 1))
							Else
								Call M_LoadWood(0, "")
							End If
						Case mdlMain.genmKind.geKindKen
							' Passes the 県ID from grid 1's current row and the BigName in column 1
							' of grid 2, the two values M_LoadCyvirelBaseSmall filters on.
							Call M_LoadCyvirelBaseSmall(vsgGroup1.Item(vsgGroup1.Row, 0), vsgGroup2.Item(.r1, 1))
							'2006.12.12 modify
							Call vsgGroup_AfterRowColChange(vsgGroup3, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup3.GetCellRange(0, 0), vsgGroup3.GetCellRange(1, 3)))
						Case Else
							Call M_LoadCyvirelSmall(vsg(lGrdIndex).Item(.r1, 0))
							'2006.12.12 modify
							Call vsgGroup_AfterRowColChange(vsgGroup3, New C1.Win.C1FlexGrid.RangeEventArgs(vsgGroup3.GetCellRange(0, 0), vsgGroup3.GetCellRange(1, 3)))
					End Select
				Case 3
					Select Case geKind
						Case mdlMain.genmKind.geKindKen
							' Grid 3 columns 0 to 2 hold 県ID, 種別ID and the joined price text
							' written by M_LoadCyvirelBaseSmall.
							Call M_LoadCyvirelBase(vsgGroup3.Item(.r1, 0), vsgGroup3.Item(.r1, 1), vsgGroup3.Item(.r1, 2))
							' UserData holds the info text from M_LoadCyvirelBaseSmall; only rows with
							' info become editable with the "..." button.
							If Len(vsgGroup3.Rows(.r1).UserData) > 0 Then
								vsgGroup3.AllowEditing = True
								vsgGroup3.ComboList = "..."
							Else
								vsgGroup3.AllowEditing = False
								vsgGroup3.ComboList = ""
							End If
						Case Else
							Call M_LoadCyvirel(vsgGroup3.Item(.r1, 1), vsgGroup3.Item(.r1, 2))
							' Only the user kind leaves grid 3 editable.
							If geKind <> mdlMain.genmKind.geKindUsr Then
								vsgGroup3.AllowEditing = False
							End If
							vsgGroup3.ComboList = ""
					End Select
					
					'クリを漢字モードに変更
					'---------------------------------------------------------------
					If geKind = mdlMain.genmKind.geKindUsr Then
						' Turns IME on for the grid recorded in iImeGridIndex, then resets the
						' index to 3.
						vsg(iImeGridIndex).ImeMode = System.Windows.Forms.ImeMode.[On]
						iImeGridIndex = 3
					End If
					'---------------------------------------------------------------
			End Select
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
		End With
		
		' Errors from any step above are shown only in staff mode, then cleared.
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgGroup_AfterRowColChange")
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Fills grid 1 with one row per 県ID, taken from records whose 種別ID is 0.
	''' </summary>
	Private Sub M_LoadCyvirelBaseBig()
		
		Dim iRow As Integer
		Dim sSQL As String
		Dim iRecPos As Integer
		
		'-------------------------------------------------------------------------
		On Error Resume Next
		'-----------------------------------------------------------------------------
		
        With vsgGroup1

            .BeginUpdate()
            .Rows.Count = .Rows.Fixed

            sSQL = "SELECT * FROM Cyvirel_Base_Ind WHERE [種別ID]=0 ORDER BY [県ID];"

            Using dt As DataTable = gclsDbCyvirel.DataTable(sSQL)

                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then

                        ' Rows are added in one step, then filled from the first data row.
                        .Rows.Count = .Rows.Count + dt.Rows.Count
						iRow = .Rows.Fixed
						
						For iRecPos = 0 To dt.Rows.Count - 1
							.Item(iRow, 0) = dt.Rows(iRecPos).Item("県ID")
							.Item(iRow, 1) = ThatsNull(dt.Rows(iRecPos).Item("BigName"), "")
							iRow = iRow + 1
						Next iRecPos
					End If
				End If
			End Using
			
			If .Rows.Count > .Rows.Fixed Then
				' The first row is selected under the flag, so the handler does not fire; the
				' caller cascades into grid 2 itself.
				mbNoneRowColChange = True
				.Row = .Rows.Fixed
				mbNoneRowColChange = False
			End If

            .EndUpdate()
        End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelBaseBig")
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Fills grid 2 with the distinct BigName groups for one 県ID; a 県ID of 0 or less only clears
	''' the grid.
	''' </summary>
	Private Sub M_LoadCyvirelBaseMiddle(ByRef lKenID As Integer)
		
		Dim iRow As Integer
        Dim sSQL, sBeforeBig As String
        Dim iRecPos As Integer

		'-------------------------------------------------------------------------
		On Error Resume Next
		'-----------------------------------------------------------------------------
		
		sBeforeBig = ""
		
		With vsgGroup2
			If lKenID > 0 Then
				.BeginUpdate()
				.Rows.Count = .Rows.Fixed
				
				sSQL = "SELECT * FROM Cyvirel_Base_Ind WHERE [県ID]=" & CStr(lKenID) & " AND [種別ID]>0 ORDER BY [種別ID];"
				Using dt As DataTable = gclsDbCyvirel.DataTable(sSQL)
					If Not dt Is Nothing Then
						If dt.Rows.Count > 0 Then
							iRow = .Rows.Fixed
							For iRecPos = 0 To dt.Rows.Count - 1
								' Only adjacent repeats are merged: BigName values A, A, B, A in
								' 種別ID order give three rows, A, B, A.
								If dt.Rows(iRecPos).Item("BigName") <> sBeforeBig Then
									.Rows.Count = iRow + 1

									' Column 0 keeps the first 種別ID of each name group; column 1
									' holds the name used by M_LoadCyvirelBaseSmall.
									.Item(iRow, 0) = dt.Rows(iRecPos).Item("種別ID")
                                    .Item(iRow, 1) = ThatsNull(dt.Rows(iRecPos).Item("BigName"), "")
                                    sBeforeBig = dt.Rows(iRecPos).Item("BigName")
                                    iRow = iRow + 1
                                End If
                            Next
                        End If
                    End If
                End Using

                If .Rows.Count > .Rows.Fixed Then
                    mbNoneRowColChange = True
                    .Row = .Rows.Fixed
                    mbNoneRowColChange = False
                End If
                .EndUpdate()
            Else
                .Rows.Count = .Rows.Fixed
            End If

            ' Staff mode shows rows that are otherwise hidden.
            If gbStaffMode Then
                '2006.11.19 add
                '非表示の行を表示する（主に単価・クリ参照用）
                Call SetGridAllRowVisible(vsgGroup2, True)
            End If

        End With

		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelBaseMiddle")
			Err.Clear()
		End If
	End Sub
	''' <summary>
	''' Fills grid 3 with every record for one 県ID and BigName; both must be set, or the grid is
	''' only cleared.
	''' </summary>
	Private Sub M_LoadCyvirelBaseSmall(ByVal lKenID As Integer, ByVal sBigName As String)

		Dim iRow, i As Integer
		Dim sCyvirelInfo, sSQL As String
		Dim iRecPos As Integer
		
		'-------------------------------------------------------------------------
		On Error Resume Next
		'-----------------------------------------------------------------------------
		
		With vsgGroup3
			If lKenID > 0 And Len(sBigName) > 0 Then
				.BeginUpdate()
				.Rows.Count = .Rows.Fixed
				iRow = .Rows.Fixed
				
				' Single quotes in the name are doubled so it stays a valid SQL string literal.
				sSQL = "SELECT * FROM Cyvirel_Base_Ind WHERE [県ID]=" & CStr(lKenID) & " AND [BigName]='" & Replace(sBigName, "'", "''") & "' ORDER BY [種別ID];"
				Using dt As DataTable = gclsDbCyvirel.DataTable(sSQL)
					If Not dt Is Nothing Then
						If dt.Rows.Count > 0 Then
							For iRecPos = 0 To dt.Rows.Count - 1
								.Rows.Count = iRow + 1
								
								sCyvirelInfo = ""
								' Non-empty Price1 to PriceN are joined, each followed by a
								' semicolon: "100", "" and "250" give "100;250;".
								For i = 1 To glBasePriceFieldMax
									If Len(ThatsNull(dt.Rows(iRecPos).Item("Price" & CStr(i)), "")) > 0 Then
										sCyvirelInfo = sCyvirelInfo & ThatsNull(dt.Rows(iRecPos).Item("Price" & CStr(i)), "") & ";"
									End If
								Next i
								
								.Item(iRow, 0) = dt.Rows(iRecPos).Item("県ID")
								.Item(iRow, 1) = dt.Rows(iRecPos).Item("種別ID")
								.Item(iRow, 2) = sCyvirelInfo
								' An empty MdlName falls back to the group's BigName, so column 3
								' always shows some name.
								If Len(ThatsNull(dt.Rows(iRecPos).Item("MdlName"), "")) > 0 Then
									.Item(iRow, 3) = ThatsNull(dt.Rows(iRecPos).Item("MdlName"), "")
								Else
									.Item(iRow, 3) = sBigName
								End If
								' The info text kept here decides, in the handler's grid 3 case,
								' whether the row can be edited.
								.Rows(iRow).UserData = ThatsNull(dt.Rows(iRecPos).Item("info"), "")
								iRow = iRow + 1
							Next iRecPos
						End If
					End If
				End Using
				
				If .Rows.Count > .Rows.Fixed Then
					mbNoneRowColChange = True
                    .Row = .Rows.Fixed ' 最初の行へカーソル
                    mbNoneRowColChange = False
                End If
            Else
                .Rows.Count = .Rows.Fixed
            End If
            '2006.11.19 modify
            If gbStaffMode Then
                '非表示の行を表示する（主に単価・クリ参照用）
                If geKind = mdlMain.genmKind.geKindMan Then
                    '漢字モードだったら漁コード以外は非表示
                    Call SetGridAllRowVisible(vsgGroup3, False)
                Else
                    Call SetGridAllRowVisible(vsgGroup3, True)
                End If
            End If
			
			.EndUpdate()
		End With
		
		' The title text here differs from the method name, and only staff mode sees it.
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelBaseSmal")
			Err.Clear()
		End If
	End Sub
End Class
