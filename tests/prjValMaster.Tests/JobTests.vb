Option Strict Off
Imports C1.Win.C1FlexGrid

' 001 prjValMaster の各ジョブを、プログラムの起動 (frmMain の Load → Main) から、テスト用データで動かす
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test and calls Dispose after it, so every
    ''' test ends with the main form closed and the next Start begins fresh.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain(True)
    End Sub

    <Fact> Public Sub Start_TwoDataFolders_AsksForFolder_StaffModeTitle()
        ' The folder choice is queued before Start because, with two data folders, the program
        ' asks for a folder while it is starting.
        PickFolder("Data2")
        Dim f = Start(bStaff:=True, sSecondDir:="Data2")
        Assert.EndsWith("File\Data2", f.Text)
        Assert.StartsWith("代価管理2012 - スタッフモード - ", f.Text)
        Assert.True(gbStaffMode)
        Assert.True(f.gridValList.Cols(1).Visible)      ' コードの列はスタッフモードだけ
        Assert.Equal(genmOyaType.geMit, geOyaType)
        Assert.Equal(2012S, gnOyaYear)
    End Sub

    <Fact> Public Sub Navigate_ShowsList_HidesBasicRows_GreysLockedCells()
        Dim f = Start()
        Assert.Equal("全て表示", f.cboSuperTopValIndex.Text)
        Assert.Equal("ユーザー代価", f.cboTopValIndex.Text)
        Assert.Equal("ユーザー代価", f.gridBigValIndex(1, 1))
        With f.gridValList
            ' Five rows means the two heading rows plus three item rows; the hidden rows are not
            ' counted.
            Assert.Equal(5, .Rows.Count)                ' 見出し 2 行 + 3 行 (基本形と ⇒ は隠れる)
            Assert.Equal("特", .Item(4, 0))
            ' ColorTranslator.ToOle gives a BGR OLE colour, but &HC0C0C0 reads the same either
            ' way, so the check does not depend on byte order.
            Assert.Equal(&HC0C0C0, ColorTranslator.ToOle(.GetCellRange(4, 5).StyleDisplay.ForeColor))
            Assert.NotEqual(&HC0C0C0, ColorTranslator.ToOle(.GetCellRange(2, 7).StyleDisplay.ForeColor))   ' 労務あり
            Assert.Equal(&HC0C0C0, ColorTranslator.ToOle(.GetCellRange(3, 7).StyleDisplay.ForeColor))      ' 労務なし
        End With
    End Sub

    <Fact> Public Sub DownKeyOnBigIndex_LoadsMiddleIndexOfNewRow()
        ' The second row's two codes lie between the first row's two codes, and it carries the
        ' same big heading '大2' with a middle heading '中B'.
        Dim f = Start(sMoreRows:={"INSERT INTO Val160_Ind VALUES (20001, '1602200000000000', '1602300000000000', '大2', '　', '　')",
                                  "INSERT INTO Val160_Ind VALUES (20101, '1602201000000000', '1602202000000000', '大2', '中B', '　')"})
        Dim g = f.gridBigValIndex
        Assert.Equal(1, g.Row)
        g.Focus()
        ' The key goes through the grid itself rather than setting Row, so the row-change handling
        ' that fills the middle index runs.
        Key(g, Keys.Down)
        Assert.Equal(2, g.Row)
        Assert.Equal("中B", f.gridMdlValIndex(2, 1))
    End Sub

    <Fact> Public Sub LeftKeyIntoLockedColumn_BeforeRowColChangeCancels()
        Dim f = Start()
        Dim g = f.gridValList
        g.Focus()
        g.Select(2, 5)
        ' Row 2 column 5 is the first enterable cell in normal mode, so a Left key that was not
        ' cancelled would leave column 5.
        Key(g, Keys.Left)                               ' 列 4 以下は通常モードでは入れない
        Assert.Equal(5, g.Col)
    End Sub

    ' スタッフモードで単価の欄を右クリックすると、編集メニューの項目を移したメニューが開き (項目が見えて押せる)、
    ' Esc で閉じると MouseUp の処理が戻って項目が編集メニューへ同じ順に返る
    <Fact> Public Sub RightClickPriceCell_MenuShowsEditItems_EscGivesThemBack()
        Dim f = Start(bStaff:=True)
        Dim g = f.gridValList
        Dim shown As Boolean = False, closed As Boolean = False
        ' The Opened handler is attached when the grid is given a context menu, so it hooks
        ' whichever strip the right-click assigns.
        AddHandler g.ContextMenuStripChanged,
            Sub() AddHandler g.ContextMenuStrip.Opened,
                      Sub(cms As ContextMenuStrip, e As EventArgs)
                          ' Visible alone is not enough: Owner shows that the Find item has really
                          ' been moved into the popup strip.
                          shown = f.mnuEditFind.Visible AndAlso f.mnuEditFind.Owner Is cms
                          ' &H100 is the Win32 WM_KEYDOWN message, here carrying Escape, sent
                          ' through the grid's protected WndProc while the menu is still open.
                          GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {Message.Create(g.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)})
                          closed = Not cms.Visible
                          cms.Close()                       ' Esc が効かなくてもテストが止まらないように
                      End Sub
        ' CellRect is a non-public C1FlexGrid method that gives the rectangle of cell (2, 3); the
        ' +3 offset below puts the click inside that cell.
        Dim rc As Rectangle = GetType(C1FlexGrid).GetMethod("CellRect", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {2, 3})
        ' OnMouseUp is invoked directly instead of sending a real mouse event, so the menu opens
        ' and closes before this call returns.
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Right, 1, rc.X + 3, rc.Y + 3, 0)})
        Assert.True(shown)
        Assert.True(closed)
        ' The right-click also moves the current cell to the clicked column 3.
        Assert.Equal(3, g.Col)
        ' Index 2 of the edit menu is where Find is expected to sit once the items come back.
        Assert.Same(f.mnuEditFind, f.mnuEdit.DropDownItems(2))
    End Sub

    <Fact> Public Sub EditList_WritesColumn_RejectsPriceOverLimit()
        Dim f = Start()
        Type(f.gridValList, 2, 5, "12345")
        Assert.Equal("12345", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100010'"))
        ' The database keeps the raw number, and the grid shows it with thousands separators.
        Assert.Equal("12,345", f.gridValList(2, 5))
        Assert.True(gbNeedSave)
        ' 120,000,000 is above the 100,000,000 limit, so the write is refused and ValPrice2 keeps
        ' its earlier empty value.
        Type(f.gridValList, 2, 6, "120000000")
        Assert.Contains("0～100,000,000の範囲で入力して下さい", Messages)
        Assert.Equal("", ValNow("SELECT ValPrice2 FROM Val160 WHERE Code='1602000000100010'"))
        Type(f.gridValList, 3, 7, "50")                 ' 灰色 (労務なし) の実行率は編集できない
        Assert.Equal("", ValNow("SELECT JPer FROM Val160 WHERE Code='1602000000100020'"))
    End Sub

    <Fact> Public Sub EditCode_Staff_MovesRowToTableOfNewFirstThreeDigits()
        Dim f = Start(bStaff:=True)
        ' Only the first three digits change, from 160 to 150, so the row should leave Val160 and
        ' appear in Val150.
        Type(f.gridValList, 2, 1, "1502000000100010")
        Assert.Equal("コンクリート打設", ValNow("SELECT vName FROM Val150 WHERE Code='1502000000100010'"))
        Assert.Equal("0", ValNow("SELECT COUNT(*) FROM Val160 WHERE Code='1602000000100010'"))
        ' 内訳 (ValCode) も新しい表へ移り、他の代価の内訳の中のコードは元の表で変わる
        Assert.Equal("2", ValNow("SELECT COUNT(*) FROM Val150s WHERE ValCode='1502000000100010'"))
        Assert.Equal("1502000000100010", ValNow("SELECT Code FROM Val160s WHERE ValCode='1602000000100020' AND ID=1"))
        ' 新しい 3 桁の表が無ければ行は元の表に残る
        Type(f.gridValList, 3, 1, "1612000000100020")
        Assert.Equal("型枠設置", ValNow("SELECT vName FROM Val160 WHERE Code='1612000000100020'"))
        Assert.Equal("3", ValNow("SELECT COUNT(*) FROM Val160s WHERE ValCode='1612000000100020'"))
        ' 空にしたコードに入れ直しても、設定の PlantTable のコードは変わらない
        gclsDbSet.Execute("INSERT INTO PlantTable (Code) VALUES ('2000000001')")
        Type(f.gridValList, 4, 1, "")
        Type(f.gridValList, 4, 1, "1602000000100031")
        Assert.Equal("植栽", ValNow("SELECT vName FROM Val160 WHERE Code='1602000000100031'"))
        Assert.Equal("2000000001", gclsDbSet.ExecuteScalarStr("SELECT Code FROM PlantTable"))
    End Sub

    <Fact> Public Sub EditIndex160_TypingIntoBlankLastRow_AddsIndexRow()
        Dim f = Start()
        ' Row 2 is the blank last row, which already carries ID 10001.
        Assert.Equal("10001", CStr(f.gridBigValIndex(2, 0)))
        Type(f.gridBigValIndex, 2, 1, "排水工")
        Assert.Equal("1602100000100000", ValNow("SELECT StrtCode FROM Val160_Ind WHERE BigIndex='排水工' AND ID=10001"))
        Assert.Equal("排水工", f.gridBigValIndex(2, 1))
    End Sub

    <Fact> Public Sub MoveRow_Staff_GivesCodeBetweenTargetAndNextRow()
        Dim f = Start(bStaff:=True)
        ' In staff mode the rows are counted with the basic-form and ⇒ rows visible, so row 6
        ' holds item 100050.
        f.gridValList.Select(6, 1)                      ' 1602000000100050
        f.mnuEditLineCut.PerformClick()
        f.gridValList.Select(2, 1)                      ' 100010 と 100020 の間へ
        f.mnuEditLinePut.PerformClick()
        ' The paste is finished only after pending messages are pumped, so the database and the
        ' grid are read after Pump.
        Pump()
        ' The moved row gets the midpoint of its neighbours' codes: (100010 + 100020) / 2 =
        ' 100015.
        Assert.Equal("舗装", ValNow("SELECT vName FROM Val160 WHERE Code='1602000000100015'"))
        Assert.Equal("1602000000100015", f.gridValList(3, 1))
    End Sub

    <Fact> Public Sub SaveOpenExit_CommitOnSave_AskOnOpenAndExit()
        PickFolder("Data")
        Dim f = Start(sSecondDir:="Data2")
        Type(f.gridValList, 2, 9, "保存する文献")
        f.mnuFileSave.PerformClick()
        Pump()
        ' Scalar reads the data file itself, so this shows that the save has committed.
        Assert.Equal("保存する文献", Scalar(ValMdb, "SELECT Reference FROM Val160 WHERE Code='1602000000100010'"))
        Type(f.gridValList, 2, 9, "保存しない文献")
        ' The answer is queued before Open, because Open asks whether to save the unsaved edit.
        Answers.Enqueue(MsgBoxResult.No)                ' 開く: 保存しない
        PickFolder("Data2")
        f.mnuFileOpen.PerformClick()
        Pump()
        Assert.Contains("変更を保存しますか？", Messages(Messages.Count - 1))
        Assert.EndsWith("File\Data2", f.Text)
        ' Answering No drops the second edit, so the saved text is still in the file.
        Assert.Equal("保存する文献", Scalar(ValMdb, "SELECT Reference FROM Val160 WHERE Code='1602000000100010'"))
        Type(f.gridValList, 2, 9, "終了で保存")
        Answers.Enqueue(MsgBoxResult.Yes)               ' 終了: 保存する
        f.mnuFileExit.PerformClick()
        Pump()
        ' The folder is now Data2, so the Yes answer on exit writes to Data2's LpVal.mdb.
        Assert.Equal("終了で保存", Scalar(AppDir & "File/Data2/LpVal.mdb", "SELECT Reference FROM Val160 WHERE Code='1602000000100010'"))
    End Sub

    <Fact> Public Sub Find_TwoKeywordsAnd_GroupsPerTable_JumpsToRow()
        Dim f = Start()
        Dim nRows, nBlankRows As Integer
        ' The callback is registered before the menu click and its results are read after the
        ' click returns, so it must run while the dialog is open.
        OnShown(Of dlgFilter)(Sub(d)
                                 d.cbo(0).Text = "型枠"
                                 d.cbo(1).Text = "合板"
                                 d.cmdFind.PerformClick()
                                 nRows = d.grid.Rows.Count - d.grid.Rows.Fixed
                                 Assert.Contains("ユーザー代価", CStr(d.grid(d.grid.Rows.Fixed, 0)) & CStr(d.grid(d.grid.Rows.Fixed, 1)))
                                 d.cbo(1).Text = " "                    ' 空白だけの 2 つ目の語は無いのと同じ
                                 d.cmdFind.PerformClick()
                                 nBlankRows = d.grid.Rows.Count - d.grid.Rows.Fixed
                                 d.Close()
                             End Sub)
        ' Find is opened from a price cell of the list.
        f.gridValList.Select(2, 5)
        f.mnuEditFind.PerformClick()
        Assert.Equal(2, nRows)                          ' 分類の見出しと 1 件
        Assert.Equal(2, nBlankRows)
        ' The jump should select the row with that code, whose name is read back from column 2.
        f.SetGridRowSearchCode(160, "1602000000100020")
        Assert.Equal("型枠設置", f.gridValList(f.gridValList.Row, 2))
        ' 最上項目が既にその代価の分類を出していても見つける
        f.cboSuperTopValIndex.Text = "ユーザー代価"
        Pump()
        f.SetGridRowSearchCode(160, "1602000000100030")
        Assert.Equal("植栽", f.gridValList(f.gridValList.Row, 2))
    End Sub

    <Fact> Public Sub CalcPrice_ComputesCompositePrices_ThenDeletes()
        ' 表の最後の行 (段飛びの探索の最後の段より後ろ) と、内訳の表の最後の行
        ' 基準数量 (vQuite) の無い行と、固定の表 Val800 の行
        Dim f = Start(sMoreRows:={"INSERT INTO Val160 (Code,vName,vUnit,vQuite) VALUES ('1602000000100060','縁石','m',1)",
                                  "INSERT INTO Val160s VALUES ('1602000000100060','2000000002',1,2,'')",
                                  "INSERT INTO Val160 (Code,vName,vUnit) VALUES ('1602000000100055','数量なし','式')",
                                  "INSERT INTO Val160s VALUES ('1602000000100055','2000000002',1,2,'')",
                                  "INSERT INTO Val800 (Code,vName,vUnit,vQuite) VALUES ('8002000000100010','八百','m',1)"})
        Dim nSheets As Integer
        ' Calc and then Close run inside the dialog; nSheets counts the tables listed after the
        ' calculation, excluding fixed rows.
        OnShown(Of dlgCalcPrice)(Sub(d)
                                    d.cmdCalc.PerformClick()
                                    nSheets = d.gridVal.Rows.Count - d.gridVal.Rows.Fixed
                                    d.Close()
                                End Sub)
        f.mnuEditCalcPrice.PerformClick()
        Assert.Contains("複合単価の計算が終了しました", Messages)
        Assert.Equal(5, nSheets)                        ' Val150, 190, 810, 800 と 160: Val800 は一度だけ
        ' 労務 20000×0.5 + 材料 1500×1.2
        Assert.Equal("11800", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100010'"))
        ' 同じ表の代価 11800×2 (+ 雑品 10%) + 材料 500×3
        Assert.Equal("27460", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100020'"))
        ' 樹木 801×10 ÷ 2 (切り捨て)
        Assert.Equal("4005", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100030'"))
        ' パッケージ (Special) は計算しない
        Assert.Equal("", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100050'"))
        ' 表の最後の行も計算する: 材料 500×2
        Assert.Equal("1000", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100060'"))
        ' 基準数量の無い行は割れないので単価を書かない (0 円にしない)
        Assert.Equal("", ValNow("SELECT ValPrice1 FROM Val160 WHERE Code='1602000000100055'"))
        ' The grid shows the new price formatted, without a reload.
        Assert.Equal("11,800", f.gridValList(2, 5))
        OnShown(Of dlgCalcPrice)(Sub(d)
                                    d.cmdDel.PerformClick()
                                    d.Close()
                                End Sub)
        f.mnuEditCalcPrice.PerformClick()
        ' COUNT of a column counts only non-null values, so 0 means Delete cleared every ValPrice1
        ' in Val160.
        Assert.Equal("0", ValNow("SELECT COUNT(ValPrice1) FROM Val160"))
    End Sub

    <Fact> Public Sub Print_PreviewShowsTickedRows()
        ' 最後に足した行がコードの順で最初に出る
        Dim f = Start(sMoreRows:={"INSERT INTO Val160 (Code,vName,vStand,vStand2,vUnit,ValPrice1,UserCode,Outline) VALUES ('1602000000100005','側溝','U形','t12','m',12345.6,'U-2','')"})
        Dim t As C1.C1Preview.RenderTable = Nothing, sFooter As String = ""
        ' frmPrint is closed from its own toolbar, so the print menu click can return.
        OnShown(Of frmPrint)(Sub(p)
                                t = p.doc.Body.Children.OfType(Of C1.C1Preview.RenderTable)().First()
                                sFooter = CType(p.doc.PageLayout.PageFooter, C1.C1Preview.RenderText).Text
                                p.tlbClose.PerformClick()
                            End Sub)
        OnShown(Of dlgPrintSet)(Sub(d)
                                   ' The print button is enabled only because the selected small
                                   ' heading is ticked.
                                   Assert.True(d._cmdPrint_1.Enabled)        ' 選択中の小分類にチェック
                                   d._cmdPrint_1.PerformClick()
                               End Sub)
        f.mnuFilePrint.PerformClick()
        Assert.StartsWith("ユーザー代価", t.Cells(2, 0).Text)                 ' 小分類の見出し
        Assert.Equal({"    側溝", "U形" & vbCrLf & "t12", "m", "12,346", "", "", "U-2"}, Enumerable.Range(0, 7).Select(Function(c) t.Cells(3, c).Text))
        Assert.Equal("    コンクリート打設", t.Cells(4, 0).Text)
        Assert.Equal("    植栽", t.Cells(6, 0).Text)
        Assert.Equal("　", t.Cells(7, 1).Text)           ' 通常モードでは基本形と ⇒ を印刷しない: 残りは最後のページを埋める空行
        ' The footer keeps the C1Preview page-number tag, which the preview fills in for each
        ' page.
        Assert.Equal("[PageNo]", sFooter)
    End Sub

    <Fact> Public Sub ClipBoard_CopyAndPasteCellWithKeys()
        Dim f = Start()
        Dim g = f.gridValList
        Type(g, 2, 8, "U-01")
        g.Select(2, 8)
        ' Keys.Control is combined with C, so the grid sees Ctrl+C as one key press.
        Key(g, Keys.C Or Keys.Control)
        g.Select(3, 8)
        Key(g, Keys.V Or Keys.Control)
        ' The paste is left in the editor until FinishEditing commits it and Pump lets the write
        ' run.
        g.FinishEditing()
        Pump()
        Assert.Equal("U-01", ValNow("SELECT UserCode FROM Val160 WHERE Code='1602000000100020'"))
    End Sub

    <Fact> Public Sub Version_ShowsFileVersionAndParentType()
        Dim f = Start()
        Dim sText As String = ""
        OnShown(Of dlgVersion)(Sub(d)
                                  ' The text of every control on the dialog is joined, so the
                                  ' version may appear on any label.
                                  sText = String.Join("|", d.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                  d.Close()
                              End Sub)
        f.mnuHelpVersion.PerformClick()
        Assert.Contains("Version " & GetMyFileVersion(True), sText)
    End Sub
End Class
