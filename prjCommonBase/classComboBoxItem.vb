Option Strict On
Option Explicit On

''' <summary>
''' コンボボックスの項目 (VB6 の ItemData の代わり)。表示する文字列と、項目に付けた数値を持つ。
''' </summary>
Public Class classComboBoxItem

    Private msText As String        ' 表示する文字列

    Public Sub New(ByVal sText As String, ByVal nItemData As Integer)
        msText = sText
        ItemData = nItemData
    End Sub

    ' 項目に付けた数値
    Public ReadOnly Property ItemData() As Integer

    ' コンボボックスには文字列を表示する
    Public Overrides Function ToString() As String
        Return msText
    End Function

End Class
