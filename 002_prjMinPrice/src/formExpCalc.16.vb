' Lays out the expense-calculation form's controls for several work categories and keeps the
' seasonal-correction and equipment-cost state that the form uses later. Each Resize_ routine
' places group boxes one below or beside another. It then calls ReSize_grid to fit each grid
' inside its box and ReSize_fra切捨_子 to stack the rounding combos inside fraRound0 or fraRound1.
' Every position comes from controls placed before it, so the order of the SetBounds calls
' matters. StartSet_施工時期補正 fills mn施工時期補正 from defaults and saved records, and Set_施工時期補正
' overwrites it from the DlgExpCalcTouki dialog. Each routine clears Err before it returns, so no
' error reaches the caller.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' fra工種区分 first gets a provisional 406-px height so the right-hand column can align to its top
    ''' and right edge. Once fraRound0 is placed, its height is reset so that both columns end at
    ''' the same line.
    ''' </summary>
    Private Sub Resize_国土交通省ユニットプライス()

        On Error Resume Next
        Dim siRect As System.Drawing.Rectangle
        siRect.X = 10
        siRect.Y = 8
        siRect.Height = 406 : siRect.Width = 226
        Me.fra工種区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        ' The right column starts 10 px past fra工種区分 and stretches to 10 px short of fraMain0's
        ' right edge. For example, X = 10 + 226 + 10 = 246 and width = fraMain0.Width - 256.
        siRect.X = Me.fra工種区分.Left + Me.fra工種区分.Width + 10
        siRect.Y = Me.fra工種区分.Top
        siRect.Width = Me.fraMain0.Width - siRect.X - 10
        siRect.Height = 113
        Me.fra前払金割合区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra前払金割合区分, Me.grid前払金割合区分, True)
        siRect.X = Me.fra前払金割合区分.Left
        siRect.Y = Me.fra前払金割合区分.Top + Me.fra前払金割合区分.Height + 10
        siRect.Width = Me.fra前払金割合区分.Width
        siRect.Height = 80
        Me.fra契約保障.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra契約保障, Me.grid契約保障, True)
        siRect.X = Me.fra契約保障.Left
        siRect.Y = Me.fra契約保障.Top + Me.fra契約保障.Height + 10
        siRect.Width = Me.fra契約保障.Width
        siRect.Height = 73
        Me.fraRound0.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        ' ReSize_fra切捨_子 changes fraRound0.Height, so it must run before the next lines read
        ' fraRound0's bottom edge.
        Call ReSize_fra切捨_子(0)
        siRect.X = 10
        siRect.Y = 8
        ' The height is fraRound0's bottom minus the top of 8, so fra工種区分 ends level with
        ' fraRound0. Its grid is sized only after this, so the row heights come from the final box
        ' height.
        siRect.Height = Me.fraRound0.Top + Me.fraRound0.Height - siRect.Y
        siRect.Width = Me.fra工種区分.Width
        Me.fra工種区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)
        siRect.X = Me.fra工種区分.Left
        siRect.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 6
        siRect.Width = Me.fra工種区分.Width
        siRect.Height = 16
        ' cmd冬季 is 93 px wide and right-aligned with fraRound0, 10 px below it. Its X is
        ' fraRound0.Left + fraRound0.Width - 93.
        siRect.Width = 93
        siRect.X = Me.fraRound0.Left + Me.fraRound0.Width - siRect.Width
        siRect.Height = 23
        siRect.Y = Me.fraRound0.Top + Me.fraRound0.Height + 10
        Me.cmd冬季.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Me.gridOther.Visible = False

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Uses the same layout as Resize_国土交通省 and only adds error clearing.
    ''' </summary>
    Private Sub Resize_土地改良()

        On Error Resume Next
        Call Resize_国土交通省()
        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Uses the same layout as Resize_国土交通省 and only adds error clearing.
    ''' </summary>
    Private Sub Resize_森林整備()

        On Error Resume Next
        Call Resize_国土交通省()
        If Err.Number <> 0 Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Two-column layout: fra工種区分 and fra工事場所区分 on the left, and fra前払金割合区分, fra契約保障 and fraRound0
    ''' on the right. Optional check boxes go under the left column, and the tab, command buttons
    ''' and form width follow the right column.
    ''' </summary>
    Private Sub Resize_水道()

        On Error Resume Next
        Dim siRect As System.Drawing.Rectangle
        siRect.X = 10
        siRect.Y = 8
        siRect.Width = 254
        siRect.Height = 127
        Me.fra工種区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)
        siRect.X = Me.fra工種区分.Left
        siRect.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 10
        siRect.Width = Me.fra工種区分.Width
        siRect.Height = 130
        Me.fra工事場所区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra工事場所区分, Me.grid工事場所区分, True)
        ' The right column's top aligns with fra工種区分, and its left edge is 10 px past that box's
        ' right edge.
        siRect.X = Me.fra工種区分.Left + Me.fra工種区分.Width + 10
        siRect.Y = Me.fra工種区分.Top
        siRect.Width = 243
        siRect.Height = 120
        Me.fra前払金割合区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra前払金割合区分, Me.grid前払金割合区分, True)
        siRect.X = Me.fra前払金割合区分.Left
        siRect.Y = Me.fra前払金割合区分.Top + Me.fra前払金割合区分.Height + 10
        siRect.Width = Me.fra前払金割合区分.Width
        siRect.Height = 60
        Me.fra契約保障.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra契約保障, Me.grid契約保障, True)
        siRect.X = Me.fra契約保障.Left
        siRect.Y = Me.fra契約保障.Top + Me.fra契約保障.Height + 10
        siRect.Width = Me.fra契約保障.Width
        siRect.Height = 66
        Me.fraRound0.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_fra切捨_子(0)

        ' The check boxes stack below fra工事場所区分 at the same width, 16 px high and 3 px apart. A
        ' box whose Tag is not "1" is skipped and takes no slot, so chk輸送 moves up when chkSabou
        ' is not shown.
        siRect.Y = Me.fra工事場所区分.Top + Me.fra工事場所区分.Height + 6
        siRect.X = Me.fra工事場所区分.Left : siRect.Width = Me.fra工事場所区分.Width : siRect.Height = 16
        With chkSabou
            If .Tag = "1" Then
                .SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height) : siRect.Y = siRect.Y + siRect.Height + 3
            End If
        End With
        With chk輸送
            If .Tag = "1" Then
                .SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height) : siRect.Y = siRect.Y + siRect.Height + 3
            End If
        End With

        ' As in the unit-price layout, cmd冬季 is right-aligned with fraRound0 and sits 10 px below
        ' it.
        siRect.Width = 93 : siRect.X = Me.fraRound0.Left + Me.fraRound0.Width - siRect.Width : siRect.Height = 23 : siRect.Y = Me.fraRound0.Top + Me.fraRound0.Height + 10
        Me.cmd冬季.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)

        ' The tab extends 16 px past fraRound0's right edge. All four buttons share one Left 10 px
        ' to the right of the tab, and the form ends 10 px past cmdOK.
        Me.vsTab.Width = Me.fraRound0.Left + Me.fraRound0.Width + 16
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdHosei.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 10

        Me.gridOther.Visible = False

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Builds one 240-px-wide column of fra工種区分, fra工事場所区分 and fraRound0, then a second set with
    ''' fraRitu1 and fraRound1 at the same 10,8 origin. The tab, buttons, check boxes and form size
    ''' are then derived from fraRound1.
    ''' </summary>
    Private Sub Resize_水道災害()

        On Error Resume Next ' 19/09/04 水道災害追加
        Dim siRect As System.Drawing.Rectangle
        siRect.X = 10
        siRect.Y = 8
        siRect.Width = 240
        siRect.Height = 80
        Me.fra工種区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra工種区分, Me.grid工種区分, True)
        siRect.X = Me.fra工種区分.Left
        siRect.Y = Me.fra工種区分.Top + Me.fra工種区分.Height + 10
        siRect.Width = Me.fra工種区分.Width
        siRect.Height = 80
        Me.fra工事場所区分.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fra工事場所区分, Me.grid工事場所区分, True)
        siRect.X = Me.fra工事場所区分.Left
        siRect.Y = Me.fra工事場所区分.Top + Me.fra工事場所区分.Height + 10
        siRect.Width = 240
        siRect.Height = 73
        Me.fraRound0.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_fra切捨_子(0)

        siRect.X = 10
        siRect.Y = 8
        siRect.Width = 240
        ' The box is sized to show every gridRitu1 row plus 23 px for the caption and border. For
        ' example, 5 rows displayed at 20 px give 5 × 20 + 23 = 123.
        siRect.Height = Me.gridRitu1.Rows(0).HeightDisplay * Me.gridRitu1.Rows.Count + 23
        Me.fraRitu1.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Call ReSize_grid(Me.fraRitu1, Me.gridRitu1, True)
        Me.fraRitu1.Visible = True
        With Me.gridRitu1
            ' All columns are zeroed first, so only Name and Per are visible afterwards. Name
            ' takes the client width minus 66, and Per is given a width of 1.
            Call SetGridAllColWidth(.Cols, 0)
            .Cols.Item("Name").Width = .ClientSize.Width - 66
            .Cols.Item("Per").Width = 1
        End With

        siRect.X = Me.fraRitu1.Left
        siRect.Y = Me.fraRitu1.Top + Me.fraRitu1.Height + 16
        siRect.Width = 240
        siRect.Height = 73
        Me.fraRound1.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        ' fraRound1 is placed 16 px below fraRitu1, and its rounding rows are stacked through
        ' index 1.
        Call ReSize_fra切捨_子(1)

        ' The tab's width repeats fraRound1's left margin on the right side plus 6 px. For
        ' example, 10 + 240 + 10 + 6 = 266. Its height adds fraMain1.Top to fraRound1's bottom
        ' plus 13.
        siRect.Y = 3 : siRect.X = 3 : siRect.Width = Me.fraRound1.Left + Me.fraRound1.Width + Me.fraRound1.Left + 6 : siRect.Height = Me.fraRound1.Top + Me.fraRound1.Height + 13 + Me.fraMain1.Top
        Me.vsTab.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        Me.cmdOK.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdCancel.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdRenewal.Left = Me.vsTab.Left + Me.vsTab.Width + 10
        Me.cmdHosei.Visible = False

        ' Only X and Y are specified, so each check box keeps its own size. Each box goes 3 px
        ' below the previous one, starting 6 px under the tab.
        siRect.Y = Me.vsTab.Top + Me.vsTab.Height + 6 : siRect.X = 6
        Me.chkImageUp.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        siRect.Y = Me.chkImageUp.Top + Me.chkImageUp.Height + 3 : siRect.X = 6
        Me.chkExpDisp.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        siRect.Y = Me.chkExpDisp.Top + Me.chkExpDisp.Height + 3 : siRect.X = 6
        Me.chkTax.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        ' gTitleHeight is added so that the form's client area still reaches 3 px below chkTax.
        Me.Height = gTitleHeight + Me.chkTax.Top + Me.chkTax.Height + 3
        Me.Width = Me.cmdOK.Left + Me.cmdOK.Width + 12
        Me.txtToolTip.Visible = False
        Me.gridOther.Visible = False

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    ''' <summary>
    ''' The grid fills the group box inset 10 px left and right, 16 px at the top below the caption,
    ''' and 6 px at the bottom. For example, a 226×100 box gives a 206×78 grid at (10,16). Row
    ''' heights are refitted only when AutoSize_Renamed is True.
    ''' </summary>
    Private Sub ReSize_grid(ByRef fra As System.Windows.Forms.GroupBox, ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByRef AutoSize_Renamed As Boolean)


        On Error Resume Next
        Dim siRect As System.Drawing.Rectangle
        With fra
            siRect.X = 10 : siRect.Y = 16
            siRect.Height = .Height - siRect.Y - 6 : siRect.Width = .Width - siRect.X * 2
            grid.SetBounds(siRect.X, siRect.Y, siRect.Width, siRect.Height)
        End With
        If AutoSize_Renamed = True Then
            Call grid_RowHeightの自動調整(grid)
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    ''' <summary>
    ''' When the grid has no rows, nothing is changed.
    ''' </summary>
    Private Sub grid_RowHeightの自動調整(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid)

        '項目の行数で割った高さにする({項目の行数}は小数点１位以降切り捨て)
        On Error Resume Next
        Dim i As Short
        With grid
            If grid.Rows.Count > 0 Then
                ' Int truncates the division. For example, a client height of 78 over 4 rows gives
                ' 19.5, which becomes 19.
                i = Int(grid.ClientSize.Height / grid.Rows.Count)
                grid.Rows.Item(0).Height = i
                ' If row 0 is displayed taller than requested, the requested height is lowered one
                ' pixel at a time until the displayed height fits within i. The i reached is then
                ' applied to all rows.
                If grid.Rows.Item(0).HeightDisplay > i Then
                    For i = i To 1 Step -1
                        grid.Rows.Item(0).Height = i
                        If grid.Rows.Item(0).HeightDisplay <= i Then
                            Exit For
                        End If
                    Next
                End If
                Call SetGridAllRowHeight(.Rows, i)
            End If
        End With
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Index 0 selects fraRound0 and its labels, and Index 1 selects fraRound1, through
    ''' Choose(Index + 1, ...). Rows are stacked top-down: 直上 always, 同上 and 現場 only when their
    ''' label's Tag is "1", and 合計 always. Each row has a position combo plus a 70-px kind combo.
    ''' iTop tracks the top of the next row, and iPos and iWidth keep every row's columns aligned.
    ''' </summary>
    Private Sub ReSize_fra切捨_子(ByVal Index As Short)

        On Error Resume Next
        Dim 子フレーム As System.Windows.Forms.GroupBox
        Dim 直上 As System.Windows.Forms.Label, 同上 As System.Windows.Forms.Label, 現場 As System.Windows.Forms.Label, 合計 As System.Windows.Forms.Label
        Dim siRect As System.Drawing.Rectangle
        Dim iWidth As Integer
        Dim iPos As Integer
        Dim iTop As Integer
        Dim sMargin As Short

        子フレーム = Choose(Index + 1, Me.fraRound0, Me.fraRound1)
        直上 = Choose(Index + 1, Me.lblRoundTyoku0, Me.lblRoundTyoku1)
        同上 = Choose(Index + 1, Me.lblRoundKyotu0, Me.lblRoundKyotu1)
        現場 = Choose(Index + 1, Me.lblRoundGenba0, Me.lblRoundGenba1)
        合計 = Choose(Index + 1, Me.lblRoundTotal0, Me.lblRoundTotal1)
        ' sMargin is both the gap between rows and the offset of the first row, which starts at
        ' sMargin + 15 below the frame top.
        sMargin = 3
        直上.AutoSize = True
        ' The label is vertically centred on the first combo. For example, with a 21-px combo and
        ' a 12-px label, Y = 3 + 4.5 + 15 = 22.5, which the Integer conversion rounds to 22.
        siRect.X = 10 : siRect.Y = sMargin + ((Me.GetCboTyokuRoundPosObject(Index).Height - 直上.Height) / 2) + 15
        直上.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        siRect.Y = sMargin + 15 : siRect.X = 直上.Left + 直上.Width
        ' The position combo fills the space between the label and the frame's right edge, leaving
        ' 8 px plus 70 px for the kind combo. For example, 240 - 60 - 78 = 102 when the label ends
        ' at 60.
        siRect.Width = 子フレーム.Width - siRect.X - 8 - 70
        Me.GetCboTyokuRoundPosObject(Index).SetBounds(siRect.X, siRect.Y, siRect.Width, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
        ' iTop, iPos and iWidth are captured from the first row, so the following rows reuse its
        ' left edge and width regardless of their own label widths.
        iTop = Me.GetCboTyokuRoundPosObject(Index).Top + Me.GetCboTyokuRoundPosObject(Index).Height + sMargin
        iPos = Me.GetCboTyokuRoundPosObject(Index).Left : iWidth = Me.GetCboTyokuRoundPosObject(Index).Width
        siRect.X = siRect.X + (iWidth + sMargin)
        Me.GetCboTyokuRoundKindObject(Index).SetBounds(siRect.X, siRect.Y, 70, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)

        ' When this row is not shown, iTop is unchanged and the next visible row takes its place.
        If 同上.Tag = "1" Then
            siRect.Y = iTop : siRect.X = iPos : siRect.Width = iWidth
            Me.GetcboKyotuRoundPosObject(Index).SetBounds(siRect.X, siRect.Y, siRect.Width, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
            iTop = Me.GetcboKyotuRoundPosObject(Index).Top + Me.GetcboKyotuRoundPosObject(Index).Height + sMargin
            siRect.X = siRect.X + (iWidth + sMargin)
            Me.GetcboKyotuRoundKindObject(Index).SetBounds(siRect.X, siRect.Y, 70, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
            同上.AutoSize = True
            siRect.X = 直上.Left
            siRect.Y = Me.GetcboKyotuRoundPosObject(Index).Top + ((Me.GetcboKyotuRoundPosObject(Index).Height - 同上.Height) / 2)
            同上.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        End If

        ' Uses the same pattern as the 同上 row. iTop moves down only when this row is placed.
        If 現場.Tag = "1" Then
            siRect.Y = iTop : siRect.X = iPos : siRect.Width = iWidth
            Me.GetcboGenbaRoundPosObject(Index).SetBounds(siRect.X, siRect.Y, siRect.Width, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
            iTop = Me.GetcboGenbaRoundPosObject(Index).Top + Me.GetcboGenbaRoundPosObject(Index).Height + sMargin
            siRect.X = siRect.X + (iWidth + sMargin)
            Me.GetcboGenbaRoundKindObject(Index).SetBounds(siRect.X, siRect.Y, 70, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
            現場.AutoSize = True
            siRect.X = 直上.Left
            siRect.Y = Me.GetcboGenbaRoundPosObject(Index).Top + ((Me.GetcboGenbaRoundPosObject(Index).Height - 現場.Height) / 2)
            現場.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
        End If

        ' The total row always goes at the current iTop, which sits directly below the last row
        ' that was shown.
        siRect.Y = iTop : siRect.X = iPos : siRect.Width = iWidth
        Me.GetCboTotalRoundPosObject(Index).SetBounds(siRect.X, siRect.Y, siRect.Width, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)

        siRect.X = siRect.X + (iWidth + sMargin)
        Me.GetCboTotalRoundKindObject(Index).SetBounds(siRect.X, siRect.Y, 70, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)

        合計.AutoSize = True
        ' After this label, the frame height is set to the total combo's bottom plus half the
        ' first combo's Top, giving a bottom padding of half the top gap.
        siRect.X = 直上.Left
        siRect.Y = Me.GetCboTotalRoundPosObject(Index).Top + ((Me.GetCboTotalRoundPosObject(Index).Height - 合計.Height) / 2)
        合計.SetBounds(siRect.X, siRect.Y, 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

        子フレーム.Height = Me.GetCboTotalRoundPosObject(Index).Top + Me.GetCboTotalRoundPosObject(Index).Height + (Me.GetCboTyokuRoundPosObject(Index).Top / 2)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Both this handler and the Click handler call gridOpt_Change. A change of selection and a
    ''' click on the current cell therefore both refresh the option state.
    ''' </summary>
    Private Sub grid前払金割合区分_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grid前払金割合区分.AfterRowColChange
        On Error Resume Next
        Call gridOpt_Change(Me.grid前払金割合区分)
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' A click that stays on the current cell changes no row or column, so it is handled here as
    ''' well.
    ''' </summary>
    Private Sub grid前払金割合区分_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grid前払金割合区分.Click
        On Error Resume Next
        Call gridOpt_Change(Me.grid前払金割合区分)
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Builds mn施工時期補正 in three layers. Fixed defaults come first, then the Exp_Marume rows with
    ''' Mdl 21, then the saved gclsDataExp records for meExpTemp. Later layers override earlier
    ''' ones.
    ''' </summary>
    Private Sub StartSet_施工時期補正()
        On Error GoTo ErrHandle

        Dim sSql As String
        Dim iRtn As Integer

        With mn施工時期補正
            .cboTiiki_ItemData = 0
            .cboHosei_ItemData = 0
            .DTPic0 = Today
            .DTPic1 = Today
            .補正.補正Title = "施工時期補正"
            .補正.補正方法 = ""
            .補正.補正率 = 0
            .補正.補正Index = 0
        End With

        ' Among these rows, Sml -1 supplies the title and Sml 0 the method. Other Sml values are
        ' ignored.
        sSql = "SELECT * FROM Exp_Marume" & " WHERE ([Mdl] = 21) ORDER BY [Mdl], [ID] ;"
        Using dt21 As DataTable = gclsDbExp.DataTable(sSql)
            If dt21 IsNot Nothing AndAlso dt21.Rows.Count > 0 Then
                For i As Integer = 0 To dt21.Rows.Count - 1
                    ' ThatsNullNum falls back to 0, so a row with a null Sml is treated as the
                    ' method row.
                    Select Case ThatsNullNum(dt21.Rows(i)("Sml"), 0)
                        Case -1
                            mn施工時期補正.補正.補正Title = ThatsNull(dt21.Rows(i)("Value"))
                        Case 0
                            mn施工時期補正.補正.補正方法 = ThatsNull(dt21.Rows(i)("Value"))

                    End Select
                Next
            End If
        End Using
        ' 施工時期補正を初期値にセット
        gclsDataExp.FindFirst(meExpTemp, -999999, -999999, -999999, 0)
        ' The loop ends only when NoMatch is set, so FindNext must run on every pass. An error
        ' jumps to ErrHandle and leaves the loop.
        Do Until gclsDataExp.NoMatch
            ' Mdl 21 restores the method, rate, index, title and method text. Mdl 23 and 26
            ' restore the combo item data, and 24 and 25 restore the two dates. Mdl 22 is in range
            ' but has no case, so it changes nothing.
            If gclsDataExp.Mdl >= 21 And gclsDataExp.Mdl <= 26 Then
                Select Case gclsDataExp.Mdl
                    Case 21
                        mn施工時期補正.補正.補正Index = gclsDataExp.Sml
                        mn施工時期補正.補正.補正率 = gclsDataExp.Result
                        mn施工時期補正.補正.補正Title = gclsDataExp.LclStr1
                        mn施工時期補正.補正.補正方法 = gclsDataExp.LclStr2 ' 施工時期補正方法
                    Case 23
                        mn施工時期補正.cboTiiki_ItemData = gclsDataExp.Result
                    Case 24
                        mn施工時期補正.DTPic0 = gclsDataExp.LclStr1
                    Case 25
                        mn施工時期補正.DTPic1 = gclsDataExp.LclStr1
                    Case 26
                        mn施工時期補正.cboHosei_ItemData = gclsDataExp.Result
                End Select
            End If
            gclsDataExp.FindNext(meExpTemp, -999999, -999999, -999999)
        Loop
