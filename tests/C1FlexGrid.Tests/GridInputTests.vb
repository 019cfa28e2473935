Option Strict Off
Imports System.Reflection
Imports C1.Win.C1FlexGrid

' 001 prjValMaster の frmMain を起動し、グリッドを利用者と同じキー操作で動かして、画面のハンドラー
' (ValidateEdit, BeforeRowColChange, AfterRowColChange) に届いた結果を見る
Public Class GridInputTests
    Implements IDisposable

    Private ReadOnly AppDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
    Private ReadOnly mMessages As New List(Of String)
    Private WithEvents mTimer As New Timer With {.Interval = 100}
    Private mMain As Form

    ' テスト用データ (大分類 2 つ、2 つ目に中分類 1 つ、代価 1 行) を作って frmMain を起動する
    Private Function Start(Optional ByVal bStaff As Boolean = False) As Form
        If bStaff Then IO.File.WriteAllText(AppDir & "LpStaff", "")
        If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
        Dim db As New classHandleDatabase With {.ConnectionPath = AppDir & "File/Data/LpVal.mdb"}
        db.Execute("INSERT INTO Val160_Ind VALUES (20001, '1602200000000000', '1602300000000000', '大2', '　', '　')")
        db.Execute("INSERT INTO Val160_Ind VALUES (20101, '1602201000000000', '1602202000000000', '大2', '中B', '　')")
        db.Execute("INSERT INTO Val160 (Code,vName,vStand,vUnit,JPer,Outline,Special,vQuite,Zappi) VALUES ('1602000000100010','打設','人力','m3',80,'','',1,'')")
        db.ConnectionClose() : db.ConnectionDispose()
        Dim app As Assembly = Assembly.Load("prjValMaster")
        Dim forms As Object = app.GetType("prjValMaster.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        mMain = forms.GetType().GetProperty("frmMain", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(forms)
        mTimer.Start()
        mMain.Show()
        Pump()
        Return mMain
    End Function

    Private Function Grid(ByVal sName As String) As C1FlexGrid
        Return mMain.GetType().GetProperty(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mMain)
    End Function

    ' コントロールの保護されたキーの処理を呼ぶ (利用者のキー入力と同じ道)
    Private Shared Sub Key(ByVal ctl As Control, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(k)})
        Pump()
    End Sub

    Private Shared Sub Press(ByVal ctl As Control, ByVal ch As Char)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyPressEventArgs(ch)})
        Pump()
    End Sub

    Private Shared Sub Pump()
        Dim t As Date = Now.AddMilliseconds(300)
        Do While Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Function Member(ByVal sName As String) As Object
        Return mMain.GetType().GetProperty(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(mMain)
    End Function

    ' メッセージボックスを本文を控えて閉じる。右クリックのメニューが開いたら mOnMenu を一度呼ぶ
    Private mOnMenu As Action
    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        Dim cms As ContextMenuStrip = If(mMain Is Nothing, Nothing, Grid("gridValList").ContextMenuStrip)
        If mOnMenu IsNot Nothing AndAlso cms IsNot Nothing AndAlso Not cms.IsDisposed AndAlso cms.Visible Then
            Dim a As Action = mOnMenu : mOnMenu = Nothing : a()
        End If
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                mMessages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mMain IsNot Nothing Then mMain.Close()
        IO.File.Delete(AppDir & "LpStaff")
        Pump()
        mTimer.Stop()
    End Sub

    <Fact> Public Sub TypedPriceOverLimit_ValidateEditRefuses_CellKeepsOldValue()
        Start()
        Dim g As C1FlexGrid = Grid("gridValList")
        g.Focus()
        g.Select(2, 6)
        Press(g, "1"c)                                  ' 打鍵で編集が始まる
        Assert.NotNull(g.Editor)
        g.Editor.Text = "abc"
        Key(g.Editor, Keys.Enter)
        Assert.Contains("数値を入力して下さい", mMessages)
        Assert.NotNull(g.Editor)                        ' 直せるようにエディターは開いたまま
        Key(g.Editor, Keys.Escape)
        Assert.Null(g.Editor)
        Assert.Equal("", ThatsNull(g(2, 6)))
    End Sub

    <Fact> Public Sub DownKeyOnBigIndex_LoadsMiddleIndexOfNewRow()
        Start()
        Dim g As C1FlexGrid = Grid("gridBigValIndex")
        Assert.Equal(1, g.Row)
        g.Focus()
        Key(g, Keys.Down)
        Assert.Equal(2, g.Row)
        Assert.Equal("中B", Grid("gridMdlValIndex")(2, 1))
    End Sub

    <Fact> Public Sub LeftKeyIntoLockedColumn_BeforeRowColChangeCancels()
        Start()
        Dim g As C1FlexGrid = Grid("gridValList")
        g.Focus()
        g.Select(2, 5)
        Key(g, Keys.Left)                               ' 列 4 以下は通常モードでは入れない
        Assert.Equal(5, g.Col)
    End Sub

    ' スタッフモードで単価の欄を右クリックすると、編集メニューの項目を移したメニューが開き (項目が見えて押せる)、
    ' Esc で閉じると MouseUp の処理が戻って項目が編集メニューへ同じ順に返る
    <Fact> Public Sub RightClickPriceCell_MenuShowsEditItems_EscGivesThemBack()
        Start(True)
        Dim g As C1FlexGrid = Grid("gridValList")
        Dim find As ToolStripItem = Member("mnuEditFind")
        Dim shown As Boolean = False, closed As Boolean = False
        mOnMenu = Sub()
                      Dim cms As ContextMenuStrip = g.ContextMenuStrip
                      shown = find.Visible AndAlso find.Owner Is cms
                      GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {Message.Create(g.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)})
                      closed = Not cms.Visible
                      cms.Close()                                 ' Esc が効かなくてもテストが止まらないように
                  End Sub
        Dim rc As Rectangle = GetType(C1FlexGrid).GetMethod("CellRect", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {2, 3})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Right, 1, rc.X + 3, rc.Y + 3, 0)})
        Assert.True(shown)
        Assert.True(closed)
        Assert.Equal(3, g.Col)
        Assert.Same(find, CType(Member("mnuEdit"), ToolStripMenuItem).DropDownItems(2))
    End Sub
End Class
