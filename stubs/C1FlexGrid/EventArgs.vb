' ComponentOne C1FlexGrid のイベント引数とデリゲートの代わり (stand-in)。
Namespace C1.Win.C1FlexGrid

    Public Class RowColEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs

        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Public ReadOnly Property OldRange As CellRange
        Public ReadOnly Property NewRange As CellRange

        Public Sub New(ByVal oldRange As CellRange, ByVal newRange As CellRange)
            Me.OldRange = oldRange
            Me.NewRange = newRange
        End Sub
    End Class

    Public Class SortColEventArgs
        Inherits System.ComponentModel.CancelEventArgs
        Public ReadOnly Property Col As Integer
        ''' <summary>並べる向き。None にすると並べ替えない。</summary>
        Public Property Order As SortFlags

        Public Sub New(ByVal col As Integer, ByVal order As SortFlags)
            Me.Col = col
            Me.Order = order
        End Sub
    End Class

    Public Delegate Sub RowColEventHandler(ByVal sender As Object, ByVal e As RowColEventArgs)
    Public Delegate Sub ValidateEditEventHandler(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)

End Namespace
