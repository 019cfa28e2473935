' Shows the Cyvirel and Woody rows held in gclsDbBox as a two-level tree grid, and lets the user
' restore or delete them. Load fills the grid and names its columns. The delete and restore
' handlers then read cells by those names and by column position, so Load must run before either
' of them. GetCodeStartEnd finds the Cyvirel_ind code range that a code belongs to, and it caches
' that table in dtIndex for the dialog's lifetime. Delete and restore both walk the grid row by
' row while removing rows, then refresh frmTop's list. Errors are swallowed step by step and shown
' only in staff mode.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid


''' <summary>
''' Lists the rows of the Cyvirel and Woody tables in gclsDbBox, grouped under one header row per kind.
''' Restoring writes each item into gclsDbCyvirel and then removes the box copy. Deleting removes the
''' box copy and renumbers Index in both databases.
''' </summary>
Friend Class dlgGomi
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' StrtCode/EndCode pairs from the master's Cyvirel_ind table, cached by GetCodeStartEnd for
    ''' the life of the dialog.
    ''' </summary>
    Private dtIndex As DataTable
    ''' <summary>
    ''' Woody_Index IDs, filled on the first GetCyvirelKind call made while geOyaType is geMit, then
    ''' kept for the dialog's life.
    ''' </summary>
    Private dtKind As DataTable
    Private Sub dlgGomi_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iRow As Integer
        Dim itmx As Short
        Dim icol As Integer
        Dim iRowStr As Integer
        Dim nKind As genmKind
        Dim rng As CellRange
        Dim iColor As Integer
        Dim qy As String
        Dim nRow As Integer

        ' With Resume Next, a failing step is skipped and loading goes on; the last uncleared
        ' error is reported at the end only in staff mode.
        On Error Resume Next

        frmMain.Cursor = Cursors.WaitCursor

        With vsg
            .BeginUpdate()

            .Cols.Count = 22

            .Cols(0).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 0) = "種別"
            .Cols(1).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 1) = "Code"
            .Cols(2).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 2) = "HC"
            .Cols(3).TextAlign = TextAlignEnum.LeftCenter
            .Item(0, 3) = "名称"
            .Cols(4).TextAlign = TextAlignEnum.LeftCenter
            .Item(0, 4) = "規格"
            .Cols(5).TextAlign = TextAlignEnum.CenterCenter
            .Item(0, 5) = "単位"
            .Cols(6).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 6) = "1"
            .Cols(7).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 7) = "2"
            .Cols(8).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 8) = "3"
            .Cols(9).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 9) = "4"
            .Cols(10).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 10) = "5"
            .Cols(11).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 11) = "6"
            .Cols(12).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 12) = "7"
            .Cols(13).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 13) = "8"
            .Cols(14).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 14) = "9"
            .Cols(15).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 15) = "10"
            .Cols(16).TextAlign = TextAlignEnum.LeftCenter
            .Item(0, 16) = "Extra1"
            .Cols(17).TextAlign = TextAlignEnum.LeftCenter
            .Item(0, 17) = "Extra2"
            .Cols(18).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 18) = "Index"
            .Cols(19).TextAlign = TextAlignEnum.LeftCenter
            .Item(0, 19) = "削除した日"
            .Cols(20).TextAlign = TextAlignEnum.RightCenter
            .Item(0, 20) = "ランク"
            .Cols(21).TextAlign = TextAlignEnum.LeftCenter
            .Item(0, 21) = "PriceDay"

            .Rows(0).TextAlign = TextAlignEnum.LeftCenter

            ' These names must match the field captions of the box tables, because each field is
            ' written to the grid column of the same name. The delete and reindex code also looks
            ' cells up by these names.
            .Cols(1).Name = "Code"
            .Cols(2).Name = "HC"
            .Cols(3).Name = "bName"
            .Cols(4).Name = "bStand"
            .Cols(5).Name = "bUnit"
            .Cols(6).Name = "Price1"
            .Cols(7).Name = "Price2"
            .Cols(8).Name = "Price3"
            .Cols(9).Name = "Price4"
            .Cols(10).Name = "Price5"
            .Cols(11).Name = "Price6"
            .Cols(12).Name = "Price7"
            .Cols(13).Name = "Price8"
            .Cols(14).Name = "Price9"
            .Cols(15).Name = "Price10"
            .Cols(16).Name = "Extra1"
            .Cols(17).Name = "Extra2"
            .Cols(18).Name = "Index"
            .Cols(19).Name = "DelDate"
            .Cols(20).Name = "ChangeCode"
            .Cols(21).Name = "PriceDay"

            ' Kind, Code, Index and PriceDay are shown only to staff; the prices, extras, HC and
            ' ChangeCode stay hidden but are still loaded, so a restore can write them back.
            .Cols(0).Visible = gbStaffMode
            .Cols(1).Visible = gbStaffMode
            .Cols(2).Visible = False
            .Cols(6).Visible = False
            .Cols(7).Visible = False
            .Cols(8).Visible = False
            .Cols(9).Visible = False
            .Cols(10).Visible = False
            .Cols(11).Visible = False
            .Cols(12).Visible = False
            .Cols(13).Visible = False
            .Cols(14).Visible = False
            .Cols(15).Visible = False
            .Cols(16).Visible = False
            .Cols(17).Visible = False
            .Cols(18).Visible = gbStaffMode
            .Cols(19).Visible = True
            .Cols(20).Visible = False
            .Cols(21).Visible = gbStaffMode

            .Cols(0).Width = 33
            .Cols(1).Width = 93
            .Cols(5).Width = 33
            .Cols(18).Width = 33
            .Cols(19).Width = 80
            .Cols(21).Width = 73

            ' Column 3 carries the tree lines, so kind header rows (level 0) and item rows (level
            ' 1) indent under the name column.
            .Tree.Style = TreeStyleFlags.CompleteLeaf
            .Tree.Column = 3

            ' Only the fixed header row is kept; any earlier data rows are dropped before rows are
            ' added.
            iRow = .Rows.Fixed
            .Rows.Count = iRow
            For icol = 0 To .Cols.Count - 1
                .Cols(icol).TextAlignFixed = TextAlignEnum.CenterCenter
            Next

            ' Pass 1 loads Cyvirel, pass 2 loads Woody.
            For itmx = 1 To 2
                qy = Choose(itmx, "SELECT * FROM Cyvirel ORDER BY [Code]", "SELECT * FROM Woody ORDER BY [Code]")

                Using dt1 As DataTable = gclsDbBox.DataTable(qy)
                    If Not (dt1 Is Nothing) Then
                        If dt1.Rows.Count > 0 Then
                            ' Rows for the whole table are added in one step, and iRow then walks
                            ' through them one by one.
                            .Rows.Count = .Rows.Count + dt1.Rows.Count
                            For nRow = 0 To dt1.Rows.Count - 1
                                For iRowStr = 0 To dt1.Columns.Count - 1
                                    If Not IsDBNull(dt1.Rows(nRow)(iRowStr)) Then
                                        ' Null fields are skipped and keep the grid's empty cell.
                                        .Item(iRow, ThatsNull(dt1.Columns(iRowStr).Caption, "")) = dt1.Rows(nRow)(iRowStr)
                                    End If
                                    If itmx = 1 Then
                                        ' This runs once per field, so the last pass sees Code
                                        ' already written to column 1 and sets the final kind from
                                        ' it. Woody rows are always given geKindWod.
                                        .Item(iRow, 0) = GetCyvirelKind(.Item(iRow, 1))
                                    Else
                                        .Item(iRow, 0) = genmKind.geKindWod
                                    End If

                                    .Rows(iRow).IsNode = True
                                    .Rows(iRow).Node.Level = 1
                                Next iRowStr
                                ' Code length picks the text colour. An 11-character code whose
                                ' spec contains "⇒" gets glColorArrow, and other 11-character
                                ' codes get glColorLand; a 10-character code gets 0, meaning no
                                ' style.
                                Select Case Len(.Item(iRow, 1))
                                    Case 10
                                        iColor = 0
                                    Case 11 '中分類(全て削除)
                                        If InStr(.Item(iRow, 4), "⇒") Then
                                            iColor = glColorArrow
                                        Else
                                            iColor = glColorLand
                                        End If
                                    Case 12 '大分類(全て削除)
                                        iColor = glColorUser
                                    Case 14 '木部材
                                        iColor = glColorKen
                                    Case Else '項目(削除)
                                        iColor = glColorArrow
                                End Select
                                ' The colour covers columns 2 to the last one, so the kind and
                                ' Code columns keep the default colour.
                                If iColor Then
                                    rng = .GetCellRange(iRow, 2, iRow, .Cols.Count - 1)
                                    rng.StyleNew.ForeColor = System.Drawing.ColorTranslator.FromOle(iColor)
                                End If
                                iRow = iRow + 1
                            Next nRow
                        End If
                    End If
                End Using
            Next itmx

            .Col = 0
            ' Sorting by kind puts rows of the same kind next to each other, which the
            ' header-insertion loop below depends on.
            .Sort(SortFlags.Ascending, 0)

            .Col = 3
            iRow = .Rows.Fixed
            itmx = 1
            nKind = genmKind.geKindNon
            ' Rows.Count is read again on every pass because each inserted header adds a row.
            ' AddItem at iRow pushes the current item down one row, and iRow+1 lands on that item,
            ' whose kind now equals nKind. Example: kinds 5,5,7 in rows 1–3 become header 5,
            ' items, header 7 at row 4, and the item at row 5.
            Do While iRow <= .Rows.Count - 1
                If .Item(iRow, 0) <> nKind Then
                    nKind = .Item(iRow, 0)
                    itmx = iRow
                    ' Header rows leave column 0 empty. cmdDel uses that empty cell to leave
                    ' headers out of its count.
                    .AddItem("", itmx)
                    .Item(itmx, 3) = GS_SuperName(nKind)
                    If (nKind = genmKind.geKindWod) Or (nKind = genmKind.geKindWds) Then
                        ' Woody and Wds headers get image 2 from frmTop.ils, and every other kind
                        ' gets image 1.
                        .SetCellImage(itmx, 3, frmTop.ils.Images.Item(2))
                    Else
                        .SetCellImage(itmx, 3, frmTop.ils.Images.Item(1))
                    End If
                    .Rows(itmx).IsNode = True
                    .Rows(itmx).Node.Level = 0
                End If
                iRow = iRow + 1
            Loop
            .EndUpdate()
        End With
        ' Called by hand so the name and spec columns are sized now that the columns have names.
        ' Resize does nothing until then.
        dlgGomi_Resize(Me, New System.EventArgs())
        frmMain.Cursor = Cursors.Default

        If (Err.Number <> 0) Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
            End If
            Err.Clear()
        End If

    End Sub


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        On Error Resume Next

        Me.Close()
        If (Err.Number <> 0) Then
            Err.Clear()
        End If
    End Sub
    Private Sub cmdDel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDel.Click
        Dim itmz As Short
        Dim i As Integer
        Dim ret As Integer
        Dim oneName As String = ""
        Dim nKind As genmKind

        On Error Resume Next


        With vsg
            i = 0
            ' Counts only selected rows that have a kind, so selected header rows do not add to
            ' the number in the confirmation message.
            For itmz = .Rows.Fixed To .Rows.Count - 1
                If .Rows(itmz).Selected And Not (ThatsNull(.Item(itmz, 0), "") = "") Then
                    i = i + 1
                    oneName = .Item(itmz, 3)
                End If
            Next
            Select Case i
                Case 0
                    ' With nothing selected, ret is No, so nothing is deleted and the list is not
                    ' refreshed.
                    ret = MsgBoxResult.No
                Case 1
                    ret = MsgBox(oneName & "を削除しますか？", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "確認メッセージ")
                Case Else
                    ret = MsgBox("これらの " & i & " 個の単価を削除しますか？", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "確認メッセージ")
            End Select
            If ret = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor

                itmz = .Rows.Fixed
                ' A Do loop is used because RemoveItem shifts later rows up. The index is stepped
                ' back after each removal so that the row now in that slot is checked next.
                Do While itmz <= .Rows.Count - 1
                    If .Rows(itmz).Selected Then

                        nKind = System.Convert.ToInt32(ThatsNullNum(.Item(itmz, 0)))
                        Select Case nKind
                            Case genmKind.geKindNon
                            Case genmKind.geKindWod
                                gclsDbBox.Execute("DELETE FROM Woody WHERE [Code]=" & GS_Chon(.Item(itmz, 1)))
                                .RemoveItem(itmz)
                                itmz = itmz - 1
                            Case Else
                                ' For Cyvirel items, the Index values in the same code range are
                                ' first closed up by one in both databases and in the grid, and
                                ' only then is the row deleted. Later deletions in the same range
                                ' therefore compare against indices already shifted. Example:
                                ' Index 1,2,3; deleting 2 turns 3 into 2. Woody rows are not
                                ' reindexed.
                                Call ReIndexMdb(.Item(itmz, "Code"), .Item(itmz, "Index"), -1)
                                Call ReIndexGrid(.Item(itmz, "Code"), .Item(itmz, "Index"), -1)
                                gclsDbBox.Execute("DELETE FROM Cyvirel WHERE [Code]=" & GS_Chon(.Item(itmz, 1)))
                                .RemoveItem(itmz)
                                itmz = itmz - 1
                        End Select
                    End If
                    itmz = itmz + 1
                Loop
                ' The flag is set whenever the user confirmed, even if no row was actually
                ' removed.
                gbNeedSave = True
                Me.Cursor = Cursors.Default
            End If
        End With
        If ret = MsgBoxResult.Yes Then
            frmTop.G_ListRefresh("", False)
        End If

        If (Err.Number) Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "M_Del")
            End If
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Shifts Index by nAdd for every Cyvirel row in the same code range as sCode whose Index is above
    ''' lIndex.
    ''' </summary>
    Private Sub ReIndexMdb(ByRef sCode As String, ByRef lIndex As Integer, ByRef nAdd As Short)
        Dim W_Key As String = ""
        Dim W_KeyTo As String = ""
        Dim Sql As String

        On Error Resume Next
        ' The range is half-open, [W_Key, W_KeyTo). A code in no range gives two empty strings,
        ' and then no row can be below '' so the update matches nothing.
        Call GetCodeStartEnd(W_Key, W_KeyTo, sCode)

        Sql = ""
        Sql = Sql & "UPDATE Cyvirel "
        ' nAdd is -1 on delete, so every later Index in the range moves down one.
        Sql = Sql & "SET [Index]=[Index]+" & nAdd & " "
        Sql += "WHERE [Index]>" & lIndex & " AND [Code]>='" & Replace(W_Key, "'", "''") & "' AND [Code]<'" & Replace(W_KeyTo, "'", "''") & "';"
        ' The same statement runs against both databases so that their Index values stay in step.
        gclsDbBox.Execute(Sql)
        gclsDbCyvirel.Execute(Sql)
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    Private Sub ReIndexGrid(ByRef sCode As String, ByRef lIndex As Integer, ByRef nAdd As Short)
        Dim itmz As Integer
        Dim W_Key As String = ""
        Dim W_KeyTo As String = ""

        On Error Resume Next
        Call GetCodeStartEnd(W_Key, W_KeyTo, sCode)

        With vsg
            For itmz = .Rows.Fixed To .Rows.Count - 1
                ' Mirrors the SQL filter on the grid cells, so displayed indices match the
                ' databases without reloading.
                If (.Item(itmz, "Code") >= W_Key) And (.Item(itmz, "Code") < W_KeyTo) And (.Item(itmz, "Index") > lIndex) Then
                    .Item(itmz, "Index") = .Item(itmz, "Index") + nAdd
                End If
            Next
        End With
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    Private Sub cmdUndo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUndo.Click
        Dim itmz As Integer
        Dim sCodeSrc As String = ""
        Dim sCode As String = ""
        Dim qy As String
        Dim sKeyTo As String = ""
        Dim NewCode As String = ""
        Dim nKind As genmKind
        Dim sIndex As String

        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        With vsg
            itmz = .Rows.Fixed
            Do While itmz <= .Rows.Count - 1
                If .Rows(itmz).Selected Then
                    sCodeSrc = .Item(itmz, 1)
                    nKind = System.Convert.ToInt32(ThatsNullNum(.Item(itmz, 0)))
                    Select Case nKind
                        Case genmKind.geKindNon
                            '何もしない
                        Case genmKind.geKindWod
                            '木部材
                            qy = "SELECT Code FROM Woody WHERE Code='" & Replace(sCodeSrc, "'", "''") & "';"
                            ' The master Woody table is checked for the code. If it already
                            ' exists, frmTop.GS_NewCodeWood supplies another one; otherwise the
                            ' original code is reused.
                            Using dt1 As DataTable = gclsDbCyvirel.DataTable(qy)
                                If Not (dt1 Is Nothing) AndAlso (dt1.Rows.Count) > 0 Then
                                    NewCode = frmTop.GS_NewCodeWood(sCodeSrc)
                                Else
                                    NewCode = sCodeSrc
                                End If
                            End Using
                            ' An empty NewCode skips the row, which stays in the box and in the
                            ' grid.
                            If (Len(NewCode)) Then
                                ' Cleared just before the insert, so the test after it reflects
                                ' only the insert. The GetCodeStartEnd call also clears Err on
                                ' entry and exit.
                                Err.Clear()
                                ' Values are taken by grid position: 2 is HC, 3–5 are name, spec
                                ' and unit, 6–15 are Price1–Price10, 16–17 are the extras, and 21
                                ' is PriceDay.
                                gclsDbCyvirel.Execute("INSERT INTO Woody(Code,HC,cName,cStand,cUnit,Price1,Price2,Price3,Price4,Price5,Price6,Price7,Price8,Price9,Price10,Extra1,Extra2,PriceDay) VALUES(" _
                                            & GS_Chon(NewCode) & "," _
                                            & .Item(itmz, 2) & "," _
                                            & GS_Chon(.Item(itmz, 3)) & "," _
                                            & GS_Chon(.Item(itmz, 4)) & "," _
                                            & GS_Chon(.Item(itmz, 5)) & "," _
                                            & GS_Null(.Item(itmz, 6)) & "," _
                                            & GS_Null(.Item(itmz, 7)) & "," _
                                            & GS_Null(.Item(itmz, 8)) & "," _
                                            & GS_Null(.Item(itmz, 9)) & "," _
                                            & GS_Null(.Item(itmz, 10)) & "," _
                                            & GS_Null(.Item(itmz, 11)) & "," _
                                            & GS_Null(.Item(itmz, 12)) & "," _
                                            & GS_Null(.Item(itmz, 13)) & "," _
                                            & GS_Null(.Item(itmz, 14)) & "," _
                                            & GS_Null(.Item(itmz, 15)) & "," _
                                            & GS_Chon(.Item(itmz, 16)) & "," _
                                            & GS_Chon(.Item(itmz, 17)) & "," _
                                            & GS_Chon(.Item(itmz, 21)) _
                                            & ");")
                                If Err.Number = 0 Then
                                    gclsDbBox.Execute("DELETE FROM Woody WHERE [Code]=" & GS_Chon(.Item(itmz, 1)))
                                    .RemoveItem(itmz)
                                    itmz = itmz - 1
                                    gbNeedSave = True
                                End If
                            End If
                        Case Else
                            '項目
                            qy = "SELECT Code FROM Cyvirel WHERE Code='" & Replace(sCodeSrc, "'", "''") & "';"
                            Using dt1 As DataTable = gclsDbCyvirel.DataTable(qy)
                                ' A code already in the master's Cyvirel table gets a new one inside
                                ' its own Cyvirel_ind range; otherwise the old code is reused.
                                If Not (dt1 Is Nothing) AndAlso (dt1.Rows.Count) > 0 Then
                                    GetCodeStartEnd(sCode, sKeyTo, sCodeSrc)

                                    NewCode = frmTop.GS_NewCodeCyvirel(sCode, sKeyTo)
                                Else
                                    NewCode = sCodeSrc
                                End If
                            End Using
                            If (Len(NewCode)) Then
                                ' The saved Index goes back unchanged; restoring does not shift
                                ' the other indices in the range.
                                sIndex = .Item(itmz, 18)
                                Err.Clear()
                                ' When gnOyaYear is 2002, the insert leaves out ChangeCode and
                                ' PriceDay; otherwise grid columns 20 and 21 supply them.
                                If gnOyaYear = 2002 Then
                                    gclsDbCyvirel.Execute("INSERT INTO Cyvirel(Code,cName,cStand,cUnit,Price1,Price2,Price3,Price4,Price5,Price6,Price7,Price8,Price9,Price10,[Index]) VALUES(" _
                                                & GS_Chon(NewCode) & "," _
                                                & GS_Chon(.Item(itmz, 3)) & "," _
                                                & GS_Chon(.Item(itmz, 4)) & "," _
                                                & GS_Chon(.Item(itmz, 5)) & "," _
                                                & GS_Null(.Item(itmz, 6)) & "," _
                                                & GS_Null(.Item(itmz, 7)) & "," _
                                                & GS_Null(.Item(itmz, 8)) & "," _
                                                & GS_Null(.Item(itmz, 9)) & "," _
                                                & GS_Null(.Item(itmz, 10)) & "," _
                                                & GS_Null(.Item(itmz, 11)) & "," _
                                                & GS_Null(.Item(itmz, 12)) & "," _
                                                & GS_Null(.Item(itmz, 13)) & "," _
                                                & GS_Null(.Item(itmz, 14)) & "," _
                                                & GS_Null(.Item(itmz, 15)) & "," _
                                                & GS_Null(sIndex) _
                                                & ");")
                                Else
                                    gclsDbCyvirel.Execute("INSERT INTO Cyvirel(Code,cName,cStand,cUnit,Price1,Price2,Price3,Price4,Price5,Price6,Price7,Price8,Price9,Price10,[Index],ChangeCode,PriceDay) VALUES(" _
                                                & GS_Chon(NewCode) & "," _
                                                & GS_Chon(.Item(itmz, 3)) & "," _
                                                & GS_Chon(.Item(itmz, 4)) & "," _
                                                & GS_Chon(.Item(itmz, 5)) & "," _
                                                & GS_Null(.Item(itmz, 6)) & "," _
                                                & GS_Null(.Item(itmz, 7)) & "," _
                                                & GS_Null(.Item(itmz, 8)) & "," _
                                                & GS_Null(.Item(itmz, 9)) & "," _
                                                & GS_Null(.Item(itmz, 10)) & "," _
                                                & GS_Null(.Item(itmz, 11)) & "," _
                                                & GS_Null(.Item(itmz, 12)) & "," _
                                                & GS_Null(.Item(itmz, 13)) & "," _
                                                & GS_Null(.Item(itmz, 14)) & "," _
                                                & GS_Null(.Item(itmz, 15)) & "," _
                                                & GS_Null(sIndex) & "," _
                                                & GS_Chon(.Item(itmz, 20)) & "," _
                                                & GS_Chon(.Item(itmz, 21)) _
                                                & ");")
                                End If
                                ' The box copy is removed only after the insert into the master
                                ' has succeeded.
                                If Err.Number = 0 Then
                                    gclsDbBox.Execute("DELETE FROM Cyvirel WHERE [Code]=" & GS_Chon(.Item(itmz, 1)))
                                    .RemoveItem(itmz)
                                    itmz = itmz - 1
                                    gbNeedSave = True
                                End If
                            End If
                    End Select
                End If
                itmz = itmz + 1
            Loop
        End With
        ' NewCode holds the code from the last selected item that computed one, and it carries
        ' over from rows that were skipped, so the refresh targets that code.
        frmTop.G_ListRefresh(NewCode, False)
        Me.Cursor = Cursors.Default

        If (Err.Number) Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdUndo_Click")
            End If
            Err.Clear()
        End If
    End Sub
    Private Sub GetCodeStartEnd(ByRef sStrt As String, ByRef sEND As String, ByRef sCode As String)
        Dim itmx As Integer

        On Error Resume Next

        ' Clears any error still pending in the caller, so calling this method discards it.
        If Err.Number Then
            Err.Clear()
        End If
        ' Cyvirel_ind is read once per dialog and reused for every later lookup.
        If dtIndex Is Nothing Then
            dtIndex = gclsDbCyvirel.DataTable("SELECT StrtCode,EndCode FROM Cyvirel_ind;")
        End If

        ' The first range in table order with StrtCode <= sCode < EndCode wins, comparing as text.
        ' Example: with range ("100","200"), "150" matches, but "200" does not.
        For itmx = 0 To dtIndex.Rows.Count - 1
            If (dtIndex.Rows(itmx)(0) <= sCode) And (dtIndex.Rows(itmx)(1) > sCode) Then
                sStrt = dtIndex.Rows(itmx)(0)
                sEND = dtIndex.Rows(itmx)(1)
                Exit For
            End If
        Next
        ' If the loop finishes without a match, itmx ends at Rows.Count, so both outputs are
        ' blanked rather than left with the caller's values.
        If itmx > dtIndex.Rows.Count - 1 Then
            sStrt = ""
            sEND = ""
        End If

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Private Sub dlgGomi_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Dim i As Integer
        Dim iTop As Integer

        On Error Resume Next

        ' The grid fills the form below the close button, with an 8-pixel margin on each side.
        iTop = cmdClose.Top + cmdClose.Height + 8
        With vsg
            .SetBounds(8, iTop, Me.ClientRectangle.Width - 16, Me.ClientRectangle.Height - iTop - 8)
            ' Column names are set only in Load, so any resize before that leaves the widths
            ' alone.
            If .Cols(1).Name <> "" Then
                If gbStaffMode Then
                    ' Name and spec share the width left after the visible fixed-width columns and
                    ' the scrollbar. Example in staff mode: 600 − 33 − 93 − 33 − 80 − 17 = 344,
                    ' giving 172 each.
                    i = .ClientSize.Width - .Cols(0).WidthDisplay - .Cols(1).WidthDisplay - .Cols(5).WidthDisplay - .Cols(19).Width - SystemInformation.VerticalScrollBarWidth
                Else
                    i = .ClientSize.Width - .Cols(5).WidthDisplay - .Cols(19).WidthDisplay - SystemInformation.VerticalScrollBarWidth
                End If
                i = i / 2
                ' A very narrow form would give a negative width, so it is held at 0.
                If i < 0 Then i = 0
                .Cols(3).Width = i
                .Cols(4).Width = i
            End If
        End With

        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    Private Sub vsg_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vsg.DoubleClick
        Dim mRow As Integer
        Dim mCol As Integer

        On Error Resume Next

        With vsg
            mRow = .MouseRow
            mCol = .MouseCol

            If (mRow >= .Rows.Fixed) And (mRow <= .Rows.Count - 1) Then
                ' Toggling only changes what is shown for header rows, which have item rows below
                ' them in the tree.
                If .Rows(mRow).Node.Collapsed Then
                    .Rows(mRow).Node.Collapsed = False
                Else
                    .Rows(mRow).Node.Collapsed = True
                End If
            End If
        End With

        If (Err.Number) Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsg_DblClick")
            End If
            Err.Clear()
        End If
    End Sub
    Private Sub vsg_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles vsg.KeyDown

        On Error Resume Next

        With vsg
            ' Keys act only when the current row is below the fixed header row.
            If (.Row >= .Rows.Fixed) And (.Row <= .Rows.Count - 1) Then
                Select Case e.KeyCode
                    Case System.Windows.Forms.Keys.Delete
                        ' Delete goes through the same path as the delete button, including its
                        ' confirmation dialog.
                        Call cmdDel_Click(cmdDel, New System.EventArgs())
                    Case System.Windows.Forms.Keys.C
                        If (e.Control) Then
                            ' Ctrl+C copies only a non-empty current cell, so the clipboard is not
                            ' overwritten with blank text.
                            If (ThatsNull(.Item(.Row, .Col), "") <> "") Then
                                My.Computer.Clipboard.SetText(.Item(.Row, .Col))
                            End If
                        End If
                End Select
            End If
        End With

        If (Err.Number) Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsg_KeyDown")
            End If
            Err.Clear()
        End If
    End Sub

    Private Function GetCyvirelKind(ByVal sCode As String) As genmKind
        ' Static, so its value lasts across calls for the life of the form.
        Static gSearchList As Object
        Dim bSearchEnd As Boolean
        Dim i As Short
        Dim strWork As String

        On Error Resume Next

        ' An empty code returns the function's default value before any kind is assigned.
        If Len(sCode) = 0 Then Exit Function
        GetCyvirelKind = genmKind.geKindNon
        If dtKind Is Nothing Then
            If geOyaType = genmOyaType.geMit Then
                dtKind = gclsDbCyvirel.DataTable("SELECT [ID] FROM Woody_Index")
            End If
        End If


        ' Codes of three characters or fewer are turned directly into the kind number, for example
        ' "12" becomes 12.
        If (Len(sCode) <= 3) Then
            'Ver.2.5から
            GetCyvirelKind = CInt(sCode)
        Else
            'チョン科目とか親の種類によって異なった木部材
            If sCode.Substring(0, 2) = "81" Then
                GetCyvirelKind = genmKind.geKindMan 'チョン科目(全て)
            ElseIf sCode.Substring(0, 3) = "995" Then
                If geOyaType = genmOyaType.geDob Then
                    GetCyvirelKind = genmKind.geKindCyvirel
                Else
                    GetCyvirelKind = genmKind.geKindExt '995該当CODEならユーザ作成テーブル
                End If
            ElseIf sCode >= "985" And sCode < "990" Then
                GetCyvirelKind = genmKind.geKindUsr 'ユーザー作成テーブル
            ElseIf sCode.Substring(0, 4) = "1400" Then
                GetCyvirelKind = genmKind.geKindWds '木製建具部材
            Else
                ' Under geDob, every code not caught above is a Cyvirel item.
                If geOyaType <> genmOyaType.geDob Then
                    '00307 添加
                    'チェックする
                    If Not (gSearchList Is Nothing) Then
                        ' A code whose start matches any entry in the first dimension of the list
                        ' is treated as Woody; otherwise it falls back to Cyvirel.
                        For i = 0 To UBound(gSearchList, 2)
                            strWork = ToStr(gSearchList(0, i))
                            If (strWork = sCode.Substring(0, Len(strWork))) Then
                                GetCyvirelKind = genmKind.geKindWod
                                bSearchEnd = True
                                Exit For
                            End If
                        Next ' i
                    End If
                    If (bSearchEnd = False) Then
                        GetCyvirelKind = genmKind.geKindCyvirel
                    End If
                Else
                    '00307 添加
                    GetCyvirelKind = genmKind.geKindCyvirel
                End If
            End If
        End If

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "GetCyvirelKind")
            End If
            Err.Clear()
        End If
    End Function


End Class
