Option Strict Off
Imports C1.Win.C1FlexGrid

' 004 draneFen のジョブが頼る規則: バージョンの範囲、新しい目次のコードの範囲、Index の付け直し
Public Class RuleTests

    ''' <summary>
    ''' xUnit makes a new instance for each fact, so Prepare runs before every test in this class
    ''' too.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    <Fact> Public Sub VersionCheck_RangeInclusive_OutsideRefused()
        Start()
        Dim sDir As String = gsAppPath & "File\Data\"
        Assert.Equal(0, GL_CheckMdbVersion(sDir))                               ' 1,0,0 は 1,0,0;1,99,99 の中
        Exec(AppDir & "File/Data/LpVal.mdb", "UPDATE Version SET Ver='1,99,99'")
        Assert.Equal(0, GL_CheckMdbVersion(sDir))                               ' 上の端も含む
        ' 2,0,0 is just past the upper end, so the check returns 1 and names LpVal.mdb in its
        ' message.
        Exec(AppDir & "File/Data/LpVal.mdb", "UPDATE Version SET Ver='2,0,0'")
        StartTimer()
        Assert.Equal(1, GL_CheckMdbVersion(sDir))
        Assert.Contains(Messages, Function(m) m.StartsWith("LpVal.mdb (代価)") AndAlso m.Contains("バージョンが違う"))
        ' With the bin database deleted, the check also returns 1, with a not-found message naming
        ' LpBox.mdb.
        IO.File.Delete(BoxMdb)
        Assert.Equal(1, GL_CheckMdbVersion(sDir))
        Assert.Contains(Messages, Function(m) m.Contains("LpBox.mdb") AndAlso m.Contains("見つかりません"))
    End Sub

    <Fact> Public Sub NewUserIndex_TakesNextFreeId_AndNext1000Codes()
        Start()
        Kind(7)
        frmTop.vsgGroup3.Row = 1
        ' Two adds with row 1 selected each insert a new small index above it.
        frmTop._cmdIndexAdd_3.PerformClick()
        frmTop._cmdIndexAdd_3.PerformClick()
        Pump()
        ' 新しいコード範囲は次の 1000 ずつ、行は選んだ行の上に入る
        Assert.Equal("9890002000;9890003000", Now("SELECT StrtCode || ';' || EndCode FROM Cyvirel_Ind WHERE [ID]=40001"))
        Assert.Equal("9890001000;9890002000", Now("SELECT StrtCode || ';' || EndCode FROM Cyvirel_Ind WHERE [ID]=40002"))
        Assert.Equal("9890000000", Now("SELECT StrtCode FROM Cyvirel_Ind WHERE [ID]=40003"))
        ' 大目次の追加も選んだ大目次の上に入り、元の大目次は次の 10000 の区切りへ移る
        frmTop._cmdIndexAdd_1.PerformClick()
        Pump()
        Assert.Equal("9890003000", Now("SELECT StrtCode FROM Cyvirel_Ind WHERE [ID]=40001"))
        Assert.Equal("9890002000", Now("SELECT StrtCode FROM Cyvirel_Ind WHERE [ID]=50001"))
    End Sub

    <Fact> Public Sub BinDelete_RenumbersIndexInBothDatabases()
        Start()
        Kind(7)
        ' The row with Index 1 goes to the bin and is then deleted there for good after a Yes.
        frmTop.vsgList.Row = 1                                  ' Index 1 の行をごみ箱へ
        frmTop.G_LineDel(1, True)
        OnShown(Of dlgGomi)(Sub(d)
                                Dim g = Ctl(Of C1FlexGrid)(d, "vsg")
                                g.Select(g.FindRow("989000000012", 1, 1, False, True, False), 3)
                                Answers.Enqueue(MsgBoxResult.Yes)
                                Ctl(Of Button)(d, "cmdDel").PerformClick()
                                d.Close()
                            End Sub)
        Kind(10)
        ' The bin table ends empty, and in the main table the next row, 989000000022, moves from
        ' Index 2 to 1.
        Assert.Equal("", Scalar(BoxMdb, "SELECT Code FROM Cyvirel"))
        Assert.Equal("1", Now("SELECT [Index] FROM Cyvirel WHERE Code='989000000022'"))   ' 2 → 1
    End Sub

    <Fact> Public Sub Open_SameFolder_KeepsSession_OtherFolder_ReadsItsNames()
        Dim f = Start()
        Kind(7)
        ' Sending the selected row to the bin marks the session as needing a save.
        frmTop.G_LineDel(1, True)
        Assert.True(gbNeedSave)
        ' 開く: 保存を聞かれて いいえ、同じフォルダを選ぶと何も変えない
        Answers.Enqueue(MsgBoxResult.No)
        OnShown(Of dlgFileOpen)(Sub(d) d.Close())
        f.mnuFileOpen.PerformClick()
        Assert.True(gbNeedSave)
        ' バージョン情報
        Dim bShown As Boolean
        OnShown(Of dlgVersion)(Sub(d)
                                   bShown = True
                                   d.Close()
                               End Sub)
        f.mnuHelpVersion.PerformClick()
        Assert.True(bShown)
        ' 保存すると、別の接続からも消えたのが見える
        f.mnuFileSave.PerformClick()
        ' After File Save, a separate connection to LpCyvirel.mdb no longer finds the deleted
        ' code.
        Assert.Equal("", Scalar(CyvirelMdb, "SELECT Code FROM Cyvirel WHERE Code='989000000012'"))
        ' 別のフォルダを開く (保存しない変更は いいえ で捨てる): そのフォルダの単価名を読み、保存するものは無い
        My.Computer.FileSystem.CopyDirectory(AppDir & "Template/Data", AppDir & "File/Data2")
        Exec(AppDir & "File/Data2/LpCyvirel.mdb", "UPDATE 地区名 SET 地区名='D2NAME' WHERE ID=1")
        gsPriceName(0) = "KYOTO" : gbNeedSave = True
        Answers.Enqueue(MsgBoxResult.No)
        OnShown(Of dlgFileOpen)(Sub(d)
                                    d.lstDir.SelectedItem = "Data2"
                                    d.cmdOK.PerformClick()
                                End Sub)
        f.mnuFileOpen.PerformClick()
        ' Opening Data2 reads its price names, replacing KYOTO, and clears gbNeedSave.
        Assert.Equal("D2NAME", gsPriceName(0))
        Assert.False(gbNeedSave)
    End Sub

    <Fact> Public Sub UniformRounding_ChosenDigitOfThePriceBand()
        Dim f = Start()
        Kind(2)
        OnShown(Of dlgUniformly)(Sub(d)
                                     Ctl(Of RadioButton)(d, "_opt_0").Checked = True
                                     For i As Integer = 0 To 4
                                         Ctl(Of CheckBox)(d, "_chkTarget_" & i).Checked = (i = 0)       ' 労務だけ
                                     Next
                                     Ctl(Of ComboBox)(d, "_cboSource_0").SelectedIndex = 0
                                     Ctl(Of ComboBox)(d, "_cboTarget_0").SelectedIndex = 2
                                     Ctl(Of ComboBox)(d, "cboRate").Text = "33"
                                     ' For the 1000 band, digit index 2 rounds at the tens place,
                                     ' and round index 1 is half-up.
                                     Ctl(Of ComboBox)(d, "_cboKeta_2").SelectedIndex = 2            ' 1000 台: 10 の位を
                                     Ctl(Of ComboBox)(d, "_cboRound_2").SelectedIndex = 1           ' 四捨五入
                                     Ctl(Of Button)(d, "cmdOK").PerformClick()
                                 End Sub)
        f.mnuEditUniform.PerformClick()
        ' 4950 has a tens digit of 5 and rounds up to 5000; 5940 has a tens digit of 4 and rounds
        ' down to 5900.
        Assert.Equal("5000", Now("SELECT Price3 FROM Cyvirel WHERE Code='8100000001'"))     ' 15000 × 33% = 4950
        Assert.Equal("5900", Now("SELECT Price3 FROM Cyvirel WHERE Code='8100000002'"))     ' 18000 × 33% = 5940
    End Sub

End Class
