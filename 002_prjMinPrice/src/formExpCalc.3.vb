' Handles user actions on the estimate calculation form: two pairs of rounding-kind combo boxes,
' the transport check box, three buttons that open sub-dialogs, and the form load. Each rounding
' combo box records its selection when its list drops down. Its change handler compares the new
' selection with that record and enables the renewal button only when they differ. The transport
' check box enables renewal on any change. Every handler runs under On Error Resume Next and
' clears Err before returning, so failures are swallowed instead of being raised to the form.
Option Strict Off
Option Explicit On
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form
#Region "定数・変数定義"

#End Region
#Region "コントロール イベントプロシージャ"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 端数処理リスト クリック後処理</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cboKyotuRoundKind_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cboKyotuRoundKind0.SelectedIndexChanged, cboKyotuRoundKind1.SelectedIndexChanged
        ' Maps the sender to the slot shared with the DropDown handler. This call comes before On
        ' Error Resume Next, so an exception from it is not suppressed here.
        Dim i As Short = GetcboKyotuRoundKindIndex(eventSender)
        On Error Resume Next
        ' Compares against the index saved at the last DropDown. For example, a saved 2 and a new
        ' 3 enables renewal, while reselecting item 2 leaves the button as it was. This handler
        ' only ever enables the button, never disables it.
        If mnCboKyotuRoundKindIndex(i) <> GetcboKyotuRoundKindObject(i).SelectedIndex Then
            cmdRenewal.Enabled = True
        End If
        ' Resets the error state so a suppressed error does not stay visible in Err after the
        ' handler returns.
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 端数処理リスト ドロップダウン時処理</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cboKyotuRoundKind_DropDown(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cboKyotuRoundKind0.DropDown, cboKyotuRoundKind1.DropDown
        Dim i As Short = GetcboKyotuRoundKindIndex(eventSender)
        On Error Resume Next
        ' Takes a snapshot when the list opens, so the change handler can tell a real change from
        ' reselecting the same item.
        mnCboKyotuRoundKindIndex(i) = GetcboKyotuRoundKindObject(i).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 現場端数処理リスト クリック後処理</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cboGenbaRoundKind_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cboGenbaRoundKind0.SelectedIndexChanged, cboGenbaRoundKind1.SelectedIndexChanged
        Dim i As Short = GetcboGenbaRoundKindIndex(eventSender)
        On Error Resume Next
        ' Follows the same rule as the common rounding lists, but uses the separate site-level
        ' slot array, so the two groups never overwrite each other's snapshots.
        If mnCboGenbaRoundKindIndex(i) <> GetcboGenbaRoundKindObject(i).SelectedIndex Then
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 現場端数処理リスト ドロップダウン時処理</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cboGenbaRoundKind_DropDown(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cboGenbaRoundKind0.DropDown, cboGenbaRoundKind1.DropDown
        Dim i As Short = GetcboGenbaRoundKindIndex(eventSender)
        On Error Resume Next
        ' Records the site-level selection at drop-down time for the comparison in the change
        ' handler above.
        mnCboGenbaRoundKindIndex(i) = GetcboGenbaRoundKindObject(i).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 輸送チェック ON OFF時処理</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub chk輸送_CheckStateChanged(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles chk輸送.CheckStateChanged
        ' No previous value is recorded, so any state change enables renewal, including toggling
        ' back to the original state.
        On Error Resume Next
        '更新可能とする
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 補正・端数フォーム表示</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cmdHosei_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cmdHosei.Click
        On Error Resume Next

        ' The electric type opens no dialog at all. Every other type passes 0 and the current type
        ' to LoadForm of the other-adjustment dialog, which is left to show itself.
        Select Case meExpTemp
            Case geExpDisp.eDenki
            Case Else
                Using Form As New DlgExpOther
                    With Form
                        .LoadForm(0, meExpTemp)
                    End With
                    ' Disposes explicitly before the End Using disposal also runs.
                    Form.Dispose()
                End Using
        End Select

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 機器間接費フォーム表示</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cmd機器間接費_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cmd機器間接費.Click
        On Error Resume Next

        Using Form As New DlgExpCalcKiki
            With Form
                ' Sets NotReadSetting to False before the dialog is shown. Passing Me makes this
                ' form the owner of the modal dialog.
                .NotReadSetting = False
                .ShowDialog(Me)
                .Dispose()
            End With
        End Using

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' 仮設建物季節別労務フォーム表示</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub cmd冬季_Click(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles cmd冬季.Click
        On Error Resume Next

        Using Form As New DlgExpCalcTouki
            With Form
                ' Hands the current type to the dialog through eBig before it is shown. ShowDialog
                ' is called here without an owner.
                .eBig = meExpTemp
                .ShowDialog()
                .Dispose()
            End With
        End Using

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
#End Region
#Region "一般処理"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' フォームロード時処理</summary>
    ''' <param name="eventSender">コントロール</param>
    ''' <param name="e">変化値</param>
    ''' <remarks></remarks>
    ''' --------------------------------------------------------------------------------
    Private Sub DlgExpCalc_Load(ByVal eventSender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Errors here, such as a bad help path, are ignored, so the form still loads without help.
        On Error Resume Next

        'ヘルプファイルパス設定
        hlp.HelpNamespace = gLpPath & "Help\MinPrice.chm"

        ' The help file is resolved relative to gLpPath. With the TopicId navigator, keyword 21 is
        ' read as a topic id, so pressing F1 on this form opens that topic.
        hlp.SetHelpNavigator(Me, HelpNavigator.TopicId)
        hlp.SetHelpKeyword(Me, 21)

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
#End Region
End Class
