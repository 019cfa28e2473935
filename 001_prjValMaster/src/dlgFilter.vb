' Runs a modal search dialog that looks up items in each table listed in an index table and shows
' the hits in a grouped, collapsible grid. ShowForm fills the two search combo boxes from a saved
' history string, shows the form, and on close returns the combos' items in the same format, so
' the caller can keep the history between uses. Clicking Find locks the inputs, and FindVal
' queries one table per index row with the WHERE clause built by GetSql, adding a header node per
' table and a child row per hit. The shared flag mbStop, set by the Cancel button during a search,
' is polled at DoEvents calls so the loops can stop early. Double-clicking a hit passes its code
' and its table group's code to the main form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Friend Class dlgFilter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by cmdCancel_Click while a search runs and polled by FindVal after each DoEvents;
    ''' cleared before and after every search.
    ''' </summary>
    Private mbStop As Boolean

    ''' <summary>
    ''' GetComboData ends each combo's list with this and SetComboData splits on it, so piece 0
    ''' belongs to cbo(0) and piece 1 to cbo(1).
    ''' </summary>
    Private Const msSepCombo As String = vbCrLf    'ｺﾝﾎﾞﾎﾞｯｸｽの区切り文字
    ''' <summary>
    ''' Follows every stored word, the last included, so a split yields trailing empty pieces that
    ''' SetComboData skips.
    ''' </summary>
    Private Const msSepWord As String = vbTab      '単語を区切る文字

    ''' <summary>
    ''' Blocks until the dialog closes, then returns every combo item, so words searched in this
    ''' session are part of the history the caller gets back.
    ''' </summary>
    Public Function ShowForm(ByVal sBeforeFindWord As String) As String
        On Error Resume Next

        mbStop = False

        SetComboData(sBeforeFindWord)

        Me.ShowDialog()

        ShowForm = GetComboData
    End Function

    ''' <summary>
    ''' Reverses GetComboData's format: CrLf separates the two combos and Tab separates words within
    ''' one; an empty string loads nothing.
    ''' </summary>
    Private Sub SetComboData(ByVal sBeforeFindData As String)
        '**********************************************************
        '追加仕様         : 呼び出し元の前回の検索条件を設定
        '引数を使った方法に変更（2003.1.20）
        '**********************************************************
        Dim i As Integer
        Dim j As Integer
        Dim sSplit(1) As String
        Dim sSplit2() As String

        If sBeforeFindData.Length Then
            '文字列を分割する
            sSplit = sBeforeFindData.Split(New String() {vbCrLf}, StringSplitOptions.None)
            ' For "a<Tab>b<Tab><CrLf>c<Tab><CrLf>" the CrLf split gives three pieces, and ReDim
            ' Preserve keeps only indices 0 and 1; the Tab splits then add a and b to cbo(0) and c
            ' to cbo(1), skipping the empty pieces after each trailing Tab.
            ReDim Preserve sSplit(1)

            For i = 0 To 1
                If sSplit(i).Length Then
                    sSplit2 = sSplit(i).Split(vbTab)
                    For j = 0 To sSplit2.Length - 1
                        If sSplit2(j).Length Then
                            cbo(i).Items.Add(sSplit2(j))
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' With a and b in cbo(0) and nothing in cbo(1), the result is
    ''' "a&lt;Tab&gt;b&lt;Tab&gt;&lt;CrLf&gt;&lt;CrLf&gt;"; both CrLf are always written, so the
    ''' result is never an empty string.
    ''' </summary>
    Private Function GetComboData() As String
        '**********************************************************
        '追加仕様         : コンボボックスに設定された全ての値を取り出す
        '                   文字列で返す
        '**********************************************************

        Dim i As Integer
        Dim j As Integer
        Dim s As String

        s = ""

        For i = 0 To 1
            For j = 0 To cbo(i).Items.Count - 1
                ' Items are read late-bound under Option Strict Off; empty items, which
                ' cmdFind_Click can add, are dropped here.
                If cbo(i).Items(j).Length > 0 Then
                    s = s & cbo(i).Items(j) & msSepWord
                End If
            Next
            s = s & msSepCombo
        Next

        GetComboData = s
    End Function

    ''' <summary>
    ''' Returns the tables to search as Code/Index rows in ID order; FindVal turns each Code into a
    ''' table name by prefixing Val.
    ''' </summary>
    Private Function GetTableValInd() As DataTable
        '**********************************************************
        '機能           : val_indの全ての値を返す
        '**********************************************************
        '追加仕様         : 主がMitsumoriVerの時はVal_Ind
        '　　　　        : 主がDoboVerの時はVal_IndD
        '**********************************************************
        Dim s As String

        On Error Resume Next

        ' Any value of geOyaType other than geMit selects Val_IndD.
        Select Case mdlMain.geOyaType
            Case genmOyaType.geMit
                s = "SELECT [Code],[Index] FROM Val_Ind ORDER BY ID;"
            Case Else
                s = "SELECT [Code],[Index] FROM Val_IndD ORDER BY ID;"
        End Select

        Return gclsDbVal.DataTable(s)

    End Function

    ''' <summary>
    ''' Rebuilds the grid from scratch. For each index row it runs GetSql against table Val plus
    ''' Code and, when there are hits, appends one level-0 header row holding the index code in
    ''' column 0 and the name with hit count merged across columns 1 to 4, followed by one level-1
    ''' row per hit. lRowFixed always points at the next row to write.
    ''' </summary>
    Private Sub FindVal()
        On Error Resume Next
        Dim oTbl As DataTable

        Dim i As Short
        Dim j As Integer
        Dim lColorBlack As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        Dim lColorBlue As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)
        Dim c As Integer
        Dim cTotal As Integer
        Dim c2, iSetColor As Integer
        Dim sSql As String
        Dim oRowsets As DataTable

        With grid

            Dim lRowFixed As Integer = .Rows.Fixed
            ' Drops every result row of the previous search, keeping only the fixed rows.
            .Rows.Count = lRowFixed
            oTbl = GetTableValInd()
            For i = 0 To oTbl.Rows.Count - 1
                lblHelp.Text = oTbl.Rows(i).Item(1) & "を検索中..."
                lblHelp.Refresh()
                sSql = GetSql("Val" & CStr(oTbl.Rows(i).Item(0)))
                oRowsets = gclsDbVal.DataTable(sSql)

                Using oRowsets
                    If Not (oRowsets Is Nothing) Then
                        If oRowsets.Rows.Count > 0 Then
                            c = 0
                            ' Resumes drawing that an earlier table's loop may have suspended with
                            ' BeginUpdate, before new rows are added.
                            .EndUpdate()
                            ' Grows the grid once per table, one row for the header plus one per
                            ' hit; 12 hits add 13 rows.
                            .Rows.Count = .Rows.Count + oRowsets.Rows.Count + 1
                            .Item(lRowFixed, 1) = oTbl.Rows(i).Item(1) & " (" & oRowsets.Rows.Count & "件)"
                            .Item(lRowFixed, 2) = oTbl.Rows(i).Item(1) & " (" & oRowsets.Rows.Count & "件)"
                            .Item(lRowFixed, 3) = oTbl.Rows(i).Item(1) & " (" & oRowsets.Rows.Count & "件)"
                            .Item(lRowFixed, 4) = oTbl.Rows(i).Item(1) & " (" & oRowsets.Rows.Count & "件)"
                            .Rows(lRowFixed).AllowMerging = True
                            .Rows(lRowFixed).IsNode = True
                            .Rows(lRowFixed).Node.Level = 0
                            .Item(lRowFixed, 0) = oTbl.Rows(i).Item(0)
                            .SetCellImage(lRowFixed, 1, ilsFind.Images(1))

                            lRowFixed = lRowFixed + 1
                            For j = 0 To oRowsets.Rows.Count - 1

                                ' Every 100 hits the UI handles pending messages so a Cancel click
                                ' can set mbStop; on stop the grid is cut back to the rows written
                                ' so far, and the outer loop exits at its own check.
                                If j Mod 100 = 0 Then
                                    System.Windows.Forms.Application.DoEvents()
                                    If mbStop Then
                                        .Rows.Count = lRowFixed
                                        Exit For
                                    End If
                                End If

                                '現在スクロール表示されていない時は
                                If c2 = 0 And Not (lRowFixed >= .TopRow And lRowFixed <= .BottomRow) Then
                                    c2 = lRowFixed   'トップフィクスの数
                                End If

                                ' Once c2 is set, TopRow moves so the row being written stays c2
                                ' rows below the top; if rows 0 to 20 are visible, c2 becomes 21
                                ' and writing row 30 sets TopRow to 9. After c2 hits in the
                                ' current table, drawing is suspended with BeginUpdate.
                                If c2 <> 0 Then
                                    If c = c2 Then
                                        .BeginUpdate()
                                    End If
                                    .TopRow = lRowFixed - c2
                                End If

                                ' Item indices follow GetSql's SELECT order: Code, vName, vStand,
                                ' vUnit, Outline, vStand2.
                                .Item(lRowFixed, 0) = oRowsets.Rows.Item(j).Item(0)
                                .Item(lRowFixed, 1) = ThatsNull(oRowsets.Rows.Item(j).Item(1))
                                ' Column 2 shows vStand with vStand2 in brackets when present; 100
                                ' and A give 100[A].
                                If Len(ThatsNull(oRowsets.Rows.Item(j).Item(5))) > 0 Then
                                    .Item(lRowFixed, 2) = ThatsNull(oRowsets.Rows.Item(j).Item(2)) & "[" & ThatsNull(oRowsets.Rows.Item(j).Item(5)) & "]"
                                Else
                                    .Item(lRowFixed, 2) = ThatsNull(oRowsets.Rows.Item(j).Item(2))
                                End If

                                .Item(lRowFixed, 3) = ThatsNull(oRowsets.Rows.Item(j).Item(3))
                                .Item(lRowFixed, 4) = ThatsNull(oRowsets.Rows.Item(j).Item(4))

                                .Rows(lRowFixed).AllowMerging = True
                                .Rows(lRowFixed).IsNode = True
                                .Rows(lRowFixed).Node.Level = 1

                                ' The text colour is chosen by code length: 17-character codes get
                                ' one of two fixed OLE colours depending on whether vStand
                                ' contains ⇒, 18-character codes get blue, and other lengths keep
                                ' the default because 0 skips the call below.
                                Select Case Len(oRowsets.Rows.Item(j).Item(0))
                                    'begin 細工、摘要
                                    Case 17
                                        If InStr(ThatsNull(oRowsets.Rows.Item(j).Item(2)), "⇒") Then
                                            iSetColor = &H808080
                                        Else
                                            iSetColor = &H800000
                                        End If
                                        'end 細工、摘要
                                    Case 18
                                        iSetColor = lColorBlue
                                    Case Else
                                        iSetColor = 0
                                End Select

                                If iSetColor Then SetGridForeColorOLE(grid, lRowFixed, 1, lRowFixed, 4, iSetColor)
                                c = c + 1
                                cTotal = cTotal + 1
                                lRowFixed = lRowFixed + 1
                                ' The count label is refreshed only every 10 hits; the exact total
                                ' is written after the loops.
                                If cTotal Mod 10 = 0 Then
                                    lblCount.Text = cTotal & "件"
                                    lblCount.Refresh()
                                End If
                            Next
                        End If
                    End If
                End Using

                ' Also checked once per table, so a stop between tables or inside a cut-short
                ' table ends the whole search.
                System.Windows.Forms.Application.DoEvents()
                If mbStop Then
                    Exit For
                End If
            Next

            oTbl.Dispose()
            lblCount.Text = cTotal & "件"
            lblCount.Refresh()
            ' With any hits, selects row 1 and scrolls it to the top.
            If cTotal Then
                .Row = 1
                .TopRow = 1
            End If
            lblHelp.Text = ""
            lblHelp.Refresh()

            ' Always ends with EndUpdate so drawing suspended inside the loop is resumed.
            .EndUpdate()
        End With
    End Sub

    Private Sub dlgFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '********************************************************************************
        '機能           : フォームのロードイベント
        '********************************************************************************
        '追加仕様         : grid行名設定
        '               : フォントはアプリのフォントがきくので設定する必要なし

        On Error Resume Next

        'ジョーケンの設定　リストにアイテムを追加する
        cboJoken.Items.Add("AND")
        cboJoken.Items.Add("OR")
        ' AND is the default way of combining the two terms.
        cboJoken.SelectedIndex = 0

        With grid
            .Cols.Count = 5

            .Item(0, 0) = "Code"
            .Item(0, 1) = "名称"
            .Item(0, 2) = "規格"
            .Item(0, 3) = "単位"
            .Item(0, 4) = "摘要"

            .Cols(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(1).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(2).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(3).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(4).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            ' The Code column is shown only in staff mode.
            .Cols(0).Visible = gbStaffMode
            .Cols(0).Width = 20
            .Cols(1).Width = 173
            .Cols(2).Width = 173
            .Cols(3).Width = 40
            .Cols(4).Width = 53

        End With

    End Sub

    Private Sub dlgFilter_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' The button doubles as a stop button: cmdFind_Click changes its caption during a search, so
    ''' this text must match exactly the caption restored there. With the idle caption it closes the
    ''' dialog as Cancel, letting ShowForm return; otherwise it only sets mbStop for FindVal to see.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        If cmdCancel.Text = "ｷｬﾝｾﾙ" Then
            cbo(0).Focus()
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            mbStop = True
        End If

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Builds the hit query for one table from the two combo texts. Each non-blank term has its
    ''' single quotes doubled (O'Neil becomes O''Neil) and is matched with INSTR against seven text
    ''' columns; the two terms are joined by AND or OR from cboJoken, or one is used alone when the
    ''' other is blank. Returns an empty string when both combos are empty.
    ''' </summary>
    Private Function GetSql(ByRef sTable As String) As String
        On Error Resume Next

        Dim sFind1 As String
        Dim sFind2 As String
        Dim sSelect As String
        Dim sFrom As String
        Dim sWhere As String
        Dim sNisugata As String
        '検索語彙取得
        sFind1 = cbo(0).Text
        sFind2 = cbo(1).Text

        If sFind1 = "" And sFind2 = "" Then
            GetSql = ""
            Exit Function
        End If

        '最初の固定文字列
        sSelect = "SELECT [Code],[vName],[vStand],[vUnit],[Outline],[vStand2] "
        sFrom = "FROM " & sTable & " "

        ' Outside staff mode, rows whose vStand contains ⇒ or whose Outline equals a fixed literal
        ' are excluded, with nulls treated as empty text; in staff mode the filter is the constant
        ' 1, so nothing is excluded.
        If gbStaffMode Then
            sNisugata = "1"
        Else
            sNisugata = "(INSTR(IIF(ISNULL([vStand]),'',[vStand]),'⇒')=0) AND IIF(ISNULL([Outline]),'',[Outline])<>'基本形' "
        End If

        '検索語彙により SQL の WHERE文 を製造
        If Len(RTrim(sFind1)) Then
            sFind1 = Replace(sFind1, "'", "''")
            sFind1 = "(INSTR([vName],'" & sFind1 & "') OR INSTR([vStand],'" & sFind1 & "') OR INSTR([vStand2],'" & sFind1 & "') OR INSTR([KanriCode],'" & sFind1 & "') OR INSTR([UserCode],'" & sFind1 & "') OR INSTR([Search1],'" & sFind1 & "') OR INSTR([Search2],'" & sFind1 & "')) "
        End If
        If Len(RTrim(sFind2)) Then
            sFind2 = Replace(sFind2, "'", "''")
            sFind2 = "(INSTR([vName],'" & sFind2 & "') OR INSTR([vStand],'" & sFind2 & "') OR INSTR([vStand2],'" & sFind2 & "') OR INSTR([KanriCode],'" & sFind2 & "') OR INSTR([UserCode],'" & sFind2 & "') OR INSTR([Search1],'" & sFind2 & "') OR INSTR([Search2],'" & sFind2 & "')) "
        End If

        'and or どっちか片方の時：
        If Len(RTrim(sFind1)) = 0 Then
            sWhere = "WHERE " & sNisugata & " AND " & sFind2
        ElseIf Len(RTrim(sFind2)) = 0 Then
            sWhere = "WHERE " & sNisugata & " AND " & sFind1
        ElseIf cboJoken.Text = "AND" Then
            sWhere = "WHERE " & sNisugata & " AND (" & sFind1 & " AND " & sFind2 & ") "
        Else
            sWhere = "WHERE " & sNisugata & " AND (" & sFind1 & " OR " & sFind2 & ") "
        End If

        ' With both terms and AND the result reads "SELECT ... FROM ValX WHERE 1 AND ((term1 test)
        ' AND (term2 test)) ORDER BY [Code];".
        Return sSelect & sFrom & sWhere & " ORDER BY [Code];"

        If Err.Number Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GetSql")
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Runs one search with the inputs locked, then records each combo's text in that combo's
    ''' history list.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        Dim j As Short
        Dim ii As Integer
        Dim bMaxData As Boolean
        Dim sFind(1) As String

        On Error GoTo FindErr

        If cbo(0).Text = "" And cbo(1).Text = "" Then
            Exit Sub
        End If

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        cbo(0).Enabled = False
        cboJoken.Enabled = False
        cbo(1).Enabled = False
        grid.Enabled = False
        cmdFind.Enabled = False
        ' The caption change turns cmdCancel into the stop button for cmdCancel_Click.
        cmdCancel.Text = "検索中止"
        cmdCancel.Focus()

        mbStop = False
        lblHelp.Text = "検索中です。しばらくお待ち下さい..."
        lblHelp.Refresh()

        Call FindVal()
        ' 2018.12.6  原因を特定できないが時々grid.Rows.Countがなぜか0になってしまう(対処)
        If (grid.Rows.Count > 1) Then
            lblHelp.Text = "行をダブルクリックすると移動します"
            grid.Row = 1
        Else
            Beep()
            lblHelp.Text = "見つかりませんでした"
        End If

        sFind(0) = cbo(0).Text
        sFind(1) = cbo(1).Text

        ' Adds each combo's current text to its list unless an equal item exists; ii ends equal to
        ' Items.Count only when no match was found. An empty text is added as well, and
        ' GetComboData later skips it.
        For j = 0 To 1
            With cbo(j)
                For ii = 0 To .Items.Count - 1
                    If cbo(j).Items(ii) = sFind(j) Then Exit For
                Next

                If ii > .Items.Count - 1 Then
                    .Items.Add(sFind(j))
                End If
            End With
        Next

        mbStop = False

        cbo(0).Enabled = True
        cbo(1).Enabled = True
        cboJoken.Enabled = True
        grid.Enabled = True
        cmdFind.Enabled = True
        cmdCancel.Text = "ｷｬﾝｾﾙ"
        Cursor = System.Windows.Forms.Cursors.Default

        If bMaxData Then
            MsgBox("検索結果が200件を越えました", MsgBoxStyle.OkOnly, "確認メッセージ")
        End If

        Exit Sub

        'ここからエラー時処理
        '***********************************************************

FindErr:
        ' Error 94, Invalid use of Null, resumes at the next statement; any other error is shown
        ' and the inputs are re-enabled.
        Select Case Err.Number
            Case 94
                Resume Next
            Case Else

        End Select
        Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, "エラー")
        Err.Clear()

        cbo(0).Enabled = True
        cbo(1).Enabled = True
        cboJoken.Enabled = True
        grid.Enabled = True
        cmdFind.Enabled = True
        cmdCancel.Text = "ｷｬﾝｾﾙ"
        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Tests a name and a standard against two terms: an empty term counts as a match; otherwise
    ''' the term must occur in either string, InStr's nonzero position becoming True. Results are
    ''' joined with AND when sJoken is AND and with OR for any other value; for name "bolt M8" and
    ''' terms M8 and nut, OR gives True and AND gives False.
    ''' </summary>
    Private Function CompareData(ByVal sName As String, ByVal sStand As String, ByRef sFind1 As String, ByRef sFind2 As String, ByRef sJoken As String) As Boolean
        On Error Resume Next

        Dim Find1 As Boolean 'フラグ用
        Dim Find2 As Boolean 'フラグ用
        'この関数の返り値
        '2006.10.18 Str "N"で検索した時に大文字・小文字を同一視するのに Pos(sName,sStand)を大文字にしていたのを見直し
        Dim Flg As Boolean = False

        If sFind1 = "" Then
            Find1 = True
        Else
            Find1 = InStr(sName, sFind1)
            If Not Find1 Then
                If InStr(sStand, sFind1) Then Find1 = 1
            End If
        End If

        If sFind2 = "" Then
            Find2 = True
        Else
            Find2 = InStr(sName, sFind2)
            If Not Find2 Then
                If InStr(sStand, sFind2) Then Find2 = 1
            End If
        End If
        'ANDとORの時の結果が逆だったので
        If sJoken = "AND" Then
            If Find1 And Find2 Then Flg = True
        Else
            If Find1 Or Find2 Then Flg = True
        End If
        Return Flg

    End Function

    ''' <summary>
    ''' Header rows (level 0) toggle their collapsed state; on a hit row, the code in column 0 and
    ''' the column-0 code of the nearest header above it are passed to frmMain.SetGridRowSearchCode.
    ''' </summary>
    Private Sub grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid.DoubleClick
        '**********************************************************
        '機能説明       : グリッドのダブルクリックによってコードを返す
        '**********************************************************
        On Error Resume Next

        Dim lRow As Integer
        Dim sCode As String
        Dim sGroup As Short

        With grid
            lRow = .MouseRow
            If .Rows(lRow).Node.Level = 0 Then
                If Not .Rows(lRow).Node.Collapsed Then
                    .Rows(lRow).Node.Collapsed = True
                Else
                    .Rows(lRow).Node.Collapsed = False
                End If

            ElseIf lRow >= 1 And lRow <= .Rows.Count - 1 Then
                sCode = .Item(lRow, 0)
                ' Walks upward because hits sit directly below their header row; sGroup is Short,
                ' so the header's code is converted to a number.
                Do While lRow >= 1
                    If .Rows(lRow).Node.Level = 0 Then
                        sGroup = .Item(lRow, 0)
                        Exit Do
                    End If
                    lRow = lRow - 1
                Loop

                frmMain.SetGridRowSearchCode(sGroup, sCode)
            End If
        End With
    End Sub
End Class
