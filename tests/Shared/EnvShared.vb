Option Strict Off
Imports System.Reflection

''' <summary>
''' テストの補助 (各テストのプロジェクトに共通): データベースの読み書き、メッセージの処理、
''' モーダルの画面とメッセージボックスの操作 (モーダルのループの中で動くタイマーから)。
''' </summary>
Partial Friend Module Env
    ' テストの出力フォルダ (プロパティにして、各プロジェクトの Env のフィールドの初期化の順によらず使えるようにする)
    Friend ReadOnly Property AppDir As String
        Get
            ' Trailing slashes or backslashes are cut and one / added, so AppDir & "File" gets a
            ' single separator whatever form BaseDirectory has.
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & "/"
        End Get
    End Property
    Friend Messages As New List(Of String)              ' 出たメッセージボックスの本文
    Friend Answers As New Queue(Of MsgBoxResult)        ' メッセージボックスへの答え (無ければ最初のボタン)
    ''' <summary>
    ''' Pending form actions keyed by the exact form type; each is removed when it runs, so it fires
    ''' once.
    ''' </summary>
    Private ReadOnly mActions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    ''' <summary>
    ''' Ticks come through the message loop, so they also arrive while a modal dialog's own loop
    ''' runs.
    ''' </summary>
    Private WithEvents mTimer As Timer

    ''' <summary>
    ''' Runs each statement in order on one new connection, then closes and disposes it.
    ''' </summary>
    Friend Sub Exec(ByVal sPath As String, ByVal ParamArray sSql() As String)
        Dim db As New classHandleDatabase With {.ConnectionPath = sPath}
        For Each s As String In sSql
            db.Execute(s)
        Next
        db.ConnectionClose() : db.ConnectionDispose()
    End Sub

    ' 別の接続で読む (保存済みの値)
    Friend Function Scalar(ByVal sPath As String, ByVal sSql As String) As String
        Dim db As New classHandleDatabase With {.ConnectionPath = sPath}
        Scalar = db.ExecuteScalarStr(sSql)
        db.ConnectionClose() : db.ConnectionDispose()
    End Function

    ''' <summary>
    ''' Processes messages for nMs milliseconds, 300 by default, long enough for several 100 ms
    ''' ticks; the 10 ms sleep keeps the loop from spinning.
    ''' </summary>
    Friend Sub Pump(Optional ByVal nMs As Integer = 300)
        Dim t As Date = DateTime.Now.AddMilliseconds(nMs)
        Do While DateTime.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' 画面 T が開いたら action を一度だけ動かす (action の中でモーダルが開いてもタイマーは止まらない)
    Friend Sub OnShown(Of T As Form)(ByVal action As Action(Of T))
        ' 失敗したら画面を閉じて、テストが止まらないようにする
        mActions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f)
                                                                                 Try
                                                                                     action(DirectCast(f, T))
                                                                                 Catch ex As Exception
                                                                                     Messages.Add("ERROR " & ex.ToString())
                                                                                     f.Close()
                                                                                 End Try
                                                                             End Sub))
        StartTimer()
    End Sub

    Friend Sub StartTimer()
        ' Created once with a 100 ms interval; later calls just start it again.
        If mTimer Is Nothing Then mTimer = New Timer With {.Interval = 100}
        mTimer.Start()
    End Sub

    ' 画面の中の名前 (Name) の部品
    Friend Function Ctl(Of T As Control)(ByVal parent As Control, ByVal sName As String) As T
        ' Searches child controls at every depth and returns the first with that name; no match
        ' makes index 0 throw.
        Return DirectCast(parent.Controls.Find(sName, True)(0), T)
    End Function

    ' 編集を入力して確定する (StartEdit, ValidateEdit, AfterEdit が起きる)
    Friend Sub Type(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal sText As String)
        ' Finishing an edit may show a message box, so the timer must be running to answer it;
        ' Pump then lets the edit events run.
        StartTimer()
        grid.Select(r, c)
        grid.StartEditing()
        ' Editor is Nothing when editing did not start, and then nothing is typed.
        If grid.Editor IsNot Nothing Then
            grid.Editor.Text = sText
            grid.FinishEditing()
        End If
        Pump()
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        ' Works on a copy of OpenForms, since answering a message box during the loop can change
        ' the collection.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            ' Message boxes are recognised by the form's type name and their text is read from a
            ' private field before the answer is set.
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                ' The queued MsgBoxResult is cast to DialogResult, which uses the same numbers
                ' (Yes 6, No 7); with no queued answer OK is used, and setting DialogResult closes
                ' the box.
                f.DialogResult = If(Answers.Count > 0, CType(Answers.Dequeue(), DialogResult), DialogResult.OK)
                ' One form is handled per tick; any others wait for the next tick 100 ms later.
                Exit Sub
            End If
            For i As Integer = 0 To mActions.Count - 1
                ' Matches the exact form type, not subclasses, and waits until the form is
                ' visible.
                If mActions(i).Key Is f.GetType() AndAlso f.Visible Then
                    Dim a As Action(Of Form) = mActions(i).Value
                    mActions.RemoveAt(i)
                    ' The action is removed before it runs and posted with BeginInvoke, so this
                    ' tick returns at once and later ticks still run if the action opens a modal
                    ' dialog.
                    f.BeginInvoke(a, f)
                    Exit Sub
                End If
            Next
        Next
    End Sub
End Module
