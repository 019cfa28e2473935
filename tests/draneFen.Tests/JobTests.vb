Option Strict Off
Imports C1.Win.C1FlexGrid

' 004 draneFen の各ジョブを、プログラムの起動 (frmMain の Load → Main) から、テスト用データで動かす
Public Class JobTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each fact, so Prepare runs before every test
    ''' here.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    <Fact> Public Sub Start_OpensDatabases_ShowsUserIndexes()
        ' Start returns the main form, and the title, data folder and global kind flags are
        ' checked at once, before any kind is chosen.
        Dim f = Start()
        Assert.StartsWith("単価管理2012", f.Text)
        Assert.Equal("Data", gsMdbDir)
        Assert.Equal(genmOyaType.geMit, geOyaType)
        Assert.Equal(2012S, gnOyaYear)
        Assert.Equal(genmKind.geKindUsr, geKind)
        Assert.True(gbHaveExterior)
        ' Rows.Fixed is used as the row index, so the check reads the first data row of the
        ' big-index grid whatever the header count.
        Assert.Equal("ユーザー大", frmTop.vsgGroup1(frmTop.vsgGroup1.Rows.Fixed, 1))
        Assert.Equal("ユーザー単価A", frmTop.vsgList(1, "cName"))
    End Sub

    ''' <summary>
    ''' Each case opens a kind row through Kind and names the expected big index and first list
    ''' name; row 9 has no big index to check, so an empty sBig skips that assertion.
    ''' </summary>
    <Theory>
    <InlineData(3, "資材", "異形棒鋼")>
    <InlineData(4, "エクステリア", "アルミ門扉")>
    <InlineData(5, "高木", "ケヤキ")>
    <InlineData(6, "規格樹木A", "規格樹木A")>
    <InlineData(8, "東京都", "生コンクリート")>
    <InlineData(9, "", "パッケージA")>
    Public Sub Kinds_DrillDownToList(ByVal nRow As Integer, ByVal sBig As String, ByVal sName As String)
        Start()
        Kind(nRow)
        If sBig <> "" Then Assert.Equal(sBig, frmTop.vsgGroup1(1, 1))
        Assert.Equal(sName, frmTop.vsgList(1, "cName"))
        ' 最後の行は入力用の空の行
        Assert.Equal("", frmTop.vsgList(frmTop.vsgList.Rows.Count - 1, "cName") & "")
    End Sub

    <Fact> Public Sub Drill_MiddleAndSmall_LoadTheirRange_Filter_HidesStandardRows()
        Start()
        Kind(3)
        With frmTop
            ' Two rows are taken off the count: header row 0 and the trailing empty entry row.
            ' That leaves the three reinforcing-bar rows with 10-, 11- and 12-digit codes.
            Assert.Equal(3, .vsgList.Rows.Count - 2)             ' 鉄筋: 10, 11, 12 桁の 3 行
            .vsgGroup3.Row = 2                                  ' 形鋼
            ' Pump follows each row change so that the list has reloaded for the new group before
            ' it is read.
            Pump(100)
            Assert.Equal("H形鋼", .vsgList(1, "cName"))
            .vsgGroup2.Row = 2                                  ' 木材 → 製材
            Pump(100)
            Assert.Equal("製材", .vsgGroup3(1, 3))
            Assert.Equal("杉板", .vsgList(1, "cName"))
            ' Back on the first middle index, row 1 is the 10-digit standard row and row 2 the
            ' 11-digit one, so unchecking the filter hides only row 1.
            .vsgGroup2.Row = 1
            Pump(100)
            .chkFilter0Stan.CheckState = CheckState.Unchecked                     ' 基準単価 (10 桁) を隠す
            Assert.False(.vsgList.Rows(1).Visible)
            Assert.True(.vsgList.Rows(2).Visible)
            .chkFilter0Stan.CheckState = CheckState.Checked
            Assert.True(.vsgList.Rows(1).Visible)
        End With
    End Sub

    <Fact> Public Sub UserIndex_Add_Edit_Delete()
        Start()
        Kind(7)
        With frmTop
            .vsgGroup3.Row = 1
            ._cmdIndexAdd_3.PerformClick()                      ' 小目次の追加
            Pump()
            ' After one add the ID range holds two rows, so the user kind starts with a single
            ' small index.
            Assert.Equal("2", Now("SELECT COUNT(*) FROM Cyvirel_Ind WHERE [ID] BETWEEN 40001 AND 40099"))
            ' 新しい小目次は選んだ行の上に入る (ID は並べ直される)
            Assert.Equal("9890001000", Now("SELECT StrtCode FROM Cyvirel_Ind WHERE [ID]=40001"))
            ' 編集: 32 バイトを超える名前は断られ、正しい名前は保存される
            Type(.vsgGroup3, 2, 3, New String("あ"c, 17))
            ' Seventeen full-width characters count as 34 bytes, over the 32-byte limit, so the
            ' message must be recorded and nothing is written.
            Assert.Contains("入力した文字が長すぎます。", Messages)
            Type(.vsgGroup3, 2, 3, "新しい小目次")
            ' After renumbering, the new small index sits at ID 40002, which is where the valid
            ' typed name lands.
            Assert.Equal("新しい小目次", Now("SELECT SmlIndex FROM Cyvirel_Ind WHERE [ID]=40002"))
            Assert.True(gbNeedSave)
            ' 削除 (確認に はい)
            .vsgGroup3.Row = 2
            ' Three Yes answers are queued before the delete click so that each confirmation it
            ' raises is answered; afterwards the range is back to one row.
            For i As Integer = 1 To 3 : Answers.Enqueue(MsgBoxResult.Yes) : Next
            StartTimer()
            ._cmdIndexDelete_3.PerformClick()
            Pump()
            Assert.Equal("1", Now("SELECT COUNT(*) FROM Cyvirel_Ind WHERE [ID] BETWEEN 40001 AND 40099"))
        End With
    End Sub

    <Fact> Public Sub Find_Keyword_ListsRows_DoubleClickJumps()
        Start()
        ' The dialog handler is registered before the menu click, because the find dialog opens
        ' during that click and the handler drives it from inside.
        OnShown(Of dlgFind)(Sub(d)
                                Ctl(Of ComboBox)(d, "cbo0").Text = "ケヤキ"
                                Ctl(Of Button)(d, "cmdFind").PerformClick()
                                Dim g = Ctl(Of C1FlexGrid)(d, "vsg")
                                Assert.True(g.Rows.Count > 2)
                                ' FindRow searches column 1 from row 1 for the whole code without
                                ' case sensitivity or wrapping; the row is selected and the mouse
                                ' placed on it so the double-click acts on that row.
                                Dim r = g.FindRow("12010000002", 1, 1, False, True, False)
                                g.Row = r
                                MouseAt(g, r, 2)
                                Raise(g, "OnDoubleClick", EventArgs.Empty)
                                d.Close()
                            End Sub)
        frmMain_.mnuEditFind.PerformClick()
        ' Once the dialog closes, the main form shows the wood kind with the found code as the
        ' current list row.
        Assert.Equal(genmKind.geKindWod, geKind)
        Assert.Equal("12010000002", frmTop.vsgList(frmTop.vsgList.Row, "Code"))
    End Sub

    <Fact> Public Sub Gomi_DeleteToBin_Restore()
        Start()
        Kind(3)
        frmTop.vsgList.Row = 3                                 ' 12 桁 (ユーザー) の行
        ' With True, G_LineDel sends the selected row to the bin: the code leaves the main table
        ' and appears in the bin database, with its cStand value in the bin's bStand column.
        frmTop.G_LineDel(1, True)
        Assert.Equal("", Now("SELECT Code FROM Cyvirel WHERE Code='100000000312'"))
        Assert.Equal("D16 自社", Scalar(BoxMdb, "SELECT bStand FROM Cyvirel WHERE Code='100000000312'"))
        OnShown(Of dlgGomi)(Sub(d)
                                Dim g = Ctl(Of C1FlexGrid)(d, "vsg")
                                g.Row = g.FindRow("100000000312", 1, 1, False, True, False)
                                Ctl(Of Button)(d, "cmdUndo").PerformClick()
                                d.Close()
                            End Sub)
        ' Kind(10) after the dialog closes reloads the lists; the restored row is back in the main
        ' table and gone from the bin.
        Kind(10)
        Assert.Equal("D16 自社", Now("SELECT cStand FROM Cyvirel WHERE Code='100000000312'"))
        Assert.Equal("", Scalar(BoxMdb, "SELECT Code FROM Cyvirel WHERE Code='100000000312'"))
    End Sub

    ' 取り込みで単価が空 (Null) の行もごみ箱へ移り、そのまま戻る。ごみ箱に入れられなければ削除しないで知らせる
    <Fact> Public Sub Gomi_NullPrice_DeleteToBin_Restore_BinFails_RowKept()
        Start()
        ' Price2 is nulled on this connection before the list loads, so the moved row carries a
        ' null price and every query on it requires Price2 IS NULL.
        gclsDbCyvirel.Execute("UPDATE Cyvirel SET Price2=NULL WHERE Code='100000000312'")
        Kind(3)
        frmTop.vsgList.Row = 3
        frmTop.G_LineDel(1, True)
        Assert.Equal("D16 自社", Scalar(BoxMdb, "SELECT bStand FROM Cyvirel WHERE Code='100000000312' AND Price2 IS NULL"))
        OnShown(Of dlgGomi)(Sub(d)
                                Dim g = Ctl(Of C1FlexGrid)(d, "vsg")
                                g.Row = g.FindRow("100000000312", 1, 1, False, True, False)
                                Ctl(Of Button)(d, "cmdUndo").PerformClick()
                                d.Close()
                            End Sub)
        Kind(10)
        Assert.Equal("D16 自社", Now("SELECT cStand FROM Cyvirel WHERE Code='100000000312' AND Price2 IS NULL"))
        ' ごみ箱の表に列 (PriceDay) が無く入れられない: 単価は消さない
        gclsDbBox.Execute("ALTER TABLE Cyvirel DROP COLUMN PriceDay")
        ' With PriceDay dropped from the bin's table the move fails: the message names the column,
        ' and the row stays both in the table and as list row 3.
        Kind(3)
        frmTop.vsgList.Row = 3
        frmTop.G_LineDel(1, True)
        Assert.Contains(Messages, Function(m) m.Contains("PriceDay"))
        Assert.Equal("D16 自社", Now("SELECT cStand FROM Cyvirel WHERE Code='100000000312'"))
        Assert.Equal("D16 自社", frmTop.vsgList(3, "cStand"))
    End Sub

    <Fact> Public Sub PriceName_Edit_SavedWithSave()
        Start()
        OnShown(Of dlgPriceName)(Sub(d)
                                     Type(Ctl(Of C1FlexGrid)(d, "vsg"), 1, 1, "東京")
                                     Ctl(Of Button)(d, "cmdOK").PerformClick()
                                 End Sub)
        frmMain_.mnuEditPriceName.PerformClick()
        ' Index 0 of gsPriceName matches row 1 of the dialog grid; the 地区名 row with ID=1 changes
        ' only after File Save, which also clears gbNeedSave.
        Assert.Equal("東京", gsPriceName(0))
        Assert.True(gbNeedSave)
        frmMain_.mnuFileSave.PerformClick()
        Assert.Equal("東京", Scalar(CyvirelMdb, "SELECT 地区名 FROM 地区名 WHERE ID=1"))
        Assert.False(gbNeedSave)
    End Sub

    <Fact> Public Sub KenInfo_CellButton_OpensInfoWindow()
        Start()
        ' An HTML page for the prefecture is written under the info folder before kind 8 opens, so
        ' the cell button has a page to show.
        IO.Directory.CreateDirectory(AppDir & "File/Data/InfoCyvirel")
        IO.File.WriteAllText(AppDir & "File/Data/InfoCyvirel/tokyo.html", "<html>東京</html>")
        Kind(8)
        Dim bShown As Boolean
        OnShown(Of dlgInfoKen)(Sub(d)
                                   bShown = True
                                   d.Close()
                               End Sub)
        frmTop.vsgGroup3.Row = 1
        ' The private cell-button handler is invoked directly with row 1, column 2 of the third
        ' group grid.
        CallPrivate(frmTop, "vsgGroup_CellButtonClick", frmTop.vsgGroup3, New RowColEventArgs(1, 2))
        Assert.True(bShown)
        ' After the info window closes, exactly one SetPlace row for its form name is expected in
        ' LpSet.mdb.
        Assert.Equal("1", Scalar(AppDir & "File/LpSet.mdb", "SELECT COUNT(*) FROM SetPlace WHERE FormName='Dlg県単価Info'"))
    End Sub

    ' ユーザー設定の小分類を 3 つにする (テストの接続で、開いている取引の中に)
    Private Sub ThreeSmallIndexes()
        ' Both inserted rows leave BigIndex and MdlIndex empty and chain their codes on from
        ' 9890001000, so they join the existing user small index under its big and middle names.
        gclsDbCyvirel.Execute("INSERT INTO Cyvirel_Ind VALUES (40002,'9890001000','9890002000','','','小2'), (40003,'9890002000','9890003000','','','小3')")
        frmTop.RefreshAll()
        Kind(7)
    End Sub

    <Fact> Public Sub UserIndex_DragDrop_MovesSmallIndexToTop()
        Start()
        ThreeSmallIndexes()
        ' Dropping row 3 on row 1 keeps IDs 40001 to 40003 in place and moves the contents. 小3
        ' takes ID 40001 and, with it, the big and middle names, which only the first row of the
        ' group holds.
        CallPrivate(frmTop, "ChangeCyvirelIndexOrder", 3S, 3, 3S, 1)   ' 3 行目を 1 行目へ落とす (DragDrop の手続き)
        Assert.Equal("40001;40002;40003", Now("SELECT group_concat(ID,';') FROM (SELECT ID FROM Cyvirel_Ind WHERE ID>=40000 ORDER BY ID)"))
        Assert.Equal("小3", Now("SELECT SmlIndex FROM Cyvirel_Ind WHERE ID=40001"))
        Assert.Equal("ユーザー大;ユーザー中", Now("SELECT BigIndex || ';' || MdlIndex FROM Cyvirel_Ind WHERE ID=40001"))
        Assert.Equal("小3", frmTop.vsgGroup3(1, 3))
    End Sub

    <Fact> Public Sub UserIndex_DragMiddle_ItsSmallIndexesKeepTheirOrder()
        Start()
        ' Middle index 中B spans IDs 40101 and 40102, and 中C is ID 40201; each has its name on its
        ' first row only.
        gclsDbCyvirel.Execute("INSERT INTO Cyvirel_Ind VALUES (40101,'9890001000','9890002000','','中B','小b1'), (40102,'9890002000','9890003000','','','小b2'), (40201,'9890003000','9890004000','','中C','小c')")
        frmTop.RefreshAll()
        Kind(7)
        CallPrivate(frmTop, "ChangeCyvirelIndexOrder", 2S, 2, 2S, 1)   ' 中B を 1 行目へ落とす
        ' After the drop, 中B's two small indexes come first in their own order, then the original
        ' ユーザー小, then 小c.
        Assert.Equal("小b1;小b2;ユーザー小;小c", Now("SELECT group_concat(SmlIndex,';') FROM (SELECT SmlIndex FROM Cyvirel_Ind WHERE ID>40000 ORDER BY ID)"))
    End Sub

    ' 中分類のただ一つの小分類を削除し、空になった中分類も はい で削除 / いいえ で残す: 次の大分類は動かない
    <Theory>
    <InlineData(MsgBoxResult.Yes, "40001:ユーザー大;50001:大5")>
    <InlineData(MsgBoxResult.No, "40001:ユーザー大;40101:-;50001:大5")>
    Public Sub UserIndex_DeleteOnlySmall_NextBigIndexStays(ByVal nAnswer As MsgBoxResult, ByVal sIds As String)
        Start()
        ' Row 40101 opens middle index 中B with its single small index 小b, and 50001 opens a second
        ' big index, 大5.
        gclsDbCyvirel.Execute("INSERT INTO Cyvirel_Ind VALUES (40101,'9890001000','9890002000','','中B','小b'), (50001,'9890002000','9890003000','大5','中5','小5')")
        frmTop.RefreshAll()
        Kind(7)
        ' Row 2 of vsgGroup2 selects 中B, so row 1 of the third grid is its only small index.
        frmTop.vsgGroup2.Row = 2
        Pump(100)
        frmTop.vsgGroup3.Row = 1
        ' The first queued answer confirms deleting the small index; the second, taken from the
        ' case, decides whether the now-empty middle index is deleted too.
        Answers.Enqueue(MsgBoxResult.Yes) : Answers.Enqueue(nAnswer)
        StartTimer()
        frmTop._cmdIndexDelete_3.PerformClick()
        Pump()
        ' Only rows with a non-empty BigIndex are listed, in ID order. With Yes, 40101 is gone;
        ' with No it stays and reads '-'. In both cases 大5 keeps ID 50001.
        Assert.Equal(sIds, Now("SELECT group_concat(ID || ':' || BigIndex,';') FROM (SELECT ID,BigIndex FROM Cyvirel_Ind WHERE ID>40000 AND BigIndex<>'' ORDER BY ID)"))
    End Sub

    ' 規格樹木の H.C. を全角で入れても、ほかの行と同じ値なら断られる
    <Fact> Public Sub WoodSub_FullWidthHC_SameAsOtherRow_Refused()
        Start()
        Kind(6)
        ' Row 1's H.C. is 200 and row 2's is 300. The full-width ３００ counts as 300 once editing
        ' finishes, so the edit is refused and the table keeps 200.
        Type(frmTop.vsgList, 1, frmTop.vsgList.Cols("HCDisplay").Index, "３００")   ' 2 行目が 300
        frmTop.vsgList.FinishEditing(True)
        Assert.Contains("すでに同じH.C.のデータが存在します。H.C.の値を確認してください。", Messages)
        Assert.Equal("200", Now("SELECT HC FROM WoodySub WHERE Code='13000000001'"))
    End Sub

    ' 複数のセルを写した文字 (タブ区切り) は、最初のタブの前だけが貼られる (目次と一覧)
    <Fact> Public Sub Paste_TabbedText_TextBeforeFirstTab()
        Start()
        ThreeSmallIndexes()
        ' The clipboard holds 新, tab, 小, tab, x, so the paste must leave just 新 in the cell.
        Clipboard.SetText("新" & vbTab & "小" & vbTab & "x")
        ' FinishEditing and Pump after the Ctrl+V commit the paste before the table is read.
        frmTop.vsgList.Select(1, frmTop.vsgList.Cols("cName").Index)
        Raise(frmTop.vsgList, "OnKeyDown", New KeyEventArgs(Keys.V Or Keys.Control))
        frmTop.vsgList.FinishEditing()
        Pump()
        Assert.Equal("新", Now("SELECT cName FROM Cyvirel WHERE Code='989000000012'"))
        ' The same paste into row 2 of the small-index grid writes 新 to ID 40002.
        frmTop.vsgGroup3.Select(2, 3)
        Raise(frmTop.vsgGroup3, "OnKeyDown", New KeyEventArgs(Keys.V Or Keys.Control))
        frmTop.vsgGroup3.FinishEditing()
        Pump()
        Assert.Equal("新", Now("SELECT SmlIndex FROM Cyvirel_Ind WHERE ID=40002"))
    End Sub

    <Fact> Public Sub GroupKeys_PasteOnlyWhenEditable_EnterMovesKind()
        Start()
        ThreeSmallIndexes()
        With frmTop.vsgGroup3
            .Select(1, 3)
            ' Copying row 1 (ユーザー小) and pasting it on row 2 replaces 小2 in ID 40002.
            Raise(frmTop.vsgGroup3, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Control))
            .Select(2, 3)
            Raise(frmTop.vsgGroup3, "OnKeyDown", New KeyEventArgs(Keys.V Or Keys.Control))
            .FinishEditing()
            Pump()
        End With
        Assert.Equal("ユーザー小", Now("SELECT SmlIndex FROM Cyvirel_Ind WHERE ID=40002"))
        Kind(3)                                                     ' 資材の目次は編集できない
        ' Kind 3's index grids are read-only, so Ctrl+V on the last column opens no editor and
        ' Editor stays null.
        frmTop.vsgGroup2.Select(1, frmTop.vsgGroup2.Cols.Count - 1)
        Raise(frmTop.vsgGroup2, "OnKeyDown", New KeyEventArgs(Keys.V Or Keys.Control))
        Assert.Null(frmTop.vsgGroup2.Editor)
        ' Enter in the kind grid moves its row from 3 to 4.
        Raise(frmTop.vsgGroup0, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(4, frmTop.vsgGroup0.Row)
    End Sub

End Class
