' Holds the main form's designer-managed parts: a menu strip with file, edit and help items, a
' toolbar, combo boxes, a splitter picture box, a caution label and three C1FlexGrid grids,
' together with private fields that keep form state between events. The constructor builds the
' controls through InitializeComponent, and Dispose releases the shared components container
' before handing off to the base form.
Imports C1.Win.C1FlexGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is declared WithEvents, so event handlers can attach to it with Handles
    ''' clauses, and replacing the field's object rebinds those handlers automatically.
    ''' </summary>
    Public WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileLine0 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFilePrinter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileLine1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLineCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditLinePut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSep0 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEditJPer As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditCalcPrice As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpVersion As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Public WithEvents cboSuperTopValIndex As System.Windows.Forms.ComboBox
    Public WithEvents _tlb_Button2 As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button3 As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _tlb_Button5 As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents _tlb_Button8 As System.Windows.Forms.ToolStripButton
    Public WithEvents _tlb_Button9 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tlb As System.Windows.Forms.ToolStrip
    Public WithEvents picSplitter As System.Windows.Forms.PictureBox
    Public WithEvents gridBigValIndex As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cboTopValIndex As System.Windows.Forms.ComboBox
    Public WithEvents lblCaution As System.Windows.Forms.Label
    Public WithEvents gridValList As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents gridMdlValIndex As C1.Win.C1FlexGrid.C1FlexGrid

    Private mbBorderMove As Boolean
    Private msBoforeText As String

    Private msClip As String
    Private mnOldTable As Short
    Private mbCboLoading As Boolean
    Private Const mnUSER As Short = 160

    ''' <summary>
    ''' VB gives the declared bound of 100 as the upper index, so this array has 101 elements,
    ''' indexed 0 through 100.
    ''' </summary>
    Private mtListInd(100) As mtypListInd

    Private mbMenuRightClickClose As Boolean = False    '中央グリッドでの右クリックメニュークローズ用(セルフォーカス処理判断の為)

    '中央グリッドの検索時に利用する文言
    Private msBeforeFindWord As String = ""

    Private dtCheckHaveMan As System.Data.DataTable '一括人工単価算出機能にて複数人工登録個所の存在確認用

    ''' <summary>
    ''' InitializeComponent runs first, so every control field above is created before any other
    ''' code on the form can use it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (Disposing True), not from
        ' the finalizer, and only when the container was created.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs on both paths, whatever the value of the Disposing flag.
        MyBase.Dispose(Disposing)
    End Sub
End Class
