' ComponentOne C1Preview の印刷文書 (C1PrintDocument, PageLayout, C1PageSettings) の代わり (stand-in)。
' 描画エンジンは作り直さず、コードが組み立てる文書 (ページ設定、ヘッダ・フッタ、本文の表) を保持し、
' Reflow でページに割り付け、プレビューと System.Drawing.Printing の印刷に同じ描き方でページを描く。
Imports System.Drawing.Printing

Namespace C1.C1Preview

    Public Enum PageLayoutKindEnum
        Custom = 1
    End Enum

    Public Class DocumentInfo
        Public Property Title() As String
        Public Property Creator() As String
    End Class

    Public Class C1PageSettings
        Public Property Landscape() As Boolean
        Public Property PaperKind() As PaperKind = PaperKind.A4
        Public Property Color() As Boolean
        Public Property LeftMargin() As Unit = "1in"
        Public Property RightMargin() As Unit = "1in"
        Public Property TopMargin() As Unit = "1in"
        Public Property BottomMargin() As Unit = "1in"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only orientation, paper kind, colour and the four margins are kept; the paper source,
        ''' custom paper size and resolution arguments are ignored here, unlike the library's page
        ''' settings, which keep them for printing.
        ''' </summary>
        Public Sub New(ByVal bLandscape As Boolean, ByVal kind As PaperKind, ByVal bColor As Boolean, ByVal sLeft As String, ByVal sRight As String, ByVal sTopMargin As String, ByVal sBottom As String,
                       ByVal paperSource As PaperSourceKind, ByVal iPaperSourceRaw As Integer, ByVal oPaperSize As Object, ByVal resolution As PrinterResolutionKind, ByVal iResolutionX As Integer, ByVal iResolutionY As Integer)
            Landscape = bLandscape
            PaperKind = kind
            Color = bColor
            LeftMargin = sLeft
            RightMargin = sRight
            TopMargin = sTopMargin
            BottomMargin = sBottom
        End Sub

        ''' <summary>用紙の幅・高さ (mm、縦置き)。知らない用紙は A4</summary>
        Private Function PaperMm() As SizeF
            ' Only B5, Letter and A4 have their own sizes here, and every other paper kind falls
            ' back to A4 for layout and drawing, while the library sizes pages for each paper kind
            ' it supports.
            Select Case PaperKind
                Case PaperKind.B5 : Return New SizeF(182, 257)
                Case PaperKind.Letter : Return New SizeF(215.9, 279.4)
                Case Else : Return New SizeF(210, 297)
            End Select
        End Function

        Public ReadOnly Property Width() As Unit
            Get
                Return If(Landscape, PaperMm.Height, PaperMm.Width) & "mm"
            End Get
        End Property

        Public ReadOnly Property Height() As Unit
            Get
                Return If(Landscape, PaperMm.Width, PaperMm.Height) & "mm"
            End Get
        End Property
    End Class

    Public Class PageLayout
        Public Property PageSettings() As New C1PageSettings
        Public Property Kind() As PageLayoutKindEnum
        Public Property PageHeader() As RenderObject
        Public Property PageFooter() As RenderObject
    End Class

    Public Class PageLayouts
        Public ReadOnly Property [Default]() As New PageLayout
    End Class

    Public Class C1PrintDocument
        Inherits System.ComponentModel.Component

        ''' <summary>ページに置いた表の 1 行</summary>
        Friend Class PlacedRow
            Public Table As RenderTable
            Public Row As Integer
            Public Top As Double
            Public Height As Double
        End Class

        ''' <summary>割り付けたページ</summary>
        Friend Class PageInfo
            Public ReadOnly Rows As New List(Of PlacedRow)
        End Class

        Private mPages As List(Of PageInfo)
        Private ReadOnly mColWidths As New Dictionary(Of RenderTable, Double())
        Private ReadOnly mOrigins As New Dictionary(Of RenderTable, Dictionary(Of Long, Long))

        Public ReadOnly Property DocumentInfo() As New DocumentInfo
        Public ReadOnly Property PageLayouts() As New PageLayouts
        Public Property Body() As New RenderArea
        Public Property TagsInputDialogClass() As Type

        Public ReadOnly Property PageLayout() As PageLayout
            Get
                Return PageLayouts.Default
            End Get
        End Property

        ''' <summary>本文とヘッダ・フッタを消す (ページ設定は残る)</summary>
        Public Sub Clear()
            Body = New RenderArea
            PageLayout.PageHeader = Nothing
            PageLayout.PageFooter = Nothing
            mPages = Nothing
        End Sub

        Public Function ConvertUnit(ByVal value As String, ByVal unitType As UnitTypeEnum) As Double
            Return CType(value, Unit).ConvertUnit(unitType)
        End Function

        ''' <summary>ページ数 (割り付けがまだなら割り付ける)</summary>
        Friend ReadOnly Property PageCount() As Integer
            Get
                If mPages Is Nothing Then Reflow()
                Return mPages.Count
            End Get
        End Property

        Friend ReadOnly Property Pages() As List(Of PageInfo)
            Get
                If mPages Is Nothing Then Reflow()
                Return mPages
            End Get
        End Property

        ' ---- 割り付け (単位はすべて mm) ----

        Friend Function PageSizeMm() As SizeF
            With PageLayout.PageSettings
                Return New SizeF(CSng(.Width.Mm), CSng(.Height.Mm))
            End With
        End Function

        Private Function ContentRect() As RectangleF
            With PageLayout.PageSettings
                Return RectangleF.FromLTRB(CSng(.LeftMargin.Mm), CSng(.TopMargin.Mm), CSng(.Width.Mm - .RightMargin.Mm), CSng(.Height.Mm - .BottomMargin.Mm))
            End With
        End Function

        ''' <summary>文字の大きさ (mm)。ポイントのフォントのまま画素で測って mm に直す</summary>
        Private Shared Function MeasureMm(ByVal g As Graphics, ByVal s As String, ByVal font As Font, ByVal dWidthMm As Double) As SizeF
            Dim sz As SizeF = g.MeasureString(s, font, CInt(Math.Max(dWidthMm, 1) * g.DpiX / 25.4))
            Return New SizeF(CSng(sz.Width * 25.4 / g.DpiX), CSng(sz.Height * 25.4 / g.DpiY))
        End Function

        ''' <summary>描画用のフォント: 文字を描く座標 (0.01 mm) に合わせた大きさにする</summary>
        Private Shared Function WorldFont(ByVal font As Font) As Font
            Return New Font(font.FontFamily, CSng(font.SizeInPoints * 2540 / 72), font.Style, GraphicsUnit.World)
        End Function

        ''' <summary>ヘッダ・フッタの高さ (mm)</summary>
        Private Function BandHeight(ByVal band As RenderObject, ByVal g As Graphics, ByVal dWidth As Double) As Double
            If band Is Nothing Then Return 0
            If band.Height IsNot Nothing Then Return band.Height.Mm
            Dim font As Font = If(Style.FindFont(band.Style), Control.DefaultFont)
            Return MeasureMm(g, TextOf(band, 1), font, dWidth).Height
        End Function

        ''' <summary>
        ''' Only a RenderText band gives text here, and any other render object used as a header or
        ''' footer is laid out and drawn as empty, while the library renders any render object in a
        ''' page header or footer. Only the [PageNo] tag is replaced; other page tags such as
        ''' [PageCount] stay as literal text, unlike the library, which fills them in.
        ''' </summary>
        Private Shared Function TextOf(ByVal band As RenderObject, ByVal iPageNo As Integer) As String
            Dim rt As RenderText = TryCast(band, RenderText)
            If rt Is Nothing OrElse rt.Text Is Nothing Then Return ""
            Return rt.Text.Replace("[PageNo]", iPageNo.ToString())
        End Function

        Private Shared Function LineWidth(ByVal rt As RenderTable) As Double
            Return If(rt.Style.GridLines.All Is Nothing, 0, rt.Style.GridLines.All.WidthMm)
        End Function

        Private Shared Function PaddingMm(ByVal rt As RenderTable) As Double
            Return If(rt.CellStyle.Padding.All Is Nothing, 0, rt.CellStyle.Padding.All.Mm)
        End Function

        ''' <summary>列の幅: 指定のない列は残りを等分する。合計が本文の幅を超えるときは、
        ''' 文字が見えるよう各列を少なくとも文字の幅にし、残りの幅を他の列に指定の幅の比で分ける</summary>
        Private Function ColWidths(ByVal rt As RenderTable, ByVal dBodyWidth As Double, ByVal g As Graphics) As Double()
            Dim w(rt.Cols.Count - 1) As Double
            Dim dFixed As Double = 0
            Dim nAuto As Integer = 0
            For c As Integer = 0 To rt.Cols.Count - 1
                If rt.Cols(c).Width Is Nothing Then nAuto += 1 Else dFixed += rt.Cols(c).Width.Mm
            Next
            For c As Integer = 0 To rt.Cols.Count - 1
                w(c) = If(rt.Cols(c).Width Is Nothing, Math.Max(dBodyWidth - dFixed, 0) / nAuto, rt.Cols(c).Width.Mm)
            Next
            Dim dTotal As Double = w.Sum()
            If dTotal > dBodyWidth Then
                Dim dMin(w.Length - 1) As Double
                Dim bFit(w.Length - 1) As Boolean
                For c As Integer = 0 To w.Length - 1
                    dMin(c) = ContentWidth(rt, c, g)
                Next
                Dim bChanged As Boolean = True
                While bChanged
                    bChanged = False
                    Dim dRest As Double = dBodyWidth, dSet As Double = 0
                    For c As Integer = 0 To w.Length - 1
                        If bFit(c) Then dRest -= dMin(c) Else dSet += w(c)
                    Next
                    For c As Integer = 0 To w.Length - 1
                        If Not bFit(c) AndAlso (dSet <= 0 OrElse w(c) * dRest / dSet < dMin(c)) Then bFit(c) = True : bChanged = True
                    Next
                    If Not bChanged Then
                        For c As Integer = 0 To w.Length - 1
                            w(c) = If(bFit(c), dMin(c), w(c) * dRest / dSet)
                        Next
                    End If
                    If bFit.All(Function(b) b) Then w = dMin : Exit While
                End While
                dTotal = w.Sum()
            End If
            If dTotal > dBodyWidth AndAlso dTotal > 0 Then
                For c As Integer = 0 To w.Length - 1
                    w(c) = w(c) * dBodyWidth / dTotal
                Next
            End If
            Return w
        End Function

        ''' <summary>列の文字の幅 (結合していないセルの一番長い行) と余白・罫線 (mm)</summary>
        Private Function ContentWidth(ByVal rt As RenderTable, ByVal c As Integer, ByVal g As Graphics) As Double
            Dim dMax As Double = 0
            Dim seen As New HashSet(Of String)
            For r As Integer = 0 To rt.Rows.Count - 1
                Dim cell As TableCell = rt.FindCell(r, c)
                If cell Is Nothing OrElse cell.SpanCols <> 1 OrElse Not seen.Add(cell.Text) Then Continue For
                For Each sLine As String In cell.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
                    If sLine <> "" Then dMax = Math.Max(dMax, MeasureMm(g, sLine, CellFont(rt, r, c), 1000).Width)
                Next
            Next
            Return dMax + 2 * PaddingMm(rt) + LineWidth(rt) + 0.5 ' 測りと描きの差の分
        End Function

        Friend Function CellFont(ByVal rt As RenderTable, ByVal r As Integer, ByVal c As Integer) As Font
            Dim cell As TableCell = rt.FindCell(r, c)
            Dim grp As TableVectorGroup = rt.GroupOf(r)
            Return If(Style.FindFont(If(cell Is Nothing, Nothing, cell.Style), rt.Cols(c).Style, If(grp Is Nothing, Nothing, grp.Style), rt.CellStyle, rt.Style), Control.DefaultFont)
        End Function

        ''' <summary>行の高さ: 指定がなければ 1 行分のセルの文字の高さ</summary>
        Private Function RowHeight(ByVal rt As RenderTable, ByVal r As Integer, ByVal w() As Double, ByVal g As Graphics) As Double
            If rt.Rows(r).Height IsNot Nothing Then Return rt.Rows(r).Height.Mm
            Dim dPad As Double = PaddingMm(rt)
            Dim dMax As Double = MeasureMm(g, "A", CellFont(rt, r, 0), 100).Height
            For c As Integer = 0 To rt.Cols.Count - 1
                Dim cell As TableCell = rt.FindCell(r, c)
                If cell IsNot Nothing AndAlso cell.SpanRows = 1 AndAlso cell.Text <> "" Then
                    Dim dW As Double = 0
                    For k As Integer = c To Math.Min(c + cell.SpanCols, w.Length) - 1
                        dW += w(k)
                    Next
                    dMax = Math.Max(dMax, MeasureMm(g, cell.Text, CellFont(rt, r, c), dW - 2 * dPad).Height)
                End If
            Next
            Return dMax + 2 * dPad
        End Function

        ''' <summary>本文の表をページに割り付ける。見出しの行グループ (PageHeader) はページごとに先頭に繰り返す</summary>
        Public Sub Reflow()
            mPages = New List(Of PageInfo)
            mColWidths.Clear()
            mOrigins.Clear()
            Dim page As New PageInfo
            mPages.Add(page)
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                Dim rc As RectangleF = ContentRect()
                Dim dTop As Double = rc.Top + BandHeight(PageLayout.PageHeader, g, rc.Width)
                Dim dBottom As Double = rc.Bottom - BandHeight(PageLayout.PageFooter, g, rc.Width)
                Dim y As Double = dTop
                For Each rt As RenderTable In Body.Children.OfType(Of RenderTable)()
                    Dim w() As Double = ColWidths(rt, rc.Width, g)
                    mColWidths(rt) = w
                    mOrigins(rt) = rt.SpanOrigins()
                    Dim dLine As Double = LineWidth(rt)
                    Dim heights As New List(Of Double)
                    Dim headerRows As New List(Of Integer)
                    For r As Integer = 0 To rt.Rows.Count - 1
                        heights.Add(RowHeight(rt, r, w, g))
                        Dim grp As TableVectorGroup = rt.GroupOf(r)
                        If grp IsNot Nothing AndAlso grp.PageHeader Then headerRows.Add(r)
                    Next
                    ' 表の上端の罫線
                    y += dLine
                    Dim nOnPage As Integer = 0
                    Dim placeHeaders = Sub()
                                           For Each hr As Integer In headerRows
                                               page.Rows.Add(New PlacedRow With {.Table = rt, .Row = hr, .Top = y, .Height = heights(hr)})
                                               y += heights(hr) + dLine
                                           Next
                                       End Sub
                    placeHeaders()
                    For r As Integer = 0 To rt.Rows.Count - 1
                        If headerRows.Contains(r) Then Continue For
                        If y + heights(r) > dBottom AndAlso nOnPage > 0 Then
                            page = New PageInfo
                            mPages.Add(page)
                            y = dTop + dLine
                            nOnPage = 0
                            placeHeaders()
                        End If
                        page.Rows.Add(New PlacedRow With {.Table = rt, .Row = r, .Top = y, .Height = heights(r)})
                        y += heights(r) + dLine
                        nOnPage += 1
                    Next
                Next
            End Using
        End Sub

        ' ---- 描画 (Graphics の座標は呼び出し側が mm に合わせる。原点は用紙の左上) ----

        Private Shared Sub DrawText(ByVal g As Graphics, ByVal s As String, ByVal font As Font, ByVal rc As RectangleF, ByVal horz As AlignHorzEnum, ByVal bVertCenter As Boolean)
            Using sf As New StringFormat
                sf.Alignment = If(horz = AlignHorzEnum.Center, StringAlignment.Center, If(horz = AlignHorzEnum.Right, StringAlignment.Far, StringAlignment.Near))
                sf.LineAlignment = If(bVertCenter, StringAlignment.Center, StringAlignment.Near)
                ' 文字は 0.01 mm の座標で描く (Mono の印刷面は文字の送りを座標の単位に丸める)
                Dim state As Drawing2D.GraphicsState = g.Save()
                g.ScaleTransform(0.01F, 0.01F)
                Using f As Font = WorldFont(font)
                    g.DrawString(s, f, Brushes.Black, New RectangleF(rc.X * 100, rc.Y * 100, rc.Width * 100, rc.Height * 100), sf)
                End Using
                g.Restore(state)
            End Using
        End Sub

        Private Shared Sub DrawBand(ByVal g As Graphics, ByVal band As RenderObject, ByVal rc As RectangleF, ByVal iPageNo As Integer)
            If band Is Nothing Then Return
            DrawText(g, TextOf(band, iPageNo), If(Style.FindFont(band.Style), Control.DefaultFont), rc, Style.FindAlignHorz(band.Style), False)
        End Sub

        ''' <summary>ページ iPage (0 から) を描く</summary>
        Friend Sub DrawPage(ByVal g As Graphics, ByVal iPage As Integer)
            If iPage < 0 OrElse iPage >= Pages.Count Then Return
            Dim rc As RectangleF = ContentRect()
            Dim dHeader, dFooter As Double
            Using bmp As New Bitmap(1, 1), gm As Graphics = Graphics.FromImage(bmp)
                dHeader = BandHeight(PageLayout.PageHeader, gm, rc.Width)
                dFooter = BandHeight(PageLayout.PageFooter, gm, rc.Width)
            End Using
            DrawBand(g, PageLayout.PageHeader, New RectangleF(rc.Left, rc.Top, rc.Width, CSng(dHeader)), iPage + 1)
            DrawBand(g, PageLayout.PageFooter, New RectangleF(rc.Left, CSng(rc.Bottom - dFooter), rc.Width, CSng(dFooter)), iPage + 1)

            Dim placed As List(Of PlacedRow) = Pages(iPage).Rows
            Dim done As New HashSet(Of Long)
            For Each pr As PlacedRow In placed
                Dim rt As RenderTable = pr.Table
                Dim w() As Double = mColWidths(rt)
                Dim dLine As Double = LineWidth(rt)
                Dim dPad As Double = PaddingMm(rt)
                For c As Integer = 0 To w.Length - 1
                    ' 結合されたセルはその元のセルで描く (ページをまたぐ結合はこのページにある行の分だけ)
                    Dim key As Long = CLng(pr.Row) << 32 Or CLng(c)
                    If mOrigins(rt).ContainsKey(key) Then key = mOrigins(rt)(key)
                    If Not done.Add(key) Then Continue For
                    Dim r0 As Integer = CInt(key >> 32), c0 As Integer = CInt(key And &HFFFFFFFFL)
                    Dim cell As TableCell = rt.FindCell(r0, c0)
                    Dim nRows As Integer = If(cell Is Nothing, 1, cell.SpanRows)
                    Dim nCols As Integer = If(cell Is Nothing, 1, cell.SpanCols)
                    Dim rows = placed.Where(Function(p) p.Table Is rt AndAlso p.Row >= r0 AndAlso p.Row < r0 + nRows).ToList()
                    Dim x As Double = rc.Left + dLine
                    For k As Integer = 0 To c0 - 1
                        x += w(k) + dLine
                    Next
                    Dim dW As Double = -dLine
                    For k As Integer = c0 To Math.Min(c0 + nCols, w.Length) - 1
                        dW += w(k) + dLine
                    Next
                    Dim last As PlacedRow = rows(rows.Count - 1)
                    Dim cellRc As New RectangleF(CSng(x), CSng(rows(0).Top), CSng(dW), CSng(last.Top + last.Height - rows(0).Top))
                    Dim grp As TableVectorGroup = rt.GroupOf(r0)
                    Dim styles() As Style = {If(cell Is Nothing, Nothing, cell.Style), rt.Cols(c0).Style, If(grp Is Nothing, Nothing, grp.Style), rt.CellStyle, rt.Style}
                    Dim back As Color = Style.FindBackColor(styles)
                    If Not back.IsEmpty Then
                        Using b As New SolidBrush(back)
                            g.FillRectangle(b, cellRc)
                        End Using
                    End If
                    If dLine > 0 Then
                        Using pen As New Pen(rt.Style.GridLines.All.LineColor, CSng(dLine))
                            g.DrawRectangle(pen, CSng(cellRc.Left - dLine / 2), CSng(cellRc.Top - dLine / 2), CSng(cellRc.Width + dLine), CSng(cellRc.Height + dLine))
                        End Using
                    End If
                    If cell IsNot Nothing AndAlso cell.Text <> "" Then
                        Dim textRc As RectangleF = cellRc
                        textRc.Inflate(CSng(-dPad), CSng(-dPad))
                        DrawText(g, cell.Text, CellFont(rt, r0, c0), textRc, Style.FindAlignHorz(styles), Style.FindAlignVertCenter(styles))
                    End If
                Next
            Next
        End Sub

        ' ---- 印刷 ----

        Public Sub Print(ByVal printerSettings As PrinterSettings)
            Print(printerSettings, Nothing, Nothing, False)
        End Sub

        Public Sub Print(ByVal printerSettings As PrinterSettings, ByVal pageSettings As PageSettings, ByVal showProgress As Boolean)
            Print(printerSettings, pageSettings, Nothing, showProgress)
        End Sub

        ''' <summary>ページを System.Drawing.Printing.PrintDocument で印刷する。outputRange は 1 から数えるページの範囲</summary>
        Public Sub Print(ByVal printerSettings As PrinterSettings, ByVal pageSettings As PageSettings, ByVal outputRange As OutputRange, ByVal showProgress As Boolean)
            Dim iPage As Integer = If(outputRange Is Nothing, 1, Math.Max(outputRange.FromPage, 1)) - 1
            Dim iLast As Integer = If(outputRange Is Nothing, PageCount, Math.Min(outputRange.ToPage, PageCount)) - 1
            If iPage > iLast Then Return
            Using pd As New PrintDocument
                pd.DocumentName = DocumentInfo.Title
                If printerSettings IsNot Nothing Then pd.PrinterSettings = printerSettings
                If pageSettings IsNot Nothing Then pd.DefaultPageSettings = pageSettings
                pd.DefaultPageSettings.Landscape = PageLayout.PageSettings.Landscape
                AddHandler pd.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                             ' 座標をポイントから mm にし、原点を印刷可能範囲の角から用紙の角へ移す (HardMargin は 1/100 インチ。Mono の印刷面は文字に Pixel の換算を掛けない)
                                             e.Graphics.PageUnit = GraphicsUnit.Point
                                             e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * 0.72F, -e.PageSettings.HardMarginY * 0.72F)
                                             e.Graphics.ScaleTransform(72 / 25.4F, 72 / 25.4F)
                                             DrawPage(e.Graphics, iPage)
                                             iPage += 1
                                             e.HasMorePages = iPage <= iLast
                                         End Sub
                pd.Print()
            End Using
        End Sub
    End Class

End Namespace
