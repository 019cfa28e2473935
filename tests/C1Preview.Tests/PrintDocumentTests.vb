Option Strict Off
Imports System.Reflection
Imports C1.C1Preview

' 001 の印刷: 起動した frmMain で選ばれている小分類を dlgPrintSet がチェックし、frmPrint.G_Print が文書の表に組む。
' 001 の型は Friend なので、プログラムの既定のインスタンス (My.Forms) をリフレクションで取る。
Public Class PrintDocumentTests
    Private Const ALL As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance

    Private Shared Sub Pump()
        For i As Integer = 1 To 30
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    <Fact> Public Sub G_Print_DocumentHoldsTheRowsOfTheDatabase()
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
        If IO.Directory.Exists(sDir & "File") Then IO.Directory.Delete(sDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(sDir & "Template", sDir & "File")
        Dim db As New classHandleDatabase With {.ConnectionPath = sDir & "File/Data/LpVal.mdb"}
        db.Execute("INSERT INTO Val160 (Code,vName,vStand,vStand2,vUnit,ValPrice1,JPer,UserCode,Outline) VALUES ('1602000000100020','型枠設置','合板','t12','m2',12345.6,80,'U-2','')")
        db.Execute("INSERT INTO Val160 (Code,vName,vStand,vUnit,Outline) VALUES ('1602000000100010','コンクリート打設','人力','m3','')")
        db.Execute("INSERT INTO Val160 (Code,vName,vStand,vUnit,Outline) VALUES ('1602000000100030','基本の代価','標準','式','基本形')")
        db.Execute("INSERT INTO Val160 (Code,vName,vStand,vUnit,Outline) VALUES ('1602000000200010','次の分類','','式','')")
        db.ConnectionClose() : db.ConnectionDispose()

        Dim asm As Assembly = Assembly.Load("prjValMaster")
        Dim forms As Object = asm.GetType("prjValMaster.My.MyProject").GetProperty("Forms", ALL).GetValue(Nothing)
        Dim fMain As Form = forms.frmMain
        fMain.Show()
        Pump()
        Dim dlg As Form = Activator.CreateInstance(asm.GetType("prjValMaster.dlgPrintSet"), True)
        dlg.Show()
        Pump()
        Dim fPrint As Object = forms.frmPrint
        fPrint.G_Print(dlg)
        Dim doc As C1PrintDocument = fPrint.GetType().GetProperty("doc", ALL).GetValue(fPrint)
        dlg.Close()
        fMain.Close()
        Pump()

        Dim rt As RenderTable = doc.Body.Children.Single()
        Assert.StartsWith("ユーザー代価", rt.Cells(2, 0).Text)               ' 小分類の見出し
        Assert.Equal("    コンクリート打設", rt.Cells(3, 0).Text)           ' コードの順、基本形は除く
        Assert.Equal("    型枠設置", rt.Cells(4, 0).Text)
        Assert.Equal("合板" & vbCrLf & "t12", rt.Cells(4, 1).Text)
        Assert.Equal({"m2", "12,346", "", "80", "U-2"}, Enumerable.Range(2, 5).Select(Function(c) rt.Cells(4, c).Text))
        Assert.Equal("　", rt.Cells(5, 1).Text)                              ' 残りは最後のページを埋める空行
        Assert.Equal("[PageNo]", CType(doc.PageLayout.PageFooter, RenderText).Text)
    End Sub
End Class
