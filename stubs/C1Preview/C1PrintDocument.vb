' ComponentOne C1Preview の代わり (stand-in)。描画エンジンは作り直さず、
' コードが組み立てる印刷文書を保持し、プレビューに描き、System.Drawing.Printing で印刷する。
Namespace C1.C1Preview
    Public Class C1PrintDocument
    End Class
End Namespace
