' Helpers for C1FlexGrid grids: bulk setters for row and column properties, per-cell colours kept
' as named styles, and clipboard keys. A colour is written as a token such as FC:255 or BC:65535
' holding an OLE colour. SetGridStyle joins the new token with the name of the style the cell
' already has, SortStyleName reduces that to one canonical name, and MakeGridStyle adds a style of
' that name to the grid, turning its FC: and BC: tokens into colours. Cells with the same tokens
' therefore share one style, and clearing a colour rebinds the cell to the name without that
' token.
Option Strict Off
Option Explicit On
Public Module mdlGridConvert
	
	'=========================================================================
	'   機能：グリッドに選択したrowのVisibleを設定する
	' 　引数：(ByRef)   objGrid     :グリッド
	' 　　　：(ByVal)   bVisible    :Visible値
	'  戻値： 
	'=========================================================================
	Public Sub SetGridAllRowVisible(ByRef objGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal bVisible As Boolean)

		Dim Ln As Integer

		With objGrid
			' Index 0 onward, so fixed header rows are hidden or shown along with the data rows.
			For Ln = 0 To .Rows.Count - 1
				.Rows(Ln).Visible = bVisible
			Next
		End With

	End Sub

	'=========================================================================
	'   機能：グリッドに選択したrowのHeightを設定する
	' 　引数：(ByRef)   objGrid     :グリッド
	' 　　　：(ByVal)   lHeight     :lHeight値
	'  戻値： 
	'=========================================================================
	Public Sub SetGridAllRowHeight(ByRef objGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lHeight As Integer)

		Dim Col As Integer

		With objGrid
			' The loop variable walks rows, not columns, fixed rows included.
			For Col = 0 To .Rows.Count - 1
				.Rows(Col).Height = lHeight
			Next
		End With

	End Sub

	'=========================================================================
	'   機能：グリッドに選択したColのWidthを設定する
	' 　引数：(ByRef)   objGrid     :グリッド
	' 　　　：(ByVal)   lWidth      :lWidth値
	'  戻値： 
	'=========================================================================
	Public Sub SetGridAllColWidth(ByRef objGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lWidth As Integer)

		Dim Col As Integer

		With objGrid
			' Fixed columns are included, since the loop starts at 0.
			For Col = 0 To .Cols.Count - 1
				.Cols(Col).Width = lWidth
			Next
		End With

	End Sub

	'=========================================================================
	'機能 ： Grid全てののタイトルの文字寄せを設定する
	' 引数 ： (ByRef)   objGrid		: グリッド
	' 　   ： (ByVal)   eTextAlign	: TextAlignEnum
	' 戻値 ：
	'=========================================================================
	Public Sub SetGridAllColTextAlignFixed(ByRef objGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal eTextAlign As C1.Win.C1FlexGrid.TextAlignEnum)

		Dim Col As Integer
		With objGrid
			For Col = 0 To .Cols.Count - 1
				' TextAlignFixed is the alignment used in fixed cells, so this changes header text
				' and leaves data cells to TextAlign.
				.Cols(Col).TextAlignFixed = eTextAlign
			Next
		End With

	End Sub

	'=========================================================================
	'機能 ： Grid全ての文字寄せを設定する
	' 引数 ： (ByRef)   objGrid		: グリッド
	' 　   ： (ByVal)   eTextAlign	: TextAlignEnum
	' 戻値 ：
	'=========================================================================
	Public Sub SetGridAllColTextAlign(ByRef objGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal eTextAlign As C1.Win.C1FlexGrid.TextAlignEnum)

		Dim Col As Integer
		With objGrid
			For Col = 0 To .Cols.Count - 1
				.Cols(Col).TextAlign = eTextAlign
			Next
		End With

	End Sub


	'=========================================================================
	'機能：指定位置にある背景色を比較する
	' 引数：(ByRef)   objGrid   : グリッド
	' 　　：(ByVal)   lRow      : 行位置
	' 　　：(ByVal)   lCol      : 列位置
	' 　　：(ByVal)   lOleColor : 色(WindowsのOLE Color形式)
	'  戻値：比較結果
	'=========================================================================
	Public Function CompareGridBackColor(ByRef objGrid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lRow As Integer, ByVal lCol As Integer, ByVal lOleColor As Integer) As Boolean

		Dim cellStyle As C1.Win.C1FlexGrid.CellStyle

		' GetCellStyle gives Nothing for a cell with no style of its own, which the branch below
		' handles.
		cellStyle = objGrid.GetCellStyle(lRow, lCol)

		If Not cellStyle Is Nothing Then
			' ToArgb compares the bare colour values; for example an OLE value of 255 becomes red
			' and matches a cell whose BackColor is red however that Color was created.
			CompareGridBackColor = (cellStyle.BackColor.ToArgb = System.Drawing.ColorTranslator.FromOle(lOleColor).ToArgb)
		Else
			' With no cell style, the grid's BackColor stands for the cell's colour.
			CompareGridBackColor = (objGrid.BackColor.ToArgb = System.Drawing.ColorTranslator.FromOle(lOleColor).ToArgb)
		End If

	End Function

	'=========================================================================
	'機能 ： Grid文字色を設定する
	' 引数 ： (ByRef)   grid		: グリッド
	' 　   ：(ByVal)    r1      : 開始行
	' 　   ：(ByVal)    c1      : 開始列
	' 　   ：(ByVal)    r2      : 終了行
	' 　   ：(ByVal)    c2      : 終了列
	' 　   ：(ByVal)    oleColor: 文字色(OLE色)
	' 戻値 ：
	'=========================================================================
	Public Sub SetGridForeColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal oleColor As Integer)

		' Converts the OLE number to a Color and hands the range to SetGridForeColor.
		Call SetGridForeColor(grid, r1, c1, r2, c2, System.Drawing.ColorTranslator.FromOle(oleColor))

	End Sub

	Public Sub SetGridForeColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal oleColor As Integer)

		Call SetGridForeColor(grid, r1, c1, r1, c1, System.Drawing.ColorTranslator.FromOle(oleColor))

	End Sub

	Public Sub SetGridForeColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal systemColor As System.Drawing.Color)

		Dim wr As Integer, wc As Integer, swap As Integer

		' An end of 0 means the same as the start, so (5, 3, 0, 0) is the single cell at row 5,
		' column 3, and reversed bounds such as rows 7 to 2 are swapped to 2 to 7 below.
		If r2 = 0 Then r2 = r1
		If c2 = 0 Then c2 = c1

		If r1 > r2 Then swap = r1 : r1 = r2 : r2 = swap
		If c1 > c2 Then swap = c1 : c1 = c2 : c2 = swap

		For wr = r1 To r2
			For wc = c1 To c2
				' The colour goes back to an OLE number to become part of a style name, for
				' example _FC:255; the leading underscore only adds an empty token when the name
				' is split.
				Call SetGridStyle(grid, wr, wc, "_FC:" & CStr(System.Drawing.ColorTranslator.ToOle(systemColor)))
			Next wc
		Next wr

	End Sub

	Public Sub SetGridForeColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal systemColor As System.Drawing.Color)

		Call SetGridForeColor(grid, r1, c1, r1, c1, systemColor)

	End Sub

	'=========================================================================
	'機能 ： Grid文字色を全てクリアーする
	' 引数 ： (ByRef)   grid		: グリッド
	' 　   ：(ByVal)    r1      : 開始行
	' 　   ：(ByVal)    c1      : 開始列
	' 　   ：(ByVal)    r2      : 終了行
	' 　   ：(ByVal)    c2      : 終了列
	' 戻値 ：
	' 備考 ： 背景色はクリアーされない
	'=========================================================================
	Public Sub SetGridForeColorClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)

		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim wr As Int32, wc As Int32, swap As Int32

		If r2 = 0 Then r2 = r1
		If c2 = 0 Then c2 = c1

		If r1 > r2 Then swap = r1 : r1 = r2 : r2 = swap
		If c1 > c2 Then swap = c1 : c1 = c2 : c2 = swap

		On Error GoTo Error_DEL
		For wr = r1 To r2
			For wc = c1 To c2
				cr = grid.GetCellRange(wr, wc)
				' Cells with no style are skipped; a styled cell is rebound even without an FC:
				' token, to the sorted form of its name.
				If Not cr.Style Is Nothing Then
					' Only the FC: setting is removed; back colour and other settings stay, and other
					' cells sharing the named style keep it.
					Call SetGridStyleWithout(grid, cr, "FC:")
				End If
			Next wc
		Next wr

		Exit Sub
