' A modal dialog for editing ten price names in a two-column grid. The caller fills the names with
' SetPriceNameAll, calls GB_Edit to show the dialog, and reads them back with GetPriceNameAll. On
' load, msPriceName is copied into the grid rows below the fixed header rows. OK checks each
' name's length, then writes changed cells back into msPriceName. It clears mbCancel only when at
' least one name differs, and GB_Edit reports its result from that flag.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Friend Class dlgPriceName
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set to True by OK when any name changed; nothing in this class resets it.
	''' </summary>
	Private mbNeedSave As Boolean
	
	'開始時の値
    Private msPriceName(9) As String
	
	''' <summary>
	''' Starts True, so every way of closing except an OK that changed something reports a cancel.
	''' </summary>
	Private mbCancel As Boolean = True


    Public Function GB_Edit() As Boolean
        On Error Resume Next

        ShowDialog()

        ' Returns True only if mbCancel was cleared, which happens when OK found at least one
        ' changed name.
        GB_Edit = Not mbCancel

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Function


    Private Sub dlgPriceName_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim r As C1.Win.C1FlexGrid.CellRange
        Dim cs As C1.Win.C1FlexGrid.CellStyle = Nothing
        On Error Resume Next

        Dim i As Short
        Dim idx As Short

        With vsg

            .BeginUpdate()

            .Cols.Count = 2

            .Item(0, 0) = ""
            .Item(0, 1) = "名称"
            .Cols(0).TextAlign = TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = TextAlignEnum.LeftCenter

            r = .GetCellRange(0, 1)
            r.StyleNew.TextAlign = TextAlignEnum.CenterTop

            ' The label column takes a quarter of the grid's client width.
            .Cols(0).Width = .ClientSize.Width / 4
            ' Sizes the grid so every row shows without scrolling: row height times row count plus
            ' the border the client area excludes. For example, 11 rows of 20 pixels with a
            ' 4-pixel border give 224.
            .Height = .Rows.DefaultSize * .Rows.Count + (.Height - .ClientSize.Height)

            ' Data starts after the fixed header rows, so price i sits in row i + Rows.Fixed.
            idx = .Rows.Fixed

            For i = 0 To 9
                .Item(idx, 0) = "単価" & CStr(i + 1)
                .Item(idx, 1) = msPriceName(i)
                idx = idx + 1
            Next

            .EndUpdate()

        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
            End If
            Err.Clear()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        Dim bChangeFlag As Boolean
        On Error Resume Next

        Dim sMsg As String = ""
        Dim idx As Short
        Dim i As Short

        With vsg
            idx = .Rows.Fixed
            For i = 0 To 9

                ' Names longer than 64 characters are rejected. The first too-long row is
                ' selected, and DialogResult None keeps the dialog open so the user can correct
                ' it.
                If Len(.Item(idx, 1)) > 64 Then
                    sMsg = "単価" & CStr(i + 1) & "の名称が長すぎます。"
                End If

                If Len(sMsg) Then
                    .Row = idx
                    .Focus()
                    MsgBox(sMsg, MsgBoxStyle.Critical, "入力エラー")
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                idx = idx + 1
            Next

            idx = .Rows.Fixed

            For i = 0 To 9
                ' Only entries that differ from the starting value are overwritten and counted as
                ' a change.
                If msPriceName(i) <> .Item(idx, 1) Then
                    msPriceName(i) = .Item(idx, 1)
                    bChangeFlag = True
                End If
                idx = idx + 1
            Next

        End With

        If bChangeFlag Then mbNeedSave = True
        ' An OK with no edits leaves mbCancel True, so GB_Edit returns False even though the
        ' dialog closed with OK.
        mbCancel = Not bChangeFlag

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdOK_Click")
            End If
            Err.Clear()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub vsg_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles vsg.AfterEdit
        On Error Resume Next

        ' The IME is switched on again after each edit, on entering the grid and on each cell
        ' move, so Japanese names can be typed directly.
        vsg.ImeMode = ImeMode.On

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub vsg_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsg.Enter
        On Error Resume Next

        vsg.ImeMode = ImeMode.On

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub vsg_RowColChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles vsg.RowColChange
        On Error Resume Next

        vsg.ImeMode = ImeMode.On

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub dlgPriceName_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next

        ' Closing from the window's own close button counts as a cancel.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            mbCancel = True
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        mbCancel = True

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub vsg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles vsg.KeyDown
        On Error Resume Next

        On Error Resume Next
        Dim TmpText As String
        With vsg
            ' Clipboard and delete keys act only on data rows, not on the header.
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 1 Then
                Select Case e.KeyCode
                    Case Keys.Delete
                        .StartEditing()
                        ' Delete opens the editor with empty text. vsg_ValidateEdit then refuses
                        ' the empty name when the edit ends.
                        .Editor.Text = ""
                    Case Keys.C
                        If e.Control = True Then
                            If ThatsNull(.Item(.Row, .Col), "") <> "" Then
                                My.Computer.Clipboard.SetText(.Item(.Row, .Col))
                            End If
                        End If
                    Case Keys.V
                        If e.Control = True Then
                            TmpText = My.Computer.Clipboard.GetText()
                            ' Only the text before the first tab is pasted, so a multi-cell copy
                            ' such as "A" & vbTab & "B" pastes "A".
                            If InStr(1, TmpText, vbTab) > 0 Then
                                TmpText = Strings.Left(TmpText, InStr(1, TmpText, vbTab) - 1)
                            End If
                            If TmpText <> "" Then
                                .StartEditing()
                                .Editor.Text = TmpText
                            End If
                        End If
                    Case Keys.X
                        If e.Control = True Then
                            ' Cut reuses this handler: a synthetic Ctrl+C copies the cell, then a
                            ' synthetic Delete clears it.
                            vsg_KeyDown(vsg, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.C Or System.Windows.Forms.Keys.Control))
                            vsg_KeyDown(vsg, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Delete))
                        End If
                End Select
            End If
        End With

        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "vsg_KeyDown")
            End If
            Err.Clear()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub vsg_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles vsg.ValidateEdit

        With vsg

            ' A blank name is refused, and e.Cancel keeps the editor open until text is entered.
            If Len(.Editor.Text) = 0 Then
                MsgBox("名称を入力してください。", MsgBoxStyle.OkOnly, "確認メッセージ")
                e.Cancel = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Copies only when both arrays have the same length, so the caller must pass ten elements. Any
    ''' other length is silently ignored.
    ''' </summary>
    Public Sub SetPriceNameAll(ByRef sPriceName() As String)
        Dim i As Integer

        If msPriceName.Length = sPriceName.Length Then
            For i = 0 To msPriceName.Length - 1
                msPriceName(i) = sPriceName(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Like SetPriceNameAll, this fills the caller's array only when it has exactly ten elements;
    ''' otherwise the array is left unchanged.
    ''' </summary>
    Public Sub GetPriceNameAll(ByRef sPriceName() As String)
        Dim i As Integer

        If msPriceName.Length = sPriceName.Length Then
            For i = 0 To msPriceName.Length - 1
                sPriceName(i) = msPriceName(i)
            Next
        End If
    End Sub
End Class
