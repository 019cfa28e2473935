' A print-settings dialog: it collects paper size, orientation, page numbering, color,
' preview-or-print and which price types to print, and it fills the vsg grid with a checkable tree
' of the items to print. On the first Activated after Load, geKind picks one of five loaders, and
' each loader marks the row that matches the current selection on frmTop. Clicks on the two grids
' move checks through the tree, and MB_HaveTarget decides whether the print buttons are enabled.
' cmdPrint_Click copies the control state into the private fields and then hands this dialog to
' frmPrint. Printing code can read those fields back through the public properties and can ask
' GetGroupName for a row's path.
Option Strict Off
Option Explicit On
Friend Class dlgPrintSet
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' False after dlgPrintSet_Load and True after the first Activated pass, so the tree is loaded
	''' once per Load even though Activated fires each time the form regains focus.
	''' </summary>
	Private mbAgain As Boolean 'カレント行の強調表示を切る
	''' <summary>
	''' Code in this class only stores A4 or B5 here, but the PaperKind setter accepts any
	''' PaperKind.
	''' </summary>
	Private mdPaperKind As System.Drawing.Printing.PaperKind
	Private mbPaperLandscape As Boolean 'true:Landscape False:Portrait
	''' <summary>
	''' Ten flags, indices 0 to 9, one for each vsgPrice row. cmdPrint_Click copies them from that
	''' grid's checkboxes.
	''' </summary>
	Private mbPriceVisible(9) As Boolean
	''' <summary>
	''' Number of checked vsgPrice rows counted by the last accepted cmdPrint_Click.
	''' </summary>
	Private mnPriceVisibleCount As Integer
	Private mbPageNumber As Boolean 'ページ番号を印刷するかのフラグ
	Private mbColor As Boolean 'カラー印刷するかどうかのフラグ
	''' <summary>
	''' True when the preview button (cmdPrint1) was used, False for direct printing.
	''' </summary>
	Private mbPreview As Boolean  'プレビュー or 印刷
	
	''' <summary>
	''' dlgPrintSet_Load reads this to choose the size option, and any value other than A4 shows as
	''' B5. cmdPrint_Click overwrites it from that option.
	''' </summary>
	Public Property PaperKind() As System.Drawing.Printing.PaperKind
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			PaperKind = mdPaperKind
			If Err.Number Then Err.Clear()
		End Get
		Set(ByVal Value As System.Drawing.Printing.PaperKind)
			
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			mdPaperKind = Value
			If Err.Number Then Err.Clear()
			
		End Set
	End Property
	''' <summary>
	''' True selects the landscape option (optOrientationYoko) in dlgPrintSet_Load. cmdPrint_Click
	''' sets it from that option.
	''' </summary>
	Public Property PaperLandscape() As Boolean
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			PaperLandscape = mbPaperLandscape
			If Err.Number Then Err.Clear()
		End Get
		Set(ByVal Value As Boolean)
			
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			mbPaperLandscape = Value
			If Err.Number Then Err.Clear()
			
		End Set
	End Property
	''' <summary>
	''' For geKindWds this returns False for every index, whatever the stored flags are. An index
	''' outside 0 to 9 raises inside the getter, and Resume Next skips the assignment, so the result
	''' is False.
	''' </summary>
	Default Public ReadOnly Property PriceVisible(ByVal Index As Integer) As Boolean
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			If geKind = genmKind.geKindWds Then
				PriceVisible = False
			Else
				PriceVisible = mbPriceVisible(Index)
			End If
			If Err.Number Then Err.Clear()
		End Get
	End Property
	''' <summary>
	''' Returns 0 for geKindWds, matching PriceVisible, which reports no price type as shown in that
	''' mode.
	''' </summary>
	Public ReadOnly Property PriceVisibleCount() As Integer
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			If geKind = genmKind.geKindWds Then
				PriceVisibleCount = 0
			Else
				PriceVisibleCount = mnPriceVisibleCount
			End If
			If Err.Number Then Err.Clear()
		End Get
	End Property
	''' <summary>
	''' PageNumber, Color and Preview are read-only outside the class. Only dlgPrintSet_Load reads
	''' the first two, and only cmdPrint_Click writes all three.
	''' </summary>
	Public ReadOnly Property PageNumber() As Boolean
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			PageNumber = mbPageNumber
			If Err.Number Then Err.Clear()
		End Get
	End Property
	Public ReadOnly Property Color() As Boolean
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			Color = mbColor
			If Err.Number Then Err.Clear()
		End Get
	End Property
	Public ReadOnly Property Preview() As Boolean
		Get
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			Preview = mbPreview
			If Err.Number Then Err.Clear()
		End Get
	End Property
	
	''' <summary>
	''' Builds a two-level tree. The root row is followed by one level-2 node for each WoodySub
	''' record whose code ends in 0000, in code order. Then the row whose ID equals the code
	''' selected in frmTop.vsgGroup1 is checked.
	''' </summary>
	Private Sub M_LoadWoodSub()
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim nRow, i, nRow0, nCode As Integer
		Dim sSQL As String
		Dim rs As DataTable
		Dim r As Integer
		
		Dim defStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
		
		lblWait0.Visible = True
		lblWait1.Visible = True
		' nRow starts at Rows.Fixed, which assumes vsg holds only its fixed rows here. Each
		' AddItem appends one row, so nRow stays equal to the index of the row just added.
		With vsg
			.BeginUpdate()
			
			'樹木(ルート)
			nRow = .Rows.Fixed
			.AddItem("")
			.Item(nRow, 4) = "規格樹木"
			lblWait1.Text = "規格樹木"
			lblWait1.Refresh()
			' The icon comes from frmTop's image list, index 3, the same image M_LoadWood uses for
			' its root.
			.SetCellImage(nRow, 4, frmTop.ils.Images(3))
			' レベル設定
			.Rows(nRow).IsNode = True
			.Rows(nRow).Node.Level = 0
			
			nRow = nRow + 1
			' 樹木サブ
			sSQL = "SELECT * FROM WoodySub WHERE RIGHT([CODE],4)='0000' ORDER BY [Code];"
			rs = gclsDbCyvirel.DataTable(sSQL)
				If Not (rs Is Nothing) Then
					If rs.Rows.Count > 0 Then
						For r = 0 To rs.Rows.Count - 1
							.AddItem("")
							' レベル設定
							.Rows(nRow).IsNode = True
							.Rows(nRow).Node.Level = 2
							' Column 0 keeps the first 7 characters of Code. A shorter code makes
							' Substring throw, and Resume Next then leaves column 0 empty for that
							' row.
							.Item(nRow, 0) = ToStr(rs.Rows(r).Item("Code")).Substring(0, 7)
							.Item(nRow, 4) = ToStr(rs.Rows(r).Item("cName"))
							nRow = nRow + 1
						Next
					End If
				End If
				' The table is disposed whether or not it had rows. A Nothing result simply leaves
				' the tree with only its root.
				If rs IsNot Nothing Then
					rs.Dispose()
				End If
			' Clears every data row's checkbox in column 3, root included, before the one current
			' row is checked below.
			cr = .GetCellRange(.Rows.Fixed, 3, .Rows.Count - 1, 3)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			
			' Updates are resumed before the search, so TopRow and BottomRow reflect the finished
			' layout when deciding whether to scroll.
			.EndUpdate()
			
			nCode = CInt(frmTop.vsgGroup1.Item(frmTop.vsgGroup1.Row, 0))
			' The search starts below the root, and Exit For stops at the first row whose column 0
			' equals nCode, so at most one row is checked.
			For nRow0 = .Rows.Fixed + 1 To .Rows.Count - 1
				If .Item(nRow0, 0) = nCode Then
					cr = .GetCellRange(nRow0, 3)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
					' Scrolls only when the matched row lies outside the visible range TopRow to
					' BottomRow.
					If Not (nRow0 >= .TopRow And nRow0 <= .BottomRow) Then
						.TopRow = nRow0
					End If
					Exit For
				End If
			Next 
			
		End With
		lblWait0.Visible = False
		lblWait1.Visible = False
		
		' Every error raised since On Error Resume Next is still in Err here. It is shown only in
		' staff mode and then cleared, so the caller never sees it.
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWoodSub")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Builds a root row labelled from the current cell of frmTop.vsgGroup0. Under it goes one
	''' level-1 node for each data row of frmTop.vsgGroup1, with column 0 as ID and column 1 as
	''' name. Then it checks the row matching the code selected in frmTop.vsgGroup2.
	''' </summary>
	Private Sub M_LoadWood()
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim i, nRow, nCode As Integer
		
		lblWait0.Visible = True
		' This loader shows no per-record progress text, so the second wait label stays hidden.
		lblWait1.Visible = False
		
		With vsg
			.BeginUpdate()
			
			'樹木(ルート)
			nRow = .Rows.Fixed
			.AddItem("")
			.Item(nRow, 4) = frmTop.vsgGroup0.Item(frmTop.vsgGroup0.Row, frmTop.vsgGroup0.Col)
			.SetCellImage(nRow, 4, frmTop.ils.Images(3))
			' レベル設定
			.Rows(nRow).IsNode = True
			.Rows(nRow).Node.Level = 0
			
			nRow = nRow + 1
			' 部位
			For i = frmTop.vsgGroup1.Rows.Fixed To frmTop.vsgGroup1.Rows.Count - 1
				.AddItem("")
				' レベル設定
				.Rows(nRow).IsNode = True
				.Rows(nRow).Node.Level = 1
				.Item(nRow, 0) = frmTop.vsgGroup1.Item(i, 0)
				.Item(nRow, 4) = frmTop.vsgGroup1.Item(i, 1)
				nRow = nRow + 1
			Next 
			
			cr = .GetCellRange(.Rows.Fixed, 3, .Rows.Count - 1, 3)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			
			.EndUpdate()
			
			' The code to match comes from vsgGroup2, not vsgGroup1. CInt raises on a non-numeric
			' cell, and Resume Next then leaves nCode at 0.
			nCode = CInt(frmTop.vsgGroup2.Item(frmTop.vsgGroup2.Row, 0))
			For nRow = .Rows.Fixed + 1 To .Rows.Count - 1
				If .Item(nRow, 0) = nCode Then
					cr = .GetCellRange(nRow, 3)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
					' Exit For is reached only after a scroll. When the matched row is already
					' visible the loop continues, and any later row with the same ID is also
					' checked.
					If Not (nRow >= .TopRow And nRow <= .BottomRow) Then
						.ShowCell(nRow, 3)
						Exit For
					End If
				End If
			Next 
		End With
		lblWait0.Visible = False
		
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWood")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Checks vsgPrice rows 0 through SelectedIndex and unchecks the rest. For example, index 2
	''' checks rows 0, 1 and 2, which is three price types. Index -1 unchecks all ten. Row numbers
	''' are used directly as price indices 0 to 9, as in dlgPrintSet_Load and cmdPrint_Click.
	''' </summary>
	Private Sub cboCyvirelBase_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCyvirelBase.SelectedIndexChanged
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim i As Integer
		
		With vsgPrice
			
			For i = 0 To 9
				If i <= cboCyvirelBase.SelectedIndex Then
					cr = .GetCellRange(i, 0)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
				Else
					cr = .GetCellRange(i, 0)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
				End If
			Next i
			
			' The price checks just changed, so the print buttons are re-evaluated. Both buttons
			' share the same enabled state.
			cmdPrint0.Enabled = MB_HaveTarget()
			cmdPrint1.Enabled = cmdPrint0.Enabled
		End With
		
		If Err.Number Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Runs the loader chosen by geKind only once per Load, guarded by mbAgain. Afterwards it
	''' enables the print buttons and moves focus to the print button if there is something to
	''' print.
	''' </summary>
	Private Sub dlgPrintSet_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		If Not mbAgain Then
			' Repaints the dialog before the possibly long grid load, so the wait labels show.
			Refresh()
			' 印刷するものを読み込む
			cmdCancel.Focus()
			Select Case geKind
				Case genmKind.geKindWod
					M_LoadWood()
				Case genmKind.geKindWds
					M_LoadWoodSub()
				Case genmKind.geKindKen
					M_LoadCyvirelBase()
				Case genmKind.geKindPac
					M_LoadCyvirelPac()
				' geKindCyvirel, geKindMan, geKindExt, geKindUsr and any other value not listed
				' above all use M_LoadCyvirel.
				Case Else
					M_LoadCyvirel()
			End Select
			
			cmdPrint0.Enabled = MB_HaveTarget()
			cmdPrint1.Enabled = cmdPrint0.Enabled
			If cmdPrint0.Enabled Then
				cmdPrint0.Focus()
			End If
			' Set only after the load, so a later activation, such as returning from the preview
			' or printer setup window, does not rebuild the tree.
			mbAgain = True
		End If
		
		If Err.Number Then
			Err.Clear()
		End If
	End Sub
	
	'UPGRADE_WARNING: イベント dlgPrintSet.Initialize はフォームがアクティブ化される前に発生します。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub Form_Initialize_Renamed()
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		' Defaults: A4, landscape, page numbers on, monochrome, and the first five price types
		' shown. Indices 5 to 9 keep the Boolean default False. The count of 5 matches the five
		' True entries.
		mdPaperKind = System.Drawing.Printing.PaperKind.A4
		mbPaperLandscape = True
		mbPageNumber = True
		mbColor = False
		mbPriceVisible(0) = True
		mbPriceVisible(1) = True
		mbPriceVisible(2) = True
		mbPriceVisible(3) = True
		mbPriceVisible(4) = True
		mnPriceVisibleCount = 5
		
		If Err.Number Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Copies the stored settings into the controls and lays out both grids. The vsg tree itself is
	''' filled later by dlgPrintSet_Activated.
	''' </summary>
	Private Sub dlgPrintSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim NullVariant As Object
		NullVariant = New Object
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim i As Integer
		
		'プリンタは今の状態で出力するので、設定の必要なし。
		'プリンタ選択だけできるようにする
		frmMain.Cursor = Cursors.WaitCursor
		' Resetting this makes the next Activated event load the tree again.
		mbAgain = False 'カレント行の強調表示をさせる
		' Only the printer name is shown. The printer's own settings are left as they are.
		lblPrinter.Text = frmPrint.PrinterName
		If mbPaperLandscape Then
			optOrientationYoko.Checked = True
		Else
			optOrientationTate.Checked = True
		End If
		'アプリ用紙
		If mdPaperKind = System.Drawing.Printing.PaperKind.A4 Then
			optSizeA4.Checked = True
		Else
			optSizeB5.Checked = True
		End If
		
		With vsgPrice
			' The Control background is the only thing that makes vsgPrice read-only:
			' vsgPrice_MouseDown toggles cells only while BackColor equals Window. geKindWds
			' ignores price types, and geKindKen drives them from cboCyvirelBase.
			Select Case geKind
				Case genmKind.geKindWds, genmKind.geKindKen
					.BackColor = System.Drawing.SystemColors.Control
				Case Else
					.BackColor = System.Drawing.SystemColors.Window
			End Select
			' Column 0 of vsgPrice holds the checkbox and column 1 holds the price-type name.
			.Cols.Item(0).Width = 20
			If geKind <> genmKind.geKindPac Then
				For i = 0 To 9
					.Item(i, 1) = gsPriceName(i)
					' This goes through the PriceVisible property, so for geKindWds every row
					' starts unchecked regardless of the stored flags.
					If PriceVisible(i) Then
						cr = .GetCellRange(i, 0)
						cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
					Else
						cr = .GetCellRange(i, 0)
						cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
					End If
				Next 
			Else
				For i = 0 To 2
					' Choose is 1-based, so i + 1 maps rows 0, 1 and 2 to the three labels in
					' order.
					.Item(i, 1) = Choose(i + 1, "基準単価", "建設物価(参考)", "積算資料(参考)")
					If PriceVisible(i) Then
						cr = .GetCellRange(i, 0)
						cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
					Else
						cr = .GetCellRange(i, 0)
						cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
					End If
				Next i
				' Rows 3 and beyond are hidden but keep the check state set from the flags. With
				' the defaults, rows 3 and 4 stay checked. cmdPrint_Click and MB_HaveTarget read
				' every row, hidden or not.
				For i = 3 To .Rows.Count - 1
					.Rows.Item(i).Visible = False
				Next 
			End If
		End With
		
		' Column layout: 0 ID, 1 StrtCode, 2 EndCode, 3 checkbox, 4 name (the tree column).
		' Columns 1 and 2 are filled only by M_LoadCyvirel, and column 1 also by M_LoadCyvirelBase.
		With vsg
			.Cols.Count = 5
			.Item(0, 0) = "ID"
			.Item(0, 1) = "StrtCode"
			.Item(0, 2) = "EndCode"
			.Item(0, 3) = ""
			.Item(0, 4) = "分類名"
			.Cols.Item(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols.Item(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols.Item(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols.Item(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
			.Cols.Item(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			' The ID and code columns appear only in staff mode. Otherwise the header row is
			' hidden as well.
			.Cols.Item(0).Visible = gbStaffMode
			.Cols.Item(1).Visible = gbStaffMode
			.Cols.Item(2).Visible = gbStaffMode
			' Widths of 6 keep these three columns narrow even in staff mode. Column 3 gets 20 so
			' its checkbox fits.
			.Cols.Item(0).Width = 6
			.Cols.Item(1).Width = 6
			.Cols.Item(2).Width = 6
			.Cols.Item(3).Width = 20
			If gbStaffMode Then
				SetGridAllColTextAlignFixed(vsg, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)
			Else
				.Rows.Item(0).Visible = False
			End If
		End With
		If mbPageNumber Then
			'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			chkPage.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			chkPage.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		If mbColor Then
			'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			chkColor.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			chkColor.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
		' For geKindKen the combo replaces the price grid. vsgPrice stays hidden but still holds
		' the checks that the handler sets from the combo.
		If geKind = genmKind.geKindKen Then
			vsgPrice.Visible = False
			cboCyvirelBase.Visible = True
			SetCboCyvirelBase()
			' The handler is called directly, so the vsgPrice checks match the combo whether or
			' not setting SelectedIndex inside SetCboCyvirelBase raised the event.
			cboCyvirelBase_SelectedIndexChanged(cboCyvirelBase, New System.EventArgs())
		Else
			vsgPrice.Visible = True
			cboCyvirelBase.Visible = False
		End If
		
		frmMain.Cursor = System.Windows.Forms.Cursors.Default
		
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Builds a tree of up to three levels from Cyvirel_Ind for the current geKind, then opens the
	''' branch of the code selected in frmTop.vsgGroup3 and checks its row. A record whose ID MOD
	''' 10000 is 1 is a major group, one whose ID MOD 100 is 1 is a middle group, and any other
	''' record is a leaf.
	''' </summary>
	Private Sub M_LoadCyvirel()
		' 現在の選択可能なコードのコレクションを vsg に読み込む
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim BoolVar As Boolean
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim i, nRow, nCode, nID, nLevel, nLevelMax, r, nMaxRows As Integer
		Dim sSQLTmp As String
		Dim rs, rsBig, rsSmall, rsMdl As DataTable
		
		sSQLTmp = ""
		' The code to match is the first column of vsgGroup3's current row. It is used by the
		' expansion pass below.
		nCode = frmTop.vsgGroup3.Item(frmTop.vsgGroup3.Row, 0)
		
		lblWait0.Visible = True
		lblWait1.Visible = True
		
		With vsg
			.BeginUpdate()
			
			' 全コード範囲を事前に求めることで大量の AddItem メソッドによる再描画を避ける
			Select Case geKind
				Case genmKind.geKindCyvirel
					sSQLTmp = "SELECT COUNT([ID]) FROM Cyvirel_Ind WHERE [ID]>10000 AND LEFT(StrtCode,2)<>'81' AND LEFT(StrtCode,3)<>'995' AND NOT(StrtCode>='985' AND StrtCode<'990') "
				Case genmKind.geKindMan
					sSQLTmp = "SELECT COUNT([ID]) FROM Cyvirel_Ind WHERE LEFT(StrtCode,2)='81' "
				Case genmKind.geKindExt
					sSQLTmp = "SELECT COUNT([ID]) FROM Cyvirel_Ind WHERE LEFT(StrtCode,3)='995' "
				Case genmKind.geKindUsr
					sSQLTmp = "SELECT COUNT([ID]) FROM Cyvirel_Ind WHERE StrtCode>='985' AND StrtCode<'990' "
			End Select
			' The 2 presumably covers the fixed row and the root row. Each count below adds the
			' rows that the records expand into.
			nMaxRows = 2
			' 大分類="00000"分を追加
			rs = gclsDbCyvirel.DataTable(sSQLTmp & " AND [ID] MOD 10000=1;")
				If Not (rs Is Nothing) Then
					If rs.Rows.Count > 0 Then
						nMaxRows += ThatsNullNum(rs.Rows(0).Item(0))
					End If
				End If
				If rs IsNot Nothing Then
					rs.Dispose()
				End If
			' 中分類="0000"分を追加
			rs = gclsDbCyvirel.DataTable(sSQLTmp & " AND [ID] MOD 100=1;")
				If Not (rs Is Nothing) Then
					If rs.Rows.Count > 0 Then
						nMaxRows += ThatsNullNum(rs.Rows(0).Item(0))
					End If
				End If
				If rs IsNot Nothing Then
					rs.Dispose()
				End If
			' 小分類
			If geKind = genmKind.geKindCyvirel Or geKind = genmKind.geKindUsr Or geKind = genmKind.geKindExt Then
				rs = gclsDbCyvirel.DataTable(sSQLTmp)
					If Not (rs Is Nothing) Then
						If rs.Rows.Count > 0 Then
							nMaxRows += ThatsNullNum(rs.Rows(0).Item(0))
						End If
					End If
					If rs IsNot Nothing Then
						rs.Dispose()
					End If
			End If
			' Sizing the grid once avoids many separate AddItem calls, so rows are filled by index
			' below.
			.Rows.Count = nMaxRows
			
			' 単価collection選択
			Select Case geKind
				Case genmKind.geKindCyvirel
					sSQLTmp = "SELECT * FROM Cyvirel_Ind WHERE [ID]>10000 AND LEFT(StrtCode,2)<>'81' AND LEFT(StrtCode,3)<>'995' AND NOT(StrtCode>='985' AND StrtCode<'990') ORDER BY [ID]"
				Case genmKind.geKindMan
					sSQLTmp = "SELECT * FROM Cyvirel_Ind WHERE LEFT(StrtCode,2)='81' ORDER BY [ID]"
				Case genmKind.geKindExt
					sSQLTmp = "SELECT * FROM Cyvirel_Ind WHERE LEFT(StrtCode,3)='995' ORDER BY [ID]"
				Case genmKind.geKindUsr
					sSQLTmp = "SELECT * FROM Cyvirel_Ind WHERE StrtCode>='985' AND StrtCode<'990' ORDER BY [ID]"
			End Select
			rs = gclsDbCyvirel.DataTable(sSQLTmp)
				If Not (rs Is Nothing) Then
					If rs.Rows.Count > 0 Then
						nRow = .Rows.Fixed
						.Item(nRow, 4) = GS_SuperName(geKind)
						.SetCellImage(nRow, 4, frmTop.ils.Images(2))
						.Rows(nRow).IsNode = True
						.Rows(nRow).Node.Level = 0
						
						nRow = nRow + 1
						' geKindMan trees stop at level 2, so leaf records add no rows there.
						If geKind = genmKind.geKindMan Then
							nLevelMax = 2
						Else
							nLevelMax = 3
						End If
						For r = 0 To rs.Rows.Count - 1
							nID = CInt(rs.Rows(r).Item(0))
							If nID Mod 10000 = 1 Then '大分類
								nLevel = 1
								lblWait1.Text = CStr(rs.Rows(r).Item(3))
								lblWait1.Refresh()
							ElseIf nID Mod 100 = 1 Then '中分類
								nLevel = 2
							Else '
								nLevel = 3
							End If
							' A record adds one row for each level from its own level down to
							' nLevelMax. Each row carries the same ID and codes and takes its name
							' from record column i + 2, so level 1 reads column 3, level 2 column
							' 4 and level 3 column 5. A major record with ID 20001 therefore
							' produces rows at levels 1, 2 and 3.
							For i = nLevel To nLevelMax
								.Rows(nRow).IsNode = True
								.Rows(nRow).Node.Level = i
								.Item(nRow, 0) = rs.Rows(r).Item(0)
								.Item(nRow, 1) = rs.Rows(r).Item(1)
								.Item(nRow, 2) = rs.Rows(r).Item(2)
								' A null name leaves column 4 empty for that row instead of
								' raising.
								If Not IsDBNull(rs.Rows(r).Item(i + 2)) Then .Item(nRow, 4) = rs.Rows(r).Item(i + 2)
								nRow = nRow + 1
							Next i
						Next r
					End If
				End If
				If rs IsNot Nothing Then
					rs.Dispose()
				End If
			' チェック
			cr = .GetCellRange(.Rows.Fixed, 3, .Rows.Count - 1, 3)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			' 一致するノードを展開
			nLevel = 0 'レベル
			' A level-1 row opens when its ID matches nCode in the part above 10000, and a level-2
			' row when it matches in the part above 100. A leaf opens on an exact match or a match
			' in the part above 100. For example, nCode 20305 opens 2xxxx majors, 203xx middles
			' and leaf 20305. nLevel records the last row that matched, except for the last branch
			' of the leaf case.
			For nRow = .Rows.Fixed + 1 To .Rows.Count - 1
				BoolVar = False
				Select Case CInt(.Rows.Item(nRow).Node.Level)
					Case 1
						'大分類
						If Int(.Item(nRow, 0) / 10000) = Int(nCode / 10000) Then
							BoolVar = True
							nLevel = nRow
						End If
					Case 2
						'中分類
						If Int(.Item(nRow, 0) / 100) = Int(nCode / 100) Then
							BoolVar = True
							nLevel = nRow
						End If
					Case Else
						If .Item(nRow, 0) = nCode Then
							BoolVar = True
							nLevel = nRow
						ElseIf Int(.Item(nRow, 0) / 100) = Int(nCode / 100) Then
							BoolVar = True
						End If
				End Select
				If BoolVar Then
					.Rows(nRow).Node.Collapsed = False
				Else
					.Rows.Item(nRow).Node.Collapsed = True
				End If
			Next 
			
			.EndUpdate()
			' nLevel is 0 when nothing matched. That cannot be a real row here, because the loop
			' starts after the root.
			If nLevel <> 0 Then
				cr = .GetCellRange(nLevel, 3)
				cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
				'ｶﾚﾝﾄ行を表示
				If Not (nLevel >= .TopRow And nLevel <= .BottomRow) Then
					.ShowCell(nLevel, 3)
				End If
			End If
		End With
		
		lblWait0.Visible = False
		lblWait1.Visible = False
		
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirel")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Builds a single checked root row and no children. Rows.Count discards any earlier rows.
	''' Because that row is checked, the print buttons depend only on the price checks.
	''' </summary>
	Private Sub M_LoadCyvirelPac()
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim cr As C1.Win.C1FlexGrid.CellRange
		
		With vsg
			.Rows.Count = .Rows.Fixed + 1
			.Rows.Item(.Rows.Count - 1).IsNode = True
			.Rows.Item(.Rows.Count - 1).Node.Level = 0
			.Item(.Rows.Count - 1, 4) = "代表規格単価"
			cr = .GetCellRange(.Rows.Count - 1, 3)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
		End With
		lblWait0.Visible = False
		lblWait1.Visible = False
		
		Exit Sub
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			Err.Clear()
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		' Setting DialogResult on a form shown modally closes it with Cancel.
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		If Err.Number Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Passes the size and orientation currently chosen on screen to frmPrint without storing them
	''' in the fields. Only cmdPrint_Click stores them.
	''' </summary>
	Private Sub cmdPrintSetting_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintSetting.Click
		Dim dPaperKind As System.Drawing.Printing.PaperKind
		Dim bPaperLandscape As Boolean
		dPaperKind = If(optSizeA4.Checked, System.Drawing.Printing.PaperKind.A4, System.Drawing.Printing.PaperKind.B5)
		bPaperLandscape = optOrientationYoko.Checked
		frmPrint.ShowPrinterSetup(dPaperKind, bPaperLandscape)
	End Sub
	
	''' <summary>
	''' cmdPrint0 prints directly and cmdPrint1 previews. Both first validate and store the
	''' settings, then have frmPrint produce the output with this dialog as the argument.
	''' </summary>
	Public Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint0.Click, cmdPrint1.Click
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim nRow, n, nPrevMode As Integer
		Dim bPreview As Boolean
		
		If eventSender Is cmdPrint0 Then
			bPreview = False
		Else
			bPreview = True
		End If
		
		' 単価種類の選択数をカウント
		With vsgPrice
			' geKindWds has no price types, so the stored price flags and count are left
			' unchanged.
			Select Case geKind
				Case genmKind.geKindWds
				Case Else
					n = 0
					For nRow = .Rows.Fixed To .Rows.Count - 1
						If .GetCellCheck(nRow, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then '選択されているとき
							n = n + 1
						End If
					Next nRow
					' Landscape has no limit. Portrait allows at most 5 price types, matching the
					' 5 combo entries SetCboCyvirelBase offers in portrait.
					If optOrientationYoko.Checked Then
					ElseIf n > 5 Then
						' The settings are not stored and the dialog stays open, so the user can
						' uncheck price types or switch to landscape.
						MsgBox("縦印刷では単価を５種類までしか選択できません。", MsgBoxStyle.Critical, "確認メッセージ")
						vsgPrice.Focus()
						Exit Sub
					End If
					For nRow = .Rows.Fixed To .Rows.Count - 1
						' The row index is used as the price index, which assumes vsgPrice has no
						' fixed rows and at most ten rows.
						mbPriceVisible(nRow) = (.GetCellCheck(nRow, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked)
						mnPriceVisibleCount = n
					Next nRow
			End Select
		End With
		
		'アプリ用紙
		If optSizeA4.Checked Then
			mdPaperKind = System.Drawing.Printing.PaperKind.A4
		Else
			mdPaperKind = System.Drawing.Printing.PaperKind.B5
		End If
		'用紙方向
		If optOrientationYoko.Checked Then
			mbPaperLandscape = True
		Else
			mbPaperLandscape = False
		End If
		'ページ番号を印刷
		'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		mbPageNumber = (chkPage.CheckState = System.Windows.Forms.CheckState.Checked)
		'カラー印刷
		'UPGRADE_ISSUE: 定数 VBRUN.CheckBoxConstants にはアップグレード時にサポートされていない新しい動作があります。 アップグレード レポートを参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
		mbColor = (chkColor.CheckState = System.Windows.Forms.CheckState.Checked)
		' All fields are updated before frmPrint is called with Me, so any values read back
		' through the public properties during that call reflect this click.
		mbPreview = bPreview
		frmMain.Cursor = System.Windows.Forms.Cursors.WaitCursor
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		
		frmPrint.Hide()
		' geKindKen has its own print routine. Every other kind uses G_Print.
		Select Case geKind
			Case genmKind.geKindKen
				frmPrint.G_PrintCyvirelBase(Me)
			Case Else
				frmPrint.G_Print(Me)
		End Select
		' Direct printing leaves frmPrint hidden. Preview shows it modally, owned by this dialog,
		' and the code continues only after it is closed.
		If bPreview = False Then
			frmPrint.Hide()
		Else
			frmPrint.ShowDialog(Me)
		End If
		
		frmMain.Cursor = System.Windows.Forms.Cursors.Default
		' Resume Next lets execution reach this line even if printing raised, so the dialog closes
		' with OK in either case.
		DialogResult = System.Windows.Forms.DialogResult.OK
		
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdPrint_Click")
			End If
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Both radio buttons raise CheckedChanged on a switch, one unchecking and one checking. Acting
	''' only on the checked one rebuilds the combo once per switch.
	''' </summary>
	Private Sub optOrientation_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optOrientationYoko.CheckedChanged, optOrientationTate.CheckedChanged
		If eventSender.Checked Then
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			On Error Resume Next
			' Only geKindKen uses the combo, whose item count depends on orientation.
			If geKind = genmKind.geKindKen Then
				SetCboCyvirelBase()
			End If
			If Err.Number Then Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Double-clicking the name column (4) of a data row toggles whether that node is collapsed.
	''' </summary>
	Private Sub vsg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsg.DoubleClick
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		With vsg
			Dim nRow As Integer = .MouseRow
			Dim nCol As Integer = .MouseCol
			
			If nCol = 4 And nRow >= .Rows.Fixed And nRow <= .Rows.Count - 1 Then
				If .Rows.Item(nRow).Node.Collapsed Then
					.Rows.Item(nRow).Node.Collapsed = False
				Else
					.Rows.Item(nRow).Node.Collapsed = True
				End If
			End If
		End With
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "vsg_DblClick")
			Err.Clear()
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' A click in checkbox column 3 toggles that row. Unchecking also clears its ancestors, and
	''' either state is copied to all of its descendants. Afterwards the print buttons are
	''' re-evaluated.
	''' </summary>
	Private Sub vsg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles vsg.MouseDown
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim nRow, nCol, nCheck, i, nRow0, nGRP As Integer
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		With vsg
			nRow = .MouseRow
			nCol = .MouseCol
			If nCol = 3 And nRow >= .Rows.Fixed And nRow <= .Rows.Count - 1 Then '図面グループコード
				nGRP = .Rows.Item(nRow).Node.Level
				nCheck = CInt(.GetCellCheck(nRow, 3))
				
				' The check state is toggled by hand here, not by the grid's own checkbox
				' handling.
				If nCheck = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					nCheck = C1.Win.C1FlexGrid.CheckEnum.Unchecked
				Else
					nCheck = C1.Win.C1FlexGrid.CheckEnum.Checked
				End If
				
				cr = .GetCellRange(nRow, 3)
				cr.Checkbox = nCheck
				
				' Walking upward, each row shallower than nRow0 is unchecked and nRow0 drops by
				' one. Unchecking a level-3 row clears its level-2 parent, then the level-1 row
				' above that, then the level-0 root. Checking a row leaves its ancestors as they
				' are.
				If nCheck = C1.Win.C1FlexGrid.CheckEnum.Unchecked Then
					nRow0 = nGRP
					For i = nRow - 1 To .Rows.Fixed Step -1
						If nRow0 > .Rows.Item(i).Node.Level Then
							cr = .GetCellRange(i, 3)
							cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
							nRow0 = nRow0 - 1
						End If
					Next 
				End If
				
				' The rows after the clicked one that are deeper than it are its descendants. The
				' loop stops at the first row at the same level or shallower.
				For i = nRow + 1 To .Rows.Count - 1 Step 1
					If (nGRP >= .Rows.Item(i).Node.Level) Then Exit For
					cr = .GetCellRange(i, 3)
					cr.Checkbox = nCheck
				Next 
				
				cmdPrint0.Enabled = MB_HaveTarget()
				cmdPrint1.Enabled = cmdPrint0.Enabled
				
			End If
		End With
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "vsg_MouseDown")
			End If
			Err.Clear()
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' True when at least one vsg row is checked in column 3 and, for any kind except geKindWds, at
	''' least one vsgPrice row is checked in column 0. Empty grids give False.
	''' </summary>
	Private Function MB_HaveTarget() As Boolean
		'選択対象品の有り／なしをチェック
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		Dim n As Integer
		Dim bTarget As Boolean
		With vsg
			For n = .Rows.Fixed To .Rows.Count - 1
				If .GetCellCheck(n, 3) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					bTarget = True
					Exit For
				End If
			Next n
		End With
		' geKindWds needs only a checked tree row. For other kinds the result is reset and depends
		' on the price grid.
		If bTarget Then
			If geKind <> genmKind.geKindWds Then
				bTarget = False
				With vsgPrice
					For n = .Rows.Fixed To .Rows.Count - 1
						If .GetCellCheck(n, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
							bTarget = True
							Exit For
						End If
					Next n
				End With
			End If
		End If
		'UPGRADE_WARNING: オブジェクト MB_HaveTarget の既定のプロパティを解決できませんでした。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/vbup1037.htm'
		MB_HaveTarget = bTarget
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_HaveTarget")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Function
	
	''' <summary>
	''' Toggles a checkbox in column 0 of a data row. The current check state is read with
	''' GetCellCheck before it is flipped. Afterwards the print buttons are re-evaluated.
	''' </summary>
	Private Sub vsgPrice_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles vsgPrice.MouseDown
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim nRow, nCol As Integer
		
		With vsgPrice
			nRow = .MouseRow
			nCol = .MouseCol
			If nCol = 0 And nRow >= .Rows.Fixed And nRow <= .Rows.Count - 1 And .BackColor.Equals(System.Drawing.SystemColors.Window) Then
				If .GetCellCheck(nRow, nCol) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					cr = .GetCellRange(nRow, nCol)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
				Else
					cr = .GetCellRange(nRow, nCol)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
				End If
				cmdPrint0.Enabled = MB_HaveTarget()
				cmdPrint1.Enabled = cmdPrint0.Enabled
				
			End If
		End With
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgPrice_MouseDown")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Builds the prefecture tree from Cyvirel_Base_Ind. Rows must arrive sorted by 県ID then 種別ID,
	''' because every child takes its 県ID from the last header row seen.
	''' </summary>
	Private Sub M_LoadCyvirelBase()
		' 現在の選択可能なコードのコレクションを vsg に読み込む
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim bExp As Boolean
		Dim cr As C1.Win.C1FlexGrid.CellRange
		Dim i, nRow As Integer
		Dim nRow0 As Integer
		Dim nCode As Integer
		Dim nCode0 As Integer
		Dim nExpand As Integer
		Dim nGrpCode() As Integer
		Dim sBig, s As String
		Dim sDisp As Object = Nothing
		Dim sSQL As String
		Dim rs As DataTable
		Dim r As Integer
		
		sBig = "" '大分類
		' Three slots hold the values read from frmTop.vsgGroup3 for the expansion pass below.
		ReDim nGrpCode(2)
		
		lblWait0.Visible = True
		lblWait1.Visible = True
		
		With vsg
			' The tree is rebuilt from scratch. Rows.Count is first cut back to the fixed rows,
			' and each new row is appended by raising Rows.Count by one.
			.BeginUpdate()
			
			' 樹木 (ルート)
			.Rows.Count = .Rows.Fixed
			nRow = .Rows.Count
			' レコードを追加
			.Rows.Count = nRow + 1
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			.Item(nRow, 4) = "県単価"
			' レベル設定
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			.Rows(nRow).IsNode = True
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			.Rows(nRow).Node.Level = 0
			' 樹種
			sSQL = "SELECT * FROM Cyvirel_Base_Ind ORDER BY 県ID,種別ID;"
			rs = gclsDbCyvirel.DataTable(sSQL)
				If Not (rs Is Nothing) Then
					If rs.Rows.Count > 0 Then
						For r = 0 To rs.Rows.Count - 1
							' A record with 種別ID 0 is the prefecture header at level 1. Other
							' records get a level-2 group whenever BigName differs from the
							' previous record's BigName or the previous record is a header,
							' then their own level-3 row. Only consecutive records under one
							' header with the same BigName share a group.
							If ToLong(rs.Rows(r).Item("種別ID")) = 0 Then
								nRow = .Rows.Count
								'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
								.Rows.Count = nRow + 1
								' The prefecture ID is kept in nCode0 and copied into column 0 of
								' every following group and leaf row until the next header.
								nCode0 = ToLong(rs.Rows(r).Item("県ID"))
								sBig = ""
								.Item(nRow, 0) = nCode0
								.Item(nRow, 4) = ToStr(rs.Rows(r).Item("BigName"))
								' レベル設定
								'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
								.Rows(nRow).IsNode = True
								.Rows(nRow).Node.Level = 1
							Else
								'小分類
								If ToStr(rs.Rows(r).Item("BigName")) <> sBig Then
									nRow = .Rows.Count
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Rows.Count = nRow + 1
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Item(nRow, 0) = nCode0
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Item(nRow, 1) = ToLong(rs.Rows(r).Item("種別ID"))
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Item(nRow, 4) = ToStr(rs.Rows(r).Item("BigName"))
									' レベル設定
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Rows(nRow).IsNode = True
									.Rows(nRow).Node.Level = 2
									sBig = ToStr(rs.Rows(r).Item("BigName"))
								End If
								' Every non-header record also adds its own level-3 row,
								' immediately after any group row opened for it.
								nRow = .Rows.Count
								'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
								.Rows.Count = nRow + 1
								'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
								.Item(nRow, 0) = nCode0
								'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
								.Item(nRow, 1) = ToLong(rs.Rows(r).Item("種別ID"))
								' The leaf is labelled with MdlName when it is not empty,
								' otherwise with BigName.
								If Len(ToStr(rs.Rows(r).Item("MdlName"))) > 0 Then
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Item(nRow, 4) = ToStr(rs.Rows(r).Item("MdlName"))
								Else
									'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
									.Item(nRow, 4) = ToStr(rs.Rows(r).Item("BigName"))
								End If
								' レベル設定
								'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
								.Rows(nRow).IsNode = True
								.Rows(nRow).Node.Level = 3
							End If
						Next r
					End If
				End If
				If rs IsNot Nothing Then
					rs.Dispose()
				End If
			' チェック
			cr = .GetCellRange(.Rows.Fixed, 3, .Rows.Count - 1, 3)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			' 現在の項目を展開
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			nGrpCode(0) = CInt(frmTop.vsgGroup3.Item(frmTop.vsgGroup3.Row, 0))
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			nGrpCode(1) = CInt(frmTop.vsgGroup3.Item(frmTop.vsgGroup3.Rows.Fixed, 1))
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			nGrpCode(2) = CInt(frmTop.vsgGroup3.Item(frmTop.vsgGroup3.Row, 1))
			nExpand = 0 'レベル
			'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
			For nRow = .Rows.Fixed + 1 To .Rows.Count - 1
				bExp = False
				Select Case CInt(.Rows.Item(nRow).Node.Level)
					Case 1
						'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
						If .Item(nRow, 0) = nGrpCode(0) Then
							bExp = True
							nExpand = nRow
						End If
					Case 2
						'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
						If .Item(nRow, 0) = nGrpCode(0) And .Item(nRow, 1) = nGrpCode(1) Then
							bExp = True
							nExpand = nRow
						End If
					Case Else
						'UPGRADE_WARNING: 配列の下限値がゼロ以外の値として返されました。 アップグレード レポートの「その他の問題」を参照してください。 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="3EE1A14F"'
						If .Item(nRow, 0) = nGrpCode(0) And .Item(nRow, 1) = nGrpCode(2) Then
							bExp = True
							nExpand = nRow
						End If
				End Select
				If bExp Then
					.Rows.Item(nRow).Node.Collapsed = False
				Else
					.Rows.Item(nRow).Node.Collapsed = True
				End If
			Next 
			
			.EndUpdate()
			' nExpand of 0 means no row matched, so nothing is checked or scrolled.
			If nExpand <> 0 Then
				cr = .GetCellRange(nExpand, 3)
				cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
				'ｶﾚﾝﾄ行を表示
				If Not (nExpand >= .TopRow And nExpand <= .BottomRow) Then
					.ShowCell(nExpand, 3)
				End If
			End If
		End With
		
		lblWait0.Visible = False
		lblWait1.Visible = False
		
		If Err.Number Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadCyvirelPac")
			End If
			Err.Clear()
		End If
		
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Fills cboCyvirelBase with "1種類" to "N種類", where N is 10 in landscape and 5 in portrait. The
	''' selected index means "show the first index + 1 price types".
	''' </summary>
	Private Sub SetCboCyvirelBase()
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		
		Dim i As Integer
		Dim itmCnt As Integer
		Dim nListCount As Integer
		
		With cboCyvirelBase
			' The current index is saved before Items.Clear resets the selection. When the combo
			' has no selection yet, index 4 (five types) is used.
			If .SelectedIndex >= 0 Then
				nListCount = .SelectedIndex
			Else
				nListCount = 4
			End If
			
			If optOrientationYoko.Checked = True Then
				itmCnt = 10
			Else
				itmCnt = 5
			End If
			.Items.Clear()
			
			For i = 1 To itmCnt
				.Items.Add(CStr(i) & _
				"種類")
			Next 
			
			' An index that no longer fits falls back to 0. For example, index 7 in landscape
			' becomes 0 (one type) after switching to portrait, where the highest index is 4.
			' Setting SelectedIndex raises SelectedIndexChanged when the value changes, and that
			' rechecks the vsgPrice rows.
			If nListCount <= .Items.Count - 1 Then
				.SelectedIndex = nListCount
			Else
				.SelectedIndex = 0
			End If
		End With
		
		If Err.Number Then
			'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Returns the row's name with each ancestor name in front, separated by " / ". The level-0
	''' root is left out. For example, leaf X under group Y under prefecture Z gives "Z / Y / X".
	''' Row is only read.
	''' </summary>
	Public Function GetGroupName(ByRef Row As Integer) As String
		'UPGRADE_ISSUE: Err オブジェクト のプロパティおよびメソッドは Err.Clear メソッドと同様に生成されました。 アップグレード レポートを参照してください: 'ms-help://MS.VSCC.2003uksvR1/dv_commoner/local/redirect.htm?keyword="974B1FEB-9AF7-4A19-BB24-EF035D4DF28F"'
		On Error Resume Next
		Dim r, i, nLevel As Integer
		Dim sDisp As String
		
		With vsg
			nLevel = .Rows.Item(Row).Node.Level
			sDisp = CStr(.Item(Row, 4))
			' Walking upward, each row shallower than the last level added is an ancestor. Deeper
			' or equal rows in between belong to sibling branches and are skipped.
			For r = Row - 1 To .Rows.Fixed Step -1
				If .Rows.Item(r).Node.Level = 0 Then
					Exit For
				ElseIf nLevel > .Rows.Item(r).Node.Level Then
					sDisp = .Item(r, 4) & " / " & sDisp
					nLevel = .Rows.Item(r).Node.Level
				End If
			Next 
		End With
		GetGroupName = sDisp
		If Err.Number Then
			Err.Clear()
		End If
		
	End Function
End Class
