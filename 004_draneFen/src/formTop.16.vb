' Handles editing in the vsgList C1FlexGrid and includes a helper that inserts a name into
' vsgGroup2 in sorted position. ValidateEdit checks each edited cell before it is committed and
' may rewrite the editor text. The Delete and Ctrl+V shortcuts only change the editor, so their
' values also go through those checks when the edit ends. The right-click menu borrows the Edit
' menu items of frmMain and gives them back once the menu closes. Every routine uses On Error
' Resume Next, shows the error description at its end only when gbStaffMode is set, and then
' clears the error.
Option Strict Off
Option Explicit On
Partial Friend Class formTop
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps column 1 of vsgGroup2 in ascending string order from row 1 down and skips names
    ''' already present. For example, with "A" and "C" in rows 1 and 2, "B" stops the loop at row 2
    ''' and is inserted there, taking column 0 from that row.
    ''' </summary>
    Private Sub M_AddWoodMidle(ByRef sName As String)
        On Error Resume Next

        Dim nPos As Short

        With vsgGroup2
            For nPos = 1 To .Rows.Count - 1
                If .Item(nPos, 1) = sName Then
                    Exit For
                ElseIf .Item(nPos, 1) > sName Then
                    .AddItem(.Item(nPos, 0) & vbTab & sName, nPos)
                    Exit For
                End If
            Next

            ' If the loop finished without Exit For, nPos is Rows.Count, one past the last row, so
            ' the name sorts after every existing one and is appended with column 0 taken from the
            ' current row of vsgGroup1. A match or an insert leaves nPos in range, so nothing is
            ' added twice.
            If nPos > .Rows.Count - 1 Then
                .AddItem(vsgGroup1.Item(vsgGroup1.Row, 0) & vbTab & sName)
            End If
        End With
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "M_AddWoodMidle")
            End If
            Err.Clear()
        End If
    End Sub

    Private Sub vsgList_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsgList.Enter
        On Error Resume Next
        ' Passes the current column to M_ListIMECont each time the grid gets focus; any error here
        ' is dropped without a message, even in staff mode.
        Call M_ListIMECont(vsgList.Col)
        'エラー、
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub


    '----------------------------------------------------------------------------------------------------
    '   右クリックメニュー
    '----------------------------------------------------------------------------------------------------
    Private Sub vsgList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles vsgList.MouseUp
        On Error Resume Next
        Dim lCol, lRow As Integer
        With vsgList
            If e.Button = Windows.Forms.MouseButtons.Right Then
                lRow = .MouseRow
                lCol = .MouseCol

                ' Only data rows below the fixed rows, and columns from 2 onwards, open the menu;
                ' the clicked cell becomes the current cell first so the commands act on it.
                If lRow >= .Rows.Fixed And lRow <= .Rows.Count - 1 And lCol >= 2 Then
                    .Row = lRow
                    .Col = lCol

                    '右クリックメニューの表示
                    menuRightClick = New ContextMenuStrip
                    ' A ToolStripItem can belong to only one ToolStrip, so adding these frmMain
                    ' items moves them out of its Edit menu while the popup exists.
                    menuRightClick.Items.Add(frmMain.mnuEditLineAdd)
                    menuRightClick.Items.Add(frmMain.mnuEditLineEdit)
                    menuRightClick.Items.Add(frmMain.mnuEditLineDel)
                    menuRightClick.Items.Add(frmMain.mnuBar3)
                    menuRightClick.Items.Add(frmMain.mnuEditLineCut)
                    menuRightClick.Items.Add(frmMain.mnuEditLineCopy)
                    menuRightClick.Items.Add(frmMain.mnuEditLinePut)
                    menuRightClick.Items.Add(frmMain.mnuBar4)
                    menuRightClick.Items.Add(frmMain.mnuEditCopyOtherIndex)
                    menuRightClick.Items.Add(frmMain.mnuEditMoveOtherIndex)
                    menuRightClick.Items.Add(frmMain.mnuBar6)
                    menuRightClick.Items.Add(frmMain.mnuEditFind)
                    menuRightClick.Items.Add(frmMain.mnuEditUniform)
                    menuRightClick.Items.Add(frmMain.mnuEditPriceName)
                    menuRightClick.Items.Add(frmMain.mnuBar5)
                    menuRightClick.Items.Add(frmMain.mnuEditImport)
                    menuRightClick.Items.Add(frmMain.mnuEditRowNumber)
                    menuRightClick.TopLevel = True
                    ' MousePosition is in screen coordinates; PointToClient converts it so the
                    ' menu opens at the pointer relative to this form.
                    menuRightClick.Show(Me, Me.PointToClient(sender.MousePosition), ToolStripDropDownDirection.Default)
                    menuRightClick.Focus()

                    '右クリックメニュー選択待ち
                    mbMenuRightClickClose = False
                    ' Blocks here, polling every 250 ms, until mbMenuRightClickClose becomes True;
                    ' DoEvents keeps the menu and its click handlers running in the meantime.
                    Do While mbMenuRightClickClose = False
                        System.Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(250)
                    Loop

                    ' Clearing the items before Dispose keeps the borrowed frmMain items from
                    ' being disposed with the popup.
                    menuRightClick.Items.Clear()
                    menuRightClick.Dispose()

                    ' Puts each borrowed item back into the frmMain Edit menu in the same order,
                    ' because showing the popup removed them from it.
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditLineAdd)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditLineEdit)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditLineDel)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuBar3)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditLineCut)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditLineCopy)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditLinePut)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuBar4)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditCopyOtherIndex)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditMoveOtherIndex)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuBar6)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditFind)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditUniform)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditPriceName)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuBar5)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditImport)
                    frmMain.mnuEdit.DropDownItems.Add(frmMain.mnuEditRowNumber)

                    Me.Focus()
                End If
            End If
        End With
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgList_MouseUp")
            End If
            Err.Clear()
        End If
    End Sub

    Private Sub vsgList_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles vsgList.ValidateEdit
        On Error Resume Next

        Dim i As Integer
        Dim sErr As String = "" 'エラー情報
        Dim sSearchFile As String '検索テーブル名
        Dim sValue As String

        ' Checks run on the editor text, not the cell, and if it still equals msBeforeEdit nothing
        ' is checked. Several branches rewrite the editor text, so the normalised form is what
        ' gets committed.
        sValue = vsgList.Editor.Text
        '現在の文字列と編集前の文字列が同じなら抜ける
        If msBeforeEdit = sValue Then
            Exit Sub
        End If

        '列名に応じて、チェックルーチンを呼ぶ
        Select Case vsgList.Cols(e.Col).Name
            ' The code must not already exist in the table chosen by geKind, and any non-empty
            ' result counts as a duplicate. Single quotes are doubled so a value such as O'K stays
            ' inside the SQL literal. Other grid rows are not compared here.
            Case "Code"
                Select Case geKind
                    Case genmKind.geKindWod
                        sSearchFile = "Woody"
                    Case genmKind.geKindWds
                        sSearchFile = "WoodySub"
                    Case Else '地域クリ
                        sSearchFile = "Cyvirel"
                End Select
                'コード番号は重複禁止
                If gclsDbCyvirel.ExecuteScalarStr("SELECT Code FROM " & sSearchFile & " WHERE Code='" & Replace(sValue, "'", "''") & "'") <> "" Then
                    sErr = "コード番号が重複禁止です。"
                End If
            Case "Index", "IndexUser"
                Select Case geKind
                    Case genmKind.geKindWod, genmKind.geKindWds
                        'ウッディ、ウッディクリにはインデックスがないが誤入力があったらいけないのでここは飛ばしてる
                    Case Else
                        ' For the other kinds, a valid index is rewritten with Int, which drops
                        ' any fraction, so an accepted "12.7" would be stored as 12.
                        sErr = GS_IndexErr(sValue)
                        If sErr = "" Then
                            vsgList.Editor.Text = Int(sValue)
                        End If
                End Select
            Case "HCDisplay"
                Select Case geKind
                    Case genmKind.geKindWod
                        ' StrConv Narrow turns full-width characters into half-width before
                        ' checking, so both the checks and the stored value use the half-width
                        ' form.
                        vsgList.Editor.Text = StrConv(sValue, VbStrConv.Narrow)
                        sValue = vsgList.Editor.Text
                        ' HCDisplay text is converted with GetPlantHCWord2Num, and that result is
                        ' what GS_HcwErr checks and what geKindWds compares against each other
                        ' row's HC column.
                        sErr = GS_HcwErr(GetPlantHCWord2Num(sValue))
                    Case genmKind.geKindWds
                        vsgList.Editor.Text = StrConv(sValue, VbStrConv.Narrow)
                        sValue = vsgList.Editor.Text
                        sErr = GS_HcwErr(GetPlantHCWord2Num(sValue))
                        If sErr = "" Then
                            With vsgList
                                ' Other rows are compared on their HC value; the current row and
                                ' the last row are skipped.
                                For i = .Rows.Fixed To .Rows.Count - 2
                                    If i <> .Row And .Item(i, "HC") = GetPlantHCWord2Num(sValue) Then
                                        sErr = "すでに同じH.C.のデータが存在します。H.C.の値を確認してください。"
                                        Exit For
                                    End If
                                Next
                            End With
                        End If
                End Select
            Case "HC"
                Select Case geKind
                    Case genmKind.geKindWod
                        vsgList.Editor.Text = StrConv(sValue, VbStrConv.Narrow)
                        sValue = vsgList.Editor.Text
                        ' HC text is checked as typed after narrowing; for geKindWds the same
                        ' duplicate scan as for HCDisplay follows.
                        sErr = GS_HcwErr(sValue)
                    Case genmKind.geKindWds
                        vsgList.Editor.Text = StrConv(sValue, VbStrConv.Narrow)
                        sValue = vsgList.Editor.Text
                        sErr = GS_HcwErr(sValue)
                        If sErr = "" Then
                            With vsgList
                                For i = .Rows.Fixed To .Rows.Count - 2
                                    If i <> .Row And .Item(i, "HC") = sValue Then
                                        sErr = "すでに同じH.C.のデータが存在します。H.C.の値を確認してください。"
                                        Exit For
                                    End If
                                Next
                            End With
                        End If
                End Select
            Case "cName"
                ' GS_NameErr gets True as its second argument only when the last row is being
                ' edited; all other rows pass False.
                If vsgList.Row = vsgList.Rows.Count - 1 Then
                    sErr = GS_NameErr(sValue, True, 128)
                Else
                    sErr = GS_NameErr(sValue, False, 128)
                End If
            Case "cStand"
                sErr = GS_NameErr(sValue, True, 128)
            Case "cUnit"
                sErr = GS_NameErr(sValue, True, 12) '単位は文字数ちょっと短め gcCoefMax:12文字
                ' A unit that is empty or only half-width spaces is replaced by one full-width
                ' space; this happens even when GS_NameErr reported an error.
                If Len(RTrim(sValue)) = 0 Then
                    vsgList.Editor.Text = "　"
                End If
            Case "県Code"
                sErr = GS_NameErr(sValue, True, 64) '県コード id_78_prefecture.code 64文字
            Case "Memo"
                sErr = GS_NameErr(sValue, True, 255)
            Case Else
                ' Price columns are matched by name: the first six characters must be "Price" plus
                ' one digit, so Price1 and Price12 both match. Accepted prices are reformatted by
                ' GS_NumFormat.
                If Microsoft.VisualBasic.Left(vsgList.Cols(e.Col).Name, 6) Like "Price#" Then
                    sErr = GS_PriceErr(sValue)
                    If sErr = "" Then
                        vsgList.Editor.Text = GS_NumFormat(sValue)
                    End If
                End If
        End Select

        If Len(sErr) > 0 Then
            ' HC errors for the two wood kinds only show a plain message and keep the typed text
            ' in the editor for correction.
            If (e.Col = vsgList.Cols("HC").Index Or e.Col = vsgList.Cols("HCDisplay").Index) And (geKind = genmKind.geKindWod Or geKind = genmKind.geKindWds) Then
                MsgBox(sErr, MsgBoxStyle.OkOnly, "入力エラー")
            Else
                ' For other errors the rejected value stays in the cell while the message box is
                ' open, and then the value from before the edit is written back.
                vsgList.Item(e.Row, e.Col) = sValue '正しい値に戻して
                MsgBox(sErr, MsgBoxStyle.Critical, "入力エラー") 'メテラれちゃう
                vsgList.Item(e.Row, e.Col) = msBeforeEdit
            End If

            ' Cancelling prevents the edited value from being committed.
            e.Cancel = True
        End If
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgList_ValidateEdit")
            End If
            Err.Clear()
        End If
    End Sub

    Private Sub vsgList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles vsgList.KeyDown
        On Error Resume Next
        Dim sClipboard As String
        With vsgList
            ' Shortcuts act only when the current row is within the grid's row range and not above
            ' the fixed rows.
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 1 Then
                Select Case e.KeyCode
                    Case Keys.Delete
                        ' Delete opens the editor with empty text instead of clearing the cell, so
                        ' the blank value goes through vsgList_ValidateEdit like typed input.
                        .StartEditing()
                        .Editor.Text = "" 'DELで選択セル消去
                    Case Keys.C
                        If e.Control Then
                            ' ThatsNull turns a null cell into "", so empty or null cells leave
                            ' the clipboard as it was.
                            If ThatsNull(.Item(.Row, .Col), "") <> "" Then
                                My.Computer.Clipboard.SetText(.Item(.Row, .Col))
                            End If
                        End If
                    Case Keys.V
                        If e.Control Then
                            sClipboard = My.Computer.Clipboard.GetText()
                            ' Only the text before the first tab is pasted: copying "A<tab>B" from
                            ' a spreadsheet row puts just "A" into the editor.
                            If InStr(1, sClipboard, vbTab) > 0 Then sClipboard = Microsoft.VisualBasic.Left(sClipboard, InStr(1, sClipboard, vbTab) - 1)
                            If sClipboard <> "" Then
                                .StartEditing()
                                .Editor.Text = sClipboard
                            End If
                        End If
                    Case Keys.X
                        If e.Control Then
                            ' Cut re-enters this handler as Ctrl+C and then Delete. The copy must
                            ' come first so the clipboard gets the cell's value before the editor
                            ' is blanked.
                            vsgList_KeyDown(vsgList, New System.Windows.Forms.KeyEventArgs(Keys.C Or Keys.Control))
                            vsgList_KeyDown(vsgList, New System.Windows.Forms.KeyEventArgs(Keys.Delete))
                        End If
                End Select
            End If
        End With
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgList_KeyDown")
            End If
            Err.Clear()
        End If
    End Sub
End Class
