' Builds two grids on this form from rows of the expense database for the template in meExpTemp.
' DispInit_契約保障 loads Expenses rows with Mdl 10: one header row sets the frame caption and
' tooltip, and item rows become grid rows. DispInit_GridRitu_公共建築 loads ExpOption rows with Mdl
' 150 to 169 into a two-sided grid, then sets colours, editable cells, hidden rows and merging.
' Both subs store their column indexes in shared gCol_ variables so other code can address cells
' by number. Both dispose their DataTable after use, and any runtime error jumps to an empty err
' label, so the sub stops silently with the grid partly built.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Resets grid契約保障 to no rows and no fixed rows, so every row added below is a data row
    ''' starting at index 0.
    ''' </summary>
    Private Sub DispInit_契約保障()
        On Error GoTo err
        With grid契約保障
            .Rows.Count = 0

            .Rows.Fixed = 0

            .Cols.Count = 5
            .Cols.Fixed = 2

            .Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.None

            .Cols(0).Name = "Sml"
            ' Sml, Value and ToolTip are zero width, so they only carry data; Opt and Name are the
            ' only columns given visible width.
            .Cols("Sml").Width = 0
            gCol_Expカテゴリ = 0

            .Cols(1).Name = "Value"
            .Cols("Value").Width = 0
            gCol_ExpVal = 1

            .Cols(2).Name = "Opt"
            .Cols("Opt").Width = 20
            gCol_ExpOpt = 2

            .Cols(3).Name = "Name"
            .Cols("Name").Width = 1
            gCol_ExpName = 3

            .Cols(4).Name = "ToolTip"
            .Cols("ToolTip").Width = 0
            gCol_ExpToolTip = 4

            Dim Mdl As Short
            ' Mdl 10 selects this grid's rows within the template; meExpTemp is inserted into the
            ' SQL text as is and must form a valid numeric literal.
            Mdl = 10

            Dim sSQL As String
            sSQL = "SELECT Sml, 経費Name, 経費ToolTip FROM Expenses WHERE " _
                & "[Big] = " & meExpTemp _
                & " And [Mdl] = " & Mdl _
                & " ORDER BY [ID] ;"
            Dim TBL経費 As DataTable = gclsDbExp.DataTable(sSQL)


            If (TBL経費 IsNot Nothing AndAlso TBL経費.Rows.Count > 0) Then

                For i As Integer = 0 To TBL経費.Rows.Count - 1
                    ' Sml decides what a row becomes: -1 supplies the frame caption and tooltip
                    ' and shows fra契約保障, 1 to 98 each appends one grid row, and anything else,
                    ' including a null read as 0, is skipped. For example, Sml values -1, 1, 2, 99
                    ' give a caption plus two grid rows.
                    Select Case ThatsNullNum(TBL経費.Rows(i).Item("Sml"), 0)
                        Case -1     '大項目
                            fra契約保障.Text = ThatsNull(TBL経費.Rows(i).Item("経費Name"))
                            ToolTip1.SetToolTip(fra契約保障, ThatsNull(TBL経費.Rows(i).Item("経費ToolTip")))
                            fra契約保障.Visible = True
                        Case 1 To 98      '項目
                            .Rows.Count = .Rows.Count + 1
                            .Item(.Rows.Count - 1, .Cols("Sml").Index) = ThatsNullNum(TBL経費.Rows(i).Item("Sml"), 0)
                            ' Every new item starts with Value 0.
                            .Item(.Rows.Count - 1, .Cols("Value").Index) = 0
                            .Item(.Rows.Count - 1, "Name") = ThatsNull(TBL経費.Rows(i).Item("経費Name"))
                            .Item(.Rows.Count - 1, .Cols("ToolTip").Index) = ThatsNull(TBL経費.Rows(i).Item("経費ToolTip"))
                        Case Else

                    End Select
                Next
            End If

            ' The table is disposed whether or not it returned rows.
            If TBL経費 IsNot Nothing Then
                TBL経費.Dispose()
                TBL経費 = Nothing
            End If

            '列の設定
            If (.Rows.Count - 1 >= .Rows.Fixed) Then
                ' Runs only when at least one item row exists; because Rows.Fixed is 0, that means
                ' Rows.Count of 1 or more, and the Value cells of every row are centred.
                SetGridImageAlign(grid契約保障, .Rows.Fixed, .Cols("Value").Index, .Rows.Count - 1, .Cols("Value").Index, C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter)
            End If

            SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter)

        End With

        ' Exit Sub keeps the normal path out of err; err does nothing, so any error is discarded.
        Exit Sub
