' Shows a print-settings dialog in which the user ticks nodes of a four-level category tree, read
' from a Val<n>_Ind table, and picks paper size, orientation and page numbering. Load fills the
' option buttons from the fields, lays out the grid and calls LoadVal to build and pre-select the
' tree. Mouse handlers keep ticks consistent between parents and children and enable the print
' buttons only while a row is ticked. cmdPrint_Click copies the choices back into the fields and
' passes the dialog to frmPrint.G_Print, which can read the properties and GetGroupName from it.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Friend Class dlgPrintSet
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set to False on each load.
	''' </summary>
	Private mbAgain As Boolean
	''' <summary>
	''' Paper size used by the dialog: A4 is shown as optSizeA4, and every other value is shown as
	''' B5.
	''' </summary>
	Private mdPaperKind As System.Drawing.Printing.PaperKind
	Private mbPaperLandscape As Boolean
	Private mbPageNumber As Boolean
	Private mbColor As Boolean
	''' <summary>
	''' True when the preview button, not the print button, was the last one clicked.
	''' </summary>
	Private mbPreview As Boolean
	
	''' <summary>
	''' The property accessors only copy a field; On Error Resume Next keeps any failure from
	''' reaching the caller.
	''' </summary>
	Public Property PaperKind() As System.Drawing.Printing.PaperKind
		Get
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			PaperKind = mdPaperKind
			If Err.Number Then Err.Clear()
		End Get
		Set(ByVal Value As System.Drawing.Printing.PaperKind)
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			mdPaperKind = Value
			If Err.Number Then Err.Clear()
		End Set
	End Property
	
	Public Property PaperLandscape() As Boolean
		Get
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			PaperLandscape = mbPaperLandscape
			If Err.Number Then Err.Clear()
		End Get
		Set(ByVal Value As Boolean)
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			mbPaperLandscape = Value
			If Err.Number Then Err.Clear()
		End Set
	End Property
	
	Public ReadOnly Property PageNumber() As Boolean
		Get
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			PageNumber = mbPageNumber
		End Get
	End Property
	
	Public ReadOnly Property Color() As Boolean
		Get
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			Color = mbColor
			If Err.Number Then Err.Clear()
		End Get
	End Property
	
	Public ReadOnly Property Preview() As Boolean
		Get
			'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
			On Error Resume Next
			Preview = mbPreview
			If Err.Number Then Err.Clear()
		End Get
	End Property
	
	''' <summary>
	''' Default settings: A4, landscape, page numbers on, colour off.
	''' </summary>
	Private Sub InitializeForm()
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		mdPaperKind = Drawing.Printing.PaperKind.A4
		mbPaperLandscape = True
		mbPageNumber = True
		mbColor = False
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Error handling continues after failures, so the main form's wait cursor is always reset and
	''' any error is reported once at the end, in staff mode only.
	''' </summary>
	Private Sub dlgPrintSet_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		
		frmMain.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		mbAgain = False
		lblPrinter.Text = frmPrint.PrinterName
		
		If mbPaperLandscape Then
			optOrientationYoko.Checked = True
		Else
			optOrientationTate.Checked = True
		End If
		If mdPaperKind = Printing.PaperKind.A4 Then
			optSizeA4.Checked = True
		Else
			optSizeB5.Checked = True
		End If
		
		'表の初期設定
		With grid
			.Cols.Count = 5
			.SetData(0, 0, "ID")
			.SetData(0, 1, "StrtCode")
			.SetData(0, 2, "EndCode")
			.SetData(0, 3, "")
			.SetData(0, 4, "分類名")
			.Cols(0).TextAlign = TextAlignEnum.LeftCenter
			.Cols(1).TextAlign = TextAlignEnum.LeftCenter
			.Cols(2).TextAlign = TextAlignEnum.LeftCenter
			.Cols(3).TextAlign = TextAlignEnum.CenterCenter
			.Cols(4).TextAlign = TextAlignEnum.LeftCenter
			.Cols(0).Visible = gbStaffMode
			.Cols(1).Visible = gbStaffMode
			.Cols(2).Visible = gbStaffMode
			.Cols(0).Width = 6
			.Cols(1).Width = 6
			.Cols(2).Width = 6
			.Cols(3).Width = 20
			If gbStaffMode Then
				.Cols(-1).TextAlignFixed = TextAlignEnum.CenterTop
			Else
				.Rows(0).Visible = False
			End If
		End With
		If mbPageNumber Then
			chkPage.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			chkPage.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		cmdCancel.Focus()
		' The print buttons are enabled after LoadVal, because whether any row is ticked depends
		' on the pre-selection it makes.
		Call LoadVal()
		cmdPrint(CStr(0)).Enabled = MB_HaveTarget
		cmdPrint(CStr(1)).Enabled = cmdPrint(0).Enabled
		cmdPrint(CStr(0)).Focus()
		
		frmMain.Cursor = System.Windows.Forms.Cursors.Default
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
			Err.Clear()
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		DialogResult = System.Windows.Forms.DialogResult.Cancel
	End Sub
	
	Private Sub cmdPrintSetting_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintSetting.Click
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		' Reuses the main form's printer menu handler and then shows whichever printer it left
		' selected.
		frmMain.mnuFilePrinter_Click(Nothing, New System.EventArgs())
		lblPrinter.Text = frmPrint.PrinterName
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Handles both buttons: _cmdPrint_1 means preview and _cmdPrint_0 means print.
	''' </summary>
	Public Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrint_0.Click, _cmdPrint_1.Click
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		
		If optSizeA4.Checked Then
			mdPaperKind = Printing.PaperKind.A4
		Else
			mdPaperKind = Printing.PaperKind.B5
		End If
		If optOrientationYoko.Checked Then
			mbPaperLandscape = True
		Else
			mbPaperLandscape = False
		End If
		mbPageNumber = (chkPage.CheckState = System.Windows.Forms.CheckState.Checked)
		mbPreview = (sender Is _cmdPrint_1)
		
		frmMain.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		' DialogResult is first set to Cancel. Because errors resume, the OK below is still
		' reached even if printing fails part way.
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		
		frmPrint.Hide()
		' Passes this dialog so the print form can read the chosen settings and ticked rows.
		frmPrint.G_Print(Me)
		
		If Not mbPreview Then
			frmPrint.Hide()
		Else
			' The preview fills the main form's client area, minus the menu bar and a 4-pixel
			' margin.
			frmPrint.SetBounds(0, 0, frmMain.ClientRectangle.Width - 4, frmMain.ClientRectangle.Height - frmMain.mnuMain.Height - 4)
			frmPrint.ShowDialog(frmMain)
		End If
		
		frmMain.Cursor = System.Windows.Forms.Cursors.Default
		
		DialogResult = System.Windows.Forms.DialogResult.OK
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdPrint_Click")
			Err.Clear()
		End If
	End Sub
	
	
	'UPGRADE_WARNING: イベント grid.DblClick には、新しい強制の動作が適用される可能性があります。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm#label" をクリックしてください
	Private Sub grid_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid.DoubleClick
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		Dim lRow As Integer
		Dim lCol As Integer
		With grid
			lRow = .MouseRow
			lCol = .MouseCol
			If (lCol = 4) And (lRow >= .Rows.Fixed) And (lRow <= .Rows.Count - 1) Then
				If .Rows(lRow).Node.Collapsed Then
					.Rows(lRow).Node.Collapsed = False
				Else
					.Rows(lRow).Node.Collapsed = True
				End If
			End If
		End With
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "grid_DblClick")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Clicking the tick column toggles a row. CheckEnum value 1 means checked and 2 means
	''' unchecked.
	''' </summary>
	Private Sub grid_MouseDownEvent(ByVal sender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles grid.MouseDown
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		
		With grid
			Dim lCol As Integer
			Dim lRow As Integer
			Dim i As Integer
			Dim iLvl As Integer
			Dim iParentLvl As Integer
			Dim iChk As Integer
			Dim rng As CellRange
			lRow = .MouseRow
			lCol = .MouseCol
			If (lCol = 3) And (lRow >= .Rows.Fixed) And (lRow <= .Rows.Count - 1) Then
				iLvl = .Rows(lRow).Node.Level
				iChk = .GetCellCheck(lRow, 3)
				If iChk = 1 Then
					iChk = 2
				Else
					iChk = 1
				End If
				rng = .GetCellRange(lRow, 3)
				rng.Checkbox = iChk
				' Unticking a row unticks each ancestor. Moving upward, each row whose level is
				' below the level being sought is the next parent. For example, unticking a
				' level-3 row unticks its level-2, level-1 and level-0 rows. Ticking a row leaves
				' its parents unchanged.
				If iChk = 2 Then
					iParentLvl = iLvl
					For i = lRow - 1 To .Rows.Fixed Step -1
						If iParentLvl > .Rows(i).Node.Level Then
							rng = .GetCellRange(i, 3)
							rng.Checkbox = 2
							iParentLvl = iParentLvl - 1
						End If
					Next 
				End If
				' Descendants take the new state. The walk stops at the first following row whose
				' level is the same or shallower.
				For i = lRow + 1 To .Rows.Count - 1
					If iLvl >= .Rows(i).Node.Level Then
						Exit For
					Else
						rng = .GetCellRange(i, 3)
						rng.Checkbox = iChk
					End If
				Next 
				'--------------------------------------------------------
				cmdPrint(CStr(0)).Enabled = MB_HaveTarget
				cmdPrint(CStr(1)).Enabled = cmdPrint(0).Enabled
			End If
		End With
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "grid_MouseDown")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Returns True as soon as any data row is ticked. It stays False for an empty grid.
	''' </summary>
	Private Function MB_HaveTarget() As Boolean
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		Dim I As Integer
		With grid
			For I = .Rows.Fixed To .Rows.Count - 1
				'UPGRADE_WARNING: オブジェクト grid.GetCellCheck() のデフォルト プロパティを解決できませんでした。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm#label" をクリックしてください
				If grid.GetCellCheck(I, 3) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					MB_HaveTarget = True : Exit For
				End If
			Next 
		End With
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_HaveTarget")
			Err.Clear()
		End If
	End Function
	
	''' <summary>
	''' Builds the tree from Val&lt;iTbl&gt;_Ind, where iTbl comes from the Tag of the main form's
	''' top-index combo. It then expands the branch that contains the ID selected in the main form's
	''' index grid, and ticks the matching row.
	''' </summary>
	Private Sub LoadVal()
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		Dim lStrtID As Integer
		Dim iTbl As Short
		Dim lCode As Integer
		Dim sSQL As String
		Dim Rs As DataTable
		Dim i As Integer
		Dim iLvl As Short
		Dim lLvl As Short
		Dim iRow As Integer
		Dim HitRow As Short
		Dim bw As Boolean
		
		lStrtID = frmMain.gridSmlValIndex.GetData(frmMain.gridSmlValIndex.Row, 0)
		'UPGRADE_WARNING: Tag プロパティをカスタム プロパティの Set メソッドを使用する場合に値型へ変更します。詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm#label" をクリックしてください
		iTbl = frmMain.cboTopValIndex.Tag
		
		
		lblWait(0).Visible = True : lblWait(1).Visible = True
		'--- 表の初期化
		With grid
			.BeginUpdate()
			' Each record adds one row per level from its own level down to 3. An ID with ID mod
			' 10000 = 1 also has ID mod 100 = 1, so the three counts sum to exactly that total.
			' The base of 2 covers the header and root rows when one row is fixed. For example,
			' IDs 10001, 10101 and 10102 give 2+1+2+3 = 8 rows (3+2+1 data rows).
			sSQL = "SELECT COUNT([ID]) FROM Val" & iTbl & "_Ind"
			iRow = 2
			iRow = iRow + gclsDbVal.ExecuteScalarNum(sSQL & " WHERE [ID] MOD 10000=1;")
			iRow = iRow + gclsDbVal.ExecuteScalarNum(sSQL & " WHERE [ID] MOD 100=1;")
			iRow = iRow + gclsDbVal.ExecuteScalarNum(sSQL)
			.Rows.Count = iRow
			iRow = .Rows.Fixed
			.SetData(iRow, 4, frmMain.cboTopValIndex.Text)
			.SetCellImage(iRow, 4, ils.Images.Item(1))
			.Rows(iRow).IsNode = True
			' The root row, level 0, shows the combo's text. GetGroupName stops at this row.
			.Rows(iRow).Node.Level = 0
			iRow = iRow + 1
			'--- 表の作成
			sSQL = "SELECT * FROM Val" & iTbl & "_Ind ORDER BY [ID];"
			Rs = gclsDbVal.DataTable(sSQL)
			Using Rs
				If Not (Rs Is Nothing) AndAlso Rs.Rows.Count > 0 Then
					For i = 0 To Rs.Rows.Count - 1
						lCode = Rs.Rows(i).Item(0)
						' The ID decides the level: ID mod 10000 = 1 is level 1, ID mod 100 = 1 is
						' level 2, and anything else is level 3. Each level-1 record also updates
						' the wait label as progress.
						If lCode Mod 10000 = 1 Then
							iLvl = 1
							lblWait(1).Text = CStr(Rs.Rows(i).Item(3))
							lblWait(1).Refresh()
						ElseIf lCode Mod 100 = 1 Then 
							iLvl = 2
						Else
							iLvl = 3
						End If
						For lLvl = iLvl To 3
							.Rows(iRow).IsNode = True
							.Rows(iRow).Node.Level = lLvl
							.SetData(iRow, 0, Rs.Rows(i).Item(0))
							.SetData(iRow, 1, Rs.Rows(i).Item(1))
							.SetData(iRow, 2, Rs.Rows(i).Item(2))
							' The name for level L comes from record field L+2, so fields 3, 4 and
							' 5 hold the level 1, 2 and 3 names. A null name leaves the cell
							' empty.
							If Not IsDBNull(Rs.Rows(i).Item(lLvl + 2)) Then .SetData(iRow, 4, Rs.Rows(i).Item(lLvl + 2))
							iRow = iRow + 1
						Next 
					Next 
				End If
			End Using
			' Every row starts unticked. Only the pre-selected row below gets ticked.
			.GetCellRange(.Rows.Fixed, 3, .Rows.Count - 1, 3).Checkbox = 2
			'----------------------------------------------------------
			Dim iHitIdx As Short
			Dim fHitId As Boolean
			iHitIdx = 0
			' A row is expanded when it shares the selected ID's group. Level 1 compares ID\10000,
			' level 2 compares ID\100, and level 3 needs an exact match or the same ID\100. Each
			' match sets iHitIdx, so the last match in grid order wins. The loop starts after the
			' root row.
			For iRow = .Rows.Fixed + 1 To .Rows.Count - 1
				fHitId = False
				Select Case .Rows(iRow).Node.Level
					Case 1
						If Int(.GetData(iRow, 0) / 10000) = Int(lStrtID / 10000) Then fHitId = True : iHitIdx = iRow
					Case 2
						If Int(.GetData(iRow, 0) / 100) = Int(lStrtID / 100) Then fHitId = True : iHitIdx = iRow
					Case Else
						If .GetData(iRow, 0) = lStrtID Then
							fHitId = True : iHitIdx = iRow
						ElseIf Int(.GetData(iRow, 0) / 100) = Int(lStrtID / 100) Then 
							fHitId = True
						End If
				End Select
				If fHitId Then
					.Rows(iRow).Node.Collapsed = False
				Else
					.Rows(iRow).Node.Collapsed = True
				End If
			Next 
			If .Rows.Count > .Rows.Fixed Then
				.GetCellRange(.Rows.Fixed, 3, .Rows.Count - 1, 3).StyleNew.ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
			End If
			.EndUpdate()
			' When nothing matched, iHitIdx stays 0 and nothing is ticked, so the print buttons
			' stay disabled. The matched row is scrolled to the top only if it is not already
			' visible.
			If iHitIdx Then
				.GetCellRange(iHitIdx, 3).Checkbox = 1
				If iHitIdx >= .TopRow And iHitIdx <= .BottomRow Then
				Else
					.TopRow = iHitIdx
				End If
			End If
		End With
		lblWait(0).Visible = False : lblWait(1).Visible = False
		If Err.Number Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadVal")
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Builds the full path of a row's name by walking upward. Each row with a shallower level than
	''' the last one taken is prepended. The root row is left out, so a level-3 row C under B under
	''' A gives "A / B / C".
	''' </summary>
	Public Function GetGroupName(ByRef Row As Integer) As String
		'UPGRADE_WARNING: On Error Resume Next は新しい .NET の例外処理に置き換えられました。詳細については、 をクリックしてください
		On Error Resume Next
		Dim iLvl As Integer
		Dim i As Integer
		With grid
			iLvl = .Rows(Row).Node.Level
			GetGroupName = .GetData(Row, 4)
			For i = Row - 1 To .Rows.Fixed Step -1
				If .Rows(i).Node.Level = 0 Then
					Exit For
				ElseIf iLvl > .Rows(i).Node.Level Then 
					GetGroupName = .GetData(i, 4) & " / " & GetGroupName
					iLvl = .Rows(i).Node.Level
				End If
			Next 
		End With
		If Err.Number Then Err.Clear()
	End Function

    ''' <summary>
    ''' Orientation is read from the option buttons only when a print button is clicked.
    ''' </summary>
    Private Sub optOrientationTate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOrientationTate.CheckedChanged

    End Sub

    ''' <summary>
    ''' This also runs on a preview click. The print and preview work itself is done in
    ''' cmdPrint_Click.
    ''' </summary>
    Private Sub _cmdPrint_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdPrint_1.Click

    End Sub
End Class
