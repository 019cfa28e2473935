Option Strict Off
Imports System.Reflection

''' <summary>
''' テストの補助: テスト用データ (テストの出力フォルダの File\ を作り直す)、プログラムの起動 (一つのプロセスで一度だけ。
''' frmTop は mdlMain の中で一度だけ作られるので、次からは 開く と同じ手順でデータベースを開き直す)、
''' モーダルの画面とメッセージボックスの操作 (モーダルのループの中で動くタイマーから)。
''' </summary>
Partial Friend Module Env
    ''' <summary>
    ''' Both paths lie under the File folder that MakeData rebuilds; CyvirelMdb also receives the
    ''' rows of msRows.
    ''' </summary>
    Friend ReadOnly CyvirelMdb As String = AppDir & "File/Data/LpCyvirel.mdb"
    Friend ReadOnly BoxMdb As String = AppDir & "File/Data/LpBox.mdb"
    ''' <summary>
    ''' Set once by Prepare and kept for the whole process.
    ''' </summary>
    Private mfrmMain As frmMain
    ' 各種類に数行ずつ: 資材・機械、労務、エクステリア、ユーザー設定 (目次と単価)、樹木、規格樹木、県単価、施工パッケージ
    Private ReadOnly msRows() As String = {
        "INSERT INTO Cyvirel_Ind VALUES  (10001,'1000000000','1001000000','資材','鋼材','鉄筋'),  (10002,'1001000000','1002000000','','','形鋼'),  (10101,'1010000000','1011000000','','木材','製材'),  (20001,'8100000000','8101000000','労務','普通作業員','一般'),  (30001,'9950000000','9951000000','エクステリア','門扉','アルミ'),  (40001,'9890000000','9890001000','ユーザー大','ユーザー中','ユーザー小')",
        "INSERT INTO Cyvirel VALUES  ('1000000001','異形棒鋼','D10','t',80000,81000,0,0,0,0,0,0,0,0,1,NULL,'2012/04/01'),  ('10000000021','異形棒鋼','D13','t',82000,83000,0,0,0,0,0,0,0,0,2,NULL,'2012/04/01'),  ('100000000312','異形棒鋼','D16 自社','t',84000,85000,0,0,0,0,0,0,0,0,3,NULL,'2012/04/01'),  ('1001000001','H形鋼','100x100','t',90000,0,0,0,0,0,0,0,0,0,1,NULL,'2012/04/01'),  ('1010000001','杉板','15mm','m3',50000,0,0,0,0,0,0,0,0,0,1,NULL,'2012/04/01'),  ('8100000001','普通作業員','','人',15000,16000,0,0,0,0,0,0,0,0,1,NULL,'2012/04/01'),  ('8100000002','特殊作業員','','人',18000,19000,0,0,0,0,0,0,0,0,2,NULL,'2012/04/01'),  ('9950000001','アルミ門扉','W1000','基',120000,0,0,0,0,0,0,0,0,0,1,NULL,'2012/04/01'),  ('989000000012','ユーザー単価A','規格A','個',1000,1100,0,0,0,0,0,0,0,0,1,NULL,'2012/04/01'),  ('989000000022','ユーザー単価B','規格B','個',2000,2100,0,0,0,0,0,0,0,0,2,NULL,'2012/04/01')",
        "INSERT INTO Cyvirel_Memo VALUES ('1000000001','メモ1')",
        "INSERT INTO Woody_Index VALUES (1201,'高木')",
        "INSERT INTO Woody VALUES  ('12010000001',300,'ケヤキ','H3.0','本',30000,0,0,0,0,0,0,0,0,0,'U1','B1','2012/04/01'),  ('12010000002',350,'ケヤキ','H3.5','本',35000,0,0,0,0,0,0,0,0,0,'','','2012/04/01'),  ('12010000011',250,'サクラ','H2.5','本',25000,0,0,0,0,0,0,0,0,0,'','','2012/04/01')",
        "INSERT INTO WoodySub VALUES  ('13000000000',0,'規格樹木A','','','2012/04/01'),  ('13000000001',200,'規格樹木A','H2.0','本','2012/04/01'),  ('13000000002',300,'規格樹木A','H3.0','本','2012/04/01')",
        "INSERT INTO Cyvirel_Base_Ind VALUES  (1,0,'東京都','',NULL,NULL,NULL,NULL,NULL,NULL,NULL,NULL,NULL,NULL,''),  (1,1,'資材','生コン','東京','多摩',NULL,NULL,NULL,NULL,NULL,NULL,NULL,NULL,'tokyo.html')",
        "INSERT INTO Cyvirel_Base VALUES  ('12345678901234',1,1,0,1,'生コンクリート','18-8-25','m3',12000,11500,0,0,0,0,0,0,0,0,'T01')",
        "INSERT INTO Cyvirel_PackageStand (PStandCode,pName,pStand,pUnit,Price,PriceKen,PriceKei) VALUES ('10001','パッケージA','標準','m2',1000,1100,1200)"}

    ''' <summary>
    ''' True between Prepare and the first Start, so that Start skips reopening data that was just
    ''' built.
    ''' </summary>
    Private mbJustStarted As Boolean

    ' 初回だけデータを作って起動する (frmMain の Load → Main)。mdlMain に初めて触れた時に frmTop が作られるので、
    ' mdlMain に触れる前 (テストのクラスの New) に呼ぶ
    Friend Sub Prepare()
        ' Only the first call builds the data and shows the main form; later calls do nothing.
        If mfrmMain Is Nothing Then
            MakeData()
            ' The My.Forms default instance; Show runs its Load, and Pump lets that finish before
            ' tests go on.
            mfrmMain = Global.draneFen.My.MyProject.Forms.frmMain
            mfrmMain.Show()
            mbJustStarted = True
            Pump()
        End If
    End Sub

    ' テスト用データを作り直して開き直す (開く と同じ手順。起動したばかりならそのまま)
    Friend Function Start() As frmMain
        ' Clears messages, queued answers and leftover form actions so nothing from an earlier
        ' test is reused.
        Messages.Clear() : Answers.Clear() : mActions.Clear()
        If mbJustStarted Then
            mbJustStarted = False
        Else
            ' Order matters: the open transaction is rolled back, discarding the last test's
            ' unsaved edits, and the databases are closed before MakeData deletes the File folder;
            ' then they are reopened from Data, a new transaction begins, the unsaved flag is
            ' cleared, and price names, the exterior flag and the top form are refreshed for the
            ' fresh data.
            gclsDbCyvirel.Rollback()
            G_MdbOpenClose(False)
            MakeData()
            gsMdbDir = "Data"
            G_MdbOpenClose(True)
            gclsDbCyvirel.BeginTrans()
            gbNeedSave = False
            InitPriceName()
            gbHaveExterior = GetHaveExterior()
            frmTop.RefreshAll()
        End If
        ' Lets the forms handle their pending messages before the test acts.
        Pump()
        Return mfrmMain
    End Function

    Private Sub MakeData()
        If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
        ' The rows go in through a separate connection, while the program has the database closed
        ' or not yet open.
        Exec(CyvirelMdb, msRows)
    End Sub

    ' プログラムの接続で読む (保存前の値も見える)
    Friend Function Now(ByVal sSql As String) As String
        ' Uses the program's own connection inside its open transaction, so unsaved edits are
        ' seen; Scalar's new connection sees only saved data.
        Return gclsDbCyvirel.ExecuteScalarStr(sSql)
    End Function

    ' 種類の木 (vsgGroup0) の行を選ぶ: 2 労務 3 資材・機械 4 エクステリア 5 樹木 6 規格樹木 7 ユーザー設定 8 県単価 9 施工パッケージ
    Friend Sub Kind(ByVal nRow As Integer)
        ' Setting Row changes the selected kind; Pump(100) lets the row-change handling finish.
        frmTop.vsgGroup0.Row = nRow
        Pump(100)
    End Sub

End Module

Friend Module Ui
    Friend ReadOnly Property frmMain_ As frmMain
        Get
            ' The same My.Forms default instance that Prepare shows.
            Return Global.draneFen.My.MyProject.Forms.frmMain
        End Get
    End Property

    ' Private の手続きを呼ぶ (利用者の操作の入口のハンドラ)
    Friend Sub CallPrivate(ByVal o As Object, ByVal sName As String, ByVal ParamArray args() As Object)
        ' Looks the method up by name among non-public instance methods; an overloaded name makes
        ' GetMethod throw, and a missing one gives Nothing, so the Invoke call fails.
        o.GetType().GetMethod(sName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(o, args)
    End Sub

    ' マウスをグリッドの行 r、列 c の上に置く (MouseRow / MouseCol を使う操作の前に)
    Friend Function MouseAt(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r As Integer, ByVal c As Integer) As Point
        ' Scans the grid every 4 pixels across and 2 down, sending mouse moves until MouseRow and
        ' MouseCol equal r and c; if no point matches, the function ends without a value and
        ' returns an empty Point (0, 0).
        For x As Integer = 0 To g.Width Step 4
            For y As Integer = 0 To g.Height Step 2
                Raise(g, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
                If g.MouseRow = r AndAlso g.MouseCol = c Then Return New Point(x, y)
            Next
        Next
    End Function

    ' コントロールの On... を呼んで、利用者の操作と同じイベントを起こす (例: "OnDoubleClick")
    Friend Sub Raise(ByVal c As Control, ByVal sOn As String, ByVal e As EventArgs)
        ' Finds the protected On method taking e's type, for example OnMouseMove for a
        ' MouseEventArgs, and invokes it as a user's action would.
        c.GetType().GetMethod(sOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub
End Module
