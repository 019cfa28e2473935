' Builds a C1 print document listing price records for each checked leaf row of the print-settings
' dialog's grid, then shows it in the preview pane or sends it to the printer. G_Print drives the
' flow: it applies page settings through InitializeForm, lays out the column header with Header,
' walks the grid with IsRowDataHaveChild to skip parent rows, and loads each row's code range
' through LoadVal into one RenderTable. It then pads that table with blank rows so the body fills
' whole pages. Toolbar handlers reprint the built document or change printer settings through
' ShowPrinterSetup and GetPaperSizeFromKind. LoadVal, Header, G_Print and MS_NumFormat show error
' text in a message box only when gbStaffMode is True.
Option Strict Off
Option Explicit On

Imports C1.C1Preview
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmPrint
    Inherits System.Windows.Forms.Form
    '印刷
    Private msTitle As String
    Private mlCurrentX As Double
    Private mlCurrentY As Double

    ''' <summary>
    ''' Returns the preview pane's printer name, or the system default printer's name when the pane
    ''' has no printer settings. Errors are cleared, which leaves the result at its default instead
    ''' of raising.
    ''' </summary>
    Public ReadOnly Property PrinterName() As String
        Get
            On Error Resume Next
            '印刷不能時、NULLが返される
            If prev.PreviewPane.PrinterSettings IsNot Nothing Then
                PrinterName = prev.PreviewPane.PrinterSettings.PrinterName
            Else
                ' A new PrintDocument starts out on the default printer; it is disposed as soon as
                ' the name is read.
                Dim DefaultPrint As New System.Drawing.Printing.PrintDocument
                PrinterName = DefaultPrint.PrinterSettings.PrinterName
                DefaultPrint.Dispose()
            End If
            If Err.Number <> 0 Then Err.Clear()
        End Get
    End Property

    ''' <summary>
    ''' G_Print sets orientation, paper kind and colour before calling this, so both assignments
    ''' carry the dialog's values. G_Print later reduces the 10mm bottom margin set here when page
    ''' numbers are on.
    ''' </summary>
    Private Sub InitializeForm(ByRef dlgPrintSetTemp As dlgPrintSet)

        On Error Resume Next

        With doc.PageLayout
            .PageSettings.Landscape = dlgPrintSetTemp.PaperLandscape
            .PageSettings.PaperKind = dlgPrintSetTemp.PaperKind
            .PageSettings.Color = dlgPrintSetTemp.Color
            .PageSettings.LeftMargin = "10mm"
            .PageSettings.RightMargin = "10mm"
            .PageSettings.TopMargin = "15mm"
            .PageSettings.BottomMargin = "10mm"
        End With
        doc.DocumentInfo.Title = "代価管理2012"

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' A row has children when the next row's node sits at a deeper level. For example, row 4 at
    ''' level 1 followed by row 5 at level 2 gives True. The last row has no next row and returns
    ''' False.
    ''' </summary>
    Private Function IsRowDataHaveChild(ByVal Row As Integer, ByRef dlgPrintSetTemp As dlgPrintSet) As Boolean

        On Error Resume Next

        IsRowDataHaveChild = False

        With dlgPrintSetTemp.grid
            If Row < .Rows.Count - 1 Then
                If .Rows(Row).Node.Level < .Rows(Row + 1).Node.Level Then
                    IsRowDataHaveChild = True
                Else
                    IsRowDataHaveChild = False
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' The table name is "Val" plus the first three characters of the start code, so a start code
    ''' of "ABC123" reads table ValABC. Rows are taken from the half-open range start &lt;= Code
    ''' &lt; end. G_Print reads the result by column position, so the SELECT order must stay as
    ''' written.
    ''' </summary>
    Private Sub LoadVal(ByRef dt As System.Data.DataTable, ByVal sStrtCode As String, ByVal sEndCode As String)

        On Error Resume Next

        Dim sSQL As String

        sSQL = "SELECT vName,vStand,vStand2,vUnit,ValPrice1,ValPrice2,JPer,UserCode,Search1,Search2 "
        sSQL = sSQL & "FROM Val" & Microsoft.VisualBasic.Left(sStrtCode, 3) & " "
        ' Apostrophes are doubled so a code that contains one stays inside the SQL string literal.
        sSQL = sSQL & "WHERE [Code]>='" & Replace(sStrtCode, "'", "''") & "' AND [Code]<'" & Replace(sEndCode, "'", "''") & "' "
        If gbStaffMode = False Then
            ' Outside staff mode, this drops rows whose vStand contains ⇒ and rows whose Outline
            ' is 基本形. Null columns are compared as empty strings.
            sSQL = sSQL & " AND (INSTR(IIF(ISNULL([vStand]),'',[vStand]),'⇒')=0) AND IIF(ISNULL([Outline]),'',[Outline])<>'基本形'"
        End If
        sSQL = sSQL & "ORDER BY [Code];"

        dt = gclsDbVal.DataTable(sSQL)

        ' On failure dt is replaced with an empty table, so the caller's Rows.Count check reads
        ' zero rather than failing.
        If Err.Number <> 0 Then
            If gbStaffMode = True Then MsgBox(Err.Description, MsgBoxStyle.Critical, "LoadVal")
            Err.Clear()
            dt = New System.Data.DataTable
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        On Error Resume Next

        Close()
    End Sub

    ''' <summary>
    ''' Builds the two header rows. Columns 3 and 7 span two columns, with sub-labels in row 1. The
    ''' other header cells span both rows. The whole group repeats at the top of each page.
    ''' </summary>
    Private Sub Header(ByRef doc As C1.C1Preview.C1PrintDocument, ByRef rt As RenderTable)
        Dim dTemp As Double
        Dim i, j As Integer

        On Error Resume Next

        msTitle = frmMain.cboTopValIndex.Text
        mlCurrentX = 33
        mlCurrentY = 60

        '行・列の数を決定します
        rt.Rows.Count = 2
        rt.Cols.Count = 9

        'セルにデータを入れます
        rt.Cells(0, 0).Text = "種　別 ／ 名　称"
        rt.Cells(0, 1).Text = "規　格"
        rt.Cells(0, 2).Text = "単位"
        rt.Cells(0, 3).Text = "複合単価"
        rt.Cells(1, 3).Text = "標準"
        rt.Cells(1, 4).Text = "実行"
        rt.Cells(0, 5).Text = "実行率" & vbCrLf & "(％)"
        rt.Cells(0, 6).Text = "ﾕｰｻﾞｰｺｰﾄﾞ"
        rt.Cells(0, 7).Text = "検索条件"
        rt.Cells(1, 7).Text = "1"
        rt.Cells(1, 8).Text = "2"

        '幅を設定します。
        rt.Cells(0, 0).SpanRows = 2
        rt.Cells(0, 1).SpanRows = 2
        rt.Cells(0, 2).SpanRows = 2
        rt.Cells(0, 3).SpanCols = 2
        rt.Cells(0, 5).SpanRows = 2
        rt.Cells(0, 6).SpanRows = 2
        rt.Cells(0, 7).SpanCols = 2
        ' The page width minus both margins is the printable width in twips, and columns 0 and 1
        ' share what is left after the fixed columns.
        dTemp = doc.PageLayout.PageSettings.Width.ConvertUnit(UnitTypeEnum.Twip)
        dTemp = dTemp - doc.PageLayout.PageSettings.LeftMargin.ConvertUnit(UnitTypeEnum.Twip)
        dTemp = dTemp - doc.PageLayout.PageSettings.RightMargin.ConvertUnit(UnitTypeEnum.Twip)
        ' Columns 0 and 1 split the printable width less 900 twips. For A4 portrait, 11906 minus
        ' 567 minus 567 leaves 10772; subtracting 900 gives 9872, so each column gets 4936.
        dTemp = dTemp - 900
        dTemp = dTemp / 2
        rt.Cols(0).Width = dTemp
        rt.Cols(1).Width = dTemp
        rt.Cols(2).Width = 140
        rt.Cols(3).Width = 180
        rt.Cols(4).Width = 180
        rt.Cols(5).Width = 140
        rt.Cols(6).Width = 180
        rt.Cols(7).Width = 180
        rt.Cols(8).Width = 180

        ' Marking rows 0–1 as a page header makes the table repeat them on every page it spills
        ' onto.
        rt.RowGroups(0, 2).PageHeader = True
        rt.RowGroups(0, 2).Style.BackColor = Color.LightGray
        rt.RowGroups(0, 2).Style.TextAlignHorz = AlignHorzEnum.Center
        rt.Rows(0).Height = "15pt"
        rt.Rows(1).Height = "15pt"

        rt.Cols(0).Style.TextAlignHorz = AlignHorzEnum.Left
        rt.Cols(1).Style.TextAlignHorz = AlignHorzEnum.Left
        rt.Cols(2).Style.TextAlignHorz = AlignHorzEnum.Center
        rt.Cols(3).Style.TextAlignHorz = AlignHorzEnum.Right
        rt.Cols(4).Style.TextAlignHorz = AlignHorzEnum.Right
        rt.Cols(5).Style.TextAlignHorz = AlignHorzEnum.Right
        rt.Cols(6).Style.TextAlignHorz = AlignHorzEnum.Left
        rt.Cols(7).Style.TextAlignHorz = AlignHorzEnum.Left
        rt.Cols(8).Style.TextAlignHorz = AlignHorzEnum.Left

        rt.Cols(0).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(1).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(2).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(3).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(4).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(5).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(6).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(7).Style.TextAlignVert = AlignVertEnum.Center
        rt.Cols(8).Style.TextAlignVert = AlignVertEnum.Center

        ' The alignments set per column above apply to data rows; this loop recentres every header
        ' cell.
        For i = 0 To 1
            For j = 0 To rt.Cols.Count - 1
                rt.Cells(i, j).Style.TextAlignHorz = AlignHorzEnum.Center
            Next
        Next

        If Err.Number <> 0 Then
            If gbStaffMode = True Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Header")
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds doc from scratch on each call. The dialog's grid supplies start and end codes in
    ''' columns 1 and 2 and a print checkbox in column 3.
    ''' </summary>
    Public Sub G_Print(ByRef dlgPrintSetTemp As dlgPrintSet)
        Dim bColor As Boolean
        Dim dlgWaitIns As dlgWait
        Dim vTemp As New RenderTable
        Dim VAL As System.Data.DataTable = Nothing

        Dim i, Row As Short
        Dim CurrCell As String
        Dim lTempHeight As Double
        Dim lLineHeight As Double 'マイナー１行の高さ
        Dim lRowPerPage As Integer 'ヘッダーを除く1ページに印字可能な行数
        Dim x, iTempCount As Integer

        On Error Resume Next

        ' Clearing first keeps repeated calls from stacking earlier tables in the body.
        doc.Clear()

        doc.PageLayout.PageSettings.Landscape = dlgPrintSetTemp.PaperLandscape
        doc.PageLayout.PageSettings.PaperKind = dlgPrintSetTemp.PaperKind
        doc.PageLayout.PageSettings.Color = dlgPrintSetTemp.Color
        Call InitializeForm(dlgPrintSetTemp)

        bColor = dlgPrintSetTemp.Color
        Header(doc, vTemp)

        ' The main form stays disabled while the wait dialog is up; it is re-enabled just before
        ' the wait dialog closes.
        frmMain.Enabled = False

        'ウェイトフォームの表示
        dlgWaitIns = New dlgWait
        VB6.ShowForm(dlgWaitIns, 0, frmMain)
        ' UserCancel is checked after each grid row. Cancelling stops the loop, but the rows
        ' already gathered are still previewed or printed.
        dlgWaitIns.UserCancel = False

        With vTemp
            '全ての行、列の幅、高さを表示するようにします。
            .Style.GridLines.All = LineDef.Default

            'ページをまたぐときは分割を許可します。
            .SplitVertBehavior = SplitBehaviorEnum.SplitIfNeeded

            'フッダ行を表示します。
            .RepeatGridLinesHorz = True
            'フォントサイズを設定します
            If doc.PageLayout.Kind = PageLayoutKindEnum.Custom Then
                .Style.Font = New Font(prev.PreviewPane.Font.Name, 11)
            Else
                .Style.Font = New Font(prev.PreviewPane.Font.Name, 10)
            End If
            'セルのパディング幅を設定します
            .CellStyle.Padding.All = "1mm"

            'ヘッダ　2行取っておく
            Row = 2

            With dlgPrintSetTemp.grid
                For i = .Rows.Fixed To .Rows.Count - 1
                    '下位がない　かつ　印刷チェック有り
                    If Not IsRowDataHaveChild(i, dlgPrintSetTemp) And .GetCellCheck(i, 3) = C1.Win.C1FlexGrid.CheckEnum.Checked Then
                        CurrCell = dlgPrintSetTemp.GetGroupName(i)
                        dlgWaitIns.lbl.Text = CurrCell & vbCrLf & "を印刷中..."
                        LoadVal(VAL, .Item(i, 1), .Item(i, 2))
                        If VAL.Rows.Count > 0 Then
                            'タイトル
                            vTemp.Rows.Count = vTemp.Rows.Count + VAL.Rows.Count + 1
                            vTemp.Cells(Row, 0).Text = CurrCell
                            vTemp.Cells(Row, 0).SpanCols = vTemp.Cols.Count
                            vTemp.Rows(Row).Height = "30pt"
                            Row = Row + 1

                            For x = 0 To VAL.Rows.Count - 1
                                'ネスト
                                vTemp.Cells(Row, 0).Text = "    " & ThatsNull(VAL.Rows(x).Item(0))
                                vTemp.Cells(Row, 1).Text = ThatsNull(VAL.Rows(x).Item(1)) & vbCrLf & ThatsNull(VAL.Rows(x).Item(2))
                                vTemp.Cells(Row, 2).Text = ThatsNull(VAL.Rows(x).Item(3))
                                If ThatsNull(VAL.Rows(x).Item(4)).Length > 0 Then
                                    vTemp.Cells(Row, 3).Text = Format(ThatsNullNum(VAL.Rows(x).Item(4), 0), "#,###") '複合単価
                                End If
                                If ThatsNull(VAL.Rows(x).Item(5)).Length > 0 Then
                                    vTemp.Cells(Row, 4).Text = Format(ThatsNullNum(VAL.Rows(x).Item(5), 0), "#,###")
                                End If
                                vTemp.Cells(Row, 5).Text = ThatsNull(VAL.Rows(x).Item(6))
                                vTemp.Cells(Row, 6).Text = ThatsNull(VAL.Rows(x).Item(7))
                                vTemp.Cells(Row, 7).Text = ThatsNull(VAL.Rows(x).Item(8))
                                vTemp.Cells(Row, 8).Text = ThatsNull(VAL.Rows(x).Item(9))
                                vTemp.Rows(Row).Height = "30pt"

                                Row = Row + 1
                            Next
                        End If
                    End If

                    If dlgWaitIns.UserCancel = True Then Exit For

                Next
            End With

            dlgWaitIns.lbl.Text = "出力中..."
            dlgWaitIns.Refresh()

            '０行対策
            If .Rows.Count = 0 Then
                .Rows.Count = 1
            End If

            'ヘッダーと、フッダーを設定します。
            doc.PageLayout.PageHeader = New C1.C1Preview.RenderText(doc, msTitle, AlignHorzEnum.Left)
            doc.PageLayout.PageHeader.Height = "15pt"
            If doc.PageLayout.Kind = PageLayoutKindEnum.Custom Then
                doc.PageLayout.PageHeader.Style.Font = New Font(prev.PreviewPane.Font.Name, 11)
            Else
                doc.PageLayout.PageHeader.Style.Font = New Font(prev.PreviewPane.Font.Name, 10)
            End If
            ' With the 10mm bottom margin and a 15pt footer (about 5.29mm), the margin drops to
            ' about 4.71mm.
            If dlgPrintSetTemp.PageNumber Then
                doc.PageLayout.PageFooter = New C1.C1Preview.RenderText(doc, "[PageNo]", AlignHorzEnum.Center)
                doc.PageLayout.PageFooter.Height = "15pt"
                doc.PageLayout.PageSettings.BottomMargin = doc.PageLayout.PageSettings.BottomMargin.ConvertUnit(UnitTypeEnum.Millimeter) - doc.PageLayout.PageFooter.Height.ConvertUnit(UnitTypeEnum.Millimeter) & "mm"
            End If

            ' A third of a millimetre is allowed per row for ruling; five extra are reserved
            ' below.
            lLineHeight = doc.ConvertUnit(1 / 3 & "mm", UnitTypeEnum.Millimeter)

            ' Worked example for A4 portrait with page numbers: 297 − 15 − 4.71 − 5.29 (header) −
            ' 5.29 (footer) − 10.58 (two 15pt heading rows) − 1.67 ≈ 254.46mm. Dividing by 10.58 +
            ' 0.33 for each 30pt row and truncating gives 23 rows per page.
            lTempHeight = doc.PageLayout.PageSettings.Height.ConvertUnit(UnitTypeEnum.Millimeter) - doc.PageLayout.PageSettings.TopMargin.ConvertUnit(UnitTypeEnum.Millimeter) - doc.PageLayout.PageSettings.BottomMargin.ConvertUnit(UnitTypeEnum.Millimeter) - doc.PageLayout.PageHeader.Height.ConvertUnit(UnitTypeEnum.Millimeter)

            If dlgPrintSetTemp.PageNumber Then
                lTempHeight = lTempHeight - doc.PageLayout.PageFooter.Height.ConvertUnit(UnitTypeEnum.Millimeter)
            End If
            lTempHeight = lTempHeight - .Rows(0).Height.ConvertUnit(UnitTypeEnum.Millimeter) '見出し1
            lTempHeight = lTempHeight - .Rows(1).Height.ConvertUnit(UnitTypeEnum.Millimeter) '見出し2

            lTempHeight = lTempHeight - (lLineHeight * 5)
            ' Row 2's height stands for every body row, since title rows and record rows are both
            ' 30pt.
            lRowPerPage = Int(lTempHeight / (.Rows(2).Height.ConvertUnit(UnitTypeEnum.Millimeter) + lLineHeight))

            ' The body (rows after the two headings) is padded to a multiple of lRowPerPage. For
            ' example, 50 body rows at 23 per page leave 50 mod 23 = 4, so 19 rows are added for
            ' 69, exactly three pages.
            If (.Rows.Count - 2) Mod lRowPerPage <> 0 Then
                iTempCount = .Rows.Count
                .Rows.Count = .Rows.Count + lRowPerPage - (.Rows.Count - 2) Mod lRowPerPage
                For i = iTempCount To .Rows.Count - 1
                    ' Padding rows hold only a full-width space and use the same 30pt height, so
                    ' the per-page count computed above still holds.
                    .Cells(i, 1).Text = "　"
                    .Rows(i).Height = "30pt"
                Next
            End If

            doc.Body.Children.Add(vTemp)

            ' Reflow lays out pages before the document goes to the pane or the printer.
            doc.Reflow()
            If dlgPrintSetTemp.Preview Then
                prev.PreviewPane.Document = doc
                prev.PreviewPane.Update()
            Else
                doc.Print(prev.PreviewPane.PrinterSettings)
            End If

            frmMain.Enabled = True

            dlgWaitIns.Close()
            dlgWaitIns.Dispose()
            ' Errors from anywhere above are reported only here, after the wait dialog is gone.
            If Err.Number <> 0 Then
                If gbStaffMode = True Then MsgBox(Err.Description, MsgBoxStyle.Critical, "G_Print")
                Err.Clear()
            End If
        End With
    End Sub

    Private Sub tlbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlbClose.Click

        On Error Resume Next

        ' Setting DialogResult on a form shown modally closes it with a Cancel result.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub tlbPrintAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlbPrintAll.Click
        ' すべてのページを印刷
        doc.Print(prev.PreviewPane.PrinterSettings, prev.PreviewPane.PrinterSettings.DefaultPageSettings, False)
    End Sub

    Private Sub tlbPrintOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlbPrintOne.Click
        ' 表示中のページのみを印刷
        Dim Pages As New OutputRange(CInt(prev.PreviewPane.StartPageIdx + 1), CInt(prev.PreviewPane.StartPageIdx + 1))
        doc.Print(prev.PreviewPane.PrinterSettings, prev.PreviewPane.PrinterSettings.DefaultPageSettings, Pages, False)
    End Sub

    Private Sub tlbSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'プリンタ設定
        ShowPrinterSetup(prev.PreviewPane.PrinterSettings.DefaultPageSettings.PaperSize.Kind, prev.PreviewPane.PrinterSettings.DefaultPageSettings.Landscape)
    End Sub

    ''' <summary>
    ''' DBNull gives "". Numbers with a fractional part keep one or two decimals, so 1234.5 gives
    ''' "1,234.5" and 1234.567 gives "1,234.57". Whole numbers give "1,234", and non-numeric values
    ''' come back as they are.
    ''' </summary>
    Private Function MS_NumFormat(ByRef vValue As Object) As String

        On Error Resume Next

        MS_NumFormat = ""
        If Not IsDBNull(vValue) Then
            If IsNumeric(vValue) Then
                ' For a negative value such as −1.5, Int gives −2, so the difference is 0.5 and
                ' the decimal format is still used.
                If vValue - Int(CDbl(vValue)) > 0 Then
                    MS_NumFormat = VB6.Format(vValue, "#,##0.0#")
                Else
                    MS_NumFormat = VB6.Format(vValue, "#,##0")
                End If
            Else
                MS_NumFormat = vValue
            End If
        End If
        If Err.Number <> 0 Then
            If gbStaffMode = True Then MsgBox(Err.Description, MsgBoxStyle.Critical, "GS_NumFormat")
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Seeds the pane's default page settings, then shows the printer dialog bound to the same
    ''' pane. Returns True only when the dialog ends with OK.
    ''' </summary>
    Public Function ShowPrinterSetup(ByVal paperKind As System.Drawing.Printing.PaperKind, ByVal bLandscape As Boolean) As Boolean
        'プリンター設定変更メニュー
        Dim sztPaperSize As System.Drawing.Printing.PaperSize

        '印刷設定の初期値を設定
        prev.PreviewPane.PrinterSettings.DefaultPageSettings.PaperSize = GetPaperSizeFromKind(paperKind)
        prev.PreviewPane.PrinterSettings.DefaultPageSettings.Landscape = bLandscape

        Using Dialog As dlgPrinterSetting = New dlgPrinterSetting
            Dialog.goPreviewPane = prev.PreviewPane
            If Dialog.ShowDialog() = DialogResult.OK Then
                ' After OK, any paper other than B5 is switched to A4, so a Letter choice comes
                ' back as A4.
                If prev.PreviewPane.PrinterSettings.DefaultPageSettings.PaperSize.Kind <> Printing.PaperKind.B5 Then
                    sztPaperSize = GetPaperSizeFromKind(Printing.PaperKind.A4)
                    prev.PreviewPane.PrinterSettings.DefaultPageSettings.PaperSize = sztPaperSize
                End If
                ShowPrinterSetup = True
            Else
                ShowPrinterSetup = False
            End If
            Dialog.Dispose()
        End Using

        If Err.Number <> 0 Then Err.Clear()

    End Function

    Private Function GetPaperSizeFromKind(ByVal paperKind As System.Drawing.Printing.PaperKind) As System.Drawing.Printing.PaperSize
        Dim paperSize As System.Drawing.Printing.PaperSize = Nothing

        ' If no size matches, the current default paper size is returned. If the list is
        ' empty, it stays Nothing.
        For Each paperSize In prev.PreviewPane.PrinterSettings.PaperSizes
            If paperSize.Kind = paperKind Then
                Exit For
            End If
        Next

        ' The loop variable keeps the last size it visited, so this check tells a real match apart
        ' from running off the end of the list.
        If paperSize IsNot Nothing AndAlso paperSize.Kind <> paperKind Then
            paperSize = prev.PreviewPane.PrinterSettings.DefaultPageSettings.PaperSize
        End If

        GetPaperSizeFromKind = paperSize

    End Function

    Public Function GetPrinterInfo() As String

        Dim mtmpVal As String
        ' Reads the preview pane's printer, unlike PrinterName, which falls back to the system
        ' default printer.
        mtmpVal = prev.PreviewPane.PrinterSettings.PrinterName
        If Err.Number <> 0 Then Err.Clear()
        GetPrinterInfo = mtmpVal
        Exit Function
    End Function

End Class
