' Manages the option grids and per-type setup of the expense calculation form. LoadForm stores the
' expense type in meExpTemp and resets the mudtKiki arrays. It then builds the screen through
' DispInit, which picks one DispInit_ variant per type, reads data, and shows the form modally
' unless hide mode is on. The option grids act as radio lists: Set_gridOpt picks a row by its Sml
' code, and gridOpt_Change marks only the current row's Value with 1 and shows its ToolTip text.
' grid工事場所区分_Enabled then enables or greys the location grid, chkSabou, chk大都市補正 and the road
' combo, based on the type and the chosen option number.
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

    '現在の設定

    Private Sub grid工事場所区分_Enabled(ByRef nOpt As Short)
        ' Under On Error Resume Next a failing statement, such as a lookup of a missing column
        ' name, is skipped and the rest still runs; every routine here clears Err on exit.
        On Error Resume Next
        ' nOpt is the option number chosen in the work-type grid; expense types without a Case
        ' here leave every control untouched.
        Select Case meExpTemp
            '国土交通省直轄の場合
            Case geExpDisp.eKokudo
                With grid工事場所区分
                    Select Case nOpt
                        ' For eKokudo, options 10, 19 and 20 lock and grey the location grid and
                        ' its frame; any other option restores normal text effect and window text
                        ' colour.
                        Case 10, 19, 20
                            .Enabled = False
                            Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, C1.Win.C1FlexGrid.TextEffectEnum.Inset)
                            Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.ControlDark)
                            fra工事場所区分.Enabled = False
                        Case Else
                            .Enabled = True
                            Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, vbNormal)
                            Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.WindowText)
                            fra工事場所区分.Enabled = True
                    End Select
                    Call Set_ColImage(grid工事場所区分)
                End With

                '国土交通省関連で大都市地域の隣接県の補正
                With grid工種区分
                    ' chkSabou is enabled only when option 8 is chosen and the current row of
                    ' grid工種区分 is actually marked (Value = 1); every other case disables it.
                    If nOpt = 8 Then    '一般土木建築工事
                        If .Item(.Row, .Cols("Value").Index) = 1 Then
                            chkSabou.Enabled = True
                        Else
                            chkSabou.Enabled = False
                        End If
                    Else
                        chkSabou.Enabled = False
                    End If

                    ' chk大都市補正 follows the same rule, but for options 5, 7, 10 and 11.
                    Select Case nOpt
                        Case 5, 7, 10, 11           '電動機器設備工事、機械器具設置工事、共同溝等設備工事、ダムコンクリート工事
                            If .Item(.Row, .Cols("Value").Index) = 1 Then
                                chk大都市補正.Enabled = True
                            Else
                                chk大都市補正.Enabled = False
                            End If
                        Case Else
                            chk大都市補正.Enabled = False
                    End Select
                End With
                ' An enabled and ticked big-city correction overrides the choice made above. For
                ' example, option 7 with chk大都市補正 checked first enables the location grid, then
                ' this block locks and greys it again.
                If chk大都市補正.Enabled And chk大都市補正.CheckState = CheckState.Checked And _
                   grid工事場所区分.Enabled Then
                    With grid工事場所区分
                        .Enabled = False
                        Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, C1.Win.C1FlexGrid.TextEffectEnum.Inset)
                        Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.ControlDark)
                        fra工事場所区分.Enabled = False
                        Call Set_ColImage(grid工事場所区分)
                    End With
                End If

                '土地改良
            Case geExpDisp.eTotikairyo
                With grid工事場所区分
                    Select Case nOpt
                        ' For eTotikairyo the location grid is locked only for options 11 and 12.
                        Case 11, 12
                            .Enabled = False
                            Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, C1.Win.C1FlexGrid.TextEffectEnum.Inset)
                            Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.ControlDark)
                            fra工事場所区分.Enabled = False
                        Case Else
                            .Enabled = True
                            Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, vbNormal)
                            Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.WindowText)
                            fra工事場所区分.Enabled = True
                    End Select
                    Call Set_ColImage(grid工事場所区分)
                End With

            Case geExpDisp.eDouro   '道路 000424追加
                ' For eDouro only option 7 enables the label and combo; the combo also gets window
                ' colours so it looks editable, and control colours otherwise.
                Select Case nOpt
                    Case 7      '高速道路関連工事
                        lblDouroIji.Enabled = True
                        cboDouroIji.Enabled = True
                        cboDouroIji.ForeColor = SystemColors.WindowText
                        cboDouroIji.BackColor = SystemColors.Window
                    Case Else
                        lblDouroIji.Enabled = False
                        cboDouroIji.Enabled = False
                        cboDouroIji.ForeColor = SystemColors.ControlDark
                        cboDouroIji.BackColor = SystemColors.Control
                End Select

            Case geExpDisp.eTosi    '都市 000531追加
                With grid工事場所区分
                    Select Case nOpt
                        ' For eTosi, option 7 is the only one that locks the location grid.
                        Case 7      '埋蔵文化財調査費
                            .Enabled = False
                            Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, C1.Win.C1FlexGrid.TextEffectEnum.Inset)
                            Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.ControlDark)
                            fra工事場所区分.Enabled = False
                        Case Else
                            .Enabled = True
                            Call SetGridTextEffect(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, vbNormal)
                            Call SetGridForeColor(grid工事場所区分, 0, 0, .Rows.Count - 1, .Cols.Count - 1, SystemColors.WindowText)
                            fra工事場所区分.Enabled = True
                    End Select
                    Call Set_ColImage(grid工事場所区分)
                End With

            Case geExpDisp.eRindou  '林道 000601追加
                With grid工種区分
                    ' For eRindou, chkSabou needs option 3 and a current row whose Value, passed
                    ' through ThatsNullNum with 0 as second argument, equals 1.
                    Select Case nOpt
                        Case 3              '一般土木建築工事 関連工事
                            Select Case ThatsNullNum(.Item(.Row, .Cols("Value").Index), 0)
                                Case 1
                                    chkSabou.Enabled = True
                                Case Else
                                    chkSabou.Enabled = False
                            End Select
                        Case Else
                            chkSabou.Enabled = False
                    End Select
                End With
        End Select
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Clicking the work-type grid reapplies the radio-style marking to whichever row is current.
    ''' </summary>
    Private Sub grid工種区分_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
							Handles grid工種区分.Click
        On Error Resume Next
        Call gridOpt_Change(grid工種区分)
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Makes the current row the single selected one. BeginUpdate and EndUpdate keep the grid from
    ''' repainting while the cells are rewritten.
    ''' </summary>
    Private Sub gridOpt_Change(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid)
        On Error Resume Next
        With grid
            .BeginUpdate()
            txtToolTip.Text = ""
            ' When there are no rows below the fixed header rows, only the tooltip is cleared.
            If .Rows.Fixed <= (.Rows.Count - 1) Then
                Dim ir As Short

                '選択されているかどうかを調べ
                For ir = .Rows.Fixed To (.Rows.Count - 1)
                    If .Item(ir, .Cols("Value").Index) = 1 Then
                        If .Row <> ir Then
                            cmdRenewal.Enabled = True
                        End If
                        Exit For
                    End If
                Next

                ' Rewrites Value so only the current row holds 1; with current row 3 the rows 1 to
                ' 3 become 0, 0, 1.
                For ir = .Rows.Fixed To (.Rows.Count - 1)
                    Select Case ir
                        Case .Row
                            .Item(ir, .Cols("Value").Index) = 1
                        Case Else
                            .Item(ir, .Cols("Value").Index) = 0
                    End Select
                Next

                ' The selected row's ToolTip text goes to txtToolTip, which is then raised above
                ' the other controls.
                txtToolTip.Text = CStr(.Item(.Row, .Cols("ToolTip").Index))

                Call Set_ColImage(grid)

            End If
            txtToolTip.BringToFront()
            .EndUpdate()
        End With
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' nValue is ByRef, so clamping a negative value to 0 also changes the caller's variable.
    ''' </summary>
    Private Sub Set_gridOpt(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByRef nValue As Short)
        On Error Resume Next
        With grid
            If nValue < 0 Then nValue = 0

            Dim bSet As Boolean
            Dim ir As Short
            bSet = False
            ' The first row whose Sml equals nValue becomes current and gridOpt_Change applies the
            ' marking. Only the four named grids are dispatched; for any other grid only .Row
            ' moves.
            For ir = .Rows.Fixed To (.Rows.Count - 1)
                If .Item(ir, .Cols("Sml").Index) = nValue Then
                    bSet = True
                    .Row = ir
                    If grid Is grid工種区分 Then
                        Call gridOpt_Change(grid工種区分)
                    ElseIf grid Is grid工事場所区分 Then
                        Call gridOpt_Change(grid工事場所区分)
                    ElseIf grid Is grid前払金割合区分 Then
                        Call gridOpt_Change(grid前払金割合区分)
                    ElseIf grid Is grid契約保障 Then
                        Call gridOpt_Change(grid契約保障)
                    End If
                    Exit For
                End If
            Next ir

            ' Fallback when nothing matched: the row with Sml = 1 is used. Example: nValue = -1
            ' becomes 0, no row has code 0, so the Sml = 1 row is selected. If no row has code 1
            ' either, the grid keeps its selection.
            If bSet = False Then
                For ir = .Rows.Fixed To (.Rows.Count - 1)
                    If .Item(ir, .Cols("Sml").Index) = 1 Then
                        .Row = ir
                        If grid Is grid工種区分 Then
                            Call gridOpt_Change(grid工種区分)
                        ElseIf grid Is grid工事場所区分 Then
                            Call gridOpt_Change(grid工事場所区分)
                        ElseIf grid Is grid前払金割合区分 Then
                            Call gridOpt_Change(grid前払金割合区分)
                        ElseIf grid Is grid契約保障 Then
                            Call gridOpt_Change(grid契約保障)
                        End If
                        Exit For
                    End If
                Next ir
            End If
        End With
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' In hide mode the form is set up and data read without ShowDialog. The result is meExpTemp as
    ''' it stands after the dialog closes, or right away in hide mode.
    ''' </summary>
    Function LoadForm(ByRef FormType As geExpDisp, ByRef sCaption As String, ByVal bHideMode As Boolean) As geExpDisp
        On Error Resume Next
        '経費のタイプを設定
        meExpTemp = FormType
        Me.Text = sCaption
        mbHideMode = bHideMode

        '配列を初期化
        ReDim mudtKiki.sCode(0)
        ReDim mudtKiki.cQuantA(0)
        ReDim mudtKiki.cQuantB(0)
        ReDim mudtKiki.sCodeSI(0)
        ReDim mudtKiki.cQuantSIA(0)
        ReDim mudtKiki.cQuantSIB(0)
        mudtKiki.bInit = True

        Call StartSet_施工時期補正()

        Call DispInit()
        Call Resize_Main()

        Call ReadData()
        ' The two CheckStateChanged handlers are called directly, with the check boxes as sender,
        ' so the controls depending on them match the state left by ReadData without a user click.
        Call chkImageUp_CheckStateChanged(chkImageUp, New System.EventArgs())
        Call chk機器間接費_CheckStateChanged(chk機器間接費, New System.EventArgs())
        ' Forced off after loading, since gridOpt_Change may have enabled it while selections were
        ' set during initialisation.
        cmdRenewal.Enabled = False
        If bHideMode = False Then
            Call Me.ShowDialog()
        End If
        If Err.Number Then Err.Clear()
        LoadForm = meExpTemp
    End Function

    Private Sub DispInit()
        On Error Resume Next
        ' fraMain1 is removed from vsTab and hidden for every expense type before the
        ' type-specific layout is built.
        Call vsTab.TabPages.Remove(fraMain1)
        fraMain1.Visible = False

        ' Each type builds a different subset of the option grids; any type without its own Case
        ' falls to DispInit_その他.
        Select Case meExpTemp
            Case geExpDisp.eKoukyo '公共建築
                Call DispInit_公共建築()
            Case geExpDisp.eMinkan '民間建築
                Call DispInit_民間()
            Case geExpDisp.eUser1, geExpDisp.eUser2, geExpDisp.eUser3, geExpDisp.eUser4, geExpDisp.eUser5 'ユーザー
                Call DispInit_User()
            Case geExpDisp.eDenki '電力土木
                Call DispInit_電力()
            Case geExpDisp.eSuidouSai  '水道災害
                Call DispInit_水道災害()
            Case geExpDisp.eOkugai      '屋外整備 131226add
                Call DispInit_屋外整備()
            Case Else
                Call DispInit_その他()
        End Select

        If Err.Number Then Err.Clear()
    End Sub

    '公共建築用
    Private Sub DispInit_公共建築()
        ' Calls DispInit_GridRitu_公共建築 before DispInit_GridRitu(1) and ends with 直接工事費の取得_公共建築. It
        ' sets up no location grid.
        On Error Resume Next

        Call DispInit_ChkBox()
        Call DispInit_GridRitu_公共建築()
        Call DispInit_工種区分()
        Call DispInit_前払金割合区分()
        Call DispInit_契約保障()
        Call DispInit_切捨単位の取得()
        Call DispInit_GridRitu(1)

        Call 直接工事費の取得_公共建築()

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub DispInit_民間()
        ' Sets up no option grids and is the only variant that calls DispInit_GridRitu with 0 as
        ' well as 1.
        On Error Resume Next
        Call DispInit_ChkBox()
        Call DispInit_GridRitu(0)

        Call DispInit_GridRitu(1)

        Call DispInit_切捨単位の取得()
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub DispInit_その他()
        ' The fullest variant: sets up all four option grids before the check boxes and rate grid,
        ' and ends with DispInit_OtherTotalPrice.
        On Error Resume Next
        Call DispInit_工種区分()
        Call DispInit_工事場所区分()
        Call DispInit_前払金割合区分()
        Call DispInit_契約保障()

        Call DispInit_ChkBox()
        Call DispInit_GridRitu(1)

        Call DispInit_切捨単位の取得()

        Call DispInit_OtherTotalPrice()
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub DispInit_電力()
        ' Among the option grids, only the work-type grid is set up.
        On Error Resume Next
        Call DispInit_工種区分()
        Call DispInit_ChkBox()
        Call DispInit_GridRitu(1)
        Call DispInit_切捨単位の取得()

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub DispInit_User()
        ' Shared by eUser1 to eUser5: check boxes, DispInit_GridRitu(1) and DispInit_切捨単位の取得 only.
        On Error Resume Next
        Call DispInit_ChkBox()
        Call DispInit_GridRitu(1)
        Call DispInit_切捨単位の取得()
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub DispInit_水道災害()
        ' Sets up three option grids but not 契約保障.
        On Error Resume Next

        Call DispInit_工種区分()
        Call DispInit_工事場所区分()
        Call DispInit_前払金割合区分()
        Call DispInit_ChkBox()

        Call DispInit_GridRitu(1)
        Call DispInit_切捨単位の取得()
        If Err.Number Then Err.Clear()
    End Sub

    '131226　屋外整備用
    Private Sub DispInit_屋外整備()
        ' Same sequence as DispInit_電力: only the work-type grid among the option grids.
        On Error Resume Next

        Call DispInit_工種区分()
        Call DispInit_ChkBox()
        Call DispInit_GridRitu(1)
        Call DispInit_切捨単位の取得()
        If Err.Number Then Err.Clear()
    End Sub

End Class
