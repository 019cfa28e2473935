' Runs four grids, vsgGroup0 to vsgGroup3, which share the handlers below. Each handler finds its
' grid's index with GetGridGroupIndex and looks the grid up in a local array that it builds again
' on every call. A drag goes in this order: MouseDown stores the press position; MouseMove on
' grids 1 to 3 starts the drag once the pointer moves more than 3 pixels and records the source
' grid and row; DragOver then sets the drop effect, marks the row above the pointer and keeps a
' marker row at the end of the source grid. Drag handling works only while geKind is geKindUsr.
' The other handlers set the input method on focus, handle Delete and Ctrl+C, V and X, save the
' value before an edit in msBeforeEdit, and reject text that GS_NameErr reports an error for.
Option Strict Off
Option Explicit On

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

#Region "ドラッグイベント"

    ''' <summary>
    ''' Grid 0 matches none of the hash-code cases below, so only grids 1 to 3 get a drop effect or
    ''' border marking here.
    ''' </summary>
    Private Sub vsgGroup_DragOver(ByVal EventSender As Object, ByVal EventArgs As DragEventArgs) Handles vsgGroup0.DragOver, vsgGroup1.DragOver, vsgGroup2.DragOver, vsgGroup3.DragOver
        '------------------------------------------------------------------------------------------------------
        '   ドラッグしてグリッドにオーバーしたら
        '------------------------------------------------------------------------------------------------------
        Dim l As Long
        ' Errors are skipped silently here and, unlike the other handlers, never reported, not
        ' even in staff mode.
        On Error Resume Next
        Dim bd As C1.Win.C1FlexGrid.CellBorder
        Dim pv As C1.Win.C1FlexGrid.CellRange
        Dim i As Short
        Dim lFound As Integer
        Dim lForeColor As Integer
        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        pv = New C1.Win.C1FlexGrid.CellRange
        bd = Nothing
        i = GetGridGroupIndex(EventSender)
        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3
        Select Case geKind
            Case genmKind.geKindUsr
                Select Case EventSender.GetHashCode
                    Case vsgGroup1.GetHashCode, vsgGroup2.GetHashCode, vsgGroup3.GetHashCode
                        ' Copy is offered when the drag started in the grid whose index is one
                        ' higher than this one, for example dragging from grid 3 over grid 2.
                        If mlDragSourceGrid - i = 1 Then
                            EventArgs.Effect = DragDropEffects.Copy   'アイコンの指定
                        End If
                        ' While the stored press position is nonzero, DragOver only measures the
                        ' distance from it. Once the pointer is more than 50 units away on either
                        ' axis, the position is reset to 0, so later events take the Else branch
                        ' that draws borders. A press at exactly X = 0 counts as no position.
                        If mlDragMousePosX Then
                            If Math.Abs(EventArgs.X - mlDragMousePosX) > 50 Or _
                               Math.Abs(EventArgs.Y - mlDragMousePosY) > 50 Then
                                ' In this distance check, a drop back onto the source grid itself
                                ' is also given the Copy effect.
                                If mlDragSourceGrid - i = 1 Or i = mlDragSourceGrid Then EventArgs.Effect = DragDropEffects.Copy   'アイコンの指定
                                mlDragMousePosX = 0
                                mlDragMousePosY = 0
                                Exit Sub
                            End If
                        Else
                            ' l is a new local set to 0 on each call, so the block below runs
                            ' whenever MouseRow is not 0.
                            With vsg(i)
                                'イベントを起こしているセルが異なる場合
                                If l <> .MouseRow Then
                                    mlDragRow = .MouseRow
                                    ' Grids are told apart by comparing hash codes, so l stays 0
                                    ' unless the pointer is over the grid the drag started from
                                    ' or the grid one level above it.
                                    If EventSender.GetHashCode <> vsg(mlDragSourceGrid).GetHashCode And mlDragSourceGrid - i <> 1 Then
                                        l = 0
                                    Else
                                        l = mlDragRow
                                    End If

                                    '行選択してたかの確認
                                    If l >= .Rows.Fixed Then
                                        ' All borders are first reset to the None style, so only
                                        ' one row stays marked as the pointer moves; the styles
                                        ' come from vsgList. Example: dragging from grid 3 over
                                        ' row 5 of grid 2 gives l = 5, so row 4 gets
                                        ' BorderSettingMove. Over row 5 of grid 3 itself, row 4
                                        ' gets BorderSettingNoMove.
                                        pv = .GetCellRange(0, 0, .Rows.Count - 1, .Cols.Count - 1)
                                        pv.Style = vsgList.Styles.Item("BorderSettingNone")
                                        If i = mlDragSourceGrid Then
                                            pv = .GetCellRange(l - 1&, 0, l - 1&, .Cols.Count - 1)
                                            pv.Style = vsgList.Styles.Item("BorderSettingNoMove")
                                        ElseIf mlDragSourceGrid - i = 1 Then
                                            pv = .GetCellRange(l - 1&, 0, l - 1&, .Cols.Count - 1)
                                            pv.Style = vsgList.Styles.Item("BorderSettingMove")
                                        End If
                                    Else
                                        ' When l is below Rows.Fixed, all markings are cleared and
                                        ' no row is highlighted.
                                        pv = .GetCellRange(0, 0, .Rows.Count - 1, .Cols.Count - 1)
                                        pv.Style = vsgList.Styles.Item("BorderSettingNone")
                                    End If
                                End If
                                '同じ番号のグリッドの場合
                                If EventSender.GetHashCode = vsg(mlDragSourceGrid).GetHashCode Then
                                    ' FindRow looks in column 1 from row 0 for a cell that is
                                    ' exactly the tab marker, case-sensitive and without wrapping.
                                    ' A result of -1 means no marker row exists yet, so at most
                                    ' one row is added per call.
                                    lFound = .FindRow("" & vbTab & "", 0, 1, True, True, False)
                                    If lFound = -1 Then
                                        .Rows.Count = .Rows.Count + 1
                                        ' Column 0 of the new row continues the numbering of the
                                        ' previous last row, with a step set per grid: 10000 for
                                        ' grid 1, 100 for grid 2 and 1 for grid 3. For example,
                                        ' 30000 in grid 1 gives 40000. If column 0 is not numeric,
                                        ' CDbl fails, the error is skipped and the number is not
                                        ' set.
                                        .Item(.Rows.Count - 1, 0) = CDbl(.Item(.Rows.Count - 2, 0)) + _
                                                                    IIf(i = 1, 10000, IIf(i = 2, 100, 1))
                                        .Item(.Rows.Count - 1, 1) = "" & vbTab & ""
                                    End If
                                End If
                                '色付け不具合により対処
                                Exit Select
                            End With
                        End If
                End Select
        End Select
    End Sub

