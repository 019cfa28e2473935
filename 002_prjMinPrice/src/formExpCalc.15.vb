' Lays out the form's frames, grids, command buttons and check boxes, with one Resize_ routine per
' template layout and hard-coded pixel sizes. Each frame is placed from the previous one's Top +
' Height, so a frame that grows pushes everything below it down. The usual order is: place a
' frame, call ReSize_grid or ReSize_fra切捨_子 for its contents, fit vsTab around the frames, line
' the command buttons up to its right, stack the check boxes under it, then size the form itself.
' Resize_都市基盤整備 and Resize_道路公団 only delegate, and meExpTemp switches some heights inside the
' routines they call. Every routine runs under On Error Resume Next and clears Err before
' returning.
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

    '********************************************************************************
    '   テンプレート別　コントロールリサイズ
    '********************************************************************************
    Private Sub Resize_User()
        ' A statement that fails is skipped and the remaining layout steps still run; the
        ' Err.Clear at the end keeps a leftover error number from reaching the caller.
        On Error Resume Next
        ' r is a scratch rectangle reused for every control below; only the fields set just before
        ' each SetBounds call matter.
        Dim r As Rectangle

        '**** 工事価格率 **********************************************
        '   上段
        r.X = 10
        r.Y = 8
        r.Width = 240
        r.Height = 73
        Me.fraRound0.SetBounds(r.X, r.Y, r.Width, r.Height)
        ' Called only after fraRound0 has its final bounds.
        ReSize_fra切捨_子(0)
        '   下段
        r.X = 10
        ' This is the same (10, 8) origin as fraRound0, but SetBounds coordinates are relative to
        ' each control's own parent.
        r.Y = 8
        r.Width = 240
        ' The frame height follows the grid's row count: rows of height 20 × 5 rows + 23 gives
        ' 123.
        r.Height = Me.gridRitu1.Rows(0).HeightDisplay * Me.gridRitu1.Rows.Count + 23
        Me.fraRitu1.SetBounds(r.X, r.Y, r.Width, r.Height)
        ' Runs after the frame's bounds are final, so it sees the grown height.
        ReSize_grid(Me.fraRitu1, Me.gridRitu1, True)
        Me.fraRitu1.Visible = True

        'グリッドの幅を調整
        With Me.gridRitu1
            SetGridAllColWidth(.Cols, 0)
            ' Name takes the client width minus 66 (for example 236 − 66 = 170), and Per is shrunk
            ' to 1.
            .Cols("Name").Width = .ClientSize.Width - 66
            .Cols("Per").Width = 1
        End With
        '**** 消費税額 ************************************************
        '   上段
        r.X = Me.fraRitu1.Left
        ' The 16-pixel gap ties fraRound1 to fraRitu1's bottom; with fraRitu1 at Top 8 and Height
        ' 123, fraRound1 starts at 147.
        r.Y = Me.fraRitu1.Top + Me.fraRitu1.Height + 16
        r.Width = 240
        r.Height = 73
        Me.fraRound1.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(1)

        '**** Tab, ctrl ***********************************************
        r.Y = 3
        r.X = 3
        ' The tab spans fraRound0 plus an equal right margin and 6 more: 10 + 240 + 10 + 6 = 266.
        r.Width = Me.fraRound0.Left + Me.fraRound0.Width + Me.fraRound0.Left + 6
        ' The tab height reaches fraRound1's bottom plus 13, offset by fraMain1.Top.
        r.Height = Me.fraRound1.Top + Me.fraRound1.Height + 13 + Me.fraMain1.Top
        Me.vsTab.SetBounds(r.X, r.Y, r.Width, r.Height)
        ' The three buttons share one column 10 pixels right of the tab; with the tab at Left 3
        ' and Width 266, they sit at Left 279.
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdHosei.Visible = False
        '**** Left, Bottom Control ***********************************
        r.Y = Me.vsTab.Top + Me.vsTab.Height + 3
        r.X = 6
        ' With BoundsSpecified X Or Y only the location changes, so the zero width and height are
        ' ignored and the check box keeps its size.
        Me.chkImageUp.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ' Each check box is placed 3 pixels under the previous one, so this chain must run top to
        ' bottom.
        r.Y = Me.chkImageUp.Top + Me.chkImageUp.Height + 3
        r.X = 6
        Me.chkExpDisp.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        r.Y = Me.chkExpDisp.Top + Me.chkExpDisp.Height + 3
        r.X = 6
        Me.chkTax.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ' The form's Height is its outer size while chkTax.Top is a client coordinate, so
        ' gTitleHeight is added on top of chkTax's bottom plus 3.
        Me.Height = gTitleHeight + Me.chkTax.Top + Me.chkTax.Height + 3
        ' The form's width ends 12 pixels past cmdOK, which must already be positioned.
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 12

        Me.txtToolTip.Visible = False
        Me.gridOther.Visible = False