ErrHandle:
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Copies the dialog's current selections into mn施工時期補正. The option buttons choose the method:
    ''' _Opt_0 gives rate 0 and index 0, _Opt_1 gives the TxtPer value and index 1, and otherwise
    ''' the rate is looked up with index 2. These index values are the ones StartSet_施工時期補正 reads
    ''' back from Mdl 21's Sml.
    ''' </summary>
    Public Sub Set_施工時期補正(ByRef dlgExpCalcToukiTemp As DlgExpCalcTouki)

        On Error Resume Next
        With dlgExpCalcToukiTemp
            ' Under Resume Next, a read that fails leaves the earlier mn施工時期補正 value in place and
            ' the remaining fields are still copied.
            mn施工時期補正.cboTiiki_ItemData = .cboTiiki.Items(.cboTiiki.SelectedIndex).ItemData
            mn施工時期補正.cboHosei_ItemData = .Cbohosei.Items(.Cbohosei.SelectedIndex).ItemData ' OG-SI用  13/09/27
            mn施工時期補正.DTPic0 = .dtp0.Value
            mn施工時期補正.DTPic1 = .dtp1.Value
            mn施工時期補正.補正.補正Title = .fra施工時期.Text
            If ._Opt_0.Checked = True Then
                mn施工時期補正.補正.補正方法 = ._Opt_0.Text
                mn施工時期補正.補正.補正率 = 0
                mn施工時期補正.補正.補正Index = 0

            ElseIf ._Opt_1.Checked = True Then
                mn施工時期補正.補正.補正方法 = ._Opt_1.Text
                ' ThatsNullNum falls back to 0 for the entered percentage.
                mn施工時期補正.補正.補正率 = ThatsNullNum(.TxtPer.Text, 0)
                mn施工時期補正.補正.補正Index = 1
            Else
                mn施工時期補正.補正.補正方法 = ._Opt_2.Text
                mn施工時期補正.補正.補正率 = Set_施工時期補正_緊急工事()
                mn施工時期補正.補正.補正Index = 2
            End If

        End With
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' mudtKiki's arrays are first sized to the caller's arrays, then the values are copied
    ''' element by element.
    ''' </summary>
    Public Sub Set機器間接費(ByRef lSetubiIndex As Integer, ByRef lKikiIndex As Integer, ByRef sCode() As String, ByRef sCodeSI() As String, ByRef cQuantA() As Decimal, ByRef cQuantB() As Decimal, ByRef cQuantSIA() As Decimal, ByRef cQuantSIB() As Decimal)
        On Error Resume Next
        Dim i As Integer

        mudtKiki.lSetubiIndex = lSetubiIndex
        mudtKiki.lKikiIndex = lKikiIndex
        ' UBound(sCode) also sizes the A and B quantity arrays, so cQuantA and cQuantB must be at
        ' least as long as sCode. The same applies to the SI arrays and sCodeSI.
        ReDim mudtKiki.sCode(UBound(sCode)), mudtKiki.cQuantA(UBound(sCode)), mudtKiki.cQuantB(UBound(sCode))
        ReDim mudtKiki.sCodeSI(UBound(sCodeSI)), mudtKiki.cQuantSIA(UBound(sCodeSI)), mudtKiki.cQuantSIB(UBound(sCodeSI))
        For i = 0 To UBound(mudtKiki.sCode)
            mudtKiki.sCode(i) = sCode(i)
            mudtKiki.cQuantA(i) = cQuantA(i)
            mudtKiki.cQuantB(i) = cQuantB(i)
        Next
        For i = 0 To UBound(mudtKiki.sCodeSI)
            mudtKiki.sCodeSI(i) = sCodeSI(i)
            mudtKiki.cQuantSIA(i) = cQuantSIA(i)
            mudtKiki.cQuantSIB(i) = cQuantSIB(i)
        Next
        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Returns Field1 of the Expenses row with Big = meExpTemp, Mdl 12 and Sml 1 as the correction
    ''' rate.
    ''' </summary>
    Private Function Set_施工時期補正_緊急工事() As Decimal
        On Error GoTo ErrHandle

        Dim sSql As String
        Dim cSPrate As Decimal

        sSql = "SELECT [Field1] FROM Expenses WHERE [Big]= " & meExpTemp & " And [Mdl] = 12 AND [Sml] = 1;"
        cSPrate = gclsDbExp.ExecuteScalarNum(sSql)

ErrHandle:
        ' Normal flow also falls through to this point. The rate is reset to 0 only when the
        ' lookup raised an error.
        If Err.Number <> 0 Then Err.Clear() : cSPrate = 0
        Set_施工時期補正_緊急工事 = cSPrate
    End Function

End Class