err:
    End Sub

    ''' <summary>
    ''' Left half (Mdl1, Result1, Name1, Total1) holds Mdl 150 to 153 items and right half (Mdl2 to
    ''' Total2) holds 160 to 163 items, paired on the same rows.
    ''' </summary>
    Private Sub DispInit_GridRitu_公共建築()
        On Error GoTo err

        fraRitu0.Text = " 直接工事費 の 内訳入力 "

        Dim sSQL As String
        Dim j As Object
        Dim TBL項目 As DataTable
        Dim i As Integer
        Dim iBase As Short
        Dim iRow As Short
        Dim Mdl As Object

        With gridRitu0

            .Rows.Count = 1
            .Rows.Fixed = 1 'Kind をタイトルに表示するため
            .Cols.Count = 10
            .Cols.Fixed = 2
            .ExtendLastCol = True
            .Styles.Normal.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
            .BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
            .ScrollBars = ScrollBars.None

            .Cols(0).Name = "Kind"
            .Item(0, "Kind") = "Kind"
            .Cols("Kind").Width = 0
            gCol_Kind_G = 0

            .Cols(1).Name = "Fix"
            .Item(0, "Fix") = "見 積 書"
            .Cols("Fix").Width = 0
            gCol_Fix_G = 1

            .Cols(2).Name = "Mdl1"
            .Item(0, "Mdl1") = "Mdl1"
            .Cols("Mdl1").Width = 0
            gCol_Mdl1_G = 2

            .Cols(3).Name = "Result1"
            .Item(0, "Result1") = "Result1"
            .Cols("Result1").Width = 0
            gCol_Result1_G = 3

            .Cols(4).Name = "Name1"
            .Item(0, "Name1") = "直接工事費 項目"
            .Cols("Name1").Width = 186
            gCol_Name1_G = 4

            .Cols(5).Name = "Total1"
            ' Total1 repeats Name1's header text, and Total2 repeats Name2's, so that with merging
            ' enabled below each pair can show as one header cell.
            .Item(0, "Total1") = "直接工事費 項目"
            .Cols("Total1").Width = 1
            gCol_Total1_G = 5


            .Cols(6).Name = "Mdl2"
            .Item(0, "Mdl2") = "Mdl2"
            .Cols("Mdl2").Width = 0
            gCol_Mdl2_G = 6

            .Cols(7).Name = "Result2"
            .Item(0, "Result2") = "Result2"
            .Cols("Result2").Width = 0
            gCol_Result2_G = 7

            .Cols(8).Name = "Name2"
            .Item(0, "Name2") = "控 除 項 目"
            .Cols("Name2").Width = 186
            gCol_Name2_G = 8

            .Cols(9).Name = "Total2"
            .Item(0, "Total2") = "控 除 項 目"
            .Cols("Total2").Width = 1
            gCol_Total2_G = 9

            ' iRow marks the next row whose right half is still empty.
            iRow = .Rows.Fixed

            '直接工事費
            sSQL = "SELECT * FROM ExpOption WHERE " _
                        & "[Big] = " & meExpTemp _
                        & " And [Mdl] BetWeen 150 And 169 ORDER BY [Kind], [Mdl] ;"
            ' Rows arrive ordered by Kind and then Mdl, which fixes the order of both halves.
            TBL項目 = gclsDbExp.DataTable(sSQL)

            If (TBL項目 IsNot Nothing AndAlso TBL項目.Rows.Count > 0) Then
                For i = 0 To TBL項目.Rows.Count - 1
                    Mdl = TBL項目.Rows(i).Item("Mdl")

                    Select Case True
                        ' Each left item appends a row and copies Kind; Fix gets a title only for
                        ' Kind 0, 2 or 3, and any other Kind leaves Fix empty.
                        Case (Mdl >= 150 AndAlso Mdl <= 153)
                            .Rows.Count = .Rows.Count + 1
                            .Item(.Rows.Count - 1, .Cols("Mdl1").Index) = ThatsNullNum(TBL項目.Rows(i).Item("Mdl"), 0)
                            .Item(.Rows.Count - 1, .Cols("Name1").Index) = ThatsNull(TBL項目.Rows(i).Item("Comment"))
                            .Item(.Rows.Count - 1, .Cols("Total1").Index) = 0
                            .Item(.Rows.Count - 1, .Cols("Result1").Index) = ThatsNullNum(TBL項目.Rows(i).Item("Result"), 0)

                            .Item(.Rows.Count - 1, .Cols("Kind").Index) = ThatsNullNum(TBL項目.Rows(i).Item("Kind"), 0)
                            ' j is read back from the grid as Object, so the comparisons below are
                            ' late-bound under Option Strict Off.
                            j = .Item(.Rows.Count - 1, .Cols("Kind").Index)

                            If (j = 0) Then
                                .Item(.Rows.Count - 1, .Cols("Fix").Index) = gsMitTitle1 '"　発 注 者　　　"
                            ElseIf (j = 2) Then
                                .Item(.Rows.Count - 1, .Cols("Fix").Index) = gsMitTitle3 '"　見積条件　（建築） 1/2"
                            ElseIf (j = 3) Then
                                .Item(.Rows.Count - 1, .Cols("Fix").Index) = gsMitTitle4 '"　見積条件　（設備） 1/2"
                            End If

                        ' Right items add no rows: the nth right item fills the nth data row. With
                        ' three left items and two right items, rows 1 and 2 get right halves and
                        ' row 3 does not. Writing to a row that does not exist yet raises an
                        ' error, and setup stops at err.
                        Case (Mdl >= 160 AndAlso Mdl <= 163)
                            .Item(iRow, .Cols("Mdl2").Index) = ThatsNullNum(TBL項目.Rows(i).Item("Mdl"), 0)
                            .Item(iRow, .Cols("Name2").Index) = ThatsNull(TBL項目.Rows(i).Item("Comment"))
                            .Item(iRow, "Total2") = 0
                            .Item(iRow, "Result2") = ThatsNullNum(TBL項目.Rows(i).Item("Result"), 0)
                            iRow = iRow + 1
                    End Select
                Next
            End If
            If TBL項目 IsNot Nothing Then
                TBL項目.Dispose()
                TBL項目 = Nothing
            End If


            SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)
            ' Fixed cells are centred and data cells right-aligned; the loop then sets the text
            ' columns to left alignment and formats the totals with thousands separators.
            SetGridAllColTextAlign(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.RightCenter)

            ' iRow is reused here as a column index.
            For iRow = 0 To .Cols.Count - 1
                Select Case .Cols(iRow).Name
                    Case "Fix", "Name1", "Name2"
                        CType(.Cols(iRow), C1.Win.C1FlexGrid.Column).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    Case "Total1", "Total2"
                        CType(.Cols(iRow), C1.Win.C1FlexGrid.Column).Format = "#,##0"
                End Select
            Next

            ' The Mdl-to-Name span of each half gets the fixed-row colour, leaving only the Total
            ' columns in the normal style.
            SetGridBackColor(gridRitu0, .Rows.Fixed, .Cols("Mdl1").Index, .Rows.Count - 1, .Cols("Name1").Index, .Styles.Fixed.BackColor)
            SetGridBackColor(gridRitu0, .Rows.Fixed, .Cols("Mdl2").Index, .Rows.Count - 1, .Cols("Name2").Index, .Styles.Fixed.BackColor)

            'ロック設定
            Dim lResult1 As Decimal
            Dim lResult2 As Decimal
            iBase = 0

            ' Result per half: 1 colours that Total cell as editable, 98 blanks the Total, and 99
            ' shades Name to Total with Level4 and then gives Total the fixed colour. Any other
            ' value leaves the row unchanged.
            For iRow = .Rows.Fixed To .Rows.Count - 1
                lResult1 = ThatsNullNum(.Item(iRow, "Result1"), 0)
                Select Case lResult1
                    Case 1
                        SetGridBackColorOLE(gridRitu0, iRow, .Cols("Total1").Index, 0, 0, mlEditBackColor)

                    Case 98
                        .Item(iRow, "Total1") = ""

                    Case 99
                        SetGridBackColorOLE(gridRitu0, iRow, .Cols("Name1").Index, iRow, .Cols("Total1").Index, Color_Value.工種の背景色.Level4)
                        SetGridBackColor(gridRitu0, iRow, .Cols("Total1").Index, iRow, .Cols("Total1").Index, .Styles.Fixed.BackColor)

                End Select

                lResult2 = ThatsNullNum(.Item(iRow, "Result2"), 0)
                Select Case lResult2
                    Case 1
                        SetGridBackColorOLE(gridRitu0, iRow, .Cols("Total2").Index, 0, 0, mlEditBackColor)

                    Case 98
                        .Item(iRow, "Total2") = ""

                    Case 99
                        SetGridBackColorOLE(gridRitu0, iRow, .Cols("Name2").Index, iRow, .Cols("Total2").Index, Color_Value.工種の背景色.Level4)
                        SetGridBackColor(gridRitu0, iRow, .Cols("Total2").Index, iRow, .Cols("Total2").Index, .Styles.Fixed.BackColor)

                End Select
            Next

            '行の非表示
            For iRow = .Rows.Fixed To .Rows.Count - 1
                ' A zero in gMoveWay(20) hides Kind 2 rows, and a zero in gMoveWay(21) hides Kind
                ' 3 rows; the right half on those rows is hidden with them.
                If gMoveWay(20) = 0 AndAlso .Item(iRow, "Kind") = 2 Then
                    CType(.Rows(iRow), C1.Win.C1FlexGrid.Row).Visible = False
                End If
                If gMoveWay(21) = 0 AndAlso .Item(iRow, "Kind") = 3 Then
                    CType(.Rows(iRow), C1.Win.C1FlexGrid.Row).Visible = False
                End If
            Next


            Call SetGridAllRowHeight(.Rows, 17)

            ' Free merging joins adjacent cells with equal text, so consecutive rows carrying the
            ' same Fix title show as one block.
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free

            Call SetGridAllRowAllowMerging(.Rows, True)
            '非表示にされた行はマージされないのでやむを得ず特定列セルは単独でマージ策定
            CType(.Cols("Fix"), C1.Win.C1FlexGrid.Column).AllowMerging = True


        End With


        ' Same exit as the other sub; the empty err label discards errors.
        Exit Sub
err:


    End Sub
End Class
