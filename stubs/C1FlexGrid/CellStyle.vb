' ComponentOne C1FlexGrid の CellStyle / CellStyleCollection / CellBorder の代わり (stand-in)。
' 設定していない要素は元のスタイル (Normal など) から受け継ぐ。
Namespace C1.Win.C1FlexGrid

    ''' <summary>セルの見た目 (背景色・文字色・フォント・文字寄せ・罫線・画像寄せ)。</summary>
    Public Class CellStyle
        Friend mName As String
        Friend mBase As CellStyle
        Friend mGrid As C1FlexGrid
        Private mBack As Color?
        Private mFore As Color?
        Private mFont As Font
        Private mAlign As TextAlignEnum?
        Private mImageAlign As ImageAlignEnum?
        Private mEffect As TextEffectEnum?
        Private mFormat As String
        Friend mBorder As CellBorder

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal name As String, ByVal baseStyle As CellStyle)
            mGrid = grid
            mName = name
            mBase = baseStyle
            mBorder = New CellBorder(Me)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return mName
            End Get
        End Property

        Public Property BackColor() As Color
            Get
                If mBack.HasValue Then Return mBack.Value
                If mBase IsNot Nothing Then Return mBase.BackColor
                If mGrid IsNot Nothing Then Return mGrid.BackColor
                Return SystemColors.Window
            End Get
            Set(ByVal value As Color)
                mBack = value
                Changed()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                If mFore.HasValue Then Return mFore.Value
                If mBase IsNot Nothing Then Return mBase.ForeColor
                If mGrid IsNot Nothing Then Return mGrid.ForeColor
                Return SystemColors.WindowText
            End Get
            Set(ByVal value As Color)
                mFore = value
                Changed()
            End Set
        End Property

        Public Property Font() As Font
            Get
                If mFont IsNot Nothing Then Return mFont
                If mBase IsNot Nothing Then Return mBase.Font
                If mGrid IsNot Nothing Then Return mGrid.Font
                Return Control.DefaultFont
            End Get
            Set(ByVal value As Font)
                mFont = value
                Changed()
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                If mAlign.HasValue Then Return mAlign.Value
                If mBase IsNot Nothing Then Return mBase.TextAlign
                Return TextAlignEnum.GeneralCenter
            End Get
            Set(ByVal value As TextAlignEnum)
                mAlign = value
                Changed()
            End Set
        End Property

        Public Property ImageAlign() As ImageAlignEnum
            Get
                If mImageAlign.HasValue Then Return mImageAlign.Value
                If mBase IsNot Nothing Then Return mBase.ImageAlign
                Return ImageAlignEnum.LeftCenter
            End Get
            Set(ByVal value As ImageAlignEnum)
                mImageAlign = value
                Changed()
            End Set
        End Property

        Public Property TextEffect() As TextEffectEnum
            Get
                If mEffect.HasValue Then Return mEffect.Value
                If mBase IsNot Nothing Then Return mBase.TextEffect
                Return TextEffectEnum.Flat
            End Get
            Set(ByVal value As TextEffectEnum)
                mEffect = value
                Changed()
            End Set
        End Property

        Public Property Format() As String
            Get
                If mFormat IsNot Nothing Then Return mFormat
                If mBase IsNot Nothing Then Return mBase.Format
                Return ""
            End Get
            Set(ByVal value As String)
                mFormat = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Border() As CellBorder
            Get
                Return mBorder
            End Get
        End Property

        ''' <summary>自分で設定した要素をすべて消し、元のスタイルに戻す。</summary>
        Public Sub Clear()
            Clear(StyleElementFlags.All)
        End Sub

        Public Sub Clear(ByVal flags As StyleElementFlags)
            If (flags And StyleElementFlags.BackColor) <> 0 Then mBack = Nothing
            If (flags And StyleElementFlags.ForeColor) <> 0 Then mFore = Nothing
            If (flags And StyleElementFlags.Font) <> 0 Then mFont = Nothing
            If (flags And StyleElementFlags.TextAlign) <> 0 Then mAlign = Nothing
            If (flags And StyleElementFlags.ImageAlign) <> 0 Then mImageAlign = Nothing
            If (flags And StyleElementFlags.TextEffect) <> 0 Then mEffect = Nothing
            If (flags And StyleElementFlags.Format) <> 0 Then mFormat = Nothing
            If (flags And StyleElementFlags.Border) <> 0 Then mBorder = New CellBorder(Me)
            Changed()
        End Sub

        ''' <summary>other が自分で設定した要素を、このスタイルに写す。</summary>
        Friend Sub MergeWith(ByVal other As CellStyle)
            If other Is Nothing Then Return
            If other.mBack.HasValue Then mBack = other.mBack
            If other.mFore.HasValue Then mFore = other.mFore
            If other.mFont IsNot Nothing Then mFont = other.mFont
            If other.mAlign.HasValue Then mAlign = other.mAlign
            If other.mImageAlign.HasValue Then mImageAlign = other.mImageAlign
            If other.mEffect.HasValue Then mEffect = other.mEffect
            If other.mFormat IsNot Nothing Then mFormat = other.mFormat
            mBorder.MergeWith(other.mBorder)
        End Sub

        Friend ReadOnly Property HasBackColor() As Boolean
            Get
                Return mBack.HasValue
            End Get
        End Property

        Friend Sub Changed()
            If mGrid IsNot Nothing Then mGrid.Invalidate()
        End Sub
    End Class

    ''' <summary>セルの罫線。</summary>
    Public Class CellBorder
        Private mOwner As CellStyle
        Private mColor As Color?
        Private mDirection As BorderDirEnum?
        Private mStyle As BorderStyleEnum?
        Private mWidth As Integer?

        Friend Sub New(ByVal owner As CellStyle)
            mOwner = owner
        End Sub

        Private ReadOnly Property BaseBorder() As CellBorder
            Get
                If mOwner.mBase Is Nothing Then Return Nothing
                Return mOwner.mBase.Border
            End Get
        End Property

        Public Property Color() As Color
            Get
                If mColor.HasValue Then Return mColor.Value
                If BaseBorder IsNot Nothing Then Return BaseBorder.Color
                Return SystemColors.ControlDark
            End Get
            Set(ByVal value As Color)
                mColor = value
                mOwner.Changed()
            End Set
        End Property

        Public Property Direction() As BorderDirEnum
            Get
                If mDirection.HasValue Then Return mDirection.Value
                If BaseBorder IsNot Nothing Then Return BaseBorder.Direction
                Return BorderDirEnum.Both
            End Get
            Set(ByVal value As BorderDirEnum)
                mDirection = value
                mOwner.Changed()
            End Set
        End Property

        Public Property Style() As BorderStyleEnum
            Get
                If mStyle.HasValue Then Return mStyle.Value
                If BaseBorder IsNot Nothing Then Return BaseBorder.Style
                Return BorderStyleEnum.Flat
            End Get
            Set(ByVal value As BorderStyleEnum)
                mStyle = value
                mOwner.Changed()
            End Set
        End Property

        Public Property Width() As Integer
            Get
                If mWidth.HasValue Then Return mWidth.Value
                If BaseBorder IsNot Nothing Then Return BaseBorder.Width
                Return 1
            End Get
            Set(ByVal value As Integer)
                mWidth = value
                mOwner.Changed()
            End Set
        End Property

        Friend Sub MergeWith(ByVal other As CellBorder)
            If other.mColor.HasValue Then mColor = other.mColor
            If other.mDirection.HasValue Then mDirection = other.mDirection
            If other.mStyle.HasValue Then mStyle = other.mStyle
            If other.mWidth.HasValue Then mWidth = other.mWidth
        End Sub
    End Class

    ''' <summary>名前付きスタイルの集まり。Normal, Fixed, Highlight などは最初からある。</summary>
    Public Class CellStyleCollection
        Private mGrid As C1FlexGrid
        Private mList As New List(Of CellStyle)

        ''' <summary>
        ''' C1FlexGrid also builds further styles such as NewRow and Subtotal0 to Subtotal5, but
        ''' this constructor creates only the styles listed here. Looking up any of those other
        ''' names gives Nothing unless Add has been called for it.
        ''' </summary>
        Friend Sub New(ByVal grid As C1FlexGrid)
            mGrid = grid
            Dim normal As CellStyle = New CellStyle(grid, "Normal", Nothing)
            mList.Add(normal)
            Add("Alternate")
            Add("Fixed").BackColor = SystemColors.Control
            Fixed.ForeColor = SystemColors.ControlText
            Fixed.TextAlign = TextAlignEnum.CenterCenter
            Fixed.Border.Style = BorderStyleEnum.Flat
            Add("Highlight").BackColor = SystemColors.Highlight
            Highlight.ForeColor = SystemColors.HighlightText
            Add("Focus")
            Add("Editor")
            Add("Frozen")
            Add("EmptyArea").BackColor = SystemColors.AppWorkspace
        End Sub

        Public Function Add(ByVal name As String) As CellStyle
            Dim cs As CellStyle = Item(name)
            If cs IsNot Nothing Then Return cs
            cs = New CellStyle(mGrid, name, Normal)
            mList.Add(cs)
            Return cs
        End Function

        ''' <summary>名前で探す (大文字小文字を区別しない)。無ければ Nothing。</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                For Each cs As CellStyle In mList
                    If String.Compare(cs.mName, name, True) = 0 Then Return cs
                Next
                Return Nothing
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As CellStyle
            Get
                Return mList(index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Sub Remove(ByVal index As Integer)
            mList.RemoveAt(index)
        End Sub


        Public ReadOnly Property Normal() As CellStyle
            Get
                Return mList(0)
            End Get
        End Property
        Public ReadOnly Property Alternate() As CellStyle
            Get
                Return Item("Alternate")
            End Get
        End Property
        Public ReadOnly Property Fixed() As CellStyle
            Get
                Return Item("Fixed")
            End Get
        End Property
        Public ReadOnly Property Highlight() As CellStyle
            Get
                Return Item("Highlight")
            End Get
        End Property
        Public ReadOnly Property Focus() As CellStyle
            Get
                Return Item("Focus")
            End Get
        End Property
        Public ReadOnly Property Editor() As CellStyle
            Get
                Return Item("Editor")
            End Get
        End Property
        Public ReadOnly Property Frozen() As CellStyle
            Get
                Return Item("Frozen")
            End Get
        End Property
        Public ReadOnly Property EmptyArea() As CellStyle
            Get
                Return Item("EmptyArea")
            End Get
        End Property
    End Class

End Namespace
