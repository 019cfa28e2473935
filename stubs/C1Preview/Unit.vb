' ComponentOne C1Preview の長さ (Unit, UnitTypeEnum) の代わり (stand-in)。
' 文字列 "15pt" / "10mm" / "1in" / "1cm" と数値 (トゥイップ) を受け取り、ミリメートルで保持する。
Imports System.Globalization

Namespace C1.C1Preview

    Public Enum UnitTypeEnum
        Twip
        Millimeter
    End Enum

    Public Class Unit
        Private ReadOnly mdMm As Double

        Private Sub New(ByVal dMm As Double)
            mdMm = dMm
        End Sub

        ''' <summary>ミリメートルでの値</summary>
        Friend ReadOnly Property Mm() As Double
            Get
                Return mdMm
            End Get
        End Property

        Public Function ConvertUnit(ByVal unitType As UnitTypeEnum) As Double
            If unitType = UnitTypeEnum.Twip Then Return mdMm * 1440 / 25.4
            Return mdMm
        End Function

        Public Shared Widening Operator CType(ByVal s As String) As Unit
            Return New Unit(ParseMm(s))
        End Operator

        ''' <summary>数値はトゥイップ (呼び出し側が ConvertUnit(Twip) で幅を求めて渡す)</summary>
        Public Shared Widening Operator CType(ByVal dTwip As Double) As Unit
            Return New Unit(dTwip * 25.4 / 1440)
        End Operator

        Public Overrides Function ToString() As String
            Return mdMm.ToString(CultureInfo.InvariantCulture) & "mm"
        End Function

        Friend Shared Function ParseMm(ByVal s As String) As Double
            Dim sNum As String = Trim(s).ToLowerInvariant()
            Dim dFactor As Double = 25.4 / 1440
            For Each u As KeyValuePair(Of String, Double) In {New KeyValuePair(Of String, Double)("mm", 1), New KeyValuePair(Of String, Double)("cm", 10), New KeyValuePair(Of String, Double)("in", 25.4), New KeyValuePair(Of String, Double)("pt", 25.4 / 72)}
                If sNum.EndsWith(u.Key) Then
                    sNum = sNum.Substring(0, sNum.Length - u.Key.Length).Trim()
                    dFactor = u.Value
                    Exit For
                End If
            Next
            ' 文字列は Double & "mm" のように現在のカルチャで作られる
            Dim d As Double
            If Not Double.TryParse(sNum, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then
                d = Double.Parse(sNum, NumberStyles.Float, CultureInfo.InvariantCulture)
            End If
            Return d * dFactor
        End Function
    End Class

End Namespace
