' ComponentOne C1Preview のプレビュー コントロール (C1.Win.C1Preview.C1PrintPreviewControl) の代わり (stand-in)。
' 上にツールバー (ファイル、ページ移動、表示方法、倍率)、その下にプレビュー画面 (PreviewPane) を置く。
' 動くのはページ移動と表示方法と倍率だけ。ファイル保存や検索などは持たない。
Imports System.ComponentModel

Namespace C1.Win.C1Preview

    Public Enum C1PreviewActionFlags
        None = 0
    End Enum

    Public Class PreviewThumbnailView
        Inherits Panel
        Public Property UseImageAsThumbnail() As Boolean
    End Class

    Public Class FileToolBar
        ''' <summary>
        ''' Open, PageSetup, Print, Reflow and Save are never added to this strip, so the file
        ''' toolbar shows up empty and those buttons cannot be pressed, unlike C1Preview, where the
        ''' file toolbar holds and runs them.
        ''' </summary>
        Public ReadOnly Property ToolStrip() As New ToolStrip With {.Dock = DockStyle.None}
        Public ReadOnly Property Open() As New ToolStripButton
        Public ReadOnly Property PageSetup() As New ToolStripButton
        Public ReadOnly Property Print() As New ToolStripButton
        Public ReadOnly Property Reflow() As New ToolStripButton
        ''' <summary>ファイル保存 (この代わりにはないので押せない)</summary>
        Public ReadOnly Property Save() As New ToolStripButton With {.Enabled = False}
    End Class

    Public Class NavigationToolBar
        Public ReadOnly Property GoFirst() As New ToolStripButton("|<")
        Public ReadOnly Property GoPrev() As New ToolStripButton("<")
        Public ReadOnly Property GoNext() As New ToolStripButton(">")
        Public ReadOnly Property GoLast() As New ToolStripButton(">|")
        Public ReadOnly Property HistoryPrev() As New ToolStripButton("←")
        Public ReadOnly Property HistoryNext() As New ToolStripButton("→")
        Public ReadOnly Property LblPage() As New ToolStripLabel
        Public ReadOnly Property PageNo() As New ToolStripTextBox
        Public ReadOnly Property LblOfPages() As New ToolStripLabel
        Public Property ToolTipPageNo() As ToolTip
    End Class

    Public Class PageToolBar
        Public ReadOnly Property [Single]() As New ToolStripButton("単一")
        Public ReadOnly Property Continuous() As New ToolStripButton("連続")
        ''' <summary>
        ''' Facing and FacingContinuous get no click handler here, so they do not switch to two-page
        ''' layouts as they do in C1Preview.
        ''' </summary>
        Public ReadOnly Property Facing() As New ToolStripButton
        Public ReadOnly Property FacingContinuous() As New ToolStripButton
    End Class

    Public Class TextToolBar
        ''' <summary>
        ''' None of these buttons gets a click handler here, while C1Preview uses them for hand
        ''' scrolling, text selection and find.
        ''' </summary>
        Public ReadOnly Property Hand() As New ToolStripButton
        Public ReadOnly Property SelectText() As New ToolStripButton
        Public ReadOnly Property Find() As New ToolStripButton
    End Class

    Public Class ZoomToolBar
        Public ReadOnly Property ZoomFactor() As New ToolStripComboBox
        Public Property ToolTipZoomFactor() As ToolTip
    End Class

    Public Class PreviewToolBars
        Public ReadOnly Property File() As New FileToolBar
        Public ReadOnly Property Navigation() As New NavigationToolBar
        Public ReadOnly Property Page() As New PageToolBar
        Public ReadOnly Property Text() As New TextToolBar
        Public ReadOnly Property Zoom() As New ZoomToolBar
    End Class

    Public Class C1PrintPreviewControl
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly mHistory As New List(Of Integer)
        Private miHistory As Integer = -1
        Private mbInHistory As Boolean

        Public ReadOnly Property PreviewPane() As New C1PreviewPane With {.Dock = DockStyle.Fill}
        Public ReadOnly Property ToolBars() As New PreviewToolBars
        ''' <summary>
        ''' Only stored; C1Preview uses this value to decide which preview actions are offered, but
        ''' here it changes nothing.
        ''' </summary>
        Public Property AvailablePreviewActions() As C1PreviewActionFlags
        ''' <summary>
        ''' Only stored; this control has no status bar to show or hide, while C1Preview's shows or
        ''' hides one with this value.
        ''' </summary>
        Public Property StatusBarVisible() As Boolean
        ''' <summary>
        ''' This panel and the two below are never added to Controls, so no outline, text search or
        ''' thumbnail pane appears, unlike C1Preview.
        ''' </summary>
        Public ReadOnly Property PreviewOutlineView() As New Panel
        Public ReadOnly Property PreviewTextSearchPanel() As New Panel
        Public ReadOnly Property PreviewThumbnailView() As New PreviewThumbnailView

        Public Sub New()
            Dim bars As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
            Dim navStrip As New ToolStrip With {.Dock = DockStyle.None}
            With ToolBars
                .Navigation.PageNo.Size = New Size(34, 25)
                .Zoom.ZoomFactor.Items.AddRange(New Object() {"25%", "50%", "75%", "100%", "150%", "200%", "400%"})
                .Zoom.ZoomFactor.Text = "100%"
                .Page.Continuous.Checked = True
                navStrip.Items.AddRange(New ToolStripItem() {.Navigation.GoFirst, .Navigation.GoPrev, .Navigation.LblPage, .Navigation.PageNo, .Navigation.LblOfPages, .Navigation.GoNext, .Navigation.GoLast, .Navigation.HistoryPrev, .Navigation.HistoryNext,
                                         New ToolStripSeparator, .Page.Single, .Page.Continuous, .Page.Facing, .Page.FacingContinuous,
                                         .Text.Hand, .Text.SelectText, .Text.Find, New ToolStripSeparator, .Zoom.ZoomFactor})
                bars.Controls.Add(.File.ToolStrip)
                bars.Controls.Add(navStrip)

                AddHandler .Navigation.GoFirst.Click, Sub() GoPage(0)
                AddHandler .Navigation.GoPrev.Click, Sub() GoPage(PreviewPane.StartPageIdx - 1)
                AddHandler .Navigation.GoNext.Click, Sub() GoPage(PreviewPane.StartPageIdx + 1)
                AddHandler .Navigation.GoLast.Click, Sub() GoPage(PreviewPane.PageCount - 1)
                AddHandler .Navigation.HistoryPrev.Click, Sub() GoHistory(-1)
                AddHandler .Navigation.HistoryNext.Click, Sub() GoHistory(1)
                AddHandler .Navigation.PageNo.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                                           If e.KeyCode = Keys.Enter AndAlso IsNumeric(ToolBars.Navigation.PageNo.Text) Then GoPage(CInt(ToolBars.Navigation.PageNo.Text) - 1)
                                                       End Sub
                AddHandler .Page.Single.Click, Sub() SetContinuous(False)
                AddHandler .Page.Continuous.Click, Sub() SetContinuous(True)
                AddHandler .Zoom.ZoomFactor.SelectedIndexChanged, Sub() ApplyZoom()
                AddHandler .Zoom.ZoomFactor.KeyDown, Sub(sender As Object, e As KeyEventArgs)
                                                         If e.KeyCode = Keys.Enter Then ApplyZoom()
                                                     End Sub
            End With
            AddHandler PreviewPane.StateChanged, Sub() ShowState()
            Controls.Add(PreviewPane)
            Controls.Add(bars)
        End Sub

        Private Sub GoPage(ByVal i As Integer)
            If Not mbInHistory Then
                If mHistory.Count = 0 Then mHistory.Add(PreviewPane.StartPageIdx) : miHistory = 0
                mHistory.RemoveRange(miHistory + 1, mHistory.Count - miHistory - 1)
            End If
            PreviewPane.StartPageIdx = i
            If Not mbInHistory AndAlso mHistory(miHistory) <> PreviewPane.StartPageIdx Then
                mHistory.Add(PreviewPane.StartPageIdx)
                miHistory += 1
            End If
        End Sub

        ''' <summary>前の画面・次の画面 (ページ移動の履歴をたどる)</summary>
        Private Sub GoHistory(ByVal iStep As Integer)
            If miHistory + iStep < 0 OrElse miHistory + iStep >= mHistory.Count Then Return
            miHistory += iStep
            mbInHistory = True
            PreviewPane.StartPageIdx = mHistory(miHistory)
            mbInHistory = False
        End Sub

        Private Sub SetContinuous(ByVal bContinuous As Boolean)
            ToolBars.Page.Continuous.Checked = bContinuous
            ToolBars.Page.Single.Checked = Not bContinuous
            PreviewPane.Continuous = bContinuous
        End Sub

        Private Sub ApplyZoom()
            Dim s As String = ToolBars.Zoom.ZoomFactor.Text.Replace("%", "").Trim()
            If IsNumeric(s) AndAlso CDbl(s) > 0 Then PreviewPane.Zoom = CDbl(s) / 100
        End Sub

        Private Sub ShowState()
            With ToolBars.Navigation
                .PageNo.Text = CStr(PreviewPane.StartPageIdx + 1)
                .LblOfPages.Text = "/ " & PreviewPane.PageCount
                .GoFirst.Enabled = PreviewPane.StartPageIdx > 0
                .GoPrev.Enabled = .GoFirst.Enabled
                .GoNext.Enabled = PreviewPane.StartPageIdx < PreviewPane.PageCount - 1
                .GoLast.Enabled = .GoNext.Enabled
            End With
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
