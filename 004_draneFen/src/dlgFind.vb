' Searches several code tables for up to two terms and lists the hits in a FlexGrid tree so the
' user can jump to one. The Find button picks the kinds to search from geOyaType and
' gbExistCyvirelBase. For each kind it gets one SQL string from GetFindSql and passes it to
' M_FindWood, M_FindCyvirel or M_FindCyvirelBase. Each of these appends level-1 header rows and
' result rows, and M_RowColor colours the result rows. After each kind the caller inserts a
' level-0 row holding the kind value above that kind's rows, and the double-click handler reads it
' back to route a jump to frmTop. The mbStop flag is shared by the Stop button, form closing and
' the fill loops, which read it only when they yield to the message loop.
Imports C1.Win.C1FlexGrid
Imports Microsoft.VisualBasic.Compatibility

Friend Class dlgFind
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Set to True by the Stop button or a user close, and set back to False only at the start of
	''' each search. The fill loops read it every 100 rows, right after DoEvents has let those
	''' handlers run.
	''' </summary>
	Dim mbStop As Boolean			'ストップボタンを押された。

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' The Cancel button is hidden while a search runs, so this closes only an idle dialog.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next        'エラートラップ
		Me.Close()                  'ダイアログを消す
        If Err.Number <> 0 Then Err.Clear()
	End Sub


	'***************************************************************************************************
	'*  基本マスター検索
	'*
	'*  IN      sFindSQL    抽出して頂きたい検索SQL文
	'*
	'*  機能
	'*
	'*  備考
	'***************************************************************************************************
	Private Sub M_FindWood(ByVal sFindSQL As String)

        On Error Resume Next        'エラートラップ
        On Error GoTo ErrExit

		' k counts result rows for the yield and scroll timing, and m is the index of the last
		' grid row. lCodeOld starts at 0, so the first row with a non-zero prefix opens a header.
		Dim lCodeNew As Integer, lCodeOld As Integer, lMinID As Integer, lMaxID As Integer, i As Integer, k As Integer, m As Integer
        Dim cr As CellRange
        Dim ufont As Font
		Dim vKen() As String
		
        '県名用配列初期化
        lMinID = CInt(gclsDbCyvirel.ExecuteScalarNum("SELECT MIN(ID) AS MINID FROM Woody_Index;"))
        lMaxID = CInt(gclsDbCyvirel.ExecuteScalarNum("SELECT MAX(ID) AS MAXID FROM Woody_Index;"))
        '県名格納用配列の宣言
        ReDim vKen(lMaxID)

        '県名を配列にセットする
        Using mrw As System.Data.DataTable = gclsDbCyvirel.DataTable("SELECT * FROM Woody_Index")
            If Not mrw Is Nothing Then
                If mrw.Rows.Count > 0 Then
                    For i = 0 To mrw.Rows.Count - 1
                        ' Each ID slot gets that row's BigIndex; IDs missing from the table leave
                        ' their slot unset.
                        vKen(mrw.Rows(i).Item("ID")) = ToStr(mrw.Rows(i).Item("BigIndex"))
                    Next
                End If
            End If
        End Using

        ' Starting at the last existing row makes the new rows follow any results an earlier kind
        ' has already added.
        m = vsg.Rows.Count - 1                          'FlexGridのKaisuu 16/06/23
		
		' One bold font is created per call and shared by every header row this call adds.
		ufont = New Font(vsg.Styles.Normal.Font.Name, vsg.Styles.Normal.Font.Size, FontStyle.Bold)
        vsg.BeginUpdate()
		
        Using mrw As System.Data.DataTable = gclsDbCyvirel.DataTable(sFindSQL)
            If Not mrw Is Nothing Then
                If mrw.Rows.Count > 0 Then
                    For i = 0 To mrw.Rows.Count - 1
                        ' k is 0 on the first row, so the grid is repainted and the stop flag is
                        ' checked before anything is added, and again every 100 rows. Calling
                        ' EndUpdate before DoEvents lets the rows added so far appear on screen.
                        If k Mod 100 = 0 Then
                            vsg.EndUpdate()
                            System.Windows.Forms.Application.DoEvents()
                            vsg.BeginUpdate()
                            If mbStop = True Then Exit For
                        End If
                        ' Every 30 rows the view scrolls so the last added row is at the top, and
                        ' the user can watch progress.
                        If k Mod 30 = 0 Then
                            vsg.TopRow = m          'FlexGridのKaisuu 16/06/23
                        End If
                        ' The first four characters of Code, read as a number, are both the group
                        ' key and the Woody_Index ID for the header text. For Code "0012345678"
                        ' the key is 12 and the header shows vKen(12). GetFindSql orders Wood rows
                        ' by LEFT([Code],4) first, so each prefix forms one run and gets one
                        ' header.
                        lCodeNew = CInt(Strings.Left(mrw.Rows(i).Item("Code"), 4))
                        If lCodeOld <> lCodeNew Then
                            m = m + 1                               'FlexGridのKaisuu 16/06/23
                            vsg.Rows.Count = m + 1                  'FlexGridのKaisuu 16/06/23
                            vsg.Item(m, 0) = lCodeNew               'FlexGridのKaisuu 16/06/23
                            vsg.Item(m, 1) = mrw.Rows(i).Item("Code")             'FlexGridのKaisuu 16/06/23
                            cr = vsg.GetCellRange(m, 2, m, 4)        'FlexGridのKaisuu 16/06/23
                            cr.Data = vKen(lCodeNew)
                            cr.StyleNew.Font = ufont
                            ' Header rows are level-1 tree nodes; cmdFind_Click later inserts the
                            ' level-0 kind row above them.
                            vsg.Rows.Item(m).IsNode = True
                            vsg.Rows.Item(m).Node.Level = 1
                        End If
                        ' Each result row follows its header. Column 0 repeats the numeric prefix,
                        ' column 3 gets the filler text of the hidden column, and M_RowColor then
                        ' colours the row by code length.
                        m = m + 1                               'FlexGridのKaisuu 16/06/23
                        vsg.Rows.Count = m + 1                  'FlexGridのKaisuu 16/06/23
                            vsg.Item(m, 0) = lCodeNew               'FlexGridのKaisuu 16/06/23
                            vsg.Item(m, 1) = mrw.Rows(i).Item("Code")             'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 2) = ToStr(mrw.Rows(i).Item("cName"))      'FlexGridのKaisuu 16/06/23
                            vsg.Item(m, 3) = "@@@"                  'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 4) = ToStr(mrw.Rows(i).Item("cStand"))     'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 5) = ToStr(mrw.Rows(i).Item("cUnit"))      'FlexGridのKaisuu 16/06/23
                        M_RowColor(m)                           'FlexGridのKaisuu 16/06/23

                        lCodeOld = lCodeNew
                        k = k + 1
                    Next
                End If
            End If
        End Using
        Erase vKen
' ErrExit is reached both after normal completion and after an error, so drawing resumes in both
' cases.
ErrExit:
		vsg.EndUpdate()
        Err.Clear()
	End Sub

	'***************************************************************************************************
	'*  機械器具検索
	'*
	'*  IN      sFindSQL    抽出して頂きたい検索SQL文
	'*
	'*  機能
	'*
	'*  備考
	'***************************************************************************************************
	Private Sub M_FindCyvirel(ByVal sFindSQL As String)

        On Error Resume Next        'エラートラップ

        Dim cr As CellRange
        Dim myDr() As DataRow
        Dim drNew As DataRow
        Dim clsDiv(2) As String
        Dim mdt1 As System.Data.DataTable
        Dim mdt2 As System.Data.DataTable
        Dim mdt3 As System.Data.DataTable
        Dim ufont As Font
        ' m is the last grid row, n is a forward-only cursor into an index table, o is the index
        ' row of the previous header, and lRowSeq counts the rows placed. clsDiv holds the three
        ' carried group names.
        Dim m As Integer, n As Integer, o As Integer, p As Integer, lRowSeq As Integer, lIdx As Integer
        Dim IsFind As Boolean
        Dim sSql As String

        On Error GoTo ErrExit

        ' The index ranges, sorted by StrtCode, drive the code-to-group match. If there are no
        ' ranges nothing can be grouped, so the method returns before the grid is touched.
        Const cSqlIndex As String = "SELECT ID, StrtCode, EndCode FROM Cyvirel_Ind ORDER BY StrtCode;"
        mdt2 = gclsDbCyvirel.DataTable(cSqlIndex)
        If mdt2.Rows.Count <= 0 Then
            mdt2.Dispose()
            Exit Sub
        End If

        ' The same table sorted by ID supplies the Big, Mdl and Sml names for the headers, so the
        ' match pass and the header pass walk two orderings of one table.
        sSql = "SELECT ID, StrtCode, EndCode, BigIndex, MdlIndex, SmlIndex FROM Cyvirel_Ind ORDER BY ID;"
        mdt1 = gclsDbCyvirel.DataTable(sSql)
        ' Results are copied into an in-memory work table so each row can be tagged with its group
        ' ID and re-sorted by it; ID starts empty on every copied row. A value longer than a
        ' column's MaxLength fails on assignment and jumps to ErrExit.
        mdt3 = MakeWorkTableCyvirelWork()
        Using mrw As System.Data.DataTable = gclsDbCyvirel.DataTable(sFindSQL)
            If Not mrw Is Nothing Then
                If mrw.Rows.Count > 0 Then
                    For m = 0 To mrw.Rows.Count - 1
                        '機器作業データに登録
                        drNew = mdt3.NewRow
                        With drNew
                            .Item("Code") = mrw.Rows(m).Item("Code")
                            .Item("cName") = mrw.Rows(m).Item("cName")
                            .Item("cStand") = mrw.Rows(m).Item("cStand")
                            .Item("cUnit") = mrw.Rows(m).Item("cUnit")
                            mdt3.Rows.Add(drNew)
                        End With
                    Next
                End If
            End If
        End Using

        n = 0
        ' Rows are taken in Code order so the range scan for each code can resume at the range the
        ' previous code matched, not at the first range.
        myDr = mdt3.Select("", "Code")
        If (Not myDr Is Nothing) AndAlso (myDr.Length > 0) Then
            For p = 0 To myDr.Length - 1
                IsFind = False
                ' The scan stops at the first range holding the code (StrtCode <= Code < EndCode),
                ' or at the first range whose EndCode is above a code that is still below its
                ' StrtCode, which means the code falls in a gap. With ranges ID 1 "0003"-"0100"
                ' and ID 2 "0100"-"0200", code "0150" fails range 1, passes range 2 and gets ID 2.
                ' Code "0001" stops at range 1 with no match.
                For m = n To mdt2.Rows.Count - 1
                    If (mdt2.Rows(m).Item("StrtCode") <= myDr(p).Item("Code")) And _
                        (myDr(p).Item("Code") < mdt2.Rows(m).Item("EndCode")) Then
                        '検索対象ループNON→対象コードに該当するグループを発見
                        n = m
                        IsFind = True
                        Exit For                ' Forループを抜ける
                    Else
                        If myDr(p).Item("Code") < mdt2.Rows(m).Item("EndCode") Then
                            '対象より大きなグループを検索中 かつ 
                            'コードが該当グループ最後のコードより小さい
                            'このデータを飛ばす
                            Exit For            ' Forループを抜ける
                        End If
                    End If
                Next
                ' An unmatched code keeps an empty ID and is dropped by the [ID]>0 filter below,
                ' so only codes inside some range reach the grid.
                If IsFind = True Then
                    myDr(p).Item("ID") = mdt2.Rows(m).Item("ID")
                End If
            Next
        End If
        ' The ID pass starts again at the first Cyvirel_Ind row. o = -1 makes the first result row
        ' always open a group header.
        n = 0                                               '間をおかない二分探索なので初期化
        o = -1
        '検索終了

        m = vsg.Rows.Count - 1                              'FlexGridのKaisuu 16/06/23
        ufont = New Font(vsg.Styles.Normal.Font.Name, vsg.Styles.Normal.Font.Size, FontStyle.Bold)

        vsg.BeginUpdate()

        sSql = ""
        sSql = sSql & "SELECT LinkCyvirelWork.ID,    LinkCyvirelWork.Code,   LinkCyvirelWork.cName,     LinkCyvirelWork.cStand,"
        sSql = sSql & "       LinkCyvirelWork.cUnit, LinkCyvirelWork.Price1, LinkCyvirelWork.ChangeCode "
        sSql = sSql & "FROM LinkCyvirelWork "
        sSql = sSql & "WHERE LinkCyvirelWork.[ID] > 0 "
        sSql = sSql & "ORDER BY LinkCyvirelWork.[ID], LinkCyvirelWork.[Index], LinkCyvirelWork.Code;"
        ' Rows come grouped by ID, so each group is one contiguous run. Index is never filled in
        ' the work rows, so within a group the order is by Code.
        myDr = mdt3.Select("[ID]>0", "[ID], [Index], Code")
        If (Not myDr Is Nothing) AndAlso (myDr.Length > 0) Then
            For lIdx = 0 To myDr.Length - 1
                ' lRowSeq is 0 on the first row, so the first pass yields and checks mbStop before
                ' placing anything, and then every 100 rows.
                If lRowSeq Mod 100 = 0 Then
                    vsg.EndUpdate()
                    System.Windows.Forms.Application.DoEvents()
                    vsg.BeginUpdate()
                    If mbStop = True Then Exit For
                End If
                If lRowSeq Mod 30 = 0 Then
                    vsg.TopRow = m          'FlexGridのKaisuu 16/06/23
                End If

                ' This walks Cyvirel_Ind in ID order from n and carries forward the last non-empty
                ' Big/Mdl/Sml names, so a level left blank on a row inherits the name from an
                ' earlier ID. For example, ID 5 has Big "A" and ID 6 has only Mdl "B"; ID 6 then
                ' gets the header "A / B / " plus the last Sml seen.
                For p = n To mdt1.Rows.Count - 1
                    If Len(ToStr(mdt1.Rows(p).Item("BigIndex"))) <> 0 Then clsDiv(0) = mdt1.Rows(p).Item("BigIndex") '大分類
                    If Len(ToStr(mdt1.Rows(p).Item("MdlIndex"))) <> 0 Then clsDiv(1) = mdt1.Rows(p).Item("MdlIndex") '中分類
                    If Len(ToStr(mdt1.Rows(p).Item("SmlIndex"))) <> 0 Then clsDiv(2) = mdt1.Rows(p).Item("SmlIndex") '小分類
                    If myDr(lIdx).Item("ID") = mdt1.Rows(p).Item("ID") Then
                        n = p               '検索対象ループ処理数を減少、分類が一つ一つ変わると仮定
                        Exit For
                    End If
                Next

                ' A new header starts whenever this row's ID matched a different index row than
                ' the previous result row did. Column 0 holds the ID and column 1 the Code of the
                ' group's first row.
                If o <> n Then
                    m = m + 1                               'FlexGridのKaisuu 16/06/23
                    vsg.Rows.Count = m + 1                  'FlexGridのKaisuu 16/06/23
                    vsg.Item(m, 0) = myDr(lIdx).Item("ID")      'FlexGridのKaisuu 16/06/23
                    vsg.Item(m, 1) = myDr(lIdx).Item("Code")          'FlexGridのKaisuu 16/06/23
                    cr = vsg.GetCellRange(m, 2, m, 4)     'FlexGridのKaisuu 16/06/23
                    cr.Data = clsDiv(0) & " / " & clsDiv(1) & " / " & clsDiv(2)
                    cr.StyleNew.Font = ufont
                    ' cmdFind_Click clears this merge later and re-merges columns 2 to 5 of every
                    ' node row once all kinds are done.
                    vsg.MergedRanges.Add(cr)
                    vsg.Rows.Item(m).IsNode = True
                    vsg.Rows.Item(m).Node.Level = 1
                End If


                '順番の変更
                m = m + 1                               'FlexGridのKaisuu 16/06/23
                vsg.Rows.Count = m + 1                  'FlexGridのKaisuu 16/06/23
                vsg.Item(m, 0) = myDr(lIdx).Item("ID")          'FlexGridのKaisuu 16/06/23
                vsg.Item(m, 1) = myDr(lIdx).Item("Code")          'FlexGridのKaisuu 16/06/23
                vsg.Item(m, 2) = ToStr(myDr(lIdx).Item("cName"))      'FlexGridのKaisuu 16/06/23
                vsg.Item(m, 3) = "@@@"             'FlexGridのKaisuu 16/06/23
                vsg.Item(m, 4) = ToStr(myDr(lIdx).Item("cStand"))     'FlexGridのKaisuu 16/06/23
                vsg.Item(m, 5) = ToStr(myDr(lIdx).Item("cUnit"))      'FlexGridのKaisuu 16/06/23
                M_RowColor(m)                                'FlexGridのKaisuu 16/06/23

                ' Keeping n lets the next row test whether it still belongs to the same index row
                ' and so needs no header.
                o = n
                lRowSeq = lRowSeq + 1
            Next
        End If
' Reached on normal completion and on error. The three tables are disposed here; the search result
' table was already disposed by its Using block.
ErrExit:
        vsg.EndUpdate()
        If Not mdt3 Is Nothing Then
            mdt3.Dispose()
            mdt3 = Nothing
        End If
        If Not mdt2 Is Nothing Then
            mdt2.Dispose()
            mdt2 = Nothing
        End If
        If Not mdt1 Is Nothing Then
            mdt1.Dispose()
            mdt1 = Nothing
        End If

        Err.Clear()
    End Sub

	'***************************************************************************************************
	'*  色を設定する
	'*
	'*  IN      lRow        処理するVsgの行
	'*
	'*  機能
	'*
	'*  備考
	'***************************************************************************************************
	Private Sub M_RowColor(ByRef lRow As Integer)

        On Error Resume Next        'エラートラップ

		Dim cr As CellRange
		Dim cs As CellStyle = Nothing
		Dim lColor As Integer

		With vsg
			Select Case Len(.Item(lRow, 1))      'FlexGridのKaisuu 16/06/23
				Case 10
					lColor = 0                  '黒：コード10桁
				Case 11
                    If InStr(CStr(.Item(lRow, 4)), "⇒") <> 0 Then   'FlexGridのKaisuu 16/06/23
                        lColor = glColorArrow       ' ⇒部属
                    Else
                        lColor = glColorLand       '紫：コード11桁のみ
                    End If
				Case 12
					lColor = glColorUser
				Case 14
					lColor = glColorKen             '緑：障害なし
				Case Else
					lColor = glColorArrow           '灰
			End Select

			' A value of 0 creates no per-cell style, so 10-character codes keep the grid's normal
			' colour.
			If lColor <> 0 Then
                cr = .GetCellRange(lRow, 1, lRow, .Cols.Count - 1) 'FlexGridのKaisuu 16/06/23
				cr.StyleNew.ForeColor = System.Drawing.ColorTranslator.FromOle(lColor)
			End If

		End With

ErrExit:
		If Err.Number <> 0 Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_RowColor")
			Err.Clear()
		End If
        If Err.Number <> 0 Then Err.Clear()
        Exit Sub

	End Sub

	Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        On Error Resume Next        'エラートラップ

		Dim i, j, k As Integer
		Dim aKind() As genmKind
		Dim cr As CellRange
		Dim cs As CellStyle
        Dim sFindSQL As String

		aKind = Nothing : cs = Nothing
		' If both search boxes are empty nothing happens, and the previous results stay.
		If cbo0.Text = "" And cbo1.Text = "" Then Exit Sub
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		'画面初期化
		mbStop = False
		' Inputs are locked and Find and Cancel are swapped for Stop, so only the Stop button or
		' closing the window can interrupt the search.
		cbo0.Enabled = False
		cbo1.Enabled = False
		cboJoken.Enabled = False
		vsg.Enabled = False
		cmdFind.Visible = False
		cmdStop.Visible = True
		cmdCancel.Visible = False
		lblHelp.Text = "検索中です。しばらくお待ち下さい..."
		lblHelp.Refresh()
		' Dropping the row count to the fixed rows empties the grid of earlier results.
		vsg.Rows.Count = vsg.Rows.Fixed


		'検索対象を決定する
		Select Case geOyaType
			' geMit searches five kinds and geDob three, in the order their groups will appear.
			Case genmOyaType.geMit
				ReDim aKind(4)
				aKind(0) = genmKind.geKindCyvirel
				aKind(1) = genmKind.geKindMan
				aKind(2) = genmKind.geKindExt
				aKind(3) = genmKind.geKindWod
				aKind(4) = genmKind.geKindUsr
			Case genmOyaType.geDob
				ReDim aKind(2)
				aKind(0) = genmKind.geKindCyvirel
				aKind(1) = genmKind.geKindMan
				aKind(2) = genmKind.geKindUsr
		End Select
		' When gbExistCyvirelBase is set, the Ken kind is appended last, so its group comes after
		' the others.
		If gbExistCyvirelBase Then
			ReDim Preserve aKind(UBound(aKind) + 1)
			aKind(UBound(aKind)) = genmKind.geKindKen
		End If

		'検索処理
		vsg.AllowMerging = AllowMergingEnum.Custom
		vsg.MergedRanges.Clear()
		For i = 0 To UBound(aKind)
			lblHelp.Text = GS_SuperName(aKind(i)) & "を検索中..."
			lblHelp.Refresh()
			' j records where this kind's rows begin, so a kind that added rows can have its
			' level-0 row inserted exactly there.
			j = vsg.Rows.Count                   'FlexGridのKaisuu 16/06/23
            sFindSQL = GetFindSql(aKind(i))
			' Wood goes to M_FindWood, the four kinds that read the Cyvirel table share
			' M_FindCyvirel, and Ken goes to M_FindCyvirelBase.
			Select Case aKind(i)
				Case genmKind.geKindWod
                    M_FindWood(sFindSQL)
				Case genmKind.geKindCyvirel, genmKind.geKindMan, genmKind.geKindExt, genmKind.geKindUsr
                    M_FindCyvirel(sFindSQL)
                Case genmKind.geKindKen
                    M_FindCyvirelBase(sFindSQL)
            End Select

			' AddItem at j pushes this kind's rows down by one, so the level-0 row sits above
			' them. Columns 0 and 1 hold the kind value, which the double-click handler and the
			' cursor step below read back. A kind with no hits gets no row.
			If vsg.Rows.Count > j Then
                vsg.AddItem("", j)                                    'FlexGridのKaisuu 16/06/23
				vsg.Item(j, 0) = aKind(i)                            'FlexGridのKaisuu 16/06/23
				vsg.Item(j, 1) = aKind(i)                            'FlexGridのKaisuu 16/06/23
				cr = vsg.GetCellRange(j, 2, j, 4)        'FlexGridのKaisuu 16/06/23
				cr.Data = GS_SuperName(aKind(i))                                 'FlexGridのKaisuu 16/06/23
                cr.StyleNew.Font = New Font(cr.Style.Font.Name, cr.Style.Font.Size, FontStyle.Bold)
				vsg.Rows.Item(j).IsNode = True
				vsg.Rows.Item(j).Node.Level = 0
                Select Case aKind(i)
                    Case genmKind.geKindWod, genmKind.geKindWds
                        ' Wood kinds get image 2 from frmTop.ils and every other kind gets image
                        ' 1.
                        vsg.SetCellImage(j, 2, frmTop.ils.Images.Item(2))
                    Case Else
                        vsg.SetCellImage(j, 2, frmTop.ils.Images.Item(1))
                End Select
			End If
		Next
		' Every node row, level 0 or 1, is merged across columns 2 to 5 so its header text spans
		' the unit column too.
		vsg.MergedRanges.Clear()
		For i = 1 To vsg.Rows.Count - 1      'FlexGridのKaisuu 16/06/23
			If vsg.Rows.Item(i).IsNode = True Then
				cr = vsg.GetCellRange(i, 2, i, 5)            'FlexGridのKaisuu 16/06/23
				vsg.MergedRanges.Add(cr)
			End If
		Next
		' One pass moves the selection to the level-0 row whose kind matches geKind, unless the
		' search was stopped, and counts the non-node rows as the hit total.
		For i = 1 To vsg.Rows.Count - 1         'FlexGridのKaisuu 16/06/23
			If mbStop = False Then
				'カーソルを親分類に移動
				If vsg.Rows.Item(i).Node.Level = 0 Then      'FlexGridのKaisuu 16/06/23
                    If vsg.Item(i, 0) = ThatsNull(geKind, "") Then      'FlexGridのKaisuu 16/06/23
						vsg.Row = i                                  'FlexGridのKaisuu 16/06/23
						vsg.TopRow = i
					End If
				End If
			End If
			If vsg.Rows.Item(i).IsNode = False Then k = k + 1    'FlexGridのKaisuu 16/06/23
		Next

		'後処理
		If k <> 0 Then
			lblHelp.Text = "行をダブルクリックすると移動します (検索結果 " & k & " 件)"
		Else
			lblHelp.Text = "見つかりませんでした。"
		End If

		' The search terms go into the drop-down history only after the search has finished.
		M_SetCombo()

		cbo0.Enabled = True
		cbo1.Enabled = True
		cboJoken.Enabled = True
		vsg.Enabled = True
		cmdStop.Visible = False
		cmdFind.Visible = True
		cmdCancel.Visible = True
		Me.Cursor = System.Windows.Forms.Cursors.Default

ErrExit:
		' An error number left by the lines above is shown only in staff mode and then cleared.
		If Err.Number <> 0 Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdFind_Click")
			Err.Clear()
		End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

	'***************************************************************************************************
	'*  SQLを取得する
	'*
	'*  IN      eKind       SQLを取得する種類
	'*
	'*  機能
	'*
	'*  備考
	'***************************************************************************************************
	Private Function GetFindSql(ByVal eKind As genmKind) As String

        On Error Resume Next        'エラートラップ

		Dim sCyvirel0 As String
		Dim sCyvirel1 As String
		Dim sFindSelect As String = ""
		Dim sFindFrom As String
		Dim sFindWhere As String
		
		GetFindSql = ""
		sCyvirel0 = cbo0.Text
		sCyvirel1 = cbo1.Text
		' If both boxes are empty the result is an empty string.
		If sCyvirel0 = "" And sCyvirel1 = "" Then Exit Function
		' Doubling single quotes keeps a term such as it's inside its quoted literal.
		sCyvirel0 = Replace(sCyvirel0, "'", "''")
		sCyvirel1 = Replace(sCyvirel1, "'", "''")

		sFindSelect = "SELECT [Code],[cName],[cStand],[cUnit] "
		Select Case eKind
			Case genmKind.geKindWod
				sFindFrom = "FROM Woody "
			Case genmKind.geKindWds
				sFindFrom = "FROM WoodySub "
            Case genmKind.geKindKen
                sFindFrom = "FROM Cyvirel_Base "
            Case Else
				sFindFrom = "FROM Cyvirel "
		End Select

		' Staff mode starts from WHERE 1, which matches every row, so staff also see rows with "⇒"
		' in cStand and 14-character codes. Other users have those rows excluded, except that Ken
		' keeps 14-character codes.
		If gbStaffMode Then
			sFindWhere = "WHERE 1 "
		Else
			If eKind = genmKind.geKindKen Then
				sFindWhere = "WHERE (INSTR(IIF(ISNULL([cStand]),'',[cStand]),'⇒')=0)  "
			Else
				sFindWhere = "WHERE (INSTR(IIF(ISNULL([cStand]),'',[cStand]),'⇒')=0) AND LEN([Code])<>14 "
			End If
        End If
        '機械器具で特殊なデータは表示しない
        Select Case eKind
            ' The Cyvirel table is split by Code using string comparison. The user kind covers 985 <=
            ' Code < 990 (so "9851234567" is user and "990..." is not), labour is prefix 81, and
            ' extra is prefix 995. Equipment is everything else from "0003" up.
            Case genmKind.geKindCyvirel
                sFindWhere = sFindWhere & "AND ([Code]>='0003') AND (LEFT([Code],2)<>'81') AND (LEFT([Code],3)<>'995') AND NOT([Code]>='985' AND [Code]<'990') "
            Case genmKind.geKindMan
                sFindWhere = sFindWhere & "AND (LEFT([Code],2)='81') "
            Case genmKind.geKindExt
                sFindWhere = sFindWhere & "AND (LEFT([Code],3)='995') "
            Case genmKind.geKindUsr
                sFindWhere = sFindWhere & "AND ([Code]>='985') AND ([Code]<'990') "
        End Select

		Select Case eKind
			Case genmKind.geKindKen
				' Each term becomes INSTR tests that are true when the term occurs anywhere in
				' cName or cStand, and for Ken also in 県Code. INSTR gives 0 when there is no
				' match, and 0 counts as false.
				If Len(sCyvirel0) > 0 Then
					sCyvirel0 = "(INSTR([cName],'" & sCyvirel0 & "') OR INSTR([cStand],'" & sCyvirel0 & "') OR INSTR([県Code],'" & sCyvirel0 & "')) "
				End If
				If Len(sCyvirel1) > 0 Then
					sCyvirel1 = "(INSTR([cName],'" & sCyvirel1 & "') OR INSTR([cStand],'" & sCyvirel1 & "') OR INSTR([県Code],'" & sCyvirel1 & "')) "
				End If
			Case Else
				If Len(sCyvirel0) > 0 Then
					sCyvirel0 = "(INSTR([cName],'" & sCyvirel0 & "') OR INSTR([cStand],'" & sCyvirel0 & "')) "
				End If
				If Len(sCyvirel1) > 0 Then
					sCyvirel1 = "(INSTR([cName],'" & sCyvirel1 & "') OR INSTR([cStand],'" & sCyvirel1 & "')) "
				End If
		End Select

		' If only one box has text, its test is used alone; if both have text, cboJoken decides.
		' Terms "ab" and "cd" with OR give AND ((INSTR([cName],'ab') OR INSTR([cStand],'ab')) OR
		' (INSTR([cName],'cd') OR INSTR([cStand],'cd'))).
		If Len(sCyvirel0) = 0 Then
			sFindWhere = sFindWhere & "AND (" & sCyvirel1 & ") "
		ElseIf Len(sCyvirel1) = 0 Then
			sFindWhere = sFindWhere & "AND (" & sCyvirel0 & ") "
		Else
			' Any cboJoken text other than "AND" gives OR.
			If cboJoken.Text = "AND" Then
				sFindWhere = sFindWhere & "AND (" & sCyvirel0 & " AND " & sCyvirel1 & ") "
			Else
				sFindWhere = sFindWhere & "AND (" & sCyvirel0 & " OR " & sCyvirel1 & ") "
			End If
		End If

		Select Case eKind
			Case genmKind.geKindWod
				' Wood results are ordered by the four-character prefix first so M_FindWood sees
				' each group as one run. [HC] is used only for ordering.
				GetFindSql = sFindSelect & sFindFrom & sFindWhere & "ORDER BY LEFT([Code],4),[cName],[HC];"
			Case genmKind.geKindWds
                GetFindSql = sFindSelect & sFindFrom & sFindWhere & "ORDER BY LEFT([Code],7),[cName],[HC];"
            Case genmKind.geKindKen
                ' For the base table only the WHERE clause is returned. M_FindCyvirelBase builds its
                ' own SELECT and turns this WHERE into AND.
                GetFindSql = sFindWhere
			Case Else
				GetFindSql = sFindSelect & sFindFrom & sFindWhere & "ORDER BY Code;"
		End Select
ErrExit:
        If Err.Number <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GetFindSql")
            Err.Clear()
        End If
        If Err.Number <> 0 Then Err.Clear()

		Exit Function
	End Function

	'***************************************************************************************************
	'*  コンボボックスの内容を設定する
	'*
	'*  IN      なし
	'*
	'*  機能    指定された値がコンボの一番上に来るようにする
	'*
	'*  備考
	'***************************************************************************************************
	Private Sub M_SetCombo()

        On Error Resume Next        'エラートラップ

		Dim aCbo(1) As System.Windows.Forms.ComboBox
		Dim iP As Short, iQ As Short

		' Both boxes get the same history handling through one loop over an array of the two
		' controls.
		aCbo(0) = cbo0
		aCbo(1) = cbo1
		For iP = 0 To 1
			With aCbo(iP)
				' If the text is found, iQ stays within Items.Count and nothing is inserted. A new
				' entry goes to the top, and the list is trimmed to 20 items. An empty box adds none.
				For iQ = 0 To .Items.Count - 1
					If VB6.GetItemString(aCbo(iP), iQ) = aCbo(iP).Text Then Exit For
				Next
				If iQ >= .Items.Count And Len(aCbo(iP).Text) > 0 Then
					.Items.Insert(0, aCbo(iP).Text)
					If .Items.Count > 20 Then .Items.RemoveAt(.Items.Count - 1)
				End If
			End With
		Next

ErrExit:
		If Err.Number <> 0 Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_SetCombo")
			Err.Clear()
		End If
        If Err.Number <> 0 Then Err.Clear()

		Exit Sub
	End Sub

	Private Sub cmdStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStop.Click
        On Error Resume Next        'エラートラップ

		' Beep confirms the click; the Stop button is visible only while a search runs.
		Beep()
        ' The loops read this flag only at their 100-row yield points, so they stop within 100
        ' rows. Later kinds check it on their first row and stop at once. M_FindCyvirel still builds
        ' its work table before its first check.
        mbStop = True           'ストップフラグを立てる
        If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub dlgFind_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next        'エラートラップ

		' Column 0 holds an ID or kind key and column 1 the code, and both are shown only in staff
		' mode. Column 3 is a hidden filler of width 3 that every result row sets to "@@@".
		With vsg
            '列のタイトルなどを設定
            .Cols.Count = 6                 'FlexGridのKaisuu 16/06/23
            .Item(0, 0) = "ID"              'FlexGridのKaisuu 16/06/23
            .Item(0, 1) = "Code"                                         'FlexGridのKaisuu 16/06/23
            .Item(0, 2) = "名称"         'FlexGridのKaisuu 16/06/23
            .Item(0, 3) = ""                                             'FlexGridのKaisuu 16/06/23
            .Item(0, 4) = "規格"         'FlexGridのKaisuu 16/06/23
            .Item(0, 5) = "単位"         'FlexGridのKaisuu 16/06/23
            .Cols.Item(0).TextAlign = TextAlignEnum.RightCenter             'FlexGridのKaisuu 16/06/23
            .Cols.Item(1).TextAlign = TextAlignEnum.LeftCenter              'FlexGridのKaisuu 16/06/23
            .Cols.Item(2).TextAlign = TextAlignEnum.LeftCenter              'FlexGridのKaisuu 16/06/23
            .Cols.Item(3).TextAlign = TextAlignEnum.LeftCenter              'FlexGridのKaisuu 16/06/23
            .Cols.Item(4).TextAlign = TextAlignEnum.LeftCenter              'FlexGridのKaisuu 16/06/23
            .Cols.Item(5).TextAlign = TextAlignEnum.CenterCenter            'FlexGridのKaisuu 16/06/23
            .Cols.Item(0).Visible = gbStaffMode                             'FlexGridのKaisuu 16/06/23
            .Cols.Item(1).Visible = gbStaffMode                             'FlexGridのKaisuu 16/06/23
            .Cols.Item(3).Visible = False                                   'FlexGridのKaisuu 16/06/23
            .Cols.Item(0).Width = 53                        'FlexGridのKaisuu 16/06/23
            .Cols.Item(1).Width = 80                                     'FlexGridのKaisuu 16/06/23
            .Cols.Item(3).Width = 3                         'FlexGridのKaisuu 16/06/23
            .Cols.Item(5).Width = 33                                    'FlexGridのKaisuu 16/06/23
            .Cols.MinSize = 3                               'FlexGridのKaisuu 16/06/23

			Call SetGridAllColTextAlignFixed(vsg, TextAlignEnum.CenterTop)     'FlexGridのKaisuu 16/06/23
		End With

		' GetFindSql compares cboJoken.Text with "AND", so AND is the default way to combine two
		' terms.
		cboJoken.Items.Add("AND")
		cboJoken.Items.Add("OR")
		cboJoken.SelectedIndex = 0

        If Err.Number <> 0 Then Err.Clear()

	End Sub

	Private Sub dlgFind_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next        'エラートラップ

		' A user close raises the stop flag, so a fill loop still running leaves at its next yield
		' point.
		If eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
			mbStop = True
		End If

		If Err.Number <> 0 Then Err.Clear()

	End Sub

	Private Sub dlgFind_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error Resume Next        'エラートラップ
		Dim lWidth As Integer

        With Me
            lbl.SetBounds(8, 8, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            ' The two search boxes split the width left after the Find button and cboJoken, less
            ' 16. With a 600-wide client, an 80-wide button and a 60-wide cboJoken, each box is
            ' (600 - 80 - 60) / 2 - 16 = 214 wide.
            cbo0.SetBounds(8, lbl.Top + lbl.Height + 4, CInt((.ClientRectangle.Width - cmdFind.Width - cboJoken.Width) / 2 - 16), 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
            cboJoken.SetBounds(cbo0.Left + cbo0.Width + 4, cbo0.Top, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            cbo1.SetBounds(cboJoken.Left + cboJoken.Width + 4, cbo0.Top, cbo0.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
            cmdFind.SetBounds(cbo1.Left + cbo1.Width + 4, cbo1.Top - 4, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            ' Stop and Cancel sit in the same place as Find, and cmdFind_Click shows only one of
            ' the sets at a time.
            cmdStop.SetBounds(cmdFind.Left, cmdFind.Top, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            cmdCancel.SetBounds(cmdFind.Left, cmdFind.Top, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            lblHelp.SetBounds(8, .ClientRectangle.Height - (lblHelp.Height), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
            vsg.SetBounds(8, cmdFind.Top + cmdFind.Height + 8, .ClientRectangle.Width - 16, .ClientRectangle.Height - cmdFind.Top - cmdFind.Height - lblHelp.Height - 12)

            ' A width of -1 means the column uses the grid default, so the 33 set in Load is used
            ' instead of the displayed width.
            If vsg.Cols.Item(5).Width = -1 Then
                lWidth = vsg.ClientSize.Width - 33 - SystemInformation.VerticalScrollBarWidth
            Else
                If gbStaffMode Then
                    ' Columns 0 and 1 are visible only in staff mode, so their widths are
                    ' subtracted only then.
                    lWidth = vsg.ClientSize.Width - vsg.Cols.Item(0).WidthDisplay - vsg.Cols.Item(1).WidthDisplay - vsg.Cols.Item(5).WidthDisplay - SystemInformation.VerticalScrollBarWidth
                Else
                    lWidth = vsg.ClientSize.Width - vsg.Cols.Item(5).WidthDisplay - SystemInformation.VerticalScrollBarWidth  'FlexGridのKaisuu 16/06/23
                End If
            End If

            ' The name and cStand columns share what is left. For a 500-wide grid client, a
            ' 33-wide unit column and a 17-wide scrollbar, each gets (500 - 33 - 17) / 2 = 225. A
            ' remainder of zero or less falls back to 100.
            If lWidth > 0 Then
                lWidth = CInt(lWidth / 2)
            Else
                lWidth = 100
            End If

            vsg.Cols.Item(2).Width = lWidth                                 'FlexGridのKaisuu 16/06/23
            vsg.Cols.Item(4).Width = lWidth                                 'FlexGridのKaisuu 16/06/23
        End With

        If Err.Number <> 0 Then Err.Clear()
	End Sub

	Private Sub vsg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsg.DoubleClick
        On Error Resume Next        'エラートラップ
		Dim i, n As Integer, j, k As Integer
		Dim sCode As String
		Dim eKind As genmKind

		With vsg
            i = .MouseRow                       'FlexGridのKaisuu 16/06/23
            ' Only rows below the fixed row respond; a double-click on the titles or outside the
            ' rows does nothing.
            If i >= .Rows.Fixed And i <= .Rows.Count - 1 Then           'FlexGridのKaisuu 16/06/23
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                sCode = .Item(i, 1)                                      'FlexGridのKaisuu 16/06/23
                eKind = genmKind.geKindCyvirel
                ' Walks up to the nearest level-0 row, whose column 0 holds the kind value set by
                ' cmdFind_Click. geKindCyvirel stays in effect if no such row is found.
                For n = i To .Rows.Fixed Step -1               'FlexGridのKaisuu 16/06/23
                    If .Rows.Item(n).IsNode And .Rows.Item(n).Node.Level = 0 Then       'FlexGridのKaisuu 16/06/23
                        eKind = .Item(n, 0)                      'FlexGridのKaisuu 16/06/23
                        Exit For
                    End If
                Next

                Select Case eKind
                    Case genmKind.geKindKen
                        ' Ken rows store "県ID;種別ID" in column 0, so the value is split at the
                        ' semicolon: "12;3" gives 12 and 3, which are passed with the row's code.
                        ' A value without a semicolon does nothing.
                        n = InStr(CStr(.Item(i, 0)), ";")             'FlexGridのKaisuu 16/06/23
                        If n > 0 Then
                            j = Strings.Left(CStr(.Item(i, 0)), n - 1)    'FlexGridのKaisuu 16/06/23
                            k = Mid(CStr(.Item(i, 0)), n + 1)     'FlexGridのKaisuu 16/06/23
                            frmTop.G_FindCodeCyvirelBase(j, k, sCode)
                        End If
                    Case Else
                        ' Every other kind navigates by code and kind alone.
                        frmTop.G_FindCode(sCode, eKind)
                End Select

                Me.Cursor = System.Windows.Forms.Cursors.Default
            End If
        End With

ErrExit:
		If Err.Number <> 0 Then
			If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "vsg_DblClick")
			Err.Clear()
		End If
        If Err.Number <> 0 Then Err.Clear()

        Exit Sub

    End Sub

    '***************************************************************************************************
    '*  基本マスター検索
    '*
    '*  IN      sFindSQL    抽出して頂きたい検索SQL文
    '*
    '*  機能
    '*
    '*  備考
    '***************************************************************************************************
    Private Sub M_FindCyvirelBase(ByVal sFindSQL As String)

        On Error Resume Next        'エラートラップ

        Dim m As Integer, i As Integer
        Dim cr As CellRange
        Dim ufont As Font
        Dim sName As String
        Dim sNameNew(2) As String
        Dim sNameOld(2) As String
        On Error GoTo ErrExit
        m = vsg.Rows.Count - 1
        ufont = New Font(vsg.Styles.Normal.Font.Name, vsg.Styles.Normal.Font.Size, FontStyle.Bold)

        vsg.BeginUpdate()

        Dim sSQL As String

        sSQL = ""
        ' Joins each base row to its own index row on both 種別ID and 県ID, and joins again to the
        ' index row of the same 県ID whose 種別ID is 0, which supplies IND1. Each result therefore
        ' carries three name levels: IND1, IND2 and IND3.
        sSQL = sSQL & "SELECT Cyvirel_Base_Ind.県ID, Cyvirel_Base_Ind.種別ID, Ken.BigName AS IND1, Cyvirel_Base_Ind.BigName AS IND2, Cyvirel_Base_Ind.MdlName AS IND3, Cyvirel_Base.Code, Cyvirel_Base.cName, Cyvirel_Base.cStand, Cyvirel_Base.cUnit "
        sSQL = sSQL & "FROM (Cyvirel_Base INNER JOIN Cyvirel_Base_Ind ON (Cyvirel_Base_Ind.種別ID = Cyvirel_Base.種別ID) AND (Cyvirel_Base.県ID = Cyvirel_Base_Ind.県ID)) INNER JOIN Cyvirel_Base_Ind AS Ken ON Cyvirel_Base_Ind.県ID = Ken.県ID "
        ' The caller's WHERE becomes AND by replacing only its first WHERE, so "WHERE 1 " in staff
        ' mode becomes "AND 1 ".
        sSQL = sSQL & "Where KEN.種別ID = 0 " & Replace(sFindSQL, "WHERE", "AND", 1, 1)
        ' Ordering by 県ID and then 種別ID keeps the rows of one group together for the header test
        ' below.
        sSQL = sSQL & "ORDER BY Cyvirel_Base.県ID,Cyvirel_Base.種別ID,Cyvirel_Base.[Index]"

        Using mrw As System.Data.DataTable = gclsDbCyvirel.DataTable(sSQL)
            If Not mrw Is Nothing Then
                If mrw.Rows.Count > 0 Then

                    For i = 0 To mrw.Rows.Count - 1

                        ' The yield and stop check use the result row index i, so they run before
                        ' the first row and then every 100 rows.
                        If i Mod 100 = 0 Then
                            vsg.EndUpdate()
                            System.Windows.Forms.Application.DoEvents()
                            vsg.BeginUpdate()

                            If mbStop = True Then Exit For
                        End If

                        If i Mod 30 = 0 Then
                            vsg.TopRow = m          'FlexGridのKaisuu 16/06/23
                        End If

                        ' A header is added when IND1, IND2 or IND3 differs from the names of the
                        ' last header. Control skips to Forward and adds only the plain row when
                        ' all three match.
                        If sNameOld(0) <> ThatsNull(mrw.Rows(i).Item("IND1"), "") Then GoTo ContinueIsNode
                        If sNameOld(1) <> ThatsNull(mrw.Rows(i).Item("IND2"), "") Then GoTo ContinueIsNode
                        If sNameOld(2) = ThatsNull(mrw.Rows(i).Item("IND3"), "") Then GoTo Forward

ContinueIsNode:
                        m = m + 1                                               'FlexGridのKaisuu 16/06/23
                        vsg.Rows.Count = m + 1                                  'FlexGridのKaisuu 16/06/23
                        sName = ToStr(mrw.Rows(i).Item("IND1")) & " / " & ToStr(mrw.Rows(i).Item("IND2")) & " / "
                        ' When IND3 is empty the second-level name is repeated in its place: IND1
                        ' "A", IND2 "B" and an empty IND3 give "A / B / B".
                        If Len(ToStr(mrw.Rows(i).Item("IND3"))) = 0 Then
                            sName = sName & ToStr(mrw.Rows(i).Item("IND2"))
                        Else
                            sName = sName & ToStr(mrw.Rows(i).Item("IND3"))
                        End If

                        ' Header and data rows both carry "県ID;種別ID" in column 0 for the
                        ' double-click handler. Headers have an empty column 1, so double-clicking
                        ' one passes an empty code.
                        vsg.Item(m, 0) = mrw.Rows(i).Item("県ID") & ";" & mrw.Rows(i).Item("種別ID")  'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 1) = ""                                      'FlexGridのKaisuu 16/06/23
                        cr = vsg.GetCellRange(m, 2, m, 4)                       'FlexGridのKaisuu 16/06/23
                        cr.Data = sName
                        cr.StyleNew.Font = ufont
                        vsg.Rows.Item(m).IsNode = True                          'FlexGridのKaisuu 16/06/23
                        vsg.Rows.Item(m).Node.Level = 1                         'FlexGridのKaisuu 16/06/23
                        ' The names are stored after ToStr so the next row's test compares against
                        ' this header.
                        sNameOld(0) = ToStr(mrw.Rows(i).Item("IND1"))
                        sNameOld(1) = ToStr(mrw.Rows(i).Item("IND2"))
                        sNameOld(2) = ToStr(mrw.Rows(i).Item("IND3"))
Forward:
                        m = m + 1                                               'FlexGridのKaisuu 16/06/23
                        vsg.Rows.Count = m + 1                                  'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 0) = mrw.Rows(i).Item("県ID") & ";" & mrw.Rows(i).Item("種別ID") 'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 1) = mrw.Rows(i).Item("Code")                    'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 2) = ToStr(mrw.Rows(i).Item("cName"))         'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 3) = "@@@"                                  'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 4) = ToStr(mrw.Rows(i).Item("cStand"))        'FlexGridのKaisuu 16/06/23
                        vsg.Item(m, 5) = ToStr(mrw.Rows(i).Item("cUnit"))         'FlexGridのKaisuu 16/06/23
                        M_RowColor(m)                                           'FlexGridのKaisuu 16/06/23
                    Next
                End If
            End If

        End Using
' Reached after normal completion and after an error, so drawing resumes in both cases.
ErrExit:
        vsg.EndUpdate()
        Err.Clear()
    End Sub
    '***************************************************************************************************
    '*  作業データ作成関数 機器
    '*
    '*  IN      なし
    '*  OUT     mdt1        データテーブル
    '*
    '*  機能
    '*          機器作業データテーブルを作成する。                              '16/10/06
    '*  備考
    '***************************************************************************************************
    Private Function MakeWorkTableCyvirelWork() As DataTable
        ' Builds an empty in-memory table with the columns that M_FindCyvirel fills and sorts on;
        ' only ID, Code, cName, cStand and cUnit are set there, and the caller disposes the table.
        ' The string MaxLength values make any longer value fail when it is assigned.
        Dim vRtn As DataTable
        Dim vCol As DataColumn
        vRtn = New DataTable("CyvirelWork")

        '＜ＩＤ＞
        vCol = vRtn.Columns.Add("ID", Type.GetType("System.Int32"))
        '＜コード＞
        vCol = vRtn.Columns.Add("Code", Type.GetType("System.String"))
        vCol.MaxLength = 32
        '＜名称＞
        vCol = vRtn.Columns.Add("cName", Type.GetType("System.String"))
        vCol.MaxLength = 255
        '＜規格＞
        vCol = vRtn.Columns.Add("cStand", Type.GetType("System.String"))
        vCol.MaxLength = 255
        '＜単位＞
        vCol = vRtn.Columns.Add("cUnit", Type.GetType("System.String"))
        vCol.MaxLength = 12
        '単価
        vCol = vRtn.Columns.Add("Price1", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price2", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price3", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price4", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price5", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price6", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price7", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price8", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price9", Type.GetType("System.Decimal"))
        vCol = vRtn.Columns.Add("Price10", Type.GetType("System.Decimal"))
        '順番保持のインデックス
        vCol = vRtn.Columns.Add("Index", Type.GetType("System.Int32"))

        '変更コード
        vCol = vRtn.Columns.Add("ChangeCode", Type.GetType("System.String"))
        vCol.MaxLength = 15

        '価格修正年月日        '14/03/29
        vCol = vRtn.Columns.Add("PriceDay", Type.GetType("System.String"))
        vCol.MaxLength = 20

        '県コード          '19-0965 add
        vCol = vRtn.Columns.Add("県Code", Type.GetType("System.String"))
        vCol.MaxLength = 255

        '返却する
        Return vRtn
    End Function
End Class
