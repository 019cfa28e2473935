' Runs the main window: switching the data folder, saving, closing, laying out the index grids and
' the value list, dragging the splitter between them, and giving a row a new code to move it.
' Shared module state links the handlers. Edits set gbNeedSave, and only SaveFile clears it, after
' committing and restarting the transaction on gclsDbVal. The open, save and close handlers read
' it afterwards to decide whether to go on. Picking a top-index entry reloads gridBigValIndex and
' restores its last row from mtListInd. The splitter drag needs MouseDown, MouseMove and MouseUp
' in that order, sharing mbBorderMove and picSplitter.
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1FlexGrid

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

	Private WithEvents menuRightClick As ContextMenuStrip

	Public Sub mnuFileOpen_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
		Dim nResult As Integer

		On Error GoTo ErrSkip

		' nResult starts as No, so with nothing unsaved the Select falls through and the folder
		' switch goes ahead without a prompt.
		nResult = MsgBoxResult.No
		If gbNeedSave Then
			nResult = MsgBox("内容が変更されています。" & vbCrLf & vbCrLf & "変更を保存しますか？", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), "確認メッセージ")
		End If
		Select Case nResult
			' Yes saves before switching folders, and a failed save or Cancel keeps the current
			' folder. With No, the folder switch goes ahead without saving.
			Case MsgBoxResult.Yes
				Call mnuFileSave_Click(mnuFileSave, New System.EventArgs())
				' SaveFile sets gbNeedSave back to True when commit or begin fails, which is how a
				' failed save is detected here.
				If gbNeedSave Then Exit Sub
			Case MsgBoxResult.Cancel
				Exit Sub
		End Select

		Using dlg As New dlgFileOpen
			dlg.MdbDir = gsMdbDir
			dlg.ShowDialog()
			If dlg.Cancel Then Exit Sub
			' The folder names are compared upper-cased, so choosing the same folder with
			' different letter case does nothing. Exit Sub inside Using still disposes the dialog.
			If gsMdbDir.ToString().ToUpper() = dlg.MdbDir.ToString().ToUpper() Then Exit Sub
			gsMdbDir = dlg.MdbDir
		End Using

		' Both calls run only after gsMdbDir holds the new folder, with 2 before 1.
		Call GL_Mdb(2)
		Call GL_Mdb(1)

		Me.Text = If(gbStaffMode, "代価管理2012 - スタッフモード", "代価管理2012") & " - " & gsAppPath & "File\" & gsMdbDir

		Call RefreshValList()

		Exit Sub

