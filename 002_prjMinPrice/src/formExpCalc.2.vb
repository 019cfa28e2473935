' Event handlers for an expense-calculation form that react to check boxes and rounding combo
' boxes. Most handlers only set cmdRenewal.Enabled to True, so a change on screen makes the renew
' button available. The Enter and GotFocus handlers fill txtToolTip with help text read from the
' Expenses table, keyed by Big = meExpTemp, a fixed Mdl code and Sml = -1. Each rounding combo
' pair, suffixed 0 and 1, works in two steps: the DropDown handler stores the current
' SelectedIndex in an mnCbo...Index array slot, and the SelectedIndexChanged handler compares the
' new index with that stored value. Errors are absorbed with On Error and then cleared, so the
' handlers never raise to the caller.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナによって生成されたコード "
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to these controls.
    ''' </summary>
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cboDouroIji As System.Windows.Forms.ComboBox
    Public WithEvents lblDouroIji As System.Windows.Forms.Label
    Public WithEvents hlp As System.Windows.Forms.HelpProvider
    ''' <summary>
    ''' Rounding combos come in pairs suffixed 0 and 1. The handlers map a sender to its slot
    ''' through the Get...Index helpers, then use that slot both for the mnCbo...Index arrays and
    ''' for the matching Get...Object lookup.
    ''' </summary>
    Public WithEvents cboGenbaRoundKind0 As System.Windows.Forms.ComboBox
    Public WithEvents cboKyotuRoundKind0 As System.Windows.Forms.ComboBox
    Public WithEvents cboTotalRoundKind0 As System.Windows.Forms.ComboBox
    Public WithEvents cboTyokuRoundKind0 As System.Windows.Forms.ComboBox
    Public WithEvents cboGenbaRoundPos0 As System.Windows.Forms.ComboBox
    Public WithEvents cboKyotuRoundPos0 As System.Windows.Forms.ComboBox
    Public WithEvents lblRoundGenba0 As System.Windows.Forms.Label
    Public WithEvents lblRoundKyotu0 As System.Windows.Forms.Label
    Public WithEvents cboGenbaRoundKind1 As System.Windows.Forms.ComboBox
    Public WithEvents cboKyotuRoundKind1 As System.Windows.Forms.ComboBox
    Public WithEvents cboTyokuRoundKind1 As System.Windows.Forms.ComboBox
    Public WithEvents cboTotalRoundKind1 As System.Windows.Forms.ComboBox
    Public WithEvents cboGenbaRoundPos1 As System.Windows.Forms.ComboBox
    Public WithEvents lblRoundGenba1 As System.Windows.Forms.Label
    Public WithEvents cboKyotuRoundPos1 As System.Windows.Forms.ComboBox
    Public WithEvents lblRoundKyotu1 As System.Windows.Forms.Label
    Public WithEvents cboTyokuRoundPos1 As System.Windows.Forms.ComboBox
    Public WithEvents cboTotalRoundPos1 As System.Windows.Forms.ComboBox
    Public WithEvents lblRoundTyoku1 As System.Windows.Forms.Label
    Public WithEvents lblRoundTotal1 As System.Windows.Forms.Label