Error_DEL:
		Err.Clear()

	End Sub

	'=========================================================================
	'機能 ： Grid背景色を設定する
	' 引数 ： (ByRef)   grid		: グリッド
	' 　   ：(ByVal)    r1      : 開始行
	' 　   ：(ByVal)    c1      : 開始列
	' 　   ：(ByVal)    r2      : 終了行
	' 　   ：(ByVal)    c2      : 終了列
	' 　   ：(ByVal)    oleColor: 背景色(OLE色)
	' 戻値 ：
	'=========================================================================
	Public Sub SetGridBackColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, _
								ByVal c2 As Integer, ByVal oleColor As Integer)

		Call SetGridBackColor(grid, r1, c1, r2, c2, System.Drawing.ColorTranslator.FromOle(oleColor))

	End Sub

	Public Sub SetGridBackColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal oleColor As Integer)

		Call SetGridBackColor(grid, r1, c1, r1, c1, System.Drawing.ColorTranslator.FromOle(oleColor))

	End Sub


	Public Sub SetGridBackColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, _
							ByVal r2 As Integer, ByVal c2 As Integer, ByVal systemColor As System.Drawing.Color)

		Dim wr As Integer, wc As Integer, swap As Integer

		If r2 = 0 Then r2 = r1
		If c2 = 0 Then c2 = c1

		If r1 > r2 Then swap = r1 : r1 = r2 : r2 = swap
		If c1 > c2 Then swap = c1 : c1 = c2 : c2 = swap

		' An error ends the loop silently; cells handled before it keep their new colour.
		On Error GoTo Error_SET

		For wr = r1 To r2
			For wc = c1 To c2
				' Each cell is styled on its own because cells in the range may already carry
				' different styles to merge with.
				Call SetGridStyle(grid, wr, wc, "_BC:" & CStr(System.Drawing.ColorTranslator.ToOle(systemColor)))
			Next wc
		Next wr

		Exit Sub

