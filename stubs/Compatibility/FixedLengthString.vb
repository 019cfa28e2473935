' Microsoft.VisualBasic.Compatibility (VB6) の代わり (stand-in): VB6.FixedLengthString (VB6 の String * n)。
Namespace Microsoft.VisualBasic.Compatibility.VB6
    ''' <summary>
    ''' The stub has no ToString override, so ToString returns the type name, whereas the library's
    ''' FixedLengthString returns its Value.
    ''' </summary>
    Public Class FixedLengthString
        Private ReadOnly mnMax As Integer
        Private msValue As String

        Public Sub New(ByVal MaxChars As Integer)
            mnMax = MaxChars
            msValue = New String(" "c, MaxChars)
        End Sub

        ''' <summary>代入した文字列は長さ MaxChars に切り詰め、足りなければ空白で埋める。</summary>
        Public Property Value() As String
            Get
                Return msValue
            End Get
            Set(ByVal Value As String)
                If Value Is Nothing Then Value = ""
                If Value.Length > mnMax Then msValue = Value.Substring(0, mnMax) Else msValue = Value.PadRight(mnMax)
            End Set
        End Property
    End Class
End Namespace
