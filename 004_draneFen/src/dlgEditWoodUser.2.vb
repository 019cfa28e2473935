' Edits the user-defined wood property names and classification titles and labels kept in the
' Environ table, rows with IDs 100100 to 101109. GB_UserSetting shows the form modally. Load reads
' the rows in ID order into msTokusei, msBunruiTitle and msBunrui, then fills text boxes on panels
' fra0 to fra5 by matching name prefixes and numeric suffixes. OK deletes the whole ID range and
' writes it again from the text boxes, using GetObjectTExt to find each box by name. Errors are
' suppressed throughout and are shown only when gbStaffMode is set.
Option Strict Off
Option Explicit On
Partial Friend Class dlgEditWoodUser
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Boxes 18 to 21 are group 2 of the usage names, which OK saves as IDs 100901 to 100904, and
	''' txtBunruiTitle2 is saved as ID 100603.
	''' </summary>
	Private WithEvents txtBunrui21 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui20 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui19 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui18 As System.Windows.Forms.TextBox
	Private WithEvents txtBunruiTitle2 As System.Windows.Forms.TextBox
	Private WithEvents _lblBunrui_26 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_25 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_24 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_23 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_22 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_21 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_20 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_19 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_18 As System.Windows.Forms.Label
	Private WithEvents _lblBunruiTitle_2 As System.Windows.Forms.Label
	Private WithEvents TabPage5 As System.Windows.Forms.TabPage
	Private WithEvents TabPage6 As System.Windows.Forms.TabPage
	Private WithEvents fra5 As System.Windows.Forms.Panel
	''' <summary>
	''' Panel fra5 holds usage names 36 to 44 (group 4, IDs 101101 to 101109) and txtBunruiTitle4
	''' (ID 100605).
	''' </summary>
	Private WithEvents txtBunrui44 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui43 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui42 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui41 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui40 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui39 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui38 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui37 As System.Windows.Forms.TextBox
	Private WithEvents txtBunrui36 As System.Windows.Forms.TextBox
	Private WithEvents txtBunruiTitle4 As System.Windows.Forms.TextBox
	Private WithEvents _lblBunrui_44 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_43 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_42 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_41 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_40 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_39 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_38 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_37 As System.Windows.Forms.Label
	Private WithEvents _lblBunrui_36 As System.Windows.Forms.Label
	Private WithEvents _lblBunruiTitle_4 As System.Windows.Forms.Label
	
	
	''' <summary>
	''' Blocks in ShowDialog until a button or close sets mbResult, then returns it: True only after
	''' OK has run.
	''' </summary>
	Public Function GB_UserSetting() As Boolean
		
		On Error Resume Next
		
		ShowDialog()
		
		GB_UserSetting = mbResult
		
		Close()
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
		
	End Function
	
	Private Sub dlgEditWoodUser_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'== 設定の読み込み =============================================================================
		On Error Resume Next
		
		Dim sSql As String
		Dim nIdx As Short
		Dim nIdx2 As Integer
		Dim nTarget As Integer
		
		'--- 上位特性 -----------------------------------------------------------------------------------
		sSql = "SELECT SetName FROM Environ " & "WHERE [ID] BETWEEN 100100 AND 101109 " & "ORDER BY [ID];"
		
		Using oRs As DataTable = mdlMain.gclsDbSet.DataTable(sSql)
			If (Not oRs Is Nothing) Then
				' Fewer than 15 rows leaves every array unchanged. Rows sorted by ID fall into 5
				' property names, then 5 titles, then up to 45 usage names, matching the IDs that
				' cmdOK_Click writes. Missing usage rows become empty strings.
				If oRs.Rows.Count >= 15 Then
					'上位特性
					For nIdx = 0 To 4
						msTokusei(nIdx) = CStr(oRs.Rows(nIdx).Item("SetName"))
					Next 
					'分類（タイトル）
					For nIdx = 0 To 4
						msBunruiTitle(nIdx) = CStr(oRs.Rows(nIdx + 5).Item("SetName"))
					Next 
					'分類（用途）
					For nIdx = 0 To 44
						If nIdx + 10 < oRs.Rows.Count Then
							msBunrui(nIdx) = CStr(oRs.Rows(nIdx + 10).Item("SetName"))
						Else
							msBunrui(nIdx) = ""
						End If
					Next 
				End If
			End If
		End Using
		
		'--- 各タブに表示 ------------------------------------------------------------------------------
		
		For nIdx = 1 To 6
			
			Dim oFra As Object
			oFra = Choose(nIdx, fra0, fra1, fra2, fra3, fra4, fra5)
			
			For	Each ctl As Object In oFra.controls
				
				' The prefixes are tried in this order so that a box such as txtBunruiTitle2
				' matches as a title before the shorter prefix txtBunrui is tested. Exit For stops
				' at the first match.
				For nIdx2 = 1 To 3
					
					Dim sObj As String
					sObj = Choose(nIdx2, "txtTokusei", "txtBunruiTitle", "txtBunrui")
					
					If ctl.name.ToString.Length > sObj.Length Then
						
						If ctl.name.ToString.Substring(0, sObj.Length) = sObj Then
							
							' The text after the prefix, with underscores removed, is passed to
							' mdlProc.ThatsNullNum to give the array index. For example,
							' txtBunrui21 yields 21 and shows msBunrui(21).
							nTarget = mdlProc.ThatsNullNum(Replace(ctl.name.ToString.Substring(Len(sObj)), "_", ""))
							
							Console.WriteLine(ctl.name.ToString & vbTab & sObj & vbTab & nTarget)
							
							Select Case nIdx2
								Case 1
									ctl.text = msTokusei(nTarget)
								Case 2
									ctl.text = msBunruiTitle(nTarget)
								Case 3
									ctl.text = msBunrui(nTarget)
							End Select
							
							Exit For
						End If
					End If
					
				Next 
				
			Next ctl
			
		Next 
		
		If Err.Number <> 0 Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
			End If
			Err.Clear()
		End If
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		'== Click : OKボタン ==================================================================
		
		On Error Resume Next
		
		Dim ors As System.Data.DataRow
		Dim nIdx, nIdx2 As Short
		
		' The whole range is cleared first, so every row is rebuilt from the current text boxes
		' rather than updated in place.
		gclsDbSet.Execute("DELETE FROM Environ WHERE [ID] BETWEEN 100100 AND 101109;")
		
		'上位特性
		For nIdx = 0 To 4
			ors = gclsDbSet.AddNew("Environ")
			' Property names get IDs 100100, 100200 and so on up to 100500.
			ors("ID") = 100000 + ((nIdx + 1) * 100)
			ors("SetName") = GetObjectTExt("txtTokusei", nIdx)
			gclsDbSet.AddUpdate()
		Next 
		
		'分類(タイトル)
		For nIdx = 0 To 4
			ors = gclsDbSet.AddNew("Environ")
			' Titles get IDs 100601 to 100605.
			ors("ID") = 100600 + (nIdx + 1)
			ors("SetName") = GetObjectTExt("txtBunruiTitle", nIdx)
			gclsDbSet.AddUpdate()
		Next 
		
		'分類(用途)
		For nIdx = 0 To 4
			For nIdx2 = 0 To 8
				ors = gclsDbSet.AddNew("Environ")
				' Group nIdx uses the hundreds block nIdx+7 and item nIdx2+1. For example, nIdx=2
				' and nIdx2=3 give ID 100904 and read txtBunrui21. The 45 boxes, 0 to 44, map to
				' IDs 100701 to 101109.
				ors("ID") = 100000 + ((nIdx + 7) * 100) + (nIdx2 + 1)
				ors("SetName") = Me.GetObjectTExt("txtBunrui", (nIdx * 9) + nIdx2)
				gclsDbSet.AddUpdate()
			Next 
		Next 
		
		mbResult = True
		DialogResult = System.Windows.Forms.DialogResult.OK
		
		If Err.Number <> 0 Then
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdOK_Click")
			End If
			Err.Clear()
		End If
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		On Error Resume Next
		
		mbResult = False
		DialogResult = System.Windows.Forms.DialogResult.Cancel
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub dlgEditWoodUser_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		'== Unload : 閉じる =============================================================================
		
		On Error Resume Next
		
		' A close from the title bar counts as a cancel, so GB_UserSetting returns False.
		If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
			mbResult = False
		End If
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub txtBunrui_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBunrui.Enter
		'== (GotFocus) =======================================================================
		
		Dim Index As Short = txtBunrui.GetIndex(eventSender)
		
		On Error Resume Next
		
		txtBunrui(Index).SelectionStart = 0
		txtBunrui(Index).SelectionLength = Len(txtBunrui(Index).Text)
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Searches all six panels for a control whose name equals sName followed by the index as text,
	''' for example "txtBunrui" and 21 give "txtBunrui21", and returns its text.
	''' </summary>
	Private Function GetObjectTExt(ByVal sName As String, ByVal lIndex As Integer) As String
		
		Dim nIdx As Integer
		Dim nIdx2 As Integer
		Dim sText As Object
		Dim oFra As Object
		
		sText = ""
		
		For nIdx = 1 To 6
			
			oFra = Choose(nIdx, fra0, fra1, fra2, fra3, fra4, fra5)
			
			For Each ctl As Object In oFra.controls
				
				For nIdx2 = 1 To 3
					
					If ctl.name.ToString = sName & ThatsNull(lIndex, "") Then
						sText = ctl.text
						Exit For
					End If
				Next 
				
				' Only non-empty text ends the search. A matching box that is empty lets the scan
				' go on, and the function returns "" if nothing non-empty is found.
				If sText.ToString.Length > 0 Then
					Exit For
				End If
				
			Next 
			
			If sText.ToString.Length > 0 Then
				Exit For
			End If
			
		Next 
		
		GetObjectTExt = CStr(sText)
		
	End Function
	
End Class
