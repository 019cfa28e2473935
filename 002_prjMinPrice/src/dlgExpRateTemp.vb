Option Strict Off
Option Explicit On

''' <summary>
''' 経費率の一覧 (合算の表示)。経費の計算 (SumFlg が 0 以外) が frmHead と同じ行に金額 (Total0～3) と率 (Ritu0～3) を書く。
''' </summary>
Friend Class dlgExpRateTemp
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Columns are named by Init and GridWord finds them by name, so Init must run before any
	''' write; ExpCalc calls Init first whenever SumFlg is not 0.
	''' </summary>
	Public WithEvents grid一覧 As C1.Win.C1FlexGrid.C1FlexGrid

	Public Sub New()
		MyBase.New()
		grid一覧 = New C1.Win.C1FlexGrid.C1FlexGrid With {.Dock = DockStyle.Fill}
		grid一覧.AllowEditing = False
		Me.Controls.Add(grid一覧)
		Me.Text = "経費率一覧"
		Me.ClientSize = New Size(900, 560)
	End Sub

	'frmHead の行の名称で一覧を作り直す
	Public Sub Init()
		With grid一覧
			' The row count follows _GridHead_0, so row i here matches row i of the main name grid
			' and both can be addressed with the same row number.
			.Rows.Count = frmHead._GridHead_0.Rows.Count
			.Cols.Count = 9
			.Cols(0).Name = "Name"
			.Cols(0).Width = 160
			For j As Integer = 0 To 3
				.Cols(1 + j * 2).Name = "Total" & j
				.Cols(2 + j * 2).Name = "Ritu" & j
				' Only the rate headers are set here; the Total headers are written later by
				' Write_用語設定 through GridWord.
				.Item(0, 2 + j * 2) = "率" & (j + 1)
			Next
			For i As Integer = 0 To .Rows.Count - 1
				.Item(i, 0) = frmHead._GridHead_0.Item(i, 0)
				For c As Integer = 1 To .Cols.Count - 1
					' Row 0 keeps its headers, and every other value cell is blanked so a new
					' calculation never shows numbers from the last one.
					If i > 0 Then .Item(i, c) = ""
				Next
			Next
		End With
	End Sub

	''' <summary>行 nRow の列 sColName に書く</summary>
	Public WriteOnly Property GridWord(ByVal nRow As Integer, ByVal sColName As String) As Object
		Set(ByVal Value As Object)
			grid一覧.Item(nRow, grid一覧.Cols(sColName).Index) = Value
		End Set
	End Property

End Class
