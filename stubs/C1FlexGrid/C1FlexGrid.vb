' ComponentOne C1FlexGrid の代わり (stand-in)。本物は商用で手に入らないため、
' 各パートが呼ぶメンバーだけを持つ、WinForms のコントロールから派生した動くグリッド。
Namespace C1.Win.C1FlexGrid
    Public Class C1FlexGrid
        Inherits System.Windows.Forms.Control
    End Class
End Namespace