#End Region

    '機器費関連
    Private Sub cboDouroIji_Click()
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' Under On Error Resume Next a failure here skips the assignment, and Err is cleared so no
        ' stale error number is left for later Err checks.
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Loads the help text for the road-maintenance combo, which uses Mdl code 14.
    ''' </summary>
    Private Sub cboDouroIji_GotFocus()
        On Error GoTo Err_Renamed

        ' The query is built by splicing meExpTemp into the Big condition, and the string it
        ' returns replaces txtToolTip's text. If the query fails, control jumps to the label and
        ' the previous text stays.
        Me.txtToolTip.Text = gclsDbExp.ExecuteScalarStr("SELECT [経費ToolTip] FROM Expenses WHERE [Big] = " & meExpTemp & " And [Mdl] = 14 And [Sml] = -1;")
' Both the error path and the normal fall-through reach this label, so the Err.Number test is what
' tells them apart.
Err_Renamed:
        If Err.Number <> 0 Then
            VB.Err.Clear()
        End If
    End Sub
    Private Sub chkExpDisp_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExpDisp.CheckStateChanged
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' Any change to this check box only makes cmdRenewal available; no value is recomputed
        ' here.
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub chkImageUp_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkImageUp.CheckStateChanged
        Dim lRow As Short
        On Error Resume Next
        ' The four display types listed leave the grid alone and go straight to enabling
        ' cmdRenewal. Every other type restyles the grid row.
        Select Case meExpTemp
            Case CType(mdlMe.geExpDisp.eMinkan, geExpDisp), CType(mdlMe.geExpDisp.eDenki, geExpDisp), CType(mdlMe.geExpDisp.eSuidouSai, geExpDisp), CType(mdlMe.geExpDisp.eOkugai, geExpDisp)
                '機械器具費が画面表示にないとき
            Case Else
                With Me.gridRitu1
                    ' C1FlexGrid.FindRow searches column Mdl from row 0 for the exact,
                    ' case-sensitive text "52" without wrapping. It returns -1 when no row
                    ' matches, and then the styling is skipped.
                    lRow = .FindRow(CStr(52), 0, .Cols("Mdl").Index, True, True, False)
                    If lRow > -1 Then
                        If Me.chkImageUp.CheckState = CheckState.Checked Then
                            '印刷時実数
                            SetGridBackColor(gridRitu1, lRow, .Cols("Name").Index, lRow, .Cols("Per").Index, SystemColors.Window)
                            ' When checked, the cells from column Name through column Per in the
                            ' found row get the Window background and flat text, the normal
                            ' editable look.
                            SetGridTextEffect(gridRitu1, lRow, .Cols("Name").Index, lRow, .Cols("Per").Index, C1.Win.C1FlexGrid.TextEffectEnum.Flat)
                        Else
                            '画面表示外
                            SetGridBackColor(gridRitu1, lRow, .Cols("Name").Index, lRow, .Cols("Per").Index, SystemColors.Control)
                            ' When unchecked, the same cells get the Control background and inset
                            ' text, so the row looks set apart from the active entries.
                            SetGridTextEffect(gridRitu1, lRow, .Cols("Name").Index, lRow, .Cols("Per").Index, C1.Win.C1FlexGrid.TextEffectEnum.Inset)
                        End If
                    End If
                End With
        End Select
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        cmdRenewal.Enabled = True
        ' There is one Err check for the whole handler. A failing step is skipped, and execution
        ' still reaches the line that enables cmdRenewal.
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '作業損料補正
    Private Sub chkSabou_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSabou.CheckStateChanged
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub chkSabou_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles chkSabou.Enter
        On Error GoTo Err_Renamed

        ' Help text for chkSabou uses Mdl code 13. On failure, txtToolTip keeps its previous text.
        Me.txtToolTip.Text = gclsDbExp.ExecuteScalarStr("SELECT [経費ToolTip] FROM Expenses WHERE [Big] = " & meExpTemp & " And [Mdl] = 13 And [Sml] = -1;")
Err_Renamed:
        If Err.Number <> 0 Then
            VB.Err.Clear()
        End If
    End Sub
    '機械間接費補正
    Private Sub chk機器間接費_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk機器間接費.CheckStateChanged
        On Error Resume Next
        ' cmd機器間接費 is enabled only when the check box itself is enabled and checked. For example,
        ' an enabled but unchecked box gives False, and a disabled box forces False whatever its
        ' check state.
        If Me.chk機器間接費.Enabled = True Then
            'UPGRADE_NOTE: オブジェクト cmd機器間接費.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            cmd機器間接費.Enabled = (chk機器間接費.CheckState = CheckState.Checked)
        Else
            'UPGRADE_NOTE: オブジェクト cmd機器間接費.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
            cmd機器間接費.Enabled = False
        End If
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '大都市補正
    Private Sub chk大都市補正_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chk大都市補正.CheckStateChanged
        ' Passes the option index of grid工種区分 to grid工事場所区分_Enabled each time this box flips, so
        ' the enabled state of the location grid follows this check box. After that, cmdRenewal is
        ' made available.
        On Error Resume Next
        'UPGRADE_WARNING: オブジェクト GetGridOptIndex(grid工種区分) のカスタム プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"' をクリックしてください。
        grid工事場所区分_Enabled(GetGridOptIndex(grid工種区分))
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub
    Private Sub chk大都市補正_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles chk大都市補正.Enter

        On Error GoTo Err_Renamed
        ' Help text for chk大都市補正 uses Mdl code 27, with the same Big and Sml keys as the other
        ' help lookups.
        Me.txtToolTip.Text = gclsDbExp.ExecuteScalarStr("SELECT [経費ToolTip] FROM Expenses WHERE [Big] = " & meExpTemp & " AND [Mdl] = 27 AND [Sml] = -1;")

Err_Renamed:
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub chk機器間接費_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles chk機器間接費.Enter
        On Error GoTo Err_Renamed

        ' Help text for chk機器間接費 uses Mdl code 29.
        Me.txtToolTip.Text = gclsDbExp.ExecuteScalarStr("SELECT [経費ToolTip] FROM Expenses WHERE [Big] = " & meExpTemp & " AND [Mdl] = 29 AND [Sml] = -1;")

Err_Renamed:
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub ChkTax_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTax.CheckStateChanged
        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' The tax check box only marks the form as changed, through cmdRenewal.
        cmdRenewal.Enabled = True
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboTotalRoundPos_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTotalRoundPos0.SelectedIndexChanged, cboTotalRoundPos1.SelectedIndexChanged
        Dim nIndex As Short

        ' The doubled parentheses pass eventSender by value. This line runs before On Error Resume
        ' Next is set, so an exception from the helper is not absorbed by this handler.
        nIndex = GetCboTotalRoundPosIndex((eventSender))

        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' cmdRenewal is enabled only if the index differs from the one stored at the last
        ' drop-down. For example, stored 2 and reselected 2 leaves the button as it was; stored 2
        ' and new 3 enables it.
        If mnCboTotalRoundPosIndex(nIndex) <> GetCboTotalRoundPosObject(nIndex).SelectedIndex Then
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub cboTotalRoundPos_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTotalRoundPos0.DropDown, cboTotalRoundPos1.DropDown
        Dim nIndex As Short

        nIndex = GetCboTotalRoundPosIndex((eventSender))

        On Error Resume Next
        ' Records the index before the list opens, so the SelectedIndexChanged handler can tell a
        ' real change from a reselection of the same item.
        mnCboTotalRoundPosIndex(nIndex) = GetCboTotalRoundPosObject(nIndex).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboTyokuRoundPos_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTyokuRoundPos0.SelectedIndexChanged, cboTyokuRoundPos1.SelectedIndexChanged
        Dim nIndex As Short

        nIndex = GetCboTyokuRoundPosIndex((eventSender))

        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' If the selection differs from the stored value, the direct-cost total is recalculated
        ' first, but only for slot 0 while meExpTemp is eKoukyo. Slot 1 and other display types
        ' only enable cmdRenewal.
        If mnCboTyokuRoundPosIndex(nIndex) <> GetCboTyokuRoundPosObject(nIndex).SelectedIndex Then
            If nIndex = 0 Then
                If meExpTemp = mdlMe.geExpDisp.eKoukyo Then
                    Call Sum公共建築直接工事費()
                End If
            End If
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboTyokuRoundPos_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTyokuRoundPos0.DropDown, cboTyokuRoundPos1.DropDown
        Dim nIndex As Short

        nIndex = GetCboTyokuRoundPosIndex((eventSender))

        On Error Resume Next
        mnCboTyokuRoundPosIndex(nIndex) = GetCboTyokuRoundPosObject(nIndex).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboKyotuRoundPos_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboKyotuRoundPos0.SelectedIndexChanged, cboKyotuRoundPos1.SelectedIndexChanged
        Dim nIndex As Short

        nIndex = GetcboKyotuRoundPosIndex((eventSender))

        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' Same stored-index comparison as the other rounding combos; a Kyotu change only enables
        ' cmdRenewal.
        If mnCboKyotuRoundPosIndex(nIndex) <> GetcboKyotuRoundPosObject(nIndex).SelectedIndex Then
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboKyotuRoundPos_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboKyotuRoundPos0.DropDown, cboKyotuRoundPos1.DropDown
        Dim nIndex As Short

        nIndex = GetcboKyotuRoundPosIndex((eventSender))

        On Error Resume Next
        ' Snapshot for the Kyotu position combo, kept per slot in mnCboKyotuRoundPosIndex.
        mnCboKyotuRoundPosIndex(nIndex) = GetcboKyotuRoundPosObject(nIndex).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboGenbaRoundPos_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGenbaRoundPos0.SelectedIndexChanged, cboGenbaRoundPos1.SelectedIndexChanged
        Dim nIndex As Short

        nIndex = GetcboGenbaRoundPosIndex((eventSender))

        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' A Genba position change enables cmdRenewal only when the index differs from the
        ' drop-down snapshot.
        If mnCboGenbaRoundPosIndex(nIndex) <> GetcboGenbaRoundPosObject(nIndex).SelectedIndex Then
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboGenbaRoundPos_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboGenbaRoundPos0.DropDown, cboGenbaRoundPos1.DropDown
        Dim nIndex As Short

        nIndex = GetcboGenbaRoundPosIndex((eventSender))

        On Error Resume Next
        ' Snapshot for the Genba position combo, kept per slot.
        mnCboGenbaRoundPosIndex(nIndex) = GetcboGenbaRoundPosObject(nIndex).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub cboTotalRoundKind_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTotalRoundKind0.SelectedIndexChanged, cboTotalRoundKind1.SelectedIndexChanged
        Dim nIndex As Short

        nIndex = GetCboTotalRoundKindIndex((eventSender))

        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' Total rounding kind follows the same rule: an unchanged index leaves cmdRenewal as it
        ' was.
        If mnCboTotalRoundKindIndex(nIndex) <> GetCboTotalRoundKindObject(nIndex).SelectedIndex Then
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboTotalRoundKind_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTotalRoundKind0.DropDown, cboTotalRoundKind1.DropDown
        Dim nIndex As Short

        nIndex = GetCboTotalRoundKindIndex((eventSender))

        On Error Resume Next
        ' Snapshot for the total rounding kind combo, kept per slot.
        mnCboTotalRoundKindIndex(nIndex) = GetCboTotalRoundKindObject(nIndex).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboTyokuRoundKind_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTyokuRoundKind0.SelectedIndexChanged, cboTyokuRoundKind1.SelectedIndexChanged
        Dim nIndex As Short

        nIndex = GetCboTyokuRoundKindIndex((eventSender))

        'UPGRADE_NOTE: オブジェクト cmdRenewal.Enabled の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' をクリックしてください。
        On Error Resume Next
        ' Mirrors the Tyoku position handler. A changed kind in slot 0 under eKoukyo calls
        ' Sum公共建築直接工事費 before cmdRenewal is enabled.
        If mnCboTyokuRoundKindIndex(nIndex) <> GetCboTyokuRoundKindObject(nIndex).SelectedIndex Then
            If nIndex = 0 Then
                If meExpTemp = mdlMe.geExpDisp.eKoukyo Then
                    Call Sum公共建築直接工事費()
                End If
            End If
            cmdRenewal.Enabled = True
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Private Sub cboTyokuRoundKind_DropDown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTyokuRoundKind0.DropDown, cboTyokuRoundKind1.DropDown
        Dim nIndex As Short

        nIndex = GetCboTyokuRoundKindIndex((eventSender))

        On Error Resume Next
        mnCboTyokuRoundKindIndex(nIndex) = GetCboTyokuRoundKindObject(nIndex).SelectedIndex
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

End Class
