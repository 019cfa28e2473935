' Startup for the program. Main normalizes the program folder, sets it as the working directory,
' decides staff mode from a marker file, and stops while the settings database cannot be opened
' exclusively. It then counts the data folders under File\ that contain LpVal.mdb, and lets the
' user pick one through dlgFileOpen unless exactly one exists and passes CheckMdbVersion. GL_Mdb
' points the shared gclsDbVal and gclsDbSet handles at the chosen folder's LpVal.mdb and at
' LpSet.mdb. Two Environ rows are then read into geOyaType and gnOyaYear before frmMain is shown.
' CheckMdbVersion compares each database's Version table against the allowed range held in LpSet's
' OpenChk table, with MB_VersionInArea doing the comparison.
Option Strict Off
Option Explicit On

Imports System.IO
Imports VB = Microsoft.VisualBasic

''' <summary>
''' After Main runs, gsAppPath always ends with a backslash, and gsMdbDir holds only a folder name
''' under File\, not a full path.
''' </summary>
Module mdlMain
    Friend gsAppPath As String                      ' プログラムのパス
    Friend gbNeedSave As Boolean                    ' セーブ必要性
    Friend gsMdbDir As String                       ' マスタデータのディレクトリ
    Friend gbStaffMode As Boolean                   ' スタッフモード
    ''' <summary>
    ''' Both handles are created here and recreated by GL_Mdb if a previous close set them to
    ''' Nothing.
    ''' </summary>
    Friend gclsDbVal As New classHandleDatabase     ' クラス(相手先マスター用)
    Friend gclsDbSet As New classHandleDatabase     ' クラス(設定マスター用)
    Friend Const gnYear As Short = 2012
    Friend Const gsTitle As String = "代価管理2012"
    ''' <summary>
    ''' Main fills these once, from Environ rows 60 and 61, after GL_Mdb has set gclsDbSet's path.
    ''' </summary>
    Friend geOyaType As genmOyaType
    Friend gnOyaYear As Short

    Friend Const glHiddenColor As Integer = &HC0C0C0 'グレー

    ''' <summary>
    ''' The values double as indexes into VerInfo and as loop bounds in CheckMdbVersion, so geMdbSet
    ''' must stay 0 and geMdbVal must stay 1.
    ''' </summary>
    Friend Enum genmMdb
        geMdbSet = 0
        geMdbVal = 1
        geMdbEnd = 2
    End Enum

    Friend Enum genmOyaType
        geMit = 0
        geDob
    End Enum

    Friend Structure typeVals
        Public sCode As String
        Public sZappi As String
        Public cuQuantity As Decimal
        Public cuPrice As Decimal           ' 単価
        Public cuSum As Decimal             ' 小計
        Public lRecalcFlg As Integer        ' 再計算フラグ(明細が微小でも金額が出る時にセット)
    End Structure

    ' Main procedure
    Public Sub Main()

        Dim lHandle As Integer
        Dim i As Short
        Dim nDirCount As Short
        Dim sDirName() As String
        Dim sFName As String

        gsAppPath = My.Application.Info.DirectoryPath
        ' A trailing backslash is guaranteed here because every later path is built by plain
        ' concatenation, such as gsAppPath & "File\LpSet.mdb".
        If VB.Right(gsAppPath, 1) <> "\" Then gsAppPath = gsAppPath & "\"
        ' UNC paths, which start with \\, have no drive letter, so ChDrive is skipped for them.
        If VB.Left(gsAppPath, 2) <> "\\" Then
            ' ドライブ名のないパス (ドライブのない OS) では ChDrive しない
            If Mid(gsAppPath, 2, 1) = ":" Then Call ChDrive(VB.Left(gsAppPath, 2))
        End If
        ' The working directory must be the program folder because the LpStaff check below uses a
        ' relative Dir call.
        Call ChDir(gsAppPath)

        ' Staff mode is on exactly when a file named LpStaff exists in the program folder, since
        ' Dir returns an empty string when nothing matches.
        gbStaffMode = Not (Dir("LpStaff", FileAttribute.Normal) = "")

        If File.Exists(gsAppPath & "File\LpSet.mdb") = False Then
            MsgBox("File\LpSet.mdb(設定)ファイルが見つかりません。" & vbCrLf & vbCrLf &
                    "代価管理2012のパス" & vbCrLf & gsAppPath, MsgBoxStyle.Critical, gsTitle)
            End
            Exit Sub
        End If

        Try
            ' Opening with FileShare.None fails if any other process has LpSet.mdb open, which is
            ' how a running related application is detected; the stream is closed at once and
            ' serves only as that probe.
            Dim fs As FileStream = System.IO.File.Open(gsAppPath & "File\LpSet.mdb", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            fs.Close()
        Catch ex As Exception
            MsgBox("関連アプリケーションを終了して下さい", MsgBoxStyle.Critical, gsTitle)
            Windows.Forms.Application.Exit()
            Exit Sub
        End Try

        ' フォルダ数のカウント
        nDirCount = 0
        ' The first pass collects every real subfolder of File\ and skips . and .. entries; Dir
        ' with the Directory attribute also returns plain files, which the GetAttr test filters
        ' out.
        ReDim sDirName(0)
        sFName = Dir(gsAppPath & "File\*", FileAttribute.Directory)
        Do While Len(sFName)
            If (sFName = ".") Or (sFName = "..") Then
            Else
                If (GetAttr(gsAppPath & "File\" & sFName) And FileAttribute.Directory) <> 0 Then
                    ReDim Preserve sDirName(nDirCount)
                    sDirName(nDirCount) = sFName
                    nDirCount = nDirCount + 1
                End If
            End If
            sFName = Dir()
        Loop
        ' ファイルが存在するフォルダ数のカウント
        nDirCount = 0
        For i = LBound(sDirName) To UBound(sDirName)
            If File.Exists(gsAppPath & "File\" & sDirName(i) & "\LpVal.mdb") Then
                nDirCount = nDirCount + 1
            End If
        Next i

        dlgFileOpen.MdbDir = dlgFileOpen.GetMdbDir()                   ' マスタフォルダの指定
        ' The flag is reset first because nothing else sets it when the dialog is skipped, and a
        ' stale True would end the program at PrgEnd.
        dlgFileOpen.Cancel = False                                      ' cancel flag reset
        ' With exactly one usable folder, the dialog appears only if CheckMdbVersion reports 1 or
        ' 2 for the preselected folder; in every other case the user chooses.
        If nDirCount = 1 Then
            If CheckMdbVersion(gsAppPath & "File\" & dlgFileOpen.MdbDir & "\") <> 0 Then
                dlgFileOpen.ShowDialog()
            End If
        Else
            dlgFileOpen.ShowDialog()
        End If
        If dlgFileOpen.Cancel = True Then
            GoTo PrgEnd
        End If
        ' gsMdbDir must be set before GL_Mdb, which builds the LpVal.mdb path from it.
        gsMdbDir = dlgFileOpen.MdbDir

        ' マウスポインタをアワーグラスに
        Cursor.Current = Cursors.WaitCursor

        ' ＤＢのオープン
        lHandle = GL_Mdb(1) ' OPEN
        ' エラー時終了
        If lHandle <> 0 Then GoTo PrgEnd

        ' These reads rely on the connection path that GL_Mdb just set on gclsDbSet, so they
        ' cannot move above the open call.
        geOyaType = ME_OyaType()
        gnOyaYear = MN_OyaYear()

        ' メニューフォームを起動時に表示
        frmMain.Show()

        ' マウス矢印に戻す
        Cursor.Current = Cursors.Default
        Exit Sub

' Cancelling the dialog or a failed open ends the whole process here rather than returning to a
' caller.
PrgEnd:
        End
    End Sub

    ''' <summary>
    ''' Opens both shared database handles when nOpenClose is 1 and closes them for any other value.
    ''' It returns 0 on success or the error number on failure, and Main treats a failure as fatal.
    ''' </summary>
    Public Function GL_Mdb(ByRef nOpenClose As Short) As Integer

        On Error GoTo GL_Mdb_Err

        If nOpenClose = 1 Then  ' OPEN

            If gclsDbVal Is Nothing Then
                gclsDbVal = New classHandleDatabase
            End If
            ' On open, LpVal.mdb in the chosen folder gets a transaction begun and its connection
            ' opened, while LpSet.mdb only receives its path here.
            gclsDbVal.ConnectionPath = gsAppPath & "File\" & gsMdbDir & "\LpVal.mdb"
            gclsDbVal.BeginTrans()
            gclsDbVal.ConnectionOpen("Begin")
            If gclsDbSet Is Nothing Then
                gclsDbSet = New classHandleDatabase
            End If
            gclsDbSet.ConnectionPath = gsAppPath & "File\LpSet.mdb"

        Else                    ' CLOSE

            ' Closing calls Rollback on the LpVal handle before disposing it, and both handles are
            ' set to Nothing so that a later open recreates them.
            gclsDbVal.Rollback()
            gclsDbVal.ConnectionClose("", True)
            gclsDbVal.ConnectionDispose()
            gclsDbVal = Nothing

            gclsDbSet.ConnectionClose("", True)
            gclsDbSet.ConnectionDispose()
            gclsDbSet = Nothing

        End If

GL_Mdb_END:
        Exit Function

GL_Mdb_Err:
        ' Error 3356 (file lock) shows its own message and skips the generic one; 3044 and 3045
        ' have empty cases, so they fall through to showing Err.Description like any other error.
        Select Case Err.Number
            Case 3044, 3045
            Case 3356   'FILE LOCK ERROR
                MsgBox("関連アプリケーションを終了してから、" & vbCrLf &
                        "再度起動して下さい", MsgBoxStyle.Critical, gsTitle)
                GoTo GL_Mdb_ERR_END
        End Select

        MsgBox(Err.Description, MsgBoxStyle.Critical, "エラーメッセージ")
GL_Mdb_ERR_END:
        ' The error number is captured before Err.Clear, so the caller gets a nonzero result.
        GL_Mdb = Err.Number
        Call Err.Clear()
        GoTo GL_Mdb_END

    End Function

    ''' <summary>
    ''' Returns the first four characters of Environ row 61's SetName as a number, so "2012..."
    ''' gives 2012. If the row is missing or any step fails, the result stays 0.
    ''' </summary>
    Private Function MN_OyaYear() As Short
        Dim vRet As Short
        Dim dr As DataRow

        On Error GoTo L_MN_OyaYear_Err

        Using dt As DataTable = gclsDbSet.DataTable("SELECT SetName FROM Environ WHERE [ID]=61;")
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Else
                dr = dt.Rows(0)
                MN_OyaYear = CShort(VB.Left(dr("SetName"), 4))
            End If
        End Using
        Exit Function
L_MN_OyaYear_Err:
        MN_OyaYear = vRet
        Err.Clear()

    End Function

    ''' <summary>
    ''' Reads Environ row 60's SetName and converts it to genmOyaType through the late-bound
    ''' conversion that Option Strict Off allows; the result is geMit when the row is missing.
    ''' </summary>
    Private Function ME_OyaType() As genmOyaType
        Dim eRet As genmOyaType

        eRet = genmOyaType.geMit
        Using dt As DataTable = gclsDbSet.DataTable("SELECT SetName FROM Environ WHERE [ID]=60;")
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Else
                eRet = dt.Rows(0)("SetName")
            End If
        End Using

        Return eRet

    End Function

    ' マスターファイルの存在チェック
    '   引数 : ByRef sDir As String=ディレクトリ
    '   返値 : 0 ... ＯＫ
    '          1 ... any error
    '          2 ... ファイルロックの場合
    Public Function CheckMdbVersion(ByRef sDir As String) As Integer
        ' The result is 0 unless a failure assigns it. Each stage gathers every problem into sErr
        ' before showing a single message.
        Dim sErr As String          ' エラーメッセージ
        Dim eMdb As genmMdb          ' マスターナンバー
        Dim sPath As String         ' フルパス
        Dim sVer As String
        Dim clsDb As classHandleDatabase
        Dim sTmp As String
        Dim VerInfo(1) As String

        On Error GoTo CheckMdbVersion_Err

        sErr = ""

        ' 選択されたディレクトリにmdbがあるか(SET)
        eMdb = genmMdb.geMdbSet
        ' The first stage checks that both files exist, with LpSet.mdb always under File\ and
        ' LpVal.mdb under the folder passed in, which must end with a backslash.
        Do
            Select Case eMdb
                Case genmMdb.geMdbSet  ' 設定
                    If File.Exists(gsAppPath & "File\LpSet.mdb") = False Then
                        sErr = sErr & "File\LpSet.mdb (設定)" & vbCrLf
                    End If
                Case genmMdb.geMdbVal  ' 見積(代価)
                    If File.Exists(sDir & "LpVal.mdb") = False Then
                        sErr = sErr & "LpVal.mdb (代価)" & vbCrLf
                    End If
            End Select
            eMdb = eMdb + 1
        Loop While eMdb <= genmMdb.geMdbVal
        If Len(sErr) Then
            MsgBox(sErr & "のファイルが見つかりません。", MsgBoxStyle.Critical, gsTitle)
            CheckMdbVersion = 1
            GoTo CheckMdbVersion_END
        End If

        ' バージョンのチェック
        ' VERSIONの取得
        clsDb = New classHandleDatabase
        clsDb.ConnectionPath = gsAppPath & "File\LpSet.mdb"
        ' OpenChk rows map MdbName, compared case-insensitively, to an allowed version range;
        ' VerInfo slot 0 receives LPSET's range and slot 1 receives LPVAL's, matching the genmMdb
        ' values.
        Using dt As DataTable = clsDb.DataTable("SELECT * FROM OpenChk")
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                For i As Integer = 0 To dt.Rows.Count - 1
                    sTmp = ThatsNull(dt.Rows(i).Item("MdbName")).ToString.ToUpper
                    If sTmp = "LPSET" Then
                        VerInfo(0) = ThatsNull(dt.Rows(i).Item("Version"))
                    ElseIf sTmp = "LPVAL" Then
                        VerInfo(1) = ThatsNull(dt.Rows(i).Item("Version"))
                    End If
                Next i
            End If
        End Using
        clsDb = Nothing

        eMdb = genmMdb.geMdbSet
        Do
            ' A database with no OpenChk range is not version-checked at all; otherwise the Ver
            ' value from its Version table is compared against the range.
            If Len(VerInfo(eMdb)) Then
                Select Case eMdb
                    Case genmMdb.geMdbSet
                        sPath = gsAppPath & "File\LpSet.mdb"
                    Case genmMdb.geMdbVal
                        sPath = sDir & "LpVal.mdb"
                End Select
                clsDb = New classHandleDatabase
                clsDb.ConnectionPath = sPath

                'VERSIONの取得
                sVer = clsDb.ExecuteScalarStr("SELECT Ver FROM Version")
                clsDb = Nothing
                If MB_VersionInArea(VerInfo(eMdb), sVer) = False Then
                    Select Case eMdb
                        Case genmMdb.geMdbSet
                            sErr = sErr & "LpSet.mdb (設定)" & vbCrLf
                        Case genmMdb.geMdbVal
                            sErr = sErr & "LpVal.mdb (代価)" & vbCrLf
                    End Select
                End If
            End If
            eMdb = eMdb + 1
        Loop While eMdb <= genmMdb.geMdbVal
        If Len(sErr) Then
            MsgBox(sErr & "のバージョンが違うため開く事ができません。", MsgBoxStyle.Critical, gsTitle)
            CheckMdbVersion = 1
            GoTo CheckMdbVersion_END
        End If

CheckMdbVersion_END:
        Exit Function

CheckMdbVersion_Err:
        ' A lock error returns 2 so that callers can tell it apart from other failures, which
        ' return 1.
        Select Case Err.Number
            Case 3044, 3045
            Case 3356   'FILE LOCK ERROR
                MsgBox("関連アプリケーションを終了して下さい", MsgBoxStyle.Critical, gsTitle)
                CheckMdbVersion = 2
                GoTo CheckMdbVersion_END
        End Select
        MsgBox(Err.Description, MsgBoxStyle.Critical, gsTitle)
        CheckMdbVersion = 1
        GoTo CheckMdbVersion_END

    End Function

    ''' <summary>
    ''' Checks that sVer lies within sArea, written as "min;max", where each side and sVer are three
    ''' comma-separated numbers. Each number is padded to 5, 2 and 2 digits and the parts are
    ''' concatenated so that plain string comparison orders them. For example, area "1,0,0;1,2,10"
    ''' and version "1,2,3" give "000010000" &lt;= "000010203" &lt;= "000010210", which is True.
    ''' </summary>
    Private Function MB_VersionInArea(ByRef sArea As String, ByRef sVer As String) As Boolean

        On Error GoTo MB_VersionInArea_Err

        Dim sMin As String
        Dim sMax As String
        Dim sVersion As String
        Dim sSplit() As String
        Dim sTmp() As String

        sTmp = Split(sArea, ";")
        ' A wrong number of parts or a non-numeric part returns False, the Boolean default, either
        ' through Exit Function or through the error handler.
        If UBound(sTmp) <> 1 Then Exit Function
        sSplit = Split(sTmp(0), ",")
        If (UBound(sSplit) <> 2) Then Exit Function
        sMin = Format(CShort(sSplit(0)), "00000") & Format(CShort(sSplit(1)), "00") & Format(CShort(sSplit(2)), "00")

        sSplit = Split(sTmp(1), ",")
        If (UBound(sSplit) <> 2) Then Exit Function
        sMax = Format(CShort(sSplit(0)), "00000") & Format(CShort(sSplit(1)), "00") & Format(CShort(sSplit(2)), "00")

        sSplit = Split(sVer, ",")
        If (UBound(sSplit) <> 2) Then Exit Function
        sVersion = Format(CShort(sSplit(0)), "00000") & Format(CShort(sSplit(1)), "00") & Format(CShort(sSplit(2)), "00")

        ' 比較
        MB_VersionInArea = (sMin <= sVersion) And (sMax >= sVersion)

MB_VersionInArea_END:
        Exit Function

MB_VersionInArea_Err:
        Call Err.Clear()

    End Function
End Module