Err_Renamed:
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Resize_民間()
        On Error Resume Next
        Dim i As Short
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim FRA As System.Windows.Forms.GroupBox
        Dim r As Rectangle

        '**** 工事価格率 ,前払い金率*********************************
        For i = 0 To 1
            ' Choose is 1-based, so i + 1 selects gridRitu0 when i = 0 and gridRitu1 when i = 1.
            ' It returns Object, which is why CType is needed.
            grid = CType(Choose(i + 1, Me.gridRitu0, Me.gridRitu1), C1.Win.C1FlexGrid.C1FlexGrid)
            'Frame に格納するユーザーコントロールのサイズを調整するため Left,Top = 0 とする。
            FRA = CType(Choose(i + 1, Me.fraRitu0, Me.fraRitu1), GroupBox)
            r.X = 10
            r.Y = 8
            r.Width = 240
            ' Same row-count sizing as in Resize_User, applied to each grid in turn.
            r.Height = grid.Rows(0).HeightDisplay * grid.Rows.Count + 23
            FRA.SetBounds(r.X, r.Y, r.Width, r.Height)
            ReSize_grid(FRA, grid, True)
            FRA.Visible = True

            'グリッドの幅を調整
            With grid
                SetGridAllColWidth(.Cols, 0)
                .Cols("Name").Width = .ClientSize.Width - 66
                .Cols("Per").Width = 1
            End With
            '////////////////////////////////////////////
            '   上段　消費税率　
            '////////////////////////////////////////////
            r.X = FRA.Left
            ' r.X and r.Y are read from FRA while it still points at the Ritu frame; FRA is
            ' repointed to the Round frame only on the next line, so this order must not change.
            r.Y = FRA.Top + FRA.Height + 16
            r.Width = 240
            r.Height = 73
            FRA = CType(Choose(i + 1, Me.fraRound0, Me.fraRound1), GroupBox)
            FRA.SetBounds(r.X, r.Y, r.Width, r.Height)
            ' Index i matches the Round frame just placed.
            ReSize_fra切捨_子(i)
        Next
        '**** Tab, ctrl ***********************************************
        r.Y = 3
        r.X = 3
        r.Width = Me.fraRound0.Left + Me.fraRound0.Width + Me.fraRound0.Left + 6
        ' Only fraRound0 and fraMain0 set the tab height here, not the second pair.
        r.Height = Me.fraRound0.Top + Me.fraRound0.Height + 12 + Me.fraMain0.Top
        Me.vsTab.SetBounds(r.X, r.Y, r.Width, r.Height)
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdHosei.Visible = False
        '**** Left, Bottom Control ***********************************
        r.Y = Me.vsTab.Top + Me.vsTab.Height + 6
        r.X = 6
        Me.chkExpDisp.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        r.Y = Me.chkExpDisp.Top + Me.chkExpDisp.Height + 3
        r.X = 6
        Me.chkTax.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        Me.Height = gTitleHeight + Me.chkTax.Top + Me.chkTax.Height + 3
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 12

        Me.txtToolTip.Visible = False
        Me.gridOther.Visible = False
