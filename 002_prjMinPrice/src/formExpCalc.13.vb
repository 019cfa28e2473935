' Builds one of two expense-rate grids, chosen by Index, as a header row and three columns: a
' hidden Mdl key, the item name and a rate percentage. It then adds one row per ExpOption record
' with Mdl from 50 to 59 that matches the current meExpTemp category and the given Kind. Any error
' is logged instead of raised.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports C1.Win
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports System.ComponentModel
Partial Friend Class formExpCalc
	Inherits System.Windows.Forms.Form

#Region " メンバー宣言 "
#End Region

    ''' <summary>レートグリッド　表示初期化</summary>
    ''' <param name="Index">	0:機械   1:電気</param>
    Private Sub DispInit_GridRitu(ByRef Index As Short)
        On Error GoTo DispInit_GridRitu_Err

        Dim sMyName As String = "DispInit_GridRitu"

        Dim sSQL As String
        Dim tblTemp As DataTable
        Dim i As Integer

        ' Choose is 1-based, so Index 0 gives gridRitu0 and 1 gives gridRitu1; any other value
        ' yields Nothing and the With block jumps to the error handler.
        Dim c1GridObj As Object = Choose(Index + 1, gridRitu0, gridRitu1)

        With c1GridObj
            ' Cutting back to the single fixed header row drops rows from an earlier call before
            ' records are appended.
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Count = 3
            .Cols.Fixed = 1
            .ExtendLastCol = True
            .ScrollBars = ScrollBars.None

            ' 列項目
            .Cols(0).Name = "Mdl"
            .Item(0, "Mdl") = "Mdl"
            ' Width 0 hides the Mdl column while each row still keeps its key value.
            .Cols("Mdl").Width = 0

            .Cols(1).Name = "Name"
            .Item(0, "Name") = "経 費 項 目"
            .Cols("Name").Width = 186

            .Cols(2).Name = "Per"
            .Item(0, "Per") = "経費率(%)"
            .Cols("Per").Width = 1
        End With
        ' Only the eDenki category also requires LclStr1 = '1'; all other categories take every
        ' matching Kind row.
        select case meExpTemp
            case geExpDisp.eDenki
                sSQL = "SELECT * FROM ExpOption WHERE [Big] = " & meExpTemp & " And [Mdl] BetWeen 50 And 59 And [Kind] = " & Index & " And [LclStr1] = '1' ORDER BY [Mdl] ;"
            Case else
                sSQL = "SELECT * FROM ExpOption WHERE [Big] = " & meExpTemp & " And [Mdl] BetWeen 50 And 59 And [Kind] = " & Index & " ORDER BY [Mdl] ;"
        End Select

        tblTemp = gclsDbExp.DataTable(sSQL)

            If (tblTemp IsNot Nothing) AndAlso (tblTemp.Rows.Count > 0) Then
                For i = 0 To tblTemp.Rows.Count - 1
                    With c1GridObj
                        ' Each record appends a row; a null Mdl becomes 0 and Per always starts at
                        ' 0.
                        .Rows.Count += 1
                        .Item(.Rows.Count - 1, .Cols("Mdl").Index) = ThatsNullNum(tblTemp.Rows(i)("Mdl"), 0)
                        .Item(.Rows.Count - 1, "Name") = ThatsNull(tblTemp.Rows(i)("Comment"))
                        .Item(.Rows.Count - 1, .cols("Per").Index) = 0
                    End With
                Next i

            End If

            If tblTemp IsNot Nothing Then tblTemp.Dispose()

        ' すべてのカラムの文字配置中央
        SetGridAllColTextAlignFixed(c1GridObj.cols, TextAlignEnum.CenterCenter)

        ' 項目の配置
        SetGridAllColTextAlign(c1GridObj.cols, TextAlignEnum.RightCenter)
        c1GridObj.cols("Name").TextAlign = TextAlignEnum.LeftCenter

        ' すべての行高
        SetGridAllRowHeight(c1GridObj.rows, 20)


        c1GridObj = Nothing


        Exit Sub
' On error the remaining alignment and row-height steps are skipped.
DispInit_GridRitu_Err:
#If DebugMode = 1 Then
        MsgBox("Error " & Err.Number & ":" & Err.Description & vbCrLf & "Modulle=" & sMyName & ",Block=" & Erl())
#End If
        ErrorToLogFile(Err.Number, Err.Description, MODULE_NAME, sMyName, Erl(), Err.Source)
    End Sub


End Class
