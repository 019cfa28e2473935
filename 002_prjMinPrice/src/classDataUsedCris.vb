Option Strict Off
Option Explicit On

''' <summary>
''' 見積で使っている単価 (コードごとに UsedPrice1～4 = 見積1～4 の単価)。frmHead の明細行から作る。
''' </summary>
Friend Class classDataUsedCris

	''' <summary>
	''' Codes are compared with the dictionary's default, case-sensitive comparer.
	''' </summary>
	Private mData As New Dictionary(Of String, classDataUsedCyvirel)

	Public Sub Clear()
		mData.Clear()
	End Sub

	Public Function Add(ByVal sCode As String) As classDataUsedCyvirel
		' Calling Add again for a code returns the existing object, so data set earlier is kept.
		If Not mData.ContainsKey(sCode) Then mData(sCode) = New classDataUsedCyvirel
		Return mData(sCode)
	End Function

	''' <summary>コードの単価 (無ければ Nothing)</summary>
	Public Function IsExist(ByVal sCode As String) As classDataUsedCyvirel
		If mData.ContainsKey(sCode) Then Return mData(sCode)
		Return Nothing
	End Function

End Class

''' <summary>使っている単価 1件 (項目名 → 値)</summary>
Friend Class classDataUsedCyvirel

	''' <summary>
	''' Names ignore case, so "usedprice1" and "UsedPrice1" refer to the same value.
	''' </summary>
	Private mItem As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

	Public Sub SetData(ByVal sName As String, ByVal vValue As Object)
		' Setting a name that already exists replaces its value.
		mItem(sName) = vValue
	End Sub

	Public Function GetData(ByVal sName As String) As Object
		If mItem.ContainsKey(sName) Then Return mItem(sName)
		Return Nothing
	End Function

End Class
