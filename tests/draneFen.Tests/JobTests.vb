Option Strict Off
Imports C1.Win.C1FlexGrid

' 004 draneFen の各ジョブを、プログラムの起動 (frmMain の Load → Main) から、テスト用データで動かす
Public Class JobTests

    Public Sub New()
        Prepare()
    End Sub

    <Fact> Public Sub Start_OpensDatabases_ShowsUserIndexes()
        Dim f = Start()
        Assert.EndsWith("File\Data", f.Text)
        Assert.Equal(genmKind.geKindUsr, geKind)
        Assert.Equal("ユーザー大", frmTop.vsgGroup1(frmTop.vsgGroup1.Rows.Fixed, 1))
    End Sub

End Class