Err_ReSize:
        If Err.Number Then Err.Clear()
    End Sub
    Private Sub Resize_港湾土木()
        On Error Resume Next
        Dim r As Rectangle
        Dim FRA As System.Windows.Forms.GroupBox

        '**** 工種区分 ***********************************************
        FRA = Me.fra工種区分
        r.X = 10
        r.Y = 8
        r.Width = 253
        ' For eTosi the two left frames are 160 and 96 high, otherwise 106 and 150. With the
        ' 10-pixel gap both cases span 266, so the check boxes placed under fra工事場所区分 keep the
        ' same Y.
        Select Case meExpTemp
            Case Is = geExpDisp.eTosi
                r.Height = 160
            Case Else
                r.Height = 106
        End Select

        FRA.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)
        ' Clearing FRA before reuse keeps the next block from acting on this frame.
        FRA = Nothing

        '**** 工事場所区分 *******************************************
        FRA = Me.fra工事場所区分
        r.X = Me.fra工種区分.Left
        r.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 10
        r.Width = Me.fra工種区分.Width
        Select Case meExpTemp
            Case Is = geExpDisp.eTosi
                r.Height = 96
            Case Else
                r.Height = 150
        End Select
        FRA.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra工事場所区分, Me.grid工事場所区分, True)
        FRA = Nothing

        '**** 前払金割合区分 *****************************************
        '  0401 GroupBoxに変更
        r.X = Me.fra工種区分.Left + Me.fra工種区分.Width + 10
        r.Y = Me.fra工種区分.Top
        r.Width = 243
        r.Height = 120
        Me.fra前払金割合区分.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra前払金割合区分, Me.grid前払金割合区分, True)

        '**** 契約保障管理料 *****************************************
        r.X = Me.fra前払金割合区分.Left
        r.Y = Me.fra前払金割合区分.Top + Me.fra前払金割合区分.Height + 10
        r.Width = Me.fra前払金割合区分.Width
        r.Height = 60
        Me.fra契約保障.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra契約保障, Me.grid契約保障, True)

        '**** 構造補正・建退共掛率・消費税額 *************************
        r.X = Me.fra契約保障.Left
        r.Y = Me.fra契約保障.Top + Me.fra契約保障.Height + 10
        r.Width = Me.fra契約保障.Width
        r.Height = 66
        Me.fraRound0.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(0)

        '現場経費　チェックボックスの位置
        r.Y = Me.fra工事場所区分.Top + Me.fra工事場所区分.Height + 6
        r.X = Me.fra工事場所区分.Left
        r.Width = Me.fra工事場所区分.Width
        r.Height = 16
        With Me.chkSabou
            If .Tag = "1" Then
                .SetBounds(r.X, r.Y, r.Width, r.Height)
                r.Y = r.Y + r.Height + 3
            End If
        End With

        With Me.chk輸送
            If .Tag = "1" Then
                .SetBounds(r.X, r.Y, r.Width, r.Height)
                r.Y = r.Y + r.Height + 3
            End If
        End With

        r.Width = 93
        ' cmd冬季 is right-aligned to fraRound0: X = Left + Width − 93.
        r.X = Me.fraRound0.Left + Me.fraRound0.Width - r.Width
        r.Height = 23
        r.Y = Me.fraRound0.Top + Me.fraRound0.Height + 10
        Me.cmd冬季.SetBounds(r.X, r.Y, r.Width, r.Height)

        '**** Tab, ctrl ***********************************************
        Me.vsTab.Width = Me.fraRound0.Left + Me.fraRound0.Width + 16
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        ' Unlike the other layouts, cmdHosei stays visible and joins the button column.
        Me.cmdHosei.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 10

        Me.gridOther.Visible = False

