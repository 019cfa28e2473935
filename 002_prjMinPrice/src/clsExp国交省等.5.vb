' Fills the expense section of a cost breakdown, row by row, with the amounts and rates for each
' of four groups, taken from the class's m金額, m積上, m対象 and mnExpPer arrays. Set_経費記載 walks the
' rows from Get_nStartRow to Get_nEndRow and reads each row's code with Get_ReCode. It then writes
' the values for that code once per group, 0 to 3. The shared flag mnSumFlg picks the target. When
' it is 0, the values go into frmHead's two header grids and some rows may be hidden; any other
' value writes the Total and Ritu cells of dlgExpRateTemp. The amounts must already be computed,
' and after the loop the row that carries code 4000 is passed to Write_金額訂正の調整費を書く for each group.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class clsExp国交省等

    ''' <summary>
    ''' Writes every expense row the code recognises and returns nothing. Under On Error Resume Next
    ''' a failing write is skipped and execution goes on with the next statement, so the output can
    ''' be partial.
    ''' </summary>
    Public Sub Set_経費記載()

        'UPGRADE_WARNING: Dim へ変更すると、StartRow の現在の値が失われる可能性があります。
        Dim StartRow As Short '----- 開始行
        'UPGRADE_WARNING: Dim へ変更すると、i の現在の値が失われる可能性があります。
        Dim i As Integer '----- 行カウンター
        Dim j As Short '----- 列カウンター
        Dim bHide As Boolean '----- 非表示フラグ
        Dim work As Decimal '----- 作業
        Dim 調整金額 As Decimal '----- 作業
        ' Stays 0 when no row carries code 4000, and 0 is then what Write_金額訂正の調整費を書く receives.
        Dim i金額訂正行 As Integer = 0 '-----調整費の行 

        ' Errors from any grid or dialog write are ignored one statement at a time. The Err.Clear
        ' at the end keeps the caller from seeing them.
        On Error Resume Next

        '-- 開始位置
        StartRow = Get_nStartRow()

        ' The end row is evaluated once, when the loop starts. Grid rows are addressed as i * 2 -
        ' 1, so row 1 maps to grid row 1 and row 4 maps to grid row 7.
        For i = StartRow To Get_nEndRow()

            '----- 処理無しは飛ばす 
            'UPGRADE_WARNING: If() で Null/IsNull() の処理が追加されました。 "'Get_ReCode(i)'" のヘルプをクリックしてください。"
            Select Case ThatsNullNum(Get_ReCode(i), 0) '-----直接工事費   --- 修正 2004/03/16

                Case 1000 '----- 直接工事費

                    ' Every case repeats this loop over the four groups. The inner Select on
                    ' mnSumFlg picks the header grids (0) or the dialog (any other value).
                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).直接工事費

                                ' The 対象 amount appears in full-width parentheses only when it
                                ' differs from the amount shown. Otherwise the second grid cell is
                                ' blanked, so a value left by an earlier call does not remain.
                                If m金額(j).直接工事費 <> m対象(j).直接工事費 Then
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = "（" & TenChaun(m対象(j).直接工事費) & "）"
                                Else
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = ""
                                End If
                            Case Else

                                ' In dialog mode only the Total cell is written for this row; no
                                ' 対象 amount is shown there.
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).直接工事費

                        End Select
                    Next j

                Case 1001 '----- 共通仮設費

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            ' The rate text is left-padded to six characters before the ％ sign.
                            ' For example, 12.5 formats to "12.50", and padding plus Right(…, 6)
                            ' gives " 12.50". A value of 1234.56 would lose its leading digit and
                            ' show as "234.56".
                            Case 0
                                '----- 金額セット 
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).共通仮設費
                                '----- 率セット 2004/03/09
                                frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = VB.Right("      " & VB6.Format(mnExpPer(j).共通仮設費.全体率, "0.00"), 6) & "％"

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).共通仮設費
                                ' The dialog receives the unpadded rate string, for example
                                ' "12.50", without the ％ sign.
                                dlgExpRateTemp.GridWord(i, "Ritu" & j) = VB6.Format(mnExpPer(j).共通仮設費.全体率, "0.00")

                        End Select
                    Next j

                Case 1002 '----- 共通仮設費の印字

                    Select Case mnSumFlg

                        Case 0
                            ' Row visibility follows the ImageUp checkbox only in grid mode; no
                            ' rows are hidden in the dialog.
                            If mDisp.ImageUp.Value <> True Then
                                bHide = True
                            Else
                                bHide = False
                            End If
                            View_経費項目の非表示(i, bHide)

                    End Select

                    ' When ImageUp is unchecked, nothing is written in either mode, so the cells
                    ' keep whatever they already held.
                    If mDisp.ImageUp.Value = True Then

                        For j = 0 To 3 '---- G枚数分

                            Select Case mnSumFlg

                                ' The formatting is the same as for row 1001, except that this
                                ' rate ends in "％ " with a trailing space.
                                Case 0
                                    '----- 金額セット 
                                    frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).ImageUp
                                    '----- 率セット 2004/03/09
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = VB.Right("      " & VB6.Format(mnExpPer(j).ImageUp.全体率, "0.00"), 6) & "％ "

                                Case Else

                                    dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).ImageUp
                                    dlgExpRateTemp.GridWord(i, "Ritu" & j) = VB6.Format(mnExpPer(j).ImageUp.全体率, "0.00")

                            End Select
                        Next j

                    End If

                Case 1003 '----- 共通仮設費の積上

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                ' Stacked (積上) rows carry an amount only; no rate or 対象 value is
                                ' written for them.
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m積上(j).共通仮設費

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m積上(j).共通仮設費

                        End Select

                    Next j

                Case 1999 '----- 共通仮設費計
                    '----- 金額セット 

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                ' The subtotal adds three parts, for example 100 + 20 + 5 = 125.
                                ' The ImageUp amount is included even when row 1002 is hidden.
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).共通仮設費 + m積上(j).共通仮設費 + m金額(j).ImageUp

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).共通仮設費 + m積上(j).共通仮設費 + m金額(j).ImageUp

                        End Select

                    Next j


                ' As with rows 1000 and 3000, the 対象 amount is shown in parentheses only when it
                ' differs.
                Case 2000 '----- 純工事費

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).純工事費

                                If m金額(j).純工事費 <> m対象(j).純工事費 Then
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = "（" & TenChaun(m対象(j).純工事費) & "）"
                                Else
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = ""
                                End If

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).純工事費

                        End Select
                    Next j

                Case 2001 '----- 現場管理費

                    For j = 0 To 3 '---- G枚数分
                        ' The rate is read once per group, so the grid branch and the dialog
                        ' branch format the same value.
                        work = mnExpPer(j).現場管理費.全体率

                        Select Case mnSumFlg

                            Case 0

                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).現場管理費
                                frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = VB.Right("      " & VB6.Format(work, "0.00"), 6) & "％"

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).現場管理費
                                dlgExpRateTemp.GridWord(i, "Ritu" & j) = VB6.Format(work, "0.00")

                        End Select

                    Next j

                Case 2003 '----- 現場管理費の積上

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m積上(j).現場管理費

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m積上(j).現場管理費

                        End Select
                    Next j

                Case 2010 '----- 機器間接費の印字
                    '●本省内訳書様式 機器、技術者いずれも内訳書出力しないので列非表示

                    If mnSumFlg = 0 Then
                        ' The row is hidden whenever the 機器間接費 checkbox is off.
                        bHide = Not mDisp.機器間接費.Value
                        View_経費項目の非表示(i, bHide)
                    End If

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).機器間接費

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).機器間接費

                        End Select
                    Next j

                Case 2011 '----- 技術者間接費の印字
                    If mnSumFlg = 0 Then
                        ' This row uses the same 機器間接費 flag as rows 2010 and 2012, so the three
                        ' rows show or hide together.
                        bHide = Not mDisp.機器間接費.Value
                        View_経費項目の非表示(i, bHide)
                    End If

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).技術者間接費

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).技術者間接費

                        End Select
                    Next j

                Case 2012 '----- 機器管理費の印字
                    If mnSumFlg = 0 Then
                        bHide = Not mDisp.機器間接費.Value
                        View_経費項目の非表示(i, bHide)
                    End If

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).機器管理費

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).機器管理費

                        End Select
                    Next j

                Case 2999 '----- 現場経費の計

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                ' The site subtotal is the computed 現場管理費 plus its stacked part,
                                ' for example 300 + 50 = 350.
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).現場管理費 + m積上(j).現場管理費

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).現場管理費 + m積上(j).現場管理費

                        End Select
                    Next j

                Case 3000 '----- 工事原価

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).工事原価

                                If m金額(j).工事原価 <> m対象(j).工事原価 Then
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = "（" & TenChaun(m対象(j).工事原価) & "）"
                                Else
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = ""
                                End If

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).工事原価

                        End Select
                    Next j

                Case 3001 '----- 一般管理費

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).一般管理費 + 調整金額
                                frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = VB.Right("      " & VB6.Format(mnExpPer(j).一般管理費.全体率, "0.00"), 6) & "％"

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).一般管理費 + 調整金額
                                dlgExpRateTemp.GridWord(i, "Ritu" & j) = VB6.Format(mnExpPer(j).一般管理費.全体率, "0.00")

                        End Select
                    Next j


                Case 3003 '----- 一般管理費の積上

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m積上(j).一般管理費

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m積上(j).一般管理費

                        End Select
                    Next j

                Case 3004 '----- 消費税対象前の値引き

                    Select Case mnSumFlg
                        Case 0
                            ' The row starts hidden and is shown if at least one group uses the
                            ' pre-tax discount. For example, if only group 2 uses it, the row
                            ' stays visible for all four columns.
                            bHide = True

                            For j = 0 To 3 '---- G枚数分
                                If mDisp.消費税前値引き(j).IsUsed = True Then
                                    bHide = False
                                End If
                            Next j

                            View_経費項目の非表示(i, bHide)
                    End Select


                    For j = 0 To 3 '---- G枚数分

                        '----- 金額セット
                        '●2002/02/21 In対象工事ごとの調整値引き(税抜) , 消費税対象前の値引き(税抜)により、表側で変更された場合に再セットするようにした。             

                        If mDisp.消費税前値引き(j).IsUsed = True Then
                            Select Case mnSumFlg

                                Case 0
                                    ' In both modes the amount passes through TenChaun. In the
                                    ' grid, the second cell gets eight spaces followed by the
                                    ' discount's sStr.
                                    frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = TenChaun(mDisp.消費税前値引き(j).AllowCur)
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = New String(" "c, 8) & mDisp.消費税前値引き(j).sStr

                                Case Else
                                    dlgExpRateTemp.GridWord(i, "Total" & j) = TenChaun(mDisp.消費税前値引き(j).AllowCur)
                            End Select
                        Else
                            Select Case mnSumFlg

                                Case 0
                                    ' Groups without the discount get 0 and a blank second cell,
                                    ' which overwrites any discount values written earlier.
                                    frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = 0
                                    frmHead._GridHead_2(i * 2 - 1, GetColHead2(genumColHead1Index.eQuant1, j)) = ""

                                Case Else
                                    dlgExpRateTemp.GridWord(i, "Total" & j) = 0
                            End Select
                        End If

                    Next j

                Case 3999 '----- 一般管理費計

                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                ' The total is the computed 一般管理費 plus its stacked part, for
                                ' example 800 + 40 = 840.
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).一般管理費 + m積上(j).一般管理費

                            Case Else

                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).一般管理費 + m積上(j).一般管理費

                        End Select
                    Next j

                Case 4000 '----- 工事価格
                    ' Remembers this row for the correction write after the loop. When mnSumFlg is
                    ' not 0 the loop carries on, so a later 4000 row would replace it.
                    i金額訂正行 = i
                    For j = 0 To 3 '---- G枚数分

                        Select Case mnSumFlg

                            Case 0
                                frmHead._GridHead_1(i * 2 - 1, GetColHead1(genumColHead1Index.eTotal1, j)) = m金額(j).工事価格

                            Case Else
                                dlgExpRateTemp.GridWord(i, "Total" & j) = m金額(j).工事価格

                        End Select
                    Next j

                    ' In grid mode, processing stops at the first 4000 row. gSetPos(1) receives
                    ' the following row (15 when i is 14), and no rows after it are visited.
                    If mnSumFlg = 0 Then '----- この場合は、金額訂正の場合１ のみ
                        gSetPos(1) = i + 1 '----- 次の位置へセット(調整終了？？)          
                        Exit For
                    End If


            End Select
        Next i

        ' Runs for all four groups even when no 4000 row was found. Each call passes the row,
        ' which is then 0, and that group's 金額訂正の方法 settings: Used, 調整方法 and 金額.
        For j = 0 To 3

            Call Write_金額訂正の調整費を書く(i金額訂正行, j, mn金額訂正の方法(j).Used, mn金額訂正の方法(j).調整方法, mn金額訂正の方法(j).金額)
        Next j
        '----- 最後にエラーをクリア
        If Err.Number <> 0 Then Err.Clear()

    End Sub
End Class
