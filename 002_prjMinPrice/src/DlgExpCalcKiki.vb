' Lets the user choose indirect-cost settings and shows the technician counts they cover. Load
' builds two single-choice lists from the Expenses table and a grid with two fixed rows. It then
' either restores the stored choices, counts and amount, or leaves the defaults when
' NotReadSetting is True. Checking a row in the grid recomputes gridGijyutuTotal. OK copies the
' four text boxes into the grid rows and sends the selected list values and the checked codes with
' their counts to dlgExpCalc.Set機器間接費. It then stores the amount box and closes the dialog.
Option Strict Off
Option Explicit On

Friend Class DlgExpCalcKiki
	Inherits System.Windows.Forms.Form
	
	Private msGojyutuCode(1) As String
	
	'変更時とまったく同じように仮々表示するかどうか.
	Private mbNotReadSetting As Boolean
	''' <summary>
	''' Load reads this flag, so it must be set before the form is shown. True makes Load call
	''' ReadInitQuant instead of ReadSetting and ReadKikiTantaiPrice.
	''' </summary>
	Public WriteOnly Property NotReadSetting() As Boolean
		Set(ByVal Value As Boolean)
			On Error Resume Next
			mbNotReadSetting = Value
			If Err.Number Then Err.Clear()
		End Set
	End Property


	Private mbHideMode As Boolean = False
	''' <summary>
	''' Load reads this flag, so it must be set before the form is shown. True moves the form off
	''' the visible screen while it still loads and runs.
	''' </summary>
	Public WriteOnly Property HideMode() As Boolean
		Set(ByVal Value As Boolean)
			On Error Resume Next
			mbHideMode = Value
			If Err.Number Then Err.Clear()
		End Set
	End Property
	
	
	''' <summary>
	''' Returns the eight counts of the grid row whose Code cell matches sValCode: Q1 to Q4 go into
	''' c(0) to c(3), and QS1 to QS4 go into c(4) to c(7). The ReDim always leaves c zero-filled, so
	''' an empty code or a missing row yields eight zeros. Under On Error Resume Next, a cell that
	''' cannot convert to Decimal leaves its element at zero.
	''' </summary>
	Public Sub GetNumGijyutusya(ByRef sValCode As String, ByRef c() As Decimal)
		On Error Resume Next
		
		'仮共通仮設の技術者数をゲット.
		
		ReDim c(7)
		
		If Len(sValCode) = 0 Then Exit Sub
		
		' As a side effect, the next Load reads the stored settings again.
		mbNotReadSetting = False
		
		Dim i As Integer
		With gridGijyutu
			' FindRow searches from row 0 in the Code column and returns -1 when no row matches.
			i = .FindRow(sValCode, 0, .Cols.Item("Code").Index, True, True, False)
			If i > -1 Then
				c(0) = .Item(i, .Cols.Item("Q1").Index)
				c(1) = .Item(i, .Cols.Item("Q2").Index)
				c(2) = .Item(i, .Cols.Item("Q3").Index)
				c(3) = .Item(i, .Cols.Item("Q4").Index)
				c(4) = .Item(i, .Cols.Item("QS1").Index)
				c(5) = .Item(i, .Cols.Item("QS2").Index)
				c(6) = .Item(i, .Cols.Item("QS3").Index)
				c(7) = .Item(i, .Cols.Item("QS4").Index)
			End If
		End With
		
		If Err.Number Then Err.Clear()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error Resume Next
		
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Collects the dialog's state and hands it to dlgExpCalc.Set機器間接費 before closing with OK.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error Resume Next
		
		Dim CostNumSelect As Integer
		Dim HoseiNumSelect As Integer
		Dim SetubiList(), KikiHoseiList() As String
		Dim i, j, k As Integer
		
		' Takes the Sml of the first row whose Value cell is 1, that is, the row marked by
		' HandleGridLikeOptionChange. If no row is marked, the selection stays 0.
		With gridSetubiList
			For j = .Rows.Fixed To .Rows.Count - 1
				If .Item(j, .Cols.Item("Value").Index) = "1" Then
					CostNumSelect = .Item(j, .Cols.Item("Sml").Index)
					Exit For
				End If
			Next 
		End With
		
		With gridKikiHosei
			For j = .Rows.Fixed To .Rows.Count - 1
				If .Item(j, .Cols.Item("Value").Index) = "1" Then
					HoseiNumSelect = .Item(j, .Cols.Item("Sml").Index)
					Exit For
				End If
			Next 
		End With
		
		i = 0
		k = 0
		' Each list and count array starts with one element, so if nothing is checked, Set機器間接費
		' still gets one-element arrays holding an empty code and zero counts.
		ReDim SetubiList(0)
		Dim bQPlanner(0) As Decimal
		Dim bQSPlanner(0) As Decimal
		ReDim KikiHoseiList(0)
		Dim bburyoPlanner(0) As Decimal
		Dim bburyoSPlanner(0) As Decimal
		With gridGijyutu
			' Keeps the header and the two rows added by EmulateCalcNumGijyutusya. The four text
			' boxes then overwrite Q1 and QS1 of those rows, replacing any values that ReadSetting
			' put there.
			.Rows.Count = 3
			.Item(1, "Q1") = ThatsNullNum(txtSetubiMan0.Text, 0)
			.Item(1, "QS1") = ThatsNullNum(txtSetubiMan1.Text, 0)
			.Item(2, "Q1") = ThatsNullNum(txtSetubiMan2.Text, 0)
			.Item(2, "QS1") = ThatsNullNum(txtSetubiMan3.Text, 0)
			' Each checked Chk1 row appends its Code, Q1 and QS1 at the same index of three
			' parallel arrays, and each checked Chk2 row does the same for the other three. With
			' the default checks, SetubiList holds row 1's code and KikiHoseiList holds row 2's
			' code.
			For j = .Rows.Fixed To .Rows.Count - 1
				If .GetCellCheck(j, .Cols.Item("Chk1").Index) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					i = i + 1
					ReDim Preserve SetubiList(i - 1)
					ReDim Preserve bQPlanner(i - 1)
					ReDim Preserve bQSPlanner(i - 1)
					SetubiList(i - 1) = .Item(j, "Code")
					bQPlanner(i - 1) = .Item(j, "Q1")
					bQSPlanner(i - 1) = .Item(j, "QS1")
				End If
				If .GetCellCheck(j, .Cols.Item("Chk2").Index) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					k = k + 1
					ReDim Preserve KikiHoseiList(k - 1)
					ReDim Preserve bburyoPlanner(k - 1)
					ReDim Preserve bburyoSPlanner(k - 1)
					KikiHoseiList(k - 1) = .Item(j, "Code")
					bburyoPlanner(k - 1) = .Item(j, "Q1")
					bburyoSPlanner(k - 1) = .Item(j, "QS1")
				End If
			Next 
		End With
		
		' The argument order matches the one ReadSetting expects back from Get機器間接費, so saved
		' values come back into the same rows and boxes.
		dlgExpCalc.Set機器間接費(CostNumSelect, HoseiNumSelect, SetubiList, KikiHoseiList, bQPlanner, bQSPlanner, bburyoPlanner, bburyoSPlanner)
		
		'機器単体費の保存.
		SaveKikiTantaiPrice()
		' Setting DialogResult closes the modal dialog after the data has been handed over and
		' saved.
		DialogResult = System.Windows.Forms.DialogResult.OK
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' The order matters: the option lists must be filled and gridGijyutu must have its columns and
	''' two rows before ReadSetting selects list rows and finds grid rows by Code.
	''' </summary>
	Private Sub DlgExpCalcKiki_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		
		hlp.HelpNamespace = gLpPath & "Help\MinPrice.chm"
		hlp.SetHelpNavigator(Me, HelpNavigator.TopicId)
		hlp.SetHelpKeyword(Me, 1)
		
		msGojyutuCode(0) = "8103050010"
		msGojyutuCode(1) = "8103050020"
		
		Call InitGridSetubiList()
		Call InitGridKikiHosei()
		
		Call InitGridGijyutusya()
		Call EmulateCalcNumGijyutusya()
		
		If Not mbNotReadSetting Then
			Call ReadSetting()
			Call ReadKikiTantaiPrice()
		Else
			Call ReadInitQuant()
		End If
		
		' Shifting Top by twice the primary screen height puts the form below the visible area
		' without stopping it from loading.
		If mbHideMode Then
			Me.Top = Me.Top + System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 2
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Defines the 13 columns of gridGijyutu, leaving only the header row. It then builds
	''' gridGijyutuTotal as a two-row footer aligned to those columns and lays out both grids inside
	''' fraSetubi.
	''' </summary>
	Private Sub InitGridGijyutusya()
		On Error Resume Next
		
		'機器間接費の対象代価表の選択せず.
		
		Dim i As Integer
		With gridGijyutu
			.Rows.Count = 1
			.Cols.Count = 13
			.Rows.Fixed = 1
			.Cols.Fixed = 1
			
			.Cols(0).Name = "Code"
			.Cols(1).Name = "Chk1"
			.Cols(2).Name = "Chk2"
			.Cols(3).Name = "Name"
			.Cols(4).Name = "Stand"
			.Cols(5).Name = "Q1"
			.Cols(6).Name = "Q2"
			.Cols(7).Name = "Q3"
			.Cols(8).Name = "Q4"
			.Cols(9).Name = "QS1"
			.Cols(10).Name = "QS2"
			.Cols(11).Name = "QS3"
			.Cols(12).Name = "QS4"
			
			.Item(0, .Cols.Item("Code").Index) = "Code"
			.Item(0, .Cols.Item("Chk1").Index) = "対象"
			.Item(0, .Cols.Item("Chk2").Index) = "SI" & vbCrLf & "対象"
			.Item(0, "Name") = "名称"
			.Item(0, .Cols.Item("Stand").Index) = "規格"
			.Item(0, .Cols.Item("Q1").Index) = "技術者数"
			.Item(0, .Cols.Item("QS1").Index) = "技術員数"
			
			SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
			.Cols.Item("Name").TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			.Cols.Item("Stand").TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
			
			.Cols.Item(0).Visible = False
			.Cols.Item(.Cols.Item("Chk1").Index).Width = 33
			.Cols.Item(.Cols.Item("Chk2").Index).Width = 33
			' The fixed-width visible columns take 33 + 33 + 60 + 60 = 186 pixels. Name and Stand
			' split what remains after the vertical scroll bar.
			.Cols.Item("Name").Width = (.ClientSize.Width - 186 - SystemInformation.VerticalScrollBarWidth) / 2
			.Cols.Item("Stand").Width = (.ClientSize.Width - 186 - SystemInformation.VerticalScrollBarWidth) / 2
			
			.Cols.Item(.Cols.Item("Q1").Index).Width = 60
			.Cols.Item(.Cols.Item("Q2").Index).Visible = False
			.Cols.Item(.Cols.Item("Q3").Index).Visible = False
			.Cols.Item(.Cols.Item("Q4").Index).Visible = False
			
			.Cols.Item(.Cols.Item("QS1").Index).Width = 60
			.Cols.Item(.Cols.Item("QS2").Index).Visible = False
			.Cols.Item(.Cols.Item("QS3").Index).Visible = False
			.Cols.Item(.Cols.Item("QS4").Index).Visible = False
			
			' Doubling the header height makes room for the two-line Chk2 caption built with
			' vbCrLf.
			.Rows.Item(0).Height = .Rows.Item(0).HeightDisplay * 2
			.ScrollBars = System.Windows.Forms.ScrollBars.Both
			.Enabled = True
			.AllowEditing = True
		End With
		
		' Copying the name, alignment, visibility and displayed width of each column puts every
		' total directly under its column in gridGijyutu. Row 0 sums the Chk1 rows and row 1 sums
		' the Chk2 rows.
		With gridGijyutuTotal
			.Rows.Count = 2
			.Cols.Count = gridGijyutu.Cols.Count
			.Rows.Fixed = 0
			.Cols.Fixed = 0
			For i = 0 To .Cols.Count - 1
				.Cols.Item(i).TextAlign = gridGijyutu.Cols.Item(i).TextAlign
				.Cols.Item(i).Name = gridGijyutu.Cols.Item(i).Name
				.Cols.Item(i).Visible = gridGijyutu.Cols.Item(i).Visible
				.Cols.Item(i).Width = gridGijyutu.Cols.Item(i).WidthDisplay
			Next i
			' Filling every cell from Chk1 to Stand with the same caption, with free merging
			' turned on, shows the caption as one merged label.
			SetGridText(gridGijyutuTotal, 0, .Cols.Item("Chk1").Index, 0, .Cols.Item("Stand").Index, "対象数量合計")
			SetGridText(gridGijyutuTotal, 1, .Cols.Item("Chk1").Index, 1, .Cols.Item("Stand").Index, "対象数量合計（SI：システム・インテグレーション）")
			.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
			SetGridAllRowAllowMerging(.Rows, True)
			
			' The height is exactly the two rows plus the border, so the footer shows no empty
			' space.
			.Height = .Rows.Item(0).HeightDisplay + .Rows.Item(1).HeightDisplay + (.Height - .ClientSize.Height)
			
			' Pins the footer to the bottom of fraSetubi and ends gridGijyutu 6 pixels above it.
			.Top = fraSetubi.Top + fraSetubi.Height - .Height
			gridGijyutu.Height = .Top - gridGijyutu.Top - 6
			
		End With
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' When a check cell is checked, the other check cell in the same row is cleared, so a
	''' user-checked row counts toward only one total. Totals are recomputed after every edit.
	''' </summary>
	Private Sub gridGijyutu_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridGijyutu.AfterEdit
		On Error Resume Next
		
		Dim cR As C1.Win.C1FlexGrid.CellRange
		Dim lCol As Integer
		With gridGijyutu
			If .GetCellCheck(e.Row, e.Col) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
				Select Case e.Col
					Case .Cols.Item("Chk1").Index
						lCol = .Cols.Item("Chk2").Index
					Case .Cols.Item("Chk2").Index
						lCol = .Cols.Item("Chk1").Index
				End Select
				cR = gridGijyutu.GetCellRange(e.Row, lCol)
				cR.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			End If
			Call CalcTotal()
		End With
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Only cells that carry a checkbox can be edited. Name, Stand and the count cells report None
	''' and are refused, so counts change only through the text boxes or stored settings.
	''' </summary>
	Private Sub gridGijyutu_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridGijyutu.StartEdit
		On Error Resume Next
		
		e.Cancel = gridGijyutu.GetCellCheck(e.Row, e.Col) = C1.Win.C1FlexGrid.CheckEnum.None
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Sums Q1 through QS4 over the checked rows, with column indexes 1 and 2 standing for Chk1 and
	''' Chk2. Each sum goes into the matching column of gridGijyutuTotal.
	''' </summary>
	Private Sub CalcTotal()
		On Error Resume Next
		
		Dim dblQ(7), dblQs(7) As Decimal
		
		Dim j, k As Integer
		
		With gridGijyutu
			For j = .Rows.Fixed To .Rows.Count - 1
				If .GetCellCheck(j, 1) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					For k = .Cols.Item("Q1").Index To .Cols.Item("QS4").Index
						' k - Q1's index maps columns 5 to 12 onto array slots 0 to 7.
						dblQ(k - .Cols.Item("Q1").Index) = dblQ(k - .Cols.Item("Q1").Index) + .Item(j, k)
					Next 
				End If
				If .GetCellCheck(j, 2) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
					For k = .Cols.Item("Q1").Index To .Cols.Item("QS4").Index
						dblQs(k - .Cols.Item("Q1").Index) = dblQs(k - .Cols.Item("Q1").Index) + .Item(j, k)
					Next 
				End If
			Next 
		End With
		
		With gridGijyutu
			For k = .Cols.Item("Q1").Index To .Cols.Item("QS4").Index
				' The prefix is k spaces, for example five for Q1 and nine for QS1. It makes the
				' text of each column differ, so equal sums in neighbouring columns are not merged
				' by the footer's free merging.
				gridGijyutuTotal.Item(0, k) = New String(Chr(32), k) & TenChaun(dblQ(k - .Cols.Item("Q1").Index))
				gridGijyutuTotal.Item(1, k) = New String(Chr(32), k) & TenChaun(dblQs(k - .Cols.Item("Q1").Index))
			Next 
		End With
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Fills gridSetubiList from Expenses rows with Mdl 35 as a single-choice list. The Sml and
	''' Value columns are hidden, Opt shows the choice image, and ToolTip is hidden.
	''' </summary>
	Private Sub InitGridSetubiList()
		On Error Resume Next
		
		Dim i As Integer
		Dim j As Short
		With gridSetubiList
			.Rows.Count = 0
			.Rows.Fixed = 0
			.Cols.Count = 5
			.Cols.Fixed = 2
			
			.Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None
			.ExtendLastCol = True
			.ScrollBars = System.Windows.Forms.ScrollBars.None
			
			.Cols(0).Name = "Sml"
			.Cols.Item("Sml").Width = 0
			.Cols(1).Name = "Value"
			.Cols.Item("Value").Width = 0
			.Cols(2).Name = "Opt"
			.Cols.Item("Opt").Width = 20
			.Cols(3).Name = "Name"
			.Cols.Item("Name").Width = 1
			.Cols(4).Name = "ToolTip"
			.Cols.Item("ToolTip").Width = 0
			
			j = 2
			Dim clsRs As System.Data.DataTable
			clsRs = gclsDbExp.DataTable("SELECT Sml, 経費Name, 経費ToolTip FROM Expenses WHERE [Big] = 1 And [Mdl] = 35 ORDER BY [ID] ;")
			Using clsRs
				If Not clsRs Is Nothing Then
					If clsRs.Rows.Count > 0 Then
						For i = 0 To clsRs.Rows.Count - 1
							With gridSetubiList
								Dim Big As Decimal = ThatsNullNum(clsRs.Rows(i).Item("Sml"), 0)
								' Rows whose Sml is missing (read as 0) or outside 1 to 98 are
								' left out. Every added row starts unselected, with Value 0.
								If Big >= 1 And Big <= 98 Then
									.Rows.Count = .Rows.Count + 1
									.Item(.Rows.Count - 1, .Cols.Item("Sml").Index) = ThatsNullNum(clsRs.Rows(i).Item("Sml"), 0)
									.Item(.Rows.Count - 1, .Cols.Item("Value").Index) = 0
									.Item(.Rows.Count - 1, "Name") = ThatsNull(clsRs.Rows(i).Item("経費Name"))
									.Item(.Rows.Count - 1, .Cols.Item("ToolTip").Index) = ThatsNull(clsRs.Rows(i).Item("経費ToolTip"))
								End If
							End With
						Next i
					End If
				End If
			End Using
			
			' With no fixed rows, this needs at least one row. With zero rows, the height is not
			' adjusted.
			If .Rows.Count - 1 >= .Rows.Fixed Then
				Call SetGridImageAlign(gridSetubiList, .Rows.Fixed, .Cols.Item("Opt").Index, .Rows.Count - 1, .Cols.Item("Opt").Index, C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter)
				' Divides the client height evenly among the rows, then sizes the grid to rows
				' times row height so every choice shows without scroll bars. For example, a
				' 100-pixel client area with 4 rows gives 25-pixel rows.
				SetGridAllRowHeight(.Rows, CInt(.ClientSize.Height / .Rows.Count))
				.Height = .Rows.Item(0).HeightDisplay * .Rows.Count
				
			End If
			SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)
			
		End With
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Builds gridKikiHosei the same way as gridSetubiList, but from Expenses rows with Mdl 37.
	''' </summary>
	Private Sub InitGridKikiHosei()
		On Error Resume Next
		
		Dim i As Integer
		Dim j As Short
		With gridKikiHosei
			.Rows.Count = 0
			.Rows.Fixed = 0
			.Cols.Count = 5
			.Cols.Fixed = 2
			
			.Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None
			.ExtendLastCol = True
			.ScrollBars = System.Windows.Forms.ScrollBars.None
			
			.Cols(0).Name = "Sml"
			.Cols.Item("Sml").Width = 0
			.Cols(1).Name = "Value"
			.Cols.Item("Value").Width = 0
			.Cols(2).Name = "Opt"
			.Cols.Item("Opt").Width = 20
			.Cols(3).Name = "Name"
			.Cols.Item("Name").Width = 1
			.Cols(4).Name = "ToolTip"
			.Cols.Item("ToolTip").Width = 0
			
			j = 2
			Dim sSql As String
			sSql = "SELECT Sml, 経費Name, 経費ToolTip" & " " & "FROM Expenses" & " " & "WHERE [Big] = 1 And [Mdl] = 37" & " " & "ORDER BY [ID] ;"
			
			Dim clsRs As System.Data.DataTable
			clsRs = gclsDbExp.DataTable(sSql)
			Using clsRs
				If Not clsRs Is Nothing Then
					If clsRs.Rows.Count > 0 Then
						For i = 0 To clsRs.Rows.Count - 1
							With gridKikiHosei
								Dim Big As Decimal = ThatsNullNum(clsRs.Rows(i).Item("Sml"), 0)
								If Big >= 1 And Big <= 98 Then
									.Rows.Count = .Rows.Count + 1
									.Item(.Rows.Count - 1, .Cols.Item("Sml").Index) = ThatsNullNum(clsRs.Rows(i).Item("Sml"), 0)
									.Item(.Rows.Count - 1, .Cols.Item("Value").Index) = 0
									.Item(.Rows.Count - 1, "Name") = ThatsNull(clsRs.Rows(i).Item("経費Name"))
									.Item(.Rows.Count - 1, .Cols.Item("ToolTip").Index) = ThatsNull(clsRs.Rows(i).Item("経費ToolTip"))
								End If
							End With
						Next i
					End If
				End If
			End Using
			
			If .Rows.Count - 1 >= .Rows.Fixed Then
				Call SetGridImageAlign(gridKikiHosei, .Rows.Fixed, .Cols.Item("Opt").Index, .Rows.Count - 1, .Cols.Item("Opt").Index, C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter)
				SetGridAllRowHeight(.Rows, CInt(.ClientSize.Height / .Rows.Count))
				.Height = .Rows.Item(0).HeightDisplay * .Rows.Count
				
			End If
			SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)
			
		End With
		If Err.Number Then Err.Clear()
	End Sub
	
	
	''' <summary>
	''' Draws the option images from each row's Value. A value of 1 gets image 1 and any other value
	''' gets image 2, or images 3 and 4 when the grid is disabled.
	''' </summary>
	Private Sub HandleGridLikeOptionSetImage(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid)
		On Error Resume Next
		
		Dim i As Short
		Dim c1, c2 As Integer
		
		With grid
			' A grid without an Opt column returns -1 here and is left untouched.
			If Not .Cols.Item("Opt").Index < 0 Then
				' BeginUpdate and EndUpdate group the image changes into one redraw.
				.BeginUpdate()
				If .Enabled Then
					c1 = 1
					c2 = 2
				Else
					c1 = 3
					c2 = 4
				End If
				For i = CShort(.Rows.Fixed) To CShort(.Rows.Count - 1)
					If .Item(i, .Cols.Item("Value").Index) = 1 Then
						.SetCellImage(i, .Cols.Item("Opt").Index, imgList.Images.Item(c1))
					Else
						.SetCellImage(i, .Cols.Item("Opt").Index, imgList.Images.Item(c2))
					End If
				Next i
				.EndUpdate()
			End If
		End With
		
		If Err.Number Then Err.Clear()
	End Sub
	
	'Gridに設定ﾘｽﾄ表示時の、選択処理.
	Private Sub HandleGridLikeOptionChange(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid)
		' Sets Value to 1 on the current row and 0 on every other data row, then redraws the
		' images. When the current row is a data row, exactly one row ends up selected.
		On Error Resume Next
		
		Dim i As Integer
		With grid
			.BeginUpdate()
			' An empty list is left as it is.
			If .Rows.Count > .Rows.Fixed Then
				For i = .Rows.Fixed To .Rows.Count - 1
					Select Case i
						Case .Row
							.Item(i, .Cols.Item("Value").Index) = 1
						Case Else
							.Item(i, .Cols.Item("Value").Index) = 0
					End Select
				Next i
				Call HandleGridLikeOptionSetImage(grid)
			End If
			.EndUpdate()
		End With
		
		If Err.Number Then Err.Clear()
	End Sub

    ''' <summary>
    ''' A click on any cell of the list selects that row.
    ''' </summary>
    Private Sub gridSetubiList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gridSetubiList.Click
        On Error Resume Next

        Call HandleGridLikeOptionChange(gridSetubiList)

        If Err.Number Then Err.Clear()
    End Sub
	
	Private Sub gridkikihosei_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles gridKikiHosei.Click
		On Error Resume Next
		
		Call HandleGridLikeOptionChange(gridKikiHosei)
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Restores the stored state: one row of each option list, the four text boxes, the checks and
	''' counts of the matching grid rows, and the totals.
	''' </summary>
	Private Sub ReadSetting()
		On Error Resume Next
		
		'保存された数値の読み出し
		Dim sval1() As Decimal = New Decimal() {decimal.Zero}
		Dim sval2() As Decimal = New Decimal() {decimal.Zero}
		Dim sval3() As Decimal = New Decimal() {decimal.Zero}
		Dim sval4() As Decimal = New Decimal() {decimal.Zero}
		Dim CostNumSelect As Integer
		Dim HoseiNumSelect As Integer
		Dim SetubiList() As String = Nothing
		Dim KikiHoseiList() As String = Nothing
		Dim i As Integer
		Dim j As Integer
		
		' The four count arrays are parallel to the code lists: sval1 and sval2 go with
		' SetubiList, and sval3 and sval4 go with KikiHoseiList.
		Call dlgExpCalc.Get機器間接費(CostNumSelect, HoseiNumSelect, SetubiList, KikiHoseiList, sval1, sval2, sval3, sval4)
		
		With gridSetubiList
			For i = .Rows.Fixed To .Rows.Count - 1
				If CDbl(.Item(i, .Cols.Item("Sml").Index)) = CostNumSelect Then
					.Item(i, .Cols.Item("Value").Index) = 1
					Exit For
				End If
			Next i
			' After a search with no match, i ends at Rows.Count, so the first data row becomes
			' the default. For example, with Sml 1, 2, 3 and a stored 5, i ends at 3, which is
			' past 2, so row 0 is selected.
			If i > .Rows.Count - 1 Then
				.Item(.Rows.Fixed, .Cols.Item("Value").Index) = 1
			End If
		End With
		Call HandleGridLikeOptionSetImage(gridSetubiList)
		
		With gridKikiHosei
			For i = .Rows.Fixed To .Rows.Count - 1
				If CDbl(.Item(i, .Cols.Item("Sml").Index)) = HoseiNumSelect Then
					.Item(i, .Cols.Item("Value").Index) = 1
					Exit For
				End If
			Next i
			If i > .Rows.Count - 1 Then
				.Item(.Rows.Fixed, .Cols.Item("Value").Index) = 1
			End If
		End With
		Call HandleGridLikeOptionSetImage(gridKikiHosei)
		
		' The text boxes show the first element of each array. OK later writes them back into rows
		' 1 and 2.
		txtSetubiMan0.Text = TenChaun(sval1(0))
		txtSetubiMan1.Text = TenChaun(sval2(0))
		txtSetubiMan2.Text = TenChaun(sval3(0))
		txtSetubiMan3.Text = TenChaun(sval4(0))
		
		With gridGijyutu
			Dim GojyutuCode As String
			
			For i = 0 To UBound(SetubiList)
				GojyutuCode = ThatsNull(SetubiList(i))
				
				j = gridGijyutu.FindRow(GojyutuCode, 0, .Cols.Item("Code").Index, True, True, False)
				' FindRow restarts at j + 1, so every row carrying the code is checked and given
				' the counts, not only the first one.
				Do While j > -1
					Dim cr As C1.Win.C1FlexGrid.CellRange = .GetCellRange(j, .Cols.Item("Chk1").Index)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
					.Item(j, "Q1") = sval1(i)
					.Item(j, "QS1") = sval2(i)
					j = gridGijyutu.FindRow(GojyutuCode, j + 1, .Cols.Item("Code").Index, True, True, False)
				Loop 
			Next 
			For i = 0 To UBound(KikiHoseiList)
				GojyutuCode = ThatsNull(KikiHoseiList(i))
				
				j = gridGijyutu.FindRow(GojyutuCode, 0, .Cols.Item("Code").Index, True, True, False)
				Do While j > -1
					Dim cr As C1.Win.C1FlexGrid.CellRange = .GetCellRange(j, .Cols.Item("Chk2").Index)
					cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
					.Item(j, "Q1") = sval3(i)
					.Item(j, "QS1") = sval4(i)
					j = gridGijyutu.FindRow(GojyutuCode, j + 1, .Cols.Item("Code").Index, True, True, False)
				Loop 
			Next 
		End With
		
		Call CalcTotal()
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Appends the two fixed rows that OK fills from the text boxes. Row 1 starts with Chk1 checked
	''' and row 2 starts with Chk2 checked. Giving both cells a checkbox state is what lets
	''' StartEdit allow editing them.
	''' </summary>
	Private Sub EmulateCalcNumGijyutusya()
		On Error Resume Next
		
		Dim cr As C1.Win.C1FlexGrid.CellRange
		'Gridに追加データを表示.
		With gridGijyutu
			'共通作業.
			.Rows.Count = .Rows.Count + 1
			.Item(.Rows.Count - 1, "Code") = "990000000000001"
			cr = .GetCellRange(.Rows.Count - 1, .Cols.Item("Chk1").Index)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
			cr = .GetCellRange(.Rows.Count - 1, .Cols.Item("Chk2").Index)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			.Item(.Rows.Count - 1, "Name") = "通常作業"
			
			'調整作業.
			.Rows.Count = .Rows.Count + 1
			.Item(.Rows.Count - 1, "Code") = "990000000000002"
			cr = .GetCellRange(.Rows.Count - 1, .Cols.Item("Chk1").Index)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Unchecked
			cr = .GetCellRange(.Rows.Count - 1, .Cols.Item("Chk2").Index)
			cr.Checkbox = C1.Win.C1FlexGrid.CheckEnum.Checked
			.Item(.Rows.Count - 1, "Name") = "システムインテグレーション作業"
		End With
		If Err.Number Then Err.Clear()
	End Sub
	
	
	''' <summary>
	''' Each change in any of the four count boxes passes the box to SetCommaText.
	''' </summary>
	Private Sub txtSetubiMan_TextChanged(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles txtSetubiMan3.TextChanged, txtSetubiMan2.TextChanged, txtSetubiMan1.TextChanged, txtSetubiMan0.TextChanged
		On Error Resume Next
		
		Dim txt As System.Windows.Forms.TextBox
		txt = CType(sender, System.Windows.Forms.TextBox)
		SetCommaText(txt)
		
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Selecting the whole text on focus lets typing replace the value.
	''' </summary>
	Private Sub txtSetubiMan_GotFocus(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles txtSetubiMan3.GotFocus, txtSetubiMan2.GotFocus, txtSetubiMan1.GotFocus, txtSetubiMan0.GotFocus
		On Error Resume Next
		
		Dim txt As System.Windows.Forms.TextBox
		txt = CType(sender, System.Windows.Forms.TextBox)
		txt.SelectionStart = 0 'テキストボックス上の位置を設定
		txt.SelectionLength = Len(txt.Text) '選択する文字数を設定
		If Err.Number Then Err.Clear()
	End Sub
	
	''' <summary>
	''' Each change passes the amount box to SetCommaText.
	''' </summary>
	Private Sub txtKikiTantai_TextChanged(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles txtKikiTantai.TextChanged
		On Error Resume Next
		
		SetCommaText(txtKikiTantai)
		
		If Err.Number Then Err.Clear()
	End Sub
	
	Private Sub txtKikiTantai_GotFocus(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles txtKikiTantai.GotFocus
		On Error Resume Next
		
		Dim txt As System.Windows.Forms.TextBox
		txt = CType(sender, System.Windows.Forms.TextBox)
		txt.SelectionStart = 0 'テキストボックス上の位置を設定
		txt.SelectionLength = Len(txt.Text) '選択する文字数を設定
		If Err.Number Then Err.Clear()
	End Sub
	
	
	'仮々表示するためのSubなので、データを設定しないでおく.
	Private Sub ReadInitQuant()
		' Load calls this instead of the two read routines, so the grids keep only the defaults
		' from EmulateCalcNumGijyutusya and the boxes keep their designed text.
		On Error Resume Next
		If Err.Number Then Err.Clear()
	End Sub
	
	'機器単体費の表示.
	Private Sub ReadKikiTantaiPrice()
		On Error Resume Next
		
		' The key passed here matches the first key that SaveKikiTantaiPrice writes, so a saved
		' amount reappears the next time the dialog opens.
		gclsDataExp.FindFirst(-1, 80, 7, -999999, 0)
		If Not gclsDataExp.NoMatch Then
			txtKikiTantai.Text = TenChaun(ThatsNull(gclsDataExp.Result))
		Else
			'マスター帳票の作成だと、ちゃんと計算していないので、見つからないと思う.
			txtKikiTantai.Text = "0"
		End If
		
		If Err.Number Then Err.Clear()
	End Sub
	
	'機器単体費の保存.
	Private Sub SaveKikiTantaiPrice()
		' Writes the one amount from txtKikiTantai under three keys, with 0 used when the box
		' converts to nothing.
		On Error Resume Next
		
		'機器間接費.
		'技術者用の対象機器資材の選択と５％の機器管理費の金額.
		Call SaveWorkDbExpHoseiAPrice(gclsDataExp, 80, 7, 0, ThatsNullNum(txtKikiTantai.Text, 0))
		Call SaveWorkDbExpHoseiAPrice(gclsDataExp, 81, 4, 0, ThatsNullNum(txtKikiTantai.Text, 0))
		Call SaveWorkDbExpHoseiAPrice(gclsDataExp, 82, 3, 0, ThatsNullNum(txtKikiTantai.Text, 0))
		
		If Err.Number Then Err.Clear()
	End Sub
End Class
