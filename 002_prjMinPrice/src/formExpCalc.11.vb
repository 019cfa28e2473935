' Sets up the expense calculation form's option controls from the Expenses and ExpOption tables,
' using meExpTemp as the [Big] value in every query. DispInit_ChkBox hides the optional check
' boxes and controls first. It then shows and captions those whose Mdl code has a header row (Sml
' = -1), and sets Tag "1" on each one it shows so that later steps can tell which options apply.
' The three grid routines share one layout: each resets a five-column grid, reads the Mdl 2, 5 or
' 7 rows, uses the Sml = -1 row as the frame caption and tooltip, and adds one grid row per item
' with Sml 1 to 98. Every routine reports a runtime error in a message box and stops where it
' failed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class formExpCalc
	Inherits System.Windows.Forms.Form

	'********************************************************************************
	'   機能    : ﾌｫｰﾑ初期化
	'********************************************************************************

	Private Sub DispInit_ChkBox()

		' Any runtime error jumps to PROC_ERR; controls already changed before the error keep
		' their new state.
		On Error GoTo PROC_ERR

		Dim strSQL As String
		Dim rs As DataTable

		Dim lngIdx As Integer

		' Optional controls start hidden, so a template with no matching rows leaves them out; the
		' loop below turns on only the ones it finds.
		cmdHosei.Visible = False

		chk輸送.Visible = False
		chkSabou.Visible = False
		lblDouroIji.Visible = False
		cboDouroIji.Visible = False
		chk大都市補正.Visible = False
		chk機器間接費.Visible = False

		' チェックボックスタイプは Mdl： 9, 11, 13, 14, 27, 29
		'  11; 輸送
		'  13; 歩掛補正
		'  14; 道路維持区分
		'  27; 大都市補正
		'  29; 機械経費の間接費計上
		'   8; 補正(単価表示切替) 単価表示を切り替える

		strSQL = "SELECT Mdl, " _
				& "経費Name, " _
				& "経費ToolTip" _
				& " FROM Expenses" _
				& " WHERE [Big] = " & meExpTemp _
				& " And ([Mdl] = 8 OR [Mdl] = 11 OR [Mdl] = 13 OR [Mdl] = 14 OR [Mdl] = 27 OR [Mdl] = 29)" _
				& " And [Sml] = -1" _
				& " ORDER BY [ID] ;"

		' Only header rows (Sml = -1) for the listed Mdl codes come back, in ID order; if two rows
		' share a Mdl, the later one's text and tooltip win because each case overwrites them.
		rs = gclsDbExp.DataTable(strSQL)

			If rs IsNot Nothing Then
				If rs.Rows.Count > 0 Then
					For lngIdx = 0 To rs.Rows.Count - 1

						' A null Mdl is read as 0, which matches no case, so that row is skipped.
						Select Case ThatsNullNum(rs.Rows(lngIdx).Item("Mdl"), 0)
							Case 8
								cmdHosei.Visible = True
							Case 11
								With chk輸送
									.Visible = True
									.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(chk輸送, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									' Tag "1" marks that this option exists for the template;
									' options with no row keep their Tag unset.
									.Tag = "1"
								End With

							Case 13
								With chkSabou
									.Visible = True
									.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(chkSabou, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									.Tag = "1"
								End With

							Case 14
								' Mdl 14 only captions the label, with no tooltip; the combo box
								' is filled later from item rows, and only when this Tag is set.
								lblDouroIji.Visible = True
								lblDouroIji.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
								lblDouroIji.Tag = "1"

							Case 27
								With chk大都市補正
									.Visible = True
									.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(chk大都市補正, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									.Tag = "1"
								End With

							Case 29
								With chk機器間接費
									.Visible = True
									.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(chk機器間接費, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									.Tag = "1"
								End With
								cmd機器間接費.Visible = True

						End Select

					Next lngIdx

				End If
			End If
			' The table is released once read, and rs is reused for the next query.
			If rs IsNot Nothing Then
				rs.Dispose()
			End If

		' Runs only when the first query found a Mdl 14 header row.
		If lblDouroIji.Tag = "1" Then
			cboDouroIji.Items.Clear()
			cboDouroIji.Visible = True
			' Item rows are those with Sml above -1, so Sml 0 rows are included here, unlike the
			' grids below, which take only 1 to 98.
			strSQL = "SELECT Mdl, " _
					& "経費Name, " _
					& "経費ToolTip," _
					& " Sml" _
					& " FROM Expenses" _
					& " WHERE [Big] = " & meExpTemp _
					& " And [Mdl] = 14" _
					& " And [Sml] > -1" _
					& " ORDER BY [ID] ;"
			rs = gclsDbExp.DataTable(strSQL)
				If rs IsNot Nothing Then
					If rs.Rows.Count > 0 Then
						For lngIdx = 0 To rs.Rows.Count - 1
							' Each entry is built from the row's name and its Sml as an integer,
							' with a null Sml becoming 0; for example, a row with Sml 3 is added
							' with 3.
							cboDouroIji.Items.Add(New classComboBoxItem(ThatsNull(rs.Rows(lngIdx).Item("経費Name")), CInt(ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0))))
						Next lngIdx
					End If

				End If
				If rs IsNot Nothing Then
					rs.Dispose()
				End If
			' The first entry is preselected so the combo does not start blank; with no item rows
			' it stays visible but empty.
			If cboDouroIji.Items.Count > 0 Then
				cboDouroIji.SelectedIndex = 0
			End If

		End If

		' These start hidden like the controls above; the ExpOption rows below decide which
		' appear.
		chkImageUp.Visible = False
		chkTax.Visible = False
		chkExpDisp.Visible = False

		' ExpOption rows with Mdl 9 or 17 to 19 are read in Mdl order, and their Comment column
		' supplies the captions.
		strSQL = "SELECT * FROM ExpOption" _
				& " WHERE [Big] = " & meExpTemp _
				& " And ([Mdl] = 9 OR [Mdl] BetWeen 17 And 19)" _
				& " ORDER BY [Mdl] ;"

		rs = gclsDbExp.DataTable(strSQL)

			If rs IsNot Nothing Then
				If rs.Rows.Count > 0 Then

					For lngIdx = 0 To rs.Rows.Count - 1
						Select Case rs.Rows(lngIdx).Item("Mdl")
							Case 9		' 冬季方式選択
								cmd冬季.Visible = True

							Case 17	' イメージアップ
								With chkImageUp
									.Visible = True
									.Text = ThatsNull(rs.Rows(lngIdx).Item("Comment"))
									.Tag = "1"
								End With
							Case 18    ' 消費税計上
								With chkTax
									.Visible = True
									.Text = ThatsNull(rs.Rows(lngIdx).Item("Comment"))
									.Tag = "1"
								End With
							Case 19    ' 単価に利潤を含む
						End Select

					Next lngIdx
				End If
			End If
			If rs IsNot Nothing Then
				rs.Dispose()
			End If

PROC_EXIT:
		Exit Sub

PROC_ERR:
		' Resume PROC_EXIT clears the error and leaves through the single exit label.
		MsgBox("Error: " & Err.Description)
		Resume PROC_EXIT

	End Sub

	'********************************************************************************
	'   機能    : 工種区分 初期化
	'********************************************************************************

	Private Sub DispInit_工種区分()

		On Error GoTo PROC_ERR

		Dim intMDL As Short
		Dim strSQL As String
		Dim rs As DataTable
		Dim lngIdx As Integer

		With grid工種区分
			' With no fixed rows, data starts at row 0; Cols.Fixed = 2 keeps the hidden Sml and
			' Value columns as the fixed left columns.
			.Rows.Count = 0
			.Rows.Fixed = 0
			.Cols.Count = 5
			.Cols.Fixed = 2

			.Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None

			' Columns are named so that later statements reach them by name; Sml, Value and
			' ToolTip have width 0, so they hold data without showing it.
			.Cols(0).Name = "Sml"
			.Cols("Sml").Width = 0
			With .Cols(1)
				.Name = "Value"
				.Width = 0
			End With

			.Cols(2).Name = "Opt"
			.Cols("Opt").Width = 20

			.Cols(3).Name = "Name"
			.Cols("Name").Width = 1

			.Cols(4).Name = "ToolTip"
			.Cols("ToolTip").Width = 0

			' Mdl 2 selects the work type rows; the other two grids use 5 and 7 with the same
			' loop.
			intMDL = 2

			strSQL = "SELECT Sml, " _
					& "経費Name, " _
					& "経費ToolTip" _
					& " FROM Expenses" _
					& " WHERE [Big] = " & meExpTemp _
					& " And [Mdl] = " & intMDL _
					& " ORDER BY [ID] ;"

			rs = gclsDbExp.DataTable(strSQL)

				If rs IsNot Nothing Then
					If rs.Rows.Count > 0 Then
						For lngIdx = 0 To rs.Rows.Count - 1

							' Sml -1 is the group header and 1 to 98 are items; any other value,
							' such as 0, 99 or a null read as 0, adds nothing.
							Select Case ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0)

								Case -1
									fra工種区分.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(fra工種区分, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									fra工種区分.Visible = True

								Case 1 To 98

									' Each item adds one row and fills that new last row; for
									' example, the third item lands in row 2 because Rows.Fixed is
									' 0.
									.Rows.Count = .Rows.Count + 1
									.Item(.Rows.Count - 1, .Cols("Sml").Index) = ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0)
									' Value starts at 0 for every item; the Opt column gets no
									' data here.
									.Item(.Rows.Count - 1, .Cols("Value").Index) = 0
									.Item(.Rows.Count - 1, "Name") = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									.Item(.Rows.Count - 1, .Cols("ToolTip").Index) = ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip"))

							End Select
						Next lngIdx
					End If
				End If

				If rs IsNot Nothing Then
					rs.Dispose()
				End If

			' The alignment runs with one or more rows: with one row, Count - 1 is 0, which is
			' not below Fixed (0).
			If .Rows.Count - 1 >= .Rows.Fixed Then
				SetGridImageAlign(grid工種区分, .Rows.Fixed, .Cols("Opt").Index, .Rows.Count - 1, .Cols("Opt").Index, C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter)
			End If

			' Text alignment is applied to every column even when the grid has no rows.
			SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)

		End With

PROC_EXIT:
		Exit Sub

PROC_ERR:
		' Same error path as above: the message is shown, and rows already added stay in the grid.
		MsgBox("Error: " & Err.Description)
		Resume PROC_EXIT

	End Sub

	'********************************************************************************
	'   機能    : 工事場所区分 初期化
	'********************************************************************************

	Private Sub DispInit_工事場所区分()

		On Error GoTo PROC_ERR

		Dim intMDL As Short
		Dim strSQL As String
		Dim rs As DataTable
		Dim lngIdx As Integer

		With grid工事場所区分
			.Rows.Count = 0
			.Rows.Fixed = 0
			.Cols.Count = 5
			.Cols.Fixed = 2

			.Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None

			.Cols(0).Name = "Sml"
			.Cols("Sml").Width = 0
			With .Cols(1)
				.Name = "Value"
				.Width = 0
			End With

			.Cols(2).Name = "Opt"
			.Cols("Opt").Width = 20

			.Cols(3).Name = "Name"
			.Cols("Name").Width = 1

			.Cols(4).Name = "ToolTip"
			.Cols("ToolTip").Width = 0

			' Mdl 5 selects this grid's rows; the steps match the work type grid.
			intMDL = 5

			strSQL = "SELECT Sml, " _
					& "経費Name, " _
					& "経費ToolTip" _
					& " FROM Expenses" _
					& " WHERE [Big] = " & meExpTemp _
					& " And [Mdl] = " & intMDL _
					& " ORDER BY [ID] ;"

			rs = gclsDbExp.DataTable(strSQL)

				If rs IsNot Nothing Then
					If rs.Rows.Count > 0 Then
						For lngIdx = 0 To rs.Rows.Count - 1

							' Same Sml rules: -1 captions the frame, and 1 to 98 become rows.
							Select Case ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0)

								Case -1
									fra工事場所区分.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(fra工事場所区分, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									fra工事場所区分.Visible = True

								Case 1 To 98

									' Rows are appended one at a time, so grid order follows the
									' query's ID order.
									.Rows.Count = .Rows.Count + 1
									.Item(.Rows.Count - 1, .Cols("Sml").Index) = ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0)
									.Item(.Rows.Count - 1, .Cols("Value").Index) = 0
									.Item(.Rows.Count - 1, "Name") = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									.Item(.Rows.Count - 1, .Cols("ToolTip").Index) = ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip"))

							End Select
						Next lngIdx
					End If
				End If

				If rs IsNot Nothing Then
					rs.Dispose()
				End If

			' This runs with one or more rows, as in the work type grid.
			If .Rows.Count - 1 >= .Rows.Fixed Then
				' Image alignment here targets the Value column, not Opt as in the work type grid.
				SetGridImageAlign(grid工事場所区分, .Rows.Fixed, .Cols("Value").Index, .Rows.Count - 1, .Cols("Value").Index, C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter)
			End If

			SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)

		End With

