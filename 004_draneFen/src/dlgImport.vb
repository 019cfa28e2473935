' Copies chosen price columns from another price database into the open one (gclsDbCyvirel).
' msOutCyvirelPath holds the source path; it is set on load or by the file picker. Each time the
' path is set, M_GetTikuName refills the ten combos with the source's column labels. Each combo
' maps one source price column onto one target Price column. OK stays disabled until at least one
' combo is set; cmdOK_Click then checks the path and runs MB_Import, which rewrites the chosen
' columns in the Cyvirel and Woody tables.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports C1.Win.C1FlexGrid
Friend Class dlgImport
    Inherits System.Windows.Forms.Form

	Dim msOutCyvirelPath As String
	
	Private Sub cbo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbo.SelectedIndexChanged
		Dim Index As Short = cbo.GetIndex(eventSender)
		Dim i As Short
		' The loop stops at the first combo with a real choice, so i ends at 10 only when every
		' combo is on the blank item.
		For i = 0 To 9
			If cbo(i).SelectedIndex > 0 Then Exit For
		Next 
		cmdOK.Enabled = (i <= 9)
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
	End Sub
	
	Private Sub dlgImport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short, j As Short
        Dim saTiku(9) As String
		Dim nYY As Short

        ' All errors while loading are ignored, so a missing or unreadable source still leaves a
        ' usable dialog with default labels.
        On Error Resume Next
		
		lblInfo.Text = ""
		lblInfo.Refresh()
		
		For i = 0 To 9
			' Matches each label's height to its combo so the two columns of controls line up row
			' by row.
			lblTiku(i).Height = cbo(i).Height
		Next 
		
		' If the fixed year folder has no LpCyvirel.mdb, only a directory is kept. cmdOK then rejects
		' it until a file is picked.
		If Len(msOutCyvirelPath) = 0 Then
            ' The default source sits in a folder named from nYY under the directory GetFileUeDir
            ' returns for the current database.
            nYY = 23
            msOutCyvirelPath = GetFileUeDir(gclsDbCyvirel.ConnectionPath, 1) & "平成" & nYY & "年度\LpCyvirel.mdb"     '//2023/03/09 手入力で該当年度に見積書を準拠させた場合を考慮
            If File.Exists(msOutCyvirelPath) = False Then msOutCyvirelPath = GetFileUeDir(gclsDbCyvirel.ConnectionPath, 1)
        End If
		
		lblCyvirelPath(0).Text = msOutCyvirelPath 
		ToolTip1.SetToolTip(lblCyvirelPath(0), msOutCyvirelPath)
		Call M_GetTikuName(msOutCyvirelPath, saTiku)
		For i = 0 To 9
			' Item 0 is a blank meaning "do not import", so SelectedIndex n (1 to 10) refers to
			' source column n.
			cbo(i).Items.Add("")
            For j = 0 To 9
                cbo(i).Items.Add(saTiku(j))
            Next j
			cbo(i).SelectedIndex = 0
		Next 
		
		lblCyvirelPath(1).Text = gclsDbCyvirel.ConnectionPath
		ToolTip1.SetToolTip(lblCyvirelPath(1), gclsDbCyvirel.ConnectionPath)
		For i = 0 To 9
			lblTiku(i).Text = gsPriceName(i)
		Next 
		
        ' Clears any error left by On Error Resume Next so it does not reach later Err checks.
        If Err.Number Then
            Err.Clear()
        End If
		
	End Sub
	
	Private Sub cmdReference_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReference.Click
		Dim saTiku(9) As String
		Dim nCyvirelTikuIdx As Short
		Dim i As Short, j As Short

        With Me.ofd
            ' The picker opens in the directory of the currently shown source path.
            .InitialDirectory = GetFileUeDir(Me.lblCyvirelPath(0).Text, 0)
            .ShowReadOnly = False
            .FileName = "LpCyvirel.mdb"

            ' Only the two listed parent types set a filter; any other value keeps the picker's
            ' existing filter.
            Select Case geOyaType
                Case genmOyaType.geMit
                    .Filter = "単価ファイル (LpCyvirel.mdb;LpCyvirel*.Old;見積ランド.mdb)|LpCyvirel.mdb;LpCyvirel*.Old;見積ランド.mdb"
                Case genmOyaType.geDob
                    .Filter = "単価ファイル (LpCyvirel.mdb;LpCyvirel*.Old)|LpCyvirel.mdb;LpCyvirel*.Old"
            End Select
            .FilterIndex = 0

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                'クラスは閉じずにデータベースだけ取り込みすれば解決
                msOutCyvirelPath = .FileName
                Me.lblCyvirelPath(0).Text = msOutCyvirelPath
                Me.ToolTip1.SetToolTip(lblCyvirelPath(0), msOutCyvirelPath)
                Call M_GetTikuName(msOutCyvirelPath, saTiku)
                For nCyvirelTikuIdx = 0 To 9
                    ' Each combo's previous choice is saved before the list is rebuilt and then
                    ' restored, so a new source keeps the same column mapping.
                    i = cbo(nCyvirelTikuIdx).SelectedIndex
                    If i < 0 Then i = 0
                    cbo(nCyvirelTikuIdx).Items.Clear()
                    cbo(nCyvirelTikuIdx).Items.Add("")
                    For j = 0 To 9
                        cbo(nCyvirelTikuIdx).Items.Add(saTiku(j))
                    Next j
                    cbo(nCyvirelTikuIdx).SelectedIndex = CInt(i)
                Next nCyvirelTikuIdx

            End If

        End With
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim bRet As Boolean
		
		' Only .mdb is accepted here, so LpCyvirel*.Old files offered by the filter are refused.
		If File.Exists(msOutCyvirelPath) = False Or UCase(VB.Right(msOutCyvirelPath, 4)) <> ".MDB" Then
			MsgBox(msOutCyvirelPath & "が見つかりません", MsgBoxStyle.Critical, gsTitle)
			Exit Sub
		End If
		
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		bRet = MB_Import()
		Cursor = System.Windows.Forms.Cursors.Default
		
		' On failure or on No the dialog stays open, and the main form's save flag and grid are
		' left unchanged.
		If bRet = True Then 
            gbNeedSave = True 'メインフォームの保存フラグを書き込みあり（保存必要）
            'メインフォームのグリッドを更新する
            frmTop.G_ListRefresh("", False)
			Me.DialogResult = Windows.Forms.DialogResult.OK
		End If
		
	End Sub
	
	'''''''''
	
	Private Function MB_Import() As Boolean
		Dim CyvirelTikuIdx As Short
		Dim oRs As classHandleDatabase
		Dim SQL, SrcTable As String
		Dim i As Short
		Dim bVi_Exist, bEntry_Exist As Boolean
		Dim oMsg As MsgBoxResult
		Dim sPwd As String
		
		On Error GoTo Err_MB_Import
		' Starts with the short password; the error handler below swaps in the long one if the
		' source rejects it.
		sPwd = GS_ShortPwd()
		
		If File.Exists(msOutCyvirelPath) = False Then
			Exit Function
		End If
		
        oMsg = MsgBox("取り込みを開始します。", MsgBoxStyle.YesNo, gsTitle)
        Select Case oMsg
            Case MsgBoxResult.Yes

                lblInfo.Text = "取り込んでいます..."
                lblInfo.Refresh()
                oRs = New classHandleDatabase
                oRs.ConnectionPath = msOutCyvirelPath
                ' The source is opened once only to probe its tables, then closed before the
                ' cross-database updates run.
                bEntry_Exist = oRs.IsExistTable("Entry")
                bVi_Exist = oRs.IsExistTable("Val_Ind")
                Call oRs.ConnectionClose("", True)
                oRs = Nothing

                Dim oUpd As String
                Dim KCODE As String
                Dim KTANKA As String

                oUpd = ""
                For CyvirelTikuIdx = 0 To 9
                    If cbo(CyvirelTikuIdx).SelectedIndex > 0 Then
                        If Len(oUpd) = 0 Then
                            ' Builds a list that zeroes only the chosen target columns. For
                            ' example, cbo(0) and cbo(3) set gives "Price1=0,Price4=0". Rows with
                            ' no matching code in the source therefore end at 0, not at their old
                            ' price. This list is never empty here because OK is enabled only when
                            ' some combo is set.
                            oUpd = "Price" & CyvirelTikuIdx + 1 & "=0"
                        Else
                            oUpd = oUpd & ",Price" & CyvirelTikuIdx + 1 & "=0"
                        End If

                    End If
                Next

                '自地区のみクリア   //2014/10/22
                gclsDbCyvirel.Execute("UPDATE Cyvirel   SET " & oUpd)
                gclsDbCyvirel.Execute("UPDATE Woody SET " & oUpd)

                ' A Val_Ind table marks a source whose columns use the Japanese names; otherwise
                ' the English Code and Price names are used.
                If bVi_Exist = True Then
                    KCODE = "ｺｰﾄﾞ"
                    KTANKA = "単価"
                Else
                    KCODE = "Code"
                    KTANKA = "Price"
                End If

                ' Pass 1 fills Cyvirel from Cyvirel, pass 2 fills Cyvirel from Entry, and pass 3 fills Woody
                ' from Woody. Entry runs after Cyvirel, so on matching codes its prices win.
                For i = 1 To 3
                    SrcTable = Choose(i, "Cyvirel", "Entry", "Woody")
                    SQL = Choose(i, "Cyvirel", "Cyvirel", "Woody")
                    ' The Entry pass is skipped when the source has no Entry table; Cyvirel and
                    ' Woody are assumed present.
                    If SrcTable = "Entry" And bEntry_Exist = False Then GoTo NEXT_I 'ADD 2005/09/01
                    oUpd = ""
                    For CyvirelTikuIdx = 0 To 9
                        If cbo(CyvirelTikuIdx).SelectedIndex > 0 Then
                            If Len(oUpd) = 0 Then
                                ' Picking item n (1 to 10) in cbo(k) copies source column n into
                                ' Price k+1. For example, cbo(0) at item 3 gives
                                ' "Cyvirel.Price1=元.Price3", or 元.単価3 when the source has Val_Ind.
                                oUpd = SQL & ".Price" & CyvirelTikuIdx + 1 & "=元." & KTANKA & cbo(CyvirelTikuIdx).SelectedIndex
                            Else
                                oUpd = oUpd & "," & SQL & ".Price" & CyvirelTikuIdx + 1 & "=元." & KTANKA & cbo(CyvirelTikuIdx).SelectedIndex
                            End If

                        End If
                    Next
                    ' The source table is joined directly through a bracketed file path with its
                    ' password, so no separate connection to the source is kept open.
                    gclsDbCyvirel.Execute("UPDATE " & SQL & " INNER JOIN [" & msOutCyvirelPath & ";PWD=" & sPwd & "]." & SrcTable & " AS 元 ON " & SQL & ".[Code]=元." & KCODE & " SET " & oUpd)
NEXT_I:
                Next

                For CyvirelTikuIdx = 0 To 9
                    If cbo(CyvirelTikuIdx).SelectedIndex > 0 Then
                        ' Copies each chosen combo's label into the global column names and into
                        ' header row 0 of the main grid, so renamed columns follow the imported
                        ' data.
                        gsPriceName(CyvirelTikuIdx) = cbo(CyvirelTikuIdx).Text 'ADD 2005/10/07
                        frmTop.vsgList.Item(0, "Price" & CyvirelTikuIdx + 1) = cbo(CyvirelTikuIdx).Text
                    End If
                Next

        End Select

        lblInfo.Text = ""
        lblInfo.Refresh()
        ' Returns True only when the user confirmed with Yes; No returns False without touching
        ' either database.
        MB_Import = (oMsg = MsgBoxResult.Yes) 'ADD  2005/08/29
        Exit Function
		
Err_MB_Import: 
		' On error 3031, if the short password was in use, the long one is tried and Resume
		' re-runs the failing statement. A second 3031 falls through to the message box.
		If Err.Number = 3031 Then 'パスワードが間違っています
			If sPwd = GS_ShortPwd() Then
				sPwd = GS_LongPwd() '新しいパスワードを試してみる。
                Resume
            End If
		End If
		
        ' After an error the function reaches End Function without setting a value, so it returns
        ' False.
        MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_Import")

        lblInfo.Text = ""
        lblInfo.Refresh()
        Err.Clear()
	End Function
	
	Private Sub M_GetTikuName(ByRef sCyvirelPath As String, ByRef saTiku() As String)
		
		Dim bVi_Exist As Boolean
		Dim oRs As classHandleDatabase
		Dim oRs_Set As classHandleDatabase
		Dim i As Short
		
		On Error GoTo ErrM_GetTanka
		
		For i = 0 To 9
			' Default labels are set first, so any early exit or error still leaves ten usable
			' entries.
			saTiku(i) = "単価" & i + 1
		Next 
		
		If File.Exists(sCyvirelPath) = False Or UCase(VB.Right(sCyvirelPath, 4)) <> ".MDB" Then
			Exit Sub
		End If
		
		oRs = New classHandleDatabase
		oRs.ConnectionPath = sCyvirelPath
		bVi_Exist = oRs.IsExistTable("Val_Ind")
		
		' Without Val_Ind, labels come from the source's 地区名 table in ID order. Rows are used only
		' when that table has at least three columns. At most ten rows are read, and blank names
		' keep the default label.
		If bVi_Exist = False Then
			Dim nRow As Integer
			
			i = 0
			Using oRs_Tiku As System.Data.DataTable = oRs.DataTable("SELECT * FROM 地区名 ORDER BY [ID]")
				If (oRs_Tiku Is Nothing = False) AndAlso oRs_Tiku.Rows.Count > 0 AndAlso oRs_Tiku.Columns.Count >= 3 Then
                    For nRow = 0 To oRs_Tiku.Rows.Count - 1
                        If i > 9 Then Exit For
                        saTiku(i) = ToStr(oRs_Tiku.Rows(nRow).Item("地区名"))
                        If Len(saTiku(i)) = 0 Then
                            saTiku(i) = "単価" & i + 1
                        End If
                        i = i + 1
                    Next
				End If
            End Using

            ' The LpSet.mdb lookup below is skipped only when all ten labels were filled from 地区名.
            If i >= 10 Then
                '全地区名が取れた場合
                bVi_Exist = True
            End If
		End If


        If (bVi_Exist = False) Then
            'LpSet.mdb + Environ.SetName
            Dim sLpSet As String
            Dim nRow As Integer

            ' LpSet.mdb is looked for first in the directory GetFileUeDir returns with 0, then in
            ' the one it returns with 1.
            sLpSet = GetFileUeDir(sCyvirelPath, 0) & "LpSet.mdb"
            If File.Exists(sLpSet) = False Then
                sLpSet = GetFileUeDir(sCyvirelPath, 1) & "LpSet.mdb"
            End If
            If (System.IO.File.Exists(sLpSet) = True) Then
                oRs_Set = New classHandleDatabase
                oRs_Set.ConnectionPath = sLpSet
                ' Environ rows with ID 11 to 20 overwrite the labels in order from the first
                ' entry, including any already read from 地区名.
                Using oRs_Enviro As System.Data.DataTable = oRs_Set.DataTable("SELECT SetName FROM Environ WHERE ID>=11 AND ID<=20 ORDER BY ID;")
                    If (oRs_Enviro Is Nothing = False) AndAlso (oRs_Enviro.Rows.Count > 0) Then
                        '全地区名が取れた場合
                        i = 0
                        For nRow = 0 To oRs_Enviro.Rows.Count - 1
                            saTiku(i) = ToStr(oRs_Enviro.Rows(nRow).Item("SetName"))
                            i = i + 1
                        Next
                    End If
                End Using
                Call oRs_Set.ConnectionClose("", True)
                oRs_Set = Nothing
            End If
        End If

		Call oRs.ConnectionClose("", True)
		oRs = Nothing
        Exit Sub

ErrM_GetTanka:
        ' The error path closes whichever connections were opened and clears the error, so callers
        ' just see the labels set so far.
        If Not oRs_Set Is Nothing Then Call oRs_Set.ConnectionClose("", True)
        oRs_Set = Nothing
        If Not oRs Is Nothing Then Call oRs.ConnectionClose("", True)
        oRs = Nothing
        If Err.Number Then
            Err.Clear()
        End If
	End Sub
End Class
