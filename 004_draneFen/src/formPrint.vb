Option Strict Off
Option Explicit On

Imports C1.C1Preview

''' <summary>
''' 単価の印刷と印刷プレビュー (frmPrint)。dlgPrintSet の設定 (用紙、向き、単価の種類、ページ番号、カラー) と
''' チェックした目次 (vsg の 3 列目) の単価を表にして C1PrintDocument に組み、印刷するか、プレビューに渡す
''' (プレビューは dlgPrintSet が ShowDialog で見せる)。
''' </summary>
Friend Class formPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This document is replaced on every M_Print call, and the toolbar's print button always
    ''' prints whichever document was built last.
    ''' </summary>
    Private doc As New C1PrintDocument
    Private prev As New C1.Win.C1Preview.C1PrintPreviewControl
    Private WithEvents tlbPrint As New ToolStripButton("印刷")
    Private WithEvents tlbClose As New ToolStripButton("閉じる")

    Public Sub New()
        MyBase.New()
        Dim tlb As New ToolStrip
        tlb.Items.Add(tlbPrint)
        tlb.Items.Add(tlbClose)
        prev.Dock = DockStyle.Fill
        ' One PrinterSettings object serves both the preview pane and direct printing, so choices
        ' made in ShowPrinterSetup apply to both.
        prev.PreviewPane.PrinterSettings = New System.Drawing.Printing.PrinterSettings
        Me.Controls.Add(prev)
        Me.Controls.Add(tlb)
        Me.Text = "印刷プレビュー"
        Me.Size = New Size(800, 600)
        Me.ShowInTaskbar = False
    End Sub

    'プリンタ名
    Public ReadOnly Property PrinterName() As String
        Get
            ' If reading the printer name raises an error, the error is cleared and the property
            ' returns Nothing.
            On Error Resume Next
            PrinterName = prev.PreviewPane.PrinterSettings.PrinterName
            If Err.Number <> 0 Then Err.Clear()
        End Get
    End Property

    'プリンタの設定 (用紙が -1 の時は今の設定のまま)
    Public Sub ShowPrinterSetup(ByVal dPaperKind As System.Drawing.Printing.PaperKind, ByVal bLandscape As Boolean)
        On Error Resume Next
        Dim ps As System.Drawing.Printing.PrinterSettings = prev.PreviewPane.PrinterSettings
        ' A paper kind of -1 leaves both paper size and orientation as they are, because
        ' orientation is set only inside this branch.
        If dPaperKind <> -1 Then
            ' Only sizes the printer lists can be chosen; if none matches dPaperKind, the paper
            ' size stays unchanged.
            For Each sz As System.Drawing.Printing.PaperSize In ps.PaperSizes
                If sz.Kind = dPaperKind Then ps.DefaultPageSettings.PaperSize = sz
            Next
            ps.DefaultPageSettings.Landscape = bLandscape
        End If
        Using dlg As New PrintDialog
            dlg.PrinterSettings = ps
            ' The preview takes the dialog's settings only on OK, so a cancelled dialog keeps the
            ' previous printer.
            If dlg.ShowDialog() = DialogResult.OK Then
                prev.PreviewPane.PrinterSettings = dlg.PrinterSettings
            End If
        End Using
        ' Errors are always cleared, but a message box appears only in staff mode.
        If Err.Number <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "ShowPrinterSetup")
            Err.Clear()
        End If
    End Sub

    '単価の印刷
    Public Sub G_Print(ByVal dlg As dlgPrintSet)
        M_Print(dlg, False)
    End Sub

    '県単価の印刷
    Public Sub G_PrintCyvirelBase(ByVal dlg As dlgPrintSet)
        ' Passing True lets price columns beyond the first ten into the table and takes column
        ' headings from Cyvirel_Base_Ind.
        M_Print(dlg, True)
    End Sub

    'チェックした目次の単価を、目次ごとに見出しを付けて表にする
    Private Sub M_Print(ByVal dlg As dlgPrintSet, ByVal bKen As Boolean)
        On Error Resume Next
        Dim rt As New RenderTable
        Dim sTitle() As String
        Dim nPrice() As Integer
        Dim nRow, r, i, n As Integer
        Dim sSql As String
        Dim vParams() As Object

        ' A new document is made on each call, so pages from an earlier print never carry over.
        doc = New C1PrintDocument
        With doc.PageLayout.PageSettings
            .PaperKind = dlg.PaperKind
            .Landscape = dlg.PaperLandscape
            .Color = dlg.Color
            .LeftMargin = "10mm"
            .RightMargin = "10mm"
            .TopMargin = "15mm"
            .BottomMargin = "10mm"
        End With
        doc.DocumentInfo.Title = gsTitle
        doc.PageLayout.PageHeader = New RenderText(doc, gsTitle & "  " & GS_SuperName(geKind), AlignHorzEnum.Left)
        ' "[PageNo]" is a C1PrintDocument tag that expands to the current page number.
        If dlg.PageNumber Then doc.PageLayout.PageFooter = New RenderText(doc, "[PageNo]", AlignHorzEnum.Center)

        '印刷する単価の列 (チェックした単価の種類)
        ReDim nPrice(-1)
        ' nPrice collects 1-based column numbers for "Price" & n. Woody-sub kinds get none,
        ' package kinds keep only 1 to 3, and other kinds keep 1 to 10 unless bKen is True. For
        ' example, a package print with PriceVisible(0), (1) and (4) checked gives nPrice = {1,
        ' 2}.
        For i = 0 To Math.Max(10, glBasePriceFieldMax) - 1
            If geKind <> genmKind.geKindWds And dlg.PriceVisible(i) And (i < 10 Or bKen) Then
                If geKind <> genmKind.geKindPac Or i < 3 Then
                    ReDim Preserve nPrice(UBound(nPrice) + 1)
                    nPrice(UBound(nPrice)) = i + 1
                End If
            End If
        Next
        ' The first three columns are name, standard and unit, followed by one column per entry in
        ' nPrice.
        rt.Cols.Count = 3 + nPrice.Length
        rt.Rows.Count = 1
        rt.Cells(0, 0).Text = "名称"
        rt.Cells(0, 1).Text = "規格"
        rt.Cells(0, 2).Text = "単位"
        For i = 0 To UBound(nPrice)
            ' For ken prints the heading is left blank here and filled from Cyvirel_Base_Ind for
            ' each group, so the names written last are the ones the shared header row shows.
            If geKind = genmKind.geKindPac Then
                rt.Cells(0, 3 + i).Text = frmTop.vsgList(0, "Price" & nPrice(i))
            ElseIf Not bKen Then
                rt.Cells(0, 3 + i).Text = gsPriceName(nPrice(i) - 1)
            End If
            rt.Cols(3 + i).Style.TextAlignHorz = AlignHorzEnum.Right
        Next
        ' Row 0 repeats at the top of every page as a gray header.
        rt.RowGroups(0, 1).PageHeader = True
        rt.RowGroups(0, 1).Style.BackColor = Color.LightGray

        With dlg.vsg
            For nRow = .Rows.Fixed To .Rows.Count - 1
                ' 子の行を持たないチェックした行が、単価を読む目次
                If .GetCellCheck(nRow, 3) = C1.Win.C1FlexGrid.CheckEnum.Checked And Not (nRow < .Rows.Count - 1 AndAlso .Rows(nRow + 1).Node.Level > .Rows(nRow).Node.Level) Then
                    ' Each kind picks its table and key from the grid row. Woody matches the first
                    ' 4 code characters to column 0. WoodySub matches 7 characters and drops codes
                    ' ending in "0000". Other kinds take the code range from column 1 up to, but
                    ' not including, column 2.
                    Select Case geKind
                        Case genmKind.geKindKen
                            sSql = "SELECT * FROM Cyvirel_Base WHERE [県ID]=? AND [種別ID]=? ORDER BY [Index],Code;"
                            vParams = {ToLong(.Item(nRow, 0)), ToLong(.Item(nRow, 1))}
                            '県単価の単価の名称は目次から
                            Using dtInd As DataTable = gclsDbCyvirel.DataTable("SELECT * FROM Cyvirel_Base_Ind WHERE [県ID]=? AND [種別ID]=?;", vParams)
                                For i = 0 To UBound(nPrice)
                                    rt.Cells(0, 3 + i).Text = ToStr(dtInd.Rows(0).Item("Price" & nPrice(i)))
                                Next
                            End Using
                        Case genmKind.geKindWod
                            sSql = "SELECT * FROM Woody WHERE LEFT(Code,4)=? ORDER BY cName,HC,Code;"
                            vParams = {ToStr(.Item(nRow, 0))}
                        Case genmKind.geKindWds
                            sSql = "SELECT * FROM WoodySub WHERE LEFT(Code,7)=? AND RIGHT(Code,4)<>'0000' ORDER BY HC;"
                            vParams = {ToStr(.Item(nRow, 0))}
                        Case genmKind.geKindPac
                            ' The package query takes no row key and renames its columns to cName,
                            ' cStand, cUnit and Price1 to Price3, so the shared loop below can
                            ' fill it. Every checked leaf therefore repeats the same list.
                            sSql = "SELECT PStandCode AS Code,pName AS cName,pStand AS cStand,pUnit AS cUnit,Price AS Price1,PriceKen AS Price2,PriceKei AS Price3 FROM Cyvirel_PackageStand WHERE PStandCode>='10000' ORDER BY PStandCode;"
                            vParams = {}
                        Case Else
                            sSql = "SELECT * FROM Cyvirel WHERE Code>=? AND Code<? ORDER BY [Index],Code;"
                            vParams = {ToStr(.Item(nRow, 1)), ToStr(.Item(nRow, 2))}
                    End Select
                    Using dt As DataTable = gclsDbCyvirel.DataTable(sSql, vParams)
                        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                            '目次の見出し
                            r = rt.Rows.Count
                            ' Space for the group heading and all data rows is added in one step,
                            ' with the heading at row r and the data rows right after it.
                            rt.Rows.Count = r + 1 + dt.Rows.Count
                            rt.Cells(r, 0).Text = dlg.GetGroupName(nRow)
                            ' The heading cell spans every column, so it reads as a divider
                            ' between groups.
                            rt.Cells(r, 0).SpanCols = rt.Cols.Count
                            rt.Cells(r, 0).Style.BackColor = Color.WhiteSmoke
                            For n = 0 To dt.Rows.Count - 1
                                r = r + 1
                                rt.Cells(r, 0).Text = ToStr(dt.Rows(n).Item("cName"))
                                rt.Cells(r, 1).Text = ToStr(dt.Rows(n).Item("cStand"))
                                rt.Cells(r, 2).Text = ToStr(dt.Rows(n).Item("cUnit"))
                                For i = 0 To UBound(nPrice)
                                    ' Each "Price" & n column picked in nPrice must exist in the
                                    ' query result.
                                    rt.Cells(r, 3 + i).Text = GS_NumFormat(dt.Rows(n).Item("Price" & nPrice(i)))
                                Next
                            Next
                        End If
                    End Using
                End If
            Next
        End With
        doc.Body.Children.Add(rt)

        ' Preview only hands the document to the pane; the dialog shows it and the user prints
        ' with the toolbar.
        If dlg.Preview Then
            prev.PreviewPane.Document = doc
        Else
            doc.Print(prev.PreviewPane.PrinterSettings)
        End If

        If Err.Number <> 0 Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "G_Print")
            Err.Clear()
        End If
    End Sub

    Private Sub tlbPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tlbPrint.Click
        On Error Resume Next
        ' Prints the document last built by M_Print, using the current printer settings.
        doc.Print(prev.PreviewPane.PrinterSettings)
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "印刷")
            Err.Clear()
        End If
    End Sub

    Private Sub tlbClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tlbClose.Click
        Me.Close()
    End Sub

End Class
