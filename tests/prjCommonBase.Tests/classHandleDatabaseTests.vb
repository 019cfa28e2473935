Option Strict Off
Option Explicit On

Imports System.IO
Imports Xunit

' classHandleDatabase を一時フォルダの SQLite ファイル (名前は .mdb) で試す
Public Class classHandleDatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder under the temp directory, because xUnit builds a new instance
    ''' of the class for every test. The GUID "N" format has no hyphens, so the name is plain
    ''' letters and digits. Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly msDir As String
    Private ReadOnly msPath As String          ' 呼出し側と同じ \ 区切りのパス

    Public Sub New()
        msDir = Path.Combine(Path.GetTempPath(), "dbtest" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(msDir, "File"))
        ' The path mixes "/" and "\" on purpose. Every database opened in these tests goes through
        ' this same form of path.
        msPath = msDir & "/File\LpVal.mdb"
        ' A zero-byte file is written before the first connection opens. Replace turns the "\"
        ' into "/" so the file API gets a path that resolves on its own.
        File.WriteAllBytes(Replace(msPath, "\", "/"), New Byte() {})
        Dim db As New classHandleDatabase
        db.ConnectionPath = msPath
        ' COLLATE NOCASE on the text columns makes the later comparisons ignore case, so
        ' vName='ABC' matches both 'Abc' and 'abc'. Outline is given a default, but the insert
        ' below sets it to NULL in every row.
        db.Execute("CREATE TABLE Val160 (Code TEXT COLLATE NOCASE, vName TEXT COLLATE NOCASE, vStand TEXT COLLATE NOCASE, " &
                   "ValPrice1 CURRENCY, [Index] INT, ID INT, Outline TEXT COLLATE NOCASE DEFAULT '基本形')")
        ' There are three rows. 160001 has price 100 and Index 2. 160002 has '⇒' in vStand and
        ' Index 1. 160103 has a NULL price and Index 3. The asserts below are traced against these
        ' values.
        db.Execute("INSERT INTO Val160 VALUES ('160001','Abc',NULL,100,2,10001,NULL),('160002','abc','x⇒',5,1,10101,NULL),('160103','X','s',NULL,3,10002,NULL)")
        ' The setup connection is closed so that each test starts from its own object made by
        ' OpenDb.
        db.ConnectionClose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes any extra database a test created in the folder, such
        ' as LpCyvirel.mdb.
        Directory.Delete(msDir, True)
    End Sub

    ''' <summary>
    ''' A fresh object with only the path set. Each test closes it at its end.
    ''' </summary>
    Private Function OpenDb() As classHandleDatabase
        OpenDb = New classHandleDatabase
        OpenDb.ConnectionPath = msPath
    End Function

    <Fact>
    Public Sub AccessFunctions_IIfIsNullLeftRightLenMidInStr_AndNoCaseCompare()
        Dim db As classHandleDatabase = OpenDb()
        ' Trace: the WHERE keeps 160001 and 160103, sorted by Code. Row 0 (160001) has a NULL
        ' vStand, giving '', and price 100, where IsNull=0 is true, giving 100. Row 1 (160103) has
        ' a NULL price, so the IIf gives -1.
        Dim dt As DataTable = db.DataTable(
            "SELECT IIf(IsNull(vStand),'',vStand) AS s, IIf(IsNull(ValPrice1)=0,ValPrice1,-1) AS p, LEFT(Code,3) AS l, RIGHT(Code,2) AS r, " &
            "LEN(Code) AS n, MID(Code,4,2) AS m, MID(Code,5) AS m2, INSTR(vName,'B') AS i " &
            "FROM Val160 WHERE ISNULL(Outline) AND INSTR(IIF(ISNULL([vStand]),'',[vStand]),'⇒')=0 ORDER BY Code")
        Assert.Equal(2, dt.Rows.Count)                     ' 160002 は '⇒' で外れる
        Assert.Equal("", dt.Rows(0)("s"))
        Assert.Equal("s", dt.Rows(1)("s"))
        Assert.Equal(100D, CDec(dt.Rows(0)("p")))
        Assert.Equal(-1D, CDec(dt.Rows(1)("p")))
        Assert.Equal("160", dt.Rows(0)("l"))
        ' For '160001': RIGHT(…,2)='01', MID(…,4,2) takes characters 4 and 5, giving '00', and
        ' MID(…,5) takes from character 5 to the end, giving '01'.
        Assert.Equal("01", dt.Rows(0)("r"))
        ' The length comes back as a 64-bit integer, so the expected value is written as 6L.
        Assert.Equal(6L, dt.Rows(0)("n"))
        Assert.Equal("00", dt.Rows(0)("m"))
        Assert.Equal("01", dt.Rows(0)("m2"))
        Assert.Equal(2L, dt.Rows(0)("i"))                  ' InStr は大文字小文字を区別しない
        ' Jet と同じく文字の比較は大文字小文字を区別しない (COLLATE NOCASE の列)
        Assert.Equal(2D, db.ExecuteScalarNum("SELECT COUNT(*) FROM Val160 WHERE vName='ABC'"))
        db.ConnectionClose()
    End Sub

    <Fact>
    Public Sub AccessStatements_ModTopAmpersandIndexDeleteStar()
        Dim db As classHandleDatabase = OpenDb()
        ' Trace: 10001 MOD 10000 = 1 matches. 10101 gives 101 and 1, so it fails both tests. 10002
        ' MOD 100 = 2 matches. The count is 2.
        Assert.Equal(2D, db.ExecuteScalarNum("SELECT COUNT(*) FROM Val160 WHERE [ID] MOD 10000=1 OR ([ID] MOD 100 = 2)"))
        ' Jet の BETWEEN は両端が逆でも範囲 (004 の並べ替えが負の ID を読み戻す形)
        Assert.Equal(db.ExecuteScalarNum("SELECT COUNT(*) FROM Val160 WHERE -[ID] BETWEEN -1 AND -20000 + 1"), db.ExecuteScalarNum("SELECT COUNT(*) FROM Val160 WHERE [ID] BETWEEN 1 AND 20000 - 1"))
        ' This makes sure the equality above is not just 0 = 0.
        Assert.NotEqual(0D, db.ExecuteScalarNum("SELECT COUNT(*) FROM Val160 WHERE [ID] BETWEEN 1 AND 20000 - 1"))
        ' The ';' inside the string literal and the trailing ';' must both be accepted. Sorting
        ' DESC with TOP 1 gives the largest code, 160103.
        Assert.Equal("160103", db.ExecuteScalarStr("SELECT TOP 1 Code FROM Val160 WHERE Code<>'a;b' ORDER BY Code DESC;"))
        Assert.Equal(1, db.DataTable("SELECT TOP 1 * FROM Val160").Rows.Count)
        ' Index is written unbracketed. Sorting ascending puts 160002 (Index 1) first.
        Dim dt As DataTable = db.DataTable("SELECT Code,Index FROM Val160 ORDER BY Index")
        Assert.Equal("160002", dt.Rows(0)("Code"))
        Assert.Equal(1, dt.Rows(0)("Index"))
        ' 同じ SELECT の中で前の別名を使う (001 dlgCalcPrice の Price1)
        dt = db.DataTable("SELECT Code, ValPrice1*2 AS Price1, Price1 FROM Val160 WHERE Code='160001'")
        ' The second column repeats the name Price1 and is read as Price11. It carries the alias
        ' value, 100 × 2 = 200.
        Assert.Equal(200D, CDec(dt.Rows(0)("Price11")))
        ' 001 の移動: 'コード頭' & RIGHT(...)、文字の中の & と MOD はそのまま
        db.Execute("UPDATE Val160 SET [Code]='170' & RIGHT([Code],LEN([Code])-3) WHERE LEFT([Code],3)='160' AND vName<>'A&B MOD'")
        Assert.Equal("170001", db.ExecuteScalarStr("SELECT Code FROM Val160 WHERE ID=10001"))
        ' "DELETE *FROM" with no space before FROM and doubled spaces after it must still run.
        ' Removing 170001 leaves 2 rows.
        db.Execute("DELETE *FROM  Val160 WHERE Code='170001';")
        Assert.Equal(2D, db.ExecuteScalarNum("SELECT COUNT(*) FROM Val160"))
        db.ConnectionClose()
    End Sub

    <Fact>
    Public Sub ExternalTable_PathWithPassword_InSelectAndUpdateJoin()
        ' A second database file in the same folder, using the same mixed separators as msPath.
        Dim sCyv As String = msDir & "/File\LpCyvirel.mdb"
        File.WriteAllBytes(Replace(sCyv, "\", "/"), New Byte() {})
        Dim cyv As New classHandleDatabase
        cyv.ConnectionPath = sCyv
        cyv.Execute("CREATE TABLE Cyvirel (Code TEXT COLLATE NOCASE, Price1 CURRENCY, Price3 CURRENCY)")
        cyv.Execute("INSERT INTO Cyvirel VALUES ('160001', 7, 30)")
        cyv.ConnectionClose()

        Dim db As classHandleDatabase = OpenDb()
        ' A transaction is open while the external file is read and joined. Rollback at 102 undoes
        ' the UPDATE.
        db.BeginTrans()
        ' The external table is named by its bracketed path plus ";PWD=xyz". Only 160001 exists in
        ' both tables, so the join gives one row.
        Dim dt As DataTable = db.DataTable("SELECT Vals.Code, Cyvirel.Price1 FROM [" & sCyv & ";PWD=xyz].Cyvirel AS Cyvirel INNER JOIN Val160 AS Vals ON Cyvirel.Code = Vals.Code")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(7D, CDec(dt.Rows(0)("Price1")))
        ' 004 dlgImport の形: UPDATE 表 INNER JOIN [外部].表 AS 元 ON ... SET 表.列=元.列
        db.Execute("UPDATE Val160 INNER JOIN [" & sCyv & ";PWD=xyz].Cyvirel AS 元 ON Val160.[Code]=元.Code SET Val160.ValPrice1=元.Price3,Val160.vStand=元.Code")
        Assert.Equal(30D, db.ExecuteScalarNum("SELECT ValPrice1 FROM Val160 WHERE Code='160001'"))
        Assert.Equal(5D, db.ExecuteScalarNum("SELECT ValPrice1 FROM Val160 WHERE Code='160002'"))
        db.Rollback()
        db.ConnectionClose()
    End Sub

End Class
