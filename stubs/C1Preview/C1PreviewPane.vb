' ComponentOne C1Preview のプレビュー画面 (C1.Win.C1Preview.C1PreviewPane) の代わり (stand-in)。
' 文書のページを白い紙として倍率どおりに描き、連続ページ (縦に並べてスクロール) と単一ページで見せる。
' PrinterSettings は印刷先として持つだけ。
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports C1.C1Preview

Namespace C1.Win.C1Preview

    Public Enum HideMarginsFlags
        None = 0
    End Enum

    Public Enum ShowRulersFlags
        None = 0
    End Enum

    ''' <summary>
    ''' The five constructor arguments are ignored and nothing is stored, whereas the library's
    ''' exporter options describe an export format from them.
    ''' </summary>
    Public Class ExporterOptions
        Public Sub New(ByVal sProvider As String, ByVal sOptionsForm As String, ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean)
        End Sub
    End Class

    ''' <summary>ファイル保存の形式 (保存はこの代わりにはない)</summary>
    Public Class ExportOptions
        Public Property Content() As ExporterOptions()
    End Class

    Public Class C1PreviewPane
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private Const GAP As Integer = 10
        Private mDoc As C1PrintDocument
        Private mdZoom As Double = 1
        Private mbContinuous As Boolean = True
        Private miPage As Integer

        ''' <summary>表示中のページ・ページ数・倍率が変わった</summary>
        Friend Event StateChanged As EventHandler

        Public Property PrinterSettings() As PrinterSettings
        Public ReadOnly Property ExportOptions() As New ExportOptions
        ''' <summary>
        ''' HideMargins, IntegrateExternalTools, ShowRulers and ShowToolTips are only stored here
        ''' and change nothing on screen, while in the library the first, third and fourth hide page
        ''' margins, show rulers and show tool tips in the pane.
        ''' </summary>
        Public Property HideMargins() As HideMarginsFlags
        Public Property IntegrateExternalTools() As Boolean
        Public Property ShowRulers() As ShowRulersFlags
        Public Property ShowToolTips() As Boolean

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = SystemColors.AppWorkspace
        End Sub

        ''' <summary>表示する文書。同じ文書を入れ直しても、組み直した内容を表示し直す</summary>
        Public Property Document() As C1PrintDocument
            Get
                Return mDoc
            End Get
            Set(ByVal value As C1PrintDocument)
                mDoc = value
                miPage = 0
                UpdateLayout()
                AutoScrollPosition = Point.Empty
            End Set
        End Property

        ''' <summary>表示中のページ (0 から)</summary>
        Public Property StartPageIdx() As Integer
            Get
                Return miPage
            End Get
            Set(ByVal value As Integer)
                miPage = Math.Max(0, Math.Min(value, PageCount - 1))
                If mbContinuous Then AutoScrollPosition = New Point(-AutoScrollPosition.X, miPage * (PageSizePx().Height + GAP))
                Invalidate()
                RaiseEvent StateChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend ReadOnly Property PageCount() As Integer
            Get
                Return If(mDoc Is Nothing, 0, mDoc.PageCount)
            End Get
        End Property

        ''' <summary>倍率 (1 = 100%)</summary>
        Friend Property Zoom() As Double
            Get
                Return mdZoom
            End Get
            Set(ByVal value As Double)
                mdZoom = Math.Max(0.1, Math.Min(value, 8))
                UpdateLayout()
                StartPageIdx = miPage
            End Set
        End Property

        ''' <summary>True: ページを縦に並べる、False: 1 ページずつ</summary>
        Friend Property Continuous() As Boolean
            Get
                Return mbContinuous
            End Get
            Set(ByVal value As Boolean)
                mbContinuous = value
                UpdateLayout()
                StartPageIdx = miPage
            End Set
        End Property

        Private msDpi As Single = 96

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Using g As Graphics = CreateGraphics()
                msDpi = g.DpiX
            End Using
            UpdateLayout()
        End Sub

        Private Function PxPerMm() As Double
            Return msDpi / 25.4 * mdZoom
        End Function

        Private Function PageSizePx() As Size
            If mDoc Is Nothing Then Return Size.Empty
            Dim sz As SizeF = mDoc.PageSizeMm()
            Dim d As Double = PxPerMm()
            Return New Size(CInt(sz.Width * d), CInt(sz.Height * d))
        End Function

        Private Sub UpdateLayout()
            Dim sz As Size = PageSizePx()
            Dim n As Integer = If(mbContinuous, PageCount, Math.Min(PageCount, 1))
            AutoScrollMinSize = New Size(sz.Width + 2 * GAP, n * (sz.Height + GAP) + GAP)
            Invalidate()
            RaiseEvent StateChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnScroll(ByVal se As ScrollEventArgs)
            MyBase.OnScroll(se)
            TrackPage()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            TrackPage()
        End Sub

        ''' <summary>連続ページでは画面の上にあるページを表示中のページとする</summary>
        Private Sub TrackPage()
            If Not mbContinuous OrElse PageCount = 0 Then Return
            Dim i As Integer = Math.Min(PageCount - 1, CInt(Math.Floor((-AutoScrollPosition.Y + GAP) / (PageSizePx().Height + GAP))))
            If i <> miPage Then
                miPage = i
                RaiseEvent StateChanged(Me, EventArgs.Empty)
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mDoc Is Nothing Then Return
            Dim sz As Size = PageSizePx()
            Dim d As Double = PxPerMm()
            Dim x As Integer = Math.Max(GAP, (ClientSize.Width - sz.Width) \ 2) + AutoScrollPosition.X
            Dim first As Integer = If(mbContinuous, 0, miPage)
            Dim last As Integer = If(mbContinuous, PageCount - 1, Math.Min(miPage, PageCount - 1))
            For i As Integer = first To last
                Dim y As Integer = GAP + (i - first) * (sz.Height + GAP) + AutoScrollPosition.Y
                Dim rc As New Rectangle(x, y, sz.Width, sz.Height)
                If Not rc.IntersectsWith(e.ClipRectangle) Then Continue For
                e.Graphics.FillRectangle(Brushes.DimGray, New Rectangle(x + 3, y + 3, sz.Width, sz.Height))
                e.Graphics.FillRectangle(Brushes.White, rc)
                Dim state As Drawing2D.GraphicsState = e.Graphics.Save()
                ' 座標を mm にして用紙の中だけに描く
                e.Graphics.TranslateTransform(x, y)
                e.Graphics.ScaleTransform(CSng(d), CSng(d))
                e.Graphics.IntersectClip(New RectangleF(PointF.Empty, mDoc.PageSizeMm()))
                mDoc.DrawPage(e.Graphics, i)
                e.Graphics.Restore(state)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
