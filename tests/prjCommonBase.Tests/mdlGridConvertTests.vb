Option Strict Off
Option Explicit On

Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports Xunit

' mdlGridConvert: 同じ設定のセルは名前付きスタイルを共有する。1つのセルの変更が他のセルに及ばないこと
Public Class mdlGridConvertTests

    <Fact>
    Public Sub ColorSetAndClear_OnSharedStyles_ChangeOnlyTheirOwnCells()
        ' Cells are given as (row, col) pairs, with a start and an end for ranges. Column 1, rows
        ' 1 to 3, is used first, then column 2.
        Dim grid As New C1FlexGrid
        grid.Rows.Count = 4
        grid.Cols.Count = 3
        ' CompareGridBackColor takes OLE colour integers, so the expected colours are converted
        ' once here.
        Dim nRed As Integer = ColorTranslator.ToOle(Color.Red)
        Dim nBlue As Integer = ColorTranslator.ToOle(Color.Blue)

        ' 3つのセルが 背景赤・文字青 の1つのスタイルを共有する
        SetGridBackColor(grid, 1, 1, 3, 1, Color.Red)
        SetGridForeColor(grid, 1, 1, 3, 1, Color.Blue)
        ' Same checks for the same CellStyle object, not merely equal settings.
        Assert.Same(grid.GetCellStyle(1, 1), grid.GetCellStyle(3, 1))

        ' Each of the three cells clears something different from the shared style. The asserts
        ' show each cell loses only its own setting, so the shared style is not edited in place.
        SetGridBackColorClear(grid, 1, 1)
        SetGridForeColorClear(grid, 2, 1, 2, 1)
        SetGridStyleClear(grid, 3, 1)
        Assert.False(CompareGridBackColor(grid, 1, 1, nRed))
        Assert.Equal(nBlue, ColorTranslator.ToOle(grid.GetCellStyle(1, 1).ForeColor))
        Assert.True(CompareGridBackColor(grid, 2, 1, nRed))
        Assert.NotEqual(nBlue, ColorTranslator.ToOle(grid.GetCellStyle(2, 1).ForeColor))
        ' Clearing the whole style leaves the cell with no style at all.
        Assert.Null(grid.GetCellStyle(3, 1))
        ' 名前で使い直すスタイルも名前どおりの色のまま
        SetGridBackColor(grid, 1, 2, Color.Red)
        SetGridForeColor(grid, 1, 2, Color.Blue)
        Assert.True(CompareGridBackColor(grid, 1, 2, nRed))
        Assert.Equal(nBlue, ColorTranslator.ToOle(grid.GetCellStyle(1, 2).ForeColor))

        ' 範囲にスタイルの無いセルがあっても残りのセルを消す
        SetGridBackColor(grid, 3, 2, Color.Red)
        ' The range starts at (2,2), which has no style. (3,2) must still lose its red.
        SetGridBackColorClear(grid, 2, 2, 3, 2)
        Assert.False(CompareGridBackColor(grid, 3, 2, nRed))

        ' 範囲に付けるスタイルは、各セルのそれまでの設定に足す
        SetGridBackColor(grid, 3, 2, Color.Green)
        ' "_FC:" plus an OLE value is the style text for a fore colour. The asserts show it is
        ' added on top of each cell's own back colour, red at (1,2) and green at (3,2).
        SetGridStyle(grid, 1, 2, 3, 2, "_FC:" & ColorTranslator.ToOle(Color.Yellow))
        Assert.True(CompareGridBackColor(grid, 1, 2, nRed))
        Assert.True(CompareGridBackColor(grid, 3, 2, ColorTranslator.ToOle(Color.Green)))
        ' ToArgb is compared because Color equality also checks whether the colour is named.
        Assert.Equal(Color.Yellow.ToArgb, grid.GetCellStyle(3, 2).ForeColor.ToArgb)
    End Sub

End Class
