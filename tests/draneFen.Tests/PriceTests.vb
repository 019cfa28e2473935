Option Strict Off
Imports C1.Win.C1FlexGrid

' 004 draneFen 単価の行のジョブ (追加、編集、貼り付け、一覧の編集、並順、印刷) を起動から、テスト用データで
Public Class PriceTests

    Public Sub New()
        Prepare()
    End Sub

    Private Function Ok(ByVal d As Form) As Boolean
        d.AcceptButton.PerformClick()
        Return d.Visible
    End Function

    <Fact> Public Sub Add_WithDialog_NewUserCode_ShiftsIndex_LongNameRefused()
        Dim f = Start()
        Kind(3)
        frmTop.vsgList.Row = 2                                  ' Index 2 の位置に追加
        OnShown(Of dlgEditCyvirel)(Sub(d)
                                       d.cName = New String("あ"c, 65)
                                       Assert.True(Ok(d))        ' 128 バイトを超える名前は断られる
                                       d.cName = "新しい鉄筋"
                                       d.cStand = "D19"
                                       d.Price(0) = "1,234"
                                       Ok(d)
                                   End Sub)
        f.mnuEditLineAdd.PerformClick()
        Assert.Contains("入力した文字が長すぎます。", Messages)
        Assert.Equal(12, Now("SELECT Code FROM Cyvirel WHERE cName='新しい鉄筋' AND Code>='1000000000' AND Code<'1001000000'").Length)
        Assert.Equal("2;1234", Now("SELECT [Index] || ';' || Price1 FROM Cyvirel WHERE cName='新しい鉄筋'"))
        Assert.Equal("3", Now("SELECT [Index] FROM Cyvirel WHERE Code='10000000021'"))   ' 2 → 3
        Assert.True(gbNeedSave)
    End Sub

    <Fact> Public Sub Edit_WithDialog_WritesPrices_Wood()
        Dim f = Start()
        Kind(5)
        OnShown(Of dlgEditWood)(Sub(d)
                                    Assert.Equal("ケヤキ", d.cName)
                                    d.Price(1) = "500"
                                    d.UserCode = "U9"
                                    Ok(d)
                                End Sub)
        frmTop.vsgList.Row = 1
        f.mnuEditLineEdit.PerformClick()
        Assert.Equal("500;U9", Now("SELECT Price2 || ';' || Extra1 FROM Woody WHERE Code='12010000001'"))
    End Sub

    <Fact> Public Sub CutAndPaste_OtherGroup_ChangesCodeInCompositePrices()
        Dim f = Start()
        Exec(AppDir & "File/Data/LpVal.mdb", "INSERT INTO Val160s VALUES ('1602100000100010','100000000312',1,1,'')")
        Kind(3)
        frmTop.vsgList.Row = 3                                  ' 鉄筋の 12 桁の行を切り取り
        f.mnuEditLineCut_Click(Nothing, EventArgs.Empty)
        Assert.Equal("", Now("SELECT Code FROM Cyvirel WHERE Code='100000000312'"))
        frmTop.vsgGroup3.Row = 2                                ' 形鋼へ貼り付け
        Pump(100)
        frmTop.vsgList.Row = 1
        f.mnuEditLinePut.PerformClick()
        Dim sNew As String = Now("SELECT Code FROM Cyvirel WHERE cStand='D16 自社'")
        Assert.StartsWith("1001000", sNew)
        Assert.Equal(sNew, gclsDbVal.ExecuteScalarStr("SELECT Code FROM Val160s WHERE ValCode='1602100000100010'"))
    End Sub

    <Fact> Public Sub ListEdit_CellAndEntryRow_WrittenToTable()
        Start()
        Kind(7)
        With frmTop.vsgList
            Type(frmTop.vsgList, 1, .Cols("cName").Index, "名前を変えた")
            Assert.Equal("名前を変えた", Now("SELECT cName FROM Cyvirel WHERE Code='989000000012'"))
            Type(frmTop.vsgList, 1, .Cols("Price3").Index, "300")
            Assert.Equal("300", Now("SELECT Price3 FROM Cyvirel WHERE Code='989000000012'"))
            Type(frmTop.vsgList, .Rows.Count - 1, .Cols("cName").Index, "入力行の単価")
            Assert.Equal(12, Now("SELECT Code FROM Cyvirel WHERE cName='入力行の単価'").Length)
            Assert.True(gbNeedSave)
        End With
    End Sub

    <Fact> Public Sub RowNumber_All123_NumbersEachIndexRange()
        Dim f = Start()
        gclsDbCyvirel.Execute("UPDATE Cyvirel SET [Index]=NULL")
        OnShown(Of dlgRowNumber)(Sub(d)
                                     Ctl(Of RadioButton)(d, "opt0").Checked = True
                                     Ctl(Of Button)(d, "cmdOK").PerformClick()
                                 End Sub)
        f.mnuEditRowNumber_Click(Nothing, EventArgs.Empty)
        Assert.Equal("1", Now("SELECT [Index] FROM Cyvirel WHERE Code='1000000001'"))
        Assert.Equal("3", Now("SELECT [Index] FROM Cyvirel WHERE Code='100000000312'"))
        Assert.Equal("1", Now("SELECT [Index] FROM Cyvirel WHERE Code='1001000001'"))
    End Sub

    <Fact> Public Sub PrintPreview_BuildsTableOfCheckedGroup()
        Dim f = Start()
        Kind(3)
        Dim doc As C1.C1Preview.C1PrintDocument = Nothing
        OnShown(Of formPrint)(Sub(p)
                                  doc = p.GetType().GetField("doc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p)
                                  p.Close()
                              End Sub)
        OnShown(Of dlgPrintSet)(Sub(d) Ctl(Of Button)(d, "cmdPrint1").PerformClick())
        f.mnuFilePrint.PerformClick()
        Dim rt As C1.C1Preview.RenderTable = doc.Body.Children(0)
        Assert.Equal("単価1", rt.Cells(0, 3).Text)
        Assert.Contains("異形棒鋼", Enumerable.Range(0, rt.Rows.Count).Select(Function(r) rt.Cells(r, 0).Text))
    End Sub

End Class