#End Region

    '------------------------------------------------------------------------------------------------------
    '   フォーカスを受けた際の処理
    '------------------------------------------------------------------------------------------------------
    Private Sub vsgGroup_Enter(ByVal EventSender As Object, ByVal EventArgs As System.EventArgs) Handles vsgGroup0.Enter, vsgGroup1.Enter, vsgGroup2.Enter, vsgGroup3.Enter
        Dim i As Short
        On Error Resume Next

        i = GetGridGroupIndex(EventSender)

        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3
        ' Each time a grid gets focus, the input method is turned off if the grid does not allow
        ' editing and on if it does.
        If Not vsg(i).AllowEditing Then
            vsg(i).ImeMode = ImeMode.Off
        Else
            vsg(i).ImeMode = ImeMode.On
        End If

        ' An error from the steps above is shown, titled with the handler name, only in staff
        ' mode; it is then cleared, so it never leaves the handler.
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgGroup_GotFocus")
            End If
            Err.Clear()
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------
    '   キーボードイベント時の処理
    '------------------------------------------------------------------------------------------------------
    Private Sub vsgGroup_KeyDown(ByVal EventSender As Object, ByVal EventArgs As System.Windows.Forms.KeyEventArgs) Handles vsgGroup0.KeyDown, vsgGroup1.KeyDown, vsgGroup2.KeyDown, vsgGroup3.KeyDown
        ' GetGridGroupIndex runs before On Error Resume Next, so an error raised there is not
        ' skipped by this handler.
        Dim i As Short = GetGridGroupIndex(EventSender)

        On Error Resume Next
        Dim sTmp As String
        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3

        With vsg(i)
            'セルが指定されているならば
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 2 Then '最終行以外は処理を実行する
                ' Keys are handled only on a data row other than the last one. For example, with 1
                ' fixed row and 6 rows in all, only rows 1 to 4 respond.
                Select Case EventArgs.KeyCode
                    'DEL ならば、データを削除
                    Case System.Windows.Forms.Keys.Delete
                        If .AllowEditing Then
                            .StartEditing()
                            ' The editor text is blanked instead of the cell itself, so the
                            ' deletion goes through the normal edit path and ValidateEdit checks
                            ' the empty text.
                            .Editor.Text = ""
                        End If
                        Exit Select

                    Case System.Windows.Forms.Keys.C
                        If EventArgs.Control Then '"Ctrl+C"
                            'コピー
                            If ThatsNull(.Item(.Row, .Col), "") <> "" Then My.Computer.Clipboard.SetText(.Item(.Row, .Col))
                        End If
                        Exit Select

                    Case System.Windows.Forms.Keys.V
                        If EventArgs.Control And .AllowEditing Then '"Ctrl+V"
                            'ペースト
                            sTmp = My.Computer.Clipboard.GetText
                            ' With no tab in the clipboard text InStr returns 0, so the whole text
                            ' is pasted; when a tab is present, only the text before the first
                            ' tab is pasted.
                            If InStr(1, sTmp, vbTab) > 0 Then sTmp = Strings.Left(sTmp, InStr(1, sTmp, vbTab) - 1)
                            ' If the clipboard is empty or starts with a tab, no editor opens and
                            ' the cell keeps its value.
                            If sTmp <> "" Then
                                .StartEditing()
                                .Editor.Text = sTmp
                            End If
                        End If
                        Exit Select

                    Case System.Windows.Forms.Keys.X
                        If EventArgs.Control And .AllowEditing Then '"Ctrl+X"
                            'コピーしてから削除
                            vsgGroup_KeyDown(vsg(i), New System.Windows.Forms.KeyEventArgs(Keys.C Or Keys.Control))
                            vsgGroup_KeyDown(vsg(i), New System.Windows.Forms.KeyEventArgs(Keys.Delete))
                        End If
                        Exit Select
                End Select
            End If
        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgGroup_KeyDown")
            End If
            Err.Clear()
        End If
    End Sub

    Private Sub vsgGroup_MouseDown(ByVal EventSender As Object, ByVal EventArgs As System.Windows.Forms.MouseEventArgs) Handles vsgGroup0.MouseDown, vsgGroup1.MouseDown, vsgGroup2.MouseDown, vsgGroup3.MouseDown
        ' Stored for all four grids. MouseMove compares against it for its 3-pixel drag threshold,
        ' and DragOver for its 50-unit threshold.
        mlDragMousePosX = EventArgs.X
        mlDragMousePosY = EventArgs.Y
    End Sub

    Private Sub vsgGroup1_MouseMove(ByVal EventSender As Object, ByVal EventArgs As System.Windows.Forms.MouseEventArgs) Handles vsgGroup1.MouseMove, vsgGroup2.MouseMove, vsgGroup3.MouseMove
        Dim i As Short
        On Error Resume Next

        i = GetGridGroupIndex(EventSender)

        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3

        Select Case geKind
            Case genmKind.geKindUsr
                'マウス左ボタンが押されていたら
                If EventArgs.Button = System.Windows.Forms.MouseButtons.Left Then

                    ' i > 0 repeats the limit to grids 1 to 3 that the Handles clause already
                    ' sets.
                    If i > 0 Then
                        With vsg(i)
                            ' A press on a fixed header row, where MouseRow is below Rows.Fixed,
                            ' starts no drag.
                            If .MouseRow < .Rows.Fixed Then Exit Sub
                            If Math.Abs(EventArgs.X - mlDragMousePosX) > 3 Or _
                            Math.Abs(EventArgs.Y - mlDragMousePosY) > 3 Then

                                mlDragSourceGrid = i
                                ' The source row is the grid's current row, not the row under the
                                ' pointer.
                                mlDragSourceRow = vsg(i).Row
                                'ドラッグ開始
                                DoDragDrop(EventSender, DragDropEffects.Copy)
                            End If
                        End With
                    End If
                End If
        End Select
    End Sub

    Private Sub vsgGroup_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsgGroup0.StartEdit, vsgGroup1.StartEdit, vsgGroup2.StartEdit, vsgGroup3.StartEdit

        Dim i As Short = GetGridGroupIndex(sender)

        On Error Resume Next
        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3
        ' Saves the cell value as it was when the editor opened. Errors here are cleared without
        ' any message, even in staff mode.
        msBeforeEdit = vsg(i).Item(e.Row, e.Col)

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub vsgGroup_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles vsgGroup0.ValidateEdit, vsgGroup1.ValidateEdit, vsgGroup2.ValidateEdit, vsgGroup3.ValidateEdit

        Dim i As Short = GetGridGroupIndex(sender)

        On Error Resume Next
        Dim sTmp As String = ""
        Dim sTmp2 As String
        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3

        sTmp2 = vsg(i).Editor.Text
        ' GS_NameErr returns an error message for the edited text, or an empty string when the
        ' text is accepted. A message sets e.Cancel, so the grid does not accept the text.
        sTmp = GS_NameErr(sTmp2, True, 32)
        If sTmp <> "" Then
            MsgBox(sTmp, MsgBoxStyle.Critical, "入力エラー")
            e.Cancel = True
        End If

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsgGroup_ValidateEdit")
            End If
            Err.Clear()
        End If
    End Sub
End Class
