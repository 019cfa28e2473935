Option Strict Off
Option Explicit On

''' <summary>
''' 特殊代価ライブラリの入口 (積算プログラムが作る)。呼び出し元からデータベースのパス・使用単価の表・
''' 区切り文字などを受け取り、mdlSpe の仕事 (GN_ShowSpe, MakePlantValData, G_DelSpe) を渡す。
''' 施工パッケージ型は formPackageSpe.ShowForm を直接呼ぶ (データベースはここで開いたもの)。
''' </summary>
Public Class clsSpecialB

    ''' <summary>
    ''' mdlSpe が途中経過を知らせる (特殊代価コード, メッセージ)。
    ''' </summary>
    Public Event Progress(ByVal sSpeCode As String, ByVal sMsg As String)

    Public Sub New()
        ' gClsSpe holds the most recently created instance, and all properties below write
        ' module-level variables, so every instance shares one state.
        gClsSpe = Me
        ' An existing condition is kept; it is set to "" only when it has never been set.
        If gsAutoCalcCondition Is Nothing Then gsAutoCalcCondition = ""
        InitColor()
    End Sub

    ''' <summary>
    ''' 代価 (LpVal)・単価 (LpCyvirel)・設定 (LpSet)・作業 (見積) のデータベースを開く。
    ''' </summary>
    Public Sub OpenDatabase(ByVal sDbValPath As String, ByVal sDbCyvirelPath As String,
                            ByVal sDbSetPath As String, ByVal sDbWorkPath As String)
        ' The paths are stored before the connections open, in the order value, unit price,
        ' settings, then work.
        gsDbValPath = sDbValPath
        gsDbCyvirelPath = sDbCyvirelPath
        gsDbSetPath = sDbSetPath
        gsDbWorkPath = sDbWorkPath
        gclsDbVal = OpenOne(gsDbValPath)
        gclsDbCyvirel = OpenOne(gsDbCyvirelPath)
        gclsDbSet = OpenOne(gsDbSetPath)
        gclsDbWork = OpenOne(gsDbWorkPath)
    End Sub

    Private Function OpenOne(ByVal sPath As String) As classHandleDatabase
        Dim clsDb As New classHandleDatabase
        clsDb.ConnectionPath = sPath
        clsDb.ConnectionOpen()
        Return clsDb
    End Function

    Public Sub CloseDatabase()
        ' G_DelSpe runs before any connection closes, and connections that were never opened are
        ' skipped.
        G_DelSpe()
        For Each clsDb As classHandleDatabase In New classHandleDatabase() {gclsDbVal, gclsDbCyvirel, gclsDbSet, gclsDbWork}
            If Not clsDb Is Nothing Then clsDb.ConnectionDispose()
        Next
    End Sub

    ''' <summary>
    ''' 見積で使っている単価の表 (Code, cName, cStand, cUnit, UsedPrice1-4, EntPrice1-2, CyvirelKind, ...)。
    ''' 特殊代価で作った単価はこの表に足される (保存は呼び出し元)。
    ''' </summary>
    Public Property UsedCyvirel() As DataTable
        Get
            ' Getting and setting pass straight through to gdtUsedCyvirel, so rows added by the
            ' library show up in the caller's table.
            Return gdtUsedCyvirel
        End Get
        Set(ByVal value As DataTable)
            gdtUsedCyvirel = value
        End Set
    End Property

    ''' <summary>
    ''' 単価の項目 (コード・名称・規格・単位・単価) の区切り文字。
    ''' </summary>
    Public Property Sep() As String
        Get
            Return gsSep
        End Get
        Set(ByVal value As String)
            gsSep = value
        End Set
    End Property

    Public Property StaffMode() As Boolean
        Get
            Return gbStaffMode
        End Get
        Set(ByVal value As Boolean)
            gbStaffMode = value
        End Set
    End Property

    Public Property HaveExterior() As Boolean
        Get
            Return gbHaveExterior
        End Get
        Set(ByVal value As Boolean)
            gbHaveExterior = value
        End Set
    End Property

    Public Property ParentForm() As System.Windows.Forms.Form
        Get
            Return gfrmParent
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            gfrmParent = value
        End Set
    End Property

    ''' <summary>
    ''' 親の特殊代価コード (エラーや途中経過の知らせに使う)。
    ''' </summary>
    Public Property SpeCodeOya() As String
        Get
            Return gsSpeCodeOya
        End Get
        Set(ByVal value As String)
            gsSpeCodeOya = value
        End Set
    End Property

    ''' <summary>
    ''' 自動計算の条件 ("GC1000250SM1..." など)。隠したまま確定する特殊代価で使う。
    ''' </summary>
    Public Property AutoCalcCondition() As String
        Get
            Return gsAutoCalcCondition
        End Get
        Set(ByVal value As String)
            ' The value passes through ThatsNull before it is stored.
            gsAutoCalcCondition = ThatsNull(value)
        End Set
    End Property

    ''' <summary>
    ''' 特殊代価の画面を出し (bVisible = False なら隠したまま確定し)、新しい代価コードを返す。
    ''' キャンセルや誤りのときは ""。
    ''' </summary>
    Public Function ShowSpe(ByVal sSpeCode As String, ByVal sValCode As String, ByVal sParentCode As String,
                            ByVal sHistory As String, ByVal vArgv As Object,
                            ByVal bVisible As Boolean, ByVal bMakeVals As Boolean) As String
        On Error GoTo ErrHandle
        Dim nFrmNo As Short
        ' The result starts as "", so an error or a visible form not confirmed with OK returns "".
        ShowSpe = ""
        nFrmNo = GN_ShowSpe(sSpeCode, sValCode, sParentCode, sHistory, vArgv, bVisible, bMakeVals)
        ' A hidden run returns gsNewValCode without checking gnResult; a visible run needs
        ' gnResult = 1. The frmSpecials index comes from GN_ShowSpe.
        If Not bVisible Or frmSpecials(nFrmNo).gnResult = 1 Then
            ShowSpe = frmSpecials(nFrmNo).gsNewValCode
        End If
        Exit Function
ErrHandle:
        G_SpeError()
    End Function

    ''' <summary>
    ''' Planttable の規則で sValCode から新しい代価を作り、そのコードを返す (元が無ければ "-1"、誤りは "")。
    ''' </summary>
    Public Function MakePlantValData(ByVal sValCode As String, ByVal sSpeCode As String, ByVal sAutoCalcCondition As String) As String
        On Error GoTo ErrHandle
        ' gsProcName is set before the call, so G_SpeError can report which call and codes failed.
        gsProcName = "clsSpecialB.MakePlantValData(" & sValCode & "," & sSpeCode & ")"
        MakePlantValData = mdlSpe.MakePlantValData(sValCode, sSpeCode, sAutoCalcCondition)
        Exit Function
ErrHandle:
        MakePlantValData = ""
        G_SpeError()
    End Function

    Public Sub G_ProgressProc(ByVal sSpeCode As String, ByVal sMsg As String)
        ' RaiseEvent runs every Progress handler on the caller's thread before returning.
        RaiseEvent Progress(sSpeCode, sMsg)
    End Sub

End Class