Err_Renamed:
        If Err.Number Then Err.Clear()
    End Sub
    Private Sub Resize_都市基盤整備()
        On Error Resume Next

        ' The template-dependent differences come only from the meExpTemp checks inside
        ' Resize_港湾土木.
        Call Resize_港湾土木()
Err_Renamed:
        If Err.Number Then Err.Clear()
    End Sub

    '********************************************************************************
    'テンプレート    ：C_KOKYO.xlt      公共建築
    '建築課          ：T_KENTIKU.xlt    建築課
    '管理保全課      ：T_KANRI.xlt      管理保全課
    '********************************************************************************
    Private Sub Resize_公共建築()
        On Error Resume Next
        Dim v_length, v_width As Short
        Dim r As Rectangle

        '**** 工事価格率 　労務費率　*********************************
        With Me.fraRitu0
            r.X = 10
            r.Y = 8
            r.Width = 533
            With Me.gridRitu0
                Dim wRow As Short
                v_length = 0
                ' This counts the visible non-fixed rows and then adds the fixed rows, so hidden
                ' rows take no height. With 1 fixed row and 6 data rows, 2 of them hidden,
                ' v_length = 4 + 1 = 5.
                For wRow = .Rows.Fixed To .Rows.Count - 1
                    If .Rows(wRow).Visible Then
                        v_length = v_length + 1
                    End If
                Next wRow
                v_length = v_length + .Rows.Fixed
            End With

            ' With a row height of 20 and v_length 5, the frame is 20 × 5 + 30 = 130 high.
            r.Height = Me.gridRitu0.Rows(0).HeightDisplay * v_length + 30
            .SetBounds(r.X, r.Y, r.Width, r.Height)
            ReSize_grid(Me.fraRitu0, Me.gridRitu0, False)
            .Visible = True
        End With
        'グリッドの幅を調整
        With Me.gridRitu0
            ' After the shared reset the four named columns get fixed widths. The loop then sums
            ' the displayed widths of the visible columns, using r.Width as the accumulator, and
            ' Name2 gets what is left: a sum of 338 with a client width of 525 gives Name2 187.
            SetGridAllColWidth(.Cols, 0)
            .Cols("Fix").Width = 86
            .Cols("Name1").Width = 80
            .Cols("Total1").Width = 86
            .Cols("Total2").Width = 86
            r.Width = 0
            For v_width = 0 To .Cols.Count - 1
                If .Cols(v_width).Visible Then
                    r.Width = r.Width + .Cols(v_width).WidthDisplay
                End If
            Next v_width
            .Cols("Name2").Width = .ClientSize.Width - r.Width
        End With

        '**** 工種区分 ***********************************************
        r.X = 10
        ' fra工種区分 sits 10 pixels under fraRitu0, whose height depends on the visible row count
        ' above.
        r.Y = Me.fraRitu0.Top + Me.fraRitu0.Height + 10
        r.Width = 280
        r.Height = 60
        Me.fra工種区分.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)

        '************************************************************
        ' v5.2.0 0401 前払金削除
        '************************************************************

        '**** 契約保障管理料 *****************************************
        r.X = Me.fra工種区分.Left
        r.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 10
        r.Width = Me.fra工種区分.Width
        r.Height = 113

        '契約保障管理料（フレーム）
        r.X = Me.fra工種区分.Left + Me.fra工種区分.Width + 10
        r.Y = Me.fra工種区分.Top
        r.Width = Me.fraRitu0.Left + Me.fraRitu0.Width - r.X

        r.Height = 60
        Me.fra契約保障.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra契約保障, Me.grid契約保障, True)

        '**** 消費税額 ***********************************************
        r.X = Me.fra契約保障.Left
        r.Y = Me.fra契約保障.Top + Me.fra契約保障.Height + 10
        r.Width = Me.fra契約保障.Width
        r.Height = 73
        ' fraRound0 takes fra契約保障's width and sits 10 pixels under it.
        Me.fraRound0.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(0)

        '**** 工事価格率2 *********************************
        r.X = 10
        r.Y = 8
        r.Width = 240
        r.Height = Me.gridRitu1.Rows(0).HeightDisplay * Me.gridRitu1.Rows.Count + 23
        Me.fraRitu1.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fraRitu1, Me.gridRitu1, True)
        Me.fraRitu1.Visible = True
        'グリッドの幅を調整
        With Me.gridRitu1
            SetGridAllColWidth(.Cols, 0)
            .Cols("Name").Width = .ClientSize.Width - 66
            .Cols("Per").Width = 1
        End With

        '**** 消費税額2 ***********************************************
        '   上段
        r.X = Me.fraRitu1.Left
        r.Y = Me.fraRitu1.Top + Me.fraRitu1.Height + 16
        r.Width = 240
        r.Height = 73
        Me.fraRound1.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(1)

        '**** Tab, ctrl ***********************************************
        r.Y = 3
        r.X = 3
        ' The tab width follows fraRitu0, the widest frame: 10 + 533 + 10 + 6 = 559.
        r.Width = Me.fraRitu0.Left + Me.fraRitu0.Width + Me.fraRitu0.Left + 6
        r.Height = Me.fraRound0.Top + Me.fraRound0.Height + 12 + Me.fraMain0.Top
        Me.vsTab.SetBounds(r.X, r.Y, r.Width, r.Height)
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdHosei.Visible = False

        '**** Left, Bottom Control ***********************************

        r.Y = Me.vsTab.Top + Me.vsTab.Height + 6
        r.X = 6
        Me.chkExpDisp.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        r.Y = Me.chkExpDisp.Top + Me.chkExpDisp.Height + 3
        r.X = 6
        Me.chkTax.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        Me.Height = gTitleHeight + Me.chkTax.Top + Me.chkTax.Height + 3
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 12

        ' txtToolTip fills the space right of chkExpDisp and below the tab. It is computed after
        ' the form is resized so that ClientRectangle already reflects the new size.
        r.X = Me.chkExpDisp.Left + Me.chkExpDisp.Width + 3
        r.Y = Me.vsTab.Top + Me.vsTab.Height + 3
        r.Width = Me.ClientRectangle.Width - r.X - 3
        r.Height = Me.ClientRectangle.Height - r.Y - 3
        ' On a small form the computed size can go negative; it is clamped to 0 before SetBounds.
        If r.Width < 0 Then r.Width = 0
        If r.Height < 0 Then r.Height = 0
        Me.txtToolTip.SetBounds(r.X, r.Y, r.Width, r.Height)
        Me.txtToolTip.Visible = False

        Me.gridOther.Visible = False

