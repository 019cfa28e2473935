Public Class TmpTests
	<Theory>
	<InlineData(0)> <InlineData(1)> <InlineData(2)> <InlineData(3)>
	Public Sub Paint1(n As Integer)
		Dim f As New Form With {.ClientSize = New Size(1000, 700)}
		Dim g As New C1.Win.C1FlexGrid.C1FlexGrid
		g.SetBounds(310, 586, 620, 90)
		f.Controls.Add(g)
		f.Show()
		Application.DoEvents()
		With g
			.Cols.Count = 5
			.Rows.Count = 4
			If n >= 1 Then .Cols(0).Width = 160
			For j As Integer = 0 To 3
				.Item(0, j + 1) = "見積" & (j + 1)
				If n >= 2 Then .Cols(j + 1).Width = 110
				If n >= 3 Then .Cols(j + 1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
			Next
		End With
		Console.Error.WriteLine("a " & n & Now.ToString("ss.fff"))
		Application.DoEvents()
		Console.Error.WriteLine("b " & Now.ToString("ss.fff"))
		f.Close()
	End Sub
End Class
