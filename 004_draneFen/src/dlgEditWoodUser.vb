' Designer-generated part of a form class: the constructor builds the controls through
' InitializeComponent, Dispose frees the component container, and private fields hold string
' arrays plus a Boolean result.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgEditWoodUser
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがプロパティとポーズを同時に処理するため Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is released only on explicit disposal; the base Dispose runs either way.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' An upper bound of 4 gives five elements, indices 0 to 4.
    ''' </summary>
    Private msTokusei(4) As String '樹種
    Private msBunruiTitle(4) As String '分類タイトル
    ''' <summary>
    ''' Upper bound 44 gives 45 elements.
    ''' </summary>
    Private msBunrui(44) As String '分類文字列
    Private mbResult As Boolean
End Class
