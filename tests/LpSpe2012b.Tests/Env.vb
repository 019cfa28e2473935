Option Strict Off

''' <summary>
''' テストの補助: データ (Template を File\ にコピーし、例の sample.sql を入れる)、clsSpecialB を例と同じに作る、
''' モーダルの画面とメッセージボックスをモーダルのループの中で動くタイマーから操作する。
''' </summary>
Friend Module Env
    Friend ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
    Friend ReadOnly ValMdb As String = AppDir & "File/Data/LpVal.mdb"
    Friend ReadOnly WorkMdb As String = AppDir & "File/Data/LpSpeWork.mdb"
    Friend Messages As New List(Of String)
    Friend Spe As clsSpecialB
    Private ReadOnly mActions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private WithEvents mTimer As Timer

    Friend Function Start(Optional ByVal bStaff As Boolean = False) As clsSpecialB
        Messages.Clear() : mActions.Clear()
        If Spe IsNot Nothing Then Spe.CloseDatabase()
        If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
        Dim p As New Process With {.StartInfo = New ProcessStartInfo("sqlite3", "File/Data/LpVal.mdb") With {
            .WorkingDirectory = AppDir, .UseShellExecute = False, .RedirectStandardInput = True}}
        p.Start()
        p.StandardInput.Write(IO.File.ReadAllText(AppDir & "sample.sql"))
        p.StandardInput.Close()
        p.WaitForExit()
        Spe = New clsSpecialB
        Spe.OpenDatabase(AppDir & "File/Data/LpVal.mdb", AppDir & "File/Data/LpCyvirel.mdb", AppDir & "File/LpSet.mdb", WorkMdb)
        Dim dt As New DataTable
        For Each s As String In Split("Code cName cStand cUnit UsedPrice1 UsedPrice2 UsedPrice3 UsedPrice4 EntPrice1 EntPrice2 CyvirelKind FactChk ProvideChk ZandoChk")
            dt.Columns.Add(s, If(s.StartsWith("c") Or s = "Code", GetType(String), If(s.EndsWith("Chk"), GetType(Boolean), GetType(Decimal))))
        Next
        Spe.UsedCyvirel = dt
        Spe.Sep = vbTab
        Spe.StaffMode = bStaff
        If mTimer Is Nothing Then mTimer = New Timer With {.Interval = 100}
        mTimer.Start()
        Return Spe
    End Function

    Friend Function Scalar(ByVal sPath As String, ByVal sSql As String) As String
        Dim db As New classHandleDatabase With {.ConnectionPath = sPath}
        Scalar = db.ExecuteScalarStr(sSql)
        db.ConnectionDispose()
    End Function

    ' 画面 T が見えたら action を一度だけ動かす
    Friend Sub OnShown(Of T As Form)(ByVal action As Action(Of T))
        mActions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f)
                                                                                 Try
                                                                                     action(DirectCast(f, T))
                                                                                 Catch ex As Exception
                                                                                     Messages.Add(ex.ToString())
                                                                                     f.Close()
                                                                                 End Try
                                                                             End Sub))
    End Sub

    ' 画面の中の名前 (Name) の部品
    Friend Function Ctl(Of T As Control)(ByVal parent As Control, ByVal sName As String) As T
        Return DirectCast(parent.Controls.Find(sName, True)(0), T)
    End Function

    ' グリッドのセルに入力して確定する (BeforeEdit, ValidateEdit, AfterEdit が起きる)
    Friend Sub Type(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r As Integer, ByVal c As Integer, ByVal sText As String)
        grid.Select(r, c)
        grid.StartEditing()
        grid.Editor.Text = sText
        grid.FinishEditing()
    End Sub

    Friend Sub Pump(Optional ByVal nMs As Integer = 300)
        Dim t As Date = DateTime.Now.AddMilliseconds(nMs)
        Do While DateTime.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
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
