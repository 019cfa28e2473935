' Part of a form class, this code fills a season-correction dialog from stored settings, hands out
' copies of stored equipment code and quantity arrays, and decides cell by cell whether the rate
' grids may be edited. It also loads and rounds direct construction cost totals in gridRitu0 and
' refreshes option images in a grid column. The methods share form state such as mn施工時期補正,
' mudtKiki, gridRitu0 and meExpTemp. 直接工事費の取得_公共建築 writes marker-row totals and their user data,
' which Sum公共建築直接工事費 later reads, rounds and subtracts from. Most methods clear errors silently;
' only the cost load reports a failure.
Imports C1.Win.C1FlexGrid

Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

#Region "単価データ編集系"


#End Region

#Region "各積算用イベント処理"

    '********************************************************************************
    '**【地域、工期補正】リクエスト => 地域,工期補正のオブジェクトを返す
    '********************************************************************************

    Public Sub Get_施工時期補正(ByRef dlgExpCalcToukiTemp As DlgExpCalcTouki)

        ' With Resume Next, a failing step, such as an out-of-range date, skips only that
        ' statement and the rest of the dialog is still filled.
        On Error Resume Next

        Dim n As Short

        With dlgExpCalcToukiTemp
            '地域
            With .cboTiiki
                ' Selects the region item whose ItemData matches the stored value. If nothing
                ' matches, the current selection stays as it was.
                For n = 0 To .Items.Count - 1
                    If dlgExpCalcToukiTemp.cboTiiki.Items.Item(n).ItemData = mn施工時期補正.cboTiiki_ItemData Then
                        .SelectedIndex = n
                        Exit For
                    End If
                Next n
            End With
            '補正方法
            With .Cbohosei
                For n = 0 To .Items.Count - 1
                    If dlgExpCalcToukiTemp.Cbohosei.Items.Item(n).ItemData = mn施工時期補正.cboHosei_ItemData Then
                        .SelectedIndex = n
                        Exit For
                    End If
                Next n
            End With

            '冬期率【補正-率】関連処理
            .dtp0.MaxDate = mn施工時期補正.DTPic1
            ' The limits are set before the values so that each picker's range already admits the
            ' stored start and end dates when they are assigned.
            .dtp1.MinDate = mn施工時期補正.DTPic0
            .dtp0.Value = mn施工時期補正.DTPic0
            .dtp1.Value = mn施工時期補正.DTPic1
            ' Indexes 0 and 1 check the first two options. Any other value, including a negative
            ' one, checks _Opt_2.
            Select Case mn施工時期補正.補正.補正Index
                Case 0
                    ._Opt_0.Checked = True
                Case 1
                    ._Opt_1.Checked = True
                Case Else
                    ._Opt_2.Checked = True
            End Select
            ' Called before TxtPer is filled, so the stored 補正率 is the text left in the box even
            ' if Get_冬季率 writes to it.
            .Get_冬季率()
            .TxtPer.Text = mn施工時期補正.補正.補正率

        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    '********************************************************************************
    '**【共通仮設 機器】リクエスト => 機器のオブジェクトを返す
    '********************************************************************************

    '機器のオブジェクトを返す
    Public Sub Get機器間接費(ByRef lSetubiIndex As Integer, ByRef lKikiIndex As Integer, ByRef sCode() As String, ByRef sCodeSI() As String, ByRef cQuantA() As Decimal, ByRef cQuantB() As Decimal, ByRef cQuantSIA() As Decimal, ByRef cQuantSIB() As Decimal)

        On Error Resume Next

        lSetubiIndex = mudtKiki.lSetubiIndex
        lKikiIndex = mudtKiki.lKikiIndex

        ' On the first call the stored arrays are sized to one element each. This gives the Length
        ' - 1 bounds below a value of 0, and bInit keeps it from happening again.
        If mudtKiki.bInit = False Then
            ReDim mudtKiki.sCode(0)
            ReDim mudtKiki.cQuantA(0)
            ReDim mudtKiki.cQuantB(0)
            ReDim mudtKiki.sCodeSI(0)
            ReDim mudtKiki.cQuantSIA(0)
            ReDim mudtKiki.cQuantSIB(0)

            mudtKiki.bInit = True
        End If

        ' The caller's arrays are reallocated to the stored sCode length and filled element by
        ' element. All three arrays use that one length.
        ReDim sCode(mudtKiki.sCode.Length - 1)
        ReDim cQuantA(mudtKiki.sCode.Length - 1)
        ReDim cQuantB(mudtKiki.sCode.Length - 1)
        For i As Integer = 0 To mudtKiki.sCode.Length - 1
            sCode(i) = mudtKiki.sCode(i)
            cQuantA(i) = mudtKiki.cQuantA(i)
            cQuantB(i) = mudtKiki.cQuantB(i)
        Next

        ' The SI set is copied in the same way, sized by sCodeSI rather than sCode.
        ReDim sCodeSI(mudtKiki.sCodeSI.Length - 1)
        ReDim cQuantSIA(mudtKiki.sCodeSI.Length - 1)
        ReDim cQuantSIB(mudtKiki.sCodeSI.Length - 1)
        For i As Integer = 0 To mudtKiki.sCodeSI.Length - 1
            sCodeSI(i) = mudtKiki.sCodeSI(i)
            cQuantSIA(i) = mudtKiki.cQuantSIA(i)
            cQuantSIB(i) = mudtKiki.cQuantSIB(i)
        Next

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    '********************************************************************************
    '* IMEをオフに設定
    '********************************************************************************
    Private Sub IMEONOFF_gridRitu(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)

        On Error Resume Next

        gridTarget.ImeMode = System.Windows.Forms.ImeMode.Off

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    '********************************************************************************
    '* 編集可能を設定
    '********************************************************************************
    Private Sub EditChk_gridRitu(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)

        On Error Resume Next

        With gridTarget
            ' A cursor outside the grid, such as Row -1 when nothing is selected, leaves
            ' AllowEditing and FocusRect as they were.
            If .Row < 0 Or .Row > .Rows.Count - 1 Then
                Exit Sub
            ElseIf .Col < 0 Or .Col > .Cols.Count - 1 Then
                Exit Sub
            End If

            Select Case meExpTemp
                Case geExpDisp.eKoukyo
                    ' Hash codes tell gridRitu0 apart from any other grid passed in.
                    Select Case gridTarget.GetHashCode
                        Case gridRitu0.GetHashCode

                            Select Case .Cols(.Col).Name
                                Case "Total1", "Total2"
                                    ' On gridRitu0, Total1 and Total2 cells are editable unless
                                    ' their displayed back colour, converted to OLE form, equals
                                    ' mlEditBackColor or the level-4 work-type colour.
                                    Select Case System.Drawing.ColorTranslator.ToOle(.GetCellRange(.Row, .Col).StyleDisplay.BackColor)
                                        Case mlEditBackColor, Color_Value.工種の背景色.Level4
                                            .AllowEditing = False
                                            .FocusRect = FocusRectEnum.None
                                        Case Else
                                            .AllowEditing = True
                                            .FocusRect = FocusRectEnum.Light
                                    End Select
                                Case Else
                                    .AllowEditing = False
                                    .FocusRect = FocusRectEnum.None
                            End Select
                        Case Else

                            ' Every other grid in this mode allows editing only in the Per column.
                            Select Case .Cols(.Col).Name
                                Case "Per"
                                    .AllowEditing = True
                                    .FocusRect = FocusRectEnum.Light
                                Case Else
                                    .AllowEditing = False
                                    .FocusRect = FocusRectEnum.None
                            End Select

                    End Select

                Case Else
                    Select Case .Cols(.Col).Name
                        Case "Per"
                            ' Outside eKoukyo, Per cells are editable except on rows whose Mdl is
                            ' 52. Those rows follow chkImageUp unless the mode is eSuidouSai.
                            Select Case .Item(.Row, .Cols("Mdl").Index)
                                Case 52

                                    If meExpTemp <> geExpDisp.eSuidouSai Then
                                        Select Case chkImageUp.CheckState
                                            Case System.Windows.Forms.CheckState.Checked
                                                .AllowEditing = True
                                                .FocusRect = FocusRectEnum.Light
                                            Case Else
                                                .AllowEditing = False
                                                .FocusRect = FocusRectEnum.None
                                        End Select
                                    Else

                                        .AllowEditing = True
                                        .FocusRect = FocusRectEnum.Light

                                    End If
                                Case Else
                                    .AllowEditing = True
                                    .FocusRect = FocusRectEnum.Light
                            End Select
                        Case Else
                            .AllowEditing = False
                            .FocusRect = FocusRectEnum.None
                    End Select
            End Select
        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    Private Sub 直接工事費の取得_公共建築()

        On Error Resume Next 'IMEモード設定時にエラーが発生

        With gridRitu0
            ' Walks the records with IDs from 100 to 400. IDs 100, 300 and 400 map to kinds 0, 2
            ' and 3. Any other ID, such as 200, leaves lrow at -1 and is skipped.
            gclsDataPublic.FindFirst(100, 400, 0)

            Do Until gclsDataPublic.NoMatch
                Dim lrow As Integer = -1
                Select Case gclsDataPublic.ID
                    Case 100
                        lrow = 直接工事費の場所の取得(0)

                    Case 300
                        lrow = 直接工事費の場所の取得(2)

                    Case 400
                        lrow = 直接工事費の場所の取得(3)


                End Select
                ' The helper returns 0 when no marker row exists, so only a real row above 0 is
                ' written.
                If lrow > 0 Then
                    .Item(lrow, .Cols("Total1").Index) = gclsDataPublic.LclStr1
                    ' The loaded value is also kept as user data, so Sum公共建築直接工事費 can round from
                    ' it later rather than from the displayed text.
                    SetGridUserData(gridRitu0, lrow, .Cols("Total1").Index, CStr(.Item(lrow, .Cols("Total1").Index)))
                End If

                gclsDataPublic.FindNext(100, 400)


            Loop

        End With

        If Err.Number <> 0 Then
            ' Unlike the other methods, a failure here is shown to the user before being cleared.
            MsgBox("直接工事費の取得に失敗しました" & vbCrLf & vbCrLf _
                   & Err.Number & " " & Err.Description, , "エラーメッセージ")
            Err.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Returns the first non-fixed row whose Kind equals the argument and whose Result1 is 99. It
    ''' returns 0 when no row matches.
    ''' </summary>
    Private Function 直接工事費の場所の取得(ByVal Kind As Short) As Integer

        On Error Resume Next 'IMEモード設定時にエラーが発生

        With gridRitu0
            Dim iRow As Integer
            For iRow = .Rows.Fixed To .Rows.Count - 1
                Select Case .Item(iRow, .Cols("Kind").Index)
                    Case Kind
                        Select Case .Item(iRow, .Cols("Result1").Index)
                            Case 99
                                直接工事費の場所の取得 = iRow
                                Exit Function
                        End Select
                End Select
            Next iRow
        End With

    End Function

    Private Sub Sum公共建築直接工事費()

        On Error Resume Next

        Dim TotalA(3) As Decimal '素工事計
        Dim TotalB(3) As Decimal '設置直接工事費

        Dim ch As Integer

        With gridRitu0

            Dim No_Sigfig As Short
            '上のグリッドの処理はそのまんま
            No_Sigfig = Len(Microsoft.VisualBasic.Compatibility.VB6.Support.Format(cboTyokuRoundPos0.Text, "")) - 1
            Dim msngTotal As Short
            msngTotal = cboTyokuRoundKind0.SelectedIndex ' 端数処理方法番号
            ' Only values below -1 are reset, so an unselected combo keeps -1.
            If msngTotal < -1 Then msngTotal = 0

            For i As Short = 0 To 3
                ch = -1
                ch = 直接工事費の場所の取得(i)

                If ch > 0 Then
                    No_Sigfig = Len(Microsoft.VisualBasic.Compatibility.VB6.Support.Format(cboTyokuRoundPos0.Text, "")) - 1
                    ' Each kind's marker total comes from the raw user data, is rounded into the
                    ' cell, and is then read back so that TotalA holds the rounded figure.
                    TotalA(i) = ThatsNullNum(GetGridCellUserData(gridRitu0, ch, .Cols("Total1").Index), 0D)
                    .Item(ch, .Cols("Total1").Index) = RoundExpPrice(TotalA(i), -No_Sigfig, msngTotal)
                    TotalA(i) = .Item(ch, .Cols("Total1").Index)
                End If

            Next i

            ' TotalB sums Total1 by Kind over every row not marked 1, 98 or 99.
            Array.Clear(TotalB, 0, TotalB.Length)
            For i As Integer = .Rows.Fixed To .Rows.Count - 1
                Select Case .Item(i, .Cols("Result1").Index)
                    Case 1, 99, 98
                    Case Else
                        ch = .Item(i, .Cols("Kind").Index)
                        TotalB(ch) += .Item(i, .Cols("Total1").Index)
                End Select
            Next i

            ' A row marked 1 receives its kind's marker total minus the other rows. For example, a
            ' marker of 1000 with rows of 300 and 200 gives 500.
            For i As Integer = .Rows.Fixed To .Rows.Count - 1
                Select Case .Item(i, .Cols("Result1").Index)
                    Case 1
                        ch = .Item(i, .Cols("Kind").Index)
                        .Item(i, .Cols("Total1").Index) = TotalA(ch) - TotalB(ch)
                End Select
            Next i

        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    Private Sub Set_ColImage(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid)

        On Error Resume Next

        Dim i As Short
        Dim idx1, idx2 As Integer
        With grid
            ' Only grids with an Opt column are handled. BeginUpdate and EndUpdate hold repainting
            ' until all images are set.
            If Not .Cols.Item("Opt") Is Nothing Then
                .BeginUpdate()
                ' An enabled grid uses image 1 for selected rows and image 0 for the rest. A
                ' disabled grid uses images 3 and 2.
                If .Enabled Then
                    idx1 = 1
                    idx2 = 0
                Else
                    idx1 = 3
                    idx2 = 2
                End If
                If .Rows.Count - 1 >= .Rows.Fixed Then
                    ' The first data row gets the unselected image before the loop, which sets it
                    ' again by its Value.
                    .SetCellImage(.Rows.Fixed, .Cols("Opt").Index, imgList.Images(idx2))

                End If
                For i = .Rows.Fixed To .Rows.Count - 1
                    If .Item(i, .Cols("Value").Index) = 1 Then
                        '選択
                        .SetCellImage(i, .Cols("Opt").Index, imgList.Images(idx1))
                    Else
                        '非選択
                        .SetCellImage(i, .Cols("Opt").Index, imgList.Images(idx2))
                    End If
                Next i
                .EndUpdate()
            End If

        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

#End Region

End Class