' Errors numbered 3044, 3045 or 3356 get a fixed message asking the user to close related
' applications. Any other error shows its own description.
ErrSkip:
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Select Case Err.Number
			Case 3044, 3045, 3356
				MsgBox("関連アプリケーションを終了して下さい", MsgBoxStyle.Critical, "代価管理2012")
			Case Else
				MsgBox(Err.Description, MsgBoxStyle.Critical, "代価管理2012")
		End Select
		Err.Clear()
	End Sub

	Public Sub mnuFilePrinter_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrinter.Click
		frmPrint.ShowPrinterSetup(-1, True)
	End Sub

	''' <summary>
	''' Order matters: Main runs first, then the title, the mtListInd reset, SetDefault,
	''' ReadSuperTopIndex and a forced layout. An error stops the remaining steps and shows its
	''' description.
	''' </summary>
	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		On Error GoTo ErrSkip

		Call Main()

		If gbStaffMode Then
			Me.Text = "代価管理2012 - スタッフモード"
		Else
			Me.Text = "代価管理2012"
		End If
		' gsAppPath is joined directly to "File\", so it must end in a path separator for the
		' title to show a valid path.
		Me.Text = Me.Text & " - " & gsAppPath & "File\" & gsMdbDir

		' Every saved position starts at row 1, the first row below header row 0, which the
		' top-index handler treats as no selection.
		For i As Short = 0 To UBound(mtListInd)
			mtListInd(i).Big = 1
			mtListInd(i).Mdl = 1
			mtListInd(i).Sml = 1
		Next i

		Call SetDefault()

		Call ReadSuperTopIndex()

		' Resize is called directly so the layout is applied once the grids are set up.
		Call frmMain_Resize(Me, New System.EventArgs())

		Exit Sub

ErrSkip:
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
	End Sub

	Private Sub frmMain_Resize(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
		Dim w As Integer

		On Error Resume Next

		'最小化時の処理
		If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub

		' The column widths below reach index 11, so layout is skipped until gridValList has at
		' least 12 columns.
		If gridValList.Cols.Count < 12 Then Exit Sub

		' Four 3-pixel gaps are removed before splitting the width into three index grids; for
		' example, a client width of 912 gives w = 300.
		w = (Me.ClientRectangle.Width - 12) / 3

		cboSuperTopValIndex.SetBounds(3, mnuMain.Height + tlb.Height + 3, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
		cboTopValIndex.SetBounds(cboSuperTopValIndex.Left + cboSuperTopValIndex.Width + 3, cboSuperTopValIndex.Top, Me.ClientRectangle.Width - (cboSuperTopValIndex.Left + cboSuperTopValIndex.Width) - 6, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
		' The index grids take a quarter of the client height; for example, 800 gives 200.
		gridBigValIndex.SetBounds(3, cboTopValIndex.Top + cboTopValIndex.Height + 3, w, Me.ClientRectangle.Height * 25 \ 100)
		gridMdlValIndex.SetBounds(gridBigValIndex.Left + gridBigValIndex.Width + 3, gridBigValIndex.Top, w, gridBigValIndex.Height)
		gridSmlValIndex.SetBounds(gridMdlValIndex.Left + gridMdlValIndex.Width + 3, gridBigValIndex.Top, w, gridBigValIndex.Height)

		lblBorder.SetBounds(gridBigValIndex.Left, gridBigValIndex.Top + gridBigValIndex.Height, Me.ClientRectangle.Width - 6, 3)
		With gridValList
			.SetBounds(3, lblBorder.Top + lblBorder.Height, Me.ClientRectangle.Width - 6, Me.ClientRectangle.Height - (lblBorder.Top + lblBorder.Height) - 3)
			' The fractions for columns 0 and 2–11 add up to exactly 1.0. Column 1, which holds
			' the code read by the cut and put handlers, keeps its current width. For example,
			' with w = 1000, columns 2 and 3 get 200 each.
			w = .Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth - 6
			.Cols(0).Width = w * 0.02
			.Cols(2).Width = w * 0.2
			.Cols(3).Width = w * 0.2
			.Cols(4).Width = w * 0.05
			.Cols(5).Width = w * 0.07
			.Cols(6).Width = w * 0.07
			.Cols(7).Width = w * 0.05
			.Cols(8).Width = w * 0.1
			.Cols(9).Width = w * 0.1
			.Cols(10).Width = w * 0.07
			.Cols(11).Width = w * 0.07
		End With

		' Any failing layout step is skipped, and the error is cleared so resizing never raises.
		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim nResult As Integer

		On Error Resume Next

		' With nothing unsaved, nResult stays No, so GL_Mdb(2) still runs and the form closes
		' without a prompt.
		nResult = MsgBoxResult.No
		If gbNeedSave Then
			nResult = MsgBox("内容が変更されています。" & vbCrLf & vbCrLf & "変更を保存しますか？", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, MsgBoxStyle), "確認メッセージ")
		End If
		Select Case nResult
			' Yes and No both end with GL_Mdb(2), but only Yes saves first, and a failed save keeps
			' the form open. Cancel keeps the form open.
			Case MsgBoxResult.Yes, MsgBoxResult.No
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				If nResult = MsgBoxResult.Yes Then Call SaveFile()
				' After SaveFile, gbNeedSave is True only if the commit or begin failed.
				If nResult = MsgBoxResult.Yes And gbNeedSave Then
					Me.Cursor = System.Windows.Forms.Cursors.Default
					e.Cancel = True
					Exit Sub
				End If
				Call GL_Mdb(2)
				Me.Cursor = System.Windows.Forms.Cursors.Default
			Case MsgBoxResult.Cancel
				e.Cancel = True
		End Select
	End Sub

	Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

		On Error Resume Next

		' frmPrint is closed, disposed and cleared here, because the main form's closing ends the
		' app's use of it.
		If Not frmPrint Is Nothing Then
			frmPrint.Close()
			frmPrint.Dispose()
			frmPrint = Nothing
		End If
	End Sub

	Private Sub lblBorder_MouseDown(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblBorder.MouseDown
		Dim Button As Short = e.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = e.X
		Dim Y As Single = e.Y

		On Error Resume Next

		' The splitter preview covers the upper half of lblBorder. mbBorderMove lets MouseMove
		' track it.
		With lblBorder
			picSplitter.SetBounds(.Left, .Top, .Width, .Height \ 2)
		End With

		picSplitter.Visible = True

		mbBorderMove = True

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub lblBorder_MouseMove(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblBorder.MouseMove
		Dim Button As Short = e.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = e.X
		Dim Y As Single = e.Y
		Dim nMinLim As Short

		Dim nPosY As Single

		On Error Resume Next

		' The splitter top is kept between gridBigValIndex.Top + 65 and the client height minus
		' that value. For example, with a grid top of 60 and a client height of 700, it stays
		' within 125 to 575.
		nMinLim = gridBigValIndex.Top + 65

		If mbBorderMove Then
			picSplitter.BringToFront()
			' Y is relative to lblBorder, so its Top is added to get form coordinates.
			nPosY = Y + lblBorder.Top
			If nPosY < nMinLim Then
				picSplitter.Top = nMinLim
			ElseIf nPosY > (Me.ClientRectangle.Height - nMinLim) Then
				picSplitter.Top = Me.ClientRectangle.Height - nMinLim
			Else
				picSplitter.Top = nPosY
			End If
		End If

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub lblBorder_MouseUp(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblBorder.MouseUp
		Dim Button As Short = e.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = e.X
		Dim Y As Single = e.Y

		On Error Resume Next

		' All three index grids get the same height, down to the splitter. For example, with a
		' splitter at 300, a grid top of 60, a border height of 3 and a client height of 700, the
		' grids become 240 high and gridValList sits at 303 with height 394.
		gridBigValIndex.Height = picSplitter.Top - gridBigValIndex.Top
		gridMdlValIndex.Height = picSplitter.Top - gridBigValIndex.Top
		gridSmlValIndex.Height = picSplitter.Top - gridBigValIndex.Top

		lblBorder.Top = picSplitter.Top
		gridValList.Top = picSplitter.Top + lblBorder.Height
		gridValList.Height = Me.ClientRectangle.Height - (picSplitter.Top + lblBorder.Height) - lblBorder.Height
		picSplitter.Visible = False

		mbBorderMove = False

		If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub lblCaution_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles lblCaution.Click

		On Error Resume Next

		' The tag holds a code whose first three characters are numeric. A non-numeric prefix
		' makes CShort fail, so the call is skipped, but the tag is still cleared. Either way, a
		' second click does nothing.
		If lblCaution.Tag <> "" Then
			Call SetGridRowSearchCode(CShort(Strings.Left(CStr(lblCaution.Tag), 3)), CStr(lblCaution.Tag))
			lblCaution.Tag = ""
		End If
	End Sub

	Public Sub mnuEditLineCut_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuEditLineCut.Click

		On Error Resume Next

		' Cut only records the column-1 code in msClip. The row moves when Put assigns it a new
		' code.
		With gridValList
			'グリッドが範囲内ならば選択された行を取得する
			If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 1 Then
				msClip = .Item(.Row, 1)
				mnuEditLinePut.Enabled = True
			End If
		End With
	End Sub

	Public Sub mnuEditLinePut_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuEditLinePut.Click
		Dim nMed As Decimal
		Dim nULim As Decimal
		Dim nLLim As Decimal
		Dim nLen As Short
		Dim sSrchLV As String
		Dim sSrch As String
		Dim sCode As String

		On Error Resume Next

		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		With gridValList
			' Codes are handled at the small-index code's length: the first 6 characters are a
			' prefix and the rest is a number.
			nLen = Len(gridSmlValIndex.Item(gridSmlValIndex.Row, 1))
			sSrchLV = Strings.Left(gridSmlValIndex.Item(gridSmlValIndex.Row, 1), 6)
			'条件は下部値リストの行位置がフィックス数以下の場合は下位層リストの名称があるべきだが
			'コピー元にする為、新規の検索用コードを選ぶ
			If .Row < .Rows.Fixed Then
				' When no data row is selected, the lower bound comes from column 1 of the
				' small-index row.
				sSrch = Strings.Left(gridSmlValIndex.Item(gridSmlValIndex.Row, 1), nLen)
			Else
				sSrch = Strings.Left(.Item(.Row, 1), nLen)
			End If
			sSrch = Strings.Right(sSrch, Len(sSrch) - 6)
			nLLim = CDec(sSrch)

			' The upper bound is the next row's code, or column 2 of the small-index row when the
			' current row is the last one.
			If .Row >= .Rows.Count - 1 Then
				sSrch = Strings.Left(gridSmlValIndex.Item(gridSmlValIndex.Row, 2), nLen)
			Else
				sSrch = Strings.Left(.Item(.Row + 1, 1), nLen)
			End If
			sSrch = Strings.Right(sSrch, Len(sSrch) - 6)
			nULim = CDec(sSrch)
			' Int drops the fraction of the midpoint; for example, numeric parts 1200 and 1203
			' give 1201.
			nMed = Int((nLLim + nULim) / 2)

			' The format has nLen − 6 zeros, so the number is zero-padded to the original width;
			' for example, 25 with four digits becomes "0025".
			sCode = sSrchLV & VB6.Format(CStr(nMed), New String("0", nLen - 6))

			mnOldTable = 0
			Call ValCodeChange(msClip, sCode)
			gbNeedSave = True
			Call RefreshValList()

			' Clearing msClip and disabling Put allows one put for each cut.
			msClip = ""
			mnuEditLinePut.Enabled = False
		End With
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Public Sub mnuFilePrint_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click

		On Error Resume Next

		Using dlg As New dlgPrintSet
			dlg.ShowDialog()
		End Using
	End Sub

	Public Sub mnuFileSave_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click

		On Error Resume Next

		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		Call SaveFile()
		Me.Cursor = System.Windows.Forms.Cursors.Default
		' On failure, SaveFile has already shown the error, so the success message is shown only
		' when gbNeedSave was cleared.
		If gbNeedSave Then Exit Sub
		MsgBox("保存しました", MsgBoxStyle.OkOnly, "確認メッセージ")
	End Sub

	Private Sub SaveFile()

		On Error GoTo ErrSkip

		' Commit is followed immediately by BeginTrans, so later edits go into a fresh transaction
		' until the next save.
		gclsDbVal.CommitTrans()
		gclsDbVal.BeginTrans()

		' This is reached only if commit and begin both succeed. After an error gbNeedSave is set
		' to True.
		gbNeedSave = False

		Exit Sub

ErrSkip:
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
		gbNeedSave = True
	End Sub

	Public Sub mnuEditFind_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFind.Click

		On Error Resume Next

		Using dlg As New dlgFilter
			' The previous search word is passed in, and the returned one is kept for the next
			' search.
			msBeforeFindWord = dlg.ShowForm(msBeforeFindWord)
		End Using
	End Sub

	Public Sub mnuEditCalcPrice_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCalcPrice.Click

		On Error Resume Next

		Using dlg As New dlgCalcPrice
			dlg.ShowDialog()
		End Using
	End Sub

	Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click

		On Error Resume Next

		Me.Close()
	End Sub


	Public Sub mnuHelpVersion_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpVersion.Click

		On Error Resume Next

		dlgVersion.ShowDialog()
		dlgVersion = Nothing
	End Sub

	Private Sub cboSuperTopValIndex_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cboSuperTopValIndex.SelectedIndexChanged

		On Error Resume Next

		With cboSuperTopValIndex
			' SelectedIndex is -1 when the list has no selection, and then nothing is loaded.
			If cboSuperTopValIndex.SelectedIndex > -1 Then Call ReadTopIndex(CShort(cboSuperTopValIndex.Items(cboSuperTopValIndex.SelectedIndex).ItemData))
		End With
	End Sub

	Private Sub cboTopValIndex_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cboTopValIndex.SelectedIndexChanged
		' Static, so it keeps the previous entry's slot between calls; it starts at 0.
		Static i_SCodeTop As Short
		Dim i As Short
		Dim nTag As Integer

		On Error GoTo ErrSkip

		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		mbCboLoading = True

		i = cboTopValIndex.SelectedIndex

		'以前の情報を保存
		'大項目
		If gridBigValIndex.Row > 0 Then
			mtListInd(i_SCodeTop).Big = gridBigValIndex.Row
		End If

		'中項目
		If gridMdlValIndex.Row > 0 Then
			mtListInd(i_SCodeTop).Mdl = gridMdlValIndex.Row
		End If

		'小項目
		If gridSmlValIndex.Row > 0 Then
			mtListInd(i_SCodeTop).Sml = gridSmlValIndex.Row
		End If

		nTag = cboTopValIndex.Items(i).ItemData

		' The slot in mtListInd is the ItemData divided by 10; for example, 123 maps to slot 12.
		i_SCodeTop = nTag \ 10

		Me.cboTopValIndex.Tag = nTag

		If gbStaffMode Then ToolTip1.SetToolTip(cboTopValIndex, CStr(nTag))

		Call ReadBigIndex(nTag)

		Me.Cursor = System.Windows.Forms.Cursors.Default

		gridBigValIndex.Row = 0

		' The saved row is restored only if the reloaded grid has more rows than its index; for
		' example, row 5 needs at least 6 rows. Otherwise all four grids are cut back to their
		' fixed rows.
		If gridBigValIndex.Rows.Count > mtListInd(nTag \ 10).Big Then

			'前回の位置に移動する
			gridBigValIndex.Row = mtListInd(nTag \ 10).Big
			' Scrolls so the restored row is visible.
			If Not (gridBigValIndex.Row >= gridBigValIndex.TopRow And gridBigValIndex.Row <= gridBigValIndex.BottomRow) Then
				gridBigValIndex.TopRow = gridBigValIndex.Row
			End If
		Else
			'リストを空にする
			gridBigValIndex.Rows.Count = gridBigValIndex.Rows.Fixed
			gridMdlValIndex.Rows.Count = gridMdlValIndex.Rows.Fixed
			gridSmlValIndex.Rows.Count = gridSmlValIndex.Rows.Fixed
			gridValList.Rows.Count = gridValList.Rows.Fixed
		End If
		mbCboLoading = False
		Exit Sub

ErrSkip:
		MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
	End Sub

	Private Sub tlb_ButtonClick(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles _tlb_Button2.Click, _tlb_Button3.Click, _tlb_Button4.Click, _tlb_Button5.Click, _tlb_Button6.Click, _tlb_Button8.Click, _tlb_Button9.Click
		Dim Button As ToolStripItem = CType(eventSender, ToolStripItem)

		On Error Resume Next

		' Tags not listed here do nothing. Any error from the called handler is shown once and
		' then cleared.
		Select Case Button.Tag
			Case "FSAVE"
				Call mnuFileSave_Click(mnuFileSave, New System.EventArgs())
			Case "FIND"
				Call mnuEditFind_Click(mnuEditFind, New System.EventArgs())
			Case "CALC"
				Call mnuEditCalcPrice_Click(mnuEditCalcPrice, New System.EventArgs())
			Case "PRINT"
				Call mnuFilePrint_Click(mnuFilePrint, New System.EventArgs())
		End Select

		If Err.Number <> 0 Then
			MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
			Err.Clear()
		End If
	End Sub

End Class
