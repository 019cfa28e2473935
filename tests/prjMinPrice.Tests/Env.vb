Option Strict Off
Imports System.Reflection

''' <summary>
''' テストの補助: テスト用データ (出力フォルダの File\ を Template\ と LpExpData.sql から毎回作り直す)、
''' プログラムの開始 (StartUp と frmHead)、モーダルの画面とメッセージボックスの操作 (タイマーから)。
''' </summary>
Friend Module Env
	Friend ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & "/"
	Friend Messages As New List(Of String)
	Private ReadOnly mActions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
	Private WithEvents mTimer As Timer

	'データを作り直して開始し、経費の種類を選ぶ
	Friend Function Start(Optional ByVal eExp As geExpDisp = geExpDisp.eKokudo) As frmHead
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			f.Close()
		Next
		For Each db As classHandleDatabase In {gclsDbExp, gclsDbWork, gclsDbCyvirel}
			If db IsNot Nothing Then db.ConnectionClose() : db.ConnectionDispose()
		Next
		Messages.Clear() : mActions.Clear()
		If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
		My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
		Exec(AppDir & "File/LpExp.mdb", IO.File.ReadAllLines(AppDir & "LpExpData.sql").Where(Function(s) s.StartsWith("INSERT")).ToArray())
		gclsDataExp = New classDataExp
		Assert.True(StartUp(AppDir))
		Dim fh As frmHead = Global.prjMinPrice.My.MyProject.Forms.frmHead
		fh.Show()
		fh.cboExp.SelectedIndex = CInt(eExp) - 1
		Pump()
		Return fh
	End Function

	Friend Sub Exec(ByVal sPath As String, ByVal ParamArray sSql() As String)
		Dim db As New classHandleDatabase With {.ConnectionPath = sPath}
		For Each s As String In sSql
			db.Execute(s)
		Next
		db.ConnectionClose() : db.ConnectionDispose()
	End Sub

	Friend Function Scalar(ByVal sPath As String, ByVal sSql As String) As String
		Dim db As New classHandleDatabase With {.ConnectionPath = sPath}
		Scalar = db.ExecuteScalarStr(sSql)
		db.ConnectionClose() : db.ConnectionDispose()
	End Function

	'経費データ (Kind -1 は全見積共通) の Result。無ければ Nothing
	Friend Function Stored(ByVal nBig As Integer, ByVal nMdl As Integer, ByVal nSml As Integer, ByVal nKind As Integer) As Object
		If gclsDataExp.FindFirst(nBig, nMdl, nSml, nKind, 0) Then Return gclsDataExp.Result
		Return Nothing
	End Function

	Friend Sub Pump(Optional ByVal nMs As Integer = 200)
		Dim t As Date = Now.AddMilliseconds(nMs)
		Do While Now < t
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
	End Sub

	'画面 T が開いたら action を一度だけ動かす
	Friend Sub OnShown(Of T As Form)(ByVal action As Action(Of T))
		'失敗したら画面を閉じて、テストが止まらないようにする
		mActions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f)
																		 Try
																			 action(DirectCast(f, T))
																		 Catch ex As Exception
																			 Messages.Add("ERROR " & ex.ToString())
																			 f.Close()
																		 End Try
																	 End Sub))
		If mTimer Is Nothing Then mTimer = New Timer With {.Interval = 100}
		mTimer.Start()
	End Sub

	'画面の Private なイベント処理を呼ぶ (利用者のクリックの代わり)
	Friend Sub Click(ByVal f As Form, ByVal sHandler As String, ByVal grid As Object, ByVal nRow As Integer)
		grid.Row = nRow
		f.GetType().GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {grid, EventArgs.Empty})
	End Sub

	'画面の Private なコントロール (WithEvents はプロパティ)
	Friend Function Ctl(ByVal f As Form, ByVal sName As String) As Object
		Return f.GetType().GetProperty(sName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f)
	End Function

	Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
		For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
			If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
				Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
				f.DialogResult = DialogResult.OK
				Exit Sub
			End If
			For i As Integer = 0 To mActions.Count - 1
				If mActions(i).Key Is f.GetType() AndAlso f.Visible Then
					Dim a As Action(Of Form) = mActions(i).Value
					mActions.RemoveAt(i)
					f.BeginInvoke(a, f)
					Exit Sub
				End If
			Next
		Next
	End Sub
End Module
