Option Strict Off
Imports System.Reflection

''' <summary>
''' テストの補助: テスト用データ (テストの出力フォルダの File\ を毎回作り直す)、プログラムの起動と終了、
''' モーダルの画面とメッセージボックスの操作 (モーダルのループの中で動くタイマーから)。
''' </summary>
Partial Friend Module Env
    ''' <summary>
    ''' LpVal.mdb inside the File folder that Start builds again each time.
    ''' </summary>
    Friend ReadOnly ValMdb As String = AppDir & "File/Data/LpVal.mdb"

    ' 代価 160 の小分類 (ID 1) に 5 行 (基本形と ⇒ は通常モードで隠れる、特殊代価、パッケージ) と内訳、単価
    Private ReadOnly msRows() As String = {
        "INSERT INTO Val160 (Code,vName,vStand,vUnit,JPer,Outline,Special,vQuite,Zappi) VALUES ('1602000000100010','コンクリート打設','人力','m3',80,'','',1,'')",
        "INSERT INTO Val160 (Code,vName,vStand,vUnit,JPer,Outline,Special,vQuite,Zappi) VALUES ('1602000000100020','型枠設置','合板','m2',NULL,'','',1,'10,0,0,0,0,0,0,0,0,0')",
        "INSERT INTO Val160 (Code,vName,vStand,vUnit,Outline,Special,vQuite) VALUES ('1602000000100030','植栽','高木','本','特殊代価','',2)",
        "INSERT INTO Val160 (Code,vName,vStand,vUnit,Outline,Special,vQuite) VALUES ('1602000000100040','基本の代価','標準','式','基本形','',1)",
        "INSERT INTO Val160 (Code,vName,vStand,vUnit,Outline,Special,vQuite) VALUES ('1602000000100050','舗装','A⇒B','m2','','P01',1)",
        "INSERT INTO Val160s VALUES ('1602000000100010','8101000010',1,0.5,'')",
        "INSERT INTO Val160s VALUES ('1602000000100010','2000000001',2,1.2,'')",
        "INSERT INTO Val160s VALUES ('1602000000100020','1602000000100010',1,2,'1')",
        "INSERT INTO Val160s VALUES ('1602000000100020','2000000002',2,3,'')",
        "INSERT INTO Val160s VALUES ('1602000000100020','0000000003',3,1,'')",
        "INSERT INTO Val160s VALUES ('1602000000100030','3000000001',1,10,'')",
        "INSERT INTO Val160s VALUES ('1602000000100040','2000000001',1,1,'')"}
    ''' <summary>
    ''' These are the prices of the component codes used in Val160s. All four rows, the Woody one
    ''' included, go into LpCyvirel.mdb at 672.
    ''' </summary>
    Private ReadOnly msPrices() As String = {
        "INSERT INTO Cyvirel (Code,Price1) VALUES ('8101000010',20000)",
        "INSERT INTO Cyvirel (Code,Price1) VALUES ('2000000001',1500)",
        "INSERT INTO Cyvirel (Code,Price1) VALUES ('2000000002',500)",
        "INSERT INTO Woody (Code,Price1) VALUES ('3000000001',801)"}

    ' テスト用データを作り直して起動する (bStaff: LpStaff を置く、sSecondDir: 2 つ目のデータフォルダ、sMoreRows: LpVal に足す行)
    Friend Function Start(Optional ByVal bStaff As Boolean = False, Optional ByVal sSecondDir As String = "", Optional ByVal sMoreRows() As String = Nothing) As frmMain
        ' Any frmMain from the previous test is closed before its data folder is deleted.
        CloseMain()
        Messages.Clear()
        ' The timer is started before frmMain is shown.
        StartTimer()
        If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
        ' LpStaff is created or removed on each start. File.Delete does not throw when the file is
        ' absent.
        If bStaff Then IO.File.WriteAllText(AppDir & "LpStaff", "") Else IO.File.Delete(AppDir & "LpStaff")
        Exec(ValMdb, msRows)
        ' Extra rows go in after the base rows.
        If sMoreRows IsNot Nothing Then Exec(ValMdb, sMoreRows)
        Exec(AppDir & "File/Data/LpCyvirel.mdb", msPrices)
        ' The copy is taken after every insert, so the second folder holds the same rows and
        ' prices.
        If sSecondDir <> "" Then My.Computer.FileSystem.CopyDirectory(AppDir & "File/Data", AppDir & "File/" & sSecondDir)
        Dim f As frmMain = Global.prjValMaster.My.MyProject.Forms.frmMain
        f.Show()
        Pump()
        Return f
    End Function

    Friend Sub CloseMain(Optional ByVal bEndTest As Boolean = False)
        ' At the end of a test, queued dialog actions are dropped so they cannot act on a later
        ' test's forms.
        If bEndTest Then mActions.Clear()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf f Is frmMain Then
                ' With unsaved changes, closing asks a question. A No is queued so the close goes
                ' ahead without saving.
                If gbNeedSave Then Answers.Enqueue(MsgBoxResult.No)
                f.Close()
            End If
        Next
        ' Pump lets the close finish before Start deletes the files.
        Pump()
    End Sub

    ' プログラムの接続で読む (保存前の値も見える)
    Friend Function ValNow(ByVal sSql As String) As String
        ' This reads through gclsDbVal, the program's own connection, not a separate one.
        Return gclsDbVal.ExecuteScalarStr(sSql)
    End Function

    ' 次に開くフォルダ選択でフォルダを選ぶ
    Friend Sub PickFolder(ByVal sDir As String)
        OnShown(Of dlgFileOpen)(Sub(d)
                                   ' The folder is chosen by an item equal to sDir, then confirmed
                                   ' with OK.
                                   d.lstDir.SelectedItem = sDir
                                   d.cmdOK.PerformClick()
                               End Sub)
    End Sub

    ' コントロールの保護されたキーの処理を呼ぶ (利用者のキー入力と同じ道)
    Friend Sub Key(ByVal ctl As Control, ByVal k As Keys)
        ' OnKeyDown is protected, so it is looked up on Control and invoked on the instance. A
        ' control that overrides it runs its override.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(k)})
        Pump()
    End Sub

End Module