Error_SET:
		Err.Clear()

	End Sub

	Public Sub SetGridBackColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal systemColor As System.Drawing.Color)

		Call SetGridBackColor(grid, r1, c1, r1, c1, systemColor)

	End Sub

	'=========================================================================
	'機能 ： Grid背景色を全てクリアーする
	' 引数 ： (ByRef)   grid		: グリッド
	' 　   ：(ByVal)    r1      : 開始行
	' 　   ：(ByVal)    c1      : 開始列
	' 　   ：(ByVal)    r2      : 終了行
	' 　   ：(ByVal)    c2      : 終了列
	' 戻値 ：
	' 備考 ： 文字色はクリアーされない
	'=========================================================================
	Public Sub SetGridBackColorClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, _
									ByVal r1 As Integer, ByVal c1 As Integer, _
									ByVal r2 As Integer, ByVal c2 As Integer)

		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim wr As Int32, wc As Int32, swap As Int32

		If r2 = 0 Then r2 = r1
		If c2 = 0 Then c2 = c1

		If r1 > r2 Then swap = r1 : r1 = r2 : r2 = swap
		If c1 > c2 Then swap = c1 : c1 = c2 : c2 = swap

		On Error GoTo Error_DEL
		For wr = r1 To r2
			For wc = c1 To c2
				cr = grid.GetCellRange(wr, wc)
				If Not cr.Style Is Nothing Then
					' Only the BC: setting is removed; fore colour and other settings stay.
					Call SetGridStyleWithout(grid, cr, "BC:")
				End If
			Next wc
		Next wr

		Exit Sub
