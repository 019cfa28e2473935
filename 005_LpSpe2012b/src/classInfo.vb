Option Strict Off
Option Explicit On

Namespace LpSpeInfo
    ''' <summary>
    ''' 特殊代価の情報クラス。mdlSpe.gclsInfo の型としてだけ使われる (メンバーを呼ぶ所は無い)。
    ''' </summary>
    Friend Class classInfo
    End Class
End Namespace
