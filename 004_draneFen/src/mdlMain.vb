' Starts the unit-price application and holds the state its forms share. Main finds the program
' folder, checks that File\LpSet.mdb exists and can be opened exclusively, and counts the
' subfolders of File that hold LpCyvirel.mdb. It then lets dlgFileOpen choose the data folder; the
' dialog is skipped only when exactly one such folder exists and GL_CheckMdbVersion returns 0 for
' the folder from GetMdbDir. G_MdbOpenClose opens the four classHandleDatabase globals from
' gsMdbDir, and only then can the start-up queries read the exterior flag, parent type and year,
' and price names before the main forms appear. GL_CheckMdbVersion compares the version ranges in
' LpSet's OpenChk table with each database's Version table through MB_VersionInArea.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Module mdlMain

    ''' <summary>
    ''' Every member after geKindNon is a distinct power of two, so the values can be combined and
    ''' tested as bit flags, with 0 meaning no bit set.
    ''' </summary>
    Friend Enum genmKind As Integer
        geKindNon = 0
        geKindCyvirel = 1
        geKindMan = 2
        geKindExt = 4
        geKindWod = 8
        geKindWds = 16
        geKindUsr = 32
        geKindGom = 64
        geKindKen = 128
        geKindPac = 256
    End Enum

    ''' <summary>
    ''' Values 0 to 3 index sVer in GL_CheckMdbVersion and bound its check loop; geMdbEnd (4) lies
    ''' past the last database and serves only as a starting value.
    ''' </summary>
    Friend Enum genmMdb
        geMdbCyvirel = 0
        geMdbSet = 1
        geMdbVal = 2
        geMdbBox = 3
        geMdbEnd = 4
    End Enum

    ''' <summary>
    ''' ME_OyaType fills this from the settings database, and Main uses 0 or 1 to choose the prefix
    ''' of gsOyaTitle.
    ''' </summary>
    Friend Enum genmOyaType
        geMit = 0
        geDob = 1
    End Enum


    'グローバル変数
    Friend gclsDbCyvirel As New classHandleDatabase
    Friend gclsDbSet As New classHandleDatabase
    Friend gclsDbVal As New classHandleDatabase
    Friend gclsDbBox As New classHandleDatabase
    ''' <summary>
    ''' Ten slots, 0 to 9: InitPriceName fills defaults and then names from the 地区名 table, and
    ''' SavePriceName writes slot n back to the row whose ID is n + 1.
    ''' </summary>
    Friend gsPriceName(9) As String
    Friend frmPrint As New formPrint
    Friend gbNeedSave As Boolean
    ''' <summary>
    ''' Set only from the presence of an LpStaff file beside the executable; it changes the title
    ''' and turns on the error message boxes in MS_DbName, InitPriceName and SavePriceName.
    ''' </summary>
    Friend gbStaffMode As Boolean
    Friend frmTop As New formTop
    Friend gsAppPath As String
    Friend gsPriceDay As String
    ''' <summary>
    ''' Name of the chosen subfolder under File; G_MdbOpenClose builds the paths of LpCyvirel, LpVal
    ''' and LpBox from it, so it must be set before the databases are opened.
    ''' </summary>
    Friend gsMdbDir As String
    Friend gbHaveExterior As Boolean
    Friend geKind As genmKind
    Friend gsTitle As String

    ''' <summary>
    ''' Appended to every title, for example "単価管理" &amp; 2012 gives "単価管理2012".
    ''' </summary>
    Friend Const gnYear As Short = 2012

    Friend geOyaType As genmOyaType
    Friend gnOyaYear As Short
    Friend gsOyaTitle As String
    ''' <summary>
    ''' The colours are OLE integers with blue in the high byte, the same form ToOle gives
    ''' glColorCyvirel and glColorUser.
    ''' </summary>
    Friend Const glGridColorAltenate As Integer = &HF8E4D8
    Friend Const glGridColorNotEditable As Integer = &HC0FFFF
    Friend Const glColorLand As Integer = &H800000
    Friend Const glColorArrow As Integer = &H808080
    Friend Const glColorKen As Integer = &H6000

    Friend gbExistCyvirelBase As Boolean

    Friend glPriceFieldMax As Integer
    Friend glBasePriceFieldMax As Integer

    ''' <summary>
    ''' ToOle of a named colour packs red, green and blue from the low byte up, so Black becomes 0
    ''' and Blue (0, 0, 255) becomes &amp;HFF0000.
    ''' </summary>
    Friend glColorCyvirel As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
    Friend glColorUser As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)

    Public Sub Main()

        Dim i As Short
        Dim sMdbNameDir() As String
        Dim sFile As String
        Dim nCount As Short
        Dim fs As IO.FileStream

        '相対パスを得る
        gsAppPath = GS_AddSep(My.Application.Info.DirectoryPath)
        gsPriceDay = VB6.Format(VB.Today, "yyyy/MM/dd")

        ' Paths starting with "\\" skip both ChDrive and ChDir; for drive paths such as "C:\App\",
        ' ChDrive("C:") runs first so that ChDir applies to that drive, and relative paths such as
        ' "File\" in MS_DbName then resolve against the program folder.
        If VB.Left(gsAppPath, 2) <> "\\" Then
            ' ドライブ名のないパス (ドライブのない OS) では ChDrive しない
            If Mid(gsAppPath, 2, 1) = ":" Then VB.ChDrive(VB.Left(gsAppPath, 2))
            VB.ChDir(gsAppPath)
        End If

        gbStaffMode = IO.File.Exists(gsAppPath & "LpStaff")

        ' In this mode the window gets a fixed 862 x 645 size and is centred in the working area;
        ' with a 1920 x 1040 area, Top = (1040 - 645) / 2 = 197.5, which Option Strict Off rounds
        ' to 198, and Left = 529.
        If IO.File.Exists(gsAppPath & "_MakeHelpMode") Then
            frmMain.WindowState = FormWindowState.Normal
            frmMain.Height = 645
            frmMain.Width = 862

            frmMain.Top = (System.Windows.Forms.Screen.GetWorkingArea(frmMain).Height - frmMain.Height) / 2
            frmMain.Left = (System.Windows.Forms.Screen.GetWorkingArea(frmMain).Width - frmMain.Width) / 2
        End If

        If gbStaffMode Then
            gsTitle = "単価管理" & gnYear & " - スタッフモード"
        Else
            gsTitle = "単価管理" & gnYear
        End If

        'LpSet ファイルが見つからない時はエラー
        If IO.File.Exists(gsAppPath & "File\" & "LpSet.mdb") = False Then
            VB.MsgBox("File\" & "LpSet.mdb(設定)ファイルが見つかりません。", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gsTitle)
            Application.Exit()
            Return
        End If

        Try
            ' Opening for read/write with FileShare.None fails while another process holds the
            ' file, so the open-and-close at once only probes for exclusive access and exits with
            ' the close-applications message on failure.
            fs = IO.File.Open(gsAppPath & "File\" & "LpSet.mdb", IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            fs.Close()
        Catch ex As Exception
            VB.MsgBox("関連アプリケーションを終了して下さい", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gsTitle)
            Application.Exit()
            Return
        End Try

        'ディレクトリから、LpCriのあるもの（すなわち単価層）を探す
        nCount = 0
        '1次元目は、スタートアップサブフォルダ数めだけあればよいが
        ReDim sMdbNameDir(0)

        ' Dir with the Directory attribute also returns plain files, so GetAttr filters out
        ' everything that is not a folder; "." and ".." are skipped.
        sFile = VB.Dir(gsAppPath & "File\*", FileAttribute.Directory)
        Do While VB.Len(sFile) <> 0
            If sFile <> "." And sFile <> ".." Then
                If (VB.GetAttr(gsAppPath & "File\" & sFile) And FileAttribute.Directory) <> 0 Then
                    ReDim Preserve sMdbNameDir(nCount)
                    sMdbNameDir(nCount) = sFile
                    nCount = nCount + 1
                End If
            End If
            sFile = VB.Dir()
        Loop

        ' The count is reused here for folders that hold LpCyvirel.mdb, which decides whether the
        ' folder dialog appears.
        nCount = 0
        For i = LBound(sMdbNameDir) To UBound(sMdbNameDir)
            If IO.File.Exists(gsAppPath & "File\" & sMdbNameDir(i) & "\LpCyvirel.mdb") Then
                nCount = nCount + 1
            End If
        Next

        ' Cancel is cleared before any display, so when the dialog is skipped it stays False and
        ' the directory from GetMdbDir is used as is.
        Using dlg As New dlgFileOpen
            With dlg
                .MdbDir = .GetMdbDir

                .Cancel = False

                ' GL_CheckMdbVersion returns 0 when the files and versions are fine and 1 or 2 on
                ' a problem, so a nonzero result is True and makes the user choose; with zero or
                ' several candidate folders the dialog always shows.
                If nCount = 1 Then
                    If GL_CheckMdbVersion(gsAppPath & "File\" & .MdbDir & "\") Then
                        .ShowDialog()
                    End If
                Else
                    .ShowDialog()
                End If
                If .Cancel Then
                    Application.Exit()
                    Return
                End If
                gsMdbDir = .MdbDir
            End With
        End Using

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'オープン
        G_MdbOpenClose(True)

        '起動情報を取り込む
        gclsDbCyvirel.BeginTrans()

        '外装項目の存在
        gbHaveExterior = GetHaveExterior()

        '親子の区分
        geOyaType = ME_OyaType()
        gnOyaYear = MN_OyaYear()

        ' Only 0 and 1 set gsOyaTitle; any other stored value leaves it unset, and an unreadable
        ' year gives a title ending in 0.
        Select Case geOyaType
            Case genmOyaType.geMit
                gsOyaTitle = "見積ランド" & gnOyaYear
            Case genmOyaType.geDob
                gsOyaTitle = "ランド" & gnOyaYear
        End Select

        '単価名称
        InitPriceName()

        '単価管理メイン画面
        frmMain.Show()
        frmTop.Show()

        frmPrint.Hide()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Counts Cyvirel_Ind rows whose StrtCode starts with "995"; any error jumps to the handler and
    ''' the function returns the default False.
    ''' </summary>
    Public Function GetHaveExterior() As Boolean
        On Error GoTo ErrorHandler

        GetHaveExterior = (gclsDbCyvirel.ExecuteScalarNum("SELECT COUNT(StrtCode) AS CNT FROM Cyvirel_Ind WHERE LEFT(StrtCode,3)='995';") > 0)

        Exit Function
ErrorHandler:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Takes the first four characters of SetName for Environ ID 61, so "2012..." gives 2012; text
    ''' shorter than four characters gives 0, and a prefix CShort cannot convert raises an error
    ''' that the handler also turns into 0.
    ''' </summary>
    Private Function MN_OyaYear() As Short
        Dim nYear As Short
        Dim sYear As String

        nYear = 0

        On Error GoTo ErrorHandler

        sYear = gclsDbSet.ExecuteScalarStr("SELECT SetName FROM Environ WHERE [ID]=" & 61 & ";")

        If sYear.Length >= 4 Then
            nYear = CShort(VB.Left(sYear, 4))
        End If

        MN_OyaYear = nYear

        Exit Function
