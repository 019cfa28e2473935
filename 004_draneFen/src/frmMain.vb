' Main application form that runs startup, asks about unsaved changes before closing or switching
' database files, and routes menu and toolbar commands either to modal dialogs or to methods of
' frmTop, which owns the list and group grids. Most state is shared through globals: gbNeedSave
' marks unsaved edits, geKind selects which group grid and code generator apply, and gclsDbCyvirel
' holds a transaction that Save commits and immediately reopens, while closing and opening roll it
' back. Whole rows move through the private array msClip: a copy fills it, a paste writes it back
' under a free code, and a cut is a copy followed by a delete.
Imports System.ComponentModel

''' <summary>
''' Every edit handler reads the current selection from frmTop.vsgList and frmTop's four group
''' grids, so frmTop must be loaded before any of them runs.
''' </summary>
Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row clipboard. Element 0 is a marker: empty before any copy, "1" after a copy, and cleared
    ''' again by a cut. Element 1 holds column 0 of the selected group-grid row. Element n+1 holds
    ''' the value of list column n.
    ''' </summary>
    Private msClip() As String

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Sized to 31 empty entries so IsEnabledLinePut and the paste handler can index the array
        ' before any copy. A copy later resizes it to fit the list's column count.
        ReDim msClip(30)
        ' Main is called before the lines below read gsTitle and gbStaffMode.
        Call Main()

        Me.Text = gsTitle

        '//********************************************************
        '	クリっぷボード
        '//********************************************************
        mnuEditLineCut.Visible = gbStaffMode
        ' The cut item, its separator and the row-order item are shown only in staff mode.
        mnuBar5.Visible = gbStaffMode
        mnuEditRowNumber.Visible = gbStaffMode
    End Sub


    Private Sub frmMain_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
  ' Errors during shutdown do not stop it. They are gathered in Err and shown at the end, and only
  ' in staff mode.
  On Error Resume Next
        Dim Response As Integer
        '//********************************************************
        '	単価データベース保存
        '//********************************************************
        If (gbNeedSave) Then
            ' The prompt appears only when gbNeedSave is set. Yes saves, No discards, and Cancel
            ' keeps the form open.
            Response = MsgBox("単価の内容が変更されています。" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "変更を保存しますか？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, "確認メッセージ")
        Else
            ' With nothing to save, this acts as if No was chosen, and control goes straight to
            ' teardown.
            Response = MsgBoxResult.No
        End If
        '        vbOK  1   OK
        '      vbCancel  2   キャンセル
        '        vbAbort  3   中止
        '        vbRetry  4   再試行
        '       vbIgnore  5   無視
        '        vbYes  6   はい
        '       vbNo  7   いいえ
        If (Response = MsgBoxResult.Cancel) Then
            ' Cancelling the FormClosing event keeps the application running.
            eventArgs.Cancel = True
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        If (Response = MsgBoxResult.Yes) Then
            ' The save handler clears gbNeedSave only when the commit succeeded. If the flag is
            ' still set afterwards, the save failed, so closing is cancelled to avoid losing the
            ' edits.
            Call mnuFileSave_Click(mnuFileSave, New System.EventArgs())
            If gbNeedSave Then
                Me.Cursor = Cursors.Default
                eventArgs.Cancel = True
                Exit Sub
            End If
        End If
        ' The print and top forms are closed and disposed before the database is closed.
        frmPrint.Close()
        frmPrint.Dispose()
        frmTop.Close()
        frmTop.Dispose()
        '//********************************************************
        '	データベースクローズ
        '//********************************************************
        If Not gclsDbCyvirel Is Nothing Then
            ' The rollback discards whatever the open transaction still holds. After No, that is
            ' every edit since the last save. After Yes, the save has already committed and
            ' started a fresh, empty transaction.
            gclsDbCyvirel.Rollback()
            G_MdbOpenClose(False)
        End If
        Me.Cursor = Cursors.Default
        ' Any error from the steps above shows up here. Its message box appears only in staff
        ' mode, and the error is then cleared.
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "MDIForm_QueryUnload")
            End If
            Err.Clear()
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Dim ChildForm As System.Windows.Forms.Form
  On Error Resume Next
        ' Each MDI child is stretched to fill the client area, minus the toolbar and menu heights
        ' and a 4-pixel margin. For example, an 800x600 client area with a 25-pixel toolbar and a
        ' 24-pixel menu gives children of 796x547.
        For Each ChildForm In System.Windows.Forms.Application.OpenForms
            ' The main form is in OpenForms too, so it is skipped here.
            If ChildForm Is Me Then GoTo NextForm
            If Not ChildForm.MdiParent Is Nothing Then
                ChildForm.SetBounds(0, 0, Me.ClientRectangle.Width - 4, Me.ClientRectangle.Height - tlb.Height - mnuMain.Height - 4)
            End If
NextForm:
        Next ChildForm
        ' Resize errors are cleared without being reported.
        If Err.Number Then Err.Clear()
    End Sub

    '//********************************************************
    '	別目次に単価データの複製を作成
    '//********************************************************
    Public Sub mnuEditCopyOtherIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditCopyOtherIndex.Click
        Dim Index As Short

        ' The four group grids go into an array so the loop below can pass each one's selected row
        ' by index.
        Dim vsgGroup(3) As C1.Win.C1FlexGrid.C1FlexGrid
        Dim sCode As String
        Dim strTmp As String

        sCode = ""
        strTmp = ""

        vsgGroup(0) = frmTop.vsgGroup0
        vsgGroup(1) = frmTop.vsgGroup1
        vsgGroup(2) = frmTop.vsgGroup2
        vsgGroup(3) = frmTop.vsgGroup3



        Dim dlg As New dlgCyvirelIndex
        Try
            ' False selects the dialog's copy behaviour. The move handler below uses the same
            ' dialog with True.
            dlg.MoveMode = False
            For Index = 0 To 3
                ' The dialog receives the selected row of each of the four group grids.
                dlg.GridGroupRow(Index) = vsgGroup(Index).Row
            Next Index
            dlg.ShowDialog()
            ' The copy runs only if the dialog was not cancelled and a start code was chosen.
            If Not dlg.Cancel And Not dlg.StartCode = "" Then
                ' sCode and strTmp start empty. The list is refreshed only when strTmp comes back
                ' non-empty, which happens only if G_LineCopyOtherIndex fills it.
                frmTop.G_LineCopyOtherIndex(dlg.Kind, dlg.StartCode, dlg.EndCode, sCode, strTmp)
                If Not (strTmp = "") Then
                    frmTop.G_ListRefresh("", True)
                End If
            End If

            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    '//***************************************************************
    ' 外部単価
    '//***************************************************************

    Public Sub mnuEditImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditImport.Click


        ' The import runs entirely inside the modal dialog. This handler only shows it and
        ' disposes it.
        Dim dlg As New dlgImport
        Try
            dlg.ShowDialog()
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try
    End Sub

    Public Sub mnuEditFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditFind.Click
        '//********************************************************
        '	検索
        '//********************************************************
        Dim dlg As New dlgFind
        ' The search runs inside the modal dialog.
        Try
            dlg.ShowDialog()
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try


        '//********************************************************
        '	クリっぷボードから貼り付け
        '//********************************************************
    End Sub

    ''' <summary>
    ''' Pastes the clipboard row into the current group. First it picks the target group code from
    ''' the same grid depth that the copy used. It keeps the copied code when the group is unchanged
    ''' and that code is not yet in the list; otherwise it asks frmTop for a new code for the
    ''' current kind. It then writes the row through G_LineAddUpdate and marks the data as needing a
    ''' save.
    ''' </summary>
    Public Sub mnuEditLinePut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditLinePut.Click
        Dim Index As Integer
        Dim sWoodCode As String
        Dim sCode As String
        Dim sOldCode As String
        Dim vsgGroup(3) As C1.Win.C1FlexGrid.C1FlexGrid

        vsgGroup(0) = frmTop.vsgGroup0
        vsgGroup(1) = frmTop.vsgGroup1
        vsgGroup(2) = frmTop.vsgGroup2
        vsgGroup(3) = frmTop.vsgGroup3
  ' The error trap starts only after the grid references are set. Errors past this point are
  ' reported at the end, in staff mode only.
  On Error Resume Next
        ' "@" stays as the group code if geKind matches none of the cases below.
        sCode = "" : sWoodCode = "@"
        Select Case geKind
            Case genmKind.geKindCyvirel, genmKind.geKindExt, genmKind.geKindMan, genmKind.geKindUsr
                ' The group code is column 0 of the selected row. It comes from grid 3 for these
                ' kinds, grid 2 for geKindWod and grid 1 for geKindWds, the same mapping the copy
                ' handler uses, so it can be compared with msClip(1).
                sWoodCode = vsgGroup(3)(vsgGroup(3).Row, 0)
            Case genmKind.geKindWod
                sWoodCode = vsgGroup(2)(vsgGroup(2).Row, 0)
            Case genmKind.geKindWds
                sWoodCode = vsgGroup(1)(vsgGroup(1).Row, 0)
            Case genmKind.geKindKen
                Exit Sub
        End Select

        With frmTop.vsgList
            'クリっぷボードと現在の木名が一致する場合コードは変えない
            If sWoodCode = msClip(1) Then
                ' The copied code is searched for in the Code column from row 0. The search is
                ' case-sensitive, needs a full match and does not wrap. A result below zero means
                ' the code is not in the list.
                Index = .FindRow(msClip(.Cols("Code").Index + 1), 0, .Cols("Code").Index, True, True, False)
                ' The copied code is reused only when it is absent, so a paste never adds a second
                ' row with an existing code.
                If Index < 0 Then
                    sCode = msClip(.Cols("Code").Index + 1)
                End If
            End If
            ' If the group differs or the code is taken, a fresh code is requested from the
            ' kind-specific generator.
            If sCode = "" Then
                Select Case geKind
                    Case genmKind.geKindWod
                        sCode = frmTop.GS_NewCodeWood("")
                    Case genmKind.geKindWds
                        sCode = frmTop.GS_NewCodeWoodSub()
                    Case genmKind.geKindCyvirel, genmKind.geKindExt, genmKind.geKindMan, genmKind.geKindUsr
                        sCode = frmTop.GS_NewCodeCyvirel("", "")
                End Select
            End If

            ' An empty result means no code could be issued, which the message reports as the
            ' location being full.
            If sCode = "" Then
                MsgBox("この場所は満杯になりました。" + vbCrLf + "他の場所を指定して下さい。", MsgBoxStyle.Exclamation, "確認メッセージ")
            Else
                Me.Cursor = Cursors.WaitCursor
                ' The old code is saved because the array is passed to G_LineAddUpdate with the
                ' new code swapped in.
                sOldCode = msClip(.Cols("Code").Index + 1)
                msClip(.Cols("Code").Index + 1) = sCode
                ' If the add or update fails, the clipboard gets its old code back, and nothing is
                ' remapped or marked as needing a save.
                If Not frmTop.G_LineAddUpdate(msClip) Then
                    ' 登録できなかったときは元のコードに戻し、コードの変換も要保存の印もしない
                    msClip(.Cols("Code").Index + 1) = sOldCode
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
                ' An empty marker means the row came from a cut. In that case G_ValCode is called
                ' with the code the clipboard held before and the new one. Otherwise the marker
                ' stays "1".
                If msClip(0) = "" Then
                    '//********************************************************
                    '	コード変換
                    '//********************************************************
                    frmTop.G_ValCode(sOldCode, sCode)
                Else
                    msClip(0) = "1"
                End If
                ' The change exists only inside the open transaction until Save commits it.
                gbNeedSave = True
                Me.Cursor = Cursors.Default
            End If
        End With
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "mnuEditLinePut_Click")
            End If
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only after a copy. It is False at startup, when entries are Nothing and Len
    ''' gives 0, and after a cut clears the marker.
    ''' </summary>
    Public Function IsEnabledLinePut() As Boolean
        Return (Len(msClip(0)) > 0)
    End Function


    '//********************************************************
    '	行全体をクリっぷボードへコピー
    '//********************************************************
    Public Sub mnuEditLineCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditLineCopy.Click
        ' Copies the selected list row into msClip. Only known columns and price columns are
        ' copied. The group code is read from the grid matching geKind, the row is flagged for
        ' aggregation unless it is a wood kind, and the paste menu is enabled with the row's name.
        Dim Index As Integer
        Dim nRow As Integer
        Dim vsgGroup(3) As C1.Win.C1FlexGrid.C1FlexGrid

        vsgGroup(0) = frmTop.vsgGroup0
        vsgGroup(1) = frmTop.vsgGroup1
        vsgGroup(2) = frmTop.vsgGroup2
        vsgGroup(3) = frmTop.vsgGroup3
  On Error Resume Next
        With frmTop.vsgList
            ' Only rows below the fixed rows count, and never the last row. For example, with 1
            ' fixed row and 12 rows, rows 1 to 10 are accepted. Otherwise nRow stays 0 and nothing
            ' is copied.
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 2 Then
                nRow = .Row
            End If
            If nRow > 0 Then
                '//********************************************************
                '	木名はコードから作るので格納しない
                '//********************************************************
                ReDim msClip(.Cols.Count + 2)
                ' Element 1 gets a placeholder 0, which the Select below overwrites for every kind
                ' except geKindKen.
                msClip(0) = "1" : msClip(1) = 0
                Select Case geKind
                    Case genmKind.geKindCyvirel, genmKind.geKindExt, genmKind.geKindMan, genmKind.geKindUsr
                        msClip(1) = vsgGroup(3)(vsgGroup(3).Row, 0)
                    Case genmKind.geKindWod
                        msClip(1) = vsgGroup(2)(vsgGroup(2).Row, 0)
                    Case genmKind.geKindWds
                        msClip(1) = vsgGroup(1)(vsgGroup(1).Row, 0)
                    ' For geKindKen the clipboard is emptied again and the method exits. The
                    ' marker is then empty and the paste caption is not changed.
                    Case genmKind.geKindKen
                        ReDim msClip(.Cols.Count + 2)
                        Exit Sub
                End Select
                ' Column 0 is skipped. Other columns are copied only if they are named in the list
                ' or their name starts with "Price" followed by a digit; for example, Price1 and
                ' Price10 both match on their first six characters. All other entries stay empty.
                For Index = 1 To .Cols.Count - 1
                    Select Case .Cols(Index).Name
                        Case "Code", "Index", "cName", "cStand", "cUnit", "Extra1", "Extra2", "HC", "Memo"
                            msClip(Index + 1) = .Item(nRow, Index)
                        Case Else
                            If Strings.Left(.Cols(Index).Name, 6) Like "Price#" Then msClip(Index + 1) = .Item(nRow, Index)
                    End Select
                Next Index
                ' Only the two wood kinds keep the copied HC value. Every other kind has it forced
                ' to "1".
                If geKind <> genmKind.geKindWod And geKind <> genmKind.geKindWds Then
                    '//********************************************************
                    '	木種以外は集計対象
                    '//********************************************************
                    msClip(.Cols("HC").Index + 1) = "1"
                End If

                ' The paste menu caption shows the name of the copied row.
                mnuEditLinePut.Text = "行貼り付け(&P) " + msClip(.Cols("cName").Index + 1)
                mnuEditLinePut.Enabled = True
            End If
        End With
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "mnuEditLineCopy_Click")
            End If
            Err.Clear()
        End If

    End Sub

    '//********************************************************
    '	クリップボードへコピーしたあと現在行を削除
    '//********************************************************
    Public Sub mnuEditLineCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditLineCut.Click
  On Error Resume Next
        ' Nothing is cut for geKindKen, which the copy handler also refuses.
        If geKind = genmKind.geKindKen Then Exit Sub
        With frmTop.vsgList
            ' This is the same row check as the copy, plus Row greater than 0, so a cut never
            ' deletes a row that could not be copied.
            If Not (.Row >= .Rows.Fixed And .Row <= .Rows.Count - 2 And .Row > 0) Then Exit Sub
        End With
        ' The copy must read the row before it is deleted. Clearing the marker afterwards makes
        ' the next paste take the G_ValCode path.
        mnuEditLineCopy_Click(mnuEditLineCopy, New System.EventArgs()) 'クリップボード
        msClip(0) = "" '再貼付け不可
        ' The row is deleted through the same method the delete menu uses, but with 1 as the first
        ' argument.
        Call frmTop.G_LineDel(1, True)
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "mnuEditLineCut_Click")
            End If
            Err.Clear()
        End If
    End Sub

    '//********************************************************
    '単価の削除
    '//********************************************************

    Public Sub mnuEditLineDel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditLineDel.Click


        ' The delete is left entirely to frmTop. This handler checks no row first.
        Call frmTop.G_LineDel(0, True)
    End Sub


    '//********************************************************
    '	単価の追加
    '//********************************************************
    Public Sub mnuEditLineAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditLineAdd.Click
        Dim Index As Integer
        With frmTop.vsgList
            ' Unlike edit and copy, the upper bound here includes the last row. If no row
            ' qualifies, Index stays 0 and nothing is added.
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 1 Then
                Index = .Row
            End If
        End With

        If Index > 0 Then
            Call frmTop.G_LineAddInput(Index)
        End If
    End Sub

    '//********************************************************
    '	単価の編集
    '//********************************************************
    Public Sub mnuEditLineEdit_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles mnuEditLineEdit.Click
        Dim Index As Integer
        With frmTop.vsgList
            ' The last row is excluded, as in the copy check. If no row qualifies, Index stays 0
            ' and nothing is edited.
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 2 Then
                Index = .Row
            End If
        End With

        If Index > 0 Then
            Call frmTop.G_LineEdit(Index)
        End If
    End Sub

    '//********************************************************
    '	別目次に単価データを移動
    '//********************************************************
    Public Sub mnuEditMoveOtherIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditMoveOtherIndex.Click
        Dim Index As Short

        Dim vsgGroup(3) As C1.Win.C1FlexGrid.C1FlexGrid
        Dim sCode As String
        Dim strTmp As String

        sCode = ""
        strTmp = ""


        vsgGroup(0) = frmTop.vsgGroup0
        vsgGroup(1) = frmTop.vsgGroup1
        vsgGroup(2) = frmTop.vsgGroup2
        vsgGroup(3) = frmTop.vsgGroup3

        ' The check runs before the dialog opens, so non-user rows never reach the move path.
        If frmTop.IsUserMakedData = False Then
            MsgBox("移動できるのはユーザーが作成した単価（青色）のみです。" + vbCr + "基準単価やランド計画単価は移動できません。", MsgBoxStyle.OkOnly, "確認メッセージ")
            Exit Sub
        End If

        Dim dlg As New dlgCyvirelIndex
        Try
            ' True selects the dialog's move behaviour. The steps below then turn a copy into a
            ' move.
            dlg.MoveMode = True
            For Index = 0 To 3
                dlg.GridGroupRow(Index) = vsgGroup(Index).Row
            Next Index
            dlg.ShowDialog()
            If Not dlg.Cancel And Not dlg.StartCode = "" Then
                ' A move is a copy to the other index, then a remap of references from sCode to
                ' strTmp, then deletion of the source row and a list refresh. This happens only
                ' when strTmp comes back non-empty.
                frmTop.G_LineCopyOtherIndex(dlg.Kind, dlg.StartCode, dlg.EndCode, sCode, strTmp)
                If Not (strTmp = "") Then
                    frmTop.G_ValCode(sCode, strTmp)
                    Call frmTop.G_LineDel(1, False)
                    Call frmTop.G_ListRefresh("", True)
                End If
            End If
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try

    End Sub
    '//********************************************************
    '	単価の名称
    '//********************************************************
    Public Sub mnuEditPriceName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditPriceName.Click
        Dim bFlg As Boolean
        Dim Index As Short


        Dim dlg As New dlgPriceName
        Try
            ' The dialog is loaded with the current price names. GB_Edit returns True when the
            ' edits are accepted.
            dlg.SetPriceNameAll(gsPriceName)
            bFlg = dlg.GB_Edit()
            If (bFlg) Then
                '//********************************************************
                '	名称更新
                '//********************************************************
                dlg.GetPriceNameAll(gsPriceName)
                If geKind <> genmKind.geKindKen Then
                    ' The header row, row 0, of columns Price1 to Price10 takes names 0 to 9. For
                    ' example, the Price3 header gets gsPriceName(2). This is skipped for
                    ' geKindKen.
                    For Index = 1 To 10
                        frmTop.vsgList(0, frmTop.vsgList.Cols("Price" & Index).Index) = gsPriceName(Index - 1)
                    Next Index
                End If
                ' The new names reach the database only through SavePriceName in the save handler.
                gbNeedSave = True
            End If
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    '//****************************************
    '	並び順の設定
    '//****************************************
    Public Sub mnuEditRowNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditRowNumber.Click
        Dim dlg As New dlgRowNumber
        Try
            dlg.ShowDialog()
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    '//********************************************************
    '単価コピー
    '//********************************************************
    Public Sub mnuEditUniform_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditUniform.Click
        Dim dlg As New dlgUniformly
        Try
            ' The dialog is given the current kind before it is shown.
            dlg.Kind = geKind
            dlg.ShowDialog()
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    '//********************************************************
    '閉じる
    '//********************************************************
    Public Sub mnuFileClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileClose.Click
        ' Closing goes through FormClosing, so the unsaved-changes prompt and the database
        ' teardown still apply.
        Me.Close()

    End Sub

    '//********************************************************
    '開く
    '//********************************************************

    Public Sub mnuFileOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileOpen.Click

        Dim Response As Integer
        Dim strTmp As String

        ' Any error below jumps to the handler at the end of this method.
        On Error GoTo mnuFileOpen_Click_Err
        '//********************************************************
        '	単価データベースの保存
        '//********************************************************
        Response = MsgBoxResult.No
        If (gbNeedSave) Then
            Response = MsgBox("単価の内容が変更されています。" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "変更を保存しますか？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel, "確認メッセージ")
        End If
        '        vbOK  1   OK
        '      vbCancel  2   キャンセル
        '        vbAbort  3   中止
        '        vbRetry  4   再試行
        '       vbIgnore  5   無視
        '        vbYes  6   はい
        '       vbNo  7   いいえ
        Select Case Response
            Case MsgBoxResult.Yes
                Call mnuFileSave_Click(mnuFileSave, New System.EventArgs())
                ' If the save failed, gbNeedSave is still set and the current file stays open.
                If gbNeedSave Then Exit Sub
            Case MsgBoxResult.Cancel
                Exit Sub
        End Select
        '//********************************************************
        '	ファイル選択
        '//********************************************************
        Dim dlg As New dlgFileOpen
            ' The dialog starts at the current database folder. Cancelling leaves strTmp empty,
            ' and the method then exits.
            dlg.MdbDir = gsMdbDir
            dlg.ShowDialog()
            If dlg.Cancel Then strTmp = "" Else strTmp = dlg.MdbDir
            dlg.Close()
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If


        '//********************************************************
        '	ファイル未選択
        '//********************************************************
        If (strTmp = "") Then Exit Sub

        '//********************************************************
        '	選択されたファイルが既に開かれている
        '//********************************************************
        If (UCase(gsMdbDir) = UCase(strTmp)) Then Exit Sub

        '//********************************************************
        '	データベースを閉じて再び開く
        '//********************************************************
        gsMdbDir = strTmp
        ' gsMdbDir already holds the new path here; choosing the path already open, compared
        ' case-insensitively, exited above. Pending edits are rolled back, the database is closed
        ' and reopened, and a new transaction starts so later edits can be committed or rolled
        ' back. The save flag and price names are then reset for the new file.
        gclsDbCyvirel.Rollback()
        G_MdbOpenClose(False)
        G_MdbOpenClose(True)
        gclsDbCyvirel.BeginTrans()
        gbNeedSave = False
        InitPriceName()
        '//********************************************************
        '	外部公表工種存在性判定
        '//********************************************************
        gbHaveExterior = GetHaveExterior()

        Me.Cursor = Cursors.WaitCursor
        ' All of frmTop's views are reloaded from the newly opened database.
        Call frmTop.RefreshAll()
        Me.Cursor = Cursors.Default
        Exit Sub

' Error codes 3044, 3045 and 3356 get a fixed message asking the user to close related
' applications. Any other error shows its own description.
mnuFileOpen_Click_Err:
        Me.Cursor = Cursors.Default
        Select Case Err.Number
            Case 3044, 3045, 3356
                MsgBox("関連アプリケーションを終了して下さい", MsgBoxStyle.Critical, gsTitle)
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical, gsTitle)
        End Select
        Err.Clear()

    End Sub


    '//********************************************************
    '	印刷設定
    '//********************************************************

    Public Sub mnuFilePrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFilePrint.Click


        ' Print settings are handled inside the modal dialog.
        Dim dlg As New dlgPrintSet
        Try
            dlg.ShowDialog()
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try
    End Sub

    '//********************************************************
    '	プリンタの設定
    '//********************************************************
    Public Sub mnuFilePrinter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFilePrinter.Click

        ' Printer setup is left to frmPrint, which FormClosing also closes and disposes.
        frmPrint.ShowPrinterSetup(CType(-1, System.Drawing.Printing.PaperKind), True)
    End Sub

    '//********************************************************
    '	保存
    '//********************************************************
    Public Sub mnuFileSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSave.Click

        ' Each step runs only if no error has occurred so far. A failure therefore leaves
        ' gbNeedSave set, and the close and open handlers treat that as a failed save.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Call SavePriceName()
        If Err.Number = 0 Then gclsDbCyvirel.CommitTrans()
        ' A new transaction starts right after the commit, so later edits stay revertible by the
        ' rollback on close or on open.
        If Err.Number = 0 Then gclsDbCyvirel.BeginTrans()
        If Err.Number = 0 Then gbNeedSave = False
        Me.Cursor = Cursors.Default
        If (Err.Number) Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "エラー")
            Err.Clear()
        Else
            MsgBox("単価の変更を保存しました。", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "確認メッセージ")
        End If

    End Sub

    '//********************************************************
    '	バージョン情報
    '//********************************************************
    Public Sub mnuHelpVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpVersion.Click

        ' Version information is shown in a modal dialog.
        Dim dlg As New dlgVersion
        Try
            dlg.ShowDialog()
            dlg.Close()
        Finally
            If Not (dlg Is Nothing) Then
                dlg.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The button is identified by its Tag rather than its name, and each Tag runs the matching
    ''' menu handler. A Tag that matches no case does nothing.
    ''' </summary>
    Private Sub tlb_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _tlb_Button3.Click, tlbButtonSave.Click, _tlb_Button7.Click, _tlb_Button9.Click, _tlb_Button12.Click, tlbButtonPrint.Click, tlbButtonAdd.Click, tlbButtonEdit.Click, tlbButtonDel.Click, tlbButtonFind.Click, tlbButtonUniform.Click, tlbButtonImport.Click
        Dim btnTag As System.Windows.Forms.ToolStripItem = CType(eventSender, System.Windows.Forms.ToolStripItem)


        ' Errors raised by the dispatched handlers are cleared here. Their message appears only in
        ' staff mode.
        On Error Resume Next
        Select Case btnTag.Tag
            Case "SAVE"
                Call mnuFileSave_Click(mnuFileSave, New System.EventArgs())
            Case "PRINT"
                Call mnuFilePrint_Click(mnuFilePrint, New System.EventArgs())
            Case "ADD"
                Call mnuEditLineAdd_Click(mnuEditLineAdd, New System.EventArgs())
            Case "EDIT"
                Call mnuEditLineEdit_Click(mnuEditLineEdit, New System.EventArgs())
            Case "DEL"
                Call mnuEditLineDel_Click(mnuEditLineDel, New System.EventArgs())
            Case "FIND"
                Call mnuEditFind_Click(mnuEditFind, New System.EventArgs())
            Case "UNIFORM"
                Call mnuEditUniform_Click(mnuEditUniform, New System.EventArgs())
            Case "IMPORT"
                Call mnuEditImport_Click(mnuEditImport, New System.EventArgs())
        End Select
        If (Err.Number) Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "tlb_ButtonClick")
            Err.Clear()
        End If

    End Sub
    Private Sub tlb_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tlb.ItemClicked

    End Sub
End Class
