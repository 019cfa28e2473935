Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

'=========================================================================
'   データベース操作クラス
'   Jet (Access の .mdb) の代わりに SQLite が働く: ConnectionPath の .mdb は SQLite のファイルで、
'   Mono.Data.Sqlite で開く。各パートの Access の SQL はそのまま受け取り、SQLite が解釈できない所
'   (IsNull/Left/Right/InStr、MOD、DELETE *、TOP n、&、Index、[パス;PWD=...].表、UPDATE ... JOIN ... SET)
'   だけをここで書き換え、Access の関数 (IIf, IsNull, Left, Right, Len, Mid, InStr) は SQLite の関数として登録する。
'=========================================================================
Public Class classHandleDatabase

    ''' <summary>
    ''' Backslashes are turned into / only when a file is opened or attached; the stored text stays
    ''' as given and appears in error messages.
    ''' </summary>
    Private msPath As String = ""                       ' ファイルのパス(呼出し側の書き方のまま)
    ''' <summary>
    ''' Nothing means closed; MakeCommand reopens it on demand through ConnectionOpen, so callers
    ''' rarely open it themselves.
    ''' </summary>
    Private mcn As SqliteConnection                     ' 接続
    ''' <summary>
    ''' At most one transaction at a time; MakeCommand puts it on every command, which is why reads
    ''' on this connection see writes not yet committed.
    ''' </summary>
    Private mtr As SqliteTransaction                    ' トランザクション
    ''' <summary>
    ''' Keyed by the path with / separators, value "mdb1", "mdb2", ...; the attachments belong to
    ''' the connection, so ConnectionClose empties this too.
    ''' </summary>
    Private mcolAttach As New Dictionary(Of String, String)   ' 外部mdb(パス→別名)

    ''' <summary>
    ''' Holds no rows; it only supplies the column list that AddUpdate walks.
    ''' </summary>
    Private mdtAdd As System.Data.DataTable             ' AddNew の表
    Private mdrAdd As DataRow                           ' AddNew の行
    Private msAddTable As String

    Private mdtEdit As System.Data.DataTable            ' EditTable の表
    Private msEditTable As String                       ' 書き戻す表
    ''' <summary>
    ''' Index i matches column i of the table handed to the caller, after the rowid column has been
    ''' taken out.
    ''' </summary>
    Private msEditField() As String                     ' 列ごとの元の列名(書き戻さない列は "")
    ''' <summary>
    ''' Keyed by the DataRow object itself, so the rowid survives any edit of the row's values.
    ''' </summary>
    Private mcolEditRowId As Dictionary(Of DataRow, Long)     ' 行→rowid
    Private mcolEditRow As List(Of DataRow)             ' 変更された行

    ''' <summary>
    ''' EditTable finds the added rowid column by this name, so no caller column may use it.
    ''' </summary>
    Private Const csRowId As String = "rowid__"

    ' Access の関数は全接続に一度だけ登録する(開く前に登録が要る)
    Shared Sub New()
        ' Only IIf, Len and Mid keep their Access names; IsNull, Left, Right and InStr are
        ' registered as JetIsNull and so on, and ConvertSql renames calls to match, leaving LEFT
        ' JOIN and similar words alone.
        SqliteFunction.RegisterFunction(GetType(fncIIf))
        SqliteFunction.RegisterFunction(GetType(fncIsNull))
        SqliteFunction.RegisterFunction(GetType(fncLeft))
        SqliteFunction.RegisterFunction(GetType(fncRight))
        SqliteFunction.RegisterFunction(GetType(fncLen))
        SqliteFunction.RegisterFunction(GetType(fncMid))
        SqliteFunction.RegisterFunction(GetType(fncInStr))
    End Sub

#Region "接続"

    '=========================================================================
    '   機能：mdb のパス (\ でも / でも、相対でも絶対でもよい)
    '=========================================================================
    Public Property ConnectionPath() As String
        Get
            ConnectionPath = msPath
        End Get
        Set(ByVal Value As String)
            msPath = Value
        End Set
    End Property

    '=========================================================================
    '   機能：接続を開く
    ' 　引数：sOpenMode, bExclusive : Jet 用の指定。SQLite では使わない
    '=========================================================================
    Public Sub ConnectionOpen(Optional ByVal sOpenMode As String = "", Optional ByVal bExclusive As Boolean = False)

        Dim sFile As String

        ' An open connection is left as it is, so every MakeCommand can call this cheaply;
        ' sOpenMode and bExclusive have no effect.
        If Not mcn Is Nothing Then Exit Sub

        ' SQLite は MONO_IOMAP を見ないので区切りを / にする。無いファイルは作らずにエラー(Jet の 3024)
        sFile = Replace(msPath, "\", "/")
        If sFile = "" OrElse Not IO.File.Exists(sFile) Then
            ' Number 3024 lets callers that test Err.Number handle a missing file as they did with
            ' Jet; the message shows the path as the caller wrote it.
            Err.Raise(3024, "classHandleDatabase", "ファイル '" & msPath & "' が見つかりません。")
        End If

        ' The builder quotes the path, so characters such as ; in a file name cannot break the
        ' connection string.
        Dim csb As New SqliteConnectionStringBuilder
        csb.DataSource = sFile
        mcn = New SqliteConnection(csb.ConnectionString)
        mcn.Open()

    End Sub

    '=========================================================================
    '   機能：接続を閉じる(終わっていないトランザクションは取り消される)
    '=========================================================================
    Public Sub ConnectionClose(Optional ByVal sOpenMode As String = "", Optional ByVal bExclusive As Boolean = False)

        ' Pending edits are dropped first, so a table from EditTable is no longer written back
        ' after the connection closes.
        EditEnd()
        mdtAdd = Nothing
        mdrAdd = Nothing
        If Not mtr Is Nothing Then
            mtr.Dispose()
            mtr = Nothing
        End If
        If Not mcn Is Nothing Then
            mcn.Close()
            mcn.Dispose()
            mcn = Nothing
        End If
        ' A reopened connection starts with no attachments; AttachDb then attaches again and
        ' numbers aliases from mdb1.
        mcolAttach.Clear()

    End Sub

    Public Sub ConnectionDispose()
        ConnectionClose()
    End Sub

#End Region

#Region "トランザクション"

    '=========================================================================
    '   機能：トランザクション開始。同じ接続の読込みは書込み中の値を見る
    '=========================================================================
    Public Sub BeginTrans()
        ' A second BeginTrans while one is open does nothing, so calls do not nest and the first
        ' CommitTrans or Rollback ends everything.
        ConnectionOpen()
        If mtr Is Nothing Then
            mtr = mcn.BeginTransaction()
        End If
    End Sub

    Public Sub CommitTrans()
        ' With no open transaction, CommitTrans and Rollback do nothing.
        If Not mtr Is Nothing Then
            mtr.Commit()
            mtr.Dispose()
            mtr = Nothing
        End If
    End Sub

    Public Sub Rollback()
        If Not mtr Is Nothing Then
            mtr.Rollback()
            mtr.Dispose()
            mtr = Nothing
        End If
    End Sub

#End Region

#Region "SQL の実行"

    '=========================================================================
    '   機能：SELECT の結果を返す(列は SELECT の順、書き換えてよい表)
    '=========================================================================
    Public Function DataTable(ByVal sSql As String, ParamArray vParams() As Object) As System.Data.DataTable

        Dim dt As New System.Data.DataTable

        Using cmd As SqliteCommand = MakeCommand(sSql, vParams)
            Using da As New SqliteDataAdapter(cmd)
                ' The values in vParams fill the ? marks of the converted SQL in order, so values
                ' never pass through ConvertSql.
                da.Fill(dt)
            End Using
        End Using
        DataTable = dt

    End Function

    Public Sub Execute(ByVal sSql As String, ParamArray vParams() As Object)
        Using cmd As SqliteCommand = MakeCommand(sSql, vParams)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    '=========================================================================
    '   機能：先頭の値を数値で返す(行が無い・Null・数字でない文字は 0)
    '=========================================================================
    Public Function ExecuteScalarNum(ByVal sSql As String) As Decimal
        Using cmd As SqliteCommand = MakeCommand(sSql)
            ' Nothing (no rows) and DBNull both reach ThatsNullNum, which turns them into 0.
            ExecuteScalarNum = ThatsNullNum(cmd.ExecuteScalar())
        End Using
    End Function

    '=========================================================================
    '   機能：先頭の値を文字で返す(行が無い・Null は "")
    '=========================================================================
    Public Function ExecuteScalarStr(ByVal sSql As String) As String
        Using cmd As SqliteCommand = MakeCommand(sSql)
            ExecuteScalarStr = ThatsNull(cmd.ExecuteScalar())
        End Using
    End Function

    '=========================================================================
    '   機能：前から読むリーダーを返す(呼出し側が Close する)
    '=========================================================================
    Public Function ExecuteReader(ByVal sSql As String) As DbDataReader
        ExecuteReader = MakeCommand(sSql).ExecuteReader()
    End Function

#End Region

#Region "表・列"

    '=========================================================================
    '   機能：利用者の表の名前を名前順で返す
    '=========================================================================
    Public Function GetDbTableNames() As String()

        Dim lst As New List(Of String)

        Using cmd As SqliteCommand = MakeCommand("")
            ' ESCAPE '!' makes the _ in "sqlite_" literal; unescaped, _ would match any character
            ' and hide user tables whose names merely start like that.
            cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite!_%' ESCAPE '!' ORDER BY name"
            Using rd As SqliteDataReader = cmd.ExecuteReader()
                Do While rd.Read()
                    lst.Add(rd.GetString(0))
                Loop
            End Using
        End Using
        GetDbTableNames = lst.ToArray()

    End Function

    Public Function IsExistTable(ByVal sTable As String) As Boolean
        Using cmd As SqliteCommand = MakeCommand("")
            ' NOCASE matches the name without regard to case, as Jet did; COUNT comes back as
            ' Int64, hence CLng.
            cmd.CommandText = "SELECT COUNT(*) FROM sqlite_master WHERE type='table' AND name=@t COLLATE NOCASE"
            cmd.Parameters.AddWithValue("@t", sTable)
            IsExistTable = CLng(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    Public Function IsExistDbField(ByVal sTable As String, ByVal sField As String) As Boolean
        Using cmd As SqliteCommand = MakeCommand("")
            cmd.CommandText = "SELECT COUNT(*) FROM pragma_table_info(@t) WHERE name=@f COLLATE NOCASE"
            cmd.Parameters.AddWithValue("@t", sTable)
            cmd.Parameters.AddWithValue("@f", sField)
            IsExistDbField = CLng(cmd.ExecuteScalar()) > 0
        End Using
    End Function

#End Region

#Region "行の追加"

    '=========================================================================
    '   機能：表に追加する空の行を作る(AddData で埋めて AddUpdate で書き込む)
    '=========================================================================
    Public Function AddNew(ByVal sTable As String) As DataRow

        ' WHERE 0 returns no rows but still gives the columns; the brackets reach SQLite unchanged
        ' because ConvertSql leaves [...] alone.
        mdtAdd = DataTable("SELECT * FROM [" & sTable & "] WHERE 0")
        msAddTable = sTable
        ' The row is not added to mdtAdd; every value starts as DBNull, which AddUpdate reads as
        ' "not set".
        mdrAdd = mdtAdd.NewRow()
        AddNew = mdrAdd

    End Function

    Public Sub AddData(ByVal sField As String, ByVal vValue As Object)
        ' Needs an AddNew first; after AddUpdate the row is Nothing and this call throws.
        mdrAdd(sField) = vValue
    End Sub

    Public Sub AddData(ByVal nField As Integer, ByVal vValue As Object)
        mdrAdd(nField) = vValue
    End Sub

    '=========================================================================
    '   機能：AddNew の行を書き込む(値の無い列は表の既定値)
    '=========================================================================
    Public Sub AddUpdate()

        Dim sField As String = ""
        Dim sValue As String = ""

        Using cmd As SqliteCommand = MakeCommand("")
            For Each col As DataColumn In mdtAdd.Columns
                ' Only columns holding a value are written, so the rest take the table default; a
                ' column set to DBNull on purpose is also left out.
                If Not IsDBNull(mdrAdd(col)) Then
                    sField = sField & IIf(sField = "", "", ",") & "[" & col.ColumnName & "]"
                    ' Parameter names come from the column ordinal, so setting columns 0 and 2
                    ' gives "([a],[c]) VALUES (@p0,@p2)".
                    sValue = sValue & IIf(sValue = "", "", ",") & "@p" & col.Ordinal
                    cmd.Parameters.AddWithValue("@p" & col.Ordinal, mdrAdd(col))
                End If
            Next col
            If sField = "" Then
                ' An INSERT with an empty column list is not valid SQL, so DEFAULT VALUES is used
                ' when nothing was set.
                cmd.CommandText = "INSERT INTO [" & msAddTable & "] DEFAULT VALUES"
            Else
                cmd.CommandText = "INSERT INTO [" & msAddTable & "] (" & sField & ") VALUES (" & sValue & ")"
            End If
            cmd.ExecuteNonQuery()
        End Using
        ' Each AddNew allows one AddUpdate; a second call finds mdrAdd Nothing and throws.
        mdrAdd = Nothing

    End Sub

#End Region

#Region "表の編集"

    '=========================================================================
    '   機能：一つの表の SELECT を書き換えられる表で返す。変えた値は EditTableUpdate で表に戻る
    ' 　　　　(列の別名 "PStandCode AS Code" も元の列に戻す。行は rowid で見分ける)
    '=========================================================================
    Public Function EditTable(ByVal sSql As String) As System.Data.DataTable

        Dim sSel As String
        Dim schema As System.Data.DataTable
        Dim dt As New System.Data.DataTable
        Dim nRowId As Integer

        ' Only one edit table is tracked; a new call drops the previous one and any changes not
        ' yet written back.
        EditEnd()

        ' 最初の FROM の前に rowid の列を足す
        sSel = Regex.Replace(ConvertSql(sSql), "^(\s*SELECT\s.+?)\s+FROM\s", "${1},rowid AS [" & csRowId & "] FROM ", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Using cmd As SqliteCommand = MakeCommand("")
            cmd.CommandText = sSel
            ' The schema gives each result column's BaseTableName and BaseColumnName, which is how
            ' an alias such as Code leads back to PStandCode.
            Using rd As SqliteDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
                schema = rd.GetSchemaTable()
            End Using
            Using da As New SqliteDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using

        ' The rowid is the last column, so its index equals the number of caller columns; if the
        ' pattern did not match (not a SELECT), the column is absent and error 5 is raised.
        nRowId = dt.Columns.IndexOf(csRowId)
        If nRowId < 0 Then
            Err.Raise(5, "classHandleDatabase", "編集できない SQL です: " & sSql)
        End If
        ' The table that owns the rowid is the only one written back to.
        msEditTable = ThatsNull(schema.Rows(nRowId)("BaseTableName"))
        ReDim msEditField(nRowId - 1)
        For i As Integer = 0 To nRowId - 1
            ' Columns from other joined tables, or expressions with no base table, get "" and are
            ' never written back.
            If ThatsNull(schema.Rows(i)("BaseTableName")) = msEditTable Then
                msEditField(i) = ThatsNull(schema.Rows(i)("BaseColumnName"))
            Else
                msEditField(i) = ""
            End If
        Next i

        ' rowid は表から外して覚えておく(呼出し側には SELECT の列だけを見せる)
        mcolEditRowId = New Dictionary(Of DataRow, Long)
        For Each dr As DataRow In dt.Rows
            mcolEditRowId(dr) = CLng(dr(nRowId))
        Next dr
        dt.Columns.RemoveAt(nRowId)
        ' After this every row is Unchanged and its Original values equal the ones read, which the
        ' later comparison relies on.
        dt.AcceptChanges()

        mcolEditRow = New List(Of DataRow)
        ' ColumnChanged fires even when a value is set to what it already was;
        ' EditTableUpdateNotClose sorts that out.
        AddHandler dt.ColumnChanged, AddressOf mdtEdit_ColumnChanged
        mdtEdit = dt
        EditTable = dt

    End Function

    Private Sub mdtEdit_ColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
        If Not mcolEditRow.Contains(e.Row) Then mcolEditRow.Add(e.Row)
    End Sub

    '=========================================================================
    '   機能：EditTable の表で変わった値を書き戻す(表はそのまま編集を続けられる)
    '=========================================================================
    Public Sub EditTableUpdate()
        EditTableUpdateNotClose()
    End Sub

    Public Sub EditTableUpdateNotClose()

        Dim sSet As String

        If mdtEdit Is Nothing Then Exit Sub

        For Each dr As DataRow In mcolEditRow
            ' Only Modified rows are written; rows the caller added or deleted never reach the
            ' database.
            If dr.RowState = DataRowState.Modified Then
                Using cmd As SqliteCommand = MakeCommand("")
                    sSet = ""
                    For i As Integer = 0 To UBound(msEditField)
                        ' Only columns that map to the edited table and whose value really differs
                        ' are sent: if Code changed from "A" to "B" and the rest did not, the
                        ' statement is "UPDATE [T] SET [PStandCode]=@p0 WHERE rowid=@rowid".
                        If msEditField(i) <> "" AndAlso Not Object.Equals(dr(i, DataRowVersion.Original), dr(i)) Then
                            sSet = sSet & IIf(sSet = "", "", ",") & "[" & msEditField(i) & "]=@p" & i
                            cmd.Parameters.AddWithValue("@p" & i, dr(i))
                        End If
                    Next i
                    If sSet <> "" Then
                        cmd.CommandText = "UPDATE [" & msEditTable & "] SET " & sSet & " WHERE rowid=@rowid"
                        cmd.Parameters.AddWithValue("@rowid", mcolEditRowId(dr))
                        cmd.ExecuteNonQuery()
                    End If
                End Using
                ' The written values become the new Original, so the next update sends only later
                ' changes; a row with no real difference is also accepted here.
                dr.AcceptChanges()
            End If
        Next dr
        mcolEditRow.Clear()

    End Sub

    '=========================================================================
    '   機能：編集を終える(書き戻していない変更は捨てる)
    '=========================================================================
    Public Sub EditEnd()
        If Not mdtEdit Is Nothing Then
            ' Without this, edits to a table the caller still holds would reach
            ' mdtEdit_ColumnChanged while mcolEditRow is Nothing.
            RemoveHandler mdtEdit.ColumnChanged, AddressOf mdtEdit_ColumnChanged
        End If
        mdtEdit = Nothing
        mcolEditRowId = Nothing
        mcolEditRow = Nothing
    End Sub

#End Region

#Region "Access の SQL を SQLite に"

    ' 接続(無ければ開く)とトランザクションを付けたコマンド
    ' vParams: SQL の ? に順に渡す値 (新しく書く SQL は値をこれで渡す)
    Private Function MakeCommand(ByVal sSql As String, Optional ByVal vParams() As Object = Nothing) As SqliteCommand
        ConnectionOpen()
        MakeCommand = mcn.CreateCommand()
        MakeCommand.Transaction = mtr
        ' An empty sSql skips ConvertSql; the methods that pass "" set CommandText afterwards with
        ' SQL already written for SQLite.
        If sSql <> "" Then MakeCommand.CommandText = ConvertSql(sSql)
        If vParams IsNot Nothing Then
            For Each v As Object In vParams
                ' The parameters have no names, so they bind to the ? marks by position.
                MakeCommand.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
        End If
    End Function

    '=========================================================================
    '   機能：Access の SQL を SQLite が解釈できる形にする
    '   '...' の文字と [...] の名前の中は変えない
    '=========================================================================
    ' BETWEEN の両端に書かれる数の式 (例: -10001, 10001 + 10000 - 1)
    Private Const csNumExpr As String = "-?\s*\d+(?:\.\d+)?(?:\s*[-+]\s*\d+(?:\.\d+)?)*"

    Private Function ConvertSql(ByVal sSql As String) As String

        Dim m As Match
        Dim sb As New System.Text.StringBuilder
        Dim nPos As Integer
        Dim nEnd As Integer
        Dim sCode As String
        Dim sLimit As String = ""

        ' [パス;PWD=...].表 → 外部mdb を ATTACH した別名.表(パスワードは SQLite では使わない)
        sSql = Regex.Replace(sSql, "\[([^\[\]';]+);PWD=[^\[\]]*\]\.", Function(x As Match) AttachDb(x.Groups(1).Value) & ".", RegexOptions.IgnoreCase)

        ' UPDATE a INNER JOIN b ON 条件 SET a.x=... → UPDATE a SET x=... FROM b WHERE 条件
        m = Regex.Match(sSql, "^\s*UPDATE\s+(?<t>\S+)\s+INNER\s+JOIN\s+(?<j>.+?)\s+ON\s+(?<on>.+?)\s+SET\s+(?<set>.+?)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' Example: "UPDATE A INNER JOIN B ON A.k=B.k SET A.x=B.y" becomes "UPDATE A SET x=B.y FROM
        ' B WHERE A.k=B.k"; the A. prefix is removed at the start of each SET item because SQLite
        ' does not accept a qualified column there.
        If m.Success Then
            sSql = "UPDATE " & m.Groups("t").Value & " SET " & _
                   Regex.Replace(m.Groups("set").Value, "(^|,)\s*" & Regex.Escape(m.Groups("t").Value) & "\.", "$1") & _
                   " FROM " & m.Groups("j").Value & " WHERE " & m.Groups("on").Value
        End If

        ' The text is cut into '...' strings, [...] names and the code between them; only the code
        ' parts are rewritten, so an & or MOD inside a string or name stays as written.
        nPos = 0
        Do While nPos < sSql.Length
            Select Case sSql(nPos)
                Case "'"c
                    ' A doubled '' is a quote inside the string and is skipped; an unclosed string
                    ' runs to the end of the text.
                    nEnd = nPos + 1
                    Do While nEnd < sSql.Length
                        If sSql(nEnd) = "'"c Then
                            If nEnd + 1 < sSql.Length AndAlso sSql(nEnd + 1) = "'"c Then
                                nEnd += 1
                            Else
                                Exit Do
                            End If
                        End If
                        nEnd += 1
                    Loop
                Case "["c
                    nEnd = sSql.IndexOf("]"c, nPos)
                    If nEnd < 0 Then nEnd = sSql.Length
                Case Else
                    ' The code part ends just before the next quote or bracket; when there is
                    ' none, IndexOfAny gives -1, so nEnd becomes -2 and is moved to the last
                    ' character.
                    nEnd = sSql.IndexOfAny(New Char() {"'"c, "["c}, nPos) - 1
                    If nEnd < 0 Then nEnd = sSql.Length - 1
                    sCode = sSql.Substring(nPos, nEnd - nPos + 1)
                    sCode = Regex.Replace(sCode, "\bDELETE\s*\*\s*FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
                    sCode = Regex.Replace(sCode, "\bMOD\b", "%", RegexOptions.IgnoreCase)
                    ' Jet の BETWEEN a AND b は a > b でも範囲になる → 小さい方から大きい方へ
                    sCode = Regex.Replace(sCode, "\bBETWEEN\s+(" & csNumExpr & ")\s+AND\s+(" & csNumExpr & ")", "BETWEEN min($1, $2) AND max($1, $2)", RegexOptions.IgnoreCase)
                    sCode = sCode.Replace("&", "||")
                    ' Only a name followed directly by "(" is renamed, so LEFT JOIN and RIGHT JOIN
                    ' stay as they are.
                    sCode = Regex.Replace(sCode, "\b(ISNULL|LEFT|RIGHT|INSTR)\s*\(", "Jet$1(", RegexOptions.IgnoreCase)
                    ' A bare INDEX used as a name gets brackets; after CREATE, DROP or UNIQUE it
                    ' stays a keyword.
                    sCode = Regex.Replace(sCode, "(?<![\w\[]|(CREATE|DROP)\s+(UNIQUE\s+)?)INDEX(?![\w\]])", "[Index]", RegexOptions.IgnoreCase)
                    m = Regex.Match(sCode, "\bSELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
                    ' Only the first TOP n is used: "SELECT TOP 5 * FROM T ORDER BY a;" becomes
                    ' "SELECT * FROM T ORDER BY a LIMIT 5;".
                    If m.Success AndAlso sLimit = "" Then
                        sLimit = m.Groups(1).Value
                        sCode = sCode.Remove(m.Index, m.Length).Insert(m.Index, "SELECT ")
                    End If
                    sb.Append(sCode)
                    nPos = nEnd + 1
                    Continue Do
            End Select
            ' Strings and names are copied verbatim; Math.Min keeps an unclosed one inside the
            ' text.
            sb.Append(sSql, nPos, Math.Min(nEnd, sSql.Length - 1) - nPos + 1)
            nPos = nEnd + 1
        Loop

        ConvertSql = ExpandAlias(sb.ToString())
        If sLimit <> "" Then
            ' TOP n → 文の終わりに LIMIT n
            ConvertSql = ConvertSql.TrimEnd().TrimEnd(";"c) & " LIMIT " & sLimit & ";"
        End If

    End Function

    '=========================================================================
    '   機能：SELECT の列に前の列の別名だけを書いた所を、その式にする
    '   (Jet は同じ SELECT の中で別名を使える: 001 dlgCalcPrice の "... AS Price1, ..., Price1 FROM")
    '=========================================================================
    Private Function ExpandAlias(ByVal sSql As String) As String

        Dim lst As New List(Of String)
        Dim colAlias As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim m As Match
        Dim nDepth As Integer = 0
        Dim nHead As Integer
        Dim nStart As Integer
        Dim nEnd As Integer = -1
        Dim cEnd As Char = Nothing                     ' '...' と [...] の終わりの文字
        Dim c As Char
        Dim bChange As Boolean = False

        ExpandAlias = sSql
        ' Anything that does not start with SELECT is returned unchanged.
        m = Regex.Match(sSql, "^\s*SELECT\s+", RegexOptions.IgnoreCase)
        If Not m.Success Then Exit Function

        ' 一番外の FROM までを , で分ける
        nHead = m.Length
        nStart = nHead
        ' Stopping six characters before the end keeps i+5 inside the text for the " FROM " test.
        For i As Integer = nStart To sSql.Length - 6
            c = sSql(i)
            ' Inside '...' or [...], commas and parentheses are ignored until the closing
            ' character.
            If cEnd <> Nothing Then
                If c = cEnd Then cEnd = Nothing
            ElseIf c = "'"c Then
                cEnd = "'"c
            ElseIf c = "["c Then
                cEnd = "]"c
            ElseIf c = "("c Then
                nDepth += 1
            ElseIf c = ")"c Then
                nDepth -= 1
            ElseIf nDepth = 0 AndAlso c = ","c Then
                lst.Add(sSql.Substring(nStart, i - nStart))
                nStart = i + 1
            ElseIf nDepth = 0 AndAlso Char.IsWhiteSpace(c) AndAlso String.Compare(sSql, i + 1, "FROM", 0, 4, True) = 0 AndAlso Char.IsWhiteSpace(sSql(i + 5)) Then
                nEnd = i
                Exit For
            End If
        Next i
        If nEnd < 0 Then Exit Function
        lst.Add(sSql.Substring(nStart, nEnd - nStart))

        For i As Integer = 0 To lst.Count - 1
            ' Example: "SELECT a*2 AS Price1, Price1 FROM T" becomes "SELECT a*2 AS Price1, (a*2)
            ' AS Price1 FROM T"; only aliases defined earlier in the list are replaced, and names
            ' match without regard to case.
            m = Regex.Match(lst(i), "^(?<e>.+)\s+AS\s+\[?(?<a>[^\s\[\]]+)\]?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then
                colAlias(m.Groups("a").Value) = m.Groups("e").Value
            ElseIf colAlias.ContainsKey(lst(i).Trim(" "c, "["c, "]"c)) Then
                lst(i) = " (" & colAlias(lst(i).Trim(" "c, "["c, "]"c)) & ") AS " & lst(i).Trim()
                bChange = True
            End If
        Next i
        If bChange Then
            ' The text before the list and from the outer FROM on is kept as it was.
            ExpandAlias = sSql.Substring(0, nHead) & String.Join(",", lst) & sSql.Substring(nEnd)
        End If

    End Function

    ' 外部mdb をこの接続に ATTACH して別名を返す(接続を閉じるまでそのまま)
    Private Function AttachDb(ByVal sPath As String) As String

        Dim sFile As String = Replace(sPath, "\", "/")
        Dim sAlias As String = ""

        ConnectionOpen()
        ' Each file is attached once per connection; later references reuse its alias.
        If Not mcolAttach.TryGetValue(sFile, sAlias) Then
            If Not IO.File.Exists(sFile) Then
                Err.Raise(3024, "classHandleDatabase", "ファイル '" & sPath & "' が見つかりません。")
            End If
            sAlias = "mdb" & (mcolAttach.Count + 1)
            Using cmd As SqliteCommand = mcn.CreateCommand()
                cmd.Transaction = mtr
                ' The alias is built here and never comes from the SQL, so only the path needs a
                ' parameter.
                cmd.CommandText = "ATTACH DATABASE @f AS " & sAlias
                cmd.Parameters.AddWithValue("@f", sFile)
                cmd.ExecuteNonQuery()
            End Using
            mcolAttach(sFile) = sAlias
        End If
        AttachDb = sAlias

    End Function

#End Region

#Region "Access の関数 (SQLite に登録)"

    ' 条件が真(0 でない数)か
    Private Shared Function IsTrue(ByVal v As Object) As Boolean
        ' Null and text are false; any non-zero number, such as Access's -1, is true.
        IsTrue = IsNumeric(v) AndAlso CDbl(v) <> 0
    End Function

    ' Null か
    Private Shared Function IsNullArg(ByVal v As Object) As Boolean
        IsNullArg = v Is Nothing OrElse IsDBNull(v)
    End Function

    <SqliteFunction(Name:="IIf", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Private Class fncIIf
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            ' A Null condition picks the third argument.
            Return IIf(IsTrue(args(0)), args(1), args(2))
        End Function
    End Class

    ' 引数一つの IsNull (真は Access と同じ -1)
    <SqliteFunction(Name:="JetIsNull", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Private Class fncIsNull
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            ' ConvertSql turns IsNull( into JetIsNull(, so existing SQL keeps the Access name.
            Return IIf(IsNullArg(args(0)), -1L, 0L)
        End Function
    End Class

    <SqliteFunction(Name:="JetLeft", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Private Class fncLeft
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNullArg(args(0)) Then Return DBNull.Value
            Return Strings.Left(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="JetRight", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Private Class fncRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNullArg(args(0)) Then Return DBNull.Value
            Return Strings.Right(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="Len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Private Class fncLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNullArg(args(0)) Then Return DBNull.Value
            ' The length goes back as Long so SQLite gets an integer; a Null string gives Null.
            Return CLng(Len(CStr(args(0))))
        End Function
    End Class

    ' Mid(文字, 開始[, 長さ])
    <SqliteFunction(Name:="Mid", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Private Class fncMid
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNullArg(args(0)) Then Return DBNull.Value
            ' Arguments:=-1 allows two or three arguments; the start is 1-based, so Mid('abcdef',
            ' 2, 3) gives 'bcd'.
            If args.Length > 2 Then Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
            Return Mid(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    ' InStr(文字, 探す文字) 大文字と小文字を区別しない(Jet と同じ)
    <SqliteFunction(Name:="JetInStr", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Private Class fncInStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsNullArg(args(0)) OrElse IsNullArg(args(1)) Then Return DBNull.Value
            ' The position is 1-based and 0 when not found: JetInStr('Abc', 'B') gives 2.
            Return CLng(InStr(CStr(args(0)), CStr(args(1)), CompareMethod.Text))
        End Function
    End Class

#End Region

End Class
