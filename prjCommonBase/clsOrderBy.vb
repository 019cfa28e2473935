Option Strict Off
Option Explicit On

''' <summary>
''' 並べ替えの補助。002 の formExpCalc が Imports するだけで、今はメンバーを使っていない。
''' </summary>
Public Class clsOrderBy
End Class
