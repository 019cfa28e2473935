' Copies the selected row of the vsgList grid into another master table, and loads and inspects
' that same grid. G_LineCopyOtherIndex reads the current row and gets a new code from
' GS_NewCodeWood or GS_NewCodeCyvirel. It then builds an INSERT into Woody or Cyvirel, and for
' Cyvirel GetNewIndex supplies the next [Index] inside the target code range. M_LoadCyvirelPackage
' refills vsgList from Cyvirel_PackageStand, and G_ValCode rewrites one code in every Val###s
' table of gclsDbVal. Most routines run under On Error Resume Next, so a failing statement is
' skipped and execution continues.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    '========================================================================================
    'Class  : formTop
    '
    '内容　：目次の項目を、コピーします
    '
    '
    '
    '更新日:2013/09/14
    '========================================================================================
    '-------------------------------------------------------------------------------
    'マスタの他の項目へ単価をコピー
    '　引数：(I)sNewCode　　　　追加するコード
    '　　　：(I)sOldCode　　　　コピー元項目コード(HC)
    '
    '-------------------------------------------------------------------------------
    Public Sub G_LineCopyOtherIndex(ByRef eTargetKind As genmKind, ByRef sTargetStartCode As String, ByRef sTargetEndCode As String, ByRef sOldCode As String, ByRef sNewCode As String)
        ' With Resume Next, a failed grid read or Execute does not stop the routine, so the INSERT
        ' may still run with partly built text or be skipped silently.
        On Error Resume Next
        Dim nIndex As Integer

        Dim sSql As String


        With vsgList
            '--> Mod 2009/08/27
            'コピー元：下地,躯体（Woody）は普通の処理にする
            Select Case geKind
                ' This test uses the form's geKind, the kind of the grid being copied from, not
                ' eTargetKind; for these four source kinds nothing is copied and the ByRef codes
                ' are left untouched.
                Case genmKind.geKindNon, genmKind.geKindGom, genmKind.geKindKen, genmKind.geKindWds
                    Exit Sub
                Case Else
                    '何もしない
            End Select
            '<-- End 2009/08/27
            Select Case eTargetKind
                ' For these target kinds no branch body runs, so the method ends without inserting
                ' anything and without setting sOldCode or sNewCode.
                Case genmKind.geKindNon, genmKind.geKindGom, genmKind.geKindKen, genmKind.geKindWds
                    'コピー先：下地,躯体（Woody）と意匠建具
                Case genmKind.geKindWod
                    'コピー先：工種（Wood)
                    sNewCode = GS_NewCodeWood(sTargetStartCode)
                    ' An empty code means the Wood target cannot take a new entry; the user is
                    ' told, and the method exits before sOldCode is assigned.
                    If Len(sNewCode) = 0 Then
                        MsgBox("その目次にはコピーできません", MsgBoxStyle.OkOnly, "確認メッセージ")
                        Exit Sub
                    End If
                    '現在のコード
                    sOldCode = .Item(.Row, "Code")

                    'Codeを新しいコードに変更する
                    sSql = ""
                    ' sNewCode and sOldCode are ByRef, so after the insert the caller holds both
                    ' the original grid code and the newly issued one.
                    sSql = sSql & "INSERT INTO Woody"
                    sSql = sSql & "(Code,HC,cName,cStand,cUnit,Price1,Price2,Price3,Price4,Price5,Price6,Price7,Price8,Price9,Price10,Extra1,Extra2,PriceDay) "
                    sSql = sSql & "VALUES('" & sNewCode & "',"
                    ' A blank HC cell is stored as 1. Any other value goes through ThatsNullNum,
                    ' so a null becomes a number rather than breaking the VALUES list.
                    If .Item(.Row, "HC") = "" Then
                        sSql = sSql & "1,"
                    Else
                        sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "HC"))) & ","
                    End If
                    ' Text columns are quoted and every single quote is doubled, so a name such as
                    ' O'Neil is inserted as 'O''Neil'.
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "cName"), "'", "''") & "',"
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "cStand"), "'", "''") & "',"
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "cUnit"), "'", "''") & "',"
                    ' The ten price columns are written unquoted as numbers, in the same order as
                    ' the column list above.
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price1"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price2"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price3"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price4"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price5"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price6"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price7"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price8"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price9"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price10"))) & ","
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "Extra1"), "'", "''") & "',"
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "Extra2"), "'", "''") & "',"
                    ' PriceDay is not taken from the grid but from the shared gsPriceDay value, so
                    ' every copied row gets the current price date.
                    sSql = sSql & "'" & gsPriceDay & "');"
                    gclsDbCyvirel.Execute(sSql)
                Case Else
                    'コピー先:Cyvirel
                    sNewCode = GS_NewCodeCyvirel(sTargetStartCode, sTargetEndCode)
                    ' As in the Wood branch, an empty code stops the copy before an index is
                    ' reserved or the old code is read.
                    If Len(sNewCode) = 0 Then
                        MsgBox("その目次にはコピーできません", MsgBoxStyle.OkOnly, "確認メッセージ")
                        Exit Sub
                    End If
                    'インデックスを追加
                    nIndex = GetNewIndex(sTargetStartCode, sTargetEndCode)
                    '現在のコード
                    sOldCode = .Item(.Row, "Code")

                    'Codeを新しいコードに変更する
                    sSql = ""
                    sSql = sSql & "INSERT INTO Cyvirel"
                    ' Cyvirel has no HC, Extra1 or Extra2 columns, so those grid values are not
                    ' copied. ChangeCode is always written as NULL.
                    sSql = sSql & "(Code,cName,cStand,cUnit,Price1,Price2,Price3,Price4,Price5,Price6,Price7,Price8,Price9,Price10,[Index],ChangeCode,PriceDay) "
                    ' Values must follow the column list order: code, three text columns, ten
                    ' prices, the computed index, NULL for ChangeCode, then PriceDay.
                    sSql = sSql & "VALUES('" & sNewCode & "',"
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "cName"), "'", "''") & "',"
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "cStand"), "'", "''") & "',"
                    sSql = sSql & "'" & Replace("" & .Item(.Row, "cUnit"), "'", "''") & "',"
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price1"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price2"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price3"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price4"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price5"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price6"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price7"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price8"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price9"))) & ","
                    sSql = sSql & CStr(mdlProc.ThatsNullNum(.Item(.Row, "Price10"))) & ","
                    ' nIndex comes from GetNewIndex. If that lookup failed it is 0, and the row is
                    ' still inserted with index 0.
                    sSql = sSql & CStr(nIndex) & ","
                    sSql = sSql & "NULL,'"
                    sSql = sSql & gsPriceDay & "');"
                    gclsDbCyvirel.Execute(sSql)
            End Select
        End With
    End Sub

    '-------------------------------------------------------------------------------
    'マスタの他の項目へ単価をコピー用（NEWインデックス取得）
    '　引数：(I)sStartCode　　　　開始コード
    '　　　：(I)sEndCode　　　　　終了コード
    '　戻値：(O)GetNewIndex　　　ゼロ＝エラー
    '　　　：　　　　　　　　　　エラー時、呼び元でエラー処理を要
    '-------------------------------------------------------------------------------
    Private Function GetNewIndex(ByRef sStartCode As String, ByRef sEndCode As String) As Integer
        ' If the scalar query raises an error, the assignment is skipped and nMaxIndex keeps its
        ' default of 0, which is the error value the header describes.
        On Error Resume Next
        Dim nMaxIndex As Integer

        ' The range is half-open on text codes: Code >= start and Code < end. If the largest
        ' [Index] in that range is 7, the result is 8.
        nMaxIndex = CInt(gclsDbCyvirel.ExecuteScalarNum("SELECT Max([Index]) FROM Cyvirel WHERE Code>='" & sStartCode & "' AND Code<'" & sEndCode & "'") + 1)
        GetNewIndex = nMaxIndex
    End Function


    '-------------------------------------------------------------------------------
    '　選択されているコードが新規追加されたコードかどうか
    '　戻値：(O)IsUserMakedData
    '　　　：　　　　　　　　　　True=ユーザが作成したデータ  False=システムのデータ
    '-------------------------------------------------------------------------------
    Public Function IsUserMakedData() As Boolean
        ' Any error leaves the result at its initial False, so a failure is reported as system
        ' data.
        On Error Resume Next

        IsUserMakedData = False
        With vsgList
            ' Both checks keep .Item away from header rows: there must be at least one data row,
            ' and the cursor must be on one.
            If .Rows.Count > .Rows.Fixed Then
                If .Row >= .Rows.Fixed Then
                    ' Only code length decides the answer. A 12-character code counts as user
                    ' data; codes of any other length, including an empty one, count as system
                    ' data.
                    IsUserMakedData = (Len(.Item(.Row, "Code")) = 12)
                End If
            End If
        End With
    End Function
    '-------------------------------------------------------------------------------
    '　マスターのグリッドのインデックス取得
    '　引数：(I)sender　　　　　　　　　　対象のグリッド
    '　戻値：(O)グリッドのインデックス
    '-------------------------------------------------------------------------------
    Private Function GetGridGroupIndex(ByVal sender As System.Object) As Short
        Dim nFlgGridIndex As Short

        nFlgGridIndex = 0
        ' Grids are matched by GetHashCode rather than by reference. A sender that matches none of
        ' the four keeps the initial value 0, the same as vsgGroup0.
        Select Case sender.GetHashCode
            Case vsgGroup0.GetHashCode
                nFlgGridIndex = 0
            Case vsgGroup1.GetHashCode
                nFlgGridIndex = 1
            Case vsgGroup2.GetHashCode
                nFlgGridIndex = 2
            Case vsgGroup3.GetHashCode
                nFlgGridIndex = 3
        End Select
        GetGridGroupIndex = nFlgGridIndex

    End Function


    '-------------------------------------------------------------------------------
    '　右クリックメニューが閉じたフラグをセット
    '　　　：(I)sender　　　　　　　　　　イベントを発生させたもの
    '-------------------------------------------------------------------------------
    Private Sub menuRightClick_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles menuRightClick.Closing
        ' The flag is only set here; other handlers of the form read it and clear it.
        mbMenuRightClickClose = True
    End Sub

    '-------------------------------------------------------------------------------
    '　パッケージのメンテが単価マスターに移行（パッケージのコードが１００００以降）
    '　　　：
    '-------------------------------------------------------------------------------
    Private Sub M_LoadCyvirelPackage()
        On Error Resume Next
        Dim nRow As Integer
        Dim sSqlCyvirelPackage As String
        Dim DtbCyvirelPackage As DataTable
        Dim cnt As Integer

        With vsgList
            .BeginUpdate()
            ' Cutting the grid back to its fixed rows discards every previous data row before the
            ' reload.
            .Rows.Count = .Rows.Fixed '初期化

            ' PStandCode is compared as text against '10000', and rows come back in PStandCode
            ' order.
            sSqlCyvirelPackage = "SELECT * FROM Cyvirel_PackageStand WHERE PStandCode>='10000' ORDER BY [PStandCode];"
            DtbCyvirelPackage = gclsDbCyvirel.DataTable(sSqlCyvirelPackage)
            If Not DtbCyvirelPackage Is Nothing Then
                If DtbCyvirelPackage.Rows.Count > 0 Then
                    ' The grid is grown once to fit all rows before filling. With 1 fixed row and
                    ' 3 packages, Rows.Count becomes 4 and data fills rows 1 to 3.
                    .Rows.Count = .Rows.Count + DtbCyvirelPackage.Rows.Count
                    nRow = .Rows.Fixed
                    For cnt = 0 To DtbCyvirelPackage.Rows.Count - 1
                        .Item(nRow, "No") = nRow
                        .Item(nRow, "Code") = mdlProc.ThatsNull(DtbCyvirelPackage.Rows(cnt).Item("PStandCode"), "")
                        .Item(nRow, "cName") = mdlProc.ThatsNull(DtbCyvirelPackage.Rows(cnt).Item("pName"), "")
                        .Item(nRow, "cStand") = mdlProc.ThatsNull(DtbCyvirelPackage.Rows(cnt).Item("pStand"), "")
                        .Item(nRow, "cUnit") = mdlProc.ThatsNull(DtbCyvirelPackage.Rows(cnt).Item("pUnit"), "")
                        ' Only three package prices exist. They fill Price1 to Price3 after
                        ' GS_NumFormat; the other price columns stay empty.
                        .Item(nRow, "Price1") = GS_NumFormat(DtbCyvirelPackage.Rows(cnt).Item("Price"))
                        .Item(nRow, "Price2") = GS_NumFormat(DtbCyvirelPackage.Rows(cnt).Item("PriceKen"))
                        .Item(nRow, "Price3") = GS_NumFormat(DtbCyvirelPackage.Rows(cnt).Item("PriceKei"))
                        .Item(nRow, "Memo") = mdlProc.GetCyvirelMemo(mdlProc.ThatsNull(DtbCyvirelPackage.Rows(cnt).Item("PStandCode"), ""))
                        nRow = nRow + 1
                    Next
                End If
            End If
            If Not DtbCyvirelPackage Is Nothing Then DtbCyvirelPackage.Dispose()
            ' After the extra row, the 3-package example has Rows.Count 5, and row 4 is the blank
            ' entry row.
            .Rows.Count = .Rows.Count + 1 '最終行は空白行にする為に+1しておく
            'グリッドの行番号をセットする
            Call M_GridRowNumber()

            If .Rows.Count > .Rows.Fixed Then
                ' The flag is True only while .Row is assigned, so row-change code can tell that
                ' this selection came from loading.
                mbNoneRowColChange = True
                .Row = .Rows.Fixed
                mbNoneRowColChange = False
            End If
            .EndUpdate()
        End With
        ' Errors skipped during loading are shown only in staff mode; in every mode Err is cleared
        ' so the caller sees no pending error.
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "M_M_LoadCyvirelPackage")
            End If
            Err.Clear()
        End If
    End Sub

    '//********************************************************
    '	コード変換 : 単価のコードが変わった時、それを使う代価 (LpVal.mdb の Val###s の内訳) のコードも変える
    '//********************************************************
    Public Sub G_ValCode(ByVal sOldCode As String, ByVal sNewCode As String)
        On Error Resume Next
        Dim sTableName As String

        For Each sTableName In gclsDbVal.GetDbTableNames()
            ' In Like patterns # matches a single digit, so Val001s is updated while Val1s or
            ' ValAs is not.
            If sTableName Like "Val###s" Then
                ' The codes are passed as parameters rather than joined into the SQL. Every row
                ' holding sOldCode in that table is changed to sNewCode.
                gclsDbVal.Execute("UPDATE " & sTableName & " SET [Code]=? WHERE [Code]=?;", sNewCode, sOldCode)
            End If
        Next

        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "G_ValCode")
            End If
            Err.Clear()
        End If
    End Sub

End Class
