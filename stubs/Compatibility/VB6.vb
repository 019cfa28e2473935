' Microsoft.VisualBasic.Compatibility (VB6) の代わり (stand-in)。Mono には実装がないため、
' 各パートが呼ぶメンバー (コントロール配列と VB6 補助関数) だけを持つ。
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
    End Module
End Namespace
