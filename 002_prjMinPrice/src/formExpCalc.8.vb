' Turns the choices shown on the expert-option form into stored option values. The Save_ routines
' add entries to gclsDataExp, keyed by meExpTemp and a number code. They read control state
' directly or through GetExpDetailValue, which maps a code to the grid, checkbox or combo that
' holds that setting. The renewal button picks one Cmd_Renewal_ routine by meExpTemp. That routine
' writes the chosen values into ExpOption rows keyed by Big (the mode), Mdl (the same codes) and
' Kind -1, then runs the shared tab, rounding, image, tax and breakdown updates. None of these
' routines raises an error to its caller.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1FlexGrid
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

#Region "エキスパートオプションの保存"
    ''' <summary>
    ''' Stores the tax checkbox state, read through code 18 of GetExpDetailValue, into
    ''' mValue.消費税.Value and also as entry 18. Result is copied back from mValue after the Add, so
    ''' both hold the same number unless the first assignment failed and Resume Next skipped it.
    ''' </summary>
    Private Sub Save_消費税()
        On Error Resume Next
        mValue.消費税.Value = GetExpDetailValue(18)
        ' Each Add opens an entry for the current mode with a code and two sub keys, here both -1.
        ' The Result and LclStr assignments that follow act on gclsDataExp after that Add, so they
        ' must stay below it.
        gclsDataExp.Add(meExpTemp, 18, -1, -1)
        gclsDataExp.Result = mValue.消費税.Value
        gclsDataExp.LclStr1 = mValue.消費税.Name1
        gclsDataExp.LclStr2 = mValue.消費税.Name2

        If (Err.Number <> 0) Then Err.Clear()
    End Sub
    Private Sub Save_経費内訳記載()
        On Error Resume Next
        gclsDataExp.Add(meExpTemp, 19, -1, -1)
        ' CheckState is stored as its number: 0 for unchecked, 1 for checked and 2 for
        ' indeterminate.
        gclsDataExp.Result = chkExpDisp.CheckState
        gclsDataExp.LclStr1 = chkExpDisp.Text

        If (Err.Number <> 0) Then Err.Clear()
    End Sub
    Private Sub Save_施工時期補正()
        On Error Resume Next
        Dim index As Short
        ' Writes four entries under code 21 with Kind 0 and sub keys 0 to 3. Nothing in the loop
        ' body depends on index, so all four carry the same rate, title and method.
        For index = 0 To 3
            gclsDataExp.Add(meExpTemp, 21, 0, index)
            gclsDataExp.Result = mn施工時期補正.補正.補正率
            gclsDataExp.LclStr1 = mn施工時期補正.補正.補正Title
            gclsDataExp.LclStr2 = mn施工時期補正.補正.補正方法
        Next
        gclsDataExp.Add(meExpTemp, 22, -1, -1)
        gclsDataExp.Result = mn施工時期補正.補正.補正Index
        gclsDataExp.LclStr1 = mn施工時期補正.補正.補正Title & "Index"
        gclsDataExp.Add(meExpTemp, 9, -1, -1)
        gclsDataExp.Result = mn施工時期補正.cboTiiki_ItemData
        gclsDataExp.LclStr1 = "cboTiiki_ItemData"
        gclsDataExp.Add(meExpTemp, 24, -1, -1)
        ' Codes 24 and 25 keep the picker value in LclStr1 and the control name in LclStr2. Codes
        ' 9 and 26 do the reverse: the name goes in LclStr1 and the number in Result.
        gclsDataExp.LclStr1 = mn施工時期補正.DTPic0
        gclsDataExp.LclStr2 = "DTPic0"
        gclsDataExp.Add(meExpTemp, 25, -1, -1)
        gclsDataExp.LclStr1 = mn施工時期補正.DTPic1
        gclsDataExp.LclStr2 = "DTPic1"
        gclsDataExp.Add(meExpTemp, 26, -1, -1)
        gclsDataExp.Result = mn施工時期補正.cboHosei_ItemData
        gclsDataExp.LclStr1 = "Cbohosei_ItemData"

        If (Err.Number <> 0) Then Err.Clear()
    End Sub
    Private Sub Save_丸め()
        ' 丸め
        On Error Resume Next

        ' 直接工事費関連丸め
        gclsDataExp.Add(meExpTemp, 15, -1, -1)
        ' The -1,-1 entries for codes 15 and 16 hold only the label captions. LclStr2 is set to an
        ' empty string rather than left as it was.
        gclsDataExp.LclStr1 = lblRoundTyoku0.Text
        gclsDataExp.LclStr2 = ""

        ' 工事価格関連丸め
        gclsDataExp.Add(meExpTemp, 16, -1, -1)
        gclsDataExp.LclStr1 = lblRoundTotal0.Text
        gclsDataExp.LclStr2 = ""

        ' Codes 201 and 202 are saved only when the label Tag is "1". With any other Tag, no -1,-1
        ' entry for that code is written.
        If lblRoundKyotu0.Tag = "1" Then

            gclsDataExp.Add(meExpTemp, 201, -1, -1)
            gclsDataExp.LclStr1 = lblRoundKyotu0.Text
            gclsDataExp.LclStr2 = ""

        End If
        If lblRoundGenba0.Tag = "1" Then

            gclsDataExp.Add(meExpTemp, 202, -1, -1)
            gclsDataExp.LclStr1 = lblRoundGenba0.Text
            gclsDataExp.LclStr2 = ""

        End If

        Dim lIndex As Short
        Dim lTyokuRoundIndx As Short
        ' Writes rounding rows with sub keys 0 to 3 but reads only control sets 0 and 1. Row 1
        ' reads set 1, and rows 0, 2 and 3 read set 0. For example, lIndex 2 gives lTyokuRoundIndx
        ' 0.
        For lIndex = 0 To 3
            Select Case lIndex
                Case 1
                    lTyokuRoundIndx = 1
                Case Else
                    lTyokuRoundIndx = 0
            End Select

            ' 直接工事費関連丸め
            gclsDataExp.Add(meExpTemp, 15, -1, lIndex)
            ' VB6.Format with no pattern turns the position combo text into a string for Result.
            ' The kind is saved as its SelectedIndex, which is -1 when nothing is selected.
            gclsDataExp.Result = VB6.Format(GetCboTyokuRoundPosObject(lTyokuRoundIndx).Text)
            gclsDataExp.LclStr1 = GetCboTyokuRoundKindObject(lTyokuRoundIndx).SelectedIndex

            ' 工事価格関連丸め
            gclsDataExp.Add(meExpTemp, 16, -1, lIndex)
            gclsDataExp.Result = VB6.Format(GetCboTotalRoundPosObject(lTyokuRoundIndx).Text)
            gclsDataExp.LclStr1 = GetCboTotalRoundKindObject(lTyokuRoundIndx).SelectedIndex

            ' Unlike the -1,-1 entries above, which test the labels' Tag, these per-row entries
            ' test the Tag of the position combo in the chosen set.
            If GetcboKyotuRoundPosObject(lTyokuRoundIndx).Tag = "1" Then

                gclsDataExp.Add(meExpTemp, 201, -1, lIndex)
                gclsDataExp.Result = VB6.Format(GetcboKyotuRoundPosObject(lTyokuRoundIndx).Text)
                gclsDataExp.LclStr1 = GetcboKyotuRoundKindObject(lTyokuRoundIndx).SelectedIndex

            End If

            If GetcboGenbaRoundPosObject(lTyokuRoundIndx).Tag = "1" Then

                gclsDataExp.Add(meExpTemp, 202, -1, lIndex)
                gclsDataExp.Result = VB6.Format(GetcboGenbaRoundPosObject(lTyokuRoundIndx).Text)
                gclsDataExp.LclStr1 = GetcboGenbaRoundKindObject(lTyokuRoundIndx).SelectedIndex

            End If
        Next

        If (Err.Number <> 0) Then Err.Clear()
    End Sub

#End Region
#Region "grid値格納"

    ''' <summary>
    ''' Returns the value the form currently shows for a setting code. Grid codes return the Sml of
    ''' the first marked row, plain checkbox codes return CheckState, and Tag-guarded codes return
    ''' -1 unless the Tag is "1". Unlisted codes, and grids with no row marked 1, return 0.
    ''' </summary>
    Private Function GetExpDetailValue(ByVal nMdl As Short) As Short
        On Error Resume Next
        Dim li_Index, lIdx As Short

        Dim ctl As C1.Win.C1FlexGrid.C1FlexGrid

        ' Inside the grid branch, Case Else can only be code 10, which reads grid契約保障.
        Select Case nMdl
            Case 1, 2, 4, 5, 6, 7, 10
                Select Case nMdl
                    Case 1, 2
                        ctl = grid工種区分
                    Case 4, 5, 6
                        ctl = grid工事場所区分
                    Case 7
                        ctl = grid前払金割合区分
                    Case Else
                        ctl = grid契約保障
                End Select

                With ctl
                    ' Example: with one fixed row and data rows 1 to 3, if only row 2 has Value 1
                    ' and its Sml is 5, the result is 5. The scan stops at the first match, so a
                    ' later marked row is ignored.
                    For lIdx = .Rows.Fixed To .Rows.Count - 1
                        If .Item(lIdx, .Cols("Value").Index) = 1 Then
                            li_Index = CShort(.Item(lIdx, .Cols("Sml").Index))
                            Exit For
                        End If
                    Next lIdx
                End With
                ctl = Nothing

            Case 17
                li_Index = chkImageUp.CheckState
            Case 18
                li_Index = chkTax.CheckState

            Case 11
                Select Case chk輸送.Tag
                    Case "1"
                        li_Index = chk輸送.CheckState
                    Case Else
                        li_Index = -1
                End Select

            Case 13

                Select Case chkSabou.Tag
                    Case "1"
                        li_Index = chkSabou.CheckState
                    Case Else
                        li_Index = -1
                End Select

            Case 14
                Select Case lblDouroIji.Tag
                    Case "1"
                        ' If cboDouroIji has no selection, SelectedIndex is -1 and the Items
                        ' lookup raises. Resume Next then skips the assignment, so the result is
                        ' 0, not -1.
                        li_Index = cboDouroIji.Items(cboDouroIji.SelectedIndex).ItemData
                    Case Else
                        li_Index = -1
                End Select
            Case 27
                ' Codes 27 and 28 both read chk大都市補正, so they always return the same value.
                Select Case chk大都市補正.Tag
                    Case "1"
                        li_Index = chk大都市補正.CheckState
                    Case Else
                        li_Index = -1
                End Select
            Case 28
                Select Case chk大都市補正.Tag
                    Case "1"
                        li_Index = chk大都市補正.CheckState
                    Case Else
                        li_Index = -1
                End Select
            Case 29
                Select Case chk機器間接費.Tag
                    Case "1"
                        li_Index = chk機器間接費.CheckState
                    Case Else
                        li_Index = -1
                End Select
            Case Else

        End Select

        Return li_Index

        If (Err.Number <> 0) Then Err.Clear()
    End Function

    ''' <summary>
    ''' Runs the same first-marked-row scan as the grid branch above, but on a grid passed in. The
    ''' result starts at 0, so an unmarked grid yields 0, and the renewal routines write that 0 into
    ''' ExpOption as it is.
    ''' </summary>
    Private Function GetGridOptIndex(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid) As Short
        On Error Resume Next
        Dim lIdx As Short

        With grid

            GetGridOptIndex = 0

            For lIdx = .Rows.Fixed To .Rows.Count - 1
                If .Item(lIdx, .Cols("Value").Index) = 1 Then
                    GetGridOptIndex = CShort(.Item(lIdx, .Cols("Sml").Index))
                    Exit For
                End If
            Next lIdx

        End With

        If (Err.Number <> 0) Then Err.Clear()
    End Function

#End Region

#Region " ボタンクリックイベント "

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        ' Resets the mode to eNone before closing with Cancel, so code that reads meExpTemp after
        ' the dialog returns sees no mode.
        meExpTemp = geExpDisp.eNone
        DialogResult = System.Windows.Forms.DialogResult.Cancel

        If (Err.Number <> 0) Then Err.Clear()
    End Sub

    Private Sub CmdRenewal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRenewal.Click
        On Error Resume Next

        ' 自動起動時の更新処理
        Select Case meExpTemp
            ' 電力土木設計
            Case geExpDisp.eDenki : Cmd_Renewal_電力()
                ' 水道災害工事
            Case geExpDisp.eSuidouSai : Cmd_Renewal_水道災害()
                ' 民間建築設計
            Case geExpDisp.eMinkan :            Cmd_Renewal_民間()
            Case geExpDisp.eKoukyo : Cmd_Renewal_公共建築()
                ' ユーザー別
            Case geExpDisp.eUser1, geExpDisp.eUser2, geExpDisp.eUser3, geExpDisp.eUser4, geExpDisp.eUser5
                ' Each user mode shares one routine, which does not depend on which user slot is
                ' active.
                Cmd_Renewal_User()
            Case Else
                ' Every unlisted mode comes here, including eKokudo, eKouwan and eDouro, which
                ' that routine handles with its own cases.
                Cmd_Renewal_その他()
        End Select

        ' 以降同じ処理
        cmdOK.Focus()
        ' Disabling the button after one pass keeps a second click from rerunning the updates.
        cmdRenewal.Enabled = False

        If (Err.Number <> 0) Then Err.Clear()
    End Sub

#End Region

#Region " 起動時の__更新処理 cmdAutoRenewal_Click "
    ' -- 電力土木設計
    Private Sub Cmd_Renewal_電力()
        ' On any error, control jumps to the label, so the rest of the routine is skipped and the
        ' error is cleared without being reported. Every Cmd_Renewal_ routine behaves this way.
        On Error GoTo Cmd_Renewal_Click_Error

        With gclsDbExp
            ' Example: for a mode whose value is 3, with Sml 5 marked, this runs UPDATE ExpOption
            ' SET Result=5 WHERE [Big] = 3 AND [Mdl] = 2 And [Kind] = -1.
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid工種区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl] = 2 And [Kind] = -1")
        End With

        ' This mode runs only the tab, tax and breakdown updates, with no rounding or ImageUp
        ' step.
        Cmd_Renewal_実行Tab(meExpTemp, 1)

        ' -- 消費税表示
        Cmd_Renewal_消費税(meExpTemp)

        ' -- 経費内訳記載
        Cmd_Renewal_内訳記載(meExpTemp)

        ' エラーの時
Cmd_Renewal_Click_Error:
        If (Err.Number <> 0) Then Err.Clear()
    End Sub

    ' -- 水道災害設計
    Private Sub Cmd_Renewal_水道災害()
        On Error GoTo Cmd_Renewal_Click_Error

        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid工種区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=2 And [Kind]=-1")
        End With

        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid工事場所区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=5 And [Kind]=-1")
        End With

        ' Detail codes 51 to 58 are renewed in ascending order, each with the same last argument
        ' 1.
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 51, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 52, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 53, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 54, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 55, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 56, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 57, 1)
        Cmd_Renewal_実行Tab_Detail(meExpTemp, 58, 1)

        ' -- 丸め
        Cmd_Renewal_丸め(meExpTemp)

        ' -- ImageUp
        Cmd_Renewal_ImageUp(meExpTemp)

        ' -- 消費税表示
        Cmd_Renewal_消費税(meExpTemp)

        ' -- 経費内訳記載
        Cmd_Renewal_内訳記載(meExpTemp)

        ' エラーの時
Cmd_Renewal_Click_Error:
        If (Err.Number <> 0) Then Err.Clear()
    End Sub

    ' -- その他 -> Case Else
    Private Sub Cmd_Renewal_その他()
        On Error GoTo Cmd_Renewal_Click_Error

        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid工種区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=2 And [Kind]=-1")
        End With
        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid工事場所区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=5 And [Kind]=-1")
        End With
        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid前払金割合区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=7 And [Kind]=-1")
        End With
        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid契約保障) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=10 And [Kind]=-1")
        End With
        ' These mode-specific rows store 1 only for Checked and 0 otherwise, so an indeterminate
        ' box is written as 0. Unlike GetExpDetailValue, they do not consult the Tag.
        Select Case meExpTemp
            Case geExpDisp.eKokudo
                With gclsDbExp
                    .Execute("UPDATE ExpOption SET Result=" _
                        & IIf(chkSabou.CheckState = System.Windows.Forms.CheckState.Checked, 1, 0) _
                        & " WHERE [Big] = " & meExpTemp _
                        & " AND [Mdl]=13 And [Kind]=-1")
                End With
                With gclsDbExp
                    .Execute("UPDATE ExpOption SET Result=" _
                        & IIf(chk大都市補正.CheckState = System.Windows.Forms.CheckState.Checked, 1, 0) _
                        & " WHERE [Big] = " & meExpTemp _
                        & " AND [Mdl]=27 And [Kind]=-1")
                End With
                With gclsDbExp
                    ' Mdl 28 is written from the same chk大都市補正 as Mdl 27, so both rows get the
                    ' same value.
                    .Execute("UPDATE ExpOption SET Result=" _
                        & IIf(chk大都市補正.CheckState = System.Windows.Forms.CheckState.Checked, 1, 0) _
                        & " WHERE [Big] = " & meExpTemp _
                        & " AND [Mdl]=28 And [Kind]=-1")
                End With
                With gclsDbExp
                    .Execute("UPDATE ExpOption SET Result=" _
                        & IIf(chk機器間接費.CheckState = System.Windows.Forms.CheckState.Checked, 1, 0) _
                        & " WHERE [Big] = " & meExpTemp _
                        & " AND [Mdl]=29 And [Kind]=-1")
                End With
            Case geExpDisp.eKouwan
                With gclsDbExp
                    .Execute("UPDATE ExpOption SET Result=" _
                        & IIf(chk輸送.CheckState = System.Windows.Forms.CheckState.Checked, 1, 0) _
                        & " WHERE [Big] = " & meExpTemp _
                        & " AND [Mdl]=11 And [Kind]=-1")
                End With

            Case geExpDisp.eDouro
                With gclsDbExp
                    ' With no selection in cboDouroIji, Items(-1) raises. The error jump then
                    ' skips every remaining step, including the tab and rounding updates below.
                    .Execute("UPDATE ExpOption SET Result=" _
                    & mdlProc.ThatsNull(cboDouroIji.Items(cboDouroIji.SelectedIndex).ItemData) _
                    & " WHERE [Big] = " & meExpTemp _
                    & " AND [Mdl]=14 And [Kind]=-1")

                End With
        End Select

        Cmd_Renewal_実行Tab(meExpTemp, 1)

        ' -- 丸め
        Cmd_Renewal_丸め(meExpTemp)

        ' -- ImageUp
        Cmd_Renewal_ImageUp(meExpTemp)

        ' -- 消費税表示
        Cmd_Renewal_消費税(meExpTemp)

        ' -- 経費内訳記載
        Cmd_Renewal_内訳記載(meExpTemp)

        ' エラーの時
Cmd_Renewal_Click_Error:
        If (Err.Number <> 0) Then Err.Clear()
    End Sub

    ' -- 公共建築設計
    Private Sub Cmd_Renewal_公共建築()
        On Error GoTo Cmd_Renewal_Click_Error

        With gclsDbExp
            ' Public-building mode updates Mdl 2, 7 and 10 but not Mdl 5, and has no ImageUp step.
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid工種区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=2 And [Kind]=-1")
        End With
        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid前払金割合区分) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=7 And [Kind]=-1")
        End With
        With gclsDbExp
            .Execute("UPDATE ExpOption SET Result=" _
                & GetGridOptIndex(grid契約保障) _
                & " WHERE [Big] = " & meExpTemp _
                & " AND [Mdl]=10 And [Kind]=-1")
        End With

        Cmd_Renewal_実行Tab(meExpTemp, 1)

        ' -- 丸め
        Cmd_Renewal_丸め(meExpTemp)

        ' -- 消費税表示
        Cmd_Renewal_消費税(meExpTemp)

        ' -- 経費内訳記載
        Cmd_Renewal_内訳記載(meExpTemp)

        ' エラーの時
Cmd_Renewal_Click_Error:
        If (Err.Number <> 0) Then Err.Clear()
    End Sub

    ' -- ユーザー別
    Private Sub Cmd_Renewal_User()
        On Error GoTo Cmd_Renewal_Click_Error

        ' User modes write no grid values to ExpOption. They run only the shared tab, rounding,
        ' ImageUp, tax and breakdown updates.
        Cmd_Renewal_実行Tab(meExpTemp, 1)

        ' -- 丸め
        Cmd_Renewal_丸め(meExpTemp)

        ' -- ImageUp
        Cmd_Renewal_ImageUp(meExpTemp)

        ' -- 消費税表示
        Cmd_Renewal_消費税(meExpTemp)

        ' -- 経費内訳記載
        Cmd_Renewal_内訳記載(meExpTemp)

        ' エラーの時
Cmd_Renewal_Click_Error:
        If (Err.Number <> 0) Then Err.Clear()
    End Sub
    ' -- 民間建築設計
    Private Sub Cmd_Renewal_民間()
        On Error GoTo Cmd_Renewal_Click_Error
        '民間建築の直接工事費０がデフォルトなので民間建築の時のみ０の処理を追加

        Cmd_Renewal_実行Tab(meExpTemp, 0)

        ' Pass 1 follows pass 0 here. This is the only routine in this form that renews tab 0, and
        ' it has no ImageUp step.
        Cmd_Renewal_実行Tab(meExpTemp, 1)

        ' -- 丸め
        Cmd_Renewal_丸め(meExpTemp)

        ' -- 消費税表示
        Cmd_Renewal_消費税(meExpTemp)

        ' -- 経費内訳記載
        Cmd_Renewal_内訳記載(meExpTemp)

        ' エラーの時
Cmd_Renewal_Click_Error:
        If (Err.Number <> 0) Then Err.Clear()
    End Sub

#End Region
End Class
