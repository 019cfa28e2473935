' Defines a Windows Forms child window laid out around three C1FlexGrid group grids, each paired
' with add, edit and delete buttons, plus four filter checkboxes, an image list and a font dialog.
' Private fields hold state shared by the event handlers: a flag that defers grid refresh during
' bulk rewrites, a filter switch, the text before an edit, drag coordinates and source, and a
' right-click menu flag. Constructing the form attaches it to frmMain as its MDI parent and shows
' that parent window.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on each control lets event handlers bind to it through Handles clauses.
    ''' </summary>
    Public WithEvents _cmdIndexAdd_1 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexEdit_1 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexDelete_1 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexAdd_2 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexEdit_2 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexDelete_2 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexAdd_3 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexEdit_3 As System.Windows.Forms.Button
    Public WithEvents _cmdIndexDelete_3 As System.Windows.Forms.Button
    Public WithEvents picSplit As System.Windows.Forms.PictureBox
    Public WithEvents ils As System.Windows.Forms.ImageList
    Public WithEvents chkFilter3Ken As System.Windows.Forms.CheckBox
    Public WithEvents chkFilter2User As System.Windows.Forms.CheckBox
    Public WithEvents chkFilter1Land As System.Windows.Forms.CheckBox
    Public WithEvents chkFilter0Stan As System.Windows.Forms.CheckBox
    Public WithEvents lblLine As System.Windows.Forms.Label
    Public WithEvents lbl As System.Windows.Forms.Label
    Public WithEvents pic As System.Windows.Forms.Panel
    Public WithEvents vsgGroup0 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents vsgGroup1 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents vsgGroup2 As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog

    '-- 一括書換時のグリッド表示更新保留フラグ(一括書換完了時にFalseに戻す)
    Private mbNoneRowColChange As Boolean

    '-- 表示フィルタスイッチ(1:標準で足りない場合のエラー処理に用いる)
    Private mnFilter As Short

    '-- 変更前のテキスト内容保持用
    Private msBeforeEdit As String
    'ドラッグしたポイント座標を保持
    Private mlDragMousePosX As Integer, mlDragMousePosY As Integer
    'マウス移動するポイントの行を保持
    Private mlDragRow As Integer
    'リクエストしたdragover を判断用
    Private mlDragSourceGrid, mlDragSourceRow As Integer

    '--１行目右クリックメニュー
    '-- メニューを閉じた時、ヘッダーの再選択をさせないために使用するフラグ
    Dim mbMenuRightClickClose As Boolean = False

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' frmMain must be an MDI container or this assignment throws; showing it here means the
        ' parent window is visible whenever this child form is created.
        Me.MdiParent = My.Forms.frmMain
        My.Forms.frmMain.Show()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer registered no container-owned components, so
        ' the check avoids a null call while the base Dispose still runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
