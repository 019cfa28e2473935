' ComponentOne C1Preview の描画オブジェクト (RenderObject, RenderText, RenderTable とその行・列・セル・行グループ)
' の代わり (stand-in)。コードが組み立てた内容を保持するだけで、ページ割りと描画は C1PrintDocument が行う。

Namespace C1.C1Preview

    Public Class RenderObject
        ''' <summary>高さ。Nothing のときは内容から決める</summary>
        Public Property Height() As Unit
        Public ReadOnly Property Style() As New Style
    End Class

    ''' <summary>文字列。"[PageNo]" は描画のときページ番号になる</summary>
    Public Class RenderText
        Inherits RenderObject
        Public Property Text() As String

        Public Sub New(ByVal doc As C1PrintDocument, ByVal text As String, ByVal horzAlign As AlignHorzEnum)
            Me.Text = text
            Style.TextAlignHorz = horzAlign
        End Sub
    End Class

    ''' <summary>文書の本文 (子の描画オブジェクトを順に並べる)</summary>
    Public Class RenderArea
        Inherits RenderObject
        Public ReadOnly Property Children() As New List(Of RenderObject)
    End Class

    Public Class RenderTable
        Inherits RenderObject
        Private ReadOnly mCells As New Dictionary(Of Long, TableCell)
        Friend ReadOnly Groups As New List(Of TableVectorGroup)

        Public ReadOnly Property Rows() As New TableVectorCollection(Of TableRow)
        Public ReadOnly Property Cols() As New TableVectorCollection(Of TableCol)
        Public ReadOnly Property CellStyle() As New Style
        Public Property SplitVertBehavior() As SplitBehaviorEnum
        Public Property RepeatGridLinesHorz() As Boolean

        ''' <summary>
        ''' A missing cell is created when read, but Rows.Count and Cols.Count do not grow with it,
        ''' whereas C1Preview's table grows to take in any cell that is accessed.
        ''' </summary>
        Public ReadOnly Property Cells(ByVal row As Integer, ByVal col As Integer) As TableCell
            Get
                Dim key As Long = CLng(row) << 32 Or CLng(col)
                If Not mCells.ContainsKey(key) Then mCells(key) = New TableCell
                Return mCells(key)
            End Get
        End Property

        ''' <summary>書かれたセルだけを見る (描画用)</summary>
        Friend Function FindCell(ByVal row As Integer, ByVal col As Integer) As TableCell
            Dim cell As TableCell = Nothing
            mCells.TryGetValue(CLng(row) << 32 Or CLng(col), cell)
            Return cell
        End Function

        ''' <summary>結合で覆われたセル → その元のセル (キーは 行 &lt;&lt; 32 Or 列)</summary>
        Friend Function SpanOrigins() As Dictionary(Of Long, Long)
            Dim map As New Dictionary(Of Long, Long)
            For Each kv As KeyValuePair(Of Long, TableCell) In mCells
                For r As Long = 0 To kv.Value.SpanRows - 1
                    For c As Long = 0 To kv.Value.SpanCols - 1
                        If r > 0 OrElse c > 0 Then map(kv.Key + (r << 32) + c) = kv.Key
                    Next
                Next
            Next
            Return map
        End Function

        ''' <summary>行グループ (同じ範囲なら同じグループ)</summary>
        Public ReadOnly Property RowGroups(ByVal start As Integer, ByVal count As Integer) As TableVectorGroup
            Get
                Dim g As TableVectorGroup = Groups.Find(Function(x) x.Start = start AndAlso x.Count = count)
                If g Is Nothing Then
                    g = New TableVectorGroup(start, count)
                    Groups.Add(g)
                End If
                Return g
            End Get
        End Property

        ''' <summary>行の属する行グループ (ないとき Nothing)</summary>
        Friend Function GroupOf(ByVal row As Integer) As TableVectorGroup
            Return Groups.Find(Function(x) row >= x.Start AndAlso row < x.Start + x.Count)
        End Function
    End Class

    Public Class TableCell
        Public Property Text() As String = ""
        Public Property SpanRows() As Integer = 1
        Public Property SpanCols() As Integer = 1
        Public ReadOnly Property Style() As New Style
    End Class

    Public Class TableRow
        ''' <summary>高さ。Nothing のときは文字から決める</summary>
        Public Property Height() As Unit
    End Class

    Public Class TableCol
        ''' <summary>幅。Nothing のときは残りの幅を等分する</summary>
        Public Property Width() As Unit
        Public ReadOnly Property Style() As New Style
    End Class

    Public Class TableVectorGroup
        Friend ReadOnly Start As Integer
        Friend ReadOnly Count As Integer
        ''' <summary>True のとき、この行はページごとに先頭に繰り返す</summary>
        Public Property PageHeader() As Boolean
        Public ReadOnly Property Style() As New Style

        Friend Sub New(ByVal iStart As Integer, ByVal iCount As Integer)
            Start = iStart
            Count = iCount
        End Sub
    End Class

    ''' <summary>表の行・列の集まり。Count を増やすと足し、減らすと削る</summary>
    Public Class TableVectorCollection(Of T As New)
        Private ReadOnly mItems As New List(Of T)

        Public Property Count() As Integer
            Get
                Return mItems.Count
            End Get
            Set(ByVal value As Integer)
                While mItems.Count < value
                    mItems.Add(New T)
                End While
                If mItems.Count > value Then mItems.RemoveRange(value, mItems.Count - value)
            End Set
        End Property

        ''' <summary>数を超える番号は表に加えない (読むだけ)</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                If index >= mItems.Count Then Return New T
                Return mItems(index)
            End Get
        End Property
    End Class

    Public Class OutputRange
        Friend ReadOnly FromPage As Integer
        Friend ReadOnly ToPage As Integer

        ''' <summary>印刷するページ (1 から数える、両端を含む)</summary>
        Public Sub New(ByVal iFrom As Integer, ByVal iTo As Integer)
            FromPage = iFrom
            ToPage = iTo
        End Sub
    End Class

End Namespace