ErrorHandler:
        MN_OyaYear = nYear
        Err.Clear()
    End Function

    ''' <summary>
    ''' Has no error handler, so a failing query raises into Main; the numeric result passes through
    ''' CInt into the enum unchecked, so values other than 0 and 1 are kept.
    ''' </summary>
    Private Function ME_OyaType() As genmOyaType
        Dim nRet As genmOyaType
        nRet = genmOyaType.geMit

        nRet = CInt(gclsDbSet.ExecuteScalarNum("SELECT SetName FROM Environ WHERE [ID]=" & 60 & ";"))

        ME_OyaType = nRet
    End Function

    ''' <summary>
    ''' Reads SetName for Environ ID 110 and keeps it only when File\&lt;value&gt; exists relative
    ''' to the current directory, otherwise returns ""; errors are swallowed and shown only in staff
    ''' mode.
    ''' </summary>
    Private Function MS_DbName() As String
        Dim sDir As String

        sDir = ""

        On Error Resume Next
        sDir = gclsDbSet.ExecuteScalarStr("SELECT SetName FROM Environ WHERE [ID]=" & 110 & ";")
        If Not IO.Directory.Exists("File\" & sDir) Then
            sDir = ""
        End If

        MS_DbName = sDir

        If Err.Number Then
            If gbStaffMode Then
                VB.MsgBox(Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "MS_DbName")
            End If
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Opening creates any global that is Nothing, which is the state a previous close leaves, so
    ''' close-then-open rebuilds all four; closing expects all four to be open, because it calls
    ''' them without Nothing checks.
    ''' </summary>
    Public Sub G_MdbOpenClose(ByVal bOpen As Boolean)
        Dim sDbName As String

        sDbName = ""
        If bOpen Then
            If gclsDbSet Is Nothing Then
                gclsDbSet = New classHandleDatabase
            End If
            gclsDbSet.ConnectionPath = gsAppPath & "File\" & "LpSet.mdb"
            gclsDbSet.ConnectionOpen("", True)

            If gclsDbCyvirel Is Nothing Then
                gclsDbCyvirel = New classHandleDatabase
            End If
            gclsDbCyvirel.ConnectionPath = gsAppPath & "File\" & gsMdbDir & "\LpCyvirel.mdb"
            gclsDbCyvirel.ConnectionOpen("", True)

            If gclsDbVal Is Nothing Then
                gclsDbVal = New classHandleDatabase
            End If
            gclsDbVal.ConnectionPath = gsAppPath & "File\" & gsMdbDir & "\LpVal.mdb"
            gclsDbVal.ConnectionOpen("", True)

            If gclsDbBox Is Nothing Then
                gclsDbBox = New classHandleDatabase
            End If
            gclsDbBox.ConnectionPath = gsAppPath & "File\" & gsMdbDir & "\LpBox.mdb"
            gclsDbBox.ConnectionOpen("", True)

            ' For gsAppPath "C:\App\" and gsMdbDir "A" the caption becomes gsTitle & " -
            ' C:\App\File\A".
            frmMain.Text = gsTitle & " - " & gsAppPath & "File\" & gsMdbDir
        Else
            gclsDbSet.ConnectionClose("", True)
            gclsDbSet.ConnectionDispose()
            gclsDbSet = Nothing
            gclsDbCyvirel.ConnectionClose("", True)
            gclsDbCyvirel.ConnectionDispose()
            gclsDbCyvirel = Nothing
            gclsDbVal.ConnectionClose("", True)
            gclsDbVal.ConnectionDispose()
            gclsDbVal = Nothing
            gclsDbBox.ConnectionClose("", True)
            gclsDbBox.ConnectionDispose()
            gclsDbBox = Nothing

        End If
    End Sub

    ''' <summary>
    ''' sDir must end with a separator, because file names are appended directly. The result is 0
    ''' when everything matches, 1 for missing files, a version outside its range or an unlisted
    ''' error, and 2 for the three error numbers in the handler.
    ''' </summary>
    Public Function GL_CheckMdbVersion(ByRef sDir As String) As Integer
        Dim clsDb As classHandleDatabase
        Dim clsDb2 As classHandleDatabase
        Dim eMdb As genmMdb
        Dim sRtn As Integer
        Dim sVer(3) As String
        Dim sList As String
        Dim sVerDb As String
        Dim sDbName As String

        sVerDb = ""
        sList = ""
        eMdb = genmMdb.geMdbEnd
        sDbName = ""

        On Error GoTo ErrorHandler

        'MDBのバージョン問い合わせ
        If IO.File.Exists(sDir & "LpCyvirel.mdb") = False Then
            sList = sList & "LpCyvirel.mdb (単価)" & vbCrLf
        End If

        If IO.File.Exists(sDir & "LpVal.mdb") = False Then
            sList = sList & "LpVal.mdb (代価)" & vbCrLf
        End If

        If IO.File.Exists(gsAppPath & "File\LpSet.mdb") = False Then
            sList = sList & "File\LpSet.mdb (設定)" & vbCrLf
        End If

        If IO.File.Exists(sDir & "LpBox.mdb") = False Then
            sList = sList & "LpBox.mdb (削除データ保管場所)" & vbCrLf
        End If

        ' Len is nonzero when any file is missing; all missing names are gathered first, so one
        ' message lists them together.
        If VB.Len(sList) Then
            VB.MsgBox(sList & "のファイルが見つかりません。", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gsTitle)
            Return 1
        End If


        clsDb2 = New classHandleDatabase
        With clsDb2
            .ConnectionPath = gsAppPath & "File\" & "LpSet.mdb"
            ' Rows are matched by upper-cased MdbName: LPCRI goes to slot 0, LPSET to 1 and LPVAL
            ' to 2; slot 3 is never filled, so the loop below skips LpBox.
            Dim dt As DataTable = clsDb2.DataTable("SELECT * FROM OpenChk")

                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        sDbName = VB.UCase(ToStr(dt.Rows(i).Item("MdbName")))

                        Select Case sDbName
                            Case "LPSET"
                                sVer(1) = ToStr(dt.Rows(i).Item("Version"))
                            Case "LPVAL"
                                sVer(2) = ToStr(dt.Rows(i).Item("Version"))
                            Case "LPCRI"
                                sVer(0) = ToStr(dt.Rows(i).Item("Version"))
                        End Select
                    Next i
                End If
                If dt IsNot Nothing Then
                    dt.Dispose()
                End If

        End With
        clsDb2.ConnectionClose()
        clsDb2 = Nothing

        ' A slot with a stored range opens its database, reads Ver from the Version table and
        ' appends the file's name to sList when MB_VersionInArea rejects it, so all mismatches
        ' appear in one message.
        For eMdb = genmMdb.geMdbCyvirel To genmMdb.geMdbBox
            If Len(sVer(eMdb)) Then
                Select Case eMdb
                    Case genmMdb.geMdbSet
                        sDbName = gsAppPath & "File\LpSet.mdb"
                    Case genmMdb.geMdbCyvirel
                        sDbName = sDir & "LpCyvirel.mdb"
                    Case genmMdb.geMdbBox
                        sDbName = sDir & "LpBox.mdb"
                    Case genmMdb.geMdbVal
                        sDbName = sDir & "LpVal.mdb"
                    Case Else

                End Select

                clsDb = New classHandleDatabase
                With clsDb
                    .ConnectionPath = sDbName
                    sVerDb = .ExecuteScalarStr("SELECT Ver FROM Version")
                    .ConnectionClose()
                End With
                clsDb = Nothing

                If MB_VersionInArea(sVer(eMdb), sVerDb) = False Then
                    Select Case eMdb

                        Case genmMdb.geMdbBox
                            sList = sList & "LpBox.mdb (削除データ保管場所)" & vbCrLf
                        Case genmMdb.geMdbCyvirel
                            sList = sList & "LpCyvirel.mdb (単価)" & vbCrLf
                        Case genmMdb.geMdbSet
                            sList = sList & "LpSet.mdb (設定)" & vbCrLf
                        Case genmMdb.geMdbVal
                            sList = sList & "LpVal.mdb (代価)" & vbCrLf
                        Case Else

                    End Select
                End If
            End If
        Next eMdb

        If VB.Len(sList) Then
            VB.MsgBox(sList & "のバージョンが違うため開く事ができません。", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gsTitle)
            Return 1
        End If

        Return 0

' The three listed error numbers show the close-applications message and return 2; any other error
' shows its description and returns 1.
ErrorHandler:
        Select Case Err.Number
            Case 3044, 3045, 3356
                VB.MsgBox("関連アプリケーションを終了して下さい", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gsTitle)
                sRtn = 2
            Case Else
                VB.MsgBox(Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, gsTitle)
                sRtn = 1
        End Select
        Err.Clear()
        Return sRtn
    End Function

    ''' <summary>
    ''' Expects sArea as "y,m,d;y,m,d" and sVer as "y,m,d", pads month and day to two digits and
    ''' compares the joined strings; any part with the wrong number of fields, or an error, leaves
    ''' the default False.
    ''' </summary>
    Private Function MB_VersionInArea(ByRef sArea As String, ByRef sVer As String) As Boolean
        Dim sS As String
        Dim sE As String
        Dim sArea2() As String
        Dim sVer2 As String
        Dim sDate() As String

        On Error GoTo ErrorHandler

        sArea2 = VB.Split(sArea, ";")
        If VB.UBound(sArea2) <> 1 Then Exit Function
        sDate = VB.Split(sArea2(0), ",")
        If VB.UBound(sDate) <> 2 Then Exit Function
        ' For a range "2012,4,1;2013,3,31" and version "2012,10,5", the strings become "20120401",
        ' "20130331" and "20121005", and the text comparison returns True; this order holds only
        ' while the years have the same number of digits.
        sS = sDate(0) & VB6.Format(sDate(1), "00") & VB6.Format(sDate(2), "00")
        sDate = VB.Split(sArea2(1), ",")
        If VB.UBound(sDate) <> 2 Then Exit Function
        sE = sDate(0) & VB6.Format(sDate(1), "00") & VB6.Format(sDate(2), "00")

        sDate = VB.Split(sVer, ",")
        If VB.UBound(sDate) <> 2 Then Exit Function
        sVer2 = sDate(0) & VB6.Format(sDate(1), "00") & VB6.Format(sDate(2), "00")
        MB_VersionInArea = (sS <= sVer2) And (sE >= sVer2)

        Exit Function
