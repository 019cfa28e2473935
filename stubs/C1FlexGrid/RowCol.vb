' ComponentOne C1FlexGrid の RowCol / Row / Column / Node / RowCollection / ColumnCollection の代わり (stand-in)。
' セルの値は行ごとに列をキーにして持つので、列の移動や行の並べ替えで値が列・行に付いて動く。
Namespace C1.Win.C1FlexGrid

    ''' <summary>1 セルの中身 (値・スタイル・画像・チェック)。</summary>
    Friend Class CellData
        Public Value As Object
        Public Style As CellStyle
        Public Image As Image
        Public Check As CheckEnum
        Public UserData As Object
    End Class

    ''' <summary>行と列に共通の設定。</summary>
    Public MustInherit Class RowCol
        Friend mGrid As C1FlexGrid
        Friend mIndex As Integer
        Private mVisible As Boolean = True
        Private mAlign As TextAlignEnum?
        Private mAlignFixed As TextAlignEnum?
        Private mImageAlign As ImageAlignEnum?
        Private mFormat As String = ""
        Private mAllowMerging As Boolean
        Private mComboList As String = ""

        Friend Sub New(ByVal grid As C1FlexGrid)
            mGrid = grid
        End Sub

        Public ReadOnly Property Index() As Integer
            Get
                Return mIndex
            End Get
        End Property

        Public Property Visible() As Boolean
            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)
                If mVisible = value Then Return
                mVisible = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                If mAlign.HasValue Then Return mAlign.Value
                Return TextAlignEnum.GeneralCenter
            End Get
            Set(ByVal value As TextAlignEnum)
                mAlign = value
                mGrid.Invalidate()
            End Set
        End Property

        ''' <summary>固定セル (見出し) だけの文字寄せ。</summary>
        Public Property TextAlignFixed() As TextAlignEnum
            Get
                If mAlignFixed.HasValue Then Return mAlignFixed.Value
                Return TextAlignEnum.CenterCenter
            End Get
            Set(ByVal value As TextAlignEnum)
                mAlignFixed = value
                mGrid.Invalidate()
            End Set
        End Property

        Public Property ImageAlign() As ImageAlignEnum
            Get
                If mImageAlign.HasValue Then Return mImageAlign.Value
                Return ImageAlignEnum.LeftCenter
            End Get
            Set(ByVal value As ImageAlignEnum)
                mImageAlign = value
                mGrid.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property HasImageAlign() As Boolean
            Get
                Return mImageAlign.HasValue
            End Get
        End Property

        Friend Function GetAlign(ByVal isFixed As Boolean) As TextAlignEnum?
            If isFixed Then Return mAlignFixed
            Return mAlign
        End Function



        Public Property UserData As Object

        Public Property DataType As Type

        Public Property Format() As String
            Get
                Return mFormat
            End Get
            Set(ByVal value As String)
                mFormat = If(value, "")
                mGrid.Invalidate()
            End Set
        End Property


        Public Property AllowMerging() As Boolean
            Get
                Return mAllowMerging
            End Get
            Set(ByVal value As Boolean)
                mAllowMerging = value
                mGrid.Invalidate()
            End Set
        End Property

        ''' <summary>"a|b" は選ぶだけのリスト、"|a|b" は入力もできるリスト、"..." はセルのボタン。</summary>
        Public Property ComboList() As String
            Get
                Return mComboList
            End Get
            Set(ByVal value As String)
                mComboList = If(value, "")
            End Set
        End Property
    End Class

    ''' <summary>グリッドの 1 行。</summary>
    Public Class Row
        Inherits RowCol

        Friend mCells As New Dictionary(Of Column, CellData)
        Private mHeight As Integer = -1
        Private mIsNode As Boolean
        Private mNode As Node
        Friend mSelected As Boolean

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Friend Function GetCell(ByVal col As Column, ByVal create As Boolean) As CellData
            Dim cd As CellData = Nothing
            If Not mCells.TryGetValue(col, cd) AndAlso create Then
                cd = New CellData
                mCells(col) = cd
            End If
            Return cd
        End Function

        ''' <summary>高さ。-1 は Rows.DefaultSize を使う。</summary>
        Public Property Height() As Integer
            Get
                Return mHeight
            End Get
            Set(ByVal value As Integer)
                mHeight = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public ReadOnly Property HeightDisplay() As Integer
            Get
                If mHeight < 0 Then Return mGrid.Rows.DefaultSize
                Return mHeight
            End Get
        End Property

        Public Property IsNode() As Boolean
            Get
                Return mIsNode
            End Get
            Set(ByVal value As Boolean)
                mIsNode = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public ReadOnly Property Node() As Node
            Get
                If mNode Is Nothing Then mNode = New Node(Me)
                Return mNode
            End Get
        End Property

        Friend ReadOnly Property NodeLevel() As Integer
            Get
                If mNode Is Nothing Then Return 0
                Return mNode.mLevel
            End Get
        End Property

        Friend ReadOnly Property NodeCollapsed() As Boolean
            Get
                Return mNode IsNot Nothing AndAlso mNode.mCollapsed
            End Get
        End Property

        ''' <summary>ListBox 選択モードで選ばれているか。</summary>
        Public ReadOnly Property Selected() As Boolean
            Get
                ' C1FlexGrid lets code set Row.Selected to select a row in ListBox mode, but here
                ' the property is read-only. Only code that writes the Friend field mSelected
                ' changes it.
                Return mSelected
            End Get
        End Property
    End Class

    ''' <summary>ツリーの節。行の見出しの段と、子の行を畳んでいるか。</summary>
    Public Class Node
        Private mRow As Row
        Friend mLevel As Integer
        Friend mCollapsed As Boolean

        Friend Sub New(ByVal r As Row)
            mRow = r
        End Sub


        Public Property Level() As Integer
            Get
                Return mLevel
            End Get
            Set(ByVal value As Integer)
                mLevel = value
                mRow.mGrid.LayoutChanged()
            End Set
        End Property

        ''' <summary>True で、この節より深い後ろの行 (次の同じか浅い節まで) を隠す。</summary>
        Public Property Collapsed() As Boolean
            Get
                Return mCollapsed
            End Get
            Set(ByVal value As Boolean)
                mCollapsed = value
                mRow.mGrid.LayoutChanged()
            End Set
        End Property
    End Class

    ''' <summary>グリッドの 1 列。</summary>
    Public Class Column
        Inherits RowCol

        Private mName As String = ""
        Private mWidth As Integer = -1

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                mName = If(value, "")
            End Set
        End Property

        ''' <summary>幅。-1 は Cols.DefaultSize を使う。</summary>
        Public Property Width() As Integer
            Get
                Return mWidth
            End Get
            Set(ByVal value As Integer)
                mWidth = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public ReadOnly Property WidthDisplay() As Integer
            Get
                If mWidth < 0 Then Return mGrid.Cols.DefaultSize
                Return mWidth
            End Get
        End Property


        ''' <summary>この列を index の位置へ移す (値は列に付いて動く)。</summary>
        Public Sub Move(ByVal index As Integer)
            mGrid.Cols.MoveItem(Me, index)
        End Sub
    End Class

    ''' <summary>行・列の集まりに共通の処理。</summary>
    Public MustInherit Class RowColCollection(Of T As RowCol)

        Friend mGrid As C1FlexGrid
        Friend mList As New List(Of T)
        Private mFixed As Integer
        Private mFrozen As Integer
        Private mDefaultSize As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal defaultSize As Integer)
            mGrid = grid
            mDefaultSize = defaultSize
        End Sub

        Protected MustOverride Function NewItem() As T

        Friend Sub Renumber(Optional ByVal fromIndex As Integer = 0)
            For i As Integer = fromIndex To mList.Count - 1
                mList(i).mIndex = i
            Next
            mGrid.LayoutChanged()
        End Sub

        Public Property Count() As Integer
            Get
                Return mList.Count
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then value = 0
                If value = mList.Count Then Return
                mGrid.FinishEditing(True)
                Dim first As Integer = Math.Min(mList.Count, value)
                While mList.Count < value
                    mList.Add(NewItem())
                End While
                If mList.Count > value Then mList.RemoveRange(value, mList.Count - value)
                Renumber(first)
                mGrid.CountChanged()
            End Set
        End Property

        ''' <summary>先頭の固定 (見出し) の数。</summary>
        Public Property Fixed() As Integer
            Get
                Return mFixed
            End Get
            Set(ByVal value As Integer)
                mFixed = Math.Max(0, value)
                If Count < mFixed Then Count = mFixed
                mGrid.LayoutChanged()
            End Set
        End Property

        ''' <summary>固定の後ろで、スクロールしない数。</summary>
        Public Property Frozen() As Integer
            Get
                Return mFrozen
            End Get
            Set(ByVal value As Integer)
                mFrozen = Math.Max(0, value)
                mGrid.LayoutChanged()
            End Set
        End Property

        Public Property DefaultSize() As Integer
            Get
                Return mDefaultSize
            End Get
            Set(ByVal value As Integer)
                mDefaultSize = value
                mGrid.LayoutChanged()
            End Set
        End Property

        Public Property MinSize As Integer

        Default Public ReadOnly Property Item(ByVal index As Integer) As T
            Get
                Return mList(index)
            End Get
        End Property


        ''' <summary>
        ''' C1FlexGrid's Insert on Rows and Cols is public, but here it is Friend, so code outside
        ''' this assembly cannot insert a row or column through it.
        ''' </summary>
        Friend Function Insert(ByVal index As Integer) As T
            mGrid.FinishEditing(True)
            Dim it As T = NewItem()
            mList.Insert(index, it)
            Renumber(index)
            mGrid.CountChanged()
            Return it
        End Function

        Public Sub Remove(ByVal index As Integer)
            mGrid.FinishEditing(True)
            mList.RemoveAt(index)
            Renumber(index)
            mGrid.CountChanged()
        End Sub


        Friend Sub MoveItem(ByVal it As T, ByVal index As Integer)
            mList.Remove(it)
            mList.Insert(Math.Min(index, mList.Count), it)
            Renumber()
        End Sub
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid, 18)
        End Sub

        Protected Overrides Function NewItem() As Row
            Return New Row(mGrid)
        End Function
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)

        Friend Sub New(ByVal grid As C1FlexGrid)
            MyBase.New(grid, 80)
        End Sub

        Protected Overrides Function NewItem() As Column
            Return New Column(mGrid)
        End Function

        ''' <summary>名前で探す (大文字小文字を区別しない)。無ければ Nothing。</summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then Return Nothing
                Return mList(i)
            End Get
        End Property

        Friend Function IndexOf(ByVal name As String) As Integer
            For i As Integer = 0 To mList.Count - 1
                If String.Compare(mList(i).Name, name, True) = 0 Then Return i
            Next
            Return -1
        End Function
    End Class

End Namespace
