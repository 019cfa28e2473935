Option Strict Off
Option Explicit On

''' <summary>
''' 経費データ (経費条件・経費の計算結果) をメモリーに保つ。
''' キーは Big (経費の種類、-1 は補正金額), Mdl (項目), Sml (-1 は選択・見出し), Kind (-1 は全見積共通、0～3 は見積)。
''' 検索の引数 -999999 は「どれでも」。
''' </summary>
Friend Class classDataExp

	''' <summary>
	''' A search argument equal to this value matches any value in that key position.
	''' </summary>
	Public Const AnyKey As Integer = -999999

	Private Class TypeRecord
		Public Big As Integer
		Public Mdl As Integer
		Public Sml As Integer
		Public Kind As Integer
		Public Result As Decimal
		Public Total As Decimal
		Public Move As Integer
		Public LclStr1 As String = ""
		Public LclStr2 As String = ""
		Public LclStr3 As String = ""
	End Class

	''' <summary>
	''' Records stay in the order they were added until Sort is called.
	''' </summary>
	Private mRec As New List(Of TypeRecord)
	''' <summary>
	''' A value equal to Count means there is no current record. Reading any field property through
	''' Cur then throws, because the list index is out of range.
	''' </summary>
	Private mPos As Integer = 0
	Private mbNoMatch As Boolean = True
	'最後の検索条件 (削除の後、次の該当レコードへ移るため)
	Private mKey() As Integer = {AnyKey, AnyKey, AnyKey, AnyKey}

	Public ReadOnly Property NoMatch() As Boolean
		Get
			Return mbNoMatch
		End Get
	End Property

	Public ReadOnly Property EOF() As Boolean
		Get
			Return mPos >= mRec.Count
		End Get
	End Property

	Public ReadOnly Property Count() As Integer
		Get
			Return mRec.Count
		End Get
	End Property

	''' <summary>
	''' Every field property goes through Cur, so each one needs a current record: check NoMatch or
	''' EOF first.
	''' </summary>
	Private ReadOnly Property Cur() As TypeRecord
		Get
			Return mRec(mPos)
		End Get
	End Property

	Public ReadOnly Property Big() As Integer
		Get
			Return Cur.Big
		End Get
	End Property
	Public ReadOnly Property Mdl() As Integer
		Get
			Return Cur.Mdl
		End Get
	End Property
	Public ReadOnly Property Sml() As Integer
		Get
			Return Cur.Sml
		End Get
	End Property
	Public ReadOnly Property Kind() As Integer
		Get
			Return Cur.Kind
		End Get
	End Property
	Public Property Result() As Decimal
		Get
			Return Cur.Result
		End Get
		Set(ByVal Value As Decimal)
			Cur.Result = Value
		End Set
	End Property
	Public Property Total() As Decimal
		Get
			Return Cur.Total
		End Get
		Set(ByVal Value As Decimal)
			Cur.Total = Value
		End Set
	End Property
	Public Property Move() As Integer
		Get
			Return Cur.Move
		End Get
		Set(ByVal Value As Integer)
			Cur.Move = Value
		End Set
	End Property
	Public Property LclStr1() As String
		Get
			Return Cur.LclStr1
		End Get
		Set(ByVal Value As String)
			Cur.LclStr1 = Value
		End Set
	End Property
	Public Property LclStr2() As String
		Get
			Return Cur.LclStr2
		End Get
		Set(ByVal Value As String)
			Cur.LclStr2 = Value
		End Set
	End Property
	Public WriteOnly Property LclStr3() As String
		Set(ByVal Value As String)
			Cur.LclStr3 = Value
		End Set
	End Property

	'キーが条件に合うか
	Private Function IsMatch(ByVal r As TypeRecord) As Boolean
		' Each key position is compared only when its search value is not AnyKey. For example,
		' {-1, 35, AnyKey, -1} matches any Sml with Big -1, Mdl 35 and Kind -1.
		Return (mKey(0) = AnyKey OrElse r.Big = mKey(0)) AndAlso (mKey(1) = AnyKey OrElse r.Mdl = mKey(1)) _
			AndAlso (mKey(2) = AnyKey OrElse r.Sml = mKey(2)) AndAlso (mKey(3) = AnyKey OrElse r.Kind = mKey(3))
	End Function

	'lStart の位置から条件に合うレコードを探して、カレントにする
	Private Function Seek(ByVal lStart As Integer) As Boolean
		For i As Integer = lStart To mRec.Count - 1
			If IsMatch(mRec(i)) Then
				mPos = i
				mbNoMatch = False
				Return True
			End If
		Next
		' On a miss, the position moves past the end, so EOF becomes True and a later FindNext
		' finds nothing.
		mPos = mRec.Count
		mbNoMatch = True
		Return False
	End Function

	''' <summary>条件に合う最初のレコードを探す (lStart は探し始める位置)</summary>
	Public Function FindFirst(ByVal lBig As Integer, ByVal lMdl As Integer, ByVal lSml As Integer, ByVal lKind As Integer, Optional ByVal lStart As Integer = 0) As Boolean
		mKey = New Integer() {lBig, lMdl, lSml, lKind}
		' A negative start position is treated as 0.
		Return Seek(Math.Max(lStart, 0))
	End Function

	''' <summary>カレントの次から条件に合うレコードを探す</summary>
	Public Function FindNext(ByVal lBig As Integer, ByVal lMdl As Integer, ByVal lSml As Integer, ByVal lKind As Integer) As Boolean
		mKey = New Integer() {lBig, lMdl, lSml, lKind}
		Return Seek(mPos + 1)
	End Function

	Public Sub MoveFirst()
		' The key is reset to match everything, so MoveNext afterwards steps through every record.
		mKey = New Integer() {AnyKey, AnyKey, AnyKey, AnyKey}
		Seek(0)
	End Sub

	Public Sub MoveNext()
		' MoveNext reuses the last search key, so after FindFirst it visits only matching records.
		Seek(mPos + 1)
	End Sub

	''' <summary>レコードを追加して、カレントにする</summary>
	Public Sub Add(ByVal lBig As Integer, ByVal lMdl As Integer, ByVal lSml As Integer, ByVal lKind As Integer)
		' The new record starts with zero amounts and empty strings. It sits at the end, not in
		' key order, until Sort is called.
		mRec.Add(New TypeRecord With {.Big = lBig, .Mdl = lMdl, .Sml = lSml, .Kind = lKind})
		mPos = mRec.Count - 1
		mbNoMatch = False
	End Sub

	''' <summary>レコードを削除する (-1 はカレント)。その後は最後の検索条件に合う次のレコードがカレントになる</summary>
	Public Sub Delete(ByVal lIndex As Integer)
		If lIndex = -1 Then lIndex = mPos
		' An index out of range is ignored. This includes -1 while positioned past the end.
		If lIndex < 0 Or lIndex >= mRec.Count Then Exit Sub
		mRec.RemoveAt(lIndex)
		' After RemoveAt, the following record slides into lIndex, so the search resumes there
		' with the last key. For example, if records 2 and 3 match, deleting 2 makes the old 3,
		' now at index 2, current.
		Seek(lIndex)
	End Sub

	''' <summary>条件に合うレコードをすべて削除する</summary>
	Public Sub DeleteRange(ByVal lBig As Integer, ByVal lMdl As Integer, ByVal lSml As Integer, ByVal lKind As Integer)
		' This overwrites the last search key, and the position is left past the end, so MoveNext
		' afterwards finds nothing.
		mKey = New Integer() {lBig, lMdl, lSml, lKind}
		mRec.RemoveAll(AddressOf IsMatch)
		mPos = mRec.Count
		mbNoMatch = True
	End Sub

	''' <summary>キー (Big, Mdl, Sml, Kind) の順に並べる (同じキーは追加の順)</summary>
	Public Sub Sort()
		' OrderBy and ThenBy are stable sorts, which is why records with equal keys keep the order
		' they were added in.
		mRec = mRec.OrderBy(Function(r) r.Big).ThenBy(Function(r) r.Mdl).ThenBy(Function(r) r.Sml).ThenBy(Function(r) r.Kind).ToList()
		' The position returns to the first record, but NoMatch is not updated. With no records,
		' EOF is True.
		mPos = 0
	End Sub

End Class