PROC_EXIT:
		Exit Sub

PROC_ERR:
		MsgBox("Error: " & Err.Description)
		' Leaves through PROC_EXIT after showing the error text.
		Resume PROC_EXIT

	End Sub

	'********************************************************************************
	'   機能    : 前払金割合区分 初期化
	'********************************************************************************

	Private Sub DispInit_前払金割合区分()

		On Error GoTo PROC_ERR

		Dim intMDL As Short
		Dim strSQL As String
		Dim rs As DataTable
		Dim lngIdx As Integer

		With grid前払金割合区分
			.Rows.Count = 0
			.Rows.Fixed = 0
			.Cols.Count = 5
			.Cols.Fixed = 2

			.Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None

			.Cols(0).Name = "Sml"
			.Cols("Sml").Width = 0
			With .Cols(1)
				.Name = "Value"
				.Width = 0
			End With

			.Cols(2).Name = "Opt"
			.Cols("Opt").Width = 20

			.Cols(3).Name = "Name"
			.Cols("Name").Width = 1

			.Cols(4).Name = "ToolTip"
			.Cols("ToolTip").Width = 0

			' Mdl 7 selects this grid's rows; the steps match the work type grid.
			intMDL = 7

			strSQL = "SELECT Sml, " _
					& "経費Name, " _
					& "経費ToolTip" _
					& " FROM Expenses" _
					& " WHERE [Big] = " & meExpTemp _
					& " And [Mdl] = " & intMDL _
					& " ORDER BY [ID] ;"

			rs = gclsDbExp.DataTable(strSQL)

				If rs IsNot Nothing Then
					If rs.Rows.Count > 0 Then
						For lngIdx = 0 To rs.Rows.Count - 1

							' A null Sml is read as 0 and adds no row.
							Select Case ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0)

								Case -1
									fra前払金割合区分.Text = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									ToolTip1.SetToolTip(fra前払金割合区分, ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip")))
									fra前払金割合区分.Visible = True

								Case 1 To 98

									' Each matching item becomes the new last row, with its Sml, a
									' Value of 0, its name and its tooltip text.
									.Rows.Count = .Rows.Count + 1
									.Item(.Rows.Count - 1, .Cols("Sml").Index) = ThatsNullNum(rs.Rows(lngIdx).Item("Sml"), 0)
									.Item(.Rows.Count - 1, .Cols("Value").Index) = 0
									.Item(.Rows.Count - 1, "Name") = ThatsNull(rs.Rows(lngIdx).Item("経費Name"))
									.Item(.Rows.Count - 1, .Cols("ToolTip").Index) = ThatsNull(rs.Rows(lngIdx).Item("経費ToolTip"))

							End Select
						Next lngIdx
					End If
				End If

				If rs IsNot Nothing Then
					rs.Dispose()
				End If

			' This runs with one or more rows, as in the work type grid.
			If .Rows.Count - 1 >= .Rows.Fixed Then
				' As in the grid above, image alignment covers the Value column from the first to
				' the last row.
				SetGridImageAlign(grid前払金割合区分, .Rows.Fixed, .Cols("Value").Index, .Rows.Count - 1, .Cols("Value").Index, C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter)
			End If

			SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)

		End With

PROC_EXIT:
		Exit Sub

PROC_ERR:
		MsgBox("Error: " & Err.Description)
		' Resume PROC_EXIT clears the error before the routine returns.
		Resume PROC_EXIT

	End Sub

End Class
