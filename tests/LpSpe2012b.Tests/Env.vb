Option Strict Off

''' <summary>
''' テストの補助: データ (Template を File\ にコピーし、例の sample.sql を入れる)、clsSpecialB を例と同じに作る、
''' モーダルの画面とメッセージボックスをモーダルのループの中で動くタイマーから操作する。
''' </summary>
Partial Friend Module Env
    Friend ReadOnly ValMdb As String = AppDir & "File/Data/LpVal.mdb"
    Friend ReadOnly WorkMdb As String = AppDir & "File/Data/LpSpeWork.mdb"
    Friend Spe As clsSpecialB

    Friend Function Start(Optional ByVal bStaff As Boolean = False) As clsSpecialB
        ' Clears the message log and any form action left over from an earlier test, so an unused
        ' action cannot fire on this test's forms.
        Messages.Clear() : mActions.Clear()
        ' The previous instance's databases are closed first, so the File folder is not held open
        ' when it is deleted and copied again below.
        If Spe IsNot Nothing Then Spe.CloseDatabase()
        If IO.Directory.Exists(AppDir & "File") Then IO.Directory.Delete(AppDir & "File", True)
        My.Computer.FileSystem.CopyDirectory(AppDir & "Template", AppDir & "File")
        ' sample.sql is piped into the sqlite3 command-line tool, run from AppDir on the relative
        ' path File/Data/LpVal.mdb; WaitForExit makes the rows exist before OpenDatabase reads
        ' them.
        Dim p As New Process With {.StartInfo = New ProcessStartInfo("sqlite3", "File/Data/LpVal.mdb") With {
            .WorkingDirectory = AppDir, .UseShellExecute = False, .RedirectStandardInput = True}}
        p.Start()
        p.StandardInput.Write(IO.File.ReadAllText(AppDir & "sample.sql"))
        p.StandardInput.Close()
        p.WaitForExit()
        Spe = New clsSpecialB
        Spe.OpenDatabase(AppDir & "File/Data/LpVal.mdb", AppDir & "File/Data/LpCyvirel.mdb", AppDir & "File/LpSet.mdb", WorkMdb)
        Dim dt As New DataTable
        ' Column types follow the name: Code and names starting with lowercase c are String, names
        ' ending in Chk are Boolean, the rest Decimal, so CyvirelKind, whose C is uppercase, is
        ' Decimal.
        For Each s As String In Split("Code cName cStand cUnit UsedPrice1 UsedPrice2 UsedPrice3 UsedPrice4 EntPrice1 EntPrice2 CyvirelKind FactChk ProvideChk ZandoChk")
            dt.Columns.Add(s, If(s.StartsWith("c") Or s = "Code", GetType(String), If(s.EndsWith("Chk"), GetType(Boolean), GetType(Decimal))))
        Next
        Spe.UsedCyvirel = dt
        Spe.Sep = vbTab
        Spe.StaffMode = bStaff
        ' The timer runs from the start so message boxes raised by the code under test are
        ' answered even in tests that register no form action.
        StartTimer()
        Return Spe
    End Function
End Module
