' Presents four side-by-side FlexGrids in which the user picks a destination index for moving or
' copying unit-price data. The caller sets MoveMode and any GridGroupRow values before the form
' loads, then reads Cancel, Kind, StartCode and EndCode afterwards. Grid 0 holds a fixed list of
' kinds. Picking a row there runs ChangeTopKind and a loader for grid 1, and the change handler
' then calls itself for the next grid, so each selection cascades rightward through the Load
' routines. The loaders raise mbNoneRowColChange while they select their own first row, so the
' explicit recursive call alone drives the cascade.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Errors in every routine are absorbed by On Error Resume Next. Err is checked at the end, and a
''' message box is shown only when gbStaffMode is set.
''' </summary>
Friend Class dlgCyvirelIndex
	Inherits System.Windows.Forms.Form
	
	'return values to
	Private mlGridGroupRow(3) As Integer
	
	'''' internal mem =====================================================================
	'for cancel
	Private mbCancel As Boolean
	
	'for SelectionChanged
	Private mbNoneRowColChange As Boolean
	
	''' <summary>
	''' Chosen by the caller through MoveMode and read only in Load, where it picks the caption and
	''' the explanation text.
	''' </summary>
	Private mbMoveMode As Boolean
	''' <summary>
	''' The kind that ChangeTopKind last recorded. Grids 1 to 3 and StartCode branch on it. It keeps
	''' the enum's default value until a row with a listed kind is picked in grid 0.
	''' </summary>
	Private meCyvirelKind As genmKind
	
	'''' event functions =====================================================================
	Private mPrevious_RowChange_Index As Short
	
	''' <summary>
	''' Form_Initialize_Renamed runs inside the constructor, so GridGroupRow starts as -1 in every
	''' slot before the caller can write to it.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Call Form_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Default indexed setter for the row to restore in grid 0 to 3 when the form loads. An index
	''' outside 0 to 3 raises an error that On Error Resume Next swallows, so the write is ignored.
	''' Only values set before Load have any effect.
	''' </summary>
	Default Public WriteOnly Property GridGroupRow(ByVal Index As Short) As Integer
		Set(ByVal Value As Integer)
			On Error Resume Next
			
			mlGridGroupRow(Index) = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Must be set before the form loads, because Load reads mbMoveMode once to choose the caption
	''' and text.
	''' </summary>
	Public WriteOnly Property MoveMode() As Boolean
		Set(ByVal Value As Boolean)
			On Error Resume Next
			
			mbMoveMode = Value
			
		End Set
	End Property
	
	'''' read only properties =====================================================================
	Public ReadOnly Property Cancel() As Boolean
		Get
			On Error Resume Next
			
			' True from Load until OK is clicked. Closing the form any other way therefore reports
			' a cancel.
			Cancel = mbCancel
			
		End Get
	End Property
	
	Public ReadOnly Property Kind() As genmKind
		Get
			On Error Resume Next
			
			Kind = meCyvirelKind
			
		End Get
	End Property
	
	''' <summary>
	''' Read after the dialog closes. For geKindWod it returns grid 1's column 0, which LoadWoodBig
	''' fills with the Woody_Index ID. For every other kind it returns grid 3's StrtCode column.
	''' When the grid has no data rows, or its cursor is on the header row, the assignment is
	''' skipped and the property returns Nothing.
	''' </summary>
	Public ReadOnly Property StartCode() As String
		Get
			On Error Resume Next
			
			Select Case meCyvirelKind
				Case genmKind.geKindWod
					With vsgGroup1
						If .Rows.Count > .Rows.Fixed Then
							If .Row >= .Rows.Fixed Then
								StartCode = .Item(.Row, 0)
							End If
						End If
					End With
					
				Case Else
					With vsgGroup3
						If .Rows.Count > .Rows.Fixed Then
							If .Row >= .Rows.Fixed Then
								StartCode = .Item(.Row, 1)
							End If
						End If
					End With
			End Select
			
		End Get
	End Property
	
	''' <summary>
	''' Unlike StartCode, this always reads column 2 (EndCode) of vsgGroup3, whatever the kind. It
	''' returns Nothing under the same empty-grid or header-row conditions.
	''' </summary>
	Public ReadOnly Property EndCode() As String
		Get
			On Error Resume Next
			
			With vsgGroup3
				If .Rows.Count > .Rows.Fixed Then
					If .Row >= .Rows.Fixed Then
						EndCode = .Item(.Row, 2)
					End If
				End If
			End With
			
		End Get
		
	End Property
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error Resume Next
		
		mbCancel = True
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error Resume Next
		
		mbCancel = False
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		
	End Sub
	
	''' <summary>
	''' -1 marks a slot as unset. The loop in Load skips such slots and leaves that grid's row where
	''' it is.
	''' </summary>
	Private Sub Form_Initialize_Renamed()
		On Error Resume Next
		
		mlGridGroupRow(0) = -1
		mlGridGroupRow(1) = -1
		mlGridGroupRow(2) = -1
		mlGridGroupRow(3) = -1
		
	End Sub
	
	Private Sub dlgCyvirelIndex_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim lRow As Integer
		Dim lCol As Integer
		Dim aVsg As C1.Win.C1FlexGrid.C1FlexGrid
		
		On Error Resume Next
		
		' Cancel is assumed until cmdOK_Click clears it.
		mbCancel = True
		If mbMoveMode Then
			' The caption is copied from the matching menu item on frmMain, so it reads the same
			' as the command that opened the dialog.
			Me.Text = frmMain.mnuEditMoveOtherIndex.Text
			lblExplain.Text = "単価データを移動させる目次を選択してください。"
		Else
			Me.Text = frmMain.mnuEditCopyOtherIndex.Text
			lblExplain.Text = "単価データの複製を作成する目次を選択してください。"
		End If
		
		'''' vsgGroup(0) init =================================================================================
		With vsgGroup0
			' Column 0 only repeats gsOyaTitle in every row and is never shown.
			.Cols(0).Visible = False
			If gbStaffMode Then
				.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
			End If
			' Row 0 is the header and rows 1 to 9 hold the kinds. Row 1 is the tree root (level
			' 0), and the other rows become its children further down.
			.Rows.Count = 10
			.Item(1, 0) = gsOyaTitle
			.Item(2, 0) = gsOyaTitle
			.Item(3, 0) = gsOyaTitle
			.Item(4, 0) = gsOyaTitle
			.Item(5, 0) = gsOyaTitle
			.Item(6, 0) = gsOyaTitle
			.Item(7, 0) = gsOyaTitle
			.Item(8, 0) = gsOyaTitle
			.Item(9, 0) = gsOyaTitle
			
			.Item(0, 1) = "単価の種類"
			.Item(1, 1) = gsOyaTitle
			.Item(2, 1) = "労務単価"
			.Item(3, 1) = "資材・機械単価"
			.Item(4, 1) = "エクステリア単価"
			.Item(5, 1) = "樹木単価"
			.Item(6, 1) = "規格樹木"
			.Item(7, 1) = "ユーザー設定"
			.Item(8, 1) = "県単価"
			.Item(9, 1) = "ごみ箱..."
			
			' Rows 6, 8 and 9 are always hidden. They are deleted by the removal loop below.
			.Rows(6).Height = 0
			.Rows(6).Visible = False
			.Rows(8).Height = 0
			.Rows(8).Visible = False
			.Rows(9).Height = 0
			.Rows(9).Visible = False
			
			' With geDob, row 5 (geKindWod) is hidden too, so the grid ends with the header plus
			' rows for Non, Man, Cyvirel, Ext and Usr.
			If geOyaType = genmOyaType.geDob Then
				.Rows(5).Height = 0
				.Rows(5).Visible = False
				.Rows(6).Height = 0
				.Rows(6).Visible = False
			End If
			
			' The kind is stored on each row's UserData rather than taken from its position. After
			' hidden rows are removed and the indexes shift, the change handler still reads the
			' correct kind.
			.Rows(1).UserData = genmKind.geKindNon
			.Rows(2).UserData = genmKind.geKindMan
			.Rows(3).UserData = genmKind.geKindCyvirel
			.Rows(4).UserData = genmKind.geKindExt
			.Rows(5).UserData = genmKind.geKindWod
			.Rows(6).UserData = genmKind.geKindNon
			.Rows(7).UserData = genmKind.geKindUsr
			.Rows(8).UserData = genmKind.geKindNon
			.Rows(9).UserData = genmKind.geKindNon
			
			.Rows(1).IsNode = True
			.Rows(2).IsNode = True
			.Rows(3).IsNode = True
			.Rows(4).IsNode = True
			.Rows(5).IsNode = True
			.Rows(6).IsNode = True
			.Rows(7).IsNode = True
			.Rows(8).IsNode = True
			.Rows(9).IsNode = True
			
			.Rows(1).Node.Level = 0
			.Rows(2).Node.Level = 1
			.Rows(3).Node.Level = 1
			.Rows(4).Node.Level = 1
			.Rows(5).Node.Level = 1
			.Rows(6).Node.Level = 1
			.Rows(7).Node.Level = 1
			.Rows(8).Node.Level = 1
			.Rows(9).Node.Level = 1
			
			.SetCellImage(1, 1, frmTop.ils.Images(0))
			.SetCellImage(2, 1, frmTop.ils.Images(1))
			.SetCellImage(3, 1, frmTop.ils.Images(1))
			.SetCellImage(4, 1, frmTop.ils.Images(1))
			.SetCellImage(5, 1, frmTop.ils.Images(2))
			.SetCellImage(6, 1, frmTop.ils.Images(2))
			.SetCellImage(7, 1, frmTop.ils.Images(1))
			.SetCellImage(8, 1, frmTop.ils.Images(1))
			.SetCellImage(9, 1, frmTop.ils.Images(3))
			
			' Hidden rows are removed from the bottom up, so deleting one never shifts a row that
			' is still to be checked. Normally rows 9, 8 and 6 go, leaving a Rows.Count of 7.
			For lRow = .Rows.Count - 1 To .Rows.Fixed Step -1
				If Not .Rows(lRow).Visible Then
					.Rows.Remove(lRow)
				End If
			Next lRow
			
		End With
		
		'''' vsgGroup(1) init =================================================================================
		With vsgGroup1
			' The ID column shows only in staff mode, but its values are still read by the change
			' handler.
			.Cols(0).Visible = gbStaffMode
			.Item(0, 0) = "ID"
			.Item(0, 1) = "大分類"
			.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			If gbStaffMode Then
				.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
			End If
		End With
		
		'''' vsgGroup(2) init =================================================================================
		With vsgGroup2
			.Cols(0).Visible = gbStaffMode
			.Item(0, 0) = "ID"
			.Item(0, 1) = "中分類"
			.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			If gbStaffMode Then
				.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
			End If
		End With
		
		'''' vsgGroup(3) init =================================================================================
		With vsgGroup3
			.Cols(0).Visible = gbStaffMode
			.Item(0, 0) = "ID"
			.Item(0, 1) = "StrtCode"
			.Item(0, 2) = "EndCode"
			.Item(0, 3) = "小分類"
			.Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols(3).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			' StrtCode and EndCode stay in columns 1 and 2 even when hidden, because StartCode and
			' EndCode read them from there.
			.Cols(1).Visible = gbStaffMode
			.Cols(2).Visible = gbStaffMode
			.Cols(1).Width = 20
			.Cols(2).Width = 20
			.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
		End With
		
		' VB.Choose is 1-based, so lRow 0 to 3 maps to vsgGroup0 to vsgGroup3. This loop runs
		' after the per-grid setup, so CenterTop replaces the LeftCenter header alignment set
		' above in every column.
		For lRow = 0 To 3
			aVsg = VB.Choose(lRow + 1, vsgGroup0, vsgGroup1, vsgGroup2, vsgGroup3)
			aVsg.Cols(0).Width = 43
			For lCol = 0 To aVsg.Cols.Count - 1
				aVsg.Cols(lCol).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
			Next lCol
			' The saved row is applied only if it is set and still exists. Setting Row is not
			' guarded by mbNoneRowColChange here, so grid 0 is handled first. Any cascade it
			' starts can then fill grids 1 to 3 before their saved rows are applied.
			If mlGridGroupRow(lRow) > -1 Then
				If aVsg.Rows.Count > mlGridGroupRow(lRow) Then
					aVsg.Row = mlGridGroupRow(lRow)
				End If
			End If
		Next lRow
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
			Err.Clear()
		End If
		
	End Sub
	
	''' <summary>
	''' Lays out the controls with an 8-pixel margin. The four grids share the width equally and
	''' fill the height between the label and the buttons.
	''' </summary>
	Private Sub dlgCyvirelIndex_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		Dim lWdh As Integer
		Dim lW As Integer
		
		On Error Resume Next
		
		lWdh = 8
		
		lblExplain.SetBounds(lWdh, lWdh, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		' Cancel is anchored to the bottom-right corner first, because OK is placed relative to
		' Cancel's position.
		cmdCancel.SetBounds(Me.ClientRectangle.Width - cmdCancel.Width - lWdh, Me.ClientRectangle.Height - cmdCancel.Height - lWdh, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		cmdOK.SetBounds(cmdCancel.Left - cmdOK.Width - lWdh, cmdCancel.Top, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		' Five margins (left, three gaps, right) are taken from the width before it is split four
		' ways. For a client width of 840, lW = (840 - 40) / 4 = 200, so the grids start at x = 8,
		' 216, 424 and 632, and the last one ends 8 pixels from the edge.
		lW = (Me.ClientRectangle.Width - (lWdh * 5)) / 4
		vsgGroup0.SetBounds(lWdh, lblExplain.Top + lblExplain.Height + lWdh, lW, (cmdOK.Top) - (lblExplain.Top + lblExplain.Height + lWdh + lWdh))
		vsgGroup1.SetBounds(vsgGroup0.Left + vsgGroup0.Width + lWdh, vsgGroup0.Top, vsgGroup0.Width, vsgGroup0.Height)
		vsgGroup2.SetBounds(vsgGroup1.Left + vsgGroup1.Width + lWdh, vsgGroup0.Top, vsgGroup0.Width, vsgGroup0.Height)
		vsgGroup3.SetBounds(vsgGroup2.Left + vsgGroup2.Width + lWdh, vsgGroup0.Top, vsgGroup0.Width, vsgGroup0.Height)
	End Sub
	
	Private Sub vsgGroup_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles vsgGroup0.AfterRowColChange, vsgGroup1.AfterRowColChange, vsgGroup2.AfterRowColChange, vsgGroup3.AfterRowColChange
		Dim vKind As genmKind
		Dim lRow, lGroup As Integer
		Dim cCyvirelRange As C1.Win.C1FlexGrid.CellRange
		Dim cAllRange As C1.Win.C1FlexGrid.CellRange
		Dim vsgGroups(3) As C1.Win.C1FlexGrid.C1FlexGrid
		
		On Error Resume Next
		
		' Raised by the loaders while they select their own first row, so that programmatic
		' selection does not start a second cascade.
		If mbNoneRowColChange Then Exit Sub
		' r1 of 0 or less means the header row, which carries no kind or ID.
		If e.NewRange.r1 <= 0 Then Exit Sub
		
		vsgGroups(0) = vsgGroup0
		vsgGroups(1) = vsgGroup1
		vsgGroups(2) = vsgGroup2
		vsgGroups(3) = vsgGroup3
		
		' The sender is matched to one of the four grids by hash code. An unmatched sender leaves
		' lGroup at 0.
		Select Case CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).GetHashCode
			Case vsgGroup0.GetHashCode
				lGroup = 0
			Case vsgGroup1.GetHashCode
				lGroup = 1
			Case vsgGroup2.GetHashCode
				lGroup = 2
			Case vsgGroup3.GetHashCode
				lGroup = 3
		End Select
		
		' When the grid that changed has no data rows, every grid to its right is emptied, and the
		' handler exits before the wait cursor is set.
		If vsgGroups(lGroup).Rows.Count <= vsgGroups(lGroup).Rows.Fixed Then
			For lRow = lGroup + 1 To 3
				vsgGroups(lRow).Rows.Count = vsgGroups(lRow).Rows.Fixed
			Next lRow
			Exit Sub
		End If
		
		Me.Cursor = Cursors.WaitCursor
		
		' mPrevious_RowChange_Index records the leftmost of grids 1 to 3 changed since the last
		' grid-3 pass; 0 means unset and becomes 3. For example, a change in grid 1 lowers it to
		' 1, and the cascaded calls for grids 2 and 3 leave it at 1. Case 3 then uses vsgGroup1's
		' handle and resets the value to 3. Changes in grid 0 never alter it.
		If mPrevious_RowChange_Index = 0 Then mPrevious_RowChange_Index = 3
		If mPrevious_RowChange_Index > lGroup And lGroup > 0 Then mPrevious_RowChange_Index = CShort(lGroup)
		
		Select Case lGroup
			Case 0 'vsgGroup0
				' The kind comes from the row's UserData, set in Load, not from the row index.
				vKind = CType(vsgGroup0.Rows(e.NewRange.r1).UserData, genmKind)
				cAllRange = vsgGroup0.GetCellRange(0, 0)
				' The recursive calls below build RangeEventArgs with cAllRange as the old range
				' and this cell as the new one, so e.NewRange.r1 is 1. The next grid is then
				' handled at row 1, the first row below header row 0.
				cCyvirelRange = vsgGroup0.GetCellRange(1, 1)
				Select Case vKind
					' The Non row (the root) leaves the lower grids and meCyvirelKind unchanged.
					Case genmKind.geKindNon
					' ChangeTopKind runs before any load because it sets meCyvirelKind, which the
					' nested calls for grids 1 and 2 switch on.
					Case genmKind.geKindCyvirel, genmKind.geKindMan, genmKind.geKindExt, _
						genmKind.geKindUsr
						'目次が[労務][単価][エクステリア][ユーザー]の場合
						Call ChangeTopKind(vKind)
						Call LoadCyvirelBig(vKind)
						Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(cAllRange, cCyvirelRange))
					Case genmKind.geKindWod
						Call ChangeTopKind(vKind)
						Call LoadWoodBig()
						Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(cAllRange, cCyvirelRange))
					Case genmKind.geKindWds
						Call ChangeTopKind(vKind)
						Call LoadWoodSubBig()
						Call vsgGroup_AfterRowColChange(vsgGroup1, New C1.Win.C1FlexGrid.RangeEventArgs(cAllRange, cCyvirelRange))
				End Select
				
			Case 1 'vsgGroup1
				cAllRange = vsgGroup1.GetCellRange(0, 0)
				cCyvirelRange = vsgGroup1.GetCellRange(1, 1)
				
				' From grid 1 on, the branch uses meCyvirelKind, which ChangeTopKind recorded,
				' because only grid 0 rows carry a kind. For geKindWds no branch matches, so the
				' cascade stops here.
				Select Case meCyvirelKind
					Case genmKind.geKindCyvirel, genmKind.geKindMan, genmKind.geKindExt, _
						genmKind.geKindUsr
						'目次が[労務][単価][エクステリア][ユーザー]の場合
						Call LoadCyvirelMiddle(vsgGroup1.Item(e.NewRange.r1, 0))
						Call vsgGroup_AfterRowColChange(vsgGroup2, New C1.Win.C1FlexGrid.RangeEventArgs(cAllRange, cCyvirelRange))
						
					Case genmKind.geKindWod
						Call LoadWoodMiddle(vsgGroup1.Item(e.NewRange.r1, 0))
						Call vsgGroup_AfterRowColChange(vsgGroup2, New C1.Win.C1FlexGrid.RangeEventArgs(cAllRange, cCyvirelRange))
						
				End Select
				
			Case 2 'vsgGroup2
				cAllRange = vsgGroup2.GetCellRange(0, 0)
				cCyvirelRange = vsgGroup2.GetCellRange(1, 3)
				
				Select Case meCyvirelKind
					' Wood has only two levels, so a change in grid 2 loads nothing further for
					' geKindWod.
					Case genmKind.geKindWod
					Case Else
						' Column 0 of grid 2 holds the middle group ID used as the base of the
						' small-group range.
						Call LoadCyvirelSmall(vsgGroups(lGroup).Item(e.NewRange.r1, 0))
						Call vsgGroup_AfterRowColChange(vsgGroup3, New C1.Win.C1FlexGrid.RangeEventArgs(cAllRange, cCyvirelRange))
				End Select
				
			Case 3
				Select Case meCyvirelKind
					Case genmKind.geKindUsr
						' Only for geKindUsr: the handle of the grid recorded in
						' mPrevious_RowChange_Index is passed to G_Ime with -1, and the record is
						' reset to 3 for the next selection.
						Call G_Ime(vsgGroups(mPrevious_RowChange_Index).Handle.ToInt32, -1)
						mPrevious_RowChange_Index = 3
				End Select
		End Select
		
		' Nested calls reach this line before their caller does, so the cursor returns to default
		' as soon as the innermost call finishes.
		Me.Cursor = Cursors.Default
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgGroup_AfterRowColChange")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Sets which lower grids are usable for a kind and records the kind in meCyvirelKind. geKindWod
	''' empties and disables vsgGroup3. geKindWds empties and disables vsgGroup2 and vsgGroup3. Of
	''' the other kinds, only geKindMan gives the small grid's empty area the control colour.
	''' </summary>
	Private Sub ChangeTopKind(ByRef eKind As genmKind)
		' eKind is ByRef but is only read here.
		On Error Resume Next
		
		Select Case eKind
			Case genmKind.geKindWod
				vsgGroup2.Rows.Count = vsgGroup2.Rows.Fixed
				vsgGroup2.Enabled = True
				vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
				
				vsgGroup3.Rows.Count = vsgGroup3.Rows.Fixed
				vsgGroup3.Enabled = False
				vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
				
			Case genmKind.geKindWds
				vsgGroup2.Rows.Count = vsgGroup2.Rows.Fixed
				vsgGroup2.Enabled = False
				vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
				
				vsgGroup3.Rows.Count = vsgGroup3.Rows.Fixed
				vsgGroup3.Enabled = False
				vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
				
			' geKindNon, geKindCyvirel, geKindMan, geKindExt and geKindUsr land here. Grids 2 and
			' 3 are re-enabled but not emptied, because the loaders clear them.
			Case Else
				vsgGroup2.Enabled = True
				vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
				
				vsgGroup3.Enabled = True
				If eKind = genmKind.geKindCyvirel Or eKind = genmKind.geKindExt Or eKind = genmKind.geKindUsr Then
					vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
				Else
					vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
				End If
		End Select
		
		Select Case eKind
			Case genmKind.geKindNon
				vsgGroup1.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
				vsgGroup2.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
				vsgGroup3.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
				
				vsgGroup1.AllowEditing = False
				vsgGroup2.AllowEditing = False
				vsgGroup3.AllowEditing = False
				
				vsgGroup1.ImeMode = System.Windows.Forms.ImeMode.Off
				vsgGroup2.ImeMode = System.Windows.Forms.ImeMode.Off
				vsgGroup3.ImeMode = System.Windows.Forms.ImeMode.Off
			' Every kind listed here, and geKindNon above, gets identical settings: Window
			' alternate colour, editing off and IME off. Any other value skips this step.
			Case genmKind.geKindCyvirel, genmKind.geKindExt, genmKind.geKindMan, _
				genmKind.geKindUsr, genmKind.geKindWod, genmKind.geKindWds
				vsgGroup1.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
				vsgGroup2.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
				vsgGroup3.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
				
				vsgGroup1.AllowEditing = False
				vsgGroup2.AllowEditing = False
				vsgGroup3.AllowEditing = False
				
				vsgGroup1.ImeMode = System.Windows.Forms.ImeMode.Off
				vsgGroup2.ImeMode = System.Windows.Forms.ImeMode.Off
				vsgGroup3.ImeMode = System.Windows.Forms.ImeMode.Off
		End Select
		
		' The kind is recorded last but still unconditionally, because On Error Resume Next
		' carries on past any failing step. Later handler calls depend on this value.
		meCyvirelKind = eKind
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "ChangeTopKind")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Cyvirel_Ind IDs encode the hierarchy. A large group has ID MOD 10000 = 1, e.g. 20001. Its middle
	''' groups are 20001, 20101, 20201 and so on. The small groups of middle 20101 are 20101 to
	''' 20199.
	''' </summary>
	Private Sub LoadCyvirelBig(ByRef eKind As genmKind)
		Dim lRange As Integer
		Dim sSql As String
		Dim aTbl As DataTable
		Dim lRow As Integer
		
		On Error Resume Next
		
		' BeginUpdate and EndUpdate enclose the whole reload, so the grid repaints once.
		With vsgGroup1
			.BeginUpdate()
			
			.Rows.Count = .Rows.Fixed
			
			' The four kinds split the large groups by StrtCode. Codes starting with '81' are Man,
			' codes starting with '995' are Ext, and codes from '985' up to but not including
			' '990' (compared as strings, so '987' qualifies) are Usr. Cyvirel takes the remaining
			' rows with ID above 10000.
			Select Case eKind
				Case genmKind.geKindCyvirel
					'単価
					sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID]>10000) AND ([ID] MOD 10000=1) AND (LEFT(StrtCode,2)<>'81') AND (LEFT(StrtCode,3)<>'995') AND NOT(StrtCode>='985' AND StrtCode<'990') ORDER BY [ID];"
				Case genmKind.geKindMan
					'労務
					sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1) AND (LEFT(StrtCode,2)='81') ORDER BY [ID];"
				Case genmKind.geKindExt
					'エクステリア
					sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1) AND (LEFT(StrtCode,3)='995') ORDER BY [ID];"
				Case genmKind.geKindUsr
					'ユーザー
					sSql = "SELECT * FROM Cyvirel_Ind WHERE ([ID] MOD 10000=1) AND (StrtCode>='985' AND StrtCode<'990') ORDER BY [ID];"
				' Any other kind passes an empty SQL string to gclsDbCyvirel.DataTable. The
				' Nothing check below keeps the grid empty if no table comes back.
				Case Else
					sSql = ""
			End Select
			
			aTbl = gclsDbCyvirel.DataTable(sSql)
				If Not aTbl Is Nothing Then
					If aTbl.Rows.Count > 0 Then
						' The grid is grown once to the final size and then filled from the first
						' data row. Column 0 gets the ID and column 1 gets BigIndex via ThatsNull.
						.Rows.Count = .Rows.Count + aTbl.Rows.Count
						lRange = .Rows.Fixed
						For lRow = 0 To aTbl.Rows.Count - 1
							.Item(lRange, 0) = aTbl.Rows(lRow).Item("ID")
							.Item(lRange, 1) = ThatsNull(aTbl.Rows(lRow)("BigIndex"), "")
							lRange = lRange + 1
						Next lRow
					End If
				End If
				If Not aTbl Is Nothing Then aTbl.Dispose()
			If .Rows.Count > .Rows.Fixed Then
				' Selecting the first row with the flag raised stops AfterRowColChange from
				' re-entering. The handler then cascades to grid 2 itself.
				mbNoneRowColChange = True
				.Row = .Rows.Fixed
				mbNoneRowColChange = False
			Else
				' This runs right after ChangeTopKind, so eKind equals meCyvirelKind, and this branch
				' runs whenever no large group loads.
				Select Case eKind
					Case meCyvirelKind, genmKind.geKindExt, genmKind.geKindUsr
						Call SetGridAllRowVisible(vsgGroup2, True)
						Call SetGridAllRowVisible(vsgGroup3, True)
				End Select
			End If
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadCyvirelBig")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' lBigID is the value of grid 1's ID cell. The range [lBigID, lBigID + 10000) keeps only IDs
	''' ending in 01, so the large group's own ID is the first middle row.
	''' </summary>
	Private Sub LoadCyvirelMiddle(ByRef lBigID As Integer)
		Dim lRange As Integer
		Dim sSql As String
		Dim aTbl As DataTable
		Dim lRow As Integer
		
		On Error Resume Next
		
		With vsgGroup2
			' An ID of 0 or less just empties the grid. The cascade still goes on to grid 2's
			' handler, which then empties grid 3 because grid 2 has no rows.
			If lBigID > 0 Then
				.BeginUpdate()
				
				.Rows.Count = .Rows.Fixed
				sSql = "SELECT * FROM Cyvirel_Ind WHERE [ID]>=" & lBigID & " AND [ID]<" & lBigID + 10000 & " AND [ID] MOD 100=1 ORDER BY [ID];"
				aTbl = gclsDbCyvirel.DataTable(sSql)
					If Not aTbl Is Nothing Then
						If aTbl.Rows.Count > 0 Then
							.Rows.Count = .Rows.Count + aTbl.Rows.Count
							lRange = .Rows.Fixed
							For lRow = 0 To aTbl.Rows.Count - 1
								.Item(lRange, 0) = aTbl.Rows(lRow).Item("ID")
								.Item(lRange, 1) = ThatsNull(aTbl.Rows(lRow)("MdlIndex"), "")
								lRange = lRange + 1
							Next lRow
						End If
					End If
					If Not aTbl Is Nothing Then aTbl.Dispose()
				If .Rows.Count > .Rows.Fixed Then
					mbNoneRowColChange = True
					.Row = .Rows.Fixed
					mbNoneRowColChange = False
				End If
				.EndUpdate()
			Else
				.Rows.Count = .Rows.Fixed
			End If
			' In staff mode every middle row is passed to SetGridAllRowVisible with True.
			If gbStaffMode Then
				Call SetGridAllRowVisible(vsgGroup2, True)
			End If
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadCyvirelMiddle")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Takes every ID from lMiddleID up to lMiddleID + 99, with the middle ID itself as the first
	''' small row. Column 0 holds the ID, columns 1 and 2 hold StrtCode and EndCode for StartCode
	''' and EndCode, and column 3 holds SmlIndex.
	''' </summary>
	Private Sub LoadCyvirelSmall(ByRef lMiddleID As Integer)
		Dim lRange As Integer
		Dim sSql As String
		Dim aTbl As DataTable
		Dim lRow As Integer
		
		On Error Resume Next
		
		With vsgGroup3
			If lMiddleID > 0 Then
				.BeginUpdate()
				
				.Rows.Count = .Rows.Fixed
				sSql = "SELECT * FROM Cyvirel_Ind WHERE [ID]>=" & lMiddleID & " AND [ID]<" & lMiddleID + 100 & " ORDER BY [ID];"
				aTbl = gclsDbCyvirel.DataTable(sSql)
					If Not aTbl Is Nothing Then
						If aTbl.Rows.Count > 0 Then
							.Rows.Count = .Rows.Count + aTbl.Rows.Count
							lRange = .Rows.Fixed
							For lRow = 0 To aTbl.Rows.Count - 1
								.Item(lRange, 0) = aTbl.Rows(lRow).Item("ID")
								' StrtCode and EndCode are copied as stored, without ThatsNull,
								' unlike the index text.
								.Item(lRange, 1) = aTbl.Rows(lRow).Item("StrtCode")
								.Item(lRange, 2) = aTbl.Rows(lRow).Item("EndCode")
								.Item(lRange, 3) = ThatsNull(aTbl.Rows(lRow)("SmlIndex"), "")
								lRange = lRange + 1
							Next lRow
						End If
					End If
					If Not aTbl Is Nothing Then aTbl.Dispose()
				If .Rows.Count > .Rows.Fixed Then
					mbNoneRowColChange = True
					.Row = .Rows.Fixed
					mbNoneRowColChange = False
				End If
			Else
				.Rows.Count = .Rows.Fixed
			End If
			' Outside staff mode, SetGridAllRowVisible gets False for geKindMan and True for every
			' other kind.
			If Not gbStaffMode Then
				If meCyvirelKind = genmKind.geKindMan Then
					Call SetGridAllRowVisible(vsgGroup3, False)
				Else
					Call SetGridAllRowVisible(vsgGroup3, True)
				End If
			End If
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadCyvirelSmall")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Column 0 gets the Woody_Index ID, which StartCode returns for geKindWod, and column 1 gets
	''' BigIndex.
	''' </summary>
	Private Sub LoadWoodBig()
		Dim lRange As Integer
		Dim sSql As String
		Dim aTbl As DataTable
		Dim lRow As Integer
		
		On Error Resume Next
		
		With vsgGroup1
			.BeginUpdate()
			
			.Rows.Count = .Rows.Fixed
			' Wood large groups come from Woody_Index, not Cyvirel_Ind.
			sSql = "SELECT * FROM Woody_Index ORDER BY [ID];"
			aTbl = gclsDbCyvirel.DataTable(sSql)
				If Not aTbl Is Nothing Then
					If aTbl.Rows.Count > 0 Then
						.Rows.Count = .Rows.Count + aTbl.Rows.Count
						lRange = .Rows.Fixed
						For lRow = 0 To aTbl.Rows.Count - 1
							.Item(lRange, 0) = aTbl.Rows(lRow).Item("ID")
							.Item(lRange, 1) = ThatsNull(aTbl.Rows(lRow)("BigIndex"), "")
							lRange = lRange + 1
						Next lRow
					End If
				End If
				If Not aTbl Is Nothing Then aTbl.Dispose()
			If .Rows.Count > .Rows.Fixed Then
				mbNoneRowColChange = True
				.Row = .Rows.Fixed
				mbNoneRowColChange = False
			End If
			' Grid 3 is disabled for wood by ChangeTopKind, and outside staff mode it is also
			' passed to SetGridAllRowVisible with False.
			If Not gbStaffMode Then
				Call SetGridAllRowVisible(vsgGroup3, False)
			End If
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadWoodBig")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Middle rows are the distinct cName values of Woody rows whose CODE begins with the large
	''' ID's digits. For lBigID 12 the filter is LEFT([CODE],2)='12'.
	''' </summary>
	Private Sub LoadWoodMiddle(ByRef lBigID As Integer)
		Dim lRange As Integer
		Dim sSql As String
		Dim aTbl As DataTable
		Dim lRow As Integer
		
		On Error Resume Next
		
		With vsgGroup2
			If lBigID > 0 Then
				.BeginUpdate()
				
				.Rows.Count = .Rows.Fixed
				
				sSql = ""
				sSql = sSql & "SELECT DISTINCT cName FROM Woody "
				sSql = sSql & "WHERE LEFT([CODE]," & VB.Len(CStr(lBigID)) & ")='" & lBigID & "' "
				sSql = sSql & "ORDER BY [cName];"
				aTbl = gclsDbCyvirel.DataTable(sSql)
					If Not aTbl Is Nothing Then
						If aTbl.Rows.Count > 0 Then
							.Rows.Count = .Rows.Count + aTbl.Rows.Count
							lRange = .Rows.Fixed
							For lRow = 0 To aTbl.Rows.Count - 1
								' Every middle row gets the large ID in column 0, because these
								' rows have no ID of their own.
								.Item(lRange, 0) = lBigID
								.Item(lRange, 1) = ThatsNull(aTbl.Rows(lRow)("cName"), "")
								lRange = lRange + 1
							Next lRow
						End If
					End If
					If Not aTbl Is Nothing Then aTbl.Dispose()
				
				' Here EndUpdate comes before the first row is selected, the reverse of the other
				' loaders. The flag still blocks re-entry.
				.EndUpdate()
				
				If .Rows.Count > .Rows.Fixed Then
					mbNoneRowColChange = True
					.Row = .Rows.Fixed
					mbNoneRowColChange = False
				End If
			Else
				.Rows.Count = .Rows.Fixed
			End If
			If Not gbStaffMode Then
				Call SetGridAllRowVisible(vsgGroup2, True)
				Call SetGridAllRowVisible(vsgGroup3, False)
			End If
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadWoodMiddle")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Large rows come from WoodySub codes whose last four characters are '0000'.
	''' </summary>
	Private Sub LoadWoodSubBig()
		Dim lRange As Integer
		Dim sSql As String
		Dim aTbl As DataTable
		Dim lRow As Integer
		
		On Error Resume Next
		
		With vsgGroup1
			.BeginUpdate()
			
			.Rows.Count = .Rows.Fixed
			sSql = "SELECT * FROM WoodySub WHERE RIGHT([CODE],4)='0000' ORDER BY [Code];"
			aTbl = gclsDbCyvirel.DataTable(sSql)
				If Not aTbl Is Nothing Then
					If aTbl.Rows.Count > 0 Then
						.Rows.Count = .Rows.Count + aTbl.Rows.Count
						lRange = .Rows.Fixed
						For lRow = 0 To aTbl.Rows.Count - 1
							' Column 0 keeps the first seven characters of the code. A code of
							' 12340000, for example, is shown as 1234000.
							.Item(lRange, 0) = VB.Left(CStr(aTbl.Rows(lRow).Item("Code")), 7)
							.Item(lRange, 1) = ThatsNull(aTbl.Rows(lRow)("cName"), "")
							lRange = lRange + 1
						Next lRow
					End If
				End If
				If Not aTbl Is Nothing Then aTbl.Dispose()
			If .Rows.Count > .Rows.Fixed Then
				mbNoneRowColChange = True
				.Row = .Rows.Fixed
				mbNoneRowColChange = False
			End If
			' For geKindWds, ChangeTopKind has already emptied and disabled grids 2 and 3. Outside
			' staff mode both are also passed to SetGridAllRowVisible with False.
			If Not gbStaffMode Then
				Call SetGridAllRowVisible(vsgGroup2, False)
				Call SetGridAllRowVisible(vsgGroup3, False)
			End If
			
			.EndUpdate()
		End With
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadWoodSubBig")
			Err.Clear()
		End If
	End Sub
End Class
