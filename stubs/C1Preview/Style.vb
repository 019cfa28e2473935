' ComponentOne C1Preview のスタイル (Style, LineDef, 配置の列挙) の代わり (stand-in)。
' 設定された値だけを持ち、設定のない値は描画のとき外側 (列・行グループ・表) から受け継ぐ。

Namespace C1.C1Preview

    Public Enum AlignHorzEnum
        Left
        Center
        Right
    End Enum

    Public Enum AlignVertEnum
        ''' <summary>
        ''' Only Center is defined, so an unset TextAlignVert reads back as 0, which names no
        ''' member; C1Preview's AlignVertEnum also has Top, Bottom and Justify.
        ''' </summary>
        Center = 1
    End Enum

    Public Enum SplitBehaviorEnum
        SplitIfNeeded = 1
    End Enum

    Public Class Style
        Private mBackColor As Color?
        Private mAlignHorz As AlignHorzEnum?
        Private mAlignVert As AlignVertEnum?

        Public ReadOnly Property GridLines() As New GridLinesDef
        Public ReadOnly Property Padding() As New PaddingDef

        Public Property Font() As Font

        Public Property BackColor() As Color
            Get
                Return If(mBackColor, Color.Empty)
            End Get
            Set(ByVal value As Color)
                mBackColor = value
            End Set
        End Property

        Public Property TextAlignHorz() As AlignHorzEnum
            Get
                Return If(mAlignHorz, AlignHorzEnum.Left)
            End Get
            Set(ByVal value As AlignHorzEnum)
                mAlignHorz = value
            End Set
        End Property

        Public Property TextAlignVert() As AlignVertEnum
            Get
                Return If(mAlignVert, CType(0, AlignVertEnum))
            End Get
            Set(ByVal value As AlignVertEnum)
                mAlignVert = value
            End Set
        End Property

        ' 内側から順に見て、最初に設定のある値を返す
        Friend Shared Function FindFont(ByVal ParamArray styles() As Style) As Font
            Return styles.Where(Function(s) s IsNot Nothing AndAlso s.Font IsNot Nothing).Select(Function(s) s.Font).FirstOrDefault()
        End Function

        Friend Shared Function FindBackColor(ByVal ParamArray styles() As Style) As Color
            Return styles.Where(Function(s) s IsNot Nothing AndAlso s.mBackColor.HasValue).Select(Function(s) s.mBackColor.Value).DefaultIfEmpty(Color.Empty).First()
        End Function

        Friend Shared Function FindAlignHorz(ByVal ParamArray styles() As Style) As AlignHorzEnum
            Return styles.Where(Function(s) s IsNot Nothing AndAlso s.mAlignHorz.HasValue).Select(Function(s) s.mAlignHorz.Value).DefaultIfEmpty(AlignHorzEnum.Left).First()
        End Function

        ''' <summary>縦方向: 中央の指定があれば中央、なければ上</summary>
        Friend Shared Function FindAlignVertCenter(ByVal ParamArray styles() As Style) As Boolean
            Return styles.Any(Function(s) s IsNot Nothing AndAlso s.mAlignVert.HasValue AndAlso s.mAlignVert.Value = AlignVertEnum.Center)
        End Function
    End Class

    Public Class GridLinesDef
        Public Property All() As LineDef
    End Class

    Public Class PaddingDef
        Public Property All() As Unit
    End Class

    ''' <summary>罫線。既定の線は 1/3mm の黒 (呼び出し側は罫線 1 本を 1/3mm と見込んで行数を数える)</summary>
    Public Class LineDef
        Friend ReadOnly WidthMm As Double
        Friend ReadOnly LineColor As Color

        Private Sub New(ByVal dWidthMm As Double, ByVal lineColor As Color)
            WidthMm = dWidthMm
            Me.LineColor = lineColor
        End Sub

        Public Shared ReadOnly Property [Default]() As LineDef
            Get
                Return New LineDef(1 / 3, Color.Black)
            End Get
        End Property
    End Class

End Namespace