Error_DEL:
		Err.Clear()

	End Sub

	Public Sub SetGridBackColorClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer)

		Call SetGridBackColorClear(grid, r1, c1, r1, c1)

	End Sub

	'=========================================================================
	'機能 ： Gridスタイルを設定する
	' 引数 ： (ByRef)   grid		: グリッド
	' 　   ：(ByVal)    r1      : 開始行
	' 　   ：(ByVal)    c1      : 開始列
	' 　   ：(ByVal)    r2      : 終了行
	' 　   ：(ByVal)    c2      : 終了列
	' 　   ：(ByVal)    sStyleName : スタイル名称
	' 戻値 ：
	'=========================================================================
	Public Sub SetGridStyle(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, _
						ByVal r2 As Integer, ByVal c2 As Integer, ByVal sStyleName As String)

		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim wr As Integer, wc As Integer, swap As Integer
		Dim cs As C1.Win.C1FlexGrid.CellStyle
		Dim sCellStyleName As String

		If r2 = 0 Then r2 = r1
		If c2 = 0 Then c2 = c1

		If r1 > r2 Then swap = r1 : r1 = r2 : r2 = swap
		If c1 > c2 Then swap = c1 : c1 = c2 : c2 = swap

		' Any error ends the loop quietly, with earlier cells already restyled.
		On Error GoTo Error_SET

		For wr = r1 To r2
			For wc = c1 To c2
				cr = grid.GetCellRange(wr, wc)
				sCellStyleName = sStyleName

				' A name containing INIT_, in any case, is used as given: it replaces the cell's
				' style rather than being merged or sorted.
				If sStyleName.ToUpper.IndexOf("INIT_") = -1 Then

					' The new token is placed first so that in SortStyleName it wins over an older
					' token of its group; for example _FC:255 on a cell styled BC:5_FC:100 gives
					' _FC:255_BC:5_FC:100.
					If Not cr.Style Is Nothing Then
						'  個別に設定しようとしているStyle + Cell上のStyleがある場合
						sCellStyleName = sStyleName + "_" + GetStyleName(sStyleName, cr.Style, grid)
					End If

					' Sorting turns that into BC:5_FC:255, so every cell with the same colours
					' maps to the same style name.
					sCellStyleName = SortStyleName(sCellStyleName)

				End If

				' The name is the key in grid.Styles; a missing style is built from the name by
				' MakeGridStyle before the cell is bound to it.
				cs = grid.Styles.Item(sCellStyleName)
				If cs Is Nothing Then
					cs = MakeGridStyle(grid, sCellStyleName)
				End If

				cr.Style = grid.Styles.Item(sCellStyleName)
			Next wc
		Next wr

		Exit Sub
Error_SET:
		Err.Clear()

	End Sub

	Public Sub SetGridStyle(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal sStyleName As String)

		Call SetGridStyle(grid, r1, c1, r1, c1, sStyleName)

	End Sub

	'=========================================================================
	'機能 ： 指定範囲での既存StyleのUnbind
	' 引数 ： (ByRef)   grid		: グリッド
	' 　   ：(ByVal)    r1      : 開始行
	' 　   ：(ByVal)    c1      : 開始列
	' 　   ：(ByVal)    r2      : 終了行
	' 　   ：(ByVal)    c2      : 終了列
	' 戻値 ：
	'=========================================================================
	Public Sub SetGridStyleClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, _
							ByVal r1 As Integer, ByVal c1 As Integer, _
							ByVal r2 As Integer, ByVal c2 As Integer)

		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim wr As Int32, wc As Int32, swap As Int32

		If r2 = 0 Then r2 = r1
		If c2 = 0 Then c2 = c1

		If r1 > r2 Then swap = r1 : r1 = r2 : r2 = swap
		If c1 > c2 Then swap = c1 : c1 = c2 : c2 = swap

		On Error GoTo Error_DEL
		For wr = r1 To r2
			For wc = c1 To c2
				cr = grid.GetCellRange(wr, wc)

				If Not cr.Style Is Nothing Then
					' The cell is unbound; the named style and other cells using it stay as they are.
					cr.Style = Nothing
				End If

			Next wc
		Next wr

		Exit Sub
