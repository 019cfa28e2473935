' Shared state and helpers for the 特殊代価 dialogs: database handles, colour settings, and the array
' frmSpecials of open formSpe instances counted by gnSpeCount. GN_ShowSpe fills in missing codes
' through G_GetSpeCodeValCode, reuses the form that GN_FrmNo finds for the special code or appends
' a new one, and then either shows it modally or confirms it while hidden; G_DelSpe closes them
' all and clears the price cache. MakePlantValData combines a Val record, the rule rows in
' Planttable and the condition text into a derived Val record with at most 40 child rows, which it
' writes back through gclsDbVal; ValOneErase, ValWorkMove and CheckValWorkQuant reshape those
' rows. GN_UsePrice and GN_HarborLevel read the _Public table of gclsDbWork once and cache the
' result, and AddUsedCyvirel uses GN_UsePrice to choose Cyvirel price columns. gclsDbVal,
' gclsDbWork and gclsDbCyvirel must be open before these routines run; InitColor,
' SetGridEnabledColor and the DPI helpers adjust grid colours and layout.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module mdlSpe

#Region "定数宣言"
    '///// lpSpe宣言 ----- Start
    Friend Const gsTITLE As String = "特殊代価"
    Friend Const gYear As Short = 2012

    ''' <summary>
    ''' Control kinds numbered 1 to 13, with eControlEnd one past the last kind as an upper bound.
    ''' </summary>
    Friend Enum genmControl
        eForm = 1
        eFrame = 2
        eCboList = 3
        eCboText = 4
        eOptionBox = 5
        eTextBox = 6
        eLabel = 7
        eCheckBox = 8
        eListBox = 9
        eGrid = 10
        eCommandButton = 11
        eValInfo = 12
        eValContent = 13
        eControlEnd = 14
    End Enum

    ''' <summary>
    ''' After eType = 1 the members take consecutive values 2, 3, ... by implicit numbering, so
    ''' inserting a member renumbers every later one; ePropertyStart and ePropertyEnd bracket the
    ''' range, and ePropertyEnd also sizes gePropertyOrder.
    ''' </summary>
    Friend Enum genmProperty
        ePropertyStart = 0
        eType = 1
        eItem
        eGridItem
        eNo
        eListIndex
        eCaption
        eRound
        eNumOnly
        eText
        eValue
        eVisible
        eHeadBold
        eHead
        eTitleBold
        eTitle
        eHip
        eInfo1
        eInfo2
        eEnabled
        eLimit
        eMaxBytes
        eLocked
        eLines
        eEditable
        ecCode
        eCName
        ecStand
        eCUnit
        eCPrice
        ePosition
        eArgv
        eAns1
        eAns2
        eAns3
        eAns4
        eAns5
        eAns6
        eAns7
        eAns8
        eAns9
        eAns10
        eOther
        eOther2
        eWidth
        eHistory
        ePropertyEnd
    End Enum
    ''' <summary>
    ''' The values are separate bits, so kinds can be combined with Or in one integer; for example
    ''' eMan Or eExterior gives 6.
    ''' </summary>
    Friend Enum genmCyvirelKind
        eCyvirel = 1
        eMan = 2
        eExterior = 4
        eUser = 8
    End Enum
    ''' <summary>
    ''' Parent application kind, held in mtypOyaInfo.OyaApp.
    ''' </summary>
    Friend Enum geOyaApp
        eOyaZouen = 0
        eOyaDoboku = 1
    End Enum
    ''' <summary>
    ''' Key and value pair; gtVariable holds an array of them.
    ''' </summary>
    Friend Structure gtypVariable
        Dim Key As String
        Dim Item As String
    End Structure
    Friend Structure mtypOyaInfo
        Dim OyaYear As Integer
        Dim OyaVersion As Integer
        Dim OyaApp As geOyaApp
    End Structure

    '///// lpSpe宣言 ----- End

#End Region

#Region "変数宣言"
    ''' <summary>
    ''' One material line: code, name, standard and unit as text, with a Decimal price and quantity.
    ''' </summary>
    Public Structure TempCyvirelType
        Dim gCode As String
        Dim gName As String
        Dim gStand As String
        Dim gUnit As String
        Dim gPrice As Decimal
        Dim gQuant As Decimal
    End Structure
#End Region


    ''' <summary>
    ''' One slot per genmProperty value from 0 to ePropertyEnd, because the array bound is the
    ''' enum's last value.
    ''' </summary>
    Friend gePropertyOrder(genmProperty.ePropertyEnd) As genmProperty

    ''' <summary>
    ''' Database holding the Cyvirel price table, from which AddUsedCyvirel reads entry prices.
    ''' </summary>
    Friend gclsDbCyvirel As classHandleDatabase
    ''' <summary>
    ''' Database with the Val header tables, their child tables with the suffix s, and Planttable;
    ''' G_GetSpeCodeValCode and MakePlantValData read and write through it.
    ''' </summary>
    Friend gclsDbVal As classHandleDatabase
    Friend gclsDbSet As classHandleDatabase
    ''' <summary>
    ''' Database with the _Public settings table that GN_HarborLevel and GN_UsePrice read.
    ''' </summary>
    Friend gclsDbWork As classHandleDatabase

    Friend gsDbValPath As String '/////2003/5/1 Add
    Friend gsDbCyvirelPath As String '/////2003/5/1 Add
    Friend gsDbSetPath As String
    Friend gsDbWorkPath As String '/////2003/7/16 Add

    '2002/08/30 start
    Friend gdtUsedCyvirel As DataTable
    '2002/08/30 end

    Friend gbStaffMode As Boolean

    Friend gsMakeInfo As String
    Friend gsSep As String
    Friend gsKuginto As String = vbTab '履歴・単価リストの区切り (1 文字: String.Split と Split が同じに切る)

    ''' <summary>
    ''' Special code that G_SpeError reports and that GN_HarborLevel passes to the progress
    ''' callback.
    ''' </summary>
    Friend gsSpeCodeOya As String
    ''' <summary>
    ''' Owner window for the modal dialog shown by GN_ShowSpe.
    ''' </summary>
    Friend gfrmParent As System.Windows.Forms.Form 'Ticket 435対応

    ''' <summary>
    ''' Name of the routine entered last. G_SpeError reports it as the error location, so an error
    ''' in a routine that does not set it is reported under the previous caller's name.
    ''' </summary>
    Friend gsProcName As String
    ''' <summary>
    ''' 0 means not loaded yet; GN_HarborLevel fills it on first use.
    ''' </summary>
    Friend gnHarborLevel As Short


    Friend gbOnceInfo2 As Boolean


    ''' <summary>
    ''' Row colours in OLE integer form, as SetGridForeColorOLE takes them. InitColor overwrites all
    ''' eight, and its normal branch repeats these starting values, so change both places together.
    ''' </summary>
    Friend glColorHand As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(192, 0, 192))
    Friend glColorCyvirel As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.ControlText)
    Friend glColorLand As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 128))
    Friend glColorArrow As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(128, 128, 128))
    Friend glColorUser As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)
    Friend glColorKen As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 96, 0))
    Friend glColorAuto As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(192, 0, 192))
    Friend glColorCellBackColor As Integer = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(241, 240, 254))

    ''' <summary>
    ''' Color-typed values, which InitColor also resets.
    ''' </summary>
    Friend gcolorWordRed As System.Drawing.Color = System.Drawing.Color.Red
    Friend gcolorBackGray As System.Drawing.Color = System.Drawing.Color.FromArgb(64, 64, 64)
    Friend gcolorBackSoftGray As System.Drawing.Color = System.Drawing.SystemColors.AppWorkspace

    Friend gbHaveExterior As Boolean
    Friend gclsInfo As LpSpeInfo.classInfo

    ''' <summary>
    ''' When this is set, GN_HarborLevel reports progress through it after loading the level.
    ''' </summary>
    Friend gClsSpe As clsSpecialB

    ''' <summary>
    ''' GN_ShowSpe tests this condition text. It must not be Nothing when a form is run hidden: VB
    ''' And and Or evaluate both sides, so its Length is read even when the form number is above 1.
    ''' </summary>
    Friend gsAutoCalcCondition As String

    ''' <summary>
    ''' Open dialogs, indexed from 1 to gnSpeCount; no form is put in slot 0. GN_ShowSpe grows the
    ''' array by one for each new special code, and G_DelSpe shrinks it back to the single empty
    ''' slot.
    ''' </summary>
    Friend frmSpecials() As formSpe
    Friend gnSpeCount As Short

    ''' <summary>
    ''' Editor and focus colours that SetGridEnabledColor applies when a grid is enabled and has
    ''' more than two rows.
    ''' </summary>
    Friend gcolorGridFocusForeColor As System.Drawing.Color '/////2003/2/17 Add
    Friend gcolorGridFocusBackColor As System.Drawing.Color '/////2003/2/17 Add
    Friend gcolorGridHighlightForeColor As System.Drawing.Color '/////2003/2/17 Add
    Friend gcolorGridHighlightBackColor As System.Drawing.Color '/////2003/2/17 Add

#Region "クラス"
    Friend gtOyaInfo As mtypOyaInfo
#End Region

#Region "変数宣言"

#End Region

    Friend gtVariable() As gtypVariable

#Region "SPECIAL 変数?"

    ''' <summary>
    ''' One Val header record as MakePlantValData reads and writes it. Fields map to the same-named
    ''' columns, except vStand2, which is built from the applied rule rows, and OutLine, which is
    ''' written as "".
    ''' </summary>
    Friend Structure ValType
        Dim Code As String '番号
        Dim vName As String '名称 '価格表摘要
        Dim vStand As String '数量作業所摘要'単位 '種類・規格
        Dim vStand2 As String
        Dim vQuite As String '/////2003/1/31 Add 基本数量を格納する
        Dim vUnit As String '規格  
        Dim Zappi As String '雑費 
        Dim OutLine As String '/////2003/2/21 Del 摘要
        Dim ReCode As String '/////2002/8/20 Add 略号候補の格納
        Dim UserCode As String '/////2002/12/9 Add 略号候補の格納
        Dim Reference As String '/////2002/12/25 Add 略号候補の格納（大項目、中項目、小項目 基準）
        Dim MakeDay As String '/////2002/11/26 Add 作成日付
        Dim Search1 As String '/////2002/12/25 Add 検索語1
        Dim Search2 As String '/////2002/12/25 Add 検索語2
        Dim Search3 As String '/////2002/12/25 Add 検索語3
        Dim Message1 As String
        Dim Message2 As String
        ''' <summary>
        ''' Written back as "" when negative.
        ''' </summary>
        Dim JPer As Single '/////No.7295
        '/////2003/2/21 Add はじまり
        Friend Sub Initialize()
            Code = ""
            vName = ""
            vStand = ""
            vStand2 = ""
            vQuite = ""
            vUnit = ""
            Zappi = ""
            OutLine = ""
            ReCode = ""
            UserCode = ""
            Reference = ""
            MakeDay = ""
            Search1 = ""
            Search2 = ""
            Search3 = ""
            Message1 = ""
            Message2 = ""
            JPer = 0
        End Sub
        '/////2003/2/21 Add おわり

    End Structure

    ''' <summary>
    ''' Child rows stored as parallel arrays: the same index in each array is one row. ID keeps a
    ''' row's original Planttable position while rows are inserted or deleted around it.
    ''' </summary>
    Friend Structure ValWorkType
        Dim Code() As String '番号
        Dim Zappi() As String  '諸雑費
        Dim ID() As Short '順
        Dim Quantity() As Decimal '数量
        Dim Quantity2() As Decimal '数量    '2002/08/30
        Dim OutLine() As String ''2003/04/15 Add 摘要
        '/////2003/2/21 Add はじまり
        Friend Sub Initialize()
            ReDim Code(40)
            ReDim Zappi(40)
            ReDim ID(40)
            ReDim Quantity(40)
            ReDim Quantity2(40)
            ReDim OutLine(40)
            For Index As Integer = 0 To 40
                Code(Index) = ""
                Zappi(Index) = ""
                ID(Index) = 0
                Quantity(Index) = 0
                Quantity2(Index) = 0
                OutLine(Index) = ""
            Next
        End Sub
        '/////2003/2/21 Add おわり
    End Structure

