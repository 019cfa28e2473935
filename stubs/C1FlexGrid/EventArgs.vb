' ComponentOne C1FlexGrid のイベント引数とデリゲートの代わり (stand-in)。
Namespace C1.Win.C1FlexGrid

    Public Class RowColEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Private mRow As Integer
        Private mCol As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            mRow = row
            mCol = col
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return mRow
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return mCol
            End Get
        End Property
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Private mCheck As CheckEnum

        Public Sub New(ByVal row As Integer, ByVal col As Integer, ByVal checkbox As CheckEnum)
            MyBase.New(row, col)
            mCheck = checkbox
        End Sub

        Public ReadOnly Property Checkbox() As CheckEnum
            Get
                Return mCheck
            End Get
        End Property
    End Class

    Public Class RangeEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Private mOld As CellRange
        Private mNew As CellRange

        Public Sub New(ByVal oldRange As CellRange, ByVal newRange As CellRange)
            mOld = oldRange
            mNew = newRange
        End Sub

        Public ReadOnly Property OldRange() As CellRange
            Get
                Return mOld
            End Get
        End Property

        Public ReadOnly Property NewRange() As CellRange
            Get
                Return mNew
            End Get
        End Property
    End Class

    Public Class SortColEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Private mCol As Integer
        Private mOrder As SortFlags

        Public Sub New(ByVal col As Integer, ByVal order As SortFlags)
            mCol = col
            mOrder = order
        End Sub

        Public ReadOnly Property Col() As Integer
            Get
                Return mCol
            End Get
        End Property

        ''' <summary>並べる向き。None にすると並べ替えない。</summary>
        Public Property Order() As SortFlags
            Get
                Return mOrder
            End Get
            Set(ByVal value As SortFlags)
                mOrder = value
            End Set
        End Property

    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub ValidateEditEventHandler(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)
    Public Delegate Sub SortColEventHandler(ByVal sender As Object, ByVal e As SortColEventArgs)

End Namespace