Error_DEL:
		Err.Clear()

	End Sub

	Public Sub SetGridStyleClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer)

		Call SetGridStyleClear(grid, r1, c1, r1, c1)

	End Sub

	'新しくスタイルを作る(利用形態から見て以下のスタイルは、必ず定義されているとする)
	'FONT_S,【背景color】,FONT_W,FONT_L,必要な特殊スタイル
	' 引数 ： (ByRef) gridTarget :  Target;グリッド
	'        ：(ByVal) sStyleName : Name;スタイル名称
	' 戻値 ：CellStyle;
	Private Function MakeGridStyle(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sStyleName As String) As C1.Win.C1FlexGrid.CellStyle

		Dim cs As C1.Win.C1FlexGrid.CellStyle
		Dim sAryStyleName() As String
		Dim lWork As Integer   'int;
		Dim Idx As Integer
		Dim lS As Long, lR As Long, lC As Long

		cs = Nothing

		' Only the first style whose name equals the new one ignoring case is removed, so Add
		' starts from a fresh style.
		For lWork = 0 To gridTarget.Styles.Count - 1
			If gridTarget.Styles(lWork).Name.ToUpper = sStyleName.ToUpper Then
				gridTarget.Styles.Remove(lWork)
				Exit For
			End If
		Next lWork

		cs = gridTarget.Styles.Add(sStyleName)

		' Only FC: and BC: tokens set anything here; other tokens such as LEFT or RED give the new
		' style no settings.
		sAryStyleName = Split(sStyleName, "_")

		For Idx = 0 To sAryStyleName.Length - 1
			' The prefix test is case-sensitive, which works because SortStyleName upper-cases
			' prefixed tokens; the text after the three characters is the OLE colour, for example
			' FC:255 gives a red fore colour.
			If Left(sAryStyleName(Idx), 3) = "FC:" Then
				lS = CLng(ThatsNullNum(Mid(sAryStyleName(Idx), 4)))

				cs.ForeColor = System.Drawing.ColorTranslator.FromOle(CInt(lS))

			ElseIf Left(sAryStyleName(Idx), 3) = "BC:" Then
				lS = CLng(ThatsNullNum(Mid(sAryStyleName(Idx), 4)))

				cs.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(lS))

			End If
		Next Idx

		MakeGridStyle = cs

	End Function

	' Styleの名称を順番どうりに並び替える　
	' 引数 ： (ByVal) sStyleName : Name;スタイル名称
	' 戻値 ：New_StyleName;
	Private Function SortStyleName(ByVal sStyleName As String) As String

		Dim sAryStyleName() As String
		Dim lSort As Integer
		Dim sTkbn As String
		Dim sNew_StyleName As String

		sTkbn = ""
		sNew_StyleName = ""

		' One flag per group: 0 for LEVEL1 to LEVEL4, NIDAN and BC:, 1 for LEFT, CENTER and RIGHT,
		' 2 for RED and FC:.
		Dim bWorkFlg(2) As Boolean

		sAryStyleName = Split(sStyleName, "_")

		bWorkFlg(0) = False
		bWorkFlg(1) = False
		bWorkFlg(2) = False

		Dim Idx As Integer
		Dim Idx1 As Integer

		For Idx = 0 To sAryStyleName.Length - 1
			' Keys 0 to 10 are tried in order; 11 reaches Case Else and ends the loop.
			For Idx1 = 0 To 100
				Select Case Idx1
					Case 0
						sTkbn = "LEVEL1" : lSort = 0
					Case 1
						sTkbn = "LEVEL2" : lSort = 0
					Case 2
						sTkbn = "LEVEL3" : lSort = 0
					Case 3
						sTkbn = "LEVEL4" : lSort = 0
					Case 4
						sTkbn = "NIDAN" : lSort = 0
					Case 5
						sTkbn = "BC:" : lSort = 0

					Case 6
						sTkbn = "LEFT" : lSort = 1
					Case 7
						sTkbn = "CENTER" : lSort = 1
					Case 8
						sTkbn = "RIGHT" : lSort = 1
					Case 9
						sTkbn = "RED" : lSort = 2
					Case 10
						sTkbn = "FC:" : lSort = 2
					Case Else
						Exit For
				End Select

				' Only the first token of each group, in token order, is kept, and tokens matching
				' no key are dropped; so LEVEL2_BC:5 keeps only LEVEL2 because both are in group
				' 0.
				If bWorkFlg(lSort) = False Then
					If sAryStyleName(Idx).ToUpper = sTkbn Then
						sNew_StyleName = sNew_StyleName & "_" & sTkbn
						bWorkFlg(lSort) = True
					ElseIf Left(sAryStyleName(Idx).ToUpper, Len(sTkbn)) = sTkbn Then
						sNew_StyleName = sNew_StyleName & "_" & sAryStyleName(Idx).ToUpper
						bWorkFlg(lSort) = True
					End If
				End If
			Next Idx1
		Next Idx

		' The second pass rewrites the kept tokens in the fixed key order, for example
		' _FC:255_BC:5 becoming BC:5_FC:255_.
		sAryStyleName = Split(sNew_StyleName, "_")
		sNew_StyleName = ""

		For Idx1 = 0 To 100
			Select Case Idx1
				Case 0
					sTkbn = "LEVEL1"
				Case 1
					sTkbn = "LEVEL2"
				Case 2
					sTkbn = "LEVEL3"
				Case 3
					sTkbn = "LEVEL4"
				Case 4
					sTkbn = "NIDAN"
				Case 5
					sTkbn = "BC:"
				Case 6
					sTkbn = "LEFT"
				Case 7
					sTkbn = "CENTER"
				Case 8
					sTkbn = "RIGHT"
				Case 9
					sTkbn = "RED"
				Case 10
					sTkbn = "FC:"
				Case Else
					Exit For
			End Select

			For Idx = 0 To sAryStyleName.Length - 1
				If sAryStyleName(Idx).ToUpper = sTkbn Then
					sNew_StyleName = sNew_StyleName & sAryStyleName(Idx) & "_"
					Exit For
				ElseIf Left(sAryStyleName(Idx).ToUpper, Len(sTkbn)) = sTkbn Then
					sNew_StyleName = sNew_StyleName & sAryStyleName(Idx).ToUpper & "_"
					Exit For
				End If
			Next Idx

		Next Idx1

		' Drops the trailing underscore; an input with no known tokens returns an empty string.
		If sNew_StyleName.Length > 0 Then
			sNew_StyleName = sNew_StyleName.Substring(0, sNew_StyleName.Length - 1)
		End If

		SortStyleName = sNew_StyleName

	End Function

	''' <summary>
	''' Returns the name of the cell's current style, or an empty string when it has none.
	''' </summary>
	Private Function GetStyleName(ByVal sStyleName As String, ByVal cs As C1.Win.C1FlexGrid.CellStyle, ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid) As String

		If cs Is Nothing Then
			GetStyleName = ""
		Else
			GetStyleName = cs.Name
		End If

	End Function

	' セルのStyleを、その名前から sKey (FC: か BC:) の設定を除いた名前のStyleに付け替える。
	' 何も残らなければStyleを外す。同じStyleを使う他のセルはそのまま。
	Private Sub SetGridStyleWithout(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal cr As C1.Win.C1FlexGrid.CellRange, ByVal sKey As String)

		Dim sName As String = ""

		' Tokens whose upper-cased start equals sKey are dropped, so BC:5_FC:255 with FC: leaves
		' _BC:5.
		For Each sWork As String In Split(cr.Style.Name, "_")
			If Left(sWork.ToUpper, Len(sKey)) <> sKey Then sName = sName & "_" & sWork
		Next
		' Sorting also drops tokens it does not know, such as the parts of an INIT_ name, so the
		' result can be empty even when the old name was not.
		sName = SortStyleName(sName)

		If sName = "" Then
			cr.Style = Nothing
		Else
			' The reduced style is made on demand, so BC:5 is created if no cell used it before.
			If grid.Styles.Item(sName) Is Nothing Then Call MakeGridStyle(grid, sName)
			cr.Style = grid.Styles.Item(sName)
		End If

	End Sub

	'=========================================================================
	'   機能：グリッドのキー操作でクリップボードを扱う (KeyDown から呼ぶ)
	'         Ctrl+C, Ctrl+Insert:コピー  Ctrl+V, Shift+Insert:貼り付け  Ctrl+X:切り取り  Delete:消去
	' 　引数：(ByVal)   sender      :グリッド
	' 　　　：(ByVal)   e           :キーの情報
	' 　　　：(ByVal)   bReadOnly   :True ならコピーだけ
	'  戻値：
	'=========================================================================
	Public Sub HandleGridClipBoard(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal bReadOnly As Boolean)
		' With Option Strict Off the sender is converted at run time; a sender that is not a
		' C1FlexGrid throws here.
		Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = sender
		Dim sText As String

		With grid
			' Ctrl+X copies here and is then emptied by the Delete branch below unless bReadOnly
			' is set.
			If (e.KeyCode = Keys.C Or e.KeyCode = Keys.X Or e.KeyCode = Keys.Insert) And e.Control Then
				' 空のセルはコピーしない
				If .Item(.Row, .Col) & "" <> "" Then My.Computer.Clipboard.SetText(.Item(.Row, .Col) & "")
			End If
			' In read-only mode only the copy above runs, so Ctrl+X copies without clearing.
			If bReadOnly Then Exit Sub
			If (e.KeyCode = Keys.V And e.Control) Or (e.KeyCode = Keys.Insert And e.Shift) Then
				' 表計算からのコピーは最初のタブの前だけを貼る
				sText = My.Computer.Clipboard.GetText()
				' A spreadsheet row such as 12, tab, 34 pastes only 12; text with no tab, line
				' breaks included, goes in whole.
				If InStr(sText, vbTab) > 0 Then sText = Left(sText, InStr(sText, vbTab) - 1)
				If sText <> "" Then
					' The text goes into the editor opened on the current cell, not straight into
					' the cell; empty clipboard text opens no editor.
					.StartEditing()
					.Editor.Text = sText
				End If
			End If
			If e.KeyCode = Keys.Delete Or (e.KeyCode = Keys.X And e.Control) Then
				' Clearing also goes through the cell editor, with empty text.
				.StartEditing()
				.Editor.Text = ""
			End If
		End With
	End Sub

	'=========================================================================
	'   機能：列・行のコレクションを渡す形 (002 が使う) と、範囲のセルの設定
	'=========================================================================
	Public Sub SetGridAllColWidth(ByVal objCols As C1.Win.C1FlexGrid.ColumnCollection, ByVal lWidth As Integer)
		' Same as the grid overloads above, for a collection the caller passes directly.
		For Col As Integer = 0 To objCols.Count - 1
			objCols(Col).Width = lWidth
		Next
	End Sub

	Public Sub SetGridAllColTextAlign(ByVal objCols As C1.Win.C1FlexGrid.ColumnCollection, ByVal eTextAlign As C1.Win.C1FlexGrid.TextAlignEnum)
		For Col As Integer = 0 To objCols.Count - 1
			objCols(Col).TextAlign = eTextAlign
		Next
	End Sub

	Public Sub SetGridAllColTextAlignFixed(ByVal objCols As C1.Win.C1FlexGrid.ColumnCollection, ByVal eTextAlign As C1.Win.C1FlexGrid.TextAlignEnum)
		For Col As Integer = 0 To objCols.Count - 1
			objCols(Col).TextAlignFixed = eTextAlign
		Next
	End Sub

	Public Sub SetGridAllRowHeight(ByVal objRows As C1.Win.C1FlexGrid.RowCollection, ByVal lHeight As Integer)
		For Ln As Integer = 0 To objRows.Count - 1
			objRows(Ln).Height = lHeight
		Next
	End Sub

	Public Sub SetGridAllRowVisible(ByVal objRows As C1.Win.C1FlexGrid.RowCollection, ByVal bVisible As Boolean)
		For Ln As Integer = 0 To objRows.Count - 1
			objRows(Ln).Visible = bVisible
		Next
	End Sub

	Public Sub SetGridAllRowAllowMerging(ByVal objRows As C1.Win.C1FlexGrid.RowCollection, ByVal bMerge As Boolean)
		For Ln As Integer = 0 To objRows.Count - 1
			objRows(Ln).AllowMerging = bMerge
		Next
	End Sub

	Public Sub SetGridImageAlign(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal eAlign As C1.Win.C1FlexGrid.ImageAlignEnum)
		' Only the column range is used: ImageAlign is set on whole columns c1 to c2, so every row
		' of them changes and r1, r2 have no effect.
		For c As Integer = c1 To c2
			grid.Cols(c).ImageAlign = eAlign
		Next
	End Sub

	Public Sub SetGridTextEffect(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal eEffect As C1.Win.C1FlexGrid.TextEffectEnum)
		' StyleNew edits a style for the whole range at once, apart from the named FC:/BC: style
		' scheme used above.
		grid.GetCellRange(r1, c1, r2, c2).StyleNew.TextEffect = eEffect
	End Sub

	Public Sub SetGridText(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal sText As String)
		' No 0-end or swap handling here: the loops run only when r1 is at most r2 and c1 at most
		' c2, otherwise nothing is written.
		For r As Integer = r1 To r2
			For c As Integer = c1 To c2
				grid(r, c) = sText
			Next
		Next
	End Sub

	Public Sub SetGridUserData(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal vData As Object)
		' Thin wrappers over the grid's own UserData store for a single cell.
		grid.SetUserData(r1, c1, vData)
	End Sub

	Public Function GetGridCellUserData(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer) As Object
		Return grid.GetUserData(r1, c1)
	End Function

End Module
