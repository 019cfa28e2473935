Option Strict Off
Imports C1.Win.C1FlexGrid

' 004 draneFen 単価の行のジョブ (追加、編集、貼り付け、一覧の編集、並順) を起動から、テスト用データで
Public Class PriceTests

    ''' <summary>
    ''' As in the other classes, xUnit makes a new instance for each fact, so Prepare runs before
    ''' every test.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>
    ''' Clicks the dialog's AcceptButton and returns whether the dialog is still visible: True means
    ''' the input was refused and the dialog stayed open, False that it closed.
    ''' </summary>
    Private Function Ok(ByVal d As Form) As Boolean
        d.AcceptButton.PerformClick()
        Return d.Visible
    End Function

    <Fact> Public Sub Add_WithDialog_NewUserCode_ShiftsIndex_LongNameRefused()
        Dim f = Start()
        Kind(3)
        frmTop.vsgList.Row = 2                                  ' Index 2 の位置に追加
        OnShown(Of dlgEditCyvirel)(Sub(d)
                                       ' Sixty-five full-width characters count as 130 bytes, over
                                       ' the 128-byte limit, so Ok must return True with the
                                       ' dialog still open.
                                       d.cName = New String("あ"c, 65)
                                       Assert.True(Ok(d))        ' 128 バイトを超える名前は断られる
                                       d.cName = "新しい鉄筋"
                                       d.cStand = "D19"
                                       ' The price is entered with a thousands separator, and the
                                       ' row is expected to store 1234 in Price1.
                                       d.Price(0) = "1,234"
                                       Ok(d)
                                   End Sub)
        f.mnuEditLineAdd.PerformClick()
        Assert.Contains("入力した文字が長すぎます。", Messages)
        ' The new code is 12 characters long and, compared as text, lies between 1000000000 and
        ' 1001000000, the range shared by the existing reinforcing-bar codes.
        Assert.Equal(12, Now("SELECT Code FROM Cyvirel WHERE cName='新しい鉄筋' AND Code>='1000000000' AND Code<'1001000000'").Length)
        Assert.Equal("2;1234", Now("SELECT [Index] || ';' || Price1 FROM Cyvirel WHERE cName='新しい鉄筋'"))
        ' The new row takes Index 2, so the row that had Index 2, code 10000000021, moves to 3.
        Assert.Equal("3", Now("SELECT [Index] FROM Cyvirel WHERE Code='10000000021'"))   ' 2 → 3
        Assert.True(gbNeedSave)
    End Sub

    ' 表に書けない追加 (日別単価の列 PriceDay の無い表) は知らせ、一覧に行を残さず、保存が要ることにしない
    <Fact> Public Sub Add_InsertFails_Shown_RowNotListed()
        Dim f = Start()
        ' Dropping PriceDay from the main Cyvirel table makes every insert into it fail.
        gclsDbCyvirel.Execute("ALTER TABLE Cyvirel DROP COLUMN PriceDay")
        Kind(7)
        frmTop.vsgList.Row = 1
        OnShown(Of dlgEditCyvirel)(Sub(d)
                                       d.cName = "書けない単価"
                                       Ok(d)
                                   End Sub)
        f.mnuEditLineAdd.PerformClick()
        Assert.Contains(Messages, Function(m) m.Contains("PriceDay"))
        ' FindRow returning -1 shows that the name appears nowhere in the cName column.
        Assert.Equal(-1, frmTop.vsgList.FindRow("書けない単価", 1, frmTop.vsgList.Cols("cName").Index, False, True, False))
        Assert.False(gbNeedSave)
        ' Typing a name into the trailing entry row hits the same failure and likewise leaves
        ' gbNeedSave false.
        Type(frmTop.vsgList, frmTop.vsgList.Rows.Count - 1, frmTop.vsgList.Cols("cName").Index, "入力行の単価")   ' 入力行も同じ
        Assert.False(gbNeedSave)
    End Sub

    <Fact> Public Sub Edit_WithDialog_WritesPrices_Wood()
        Dim f = Start()
        ' The edit dialog opens on the first wood row, ケヤキ; Price(1) maps to Woody's Price2 column
        ' and UserCode to Extra1.
        Kind(5)
        OnShown(Of dlgEditWood)(Sub(d)
                                    Assert.Equal("ケヤキ", d.cName)
                                    d.Price(1) = "500"
                                    d.UserCode = "U9"
                                    Ok(d)
                                End Sub)
        ' The handler is registered and row 1 selected before the Edit menu click opens the
        ' dialog.
        frmTop.vsgList.Row = 1
        f.mnuEditLineEdit.PerformClick()
        Assert.Equal("500;U9", Now("SELECT Price2 || ';' || Extra1 FROM Woody WHERE Code='12010000001'"))
    End Sub

    ' 表に書けない編集 (日別単価の列 PriceDay の無い表) は知らせ、一覧もメモも元のまま、保存が要ることにしない
    <Fact> Public Sub Edit_UpdateFails_Shown_ListAndMemoUnchanged()
        Dim f = Start()
        gclsDbCyvirel.Execute("ALTER TABLE Cyvirel DROP COLUMN PriceDay")
        Kind(7)
        OnShown(Of dlgEditCyvirel)(Sub(d)
                                       d.cName = "書けない名前"
                                       d.Memo = "書けないメモ"
                                       Ok(d)
                                   End Sub)
        frmTop.vsgList.Row = 1
        f.mnuEditLineEdit.PerformClick()
        Assert.Contains(Messages, Function(m) m.Contains("PriceDay"))
        ' The list keeps the old name and the memo table keeps an empty MemoUser, so neither the
        ' row nor its memo was written.
        Assert.Equal("ユーザー単価A", frmTop.vsgList(1, "cName"))
        Assert.Equal("", Now("SELECT MemoUser FROM Cyvirel_Memo WHERE Code='989000000012'"))
        Assert.False(gbNeedSave)
    End Sub

    <Fact> Public Sub CutAndPaste_OtherGroup_ChangesCodeInCompositePrices()
        Dim f = Start()
        ' A composite-price row in LpVal.mdb uses code 100000000312 as a part, so moving that code
        ' must update the reference.
        Exec(AppDir & "File/Data/LpVal.mdb", "INSERT INTO Val160s VALUES ('1602100000100010','100000000312',1,1,'')")
        Kind(3)
        frmTop.vsgList.Row = 3                                  ' 鉄筋の 12 桁の行を切り取り
        ' The Cut handler is called directly; after it the code is gone from the main table.
        f.mnuEditLineCut_Click(Nothing, EventArgs.Empty)
        Assert.Equal("", Now("SELECT Code FROM Cyvirel WHERE Code='100000000312'"))
        ' Row 2 of the small-index grid is 形鋼, whose codes start with 1001000.
        frmTop.vsgGroup3.Row = 2                                ' 形鋼へ貼り付け
        Pump(100)
        frmTop.vsgList.Row = 1
        f.mnuEditLinePut.PerformClick()
        Dim sNew As String = Now("SELECT Code FROM Cyvirel WHERE cStand='D16 自社'")
        Assert.StartsWith("1001000", sNew)
        ' The part row of composite 1602100000100010 now holds the new code read back from the
        ' main table.
        Assert.Equal(sNew, gclsDbVal.ExecuteScalarStr("SELECT Code FROM Val160s WHERE ValCode='1602100000100010'"))
    End Sub

    ' 貼り付けを表に書けなければ、代価の内訳のコードは切り取った元のまま
    <Fact> Public Sub CutAndPaste_InsertFails_CompositePricesKeepCode()
        Dim f = Start()
        Exec(AppDir & "File/Data/LpVal.mdb", "INSERT INTO Val160s VALUES ('1602100000100010','100000000312',1,1,'')")
        Kind(3)
        frmTop.vsgList.Row = 3
        f.mnuEditLineCut_Click(Nothing, EventArgs.Empty)
        ' PriceDay is dropped after the cut and before the paste, so only the paste's insert fails
        ' and the part row keeps 100000000312.
        gclsDbCyvirel.Execute("ALTER TABLE Cyvirel DROP COLUMN PriceDay")
        frmTop.vsgGroup3.Row = 2                                ' 別の分類へ貼り付け
        Pump(100)
        frmTop.vsgList.Row = 1
        f.mnuEditLinePut.PerformClick()
        Assert.Contains(Messages, Function(m) m.Contains("PriceDay"))
        Assert.Equal("100000000312", gclsDbVal.ExecuteScalarStr("SELECT Code FROM Val160s WHERE ValCode='1602100000100010'"))
    End Sub

    <Fact> Public Sub ListEdit_CellAndEntryRow_WrittenToTable()
        Start()
        Kind(7)
        With frmTop.vsgList
            ' Each Type commits a cell edit that is written straight to the table, with no File
            ' Save.
            Type(frmTop.vsgList, 1, .Cols("cName").Index, "名前を変えた")
            Assert.Equal("名前を変えた", Now("SELECT cName FROM Cyvirel WHERE Code='989000000012'"))
            Type(frmTop.vsgList, 1, .Cols("Price3").Index, "300")
            Assert.Equal("300", Now("SELECT Price3 FROM Cyvirel WHERE Code='989000000012'"))
            ' A name typed into the trailing entry row creates a new row with a 12-character user
            ' code.
            Type(frmTop.vsgList, .Rows.Count - 1, .Cols("cName").Index, "入力行の単価")
            Assert.Equal(12, Now("SELECT Code FROM Cyvirel WHERE cName='入力行の単価'").Length)
            ' 入力行に入ると名称へ、入力行の中では選んだ列に入力する
            .Row = .Rows.Count - 1
            ' Here Price1 is typed into the entry row, giving a row with an empty cName and Price1
            ' 55.
            Type(frmTop.vsgList, .Rows.Count - 1, .Cols("Price1").Index, "55")
            Assert.Equal("55", Now("SELECT Price1 FROM Cyvirel WHERE cName=''"))
            Assert.True(gbNeedSave)
        End With
    End Sub

    <Fact> Public Sub RowNumber_All123_NumbersEachIndexRange()
        Dim f = Start()
        ' All Index values are cleared first, and the new row 100000000412 is added after every
        ' other row of the table.
        gclsDbCyvirel.Execute("UPDATE Cyvirel SET [Index]=NULL")
        gclsDbCyvirel.Execute("INSERT INTO Cyvirel (Code,cName) VALUES ('100000000412','後から足した鉄筋')")   ' 表の最後の行
        ' With opt0, each index range is numbered from 1. The reinforcing-bar codes get 1, 2 and
        ' 3, the added 412 row gets 4 despite being added last, and 1001000001 starts the next
        ' range again at 1.
        OnShown(Of dlgRowNumber)(Sub(d)
                                     Ctl(Of RadioButton)(d, "opt0").Checked = True
                                     Ctl(Of Button)(d, "cmdOK").PerformClick()
                                 End Sub)
        f.mnuEditRowNumber_Click(Nothing, EventArgs.Empty)
        Assert.Equal("1", Now("SELECT [Index] FROM Cyvirel WHERE Code='1000000001'"))
        Assert.Equal("3", Now("SELECT [Index] FROM Cyvirel WHERE Code='100000000312'"))
        Assert.Equal("4", Now("SELECT [Index] FROM Cyvirel WHERE Code='100000000412'"))
        Assert.Equal("1", Now("SELECT [Index] FROM Cyvirel WHERE Code='1001000001'"))
        Assert.True(gbNeedSave)
    End Sub

    <Fact> Public Sub PrintPreview_BuildsTableOfCheckedGroup_AndKen()
        Dim f = Start()
        ' The same print steps run for the material kind 3 and the prefecture kind 8.
        For Each k As Integer In New Integer() {3, 8}
            Kind(k)
            Dim doc As C1.C1Preview.C1PrintDocument = Nothing
            OnShown(Of formPrint)(Sub(p)
                                      ' The preview's private field doc is read before the form
                                      ' closes, so the built document can be checked after the
                                      ' menu click returns.
                                      doc = p.GetType().GetField("doc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p)
                                      p.Close()
                                  End Sub)
            OnShown(Of dlgPrintSet)(Sub(d)
                                        Ctl(Of RadioButton)(d, "optOrientationYoko").Checked = True     ' 縦は 5 種類まで
                                        ' Xvfb にはウィンドウマネージャが無く Activated が来ないので、来た時と同じに呼ぶ (目次を読む)
                                        CallPrivate(d, "dlgPrintSet_Activated", d, EventArgs.Empty)
                                        Ctl(Of Button)(d, "cmdPrint1").PerformClick()
                                        ' Printing may already have closed the dialog, so Close is
                                        ' called only while it is still visible.
                                        If d.Visible Then d.Close()
                                    End Sub)
            f.mnuFilePrint.PerformClick()
            ' The body's first child is the table. For kind 3, cell (0, 3) holds the first price
            ' name; for kind 8 it holds the prefecture 東京. Column 0 must list a known item of the
            ' kind.
            Dim rt As C1.C1Preview.RenderTable = doc.Body.Children(0)
            Assert.Equal(If(k = 3, gsPriceName(0), "東京"), rt.Cells(0, 3).Text)
            Assert.Contains(If(k = 3, "異形棒鋼", "生コンクリート"), Enumerable.Range(0, rt.Rows.Count).Select(Function(r) rt.Cells(r, 0).Text))
            Assert.True(f.Enabled And frmTop.Enabled)           ' プレビューを閉じた後、主画面は使える
        Next
    End Sub

    <Fact> Public Sub PrintSet_KenTree_NextPrefectureWithSameGroupName_GetsItsGroupRow()
        Dim f = Start()
        ' Adds prefecture 2, 大阪府, with a group named 資材, the same name as the group at the end of
        ' 東京都.
        gclsDbCyvirel.Execute("INSERT INTO Cyvirel_Base_Ind (県ID,種別ID,BigName,MdlName) VALUES (2,0,'大阪府',''), (2,1,'資材','生コン')")
        Kind(8)
        Dim nLevel As Integer = -1
        OnShown(Of dlgPrintSet)(Sub(d)
                                    CallPrivate(d, "dlgPrintSet_Activated", d, EventArgs.Empty)
                                    Dim g = Ctl(Of C1FlexGrid)(d, "vsg")
                                    ' FindRow looks for 大阪府 in column 4; the row after it must be
                                    ' a child at level 2, so 資材 sits under 大阪府 and is not merged
                                    ' into 東京都.
                                    nLevel = g.Rows(g.FindRow("大阪府", 1, 4, False, True, False) + 1).Node.Level
                                    d.Close()
                                End Sub)
        f.mnuFilePrint.PerformClick()
        Assert.Equal(2, nLevel)                                 ' 大阪府 の下に 資材 の行 (東京都 の最後と同じ名前でも)
    End Sub

    <Fact> Public Sub Uniform_Rate_OverCheckedKinds_LabourAndUserBoxes()
        Dim f = Start()
        Kind(2)
        Dim bOkWithNone As Boolean = True
        OnShown(Of dlgUniformly)(Sub(d)
                                     Ctl(Of TabControl)(d, "tabUniformly").SelectedIndex = 0
                                     ' _opt_0 applies the rate only to the kinds whose checkboxes
                                     ' are checked.
                                     Ctl(Of RadioButton)(d, "_opt_0").Checked = True             ' チェックした種類
                                     For i As Integer = 0 To 4
                                         Ctl(Of CheckBox)(d, "_chkTarget_" & i).CheckState = CheckState.Unchecked
                                     Next
                                     ' OK's Enabled state is read while no kind is checked and
                                     ' asserted after the menu click returns.
                                     bOkWithNone = Ctl(Of Button)(d, "cmdOK").Enabled            ' 種類が一つも無いと押せない
                                     Ctl(Of CheckBox)(d, "_chkTarget_0").CheckState = CheckState.Checked     ' 労務とユーザー
                                     Ctl(Of CheckBox)(d, "_chkTarget_2").CheckState = CheckState.Checked
                                     Ctl(Of ComboBox)(d, "_cboSource_0").SelectedIndex = 0       ' 単価1 の
                                     ' Source index 0 is Price1 and target index 2 is Price3, at a
                                     ' rate of 50.
                                     Ctl(Of ComboBox)(d, "_cboTarget_0").SelectedIndex = 2       ' → 単価3
                                     Ctl(Of ComboBox)(d, "cboRate").Text = "50"
                                     Ctl(Of Button)(d, "cmdOK").PerformClick()
                                 End Sub)
        f.mnuEditUniform.PerformClick()
        Assert.False(bOkWithNone)
        ' Labour row 8100000001 has Price1 15000, so 50% gives 7500; user row 989000000012 has
        ' Price1 1000, giving 500.
        Assert.Equal("7500", Now("SELECT Price3 FROM Cyvirel WHERE Code='8100000001'"))
        Assert.Equal("500", Now("SELECT Price3 FROM Cyvirel WHERE Code='989000000012'"))
        Assert.Equal("0", Now("SELECT Price3 FROM Cyvirel WHERE Code='1000000001'"))     ' 資材・機械はチェックしていない
        Assert.True(gbNeedSave)
    End Sub

    <Fact> Public Sub Import_MapsSourcePriceColumn_ResetsUnmatched()
        Dim f = Start()
        ' A copy of the template database in another folder serves as the import source.
        Dim sSrc As String = AppDir & "File/平成23年度/LpCyvirel.mdb"
        IO.Directory.CreateDirectory(AppDir & "File/平成23年度")
        IO.File.Copy(AppDir & "Template/Data/LpCyvirel.mdb", sSrc)
        ' In the source, 8100000001 has Price1 20000 and Price3 30000, and the third price column
        ' gets its own name.
        Exec(sSrc, "INSERT INTO Cyvirel (Code,Price1,Price3) VALUES ('8100000001',20000,30000)", "UPDATE 地区名 SET 地区名='元の単価3' WHERE ID=3")
        ' One Yes is queued for the prompt raised during the import.
        Answers.Enqueue(MsgBoxResult.Yes)
        Dim bOkWithNone As Boolean = True
        OnShown(Of dlgImport)(Sub(d)
                                  bOkWithNone = Ctl(Of Button)(d, "cmdOK").Enabled   ' 取り込む列を選ぶまで OK は押せない
                                  ' _cbo_1 is this database's Price2, and index 3 picks the
                                  ' source's Price3.
                                  Ctl(Of ComboBox)(d, "_cbo_1").SelectedIndex = 3     ' こちらの単価2 ← 元の単価3
                                  Ctl(Of Button)(d, "cmdOK").PerformClick()
                              End Sub)
        f.mnuEditImport.PerformClick()
        Assert.False(bOkWithNone)
        ' The source's Price3 of 30000 arrives in Price2.
        Assert.Equal("30000", Now("SELECT Price2 FROM Cyvirel WHERE Code='8100000001'"))
        Assert.Equal("0", Now("SELECT Price2 FROM Cyvirel WHERE Code='8100000002'"))       ' 元に無い行は 0
        Assert.Equal("15000", Now("SELECT Price1 FROM Cyvirel WHERE Code='8100000001'"))   ' 割り当てない列はそのまま
        Assert.Equal("元の単価3", gsPriceName(1))               ' 単価2 の名前は元の列の名前に
    End Sub

    <Fact> Public Sub MoveToOtherIndex_UserRow_NewCode_CompositePricesFollow()
        Dim f = Start()
        Exec(AppDir & "File/Data/LpVal.mdb", "INSERT INTO Val160s VALUES ('1602100000100010','100000000312',1,1,'')")
        Kind(3)
        ' Row 1 holds a 10-digit standard code, so the move is refused with a message.
        frmTop.vsgList.Row = 1                                  ' 基準単価は移動できない
        StartTimer()
        f.mnuEditMoveOtherIndex.PerformClick()
        Assert.Contains(Messages, Function(m) m.StartsWith("移動できるのはユーザーが作成した単価"))
        frmTop.vsgList.Row = 3
        ' The handler picks 形鋼 in the dialog's small-index grid; the row then gets a code starting
        ' 1001000, the old code is gone, and the composite-price part follows it.
        OnShown(Of dlgCyvirelIndex)(Sub(d)
                                        Dim g = Ctl(Of C1FlexGrid)(d, "vsgGroup3")
                                        g.Row = g.FindRow("形鋼", 1, 3, False, True, False)
                                        Ctl(Of Button)(d, "cmdOK").PerformClick()
                                    End Sub)
        f.mnuEditMoveOtherIndex.PerformClick()
        Assert.Equal("", Now("SELECT Code FROM Cyvirel WHERE Code='100000000312'"))
        Dim sNew As String = Now("SELECT Code FROM Cyvirel WHERE cStand='D16 自社'")
        Assert.StartsWith("1001000", sNew)
        Assert.Equal(sNew, gclsDbVal.ExecuteScalarStr("SELECT Code FROM Val160s WHERE ValCode='1602100000100010'"))
    End Sub

    <Fact> Public Sub ListKeys_CopyPaste_Delete_WrittenToTable()
        Start()
        Kind(7)
        With frmTop.vsgList
            ' Row 1's Price1 value, 1000, is copied and pasted into Price4 of row 2, code
            ' 989000000022.
            .Select(1, .Cols("Price1").Index)
            Raise(frmTop.vsgList, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Control))
            .Select(2, .Cols("Price4").Index)
            Raise(frmTop.vsgList, "OnKeyDown", New KeyEventArgs(Keys.V Or Keys.Control))
            .FinishEditing()
            Pump()
            Assert.Equal("1000", Now("SELECT Price4 FROM Cyvirel WHERE Code='989000000022'"))
            .Select(2, .Cols("cStand").Index)
            ' Delete on cStand clears it; IFNULL reads null and empty alike as ''.
            Raise(frmTop.vsgList, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            .FinishEditing()
            Pump()
            Assert.Equal("", Now("SELECT IFNULL(cStand,'') FROM Cyvirel WHERE Code='989000000022'"))
        End With
    End Sub

End Class
