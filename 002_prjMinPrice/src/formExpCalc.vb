' Declares the controls and form-level state of a Windows Forms dialog built around several
' C1FlexGrid tables, option check boxes, command buttons and rounding combo boxes. The constructor
' calls InitializeComponent, which creates the controls, and Dispose releases the designer's
' component container. Several controls come in pairs with suffixes 0 and 1, and the rounding
' index arrays below each hold two slots.
#Region "Option宣言"
Option Strict On
Option Explicit On
#End Region

#Region "インポート"
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class formExpCalc
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで生成されたコード "

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Contained components are released only on an explicit Dispose, where Disposing is True;
		' the finalizer path skips them.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base class is disposed on both paths, so the form's own resources are always
		' released.
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents gridOther As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents txtToolTip As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdRenewal As System.Windows.Forms.Button
	Public WithEvents chkExpDisp As System.Windows.Forms.CheckBox
	Public WithEvents cmdHosei As System.Windows.Forms.Button
	Public WithEvents chkTax As System.Windows.Forms.CheckBox
	Public WithEvents imgList As System.Windows.Forms.ImageList
	Public WithEvents gridRitu1 As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents fraRitu1 As System.Windows.Forms.GroupBox
	Public WithEvents fraRound1 As System.Windows.Forms.GroupBox
	Public WithEvents fraMain1 As System.Windows.Forms.TabPage
    Public WithEvents cmd機器間接費 As System.Windows.Forms.Button
    Public WithEvents cmd冬季 As System.Windows.Forms.Button
	Public WithEvents chk機器間接費 As System.Windows.Forms.CheckBox
    Public WithEvents chk大都市補正 As System.Windows.Forms.CheckBox
	Public WithEvents gridRitu0 As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents fraRitu0 As System.Windows.Forms.GroupBox
    Public WithEvents chk輸送 As System.Windows.Forms.CheckBox
    Public WithEvents grid契約保障 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents fra契約保障 As System.Windows.Forms.GroupBox
    Public WithEvents cboTotalRoundPos0 As System.Windows.Forms.ComboBox
    Public WithEvents cboTyokuRoundPos0 As System.Windows.Forms.ComboBox
    Public WithEvents lblRoundTotal0 As System.Windows.Forms.Label
    Public WithEvents lblRoundTyoku0 As System.Windows.Forms.Label
    Public WithEvents fraRound0 As System.Windows.Forms.GroupBox
    Public WithEvents chkSabou As System.Windows.Forms.CheckBox
    Public WithEvents grid工種区分 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents fra工種区分 As System.Windows.Forms.GroupBox
#End Region

#Region "フォーム"
#Region "列挙体"

#End Region
#Region "定数宣言"
    Dim meExpTemp As geExpDisp                              '申請権経費元設定値

    ''' <summary>
    ''' All three color bytes are equal (&amp;HE0 = 224), so this gray is the same whether the value
    ''' is read in RGB or BGR order.
    ''' </summary>
    Const mlEditBackColor As Integer = &HE0E0E0             '編集可能色
#End Region
#Region "変数宣言"
    ''' <summary>
    ''' Starts False, so the form begins outside Hide mode.
    ''' </summary>
    Private mbHideMode As Boolean = False                   'Hide状態モード

    ''' <summary>
    ''' A VB array bound of (1) gives two elements, indexes 0 and 1. Each of these eight arrays
    ''' therefore holds two Short values.
    ''' </summary>
    Private mnCboTotalRoundPosIndex(1) As Short
    Private mnCboTyokuRoundPosIndex(1) As Short
    Private mnCboKyotuRoundPosIndex(1) As Short
    Private mnCboGenbaRoundPosIndex(1) As Short
    Private mnCboTotalRoundKindIndex(1) As Short
    Private mnCboTyokuRoundKindIndex(1) As Short
    Private mnCboKyotuRoundKindIndex(1) As Short
    Private mnCboGenbaRoundKindIndex(1) As Short

    Private mn施工時期補正 As Typemn施工時期補正
    Private mValue As TypemValue
    Private mudtKiki As mudtypeKiki

#End Region
#End Region

End Class
