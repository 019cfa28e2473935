Option Strict Off
Option Explicit On

''' <summary>
''' 見積の公共データ (ID 100: 見積1 の直接工事費, 300: 見積3, 400: 見積4。LclStr1 が金額)。
''' frmHead が直接工事費から作り、公共建築の経費条件が読む。
''' </summary>
Friend Class classDataPublic

	''' <summary>
	''' The two lists run in parallel: the same index gives one entry's ID and its LclStr1.
	''' </summary>
	Private mID As New List(Of Integer)
	Private mLclStr1 As New List(Of String)
	''' <summary>
	''' The value -1 means no search has been made yet. ID and LclStr1 need a successful FindFirst
	''' or FindNext first.
	''' </summary>
	Private mPos As Integer = -1
	Private mbNoMatch As Boolean = True

	Public Sub Clear()
		mID.Clear()
		mLclStr1.Clear()
		mPos = -1
		mbNoMatch = True
	End Sub

	''' <summary>
	''' Adding an entry does not move the current position.
	''' </summary>
	Public Sub Add(ByVal lID As Integer, ByVal sLclStr1 As String)
		mID.Add(lID)
		mLclStr1.Add(sLclStr1)
	End Sub

	Public ReadOnly Property NoMatch() As Boolean
		Get
			Return mbNoMatch
		End Get
	End Property

	Public ReadOnly Property ID() As Integer
		Get
			Return mID(mPos)
		End Get
	End Property

	Public ReadOnly Property LclStr1() As String
		Get
			Return mLclStr1(mPos)
		End Get
	End Property

	''' <summary>ID が lFrom～lTo の最初のデータ (lStart は探し始める位置)</summary>
	Public Function FindFirst(ByVal lFrom As Integer, ByVal lTo As Integer, Optional ByVal lStart As Integer = 0) As Boolean
		' Starting one before lStart makes FindNext examine lStart itself.
		mPos = lStart - 1
		Return FindNext(lFrom, lTo)
	End Function

	Public Function FindNext(ByVal lFrom As Integer, ByVal lTo As Integer) As Boolean
		For i As Integer = mPos + 1 To mID.Count - 1
			' Both bounds are included. For example, FindFirst(100, 400) finds IDs 100, 300 and
			' 400.
			If mID(i) >= lFrom And mID(i) <= lTo Then
				mPos = i
				mbNoMatch = False
				Return True
			End If
		Next
		' After a miss the position is past the end, so ID and LclStr1 throw until a search
		' succeeds.
		mPos = mID.Count
		mbNoMatch = True
		Return False
	End Function

End Class
