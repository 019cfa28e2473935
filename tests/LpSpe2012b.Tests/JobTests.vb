Option Strict Off
Imports C1.Win.C1FlexGrid

''' <summary>
''' 一つの仕事に一つのテスト: 施工パッケージ型 (formPackageSpe)、単価の組込 (formIntoCyvirel)、特殊代価 (clsSpecialB)。
''' </summary>
<Collection("UI")>
Public Class JobTests
    ''' <summary>
    ''' Source value code passed to every Package call; the saved codes checked below begin with
    ''' these 17 characters.
    ''' </summary>
    Private Const TEMPLATE As String = "95000000000000001"

    ''' <summary>
    ''' The action is registered before ShowForm because ShowForm only returns once the form is
    ''' closed; the action runs inside that modal loop from the timer, and the returned string is
    ''' the form's answer, a code or "-2".
    ''' </summary>
    Private Function Package(ByVal action As Action(Of formPackageSpe), Optional ByVal sSpe As String = "P1001") As String
        OnShown(Of formPackageSpe)(action)
        Return New formPackageSpe().ShowForm(Nothing, sSpe, TEMPLATE)
    End Function

    ''' <summary>
    ''' Pages are found by their Tag, not their caption; First throws if no page carries the tag.
    ''' </summary>
    Private Sub SelectTab(ByVal f As Form, ByVal sTag As String)
        Dim tab As TabControl = Ctl(Of TabControl)(f, "tabPage")
        tab.SelectedTab = tab.TabPages.Cast(Of TabPage)().First(Function(p) CStr(p.Tag) = sTag)
    End Sub

    ''' <summary>
    ''' Reads through a new connection, so only what the form saved is seen; the code is pasted
    ''' straight into the SQL text.
    ''' </summary>
    Private Function ValStand(ByVal sCode As String) As String
        Return Scalar(ValMdb, "SELECT vStand FROM Val950 WHERE Code='" & sCode & "'")
    End Function

    <Fact>
    Public Sub Package_OK_WritesValAndHistory_AndTheSameAnswersReuseTheCode()
        Start()
        Dim sCode As String = Package(Sub(f) Ctl(Of Button)(f, "cmdOK").PerformClick())
        ' The first 36 characters are the 17-character TEMPLATE, the 5-character row number 00101
        ' and 14 more characters: 17 + 5 + 14 = 36.
        Assert.Equal(120, sCode.Length)
        Assert.Equal(TEMPLATE & "00101" & "31000000100010", sCode.Substring(0, 36))
        Assert.Equal("高木 H3.0m 支柱有り 二脚鳥居型 L=4.0m 0%", ValStand(sCode))
        Assert.Equal("12000", Scalar(ValMdb, "SELECT PackageStandardPrice FROM Val950 WHERE Code='" & sCode & "'"))
        Assert.Equal("0000000101,0000000102,0000000103,0000000104,0000000200,3100000010001",
                     Scalar(ValMdb, "SELECT group_concat(Code) FROM (SELECT Code FROM Val950s WHERE ValCode='" & sCode & "' ORDER BY ID)"))
        ' Answering the same way again returns the same code and adds no second SpeHistory row, so
        ' the count stays 1.
        Assert.Equal(sCode, Package(Sub(f) Ctl(Of Button)(f, "cmdOK").PerformClick()))
        Assert.Equal("1", Scalar(ValMdb, "SELECT COUNT(*) FROM SpeHistory"))
    End Sub

    <Fact>
    Public Sub Package_CancelAndCloseBox_ReturnMinus2_AndWriteNothing()
        Start()
        ' Both the Cancel button and closing the window give "-2", and Val950 keeps its 2 starting
        ' rows.
        Assert.Equal("-2", Package(Sub(f) Ctl(Of Button)(f, "cmdCancel").PerformClick()))
        Assert.Equal("-2", Package(Sub(f) f.Close()))
        Assert.Equal("2", Scalar(ValMdb, "SELECT COUNT(*) FROM Val950"))
    End Sub

    <Fact>
    Public Sub Package_WithoutTheSourceItemRow_KeepsTheStoredItem_AndReturnsMinus2()
        Start()
        Dim sCode As String = Package(Sub(f) Ctl(Of Button)(f, "cmdOK").PerformClick())
        ' 元の代価の行が無くなった後で同じ答え (同じコード) を保存する
        Exec(ValMdb, "DELETE FROM Val950 WHERE Code='" & TEMPLATE & "'")
        ' With the source row gone, OK shows one message and leaves the dialog open; the action
        ' then closes it, which yields "-2", and the row saved by the first run keeps its name and
        ' its 6 items.
        Assert.Equal("-2", Package(Sub(f)
                                       Ctl(Of Button)(f, "cmdOK").PerformClick()
                                       If f.DialogResult = DialogResult.None Then f.Close()
                                   End Sub))
        Assert.Single(Messages)
        Assert.Equal("植栽工", Scalar(ValMdb, "SELECT vName FROM Val950 WHERE Code='" & sCode & "'"))
        Assert.Equal("6", Scalar(ValMdb, "SELECT COUNT(*) FROM Val950s WHERE ValCode='" & sCode & "'"))
    End Sub

    <Fact>
    Public Sub Package_OptionNashi_DisablesThePriceGrid_AndPicksItsRow()
        Start()
        Dim bGridEnabled As Boolean = True
        Dim sCode As String = Package(Sub(f)
                                          ' ListIndex 1 picks the second option (支柱無し); the grid's
                                          ' Enabled is read before OK, while the form is still up.
                                          f.Controls.OfType(Of userOptionBox)().First().ListIndex = 1
                                          bGridEnabled = f.Controls.OfType(Of C1FlexGrid)().First().Enabled
                                          Ctl(Of Button)(f, "cmdOK").PerformClick()
                                      End Sub)
        Assert.False(bGridEnabled)
        ' Row 00102 is chosen and, with the grid disabled, the 14 characters after it are all
        ' zeros.
        Assert.Equal(TEMPLATE & "00102" & New String("0"c, 14), sCode.Substring(0, 36))
        Assert.Equal("高木 H3.0m 支柱無し 0%", ValStand(sCode))
        Assert.Equal("9000", Scalar(ValMdb, "SELECT PackageStandardPrice FROM Val950 WHERE Code='" & sCode & "'"))
    End Sub

    <Fact>
    Public Sub Package_UncheckedKeijou_WritesTheNotNeededCode_AfterReportingTheBadListCode()
        Start()
        Dim sCode As String = Package(Sub(f)
                                          ' With the first check box cleared, the P1002 form shows
                                          ' exactly one message about the list code's separators
                                          ' and still saves, storing the text 布掛 単価不要.
                                          f.Controls.OfType(Of CheckBox)().First().Checked = False
                                          Ctl(Of Button)(f, "cmdOK").PerformClick()
                                      End Sub, "P1002")
        Assert.Equal({"単価コードの区切り文字が複数あります。"}, Messages.ToArray())
        Assert.Equal(TEMPLATE & "00101" & "00000001050000", sCode.Substring(0, 36))
        Assert.Equal("布掛 単価不要", ValStand(sCode))
    End Sub

    <Fact>
    Public Sub Package_InputBox_AppliesItsFormulasToThePriceRow()
        Start()
        Dim sCode As String = Package(Sub(f)
                                          ' The typed 10.55 shows up as 10.5 in the stored cStand
                                          ' text and as 00000000105000 in the 14 characters after
                                          ' the first 36 of the code.
                                          f.Controls.OfType(Of TextBox)().First().Text = "10.55"
                                          Ctl(Of Button)(f, "cmdOK").PerformClick()
                                      End Sub)
        ' Start leaves UsedCyvirel empty, so row 0 is the price row the form added, with its price
        ' recalculated to 2763.
        Dim dr As DataRow = Spe.UsedCyvirel.Rows(0)
        Assert.Equal("3100000010001", dr("Code"))
        Assert.Equal("二脚鳥居型 L=4.0m 割増10.5％", dr("cStand"))
        Assert.Equal(2763D, dr("UsedPrice1"))
        Assert.Equal("00000000105000", sCode.Substring(36, 14))
    End Sub

    <Fact>
    Public Sub Package_GridEdit_RefusesAPriceWithThreeDecimals()
        Start()
        Dim sPrice As String = "", nEdit As Integer
        Package(Sub(f)
                    Dim g As C1FlexGrid = f.Controls.OfType(Of C1FlexGrid)().First()
                    ' Type edits row 1, column 6; the three-decimal entry is refused with a
                    ' message and the PRICE cell keeps 2,500, then 2600.5 is accepted and EDIT
                    ' becomes 1.
                    Type(g, 1, 6, "2600.125")
                    sPrice = g(1, "PRICE")
                    Type(g, 1, 6, "2600.5")
                    nEdit = g(1, "EDIT")
                    Ctl(Of Button)(f, "cmdCancel").PerformClick()
                End Sub)
        Assert.Equal({"小数点以下は２桁までで入力して下さい。"}, Messages.ToArray())
        Assert.Equal("2,500", sPrice)
        Assert.Equal(1, nEdit)
    End Sub

    ' 施工パッケージ型 nSpe の行を足す (各行 "DataOrder;J1;J2;J3", データ行はその後に ";StandardPrice")
    Private Sub AddPackage(ByVal nSpe As Integer, ByVal sRows() As String)
        For Each s As String In sRows
            Dim v() As String = Split(s, ";")
            ' Rows with a fifth field get it as StandardPrice and KPER 1, others NULL for both;
            ' for example "101;H3.0m;高木;有り;12000" inserts DataOrder 101, J1 H3.0m, J2 高木, J3 有り
            ' and price 12000, while "1;規格;樹種;支柱の有無" leaves both NULL.
            Exec(ValMdb, "INSERT INTO Special_Package (SpecialCode, DataOrder, J1, J2, J3, StandardPrice, KPER) VALUES (" & nSpe & "," & v(0) & ",'" & v(1) & "','" & v(2) & "','" & v(3) & "'," & If(v.Length > 4, v(4) & ",1", "NULL,NULL") & ")")
        Next
    End Sub

    <Fact>
    Public Sub Package_LinkToALaterSlot_ListsOnlyTheRowsOfTheChosenAncestor_AndTheButtonsStayBelow()
        Start()
        ' 規格 (J1) は後ろの樹種 (J2) に、最後の欄の支柱の有無 (J3) は規格につながる
        AddPackage(1003, {"1;規格;樹種;支柱の有無", "2;COMBO;COMBO;OPTION", "3;J2;-1;J1",
                          "101;H3.0m;高木;有り;12000", "102;H3.0m;中木;無し;9000", "103;H2.0m;中木;有り;5000"})
        ' sOptions collects the option box's item texts joined by commas; bBelow checks that the
        ' OK button's top lies below the option box's bottom once the box is refilled.
        Dim sOptions As String = "", bBelow As Boolean
        Dim sCode As String = Package(Sub(f)
                                          f.Controls.OfType(Of ComboBox)()(1).SelectedIndex = 1   ' 樹種 = 中木 (規格は H3.0m)
                                          Dim opt As userOptionBox = f.Controls.OfType(Of userOptionBox)().First()
                                          sOptions = Join(Enumerable.Range(0, opt.ListCount).Select(Function(i) opt.ItemText(i)).ToArray(), ",")
                                          bBelow = Ctl(Of Button)(f, "cmdOK").Top > opt.Bottom
                                          Ctl(Of Button)(f, "cmdOK").PerformClick()
                                          ' Closes the dialog only if OK did not, so the modal
                                          ' call returns either way.
                                          If f.DialogResult = DialogResult.None Then f.Close()
                                      End Sub, "P1003")
        ' Only row 102 matches H3.0m with 中木, so the option list holds just 無し and that row number
        ' follows TEMPLATE.
        Assert.Equal("無し", sOptions)
        Assert.True(bBelow)
        Assert.Equal(TEMPLATE & "00102", sCode.Substring(0, 22))
    End Sub

    <Fact>
    Public Sub Package_AGridGreyedByItsLink_GivesNoAnswer_AndAnswersWithoutADataRowAreRefused()
        Start()
        ' Rows 10 and 11 carry settings in J2 (a CRILIST entry and an answer-text column); data
        ' rows 101 to 103 have no row for 無し with 山地.
        AddPackage(1004, {"1;支柱の有無;支柱;地域", "2;COMBO;CYVIREL;COMBO", "3;;J1;-1", "10;;CRILIST:3100000010|二脚鳥居型;", "11;;CRILISTANSWERTEXTCOL:1;",
                          "101;有り;二脚鳥居型;山地;15000", "102;有り;二脚鳥居型;平地;12000", "103;無し;-;平地;9000"})
        Dim bStays As Boolean
        Dim sCode As String = Package(Sub(f)
                                          Dim cbo() As ComboBox = f.Controls.OfType(Of ComboBox)().ToArray()
                                          cbo(0).SelectedIndex = 1   ' 無し: 支柱のグリッドは灰色になる
                                          cbo(1).SelectedIndex = 0   ' 山地: 無しと山地のデータ行は無い
                                          Ctl(Of Button)(f, "cmdOK").PerformClick()
                                          ' Read right after the first OK: the refused answer must
                                          ' leave the dialog open.
                                          bStays = f.DialogResult = DialogResult.None
                                          ' Index 1 is 平地, which with 無し matches row 103.
                                          cbo(1).SelectedIndex = 1
                                          Ctl(Of Button)(f, "cmdOK").PerformClick()
                                          If f.DialogResult = DialogResult.None Then f.Close()
                                      End Sub, "P1004")
        Assert.Equal({"該当するデータがありません。"}, Messages.ToArray())
        Assert.True(bStays)
        Assert.Equal(TEMPLATE & "00103", sCode.Substring(0, 22))
    End Sub

    <Fact>
    Public Sub Picker_OK_ReturnsTheRowOfThePassedCode()
        Start()
        ' OK takes the row of the passed code; the result joins code, name, standard, unit and
        ' price by tabs, the price with a thousands separator.
        OnShown(Of formIntoCyvirel)(Sub(f) Ctl(Of Button)(f, "cmdOK").PerformClick())
        Assert.Equal(Join({"3100000020", "丸太支柱", "八ッ掛 L=4.0m", "組", "3,200"}, vbTab),
                     New formIntoCyvirel().GS_CyvirelDetail("3100000020", ""))
    End Sub

    <Fact>
    Public Sub Picker_OtherUnit_IsRefusedAndTheDialogStays()
        Start()
        Dim bStays As Boolean
        OnShown(Of formIntoCyvirel)(Sub(f)
                                        Ctl(Of Button)(f, "cmdOK").PerformClick()
                                        ' Visible is read after OK: a row whose unit is not 本
                                        ' keeps the dialog up, and Cancel then makes
                                        ' GS_CyvirelDetail return an empty string.
                                        bStays = f.Visible
                                        Ctl(Of Button)(f, "cmdCancel").PerformClick()
                                    End Sub)
        Assert.Equal("", New formIntoCyvirel().GS_CyvirelDetail("3100000020", "本"))
        Assert.True(bStays)
        Assert.Equal({"単位が「本」以外のものは組み込めません。"}, Messages.ToArray())
    End Sub

    <Fact>
    Public Sub Picker_Search_AndCombinesTerms_SavesHistory_AndReturnsTheKenPrice()
        Start()
        Dim sHelp As String = ""
        OnShown(Of formIntoCyvirel)(Sub(f)
                                        ' The terms 竹 and 県 are joined with cboCase index 1 and
                                        ' the search finds one row, which the last-row selection
                                        ' then takes.
                                        SelectTab(f, "FIND")
                                        Ctl(Of ComboBox)(f, "cboFind0").Text = "竹"
                                        Ctl(Of ComboBox)(f, "cboCase").SelectedIndex = 1
                                        Ctl(Of ComboBox)(f, "cboFind1").Text = "県"
                                        Ctl(Of Button)(f, "cmdFind0").PerformClick()
                                        sHelp = Ctl(Of Label)(f, "lblHelp").Text
                                        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "gridFind")
                                        g.Row = g.Rows.Count - 1
                                        Ctl(Of Button)(f, "cmdOK").PerformClick()
                                    End Sub)
        Assert.Equal(Join({"31000000300001", "竹支柱", "布掛 (県単価)", "m", "760"}, vbTab),
                     New formIntoCyvirel().GS_CyvirelDetail("3100000010", ""))
        Assert.Equal("検索結果: 1 件", sHelp)
        ' Both search terms are kept in the work database's _Public table, under IDs 851 and 901.
        Assert.Equal("竹", Scalar(WorkMdb, "SELECT LclStr1 FROM _Public WHERE ID=851"))
        Assert.Equal("県", Scalar(WorkMdb, "SELECT LclStr1 FROM _Public WHERE ID=901"))
    End Sub

    <Fact>
    Public Sub Picker_SearchOver500Hits_ShowsThe500InIndexOrder()
        Start()
        ' 竹試 600 件 (Index は 10-609 の並べ替え) と 竹支柱 2 件: 表示は 500 件で、最後の 2 行は Index 506, 507
        Exec(AppDir & "File/Data/LpCyvirel.mdb", "WITH RECURSIVE k(n) AS (SELECT 0 UNION ALL SELECT n+1 FROM k WHERE n<599) " &
             "INSERT INTO Cyvirel (Code, cName, cUnit, Price1, [Index]) SELECT '31000' || (10000+n), '竹試', 'm', 100, (n*37)%600+10 FROM k")
        Dim sLast As String = ""
        OnShown(Of formIntoCyvirel)(Sub(f)
                                        SelectTab(f, "FIND")
                                        Ctl(Of ComboBox)(f, "cboFind0").Text = "竹"
                                        Ctl(Of Button)(f, "cmdFind0").PerformClick()
                                        Dim g As C1FlexGrid = Ctl(Of C1FlexGrid)(f, "gridFind")
                                        sLast = g(g.Rows.Count - 2, "ID") & "," & g(g.Rows.Count - 1, "ID")
                                        Ctl(Of Button)(f, "cmdCancel").PerformClick()
                                    End Sub)
        ' The picker opens here, after its action was registered; the returned string is not
        ' checked.
        Call New formIntoCyvirel().GS_CyvirelDetail("3100000010", "")
        Assert.Equal("506,507", sLast)
    End Sub

    <Fact>
    Public Sub Picker_MadeTab_ListsTheUsedPricesForStaff()
        ' Staff mode; the two rows added below fill UsedCyvirel's first five columns in order, the
        ' rest staying DBNull, and give the MADE grid a Rows.Count of 3.
        Start(True)
        Spe.UsedCyvirel.Rows.Add("3100000010001", "丸太支柱", "特注", "組", 2600)
        Spe.UsedCyvirel.Rows.Add("8100000010", "造園工", "", "人", 21500)
        Dim nRows As Integer
        OnShown(Of formIntoCyvirel)(Sub(f)
                                        SelectTab(f, "MADE")
                                        nRows = Ctl(Of C1FlexGrid)(f, "gridMade").Rows.Count
                                        Ctl(Of Button)(f, "cmdOK").PerformClick()
                                    End Sub)
        Assert.Equal(Join({"3100000010001", "丸太支柱", "特注", "組", "2,600"}, vbTab),
                     New formIntoCyvirel().GS_CyvirelDetail("3100000010001", ""))
        Assert.Equal(3, nRows)
    End Sub

    <Fact>
    Public Sub Spe_ShownAndHidden_MakeTheValueCodeFromPlanttable()
        Start()
        Spe.AutoCalcCondition = "運搬割増"
        Const NEWCODE As String = "95010000015000000000000000000000006"
        ' The first call, with False, has no form action registered, so it must finish without
        ' leaving a formSpe open; the second, with True, is answered by pressing the AcceptButton,
        ' and both return the same code.
        Assert.Equal(NEWCODE, Spe.ShowSpe("90410", "950100000150", "", "", Nothing, False, True))
        OnShown(Of formSpe)(Sub(f) f.AcceptButton.PerformClick())
        Assert.Equal(NEWCODE, Spe.ShowSpe("90410", "950100000150", "", "", Nothing, True, True))
        Assert.Equal("7", Scalar(ValMdb, "SELECT COUNT(*) FROM Val950s WHERE ValCode='" & NEWCODE & "'"))
    End Sub

    <Fact>
    Public Sub SpeError_ReportsAndWritesLpSpeErrIni()
        Start()
        ' The error file is looked for beside the clsSpecialB assembly and deleted first, so the
        ' check reads only what this call writes.
        Dim sIni As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(clsSpecialB).Assembly.Location), "LpSpeErr.ini")
        If IO.File.Exists(sIni) Then IO.File.Delete(sIni)
        ' No Val999 data exists for this code, so the call returns an empty string, shows one
        ' message naming the method with its first two arguments, and writes Val999 into the file.
        Assert.Equal("", Spe.MakePlantValData("999000000150", "90410", ""))
        Assert.Single(Messages)
        Assert.Contains("Val999", IO.File.ReadAllText(sIni))
        Assert.Contains("clsSpecialB.MakePlantValData(999000000150,90410)", Messages(0))
    End Sub
End Class
