Option Strict Off
Imports System.Reflection

''' <summary>
''' テストの補助: テスト用データ (出力フォルダの File\ を Template\ と LpExpData.sql から毎回作り直す)、
''' プログラムの開始 (StartUp と frmHead)、モーダルの画面とメッセージボックスの操作 (タイマーから)。
''' </summary>
Partial Friend Module Env
	'データを作り直して開始し、経費の種類を選ぶ
	Friend Function Start(Optional ByVal eExp As geExpDisp = geExpDisp.eKokudo) As frmHead
		' ToArray takes a copy first, because closing a form changes OpenForms while it is being
		' enumerated.
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			f.Close()
		Next
		' The three global connections are closed and disposed before the File folder is deleted
		' and copied again.
		For Each db As classHandleDatabase In {gclsDbExp, gclsDbWork, gclsDbCyvirel}
			If db IsNot Nothing Then db.ConnectionClose() : db.ConnectionDispose()
		Next
		' This clears the queues left by the previous test.
		Messages.Clear() : mActions.Clear()
		If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
		My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
		' Only lines of the script that start with INSERT are run, against the freshly copied
		' LpExp.mdb.
		Exec(AppDir & "File/LpExp.mdb", IO.File.ReadAllLines(AppDir & "LpExpData.sql").Where(Function(s) s.StartsWith("INSERT")).ToArray())
		gclsDataExp = New classDataExp
		Assert.True(StartUp(AppDir))
		Dim fh As frmHead = Global.prjMinPrice.My.MyProject.Forms.frmHead
		fh.Show()
		' The combo is zero-based while the enum starts at 1, so for example value 1 selects index
		' 0.
		fh.cboExp.SelectedIndex = CInt(eExp) - 1
		Pump()
		Return fh
	End Function

	'経費データ (Kind -1 は全見積共通) の Result。無ければ Nothing
	Friend Function Stored(ByVal nBig As Integer, ByVal nMdl As Integer, ByVal nSml As Integer, ByVal nKind As Integer) As Object
		' The last argument of FindFirst is 0. When a record is found, its Result is returned.
		If gclsDataExp.FindFirst(nBig, nMdl, nSml, nKind, 0) Then Return gclsDataExp.Result
		Return Nothing
	End Function

	'画面の Private なイベント処理を呼ぶ (利用者のクリックの代わり)
	Friend Sub Click(ByVal f As Form, ByVal sHandler As String, ByVal grid As Object, ByVal nRow As Integer)
		' With Option Strict Off, grid is late-bound. Setting Row first makes the handler see that
		' row as the current one.
		grid.Row = nRow
		' The grid is passed as sender, as a real click would do. A wrong handler name makes
		' GetMethod return Nothing, and the Invoke fails.
		f.GetType().GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {grid, EventArgs.Empty})
	End Sub

	'画面の Private なコントロール (WithEvents はプロパティ)
	Friend Function Ctl(ByVal f As Form, ByVal sName As String) As Object
		' WithEvents controls are properties, so GetProperty searches both public and non-public
		' instance members.
		Return f.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f)
	End Function

End Module
