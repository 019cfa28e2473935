' Loads a three-level classification from table Cyvirel_Ind into vsgGroup1, vsgGroup2 and
' vsgGroup3, which are linked only by ID arithmetic: top-level IDs give ID MOD 10000 = 1, and
' middle IDs give ID MOD 100 = 1. Edits to the index text in grids 1–3 are written straight back
' with UPDATE and set gbNeedSave. In the geKindUsr mode, rows can be reordered by dragging them
' between those grids. The horizontal bar picSplit is dragged with the left button, and its dark
' back color serves as the drag-in-progress flag. Releasing the bar reruns frmTop_Resize, which
' places the four grids above the bar and vsgList below it. Every routine runs under On Error
' Resume Next, and errors are reported, where at all, only when gbStaffMode is True.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class formTop
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Refills vsgGroup1 with the top-level rows for eKind, putting ID in column 0 and BigIndex in
	''' column 1, with Null turned into an empty string by ThatsNull. A top-level row has ID MOD
	''' 10000 = 1, for example 20001, and M_LoadCyvirelMiddle builds its child range from such an
	''' ID.
	''' </summary>
	Private Sub M_LoadCyvirelBig(ByRef eKind As genmKind)
		'
		' 大中小分類用データのロード（世帯用）
		'
		'
		' Input Parameter
		'  eKind ------------: 呼び出し区分
		'
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim iRowNum As Integer
		
		Dim sql As String
		sql = ""
		
		Dim dt As DataTable
		Dim i As Integer
		
		'***** Initialize.
		On Error Resume Next
		
        With Me.vsgGroup1
            .BeginUpdate()

            ' Setting the row count to the fixed count drops every data row but keeps the header
            ' rows, so the grid is empty before the query result is added.
            .Rows.Count = .Rows.Fixed

            '***** Select data.
            Select Case eKind
                Case genmKind.geKindCyvirel
                    ' The kinds split rows by StrtCode prefix: geKindMan takes '81', geKindExt
                    ' takes '995', and geKindUsr takes '985' up to but excluding '990'. This kind
                    ' excludes all three prefixes and also requires an ID above 10000.
                    sql = "SELECT * FROM Cyvirel_Ind WHERE ([ID]>10000)" & " AND ([ID] MOD 10000=1)" & " AND (LEFT(StrtCode,2)<>'81')" & " AND (LEFT(StrtCode,3)<>'995')" & " AND NOT(StrtCode>='985' AND StrtCode<'990')" & " ORDER BY [ID];"
                Case genmKind.geKindMan
                    sql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1)" & " AND (LEFT(StrtCode,2)='81')" & " ORDER BY [ID];"
                Case genmKind.geKindExt
                    sql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1)" & " AND (LEFT(StrtCode,3)='995')" & " ORDER BY [ID];"
                Case genmKind.geKindUsr
                    sql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1)" & " AND (StrtCode>='985' AND StrtCode<'990')" & " ORDER BY [ID];"
            End Select

            dt = gclsDbCyvirel.DataTable(sql)

                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' All rows are added in one step before filling, and iRowNum starts at
                        ' Rows.Fixed, so the first record lands in the first row below the header.
                        .Rows.Count = .Rows.Count + dt.Rows.Count

                        'ヘッダ部を差し引く
                        iRowNum = .Rows.Fixed
                        For i = 0 To dt.Rows.Count - 1
                            .Item(iRowNum, 0) = dt.Rows(i).Item("ID")
                            .Item(iRowNum, 1) = ThatsNull(dt.Rows(i).Item("BigIndex"), "")

                            iRowNum = iRowNum + 1
                        Next
                    End If
                End If
                If dt IsNot Nothing Then
                    dt.Dispose()
                End If

            If .Rows.Count > .Rows.Fixed Then
                ' When data exists, the first data row is selected, and mbNoneRowColChange is True
                ' only while this assignment runs.
                mbNoneRowColChange = True
                .Row = .Rows.Fixed
                mbNoneRowColChange = False
            Else
                ' When the kind yields no rows, grids 2 and 3 have all their rows made visible for
                ' the kinds listed here.
                Select Case eKind
                    Case geKind, genmKind.geKindExt, genmKind.geKindUsr
                        SetGridAllRowVisible(vsgGroup2, True)
                        SetGridAllRowVisible(vsgGroup3, True)
                End Select
            End If

            .EndUpdate()
        End With
		
		' Because of On Error Resume Next the code continues past failures, so only the last error
		' is left in Err. It is shown only in staff mode and then cleared.
		If Err.Number Then
			If gbStaffMode = True Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelBig")
			End If 
			Err.Clear()
		End If 
	End Sub
	
	
	''' <summary>
	''' Refills vsgGroup2 with the middle rows under a top-level ID: IDs from lBigID up to
	''' lBigID+9999 whose ID MOD 100 is 1, with MdlIndex in column 1. For example, lBigID 20001
	''' yields 20001, 20101, 20201 and so on up to 29901, so the top-level record itself also
	''' appears as the first middle row.
	''' </summary>
	Private Sub M_LoadCyvirelMiddle(ByRef lBigID As Integer)
		'
		' 大中小分類用データのロード（中項目用）
		'
		'
		' Input Parameter
		'  lBigID -----------: データのID
		'
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim iRowNum As Integer
		
		Dim sql As String
		
		Dim dt As DataTable
		Dim i As Integer
		
		'***** Initialize.
		On Error Resume Next
		
        With Me.vsgGroup2
            If lBigID > 0 Then
                .BeginUpdate()

                .Rows.Count = .Rows.Fixed

                ' The range bounds are numbers concatenated into the SQL text, and lBigID+10000 is
                ' computed before concatenation.
                sql = "SELECT * FROM Cyvirel_Ind" & " WHERE [ID]>=" & lBigID & " AND [ID]<" & lBigID + 10000 & " AND [ID] MOD 100=1" & " ORDER BY [ID];"

                dt = gclsDbCyvirel.DataTable(sql)

                    If dt IsNot Nothing Then
                        If dt.Rows.Count > 0 Then
                            .Rows.Count = .Rows.Count + dt.Rows.Count

                            'ヘッダ部を差し引く
                            iRowNum = .Rows.Fixed
                            For i = 0 To dt.Rows.Count - 1
                                .Item(iRowNum, 0) = dt.Rows(i).Item("ID")
                                .Item(iRowNum, 1) = ThatsNull(dt.Rows(i).Item("MdlIndex"), "")

                                iRowNum = iRowNum + 1
                            Next
                        End If
                    End If
                    If dt IsNot Nothing Then
                        dt.Dispose()
                    End If

                If .Rows.Count > .Rows.Fixed Then
                    mbNoneRowColChange = True
                    .Row = .Rows.Fixed
                    mbNoneRowColChange = False
                End If

                .EndUpdate()
            Else
                ' A zero or negative ID leaves only the header rows, and BeginUpdate/EndUpdate are
                ' not used on this path.
                .Rows.Count = .Rows.Fixed
            End If

            ' In staff mode every row of vsgGroup2 is made visible, whatever the loading did.
            If gbStaffMode = True Then
                SetGridAllRowVisible(vsgGroup2, True)
            End If
        End With
		
		If Err.Number Then
			If gbStaffMode = True Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelMiddle")
			End If 
			Err.Clear()
		End If 
	End Sub
	
	
	''' <summary>
	''' Refills vsgGroup3 with every row whose ID lies from lMiddleID to lMiddleID+99. For example,
	''' 20101 gives 20101 through 20200, which includes the middle record itself. Columns are ID,
	''' StrtCode, EndCode and SmlIndex, and only SmlIndex passes through ThatsNull.
	''' </summary>
	Private Sub M_LoadCyvirelSmall(ByRef lMiddleID As Integer)
		'
		' 大中小分類用データのロード（小項目用）
		'
		'
		' Input Parameter
		'  lMiddleID -----------: データのID
		'
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim iRowNum As Integer
		
		Dim sql As String
		
		Dim dt As DataTable
		Dim i As Integer
		
		'***** Initialize.
		On Error Resume Next
		
		With vsgGroup3
			If lMiddleID > 0 Then
				.BeginUpdate()
				
				.Rows.Count = .Rows.Fixed
				
				sql = "SELECT * FROM Cyvirel_Ind" & " WHERE [ID]>=" & lMiddleID & " AND [ID]<" & lMiddleID + 100 & " ORDER BY [ID];"
				
				dt = gclsDbCyvirel.DataTable(sql)
				
					If dt IsNot Nothing Then
						If dt.Rows.Count > 0 Then
							.Rows.Count = .Rows.Count + dt.Rows.Count
							
							'ヘッダ部を差し引く
							iRowNum = .Rows.Fixed
							For i = 0 To dt.Rows.Count - 1
								.Item(iRowNum, 0) = dt.Rows(i).Item("ID")
								.Item(iRowNum, 1) = dt.Rows(i).Item("StrtCode")
								.Item(iRowNum, 2) = dt.Rows(i).Item("EndCode")
								.Item(iRowNum, 3) = ThatsNull(dt.Rows(i).Item("SmlIndex"), "")
								
								iRowNum = iRowNum + 1
							Next 
						End If 
					End If 
					If dt IsNot Nothing Then
						dt.Dispose()
					End If 
				
				If .Rows.Count > .Rows.Fixed Then
					mbNoneRowColChange = True
					.Row = .Rows.Fixed
					mbNoneRowColChange = False
				End If 
			Else
				.Rows.Count = .Rows.Fixed
			End If 
			
			' Outside staff mode the geKindMan kind hides every row of grid 3, and every other
			' case shows them all. This runs even when lMiddleID is not positive.
			If gbStaffMode = False Then
				If geKind = genmKind.geKindMan Then
					SetGridAllRowVisible(vsgGroup3, False)
				Else
					SetGridAllRowVisible(vsgGroup3, True)
				End If 
			Else
				SetGridAllRowVisible(vsgGroup3, True)
			End If 
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode = True Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelSmall")
			End If 
			Err.Clear()
		End If 
	End Sub
	
	
	''' <summary>
	''' Lays out the form: four equal-width grids across the top, pic under vsgGroup0, the bar
	''' across the full width, and vsgList below the bar. The heights of grids 1–3 and the button
	''' rows depend on the selected vsgGroup0 row. PicSplit_MouseUp also calls this directly after
	''' the bar is moved.
	''' </summary>
	Private Sub frmTop_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim iGridLastHeight As Integer
		Dim iTop, iLeft, iWidth, iHeight As Integer
		Dim iGrpIDX As Short
		Dim vsgGrp(3) As C1.Win.C1FlexGrid.C1FlexGrid
		
		'***** Initialize.
		On Error Resume Next
		
		'まず、コントロールの配列を作っておく
		vsgGrp(0) = vsgGroup0
		vsgGrp(1) = vsgGroup1
		vsgGrp(2) = vsgGroup2
		vsgGrp(3) = vsgGroup3
		
		' A zero client width, as when the window is minimized, leaves the layout untouched.
		If Me.ClientRectangle.Width = 0 Then Exit Sub
		
		'Grid横幅の定義
		iLeft = 4
		iTop = 4
		
		' Four grids share the width, with a 4-pixel gap before each one and after the last. A
		' client width of 804 gives (804-4)/4-4 = 196, so the grids start at x = 4, 204, 404 and
		' 604. With Option Strict Off, the division result is rounded to Integer.
		iWidth = (Me.ClientRectangle.Width - 4) / (UBound(vsgGrp) + 1) - 4
		If iWidth < 0 Then iWidth = 0
		
		lbl.Width = iWidth
		lblLine.Width = iWidth
		
		'Grid横位置&幅の初期化
		For iGrpIDX = 0 To UBound(vsgGrp)
			' Only X, Y and Width are applied; the 0 height is ignored because BoundsSpecified
			' omits Height.
			vsgGrp(iGrpIDX).SetBounds(iLeft, iTop, iWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width) 
			iLeft = iLeft + 4 + vsgGrp(iGrpIDX).Width
		Next iGrpIDX
		
		'Gridの縦位置&幅のビルド
		
		'アップダウン用バーの縦位置&幅のビルド
		picSplit.SetBounds((0), picSplit.Top, Me.ClientRectangle.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
		
		'まず、Gridの最大縦幅を定義
		iGridLastHeight = picSplit.Top - vsgGroup0.Height - 4 - 4
		If iGridLastHeight < 0 Then iGridLastHeight = 0
		
		pic.SetBounds(4, iTop + vsgGroup0.Height + 4, iWidth, iGridLastHeight)
		
		' The heights of grids 1–3 and the size of vsgList are recomputed only when vsgGroup0 has
		' a data row selected; otherwise they keep their previous sizes.
		If vsgGroup0.Row >= vsgGroup0.Rows.Fixed Then
			'データ行を選択の場合
			
			Select Case ThatsNullNum(vsgGroup0.Rows(vsgGroup0.Row).UserData)
				
				' When UserData is 32, grids 1–3 stop above a row of Add, Edit and Delete buttons.
				' Add and Edit each take a third of the grid width and Delete takes the rest: a
				' width of 196 gives 65, 65 and 66.
				Case 32
					'Grid拡大時の縦幅のビルド
					For iGrpIDX = 1 To 3
						vsgGrp(iGrpIDX).Height = picSplit.Top - cmdIndexAdd.Item(iGrpIDX).Height - vsgGrp(iGrpIDX).Top
						cmdIndexAdd.Item(iGrpIDX).SetBounds((vsgGrp(iGrpIDX).Left), vsgGrp(iGrpIDX).Top + vsgGrp(iGrpIDX).Height, vsgGrp(iGrpIDX).Width / 3, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
						cmdIndexEdit.Item(iGrpIDX).SetBounds((cmdIndexAdd.Item(iGrpIDX).Left + cmdIndexAdd.Item(iGrpIDX).Width), cmdIndexAdd.Item(iGrpIDX).Top, cmdIndexAdd.Item(iGrpIDX).Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
						cmdIndexDelete.Item(iGrpIDX).SetBounds((cmdIndexEdit.Item(iGrpIDX).Left + cmdIndexEdit.Item(iGrpIDX).Width), cmdIndexAdd.Item(iGrpIDX).Top, vsgGrp(iGrpIDX).Width - cmdIndexAdd.Item(iGrpIDX).Width - cmdIndexEdit.Item(iGrpIDX).Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
						
						cmdIndexAdd.Item(iGrpIDX).Visible = True
						cmdIndexEdit.Item(iGrpIDX).Visible = True
						cmdIndexDelete.Item(iGrpIDX).Visible = True
					Next iGrpIDX
				' For any other UserData value, the grids reach down to the bar and all three
				' button sets are hidden.
				Case Else
					'Grid拡大時の縦幅のビルド
					For iGrpIDX = 1 To 3
						vsgGrp(iGrpIDX).Height = picSplit.Top - vsgGrp(iGrpIDX).Top
						cmdIndexAdd.Item(iGrpIDX).Visible = False
						cmdIndexEdit.Item(iGrpIDX).Visible = False
						cmdIndexDelete.Item(iGrpIDX).Visible = False
					Next iGrpIDX
			End Select
			
			'アップダウン用バーの下にリサイズ
			
			iTop = picSplit.Top + picSplit.Height
			' vsgList fills the area under the bar with a 4-pixel margin on the left, right and
			' bottom, and negative sizes are clamped to 0.
			iWidth = Me.ClientRectangle.Width - (4 * 2)
			iHeight = Me.ClientRectangle.Height - iTop - 4
			If iWidth < 0 Then iWidth = 0
			If iHeight < 0 Then iHeight = 0
			
			'まず、Gridの最大縦幅定義
			vsgList.SetBounds(4, iTop, iWidth, iHeight)
			
			If Err.Number Then Err.Clear()
		End If
	End Sub
	
	
	''' <summary>
	''' Integer division of Button by &amp;H100000 maps MouseButtons.Left to 1, so only the left
	''' button starts a drag. The darker back color is what picSplit_MouseMove checks to know a drag
	''' is in progress.
	''' </summary>
	Private Sub picSplit_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picSplit.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		
		'***** Initialize.
		On Error Resume Next
		
		If Button = 1 Then
            Me.picSplit.BackColor = SystemColors.ControlDark
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	
	Private Sub picSplit_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picSplit.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim lTop As Integer
		
		'***** Initialize.
		On Error Resume Next
		
		If Button = 1 Then
            ' The OLE color values are compared, so the bar moves only between MouseDown and
            ' MouseUp, while its color is ControlDark.
            If System.Drawing.ColorTranslator.ToOle(Me.picSplit.BackColor) = System.Drawing.ColorTranslator.ToOle(SystemColors.ControlDark) Then
                ' Y is relative to the bar, so adding picSplit.Top gives the new top in form
                ' coordinates. The result is clamped between the bottom of vsgGroup0 and 100
                ' pixels above the form's bottom edge.
                lTop = picSplit.Top + Y
                If lTop < (vsgGroup0.Top + vsgGroup0.Height) Then
                    lTop = vsgGroup0.Top + vsgGroup0.Height
                ElseIf lTop > Me.ClientRectangle.Height - 100 Then
                    lTop = Me.ClientRectangle.Height - 100
                End If

                Me.picSplit.Top = lTop
            End If
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Ends the drag: restoring the normal color stops further moves, and frmTop_Resize re-lays out
	''' the grids and vsgList around the bar's new position. A beep sounds if the bar sits above
	''' vsgGroup0's bottom or within 100 pixels of the bottom.
	''' </summary>
	Private Sub PicSplit_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picSplit.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim lTop As Integer
		
		'***** Initialize.
		On Error Resume Next
		
		If Button = 1 Then
			lTop = picSplit.Top - vsgGroup0.Top
			
			If lTop < vsgGroup0.Height Then
				lTop = vsgGroup0.Height
				Beep()
			ElseIf lTop > Me.ClientRectangle.Height - 100 Then 
				lTop = Me.ClientRectangle.Height - 100
				Beep()
			End If 
			
			picSplit.BackColor = SystemColors.Control
			
			frmTop_Resize(Me, New System.EventArgs())
		End If 
		
		If Err.Number Then
			If gbStaffMode = True Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "PicSplit_MouseUp")
			End If 
			Err.Clear()
		End If 
	End Sub
	
	
	''' <summary>
	''' Writes an edited index text back to Cyvirel_Ind when it differs from msBeforeEdit. Grid 1
	''' updates BigIndex, grid 2 MdlIndex and grid 3 SmlIndex, the same fields the load routines
	''' read. The row's ID comes from column 0.
	''' </summary>
	Private Sub vsgGroup_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsgGroup0.AfterEdit, vsgGroup1.AfterEdit, vsgGroup2.AfterEdit, vsgGroup3.AfterEdit
		Dim iIdx As Short = GetGridGroupIndex(sender)
		'
		' Description
		'  編集後の処理
		'
		'
		' Input Parameter
		'  iIdx -------------: 操作があったグリッドのインデントナンバー
		'
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim sField As String
		Dim sValue As String
		Dim vsgGrp(3) As C1.Win.C1FlexGrid.C1FlexGrid
		
		'***** Initialize.
		On Error Resume Next
		
		sField = ""
		sValue = ""
		
		'まず、コントロールの配列を作っておく
		vsgGrp(0) = vsgGroup0
		vsgGrp(1) = vsgGroup1
		vsgGrp(2) = vsgGroup2
		vsgGrp(3) = vsgGroup3
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		With vsgGrp(iIdx)
			sValue = .Item(e.Row, e.Col)
			
			' An empty cell is stored as NULL; otherwise single quotes are doubled and the text is
			' quoted, so it's becomes 'it''s'.
			If msBeforeEdit <> sValue Then
				If sValue = "" Then
					sValue = "NULL"
				Else
					sValue = "'" & Replace(sValue, "'", "''") & "'"
				End If
				
				'フィールド名を取得
				Select Case iIdx
					Case 1
						sField = "[BigIndex]"
					Case 2
						sField = "[MdlIndex]"
					Case 3
						sField = "[SmlIndex]"
				End Select
				
				gclsDbCyvirel.Execute("UPDATE Cyvirel_Ind" & " SET " & sField & "=" & sValue & " " & "WHERE [ID]=" & .Item(e.Row, 0))
				
				' gbNeedSave is set only when the value actually changed.
				gbNeedSave = True
			End If 
			
			G_Ime((.Handle.ToInt32), -1)
		End With
		
		' The cursor is reset even after a failure, because On Error Resume Next keeps running to
		' this line.
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		If Err.Number Then
			If gbStaffMode = True Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgGroup_AfterEdit")
			End If 
			Err.Clear()
		End If 
	End Sub
	
	''' <summary>
	''' Only grid 3 reacts. If the current row's UserData holds text, that text is passed to
	''' dlgInfoKen through SetPath and the dialog is shown modally.
	''' </summary>
	Private Sub vsgGroup_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsgGroup0.CellButtonClick, vsgGroup1.CellButtonClick, vsgGroup2.CellButtonClick, vsgGroup3.CellButtonClick
		Dim iIdx As Short = GetGridGroupIndex(sender)
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		
		'***** Initialize.
		On Error Resume Next
		
		If iIdx = 3 Then
			
			If Len(vsgGroup3.Rows(vsgGroup3.Row).UserData) > 0 Then
				Using pdlgKen As New dlgInfoKen
					pdlgKen.SetPath(CStr(vsgGroup3.Rows(vsgGroup3.Row).UserData))
					pdlgKen.ShowDialog()
					pdlgKen.Dispose()
				End Using
			End If 
		End If 
	End Sub
	
	
	''' <summary>
	''' In geKindUsr mode, dropping onto a data row of grids 1–3 passes the source
	''' (mlDragSourceGrid, mlDragSourceRow) and the target grid and row under the mouse to
	''' ChangeCyvirelIndexOrder. A drop onto the same row of the same grid changes nothing.
	''' </summary>
	Private Sub vsgGroup_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles vsgGroup0.DragDrop, vsgGroup1.DragDrop, vsgGroup2.DragDrop, vsgGroup3.DragDrop
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim iCnt1, i As Integer
		Dim rg As C1.Win.C1FlexGrid.CellRange
		Dim lRowIdx As Long
		
		'***** Initialize.
		On Error Resume Next
		
		Dim iIdx As Short = GetGridGroupIndex(sender)
		Dim vsgGrp(3) As C1.Win.C1FlexGrid.C1FlexGrid
		
		'まず、コントロールの配列を作っておく
		vsgGrp(0) = vsgGroup0
		vsgGrp(1) = vsgGroup1
		vsgGrp(2) = vsgGroup2
		vsgGrp(3) = vsgGroup3
		
		If geKind = genmKind.geKindUsr And iIdx > 0 Then
			
			' The empty Case branches accept vsgGroup1 to vsgGroup3 by comparing hash codes, and
			' any other sender leaves the routine.
			Select Case sender.GetHashCode
				Case vsgGroup1.GetHashCode
				Case vsgGroup2.GetHashCode
				Case vsgGroup3.GetHashCode
				Case Else
					Exit Sub
			End Select
			
			'マウス位置データのレコード番号と列名を取得
			lRowIdx = vsgGrp(iIdx).MouseRow
			If lRowIdx >= vsgGrp(iIdx).Rows.Fixed Then
				If Not sender.GetHashCode = vsgGrp(mlDragSourceGrid).GetHashCode Or Not mlDragSourceRow = lRowIdx Then
					ChangeCyvirelIndexOrder(mlDragSourceGrid, mlDragSourceRow, iIdx, lRowIdx)
					
					Me.DoDragDrop(vsgGroup1, System.Windows.Forms.DragDropEffects.None)
					Me.DoDragDrop(vsgGroup2, System.Windows.Forms.DragDropEffects.None)
					Me.DoDragDrop(vsgGroup3, System.Windows.Forms.DragDropEffects.None)
					
					e.Effect = System.Windows.Forms.DragDropEffects.None
					gbNeedSave = True
				End If 
			End If 
			
			' This cleanup runs after every drop in this mode, even without a reorder. It clears
			' the borders from all cells of grids 1–3 and removes the first row whose column 1 is
			' exactly a tab character.
			For iCnt1 = 1 To 3
				With vsgGrp(iCnt1)
					rg = .GetCellRange(0, 0, .Rows.Count - 1, .Cols.Count - 1)
					rg.Style = .Styles("BorderSettingNone")
					
					i = .FindRow(vbTab, 0, 1, True, True, False)
					If i > -1 Then
						.RemoveItem(i)
					End If 
				End With
			Next iCnt1
		End If 
	End Sub
	
	
	''' <summary>
	''' Acts only in geKindUsr mode and only on grids 1–3. While mlDragMousePosX is nonzero, the
	''' Copy effect is allowed only once the pointer is more than 50 pixels away in X or Y from
	''' mlDragMousePosX/mlDragMousePosY. Both are then reset to 0, so later entries skip this test.
	''' </summary>
	Private Sub vsgGroup0_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles vsgGroup0.DragEnter, vsgGroup1.DragEnter, vsgGroup2.DragEnter, vsgGroup3.DragEnter
		'
		' Description
		'  なし
		'
		'
		' Input Parameter
		'  なし
		'
		' Output Parameter
		'  なし
		'
		' Function Return
		'  なし
		'
		
		'***** Define local constants.
		
		'***** Define local variables.
		Dim i, iCnt1 As Integer
		Dim rg As C1.Win.C1FlexGrid.CellRange
		
		'***** Initialize.
		On Error Resume Next
		
		Dim iIdx As Short = GetGridGroupIndex(sender)
		Dim vsgGrp(3) As C1.Win.C1FlexGrid.C1FlexGrid
		
		'まず、コントロールの配列を作っておく
		vsgGrp(0) = vsgGroup0
		vsgGrp(1) = vsgGroup1
		vsgGrp(2) = vsgGroup2
		vsgGrp(3) = vsgGroup3
		
		If geKind = genmKind.geKindUsr Then
			Select Case sender.GetHashCode
				Case vsgGroup1.GetHashCode
				Case vsgGroup2.GetHashCode
				Case vsgGroup3.GetHashCode
				Case Else
					Exit Sub
			End Select
			
			If mlDragMousePosX Then
				If Math.Abs(e.X - mlDragMousePosX) > 50 Or Math.Abs(e.Y - mlDragMousePosY) > 50 Then
					e.Effect = System.Windows.Forms.DragDropEffects.Copy
					mlDragMousePosX = 0
					mlDragMousePosY = 0
				End If 
			Else
				' With no recorded position, this runs the same border and tab-row cleanup as
				' vsgGroup_DragDrop.
				With vsgGrp(iIdx)
					For iCnt1 = 1 To 3
						With vsgGrp(iCnt1)
							rg = .GetCellRange(0, 0, .Rows.Count - 1, .Cols.Count - 1)
							rg.Style = .Styles("BorderSettingNone")
							
							i = .FindRow(vbTab, 0, 1, True, True, False)
							If i > -1 Then
								.RemoveItem(i)
							End If 
						End With
					Next iCnt1
				End With
			End If 
		End If 
	End Sub
End Class