ErrorHandler:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Any error, including a table with more than ten rows that would index slot 10, jumps to the
    ''' handler, and slots filled before the error keep their values.
    ''' </summary>
    Public Sub InitPriceName()
        On Error Resume Next

        On Error GoTo ErrorHandler

        Dim nCount As Short

        For nCount = 0 To 9
            ' + binds tighter than &, so slot 0 gets "単価1" and slot 9 gets "単価10".
            gsPriceName(nCount) = "単価" & nCount + 1
        Next nCount

        Using dt As DataTable = gclsDbCyvirel.DataTable("SELECT * FROM 地区名 ORDER BY [ID];")

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                nCount = 0
                ' Rows fill slots in ID order; an empty name keeps the default but still advances
                ' the slot, so the row position, not the ID value, decides the slot.
                For i As Integer = 0 To dt.Rows.Count - 1
                    If ToStr(dt.Rows(i).Item("地区名")).Length > 0 Then
                        gsPriceName(nCount) = ToStr(dt.Rows(i).Item("地区名"))
                    End If
                    nCount = nCount + 1
                Next i
            End If
        End Using

        Exit Sub
ErrorHandler:
        If gbStaffMode Then
            VB.MsgBox(Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Form_Initialize")
        End If

        Err.Clear()
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Under On Error Resume Next a failing UPDATE does not stop the rest; Err keeps the last
    ''' error, which is reported once and only in staff mode.
    ''' </summary>
    Public Sub SavePriceName()
        On Error Resume Next
        Dim nCount As Short

        For nCount = 0 To 9
            ' Single quotes are doubled so a name stays inside the SQL literal, for example a'b is
            ' sent as 'a''b'.
            gclsDbCyvirel.Execute("UPDATE 地区名 SET 地区名='" & VB.Replace(gsPriceName(nCount), "'", "''") & "' WHERE [ID]=" & nCount + 1)
        Next nCount

        If Err.Number Then
            If gbStaffMode Then
                VB.MsgBox(Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Save")
            End If
            Err.Clear()
        End If

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

End Module
