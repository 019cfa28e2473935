' ComponentOne C1FlexGrid の CellRange の代わり (stand-in)。
' どのグリッドのどの範囲かだけを持ち、読み書きはグリッドのセルに対して行う。
Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' C1FlexGrid's CellRange is a structure, but this stub makes it a class. A CellRange variable
    ''' can therefore be Nothing, and copying a variable shares one object instead of copying r1,
    ''' c1, r2 and c2.
    ''' </summary>
    Public Class CellRange
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer
        Friend mGrid As C1FlexGrid

        Public Sub New()
        End Sub

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            mGrid = grid
            r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub

        Friend ReadOnly Property TopRow() As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Friend ReadOnly Property BottomRow() As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property
        Friend ReadOnly Property LeftCol() As Integer
            Get
                Return Math.Min(c1, c2)
            End Get
        End Property
        Friend ReadOnly Property RightCol() As Integer
            Get
                Return Math.Max(c1, c2)
            End Get
        End Property

        Friend ReadOnly Property IsSingleCell() As Boolean
            Get
                Return r1 = r2 AndAlso c1 = c2
            End Get
        End Property

        Friend Function Contains(ByVal row As Integer, ByVal col As Integer) As Boolean
            Return row >= TopRow AndAlso row <= BottomRow AndAlso col >= LeftCol AndAlso col <= RightCol
        End Function

        Private Iterator Function Cells() As IEnumerable(Of Point)
            For r As Integer = TopRow To BottomRow
                For c As Integer = LeftCol To RightCol
                    Yield New Point(c, r)
                Next
            Next
        End Function

        ''' <summary>左上のセルの値。設定すると範囲の全セルに入る。</summary>
        Public Property Data() As Object
            Get
                Return mGrid.GetData(TopRow, LeftCol)
            End Get
            Set(ByVal value As Object)
                For Each p As Point In Cells()
                    mGrid.SetData(p.Y, p.X, value)
                Next
            End Set
        End Property

        ''' <summary>範囲の表示文字列。列はタブ、行は CR で区切る。</summary>
        Public ReadOnly Property Clip() As String
            Get
                Dim sb As New System.Text.StringBuilder
                For r As Integer = TopRow To BottomRow
                    If r > TopRow Then sb.Append(vbCr)
                    For c As Integer = LeftCol To RightCol
                        If c > LeftCol Then sb.Append(vbTab)
                        sb.Append(mGrid.GetDataDisplay(r, c))
                    Next
                Next
                Return sb.ToString()
            End Get
        End Property

        ''' <summary>左上のセルのスタイル (無ければ Nothing)。設定すると範囲の全セルに付く。</summary>
        Public Property Style() As CellStyle
            Get
                Return mGrid.GetCellStyle(TopRow, LeftCol)
            End Get
            Set(ByVal value As CellStyle)
                For Each p As Point In Cells()
                    mGrid.SetCellStyle(p.Y, p.X, value)
                Next
            End Set
        End Property

        ''' <summary>範囲だけのスタイル。名前付きスタイルや範囲外と共有のものなら、写しを作って付け替える。</summary>
        Public ReadOnly Property StyleNew() As CellStyle
            Get
                Dim cs As CellStyle = Style
                Dim own As Boolean = cs IsNot Nothing AndAlso cs.Name = ""
                If own Then
                    For Each p As Point In Cells()
                        If mGrid.GetCellStyle(p.Y, p.X) IsNot cs Then own = False : Exit For
                    Next
                End If
                If Not own Then
                    Dim ns As New CellStyle(mGrid, "", mGrid.Styles.Normal)
                    ns.MergeWith(cs)
                    Style = ns
                    cs = ns
                End If
                Return cs
            End Get
        End Property

        ''' <summary>左上のセルが画面でどう見えるか (行・列・セルのスタイルを重ねたもの)。</summary>
        Public ReadOnly Property StyleDisplay() As CellStyle
            Get
                Return mGrid.GetDisplayStyle(TopRow, LeftCol)
            End Get
        End Property

        Public Property Checkbox() As CheckEnum
            Get
                Return mGrid.GetCellCheck(TopRow, LeftCol)
            End Get
            Set(ByVal value As CheckEnum)
                For Each p As Point In Cells()
                    mGrid.SetCellCheck(p.Y, p.X, value)
                Next
            End Set
        End Property
    End Class

    ''' <summary>AllowMerging = Custom のときに結合するセル範囲の一覧。</summary>
    Public Class CellRangeCollection
        Private mGrid As C1FlexGrid
        Friend mList As New List(Of CellRange)

        Friend Sub New(ByVal grid As C1FlexGrid)
            mGrid = grid
        End Sub

        Public Sub Add(ByVal range As CellRange)
            mList.Add(New CellRange(mGrid, range.TopRow, range.LeftCol, range.BottomRow, range.RightCol))
            mGrid.Invalidate()
        End Sub

        Public Sub Clear()
            mList.Clear()
            mGrid.Invalidate()
        End Sub
    End Class

End Namespace
