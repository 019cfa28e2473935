Option Strict Off
Imports System.Reflection
Imports Microsoft.VisualBasic.Compatibility.VB6

' 004 の画面がコントロール配列のイベント (Handles 配列.イベント) と GetIndex で動かす規則。
' 画面は Friend、配列とボタンは Private なので、リフレクションで開いて取る。
Public Class ControlArrayFormTests
    Implements IDisposable

    Private Const ALL As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    Private mForm As Form

    Private Function Open(ByVal sName As String) As Form
        mForm = Activator.CreateInstance(Assembly.Load("draneFen").GetType("draneFen." & sName), True)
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

    ' 樹木ユーザー分類: 入った分類名の欄だけ全体が選ばれる (txtBunrui の Enter で GetIndex した欄)
    <Fact> Public Sub EditWoodUser_EnteringANameSelectsItsText()
        Open("dlgEditWoodUser")
        Dim txt As TextBoxArray = Member("txtBunrui")
        txt(30).Text = "常緑高木"
        txt(31).Text = "落葉高木"
        txt(30).Focus()
        Pump()
        Assert.Equal(4, txt(30).SelectionLength)
        Assert.Equal(0, txt(31).SelectionLength)
    End Sub
End Class