Err_ReSize:
        If Err.Number Then Err.Clear()
    End Sub

    '********************************************************************************
    'テンプレート    ：C_YAGAI.xlt      屋外工作物工事・植栽工事
    '********************************************************************************
    Private Sub Resize_屋外整備()
        On Error Resume Next
        Dim r As Rectangle

        '**** 工種区分 ***********************************************
        r.X = 10
        r.Y = 8
        ' Fixed height of 74; unlike the grid-driven frames, it does not follow the grid's row
        ' count.
        r.Height = 74
        r.Width = 243
        Me.fra工種区分.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)

        '**** 消費税額 ***********************************************
        r.X = Me.fra工種区分.Left
        r.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 10
        r.Width = Me.fra工種区分.Width
        r.Height = 74
        Me.fraRound0.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(0)

        '**** 工事価格率2 *********************************
        r.X = 10
        r.Y = 8
        r.Width = 243
        ' Same row-count sizing as in Resize_User, with a width of 243.
        r.Height = Me.gridRitu1.Rows(0).HeightDisplay * Me.gridRitu1.Rows.Count + 23
        Me.fraRitu1.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fraRitu1, Me.gridRitu1, True)
        Me.fraRitu1.Visible = True
        'グリッドの幅を調整
        With Me.gridRitu1
            SetGridAllColWidth(.Cols, 0)
            .Cols("Name").Width = .ClientSize.Width - 66
            .Cols("Per").Width = 1
        End With

        '**** 消費税額2 ***********************************************
        r.X = Me.fraRitu1.Left
        r.Y = Me.fraRitu1.Top + Me.fraRitu1.Height + 16
        r.Width = 243
        r.Height = 73
        Me.fraRound1.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(1)

        '**** Tab, ctrl ***********************************************
        r.Y = 3
        r.X = 3
        r.Width = Me.fraRound0.Left + Me.fraRound0.Width + Me.fraRound0.Left + 6
        ' The tab height follows the second pair, fraRound1 and fraMain1.
        r.Height = Me.fraRound1.Top + Me.fraRound1.Height + 12 + Me.fraMain1.Top
        Me.vsTab.SetBounds(r.X, r.Y, r.Width, r.Height)
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdHosei.Visible = False
        '**** Left, Bottom Control ***********************************
        r.Y = Me.vsTab.Top + Me.vsTab.Height + 6
        r.X = 6
        Me.chkExpDisp.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        r.Y = Me.chkExpDisp.Top + Me.chkExpDisp.Height + 3
        r.X = 6
        Me.chkTax.SetBounds(r.X, r.Y, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        ' Same form-height rule as the other layouts, with a 2-pixel bottom margin.
        Me.Height = gTitleHeight + Me.chkTax.Top + Me.chkTax.Height + 2
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 12

        Me.txtToolTip.Visible = False
        Me.gridOther.Visible = False
Err_Renamed:
        If Err.Number Then Err.Clear()
    End Sub

    '********************************************************************************
    'テンプレート    ：C_DOSEN.xlt      都市・環境整備課
    '********************************************************************************
    Private Sub Resize_道路公団()
        On Error Resume Next

        ' Any eDouro-specific heights are chosen inside Resize_国土交通省.
        Call Resize_国土交通省()
Err_Renamed:
        If Err.Number Then Err.Clear()
    End Sub

    '********************************************************************************
    'テンプレート    ：C_KOKKYO.xlt     国土交通省
    '********************************************************************************
    Private Sub Resize_国土交通省()
        On Error Resume Next
        Dim r As Rectangle

        r.X = 10
        r.Y = 8
        ' The height of 406 is provisional: only fra工種区分's Left, Top and Width are read by the
        ' next blocks, and its height is recomputed once fraRound0 is placed.
        r.Height = 406
        r.Width = 226

        Me.fra工種区分.SetBounds(r.X, r.Y, r.Width, r.Height)

        r.X = Me.fra工種区分.Left + Me.fra工種区分.Width + 10
        r.Y = Me.fra工種区分.Top
        ' The right column fills fraMain0 up to a 10-pixel margin: X = 10 + 226 + 10 = 246, so a
        ' fraMain0 width of 500 gives 244.
        r.Width = Me.fraMain0.Width - r.X - 10
        ' eDouro uses 80 for this frame and 60 for the next one, while other templates use 93 and
        ' 113, so everything below moves with the template.
        Select Case meExpTemp
            Case Is = geExpDisp.eDouro
                r.Height = 80
            Case Else
                r.Height = 93
        End Select

        Me.fra工事場所区分.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra工事場所区分, Me.grid工事場所区分, True)

        r.X = Me.fra工事場所区分.Left
        r.Y = Me.fra工事場所区分.Top + Me.fra工事場所区分.Height + 10
        r.Width = Me.fra工事場所区分.Width
        Select Case meExpTemp
            Case Is = geExpDisp.eDouro
                r.Height = 60
            Case Else
                r.Height = 113
        End Select

        Me.fra前払金割合区分.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra前払金割合区分, Me.grid前払金割合区分, True)

        r.X = Me.fra前払金割合区分.Left
        r.Y = Me.fra前払金割合区分.Top + Me.fra前払金割合区分.Height + 10
        r.Width = Me.fra前払金割合区分.Width
        r.Height = 60

        Me.fra契約保障.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_grid(Me.fra契約保障, Me.grid契約保障, True)

        r.X = Me.fra契約保障.Left
        r.Y = Me.fra契約保障.Top + Me.fra契約保障.Height + 10
        r.Width = Me.fra契約保障.Width
        r.Height = 73
        Me.fraRound0.SetBounds(r.X, r.Y, r.Width, r.Height)
        ReSize_fra切捨_子(0)

        ' fra工種区分 is stretched so its bottom lines up with fraRound0's bottom: Height =
        ' fraRound0.Top + fraRound0.Height − 8.
        r.X = 10
        r.Y = 8
        r.Height = Me.fraRound0.Top + Me.fraRound0.Height - r.Y
        r.Width = Me.fra工種区分.Width
        Me.fra工種区分.SetBounds(r.X, r.Y, r.Width, r.Height)
        ' ReSize_grid for this frame runs only here, after its final height is known.
        ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)

        r.Width = 106
        r.X = Me.fraRound0.Left + Me.fraRound0.Width - r.Width
        r.Height = 30
        r.Y = Me.fraRound0.Top + Me.fraRound0.Height + 10
        Me.cmd冬季.SetBounds(r.X, r.Y, r.Width, r.Height)
        '現場管理費　チェックボックスの位置
        r.X = Me.fra工種区分.Left
        r.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 6
        ' The check boxes are split into two columns, each half the distance from the frame's left
        ' edge to cmd冬季. With Left 10 and cmd冬季 at 400 that is 195; CInt rounds odd halves.
        r.Width = CInt((Me.cmd冬季.Left - Me.fra工種区分.Left) / 2)
        r.Height = 16
        With Me.chkSabou
            If .Tag = "1" Then
                .SetBounds(r.X, r.Y, r.Width, r.Height)
                r.Y = r.Y + r.Height + 3
            End If
        End With

        With Me.chk大都市補正
            If .Tag = "1" Then
                .SetBounds(r.X, r.Y, r.Width, r.Height)
                r.Y = r.Y + r.Height + 3
            End If
        End With

        ' The second column starts one column width to the right and restarts at the same Y as the
        ' first column.
        r.X = Me.fra工種区分.Left + r.Width
        r.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 6
        With Me.chk機器間接費
            If .Tag = "1" Then
                .SetBounds(r.X, r.Y, r.Width, r.Height)
                r.Y = r.Y + r.Height + 3
                ' The button sits under its check box, indented 16 pixels with a fixed 120 × 20
                ' size, and is placed only when the check box is.
                Me.cmd機器間接費.SetBounds(r.X + 16, r.Y, 120, 20)
            End If
        End With


        Me.gridOther.Visible = False
        r.X = Me.fra工種区分.Left
        ' The label is centred vertically against the combo box: a combo of height 21 and a label
        ' of height 13 give a 4-pixel offset.
        r.Y = CInt(Me.fra工種区分.Top + Me.fra工種区分.Height + 6 + (Me.cboDouroIji.Height - Me.lblDouroIji.Height) / 2)
        Me.lblDouroIji.SetBounds(r.Left, r.Top, 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
        r.X = Me.lblDouroIji.Left + Me.lblDouroIji.Width + 6
        r.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 6
        r.Width = Me.fra工事場所区分.Left + Me.fra工事場所区分.Width - r.Left
        ' Width is included in BoundsSpecified but Height is not, so the combo box stretches to
        ' fra工事場所区分's right edge and keeps its own height.
        Me.cboDouroIji.SetBounds(r.Left, r.Top, r.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)

Err_Renamed:
        If Err.Number Then Err.Clear()
    End Sub

End Class
