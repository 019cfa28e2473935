Option Strict Off
Imports System.Reflection
Imports Microsoft.VisualBasic.Compatibility.VB6

' 004 の画面がコントロール配列 (Handles 配列.イベント と GetIndex) で動かす仕事と規則を、プログラムの起動
' (frmMain) から、テスト自身が作ったデータ (Template\ を File\ へ写したもの) で動かす。
' 004 の型は Friend、配列とボタンは Private のものがあるので、リフレクションで取る。
Public Class ControlArrayFormTests
    Implements IDisposable

    Private Const ALL As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly mAsm As Assembly = Assembly.Load("draneFen")
    Private Shared mbStarted As Boolean
    Private mForm As Form

    ' 起動 (一度だけ): ユーザー単価の大目次 10001 が一つある (中・小目次はプログラムが作るときと同じ "-")
    Private Shared Sub Start()
        If mbStarted Then Exit Sub
        mbStarted = True
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
        If IO.Directory.Exists(sDir & "File") Then IO.Directory.Delete(sDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(sDir & "Template", sDir & "File")
        Dim db As New classHandleDatabase With {.ConnectionPath = sDir & "File/Data/LpCyvirel.mdb"}
        db.Execute("INSERT INTO Cyvirel_Ind ([ID],StrtCode,EndCode,BigIndex,MdlIndex,SmlIndex) VALUES (10001,'9890000000','9890001000','外構','-','-')")
        db.ConnectionClose() : db.ConnectionDispose()
        Dim forms As Object = mAsm.GetType("draneFen.My.MyProject").GetProperty("Forms", ALL).GetValue(Nothing)
        forms.frmMain.Show()
        Pump()
    End Sub

    Private Function Open(ByVal sName As String) As Form
        Start()
        mForm = Activator.CreateInstance(mAsm.GetType("draneFen." & sName), True)
        mForm.Show()
        Pump()
        Return mForm
    End Function

    Private Function Member(ByVal sName As String) As Object
        Return mForm.GetType().GetProperty(sName, ALL).GetValue(mForm)
    End Function

    Private Shared Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mForm IsNot Nothing Then mForm.Close()
        Pump()
    End Sub

    ' 目次の追加: 中目次の下の「追加」(cmdIndexAdd(2)) は選んだ大目次の中に中目次を一つ足す
    <Fact> Public Sub IndexAdd_ButtonUnderMiddleGridAddsAMiddleIndex()
        Start()
        Dim top As Object = mAsm.GetType("draneFen.mdlMain").GetField("frmTop", ALL).GetValue(Nothing)
        With top.vsgGroup0
            For r As Integer = .Rows.Fixed To .Rows.Count - 1
                If .Rows(r).UserData = 32 Then .Row = r ' ユーザー設定
            Next
        End With
        top.vsgGroup1.Row = top.vsgGroup1.Rows.Fixed
        Pump()
        Dim cmd As ButtonArray = top.cmdIndexAdd
        cmd(2).PerformClick()
        Pump()
        Assert.Equal(1, top.vsgGroup1.Rows.Count - top.vsgGroup1.Rows.Fixed)
        Assert.Equal(2, top.vsgGroup2.Rows.Count - top.vsgGroup2.Rows.Fixed)     ' 10001 と 10101
    End Sub

    ' 取込: 取り込む列をどれか選ぶまで OK は押せない (cbo の SelectedIndexChanged)
    <Fact> Public Sub Import_OkOnlyWhenAColumnIsChosen()
        Open("dlgImport")
        Dim cbo As ComboBoxArray = Member("cbo")
        Dim cmdOK As Button = Member("cmdOK")
        cbo(7).Items.Add("単価7")
        cbo(7).SelectedIndex = cbo(7).Items.Count - 1
        Assert.True(cmdOK.Enabled)
        cbo(7).SelectedIndex = 0
        Assert.False(cmdOK.Enabled)
    End Sub

    ' 一括変更: 単価種類で変えるときは種類が一つも無いと OK は押せない (chkTarget の CheckStateChanged)
    <Fact> Public Sub Uniformly_OkNeedsAKindTicked()
        Open("dlgUniformly")
        Dim chk As CheckBoxArray = Member("chkTarget")
        Dim cmdOK As Button = Member("cmdOK")
        For i As Short = 0 To chk.UBound
            chk(i).CheckState = CheckState.Unchecked
        Next
        Assert.False(cmdOK.Enabled)
        chk(3).CheckState = CheckState.Checked
        Assert.True(cmdOK.Enabled)
    End Sub
End Class