#End Region

    ''' <summary>
    ''' Shows or re-runs the dialog for a special code and returns its index in frmSpecials. A form
    ''' already open for the resolved code only receives the new arguments and bMakeVals. sValCode,
    ''' sParentCode and sHistory reach a form only when it is created.
    ''' </summary>
    Public Function GN_ShowSpe(ByRef sSpeCode As String, ByRef sValCode As String,
                               ByRef sParentCode As String, ByRef sHistory As String,
                               ByRef vArgv As Object, ByRef bVisible As Boolean, ByRef bMakeVals As Boolean) As Short

        ' The arguments are kept in gsProcName so that G_SpeError can show which call failed.
        gsProcName = "mdlSpe.GN_ShowSpe(" & sSpeCode & "," & sValCode & "," & sParentCode & ")"

        ' G_GetSpeCodeValCode changes its arguments ByRef, so it works on copies and the caller's
        ' variables keep their values.
        Dim sSpeCode2, sValCode2 As String
        sSpeCode2 = sSpeCode
        sValCode2 = sValCode

        G_GetSpeCodeValCode(sSpeCode2, sValCode2, sHistory)

        Dim nFrmNo As Short
        ' 0 when no open form has this code.
        nFrmNo = GN_FrmNo(sSpeCode2)

        If nFrmNo <> 0 Then
            frmSpecials(nFrmNo).RefreshArgv(vArgv)
            frmSpecials(nFrmNo).gbMakeVals = bMakeVals
        Else
            ' Appends a slot at gnSpeCount + 1; Preserve keeps the forms already open.
            nFrmNo = gnSpeCount + 1
            gnSpeCount = nFrmNo
            ReDim Preserve frmSpecials(gnSpeCount)

            frmSpecials(nFrmNo) = New formSpe
            frmSpecials(nFrmNo).ShowSpecial(sSpeCode2, sValCode2, sParentCode, sHistory, vArgv, bMakeVals)
        End If

        ' ShowDialog blocks until the user closes the form, and TopMost keeps the form above other
        ' windows meanwhile.
        If bVisible Then
            frmSpecials(nFrmNo).TopMost = True
            frmSpecials(nFrmNo).ShowDialog(gfrmParent)
        Else
            ' Hidden run: the form stays invisible and its OK handler is invoked directly.
            frmSpecials(nFrmNo).Visible = False
            ' Form 1 is confirmed only when an auto-calculation condition exists. Later forms are
            ' confirmed whenever they have not yet produced a new value code.
            If nFrmNo > 1 Or (nFrmNo = 1 And gsAutoCalcCondition.Length > 0) Then
                If Len(frmSpecials(nFrmNo).gsNewValCode) = 0 Then
                    '再表示時 特殊代価が複数の場合
                    frmSpecials(nFrmNo).cmdOK_Click(frmSpecials(nFrmNo), New System.EventArgs)
                End If
            End If
            ' gnResult is reset to 0 after every hidden run, whatever cmdOK_Click set.
            frmSpecials(nFrmNo).gnResult = 0
        End If

        GN_ShowSpe = nFrmNo
    End Function
    ''' <summary>
    ''' Fills in missing codes in place and always returns "". The steps run in order, and each runs
    ''' only while its target is still empty: the special code comes from the value code, then from
    ''' the history; the value code comes from the history, then from a Val table lookup by Special.
    ''' </summary>
    Public Function G_GetSpeCodeValCode(ByRef sSpeCode As String, ByRef sValCode As String, ByRef sHistory As String) As String

        gsProcName = "mdlSpe.G_GetSpeCodeValCode"

        G_GetSpeCodeValCode = ""

        ' A value code of at least 120 characters carries the special code as 12 characters
        ' starting at position 18 (Mid is 1-based).
        If Len(sSpeCode) = 0 And Len(sValCode) >= 120 Then
            sSpeCode = Mid(sValCode, 18, 12)
        End If

        ' In the history text, the special code sits at positions 13 to 24 and the value code at
        ' positions 38 to 54 (17 characters).
        If Len(sSpeCode) = 0 And Len(sHistory) <> 0 Then
            sSpeCode = Mid(sHistory, 13, 12)
        End If

        If Len(sValCode) = 0 And Len(sHistory) <> 0 Then
            sValCode = Mid(sHistory, 38, 17)
        End If

        Dim I As Integer

        ' The table is Val plus the first three characters of the special code, for example Val123
        ' for a code beginning 123. Quotes are doubled so the code stays a valid SQL literal.
        If Len(sValCode) = 0 Then
            sValCode = ThatsNull(gclsDbVal.ExecuteScalarStr("SELECT TOP 1 Code FROM Val" & Left(sSpeCode, 3) & " WHERE Special='" & Replace(sSpeCode, "'", "''") & "';"))
        End If
        If Len(sValCode) = 0 Then
            Dim sDbTableNames As String()
            sDbTableNames = gclsDbVal.GetDbTableNames

            ' Falls back to the other tables whose name is VAL followed by exactly three digits
            ' (Like ###) and stops at the first one that yields a code; the search follows the
            ' order of GetDbTableNames.
            For I = 0 To sDbTableNames.GetUpperBound(0)
                If UCase(sDbTableNames(I)) Like "VAL###" And Not (UCase(sDbTableNames(I)) = ("VAL" & Left(sSpeCode, 3))) Then
                    sValCode = ThatsNull(gclsDbVal.ExecuteScalarStr("SELECT TOP 1 Code FROM " & sDbTableNames(I) & " WHERE Special='" & Replace(sSpeCode, "'", "''") & "';"))
                    If Len(sValCode) <> 0 Then
                        Exit For
                    End If
                End If
            Next
        End If

    End Function
    ''' <summary>
    ''' Linear search over slots 1 to gnSpeCount by gsSpeCode. Returns the first match, or 0 (the
    ''' Short default) when nothing matches or no form is open.
    ''' </summary>
    Public Function GN_FrmNo(ByRef sSpeCode As String) As Short
        Dim I As Short
        For I = 1 To gnSpeCount
            If frmSpecials(I).gsSpeCode = sSpeCode Then
                GN_FrmNo = I
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Closes and disposes forms from the last slot down, then leaves frmSpecials with slot 0 only.
    ''' Resetting mnUsePrice makes the next GN_UsePrice call reload _Public.
    ''' </summary>
    Public Sub G_DelSpe()
        ' An error from Close or Dispose moves on to the next statement, so the loop still counts
        ' down and ends.
        On Error Resume Next
        mnUsePrice = 0
        Do While gnSpeCount >= 1
            frmSpecials(gnSpeCount).Close()
            frmSpecials(gnSpeCount).Dispose()
            gnSpeCount = gnSpeCount - 1
        Loop
        gnSpeCount = 0
        ReDim frmSpecials(0)
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Loads the Result of _Public row 30 once and caches it in gnHarborLevel.
    ''' </summary>
    Public Function GN_HarborLevel() As Short

        gsProcName = "mdlSpe.GN_HarborLevel"

        If gnHarborLevel = 0 Then
            ' Set to 1 before the query, so an empty table or a null Result leaves 1 and no reload
            ' happens. A stored Result of 0 leaves the cache at 0, so the query repeats on the
            ' next call.
            gnHarborLevel = 1
            Dim strSql As String
            strSql = "SELECT TOP 1 [Result] FROM _Public WHERE [ID]=30;"
            Using db As DataTable = gclsDbWork.DataTable(strSql)
                If Not db Is Nothing AndAlso db.Rows.Count > 0 AndAlso Not IsDBNull(db.Rows(0).Item("Result")) Then
                    gnHarborLevel = CShort(db.Rows(0).Item("Result"))
                End If
            End Using
            ' Progress is reported only on the call that loads the value.
            If Not gClsSpe Is Nothing Then
                gClsSpe.G_ProgressProc(gsSpeCodeOya, "")
            End If
        End If

        GN_HarborLevel = gnHarborLevel
    End Function

    ''' <summary>
    ''' Reports the pending Err three ways: a message box, an entry in LpSpeErr.ini beside the
    ''' executable, and hiding every open special form. It does nothing when Err.Number is 0, so it
    ''' must run before anything clears Err.
    ''' </summary>
    Public Sub G_SpeError()
        Dim bAppend As Boolean
        Dim nFile As Short
        Dim sMsg As String = ""

        If Err.Number <> 0 Then
            sMsg = sMsg & "日付 : " & VB6.Format(Now, "yy/MM/dd hh:mm") & vbCrLf
            sMsg = sMsg & "アプリケーション名 : " & Err.Source & vbCrLf
            sMsg = sMsg & "アプリケーションパス : " & My.Application.Info.DirectoryPath & vbCrLf
            Dim sPath As String
            Dim I As Integer
            ' The version is shown as Major.Minor.Revision; the Build part is left out.
            sMsg = sMsg & "アプリケーションバージョン : " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & vbCrLf
            sMsg = sMsg & "Special : " & gsSpeCodeOya & vbCrLf
            sMsg = sMsg & "エラー内容 : " & Err.Description & vbCrLf
            sMsg = sMsg & "エラー番号 : " & Err.Number & vbCrLf
            sMsg = sMsg & "エラー発生場所 : " & gsProcName & vbCrLf
            sMsg = sMsg & "ヘルプ コンテキスト番号 : " & Err.HelpContext & vbCrLf
            sMsg = sMsg & "ヘルプ ファイルパス : " & Err.HelpFile & vbCrLf
            sMsg = sMsg & "最後に呼び出したDLL : " & Err.LastDllError & vbCrLf

            ' The message is built before this line because an On Error statement resets Err. From
            ' here on, a failing message box or file write no longer raises an error.
            On Error Resume Next
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            MsgBox(sMsg, MsgBoxStyle.Critical, gsTITLE)

            sPath = My.Application.Info.DirectoryPath
            If Right(sPath, 1) <> "\" Then
                sPath = sPath & "\"
            End If
            sPath = sPath & "LpSpeErr.ini"

            nFile = FreeFile()
            If System.IO.File.Exists(sPath) Then
                ' Entries are appended while the log is under 32000 bytes. Once it reaches that
                ' size, Output mode starts the file over with only this entry.
                If FileLen(sPath) < 32000 Then
                    bAppend = True
                End If
            End If
            If bAppend Then
                FileOpen(nFile, sPath, OpenMode.Append)
            Else
                FileOpen(nFile, sPath, OpenMode.Output)
            End If
            PrintLine(nFile, sMsg)
            FileClose(nFile)

            For I = 1 To gnSpeCount
                frmSpecials(I).Hide()
            Next

            ' Clears any error raised while reporting.
            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Last value returned by GN_UsePrice. 0 marks the _Public rows as not loaded, and G_DelSpe
    ''' resets it to 0.
    ''' </summary>
    Private mnUsePrice As Short
    ''' <summary>
    ''' Returns the cached _Public result for slot nID (21 to 26, default 22). The Static array
    ''' keeps the results between calls. They are read again only while mnUsePrice is 0, which
    ''' includes the case where the previously requested slot held 0.
    ''' </summary>
    Public Function GN_UsePrice(Optional ByRef nID As Short = 22) As Short

        Static vPublic(26) As Short

        gsProcName = "mdlSpe.GN_UsePrice"

        If mnUsePrice = 0 Then
            Dim strSql As String
            ' Rows fill slots 21, 22, ... in the order the query returns them, so the slot for an
            ' ID depends on that order.
            strSql = "SELECT Result FROM _Public WHERE [ID]>=21 AND [ID]<=26;"
            Using db As DataTable = gclsDbWork.DataTable(strSql)
                If Not db Is Nothing AndAlso db.Rows.Count > 0 Then
                    Dim I As Short
                    Dim nIdx As Integer
                    I = 21
                    For nIdx = 0 To db.Rows.Count - 1
                        vPublic(I) = db.Rows(nIdx).Item("Result")
                        I = I + 1
                    Next
                End If
            End Using
        End If

        ' AddUsedCyvirel passes 21 and 24, or 22 and 25, and uses the result as the N of a PriceN
        ' column. An nID outside 0 to 26 is beyond the array bounds and raises an error.
        mnUsePrice = vPublic(nID)
        GN_UsePrice = mnUsePrice
    End Function


    ''' <summary>
    ''' Builds a list of price columns for a SELECT. Index 1 takes Cyvirel.Price1-10 and pads with zero
    ''' columns up to the field count. For a count of 12, that gives "Cyvirel.Price1,…,Cyvirel.Price10,0 AS
    ''' Price11,0 AS Price12". Index 2 takes Cyvirel_Base prices up to the count and pads with zeros to
    ''' 10. Any other index gives "".
    ''' </summary>
    Public Function GS_SqlFindPrice(ByRef Index As Short) As String
        Dim C As Short
        GS_SqlFindPrice = ""

        ' An error, for example from GetPriceFieldCnt, is ignored and the loops continue with the
        ' text built so far.
        On Error Resume Next
        Select Case Index
            Case 1
                For C = 1 To 10
                    If Len(GS_SqlFindPrice) <> 0 Then
                        GS_SqlFindPrice = GS_SqlFindPrice & ","
                    End If
                    GS_SqlFindPrice = GS_SqlFindPrice & "Cyvirel.Price" & C
                Next
                ' C is 11 after the first loop, so padding starts at Price11. With a field count
                ' of 10 or less, this loop adds nothing.
                For C = C To mdlSpeProc.GetPriceFieldCnt
                    If Len(GS_SqlFindPrice) <> 0 Then
                        GS_SqlFindPrice = GS_SqlFindPrice & ","
                    End If
                    GS_SqlFindPrice = GS_SqlFindPrice & "0 AS Price" & C
                Next
            Case 2
                '2002/08/30 start
                For C = 1 To mdlSpeProc.GetPriceFieldCnt
                    '2002/08/30 end
                    If Len(GS_SqlFindPrice) <> 0 Then
                        GS_SqlFindPrice = GS_SqlFindPrice & ","
                    End If
                    GS_SqlFindPrice = GS_SqlFindPrice & "Cyvirel_Base.Price" & C
                Next
                ' C is the field count plus 1 here, so padding fills the remaining columns up to
                ' Price10.
                For C = C To 10
                    If Len(GS_SqlFindPrice) <> 0 Then
                        GS_SqlFindPrice = GS_SqlFindPrice & ","
                    End If
                    GS_SqlFindPrice = GS_SqlFindPrice & "0 AS Price" & C
                Next
            Case Else
        End Select
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Builds a derived Val record from the record sValCode and the Planttable rules for sSpeCode,
    ''' replaces any stored record with the new code, and returns that code. It returns "-1" when
    ''' the source record cannot be read. The new code is sValCode followed by an optional six-digit
    ''' work4 and the bit mask s2 of applied rules, zero-padded to 35 characters. Child rows are
    ''' assembled in ValWork, reshaped by ValOneErase and CheckValWorkQuant, and written to the
    ''' table with the suffix s.
    ''' </summary>
    Public Function MakePlantValData(ByVal sValCode As String, ByVal sSpeCode As String, ByVal sAutoCalcCondition As String) As String
        Dim CheckFlag As Boolean
        Dim s2 As Integer
        Dim work4 As Integer
        Dim s As Integer
        Dim a4 As Boolean
        Dim Class2() As Boolean
        Dim Class1 As Decimal
        Dim work1 As Decimal
        Dim rs2 As System.Data.Common.DbDataReader
        Dim vTbl2 As DataTable
        Dim vTbl3 As DataTable
        Dim nIdx As Integer
        Dim i As Integer
        Dim nPos1 As Integer
        Dim nPos2 As Integer
        Dim n As Short
        Dim j As Short
        Dim FT As String
        Dim sCode As String
        Dim WorkZappi As String
        Dim FC As String
        Dim sValCode2 As String
        Dim ValRec As ValType
        ValRec.Initialize() '/////2003/2/21 Add
        Dim ValWork As ValWorkType
        ValWork.Initialize() '/////2003/2/21 Add
        Dim Zappi As String = ""
        Dim FN As String = ""
        Dim vStand4 As String = ""
        Dim Class3(5) As Decimal
        ' ClassLimit(0) to (3) are thresholds taken from sAutoCalcCondition, one for each Class1
        ' band tested by action 10.
        Dim ClassLimit(3) As Double
        ReDim Class2(8)

        Dim sValTable As String
        ' Header table chosen by the first three characters of the value code.
        sValTable = "Val" & Left(sValCode, 3)
        Dim nTbl3Row As Integer
        Dim sHNum As String
        Dim nTbl2Row As Integer
        Dim nRow As Integer

        sValCode2 = "SELECT * FROM " & sValTable & " WHERE CODE ='" & Replace(sValCode, "'", "''") & "';"
        rs2 = gclsDbVal.ExecuteReader(sValCode2)
        ' A missing reader or a missing row ends the method with "-1" before anything is written.
        If Not rs2 Is Nothing Then
            If rs2.Read = True Then
                ValRec.Code = ThatsNull(rs2("Code"))
                ValRec.vName = ThatsNull(rs2("vName"))
                ValRec.vStand = ThatsNull(rs2("vStand"))
                ValRec.vQuite = ThatsNull(rs2("vQuite"))
                ValRec.vUnit = ThatsNull(rs2("vUnit"))
                ValRec.Zappi = ThatsNull(rs2("Zappi"))
                ValRec.OutLine = ""
                ValRec.ReCode = ThatsNull(rs2("ReCode"))
                ValRec.UserCode = ThatsNull(rs2("UserCode"))
                ValRec.Reference = ThatsNull(rs2("Reference"))
                ValRec.MakeDay = ThatsNull(rs2("MakeDay"))
                ValRec.Search1 = ThatsNull(rs2("Search1"))
                ValRec.Search2 = ThatsNull(rs2("Search2"))
                ValRec.Search3 = ThatsNull(rs2("Search3"))
                '/////2003/2/21 UPD ''2003/2/20 はじまり
                ValRec.Message1 = ThatsNull(rs2("Message1"))
                '/////2003/2/21 UPD ''2003/2/20 おわり
                ValRec.Message2 = ThatsNull(rs2("Message2"))
                '/////2003/2/21 UPD ''2003/2/20 はじまり
                ValRec.JPer = ThatsNullCur(rs2("JPer"), 0)
                '/////2003/2/21 UPD ''2003/2/20 おわり
            Else
                rs2.Close()  '/////2003/4/28 Add
                rs2 = Nothing
                MakePlantValData = "-1"
                Exit Function
            End If
            rs2.Close()  '/////2003/4/28 Add
            rs2 = Nothing
        Else
            MakePlantValData = "-1"
            Exit Function
        End If

        ' Two special codes get a fixed note in Message2. For 90410 the note depends on the number
        ' at positions 8 to 12 of the value code, and below 5 there is no note.
        Select Case sSpeCode 'Ticket[#No.199]
            Case "90410"  '枯木撤去
                '/////2003/4/15 UPD
                If ThatsNullCur(Mid(sValCode, 8, 5), 0) < 5 Then
                    '備考欄は無し
                ElseIf ThatsNullCur(Mid(sValCode, 8, 5), 0) < 60 Then
                    '/////NO.4364
                    ValRec.Message2 = "補植において枯木の撤去を行った場合、枯木の運搬は含まれるが処分費は別途計上すること。"
                Else
                    '/////NO.4364 
                    ValRec.Message2 = "補植において枯木の撤去を行った場合、枯木の運搬は含まれるが処分費は別途計上すること。"
                End If
                '///// END Ticket[#No.199]
            Case "90411"  '移植工
                ValRec.Message2 = "移植工には､堀り取り後の埋戻し土(不足土)の材料費及び運搬費は別途計上する｡また低木は根巻きを含まない｡樹木運搬における運搬距離は問わない｡"
        End Select

        sCode = sValCode
        ' The Planttable Kind is the last four characters of the special code.
        FC = Right(sSpeCode, 4)
        ' Six characters from position 7 of the value code, divided by 100; for example 000150
        ' gives 1.5. The result selects the Planttable rows by HC and the band that action 10
        ' uses.
        Class1 = ThatsNullCur(Mid(sValCode, 7, 6), 0) * 0.01
        FT = ""
        a4 = False

        ' Each limit is the six characters that follow a tag in the condition text, divided by
        ' 100; for example GC1000250 gives 2.5. The third character of the special code decides
        ' which tags are summed into each limit.
        If Mid(sSpeCode, 3, 1) = "2" Then       'Red Hyperlink の番号確定
            ClassLimit(0) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "GC1") + 3, 6)) * 0.01
            ClassLimit(1) = (Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM1") + 3, 6)) +
            Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM2") + 3, 6))) * 0.01
            ClassLimit(2) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "ME1") + 3, 6)) * 0.01
            ClassLimit(3) = ClassLimit(2)
        ElseIf Mid(sSpeCode, 3, 1) = "4" Then       'Red Hyperlink の番号確定
            If Right(sSpeCode, 1) = "1" Then
                ClassLimit(0) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "GC1") + 3, 6)) * 0.01
                ClassLimit(1) = (Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM1") + 3, 6)) +
                         Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM2") + 3, 6)) +
                         Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "ME1") + 3, 6))) * 0.01
                ClassLimit(2) = ClassLimit(1)
                ClassLimit(3) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "LA1") + 3, 6)) * 0.01
            Else
                ClassLimit(0) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "GC1") + 3, 6)) * 0.01
                ClassLimit(1) = (Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM1") + 3, 6)) +
                        Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM2") + 3, 6))) * 0.01
                ClassLimit(2) = (Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "ME1") + 3, 6)) +
                         Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "LA1") + 3, 6))) * 0.01
                ClassLimit(3) = ClassLimit(2)
            End If
        Else
            ClassLimit(0) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "GC1") + 3, 6)) * 0.01
            ClassLimit(1) = (Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM1") + 3, 6)) +
                         Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "SM2") + 3, 6))) * 0.01
            ClassLimit(2) = Val(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, "ME1") + 3, 6)) * 0.01
            ClassLimit(3) = ClassLimit(2)
        End If

        n = 0
        ' ID(k) = k records each row's starting position, so the insert, replace and delete
        ' actions can find a row by its original index after earlier rows have moved.
        For nIdx = 0 To 39
            ValWork.ID(nIdx) = nIdx
        Next

        ' Base rows of this kind (HC = 0), kept in memory to supply the condition words, display
        ' text and exclusion words for an optional column.
        sValCode2 = "SELECT * FROM Planttable WHERE Kind = '" & Replace(FC, "'", "''") & "'AND HC = 0 ORDER BY Col,HC;"
        vTbl3 = gclsDbVal.DataTable(sValCode2)

        ' Rows for this size: Col 0 to 49 are base rows, Col 50 to 98 are optional rules, and
        ' other Col values are ignored.
        sValCode2 = "SELECT * FROM Planttable WHERE Kind='" & Replace(FC, "'", "''") & "' AND HC=" & Class1 & " ORDER BY Col,HC;"
        rs2 = gclsDbVal.ExecuteReader(sValCode2)
        If Not rs2 Is Nothing Then
            Do While rs2.Read
                work1 = ThatsNullNum(rs2("Col"), 0)
                If work1 >= 0 And work1 <= 49 Then
                    ' Base rows without a code are skipped and take no slot.
                    If Len(ThatsNull(rs2("Code"))) > 0 Then
                        Select Case ThatsNull(rs2("Code"))
                            ' Code 5 adjusts an item of the Zappi list instead of adding a row.
                            Case "5"        '雑費計算改良
                                n = 1
                                j = ChooseData(ThatsNull(rs2("Number")), 3)
                                Zappi = "" '/////2002/8/30 はじまり
                                WorkZappi = ""
                                ' A trailing comma is added so the last item is also closed by a
                                ' comma. The loop collects each item and replaces item j: a
                                ' nonzero old value p and new value q combine as
                                ' ((p+100)*(q+100))*0.01-100, so 5 and 10 give 15.50; when p is 0,
                                ' q formatted to two decimals is used. Other items are copied
                                ' unchanged, and the final comma is dropped.
                                ValRec.Zappi = ValRec.Zappi & IIf(Right(ValRec.Zappi, 1) = ",", "", ",")
                                ' Class2(j) requests a fixed row with code j + 2, inserted later.
                                ' Class2 has slots 0 to 8, and only slots 2 to 8 add a row.
                                Class2(j) = True
                                For i = 1 To Len(ValRec.Zappi)
                                    If Mid(ValRec.Zappi, i, 1) = "," Then
                                        If n = j Then
                                            If Val(Zappi) <> 0 Then
                                                '/////NO.4421 20070107
                                                WorkZappi = WorkZappi & VB6.Format((((ThatsNullCur(Zappi, 0) + 100) * (ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0) + 100)) * 0.01 - 100), "0.00") & ","
                                            Else
                                                '/////NO.4421 - 100 の計算を削除
                                                WorkZappi = WorkZappi & VB6.Format((ChooseData(ThatsNull(rs2("Number")), 1)), "0.00") & ","
                                            End If
                                        Else
                                            WorkZappi = WorkZappi & Zappi & ","
                                        End If
                                        n = n + 1
                                        Zappi = ""
                                    Else
                                        Zappi = Zappi & Mid(ValRec.Zappi, i, 1)
                                    End If
                                Next
                                ValRec.Zappi = Left(WorkZappi, Len(WorkZappi) - 1) '/////2002/8/30 おわり
                            Case Else
                                ' Any other code becomes child row n, with Number as its quantity.
                                ValWork.Zappi(n) = ThatsNull(rs2("Zappi"))
                                ValWork.Code(n) = ThatsNull(rs2("Code"))
                                ValWork.Quantity(n) = ThatsNull(rs2("Number"))
                                ValWork.OutLine(n) = ""  '/////2003/04/15 Add
                        End Select
                        n = n + 1
                    End If
                ElseIf (work1 >= 50 And work1 <= 98) Then
                    ' s numbers the optional rows 1, 2, 3, ... in reading order, including rows
                    ' that are later skipped. Bit s of s2 is set at the end for each row that is
                    ' applied.
                    If s < 1 Then
                        s = 1
                    Else
                        s = s + 1
                    End If
                    ' Only optional rows whose Number contains a semicolon are processed further.
                    If InStr(ThatsNull(rs2("Number")), ";") <> 0 Then
                        If Not vTbl3 Is Nothing Then
                            ' Takes the condition words (Code), display text (Disp) and exclusion
                            ' words (Zappi) from the base row with the same Col. If no base row
                            ' matches, the values from the previous row stay.
                            For nTbl3Row = 0 To vTbl3.Rows.Count - 1
                                If ThatsNull(vTbl3.Rows(nTbl3Row).Item("Col")) = ThatsNull(rs2("Col")) Then
                                    FN = ThatsNull(vTbl3.Rows(nTbl3Row).Item("Code"))
                                    vStand4 = ThatsNull(vTbl3.Rows(nTbl3Row).Item("Disp"))
                                    FT = ThatsNull(vTbl3.Rows(nTbl3Row).Item("Zappi"))
                                    Exit For
                                End If
                            Next
                        End If
                        ' The rule applies only if one of the condition words occurs in
                        ' sAutoCalcCondition and, in the check below, none of the exclusion words
                        ' does. An empty word ends each list.
                        j = 0
                        For i = 1 To 39
                            Zappi = ChooseData(FN, i)
                            If Len(Zappi) = 0 Then Exit For
                            If InStr(sAutoCalcCondition, Zappi) > 0 Then j = 1 : Exit For
                        Next
                        If j = 0 Then GoTo NearMeter

                        If Len(FT) > 0 Then
                            For i = 1 To 39
                                If Len(ChooseData(FT, i)) = 0 Then Exit For
                                If InStr(sAutoCalcCondition, ChooseData(FT, i)) > 0 Then GoTo NearMeter
                            Next
                        End If

                        ' n is item 3 of Number minus 1, the zero-based original position of the
                        ' target row. j becomes the first slot whose ID is at least n.
                        n = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 3), 0) - 1
                        j = 0
                        Do
                            If ValWork.ID(j) >= n Then Exit Do
                            j += 1
                            If j > 39 Then Exit Do
                        Loop
                        ' This Exit Do leaves the outer reader loop, so when no slot qualifies,
                        ' all remaining Planttable rows are ignored too. The same holds for each
                        ' later If j = 40 Then Exit Do.
                        If j = 40 Then Exit Do

                        ' Item 2 of Number selects the action.
                        Select Case ChooseData(ThatsNull(rs2("Number")), 2)
                            ' Action 1 replaces the row whose ID equals n.
                            Case "1"        '展開
                                j = 0
                                Do
                                    If ValWork.ID(j) = n Then Exit Do
                                    j += 1
                                    If j > 39 Then Exit Do
                                Loop
                                If j = 40 Then Exit Do
                                ValWork.Zappi(j) = ThatsNull(rs2("Zappi"))
                                ValWork.Code(j) = ThatsNull(rs2("Code"))
                                ValWork.Quantity(j) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                                ValWork.OutLine(j) = ""  '/////2003/04/15 Add
                            ' Action 2 inserts before the first row with ID at least n. Rows j to
                            ' 39 move down one slot (39 into the spare slot 40), and the new row
                            ' gets ID -1 so that no later ID search finds it.
                            Case "2"        '挿入
                                j = 0
                                Do
                                    If ValWork.ID(j) >= n Then Exit Do
                                    j += 1
                                    If j > 39 Then Exit Do
                                Loop
                                If j = 40 Then Exit Do
                                For i = 39 To j Step -1
                                    ValWork.Zappi(i + 1) = ValWork.Zappi(i)
                                    ValWork.ID(i + 1) = ValWork.ID(i)
                                    ValWork.Code(i + 1) = ValWork.Code(i)
                                    ValWork.Quantity(i + 1) = ValWork.Quantity(i)
                                    ValWork.OutLine(i + 1) = ValWork.OutLine(i)  '/////2003/04/15 Add
                                Next
                                ValWork.Zappi(j) = ThatsNull(rs2("Zappi"))
                                ValWork.ID(j) = -1
                                ValWork.Code(j) = ThatsNull(rs2("Code"))
                                ValWork.Quantity(j) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                                ValWork.OutLine(j) = ""  '/////2003/04/15 Add
                            ' Action 3 deletes the row whose ID equals n, moves later rows up, and
                            ' clears slot 39 with ID -1.
                            Case "3"        '削除
                                j = 0
                                Do
                                    If ValWork.ID(j) = n Then Exit Do
                                    j += 1
                                    If j > 39 Then Exit Do
                                Loop
                                If j = 40 Then Exit Do
                                For i = j + 1 To 39
                                    ValWork.Zappi(i - 1) = ValWork.Zappi(i)
                                    ValWork.ID(i - 1) = ValWork.ID(i)
                                    ValWork.Code(i - 1) = ValWork.Code(i)
                                    ValWork.Quantity(i - 1) = ValWork.Quantity(i)
                                    ValWork.OutLine(i - 1) = ValWork.OutLine(i)  '/////2003/04/15 Add
                                Next
                                ValWork.Zappi(39) = ""
                                ValWork.ID(39) = -1
                                ValWork.Code(39) = ""
                                ValWork.Quantity(39) = 0
                                ValWork.OutLine(39) = ""  '/////2003/04/15 Add
                            ' Action 4 always adjusts Zappi item 8 by multiplying. With old value
                            ' p and factor q the result is ((p+100)*(q*100))*0.01-100, so p 5 and
                            ' q 1.2 give 26.00. When p is 0 the result is q*100-100, which is
                            ' 20.00 for q 1.2.
                            Case "4"
                                n = 1
                                j = 8
                                Zappi = "" '/////2002/8/30 はじまり
                                WorkZappi = ""
                                ValRec.Zappi = ValRec.Zappi & IIf(Right(ValRec.Zappi, 1) = ",", "", ",")
                                Class2(j) = True
                                For i = 1 To Len(ValRec.Zappi)
                                    If Mid(ValRec.Zappi, i, 1) = "," Then
                                        If n = j Then
                                            If Val(Zappi) <> 0 Then
                                                WorkZappi = WorkZappi & VB6.Format(((ThatsNullCur(Zappi, 0) + 100) * (ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0) * 100)) * 0.01 - 100, "0.00") & ","
                                            Else
                                                WorkZappi = WorkZappi & VB6.Format((ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0) * 100 - 100), "0.00") & ","
                                            End If
                                        Else
                                            WorkZappi = WorkZappi & Zappi & ","
                                        End If
                                        n = n + 1
                                        Zappi = ""
                                    Else
                                        Zappi = Zappi & Mid(ValRec.Zappi, i, 1)
                                    End If
                                Next
                                ValRec.Zappi = Left(WorkZappi, Len(WorkZappi) - 1) '/////2002/8/30 おわり
                            ' Action 5 works like code 5 on a base row, except that a value of 0
                            ' sets the item to 0.00 outright.
                            Case "5"
                                n = 1
                                j = ChooseData(ThatsNull(rs2("Number")), 3)
                                Zappi = "" '/////2002/8/30 はじまり
                                WorkZappi = ""
                                ValRec.Zappi = ValRec.Zappi & IIf(Right(ValRec.Zappi, 1) = ",", "", ",")
                                Class2(j) = True
                                For i = 1 To Len(ValRec.Zappi)
                                    If Mid(ValRec.Zappi, i, 1) = "," Then
                                        If n = j Then
                                            If ChooseData(ThatsNull(rs2("Number")), 1) = "0" Then
                                                WorkZappi = WorkZappi & "0.00" & ","
                                            ElseIf Val(Zappi) <> 0 Then
                                                WorkZappi = WorkZappi & VB6.Format(((ThatsNullCur(Zappi, 0) + 100) * (ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0) + 100)) * 0.01 - 100, "0.00") & ","
                                            Else
                                                WorkZappi = WorkZappi & VB6.Format(ChooseData(ThatsNull(rs2("Number")), 1), "0.00") & ","
                                            End If
                                        Else
                                            WorkZappi = WorkZappi & Zappi & ","
                                        End If
                                        n = n + 1
                                        Zappi = ""
                                    Else
                                        Zappi = Zappi & Mid(ValRec.Zappi, i, 1)
                                    End If
                                Next
                                ValRec.Zappi = Left(WorkZappi, Len(WorkZappi) - 1) '/////2002/8/30 おわり
                            ' Actions 6 to 9 change nothing here but still count as applied, so
                            ' they set their s2 bit and may add FN to vStand2.
                            Case "6"
                            Case "7"
                            Case "8"
                            Case "9"
                            ' Action 10 applies when the limit for the Class1 band lies in the
                            ' half-open range from item 4 to item 5 of Number. The bands are:
                            ' below 0.02 none, below 0.05 ClassLimit(0), below 0.6 ClassLimit(1),
                            ' below 3 ClassLimit(2), otherwise ClassLimit(3). For example, Class1
                            ' 0.3 and ClassLimit(1) 2.5, with item 4 = 1 and item 5 = 5, match.
                            ' The three branches test in the same way.
                            Case "10"       '特殊な計算をする時
                                FN = ""
                                Select Case Mid(sSpeCode, 3, 1)
                                    Case "2", "6"
                                        If Class1 < 0.02 Then
                                            '無し
                                        ElseIf Class1 < 0.05 Then
                                            If ClassLimit(0) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(0) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        ElseIf Class1 < 0.6 Then
                                            If ClassLimit(1) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(1) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        ElseIf Class1 < 3 Then
                                            If ClassLimit(2) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(2) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        Else
                                            If ClassLimit(3) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(3) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        End If
                                    Case "4"
                                        If Class1 < 0.02 Then
                                            '無し
                                        ElseIf Class1 < 0.05 Then
                                            If ClassLimit(0) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(0) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        ElseIf Class1 < 0.6 Then
                                            If ClassLimit(1) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(1) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        ElseIf Class1 < 3 Then
                                            If ClassLimit(2) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(2) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        Else
                                            If ClassLimit(3) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(3) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        End If
                                    Case Else
                                        If Class1 < 0.02 Then
                                            '無し
                                        ElseIf Class1 < 0.05 Then
                                            If ClassLimit(0) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(0) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        ElseIf Class1 < 0.6 Then
                                            If ClassLimit(1) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(1) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        ElseIf Class1 < 3 Then
                                            If ClassLimit(2) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(2) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        Else
                                            If ClassLimit(3) >= ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 4), 0) And ClassLimit(3) < ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 5), 0) Then FN = "YES"
                                        End If
                                End Select
                                ' When there is no match, the row is skipped entirely and its s2
                                ' bit is not set.
                                If Len(FN) = 0 Then
                                    GoTo NearMeter
                                Else
                                    If FN = "YES" Then
                                        Class2(8) = True
                                        ' The appended word lets later rules test for it in the
                                        ' condition text.
                                        sAutoCalcCondition = sAutoCalcCondition & "施工規模"

                                        n = 1
                                        j = 8
                                        Zappi = "" '/////2002/8/30 はじまり
                                        WorkZappi = ""
                                        ValRec.Zappi = ValRec.Zappi & IIf(Right(ValRec.Zappi, 1) = ",", "", ",")
                                        Class2(j) = True
                                        For i = 1 To Len(ValRec.Zappi)
                                            If Mid(ValRec.Zappi, i, 1) = "," Then
                                                If n = j Then
                                                    If Val(Zappi) <> 0 Then
                                                        WorkZappi = WorkZappi & VB6.Format(((ThatsNullCur(Zappi, 0) + 100) * (ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0) + 100)) * 0.01 - 100, "0.00") & ","
                                                    Else
                                                        WorkZappi = WorkZappi & VB6.Format(ChooseData(ThatsNull(rs2("Number")), 1), "0.00") & ","
                                                    End If
                                                Else
                                                    WorkZappi = WorkZappi & Zappi & ","
                                                End If
                                                n = n + 1
                                                Zappi = ""
                                            Else
                                                Zappi = Zappi & Mid(ValRec.Zappi, i, 1)
                                            End If
                                        Next
                                        ValRec.Zappi = Left(WorkZappi, Len(WorkZappi) - 1) '/////2002/8/30 おわり
                                        ' The row goes to the first slot whose ID is at least item
                                        ' 6 minus 1, with item 1 as its quantity. The quantity is
                                        ' scaled by 0.01 when item 2 of Disp reads % after
                                        ' full-width characters are narrowed.
                                        n = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 6), 0) - 1
                                        j = 0
                                        Do
                                            If ValWork.ID(j) >= n Then Exit Do
                                            j += 1
                                            If j > 39 Then Exit Do
                                        Loop
                                        If j = 40 Then Exit Do
                                        ValWork.Zappi(j) = ThatsNull(rs2("Zappi"))
                                        ValWork.Code(j) = ThatsNull(rs2("Code"))
                                        ValWork.Quantity(j) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0) * IIf(StrConv(ThatsNull(ChooseData(ThatsNull(rs2("Disp")), 2)), VbStrConv.Narrow, 0) = "%", 0.01, 1)
                                        ValWork.OutLine(j) = ""  '/////2003/04/15 Add
                                        ' FN becomes the text between the first [ and the
                                        ' following ] in Disp, for example abc from x[abc]y, for
                                        ' use in vStand2.
                                        sHNum = ThatsNull(rs2("Disp"))
                                        If InStr(sHNum, "[") <> 0 Then
                                            FN = Mid(sHNum, InStr(sHNum, "[") + 1, InStr(sHNum, "]") - InStr(sHNum, "[") - 1)
                                        Else
                                            FN = ""
                                        End If
                                    End If
                                End If
                            ' Action 21 adds item 1 of Number to the quantity of the row whose ID
                            ' is n.
                            Case "21"       '挿入特殊計算
                                j = 0
                                Do
                                    If ValWork.ID(j) = n Then Exit Do
                                    j += 1
                                    If j > 39 Then Exit Do
                                Loop
                                If j = 40 Then Exit Do
                                ValWork.Quantity(j) = ValWork.Quantity(j) + ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                            ' Action 22 multiplies that quantity by item 1 and rounds to four
                            ' places; for example 3 × 1.5 gives 4.5.
                            Case "22"       '単価掛け算 2002/09/04
                                j = 0
                                Do
                                    If ValWork.ID(j) = n Then Exit Do
                                    j += 1
                                    If j > 39 Then Exit Do
                                Loop
                                If j = 40 Then Exit Do
                                ValWork.Quantity(j) = RoundCur2(ValWork.Quantity(j) * ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0), 4)
                            ' Action 25 picks the first word in FN that is found in the condition
                            ' text. Each word passed over adds 2^s to s2 and advances s, so
                            ' alternatives also take bit positions. An empty word stops the loop
                            ' as well, because InStr with an empty search string returns 1. Item i
                            ' + 2 of Number becomes the quantity.
                            Case "25"       '支柱の設定
                                'Ticket #No.318

                                For i = 1 To 39
                                    If InStr(sAutoCalcCondition, ChooseData(FN, i)) > 0 Then
                                        Exit For
                                    End If
                                    s2 = s2 + 2 ^ s
                                    s = s + 1
                                Next

                                Zappi = ChooseData(ThatsNull(rs2("Number")), i + 2)

                                FN = ChooseData(FN, i)

                                ' Replaces the code and quantity of slot j, left over from the
                                ' position search, when j is above 0 and a code exists for the
                                ' chosen word.
                                If j > 0 And Len(ChooseData(ThatsNull(rs2("Code")), i)) > 0 Then
                                    ValWork.Code(j) = ChooseData(ThatsNull(rs2("Code")), i)
                                    ValWork.Quantity(j) = ThatsNullCur(Zappi, 0)
                                End If

                                ' A Zappi column other than 99 lists original positions whose
                                ' quantities are multiplied by the chosen quantity. An empty Zappi
                                ' column instead adjusts Zappi item 8 in the way action 4 does.
                                If Len(ThatsNull(rs2("Zappi"))) > 0 Then
                                    If ThatsNull(rs2("Zappi")) <> "99" Then
                                        For i = 1 To 40
                                            If Len(ChooseData(ThatsNull(rs2("Zappi")), i)) = 0 Then Exit For
                                            n = ThatsNullCur(ChooseData(ThatsNull(rs2("Zappi")), i), 0) - 1
                                            '/////2003/4/19 Add Ticket[#No.64]
                                            j = 0
                                            Do
                                                If ValWork.ID(j) = n Then
                                                    ValWork.Quantity(j) = ValWork.Quantity(j) * ThatsNullCur(Zappi, 0)
                                                    Exit Do
                                                End If
                                                j += 1
                                                If j > 39 Then Exit Do
                                            Loop
                                            ' #### END ####
                                        Next
                                    End If
                                Else
                                    Dim nOtherQuant As String
                                    nOtherQuant = Zappi
                                    n = 1
                                    j = 8
                                    Zappi = "" '/////2002/8/30 はじまり
                                    WorkZappi = ""
                                    ValRec.Zappi = ValRec.Zappi & IIf(Right(ValRec.Zappi, 1) = ",", "", ",")
                                    Class2(j) = True
                                    For i = 1 To Len(ValRec.Zappi)
                                        If Mid(ValRec.Zappi, i, 1) = "," Then
                                            If n = j Then
                                                If ThatsNullNum(Zappi, 0) <> 0 Then
                                                    WorkZappi = WorkZappi & VB6.Format(((ThatsNullCur(Zappi, 0) + 100) * (ThatsNullCur(nOtherQuant, 0) * 100)) * 0.01 - 100, "0.00") & ","
                                                Else
                                                    WorkZappi = WorkZappi & VB6.Format(((ThatsNullCur(nOtherQuant, 0) * 100) - 100), "0.00") & ","
                                                End If
                                            Else
                                                WorkZappi = WorkZappi & Zappi & ","
                                            End If
                                            n = n + 1
                                            Zappi = ""
                                        Else
                                            Zappi = Zappi & Mid(ValRec.Zappi, i, 1)
                                        End If
                                    Next
                                    ValRec.Zappi = Left(WorkZappi, Len(WorkZappi) - 1) '/////2002/8/30 おわり
                                End If
                                ' Adds the first code word to the condition so that later rules
                                ' can test for it.
                                sAutoCalcCondition = sAutoCalcCondition & ChooseData(ThatsNull(rs2("Code")), 1)
                            ' Action 100 stores the threshold (item 3) and the base quantity (item
                            ' 1) for action 102.
                            Case "100"      '雑費(特殊)
                                Class3(1) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 3), 0)
                                Class3(2) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                                FN = ""
                            ' Action 101 stores the step (item 3) and the increment per step (item
                            ' 1).
                            Case "101"      '雑費加算
                                Class3(3) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 3), 0)
                                Class3(4) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                                FN = ""
                            ' Action 102 reads the number between FN words 1 and 2 in the
                            ' condition text. Up to the threshold the quantity is the base; above
                            ' it, each started step adds the increment. With threshold 10, base 2,
                            ' step 5, increment 1 and value 23, the excess of 13 needs three
                            ' steps, giving 5. The step must be positive for the loop to end.
                            Case "102"      '指定値以下
                                Class3(0) = ThatsNullCur(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)) + Len(ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) - Len(ChooseData(FN, 1))), 0)
                                If Class3(0) <= Class3(1) Then
                                    Class3(5) = Class3(2)
                                Else
                                    Class3(5) = Class3(2)
                                    Class3(0) = Class3(0) - Class3(1)
                                    While Class3(0) > 0
                                        Class3(5) = Class3(5) + Class3(4)
                                        Class3(0) = Class3(0) - Class3(3)
                                    End While
                                End If
                                j = 0
                                Do
                                    If ValWork.ID(j) = n Then Exit Do
                                    j += 1
                                    If j > 39 Then Exit Do
                                Loop
                                ' When no row has ID n, only this rule is skipped, unlike the Exit
                                ' Do paths.
                                If j = 40 Then GoTo NearMeter
                                ValWork.Quantity(j) = Class3(5)
                                ' work4 is the value times 100, rounded, and goes into the new
                                ' code. FN becomes the condition text from word 1 through two
                                ' characters at word 2. With words A and B in xA12B3, the value is
                                ' 12, work4 is 1200 and FN is A12B3.
                                work4 = RoundCur2(ThatsNullNum(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)) + Len(ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) - Len(ChooseData(FN, 1))), 0) * 100, 0)
                                FN = Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) + 2)
                            ' Action 105 reads the value in the same way and adds 8t to the
                            ' condition when none of 8t, 4t or 2t occurs in it.
                            Case "105"      '指定値切り上げ(8Lイレギュラー用)
                                Class3(0) = ThatsNullCur(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)) + Len(ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) - Len(ChooseData(FN, 1))), 0)
                                work4 = RoundCur2(Class3(0) * 100, 0)
                                FN = Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) + 2)
                                If InStr(sAutoCalcCondition, "8t") + InStr(sAutoCalcCondition, "4t") + InStr(sAutoCalcCondition, "2t") = 0 Then
                                    sAutoCalcCondition = sAutoCalcCondition & "8t"
                                End If
                            ' Action 106 uses 1 as the value when none was read. It then gives
                            ' slot j the code of the first HC > 0 row of this Kind and Col, in HC
                            ' order, whose item 1 is at least the value.
                            Case "106"      '運搬に於ける積込、積下
                                If Class3(0) = 0 Then
                                    Class3(0) = 1 : work4 = 1
                                    FN = "運搬1㎞ " & FN
                                End If
                                sValCode2 = "SELECT * FROM PlantTable WHERE Kind ='" & Replace(ThatsNull(rs2("Kind")), "'", "''") & "' AND COL = " & ThatsNull(rs2("Col")) & " AND HC > 0 ORDER BY HC;"
                                vTbl2 = gclsDbVal.DataTable(sValCode2)
                                If Not vTbl2 Is Nothing Then
                                    For nTbl2Row = 0 To vTbl2.Rows.Count - 1
                                        If Class3(0) <= Val(ChooseData(ThatsNull(vTbl2.Rows(nTbl2Row).Item("Number")), 1)) Then
                                            ValWork.Code(j) = vTbl2.Rows(nTbl2Row).Item("Code")
                                            Exit For
                                        End If
                                    Next
                                    vTbl2.Dispose()
                                    vTbl2 = Nothing
                                End If
                                ' FN is put in front of vStand2 unless it is already there.
                                ' Clearing FN afterwards makes the common vStand2 step below add
                                ' nothing, since InStr finds an empty string at position 1.
                                If Len(ValRec.vStand2) = 0 Then
                                    ValRec.vStand2 = FN
                                ElseIf InStr(ValRec.vStand2, FN) = 0 Then
                                    ValRec.vStand2 = FN & " " & ValRec.vStand2
                                End If
                                FN = ""
                            ' Action 107 sets the quantity to 1000 divided by item 1, rounded to
                            ' two places; for example 300 gives 3.33.
                            Case "107"      '長い距離での運搬
                                Class3(2) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                                ValWork.Quantity(j) = ThatsNullCur(RoundCur2(1000 / Class3(2), 2), 0)
                                FN = ""
                            ' Action 110 reads the value as action 102 does and replaces s2 with
                            ' that value times 100, discarding the bits set so far.
                            Case "110"      '道沿い運搬
                                Class3(0) = ThatsNullCur(Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)) + Len(ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) - Len(ChooseData(FN, 1))), 0)
                                s2 = RoundCur2(Class3(0) * 100, 0)
                                FN = Mid(sAutoCalcCondition, InStr(sAutoCalcCondition, ChooseData(FN, 1)), InStr(sAutoCalcCondition, ChooseData(FN, 2)) - InStr(sAutoCalcCondition, ChooseData(FN, 1)) + 2)
                            ' Action 111 uses the first i from 1 to 20 whose item i + 3 is at
                            ' least the value. The code comes from Disp item i + 1, and the
                            ' quantity is vQuite divided by item 1, rounded to two places. For
                            ' value 3 and items 4 to 6 of 1, 5 and 10, i is 2 and the code is Disp
                            ' item 3.
                            Case "111"      '道沿い計算
                                FN = ""
                                If Class3(0) = 0 Then Class3(0) = 1 : s2 = 1
                                For i = 1 To 20
                                    If Class3(0) <= Val(ChooseData(ThatsNull(rs2("Number")), i + 3)) Then
                                        FN = ChooseData(ThatsNull(rs2("Disp")), 1) & FN
                                        ValWork.Code(j) = ChooseData(ThatsNull(rs2("Disp")), i + 1)
                                        ValWork.Quantity(j) = ThatsNullCur(RoundCur2(ThatsNullCur(ValRec.vQuite, 0) / ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0), 2), 0)
                                        Exit For
                                    End If
                                Next
                                If Len(ValRec.vStand2) = 0 Then
                                    ValRec.vStand2 = FN
                                ElseIf InStr(ValRec.vStand2, FN) = 0 Then
                                    ValRec.vStand2 = FN & " " & ValRec.vStand2
                                End If
                                FN = ""
                            ' Actions 112 and 113 read the number between the two vStand4 words
                            ' into Class3(0) or Class3(1); the second word is searched for after
                            ' the first, and the number is 0 when it is not found. FN wraps the
                            ' number in FN words 1 and 2.
                            Case "112"
                                nPos1 = InStr(sAutoCalcCondition, ChooseData(vStand4, 1)) + Len(ChooseData(vStand4, 1))
                                nPos2 = InStr(nPos1, sAutoCalcCondition, ChooseData(vStand4, 2))
                                If nPos2 > nPos1 Then
                                    Class3(0) = ThatsNullCur(Mid(sAutoCalcCondition, nPos1, nPos2 - nPos1), 0)
                                Else
                                    Class3(0) = 0
                                End If
                                FN = ChooseData(FN, 1) & Class3(0) & ChooseData(FN, 2)
                            Case "113"
                                nPos1 = InStr(sAutoCalcCondition, ChooseData(vStand4, 1)) + Len(ChooseData(vStand4, 1))
                                nPos2 = InStr(nPos1, sAutoCalcCondition, ChooseData(vStand4, 2))
                                If nPos2 > nPos1 Then
                                    Class3(1) = ThatsNullCur(Mid(sAutoCalcCondition, nPos1, nPos2 - nPos1), 0)
                                Else
                                    Class3(1) = 0
                                End If
                                FN = ChooseData(FN, 1) & Class3(1) & ChooseData(FN, 2)
                            ' Action 114 sets the quantity to vQuite × (Class3(0) + Class3(1)) ×
                            ' item 1, rounded to four places. It sets work4 to Class3(0)×10000 +
                            ' Class3(1)×100, which is 20300 for 2 and 3. Setting a4 stops
                            ' CheckValWorkQuant from rounding to two places.
                            Case "114"
                                Class3(2) = ThatsNullCur(ChooseData(ThatsNull(rs2("Number")), 1), 0)
                                ValWork.Quantity(j) = ThatsNullCur(RoundCur2(ThatsNullCur(ValRec.vQuite, 0) * (Class3(0) + Class3(1)) * Class3(2), 4), 0)
                                '/////Ticket[#No.57]START
                                work4 = Class3(0) * 10000 + Class3(1) * 100
                                '/////Ticket[#No.57]END
                                a4 = True
                            ' Action 999 clears FN, so the row changes nothing except its s2 bit.
                            Case "999"        '雑費計算改良
                                FN = ""
                        End Select

                        ' When item 2 of Number is not empty, FN is appended to vStand2 with a
                        ' space unless it is already there; after that, bit s of s2 is set.
                        If Len(ChooseData(ThatsNull(rs2("Number")), 2)) > 0 Then
                            If Len(ValRec.vStand2) = 0 Then
                                ValRec.vStand2 = FN
                            ElseIf InStr(ValRec.vStand2, FN) = 0 Then     '/////2003/4/8 Add InStr =0 の時　でない場合摘要を追加しない
                                ValRec.vStand2 = ValRec.vStand2 & " " & FN
                            End If
                        End If
                        'Ticket #No.318
                        s2 = s2 + 2 ^ s
                    End If
                End If

' Skipped rules jump here, so they keep their s number but set no bit.
NearMeter:
            Loop
            rs2.Close() '/////2003/4/28 Add
            rs2 = Nothing
        End If


        vTbl3.Dispose()
        vTbl3 = Nothing

        ' Walking down from slot 39, IDs are renumbered 1 to 40 by slot. n becomes the highest
        ' slot whose code has at least 15 characters or whose first ten characters sort above
        ' 0000002000 as text; n stays 999 if no slot qualifies.
        n = 999
        For nIdx = 39 To 0 Step -1
            ValWork.ID(nIdx) = nIdx + 1
            If n = 999 Then
                If Len(ValWork.Code(nIdx)) >= 15 Then
                    n = nIdx
                Else
                    If Left(ValWork.Code(nIdx), 10) > "0000002000" Then n = nIdx '####
                End If
            End If
        Next
        ' The cap, which also applies to the 999 left when nothing qualified, keeps n + 3 within
        ' slot 40.
        If n > 37 Then n = 37
        ' Each flagged Class2 index from 2 to 8 inserts a fixed row after n, with quantity 1 and
        ' code index + 2 in ten digits; for example index 8 gives 0000000010.
        For nIdx = 2 To 8
            If Class2(nIdx) = True Then
                For i = 39 To n + 1 Step -1
                    ValWork.Zappi(i + 1) = ValWork.Zappi(i)
                    ValWork.Code(i + 1) = ValWork.Code(i)
                    ValWork.Quantity(i + 1) = ValWork.Quantity(i)
                    ValWork.OutLine(i + 1) = ValWork.OutLine(i)
                Next
                ValWork.Zappi(n + 1) = ""
                ValWork.Code(n + 1) = VB6.Format(nIdx + 2, "0000000000")
                ValWork.Quantity(n + 1) = 1
                ValWork.OutLine(n + 1) = "" '/////2003/04/15 Add
                n = n + 1
            End If
        Next
        If n > 37 Then n = 37
        ' Three shifts make room for three trailer rows after n: code 3 with quantity 1, then
        ' codes 1 and 100 with quantity 0. CheckValWorkQuant stops at the code-1 row.
        For nIdx = 1 To 3
            For i = 39 To n + 1 Step -1
                ValWork.Zappi(i + 1) = ValWork.Zappi(i)
                ValWork.Code(i + 1) = ValWork.Code(i)
                ValWork.Quantity(i + 1) = ValWork.Quantity(i)
                ValWork.OutLine(i + 1) = ValWork.OutLine(i)
            Next
        Next
        ValWork.Zappi(n + 1) = ""
        ValWork.Code(n + 1) = "0000000003"
        ValWork.Quantity(n + 1) = 1
        ValWork.OutLine(n + 1) = "" '/////2003/04/15 Add

        ValWork.Zappi(n + 2) = ""
        ValWork.Code(n + 2) = "0000000001"
        ValWork.Quantity(n + 2) = 0
        ValWork.OutLine(n + 2) = "" '/////2003/04/15 Add

        ValWork.Zappi(n + 3) = ""
        ValWork.Code(n + 3) = "0000000100"
        ValWork.Quantity(n + 3) = 0
        ValWork.OutLine(n + 3) = "" '/////2003/04/15 Add

        ' Drops the qualifying fixed rows before the code is built and the tables are written.
        Call ValOneErase(False, ValWork)

        ' sCode still equals sValCode here, so this is the same table as the source record.
        sValTable = "Val" & Left(sCode, 3)

        ' The suffix pads s2 with zeros to a total length of 35; a 17-character code with s2 = 10
        ' gets 000000000000000010. A nonzero work4 first adds six digits, such as 001200 for 1200.
        If work4 = 0 Then
            sCode = sCode & VB6.Format(s2, New String("0"c, 35 - Len(sCode)))
        Else
            sCode = sCode & VB6.Format(work4, "000000") & VB6.Format(s2, New String("0"c, 29 - Len(sCode)))
        End If

        ' If a record with the new code already exists, its nonempty JPer and its positive
        ' Quantity2 values are carried over. Quantity2 is matched by position in ID order, not by
        ' code.
        sValCode2 = "SELECT JPer FROM " & sValTable & " WHERE Code='" & Replace(sCode, "'", "''") & "';"
        rs2 = gclsDbVal.ExecuteReader(sValCode2)
        If Not rs2 Is Nothing Then
            If rs2.Read = True Then
                If Len(ThatsNull(rs2(0))) > 0 Then ValRec.JPer = ThatsNullCur(rs2(0), 0) '/////2003/2/21 UPD
                CheckFlag = False
                sValCode2 = "SELECT [ID],[Code],[Quantity2] FROM  " & sValTable & "s WHERE ValCode = '" & Replace(sCode, "'", "''") & "' ORDER BY ID;" '/////2002/8/30
                vTbl2 = gclsDbVal.DataTable(sValCode2)
                If Not vTbl2 Is Nothing Then
                    For nRow = 0 To vTbl2.Rows.Count - 1 '/////2002/8/30
                        If ThatsNullCur(vTbl2.Rows(nRow).Item("Quantity2"), 0) > 0 Then
                            CheckFlag = True
                            ValWork.Quantity2(nRow) = ThatsNullCur(vTbl2.Rows(nRow).Item("Quantity2"), 0)
                        End If
                    Next
                    vTbl2.Dispose()
                    vTbl2 = Nothing
                End If
            End If
            rs2.Close()  '/////2003/4/28 Add
            rs2 = Nothing
        End If

        If a4 = False Then
            CheckValWorkQuant(ValWork)
        End If

        ' The record is replaced: it is deleted, then AddNew, AddData for each column and
        ' AddUpdate store the new one. Special is always empty on the derived record.
        gclsDbVal.Execute("DELETE * FROM " & sValTable & " WHERE Code = '" & Replace(sCode, "'", "''") & "';")
        gclsDbVal.AddNew(sValTable)
        gclsDbVal.AddData("Special", "")
        gclsDbVal.AddData("Code", sCode)
        gclsDbVal.AddData("vName", ValRec.vName)
        gclsDbVal.AddData("vStand", ValRec.vStand)
        gclsDbVal.AddData("vQuite", ValRec.vQuite)
        gclsDbVal.AddData("vUnit", ValRec.vUnit)
        gclsDbVal.AddData("Zappi", ValRec.Zappi)
        gclsDbVal.AddData("outLine", ValRec.OutLine)
        gclsDbVal.AddData("ReCode", ValRec.ReCode)
        gclsDbVal.AddData("UserCode", ValRec.UserCode)
        gclsDbVal.AddData("Reference", ValRec.Reference)
        gclsDbVal.AddData("MakeDay", ValRec.MakeDay)
        gclsDbVal.AddData("Search1", ValRec.Search1)
        gclsDbVal.AddData("Search2", ValRec.Search2)
        gclsDbVal.AddData("Search3", ValRec.Search3)
        gclsDbVal.AddData("vStand2", ValRec.vStand2) '/////2002/8/30 Add   
        gclsDbVal.AddData("Message1", ValRec.Message1)
        gclsDbVal.AddData("Message2", ValRec.Message2)
        gclsDbVal.AddData("Jper", IIf(ValRec.JPer >= 0, ValRec.JPer, ""))
        gclsDbVal.AddUpdate()

        ' Child rows are replaced the same way, one for each nonempty slot from 0 to 39. Quantity2
        ' is written only when some carried-over value was positive.
        gclsDbVal.Execute("DELETE * FROM " & sValTable & "s WHERE ValCode = '" & Replace(sCode, "'", "''") & "';")
        For nIdx = 0 To 39
            If ValWork.Code(nIdx).Length > 0 Then
                gclsDbVal.AddNew(sValTable & "s")
                gclsDbVal.AddData("ValCode", sCode)
                gclsDbVal.AddData("Zappi", ValWork.Zappi(nIdx))
                gclsDbVal.AddData("ID", ValWork.ID(nIdx))
                gclsDbVal.AddData("Code", ValWork.Code(nIdx))
                gclsDbVal.AddData("Quantity", ValWork.Quantity(nIdx))
                gclsDbVal.AddData("OutLine", ValWork.OutLine(nIdx))
                If CheckFlag Then gclsDbVal.AddData("Quantity2", ValWork.Quantity2(nIdx)) '/////2002/8/30
                gclsDbVal.AddUpdate()
            End If
        Next
        ValRec.Code = sCode
        MakePlantValData = sCode
    End Function


    ''' <summary>
    ''' Removes rows 0 to 38 whose code is shorter than 15 characters, whose first ten characters
    ''' give a number strictly between 100 and 2000, and whose quantity is 1, except four listed
    ''' codes. The loop runs downward, so rows pulled up by a removal have already been checked. Any
    ''' error ends it quietly, and the result is always "".
    ''' </summary>
    Private Function ValOneErase(ByVal mFlg As Boolean, ByRef ValWork As ValWorkType) As String
        On Error GoTo ValueEnd

        Dim I As Short

        ValOneErase = ""
        ''''別ロジック 20030214
        For I = 38 To 0 Step -1
            If (Len(ValWork.Code(I)) < 15) And (Val(Left(ValWork.Code(I), 10)) > 100) And (Val(Left(ValWork.Code(I), 10)) < 2000) _
             And (ValWork.Quantity(I) = "1") Then
                ''     上記以外は消去対象
                ' /////2002/11/22 はじまり 仮設足場工の３９番目を消さないように変更
                If ValWork.Code(I) = "0000000160" Or ValWork.Code(I) = "0000000353" Or ValWork.Code(I) = "00000019056" Or ValWork.Code(I) = "00000019194" Then
                Else
                    ' Deletes row I: rows I + 1 to 39 move up one slot and slot 39 is cleared.
                    ValWorkMove(I + 1, 39, -1, ValWork)
                End If
                ' /////2002/11/22 おわり
            End If
        Next
        Exit Function


ValueEnd:
        Err.Clear()
        Exit Function

    End Function

    ''' <summary>
    ''' Shifts the Zappi, Code, Quantity and OutLine rows from M_min to M_max by M_cnt and clears
    ''' the vacated slots; ID is not moved. A positive count copies from the top down and clears
    ''' M_min to M_min + M_cnt - 1, so M_max + M_cnt must not exceed 40. A count of -1 copies upward
    ''' and clears slot M_max only.
    ''' </summary>
    Private Sub ValWorkMove(ByVal M_min As Short, ByVal M_max As Short, ByVal M_cnt As Short, ByRef ValWork As ValWorkType)

        Dim I As Short
        If M_cnt > 0 Then
            For I = 0 To M_max - M_min
                ValWork.Zappi(M_max - I + M_cnt) = ValWork.Zappi(M_max - I)
                ValWork.Code(M_max - I + M_cnt) = ValWork.Code(M_max - I)
                ValWork.Quantity(M_max - I + M_cnt) = ValWork.Quantity(M_max - I)
                ValWork.OutLine(M_max - I + M_cnt) = ValWork.OutLine(M_max - I)  '/////2003/04/15 Add
            Next
            For I = M_min To M_min + M_cnt - 1
                ValWork.Zappi(I) = ""
                ValWork.Code(I) = ""
                ValWork.Quantity(I) = 0
                ValWork.OutLine(I) = "" '/////2003/04/15 Add
            Next
        Else
            For I = M_min To M_max
                ValWork.Zappi(I + M_cnt) = ValWork.Zappi(I)
                ValWork.Code(I + M_cnt) = ValWork.Code(I)
                ValWork.Quantity(I + M_cnt) = ValWork.Quantity(I)
                ValWork.OutLine(I + M_cnt) = ValWork.OutLine(I)  '/////2003/04/15 Add
            Next
            For I = M_max To M_max + M_cnt + 1
                ValWork.Zappi(I) = ""
                ValWork.Code(I) = ""
                ValWork.Quantity(I) = 0
                ValWork.OutLine(I) = "" '/////2003/04/15 Add
            Next
        End If

    End Sub


    ''' <summary>
    ''' Rounds quantities to two places for codes in two ranges, scanning from slot 0 and stopping
    ''' at the first code 0000000001.
    ''' </summary>
    Private Sub CheckValWorkQuant(ByRef ValWork As ValWorkType)
        Dim i As Integer
        Dim tmpcode As String

        For i = 0 To 40
            tmpcode = ValWork.Code(i)
            Select Case tmpcode
                Case "0000000001"
                    Exit For
                Case Else
                    Select Case Len(tmpcode)
                        ' Codes under nine characters, including empty slots, are left alone.
                        Case Is < 9
                        ' Codes of nine to fourteen characters are padded with zeros and cut to
                        ' ten, then rounded if they fall from 8100000000 up to but not including
                        ' 8200000000 as text; for example 810500000 becomes 8105000000 and is
                        ' rounded.
                        Case Is < 15
                            tmpcode = Left(tmpcode & "00000", 10)
                            Select Case tmpcode
                                Case Is < "8100000000"
                                Case Is < "8200000000"
                                    ValWork.Quantity(i) = RoundCur2(ValWork.Quantity(i), 2)
                            End Select
                        ' Codes of fifteen characters or more are cut or padded to fifteen and
                        ' rounded if they fall from 150000000000000 up to but not including
                        ' 160000000000000.
                        Case Else
                            tmpcode = Left(tmpcode & "000000", 15)
                            Select Case tmpcode
                                Case Is < "150000000000000"
                                Case Is < "160000000000000"
                                    ValWork.Quantity(i) = RoundCur2(ValWork.Quantity(i), 2)
                            End Select
                    End Select
            End Select
        Next
    End Sub

    'Ticket [#No.114]
    Friend Function ResizeControlDpiAuto(ByRef frmTarget As System.Windows.Forms.Form) As Boolean
        ' Scales a form laid out at 96 DPI to the current horizontal DPI and returns True when it
        ' did so; 120 DPI gives a factor of 1.25. Only left positions and widths change, heights
        ' stay the same, and any error is swallowed.
        Dim pos As Decimal
        Dim bHosei As Boolean = False

        On Error Resume Next
        bHosei = False

        Dim gr As Graphics = frmTarget.CreateGraphics
        pos = gr.DpiX / 96
        gr.Dispose()

        If pos <> 1 Then
            frmTarget.Width = frmTarget.Width * pos
            ' Centres the widened form horizontally in the working area of the screen it is on.
            frmTarget.Left = Screen.GetWorkingArea(frmTarget).Left + (Screen.GetWorkingArea(frmTarget).Width - frmTarget.Width) / 2
            Call ResizeControlAuto2(frmTarget, pos)
            bHosei = True
        Else
            bHosei = False
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If

        ResizeControlDpiAuto = bHosei
    End Function

    ''' <summary>
    ''' Recurses through child controls, because Controls lists direct children only, and scales
    ''' each Left and Width.
    ''' </summary>
    Private Sub ResizeControlAuto2(ByRef ctl As System.Windows.Forms.Control, ByVal cHoseiPer As Decimal)
        Dim c As Control
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim i As Integer
        Dim cn As Integer
        Dim kStamp As Decimal

        On Error Resume Next
        For Each c In ctl.Controls
            c.Left = c.Left * cHoseiPer
            c.Width = c.Width * cHoseiPer
            ' Visible grid columns are scaled, and cn ends on the last visible one.
            If TypeOf c Is C1.Win.C1FlexGrid.C1FlexGrid Then
                grid = CType(c, C1.Win.C1FlexGrid.C1FlexGrid)
                For i = 0 To grid.Cols.Count - 1
                    If grid.Cols(i).Visible = True Then
                        grid.Cols(i).Width = grid.Cols(i).Width * cHoseiPer
                        cn = i
                    End If
                Next
                ' Without ExtendLastCol, the last visible column absorbs the difference so the
                ' columns fill the client width; a grid 500 wide with 480 of columns widens that
                ' column by 20.
                If grid.ExtendLastCol = False Then
                    kStamp = 0
                    For i = 0 To grid.Cols.Count - 1
                        If grid.Cols(i).Visible = True Then
                            kStamp += (grid.Cols(i).Width)
                        End If
                    Next
                    grid.Cols(cn).Width = grid.Cols(cn).Width + (grid.ClientSize.Width - kStamp)
                End If
            End If
            If c.HasChildren = True Then ResizeControlAuto2(c, cHoseiPer)
        Next c
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Sets grid highlighting and row text colours for the enabled or disabled state; errors are
    ''' ignored.
    ''' </summary>
    Friend Sub SetGridEnabledColor(ByRef gridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid, ByVal bEnabled As Boolean)
        '/////2003/2/17 Ticket(No.004) Update はじまり
        Dim i As Integer
        Dim C As Integer

        On Error Resume Next

        With gridCyvirel
            If bEnabled Then
                ' Highlight styles apply only when the grid has more than two rows; otherwise the
                ' focus style copies the normal style.
                If .Rows.Count > 2 Then
                    .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
                    ' ticket[#No.114]----------start
                    .Styles.Editor.BackColor = gcolorGridFocusBackColor
                    .Styles.Editor.ForeColor = gcolorGridFocusForeColor
                    .Styles.Focus.BackColor = gcolorGridHighlightBackColor
                    .Styles.Focus.ForeColor = gcolorGridHighlightForeColor
                    ' ticket[#No.114]----------end
                Else
                    .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
                    ' ticket[#No.114]------------------start
                    .Styles.Focus.BackColor = .Styles.Normal.BackColor
                    .Styles.Focus.ForeColor = .Styles.Normal.ForeColor
                    'ticket[#No.114]------------------end
                End If
                ' Header row, columns 2 to 6, in the normal text colour.
                mdlGridConvert.SetGridForeColor(gridCyvirel, 0, 2, 0, 6, SystemColors.ControlText)
                For i = 1 To .Rows.Count - 1
                    ' Bit 2 of column 0 selects glColorHand regardless of code length. For example
                    ' 3 And 2 is 2, giving the hand colour, while 1 And 2 is 0, so the code length
                    ' decides.
                    If mdlSpeProc.ThatsNullInt(gridCyvirel(i, 0), 0) And 2 Then
                        C = glColorHand
                    Else
                        ' The length of the code in column 2 tells the source: 10 is Cyvirel, 11 is
                        ' land (arrow colour when column 4 contains "⇒"), 12 is user and 14 is
                        ' Ken. Anything else takes the hand colour.
                        Select Case Len(gridCyvirel(i, 2))
                            Case 10
                                C = glColorCyvirel
                            Case 11
                                If InStr(CType(gridCyvirel(i, 4), String), "⇒") Then
                                    C = glColorArrow
                                Else
                                    C = glColorLand
                                End If
                            Case 12
                                C = glColorUser
                            Case 14
                                C = glColorKen
                            Case Else
                                C = glColorHand
                        End Select
                    End If
                    mdlGridConvert.SetGridForeColorOLE(gridCyvirel, i, 2, i, 6, C)
                Next
            Else
                ' Disabled grids show columns 3 to 6 of all rows in grey; column 2 keeps its
                ' colour.
                If .Rows.Count >= 1 Then
                    mdlGridConvert.SetGridForeColor(gridCyvirel, 0, 3, .Rows.Count - 1, 6, SystemColors.GrayText)
                End If
                .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            End If
        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Adds a material to gdtUsedCyvirel, or updates it, with its used price. The entry prices are read
    ''' from Cyvirel using the price columns chosen in _Public.
    ''' </summary>
    Friend Sub AddUsedCyvirel(ByRef nEditable As Short, _
                          ByRef sCode As String, ByRef sName As String, _
                          ByRef sStand As String, ByRef sUnit As String, _
                          ByRef sPrice As String)

        Dim dr() As DataRow
        Dim sFilter As String
        Dim drNew As DataRow


        gsProcName = "formSpe.AddUsedCyvirel"

        Dim nPr1, nPr2 As Short
        Dim sEntPr1, sEntPr2 As String
        sEntPr1 = "0"
        sEntPr2 = "0"
        ' Codes starting with 81 use _Public slots 21 and 24, and other codes use 22 and 25.
        ' GN_UsePrice gives the column number, so a result of 3 selects Price3.
        If Left(sCode, 2) = "81" Then
            nPr1 = 21
            nPr2 = 24
        Else
            nPr1 = 22
            nPr2 = 25
        End If
        Dim sPriceColumnName1, sPriceColumnName2 As String
        sPriceColumnName1 = "Price" & GN_UsePrice(nPr1)
        sPriceColumnName2 = "Price" & GN_UsePrice(nPr2)

        ' sPrice is ByRef, so the caller's variable also receives the normalised number.
        sPrice = ThatsNullNum(sPrice, 0)

        Dim strSql As String
        strSql = "SELECT " & sPriceColumnName1 & "," & sPriceColumnName2 & " FROM Cyvirel WHERE [Code]='" & Replace(sCode, "'", "''") & "';"
        Using db As DataTable = gclsDbCyvirel.DataTable(strSql)
            If Not db Is Nothing AndAlso db.Rows.Count > 0 Then
                ' Entry prices stay "0" when the code is missing from Cyvirel or the price is null.
                If Not IsDBNull(db.Rows(0).Item(sPriceColumnName1)) Then
                    sEntPr1 = db.Rows(0).Item(sPriceColumnName1)
                End If
                If Not IsDBNull(db.Rows(0).Item(sPriceColumnName2)) Then
                    sEntPr2 = db.Rows(0).Item(sPriceColumnName2)
                End If
            End If
        End Using

        ' The code is quoted for the DataTable filter expression, the same way as in SQL.
        sFilter = "Code='" & Replace(sCode, "'", "''") & "'"
        dr = gdtUsedCyvirel.Select(sFilter)
        If dr Is Nothing OrElse dr.Length = 0 Then
            drNew = gdtUsedCyvirel.NewRow
            drNew.Item("Code") = sCode
            drNew.Item("cName") = sName
            drNew.Item("cStand") = sStand
            drNew.Item("cUnit") = sUnit
            drNew.Item("UsedPrice1") = sPrice
            drNew.Item("UsedPrice2") = sPrice
            drNew.Item("UsedPrice3") = sPrice
            drNew.Item("UsedPrice4") = sPrice
            drNew.Item("EntPrice1") = sEntPr1
            drNew.Item("EntPrice2") = sEntPr2
            ' CyvirelKind 6 is set only on new rows. An existing row keeps its kind and its entry
            ' prices.
            drNew.Item("CyvirelKind") = CShort(6)
            gdtUsedCyvirel.Rows.Add(drNew)
        Else
            dr(0).Item("cName") = sName
            dr(0).Item("cStand") = sStand
            dr(0).Item("cUnit") = sUnit
            dr(0).Item("UsedPrice1") = sPrice
            dr(0).Item("UsedPrice2") = sPrice
            dr(0).Item("UsedPrice3") = sPrice
            dr(0).Item("UsedPrice4") = sPrice
            ' Rows flagged with FactChk, ProvideChk or ZandoChk also take the price in their F, S
            ' or Z used-price columns; a null flag counts as not set.
            If Not IsDBNull(dr(0).Item("FactChk")) AndAlso CBool(dr(0).Item("FactChk")) Then
                dr(0).Item("FUsedPrice1") = sPrice
                dr(0).Item("FUsedPrice2") = sPrice
                dr(0).Item("FUsedPrice3") = sPrice
                dr(0).Item("FUsedPrice4") = sPrice
            End If

            If Not IsDBNull(dr(0).Item("ProvideChk")) AndAlso CBool(dr(0).Item("ProvideChk")) Then
                dr(0).Item("SUsedPrice1") = sPrice
                dr(0).Item("SUsedPrice2") = sPrice
                dr(0).Item("SUsedPrice3") = sPrice
                dr(0).Item("SUsedPrice4") = sPrice
            End If

            If Not IsDBNull(dr(0).Item("ZandoChk")) AndAlso CBool(dr(0).Item("ZandoChk")) Then
                dr(0).Item("ZUsedPrice1") = sPrice
                dr(0).Item("ZUsedPrice2") = sPrice
                dr(0).Item("ZUsedPrice3") = sPrice
                dr(0).Item("ZUsedPrice4") = sPrice
            End If
        End If
    End Sub
    'Ticket[#No.114]
    Friend Sub InitColor()
        ' High-contrast mode is on when the HighContrast value in the FontSize section of the
        ' local settings reads true, in any letter case. It gives a dark cell background and
        ' lighter text colours.
        If mdlSpeProc.GetXmlSettingStr(mdlSpeProc.GetLocalSettingFilePath(True), "FontSize", "HighContrast").ToUpper = "TRUE" Then
            glColorHand = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(220, 0, 220))
            glColorCyvirel = System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.ControlText)
            glColorLand = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(208, 208, 255))
            glColorUser = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(160, 160, 255))
            glColorAuto = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(236, 0, 236))
            glColorKen = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 208, 0))
            glColorArrow = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(160, 160, 160))
            glColorCellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(48, 48, 64))

            ' RGB puts red in the low byte, which is the OLE order, so FromOle returns the same
            ' colour that FromArgb would give for these values.
            gcolorWordRed = System.Drawing.ColorTranslator.FromOle(RGB(255, 48, 48))
            gcolorBackGray = System.Drawing.ColorTranslator.FromOle(RGB(224, 224, 224))
            gcolorBackSoftGray = System.Drawing.ColorTranslator.FromOle(RGB(128, 128, 128))
        Else
            ' The normal branch restores the fields' initial values, so calling InitColor again
            ' after the setting changes switches back.
            glColorHand = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(192, 0, 192))
            glColorCyvirel = System.Drawing.ColorTranslator.ToOle(System.Drawing.SystemColors.ControlText)
            glColorLand = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 0, 128))
            glColorArrow = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(128, 128, 128))
            glColorUser = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Blue)
            glColorKen = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(0, 96, 0))
            glColorAuto = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(192, 0, 192))
            glColorCellBackColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.FromArgb(241, 240, 254))

            gcolorWordRed = System.Drawing.Color.Red
            gcolorBackGray = System.Drawing.Color.FromArgb(64, 64, 64)
            gcolorBackSoftGray = System.Drawing.SystemColors.AppWorkspace
        End If
    End Sub

End Module
