' Builds and fills the reference grid of automatically totalled expense amounts, and maps each
' paired rounding-position and rounding-kind combo box to a 0/1 index and back.
' DispInit_OtherTotalPrice works in three passes. It lays out a fixed 9-row grid with every data
' row hidden. It then reads Exp_Marume settings for Mdl 80 to 83, filters each one against
' meExpTemp, and uses those that pass to decide which rows to show. Finally it walks the
' gclsDataExp records and writes amounts into the value column. The index/object helpers let code
' treat each two-control combo pair like a control array.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports C1.Win.C1Report
Imports prjCommonBase.clsOrderBy

Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

#Region "メンバー ============================================================"
#End Region

#Region "TypemValue とその内部Type,Const ============================================================"
    ''' <summary>
    ''' Each member is one setting item held as a TypemValue_Detail, and the trailing numbers follow
    ''' the mdl-sml layout in the header comment. Per that header, 前払割合 keeps its ratio scaled by
    ''' 1000, so 0.4 is stored as 400.
    ''' </summary>
    Private Structure TypemValue
        '************************************************************************************************
        '項目名                                      mdl sml    ItemData              セット前の初期値

        '工事場所                                     50-1        (0)                   (to ini file)
        '前払金割合                                   50-3       (0)               0.4の場合は400   (to ini file)
        Public 工種区分 As TypemValue_Detail        '83-0        0                     (to ini file)
        Public 工事場所 As TypemValue_Detail        '50-1        (0)                   (to ini file)
        Public 前払割合 As TypemValue_Detail        '50-3       (0)
        Public 契約保障 As TypemValue_Detail
        Public ImageUp As TypemValue_Detail             '79-98
        Public 砂防補正 As TypemValue_Detail            '86-02
        Public 大都市補正 As TypemValue_Detail          '86-05
        Public 機器間接費 As TypemValue_Detail          '79-97
        Public 海上輸送 As TypemValue_Detail           '50-1
        Public 消費税 As TypemValue_Detail            '50-2
        Public 一般管理費率 As TypemValue_Detail        ' Print経費率のこと
        Public 維持補正 As TypemValue_Detail
    End Structure

    ''' <summary>
    ''' Value is a Short, so a stored value must fit in -32768 to 32767. A scaled ratio such as 400
    ''' fits easily.
    ''' </summary>
    Private Structure TypemValue_Detail
        Public Name1 As String
        Public Name2 As String
        Public Name3 As String
        Public Value As Short
    End Structure
#End Region

#Region "TypemnCboData とその内部Type,Const ============================================================"
    ''' <summary>
    ''' Keeps the ItemData of two combo boxes, two dates and the nested 補正 detail together as one
    ''' selection state.
    ''' </summary>
    Private Structure Typemn施工時期補正
        Public cboTiiki_ItemData As Short
        Public cboHosei_ItemData As Short
        Public DTPic0 As Date
        Public DTPic1 As Date
        Public 補正 As Typemn施工時期補正_補正
    End Structure
    ''' <summary>
    ''' 補正率 is a Decimal, so a rate such as 1.05 is held exactly rather than as a binary fraction.
    ''' </summary>
    Private Structure Typemn施工時期補正_補正
        Public 補正Title As String
        Public 補正方法 As String
        Public 補正Index As Short
        Public 補正率 As Decimal
    End Structure
#End Region

#Region "Type とその内部Type,Const ============================================================"
    ''' <summary>
    ''' Describes one 機器 entry; the header says it is read from 機器リスト.DB with Mdl 47. The arrays are
    ''' declared without bounds, so they stay Nothing until they are ReDim'd, and bInit is a flag
    ''' for the entry's initialised state.
    ''' </summary>
    Private Structure mudtypeKiki
        '機器
        ' 機器リスト.DB から読む.  .Mdl=47
        Public lSetubiIndex As Integer
        Public lKikiIndex As Integer    '機器リストのIndex(ItemData)
        Public sCode() As String
        Public sCodeSI() As String
        Public cQuantA() As Decimal
        Public cQuantSIA() As Decimal
        Public cQuantB() As Decimal
        Public cQuantSIB() As Decimal
        Public bInit As Boolean
    End Structure
#End Region


#Region "コントロール配列"

#Region "保存係数関連"
#Region "単価データ.端数処理"
#End Region
#End Region

#Region "その他の内訳 "
    '***  DispInit_OtherTotalPrice()
    Private Sub DispInit_OtherTotalPrice()
        'On Error Resume Next
        Dim bFlg As Boolean
        Dim ItmNo As Long
        Dim Mdl As Long
        Dim iAry() As String
        Dim tAry() As String
        Dim s_sql As String
        Dim dt As DataTable
        Dim rno As Integer
        ' The grid has one fixed header row plus data rows 1 to 8, with column 0 for labels and
        ' column 1 for amounts. Cols.Fixed is 0, so the label column is made of ordinary cells.
        With gridOther
            .Rows.Count = 9
            .Cols.Count = 2
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Enabled = True
        End With
        ' All rows are first set from the header's display height, then the header row is
        ' re-derived from its own display height, so it ends up taller than the data rows.
        SetGridAllRowHeight(gridOther.Rows, CInt(gridOther.Rows(0).HeightDisplay * 1.1))
        gridOther.Rows(0).Height = CInt(gridOther.Rows(0).HeightDisplay * 1.2)

        ' Both header cells get identical text so the merging enabled below joins them into one
        ' caption across the two columns.
        gridOther(0, 0) = "(参考)自動集計経費補正額"
        gridOther(0, 1) = "(参考)自動集計経費補正額"
        ' Labels for data rows 1 to 8 come from gLpWord entries 7 to 14 in order. The amounts
        ' start at 0, which also gives row 3 its base for the accumulation further down.
        gridOther(1, 0) = gLpWord(7)
        gridOther(2, 0) = gLpWord(8)
        gridOther(3, 0) = gLpWord(9)
        gridOther(4, 0) = gLpWord(10)
        gridOther(5, 0) = gLpWord(11)
        gridOther(6, 0) = gLpWord(12)
        gridOther(7, 0) = gLpWord(13)
        gridOther(8, 0) = gLpWord(14)
        gridOther(1, 1) = 0
        gridOther(2, 1) = 0
        gridOther(3, 1) = 0
        gridOther(4, 1) = 0
        gridOther(5, 1) = 0
        gridOther(6, 1) = 0
        gridOther(7, 1) = 0
        gridOther(8, 1) = 0
        SetGridAllColTextAlignFixed(gridOther.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter)

        '************ Grid列幅 ***************
        gridOther.Cols(0).Width = 86
        ' The amounts are still stored in column 1 even though it is shrunk almost out of sight.
        gridOther.Cols(1).Width = 1     'プリント対象外
        gridOther.AllowMergingFixed = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        gridOther.Rows(0).AllowMerging = True
        ' Every row is hidden first and only the header is shown again, so a data row reappears
        ' only if a matching Exp_Marume setting passes the filter below.
        SetGridAllRowVisible(gridOther.Rows, False)
        gridOther.Rows(0).Visible = True
        '**************  経費データより取得して表示設定()　**********
        s_sql = "SELECT * FROM Exp_Marume WHERE ([Mdl] BetWeen 80 And 83) ORDER BY [Mdl], [Sml];"

        ' The DataTable is disposed in the Finally block, so it is released even if the loop
        ' throws.
        dt = gclsDbExp.DataTable(s_sql)
        Try
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                For rno = 0 To dt.Rows.Count - 1
                    bFlg = True
                    ' LclStr4 holds comma-separated KEY:value conditions. With "NOT:1,ONLY:2" and
                    ' meExpTemp 2, both checks pass and the setting counts. With meExpTemp 1, NOT
                    ' matches and the setting is skipped.
                    If Len(ThatsNull(dt.Rows(rno)("LclStr4"))) > 0 Then
                        iAry = Split(ThatsNull(dt.Rows(rno)("LclStr4")), ",")

                        For ItmNo = 0 To UBound(iAry)
                            If Len(iAry(ItmNo)) > 0 Then
                                tAry = Split(iAry(ItmNo), ":")
                                ' ReDim Preserve guarantees a tAry(1) slot even when an entry has
                                ' no colon, so the lookup below cannot go out of range. That empty
                                ' slot is handed to ThatsNullNum with 0 as its fallback.
                                ReDim Preserve tAry(1)
                                ' Keys are compared upper-cased, so "only" and "ONLY" behave the
                                ' same, and unknown keys are ignored. Once any condition clears
                                ' bFlg, nothing sets it back for that setting.
                                Select Case (UCase(tAry(0)))
                                    Case "NOT"
                                        If CDec(meExpTemp) = ThatsNullNum(tAry(1), 0) Then
                                            bFlg = False
                                        End If
                                    Case "ONLY"
                                        If CDec(meExpTemp) <> ThatsNullNum(tAry(1), 0) Then
                                            bFlg = False
                                        End If
                                End Select
                            End If
                        Next
                    End If

                    If bFlg = True Then
                        ' Mdl is reused here as the target grid row, with -1 meaning no row. Mdl
                        ' 83 settings and unlisted Sml values leave it at -1 and show nothing.
                        Mdl = -1
                        ' For example, a passing setting with Mdl 80 and Sml 11 maps to row 6, and
                        ' one with Mdl 82 and Sml 2 maps to row 3.
                        Select Case dt.Rows(rno)("Mdl")
                            Case 80
                                Select Case dt.Rows(rno)("Sml")
                                    Case 1
                                        Mdl = 2
                                    Case 2
                                        Mdl = 1
                                    Case 5
                                        Mdl = 3
                                    Case 7
                                        Mdl = 4
                                    Case 8
                                        Mdl = 5
                                    Case 9
                                        Mdl = 7
                                    Case 10
                                        Mdl = 8
                                    Case 11
                                        Mdl = 6
                                End Select
                            Case 81
                                Select Case dt.Rows(rno)("Sml")
                                    Case 1
                                        Mdl = 2
                                    Case 3
                                        Mdl = 3
                                    Case 4
                                        Mdl = 4
                                    Case 5
                                        Mdl = 5
                                    Case 6
                                        Mdl = 6
                                    Case 7
                                        Mdl = 7
                                    Case 8
                                        Mdl = 8
                                End Select
                            Case 82
                                Select Case dt.Rows(rno)("Sml")
                                    Case 2
                                        Mdl = 3
                                    Case 3
                                        Mdl = 4
                                    Case 4
                                        Mdl = 6
                                    Case 5
                                        Mdl = 7
                                End Select
                        End Select
                        ' Rows are only ever switched on here. Several settings pointing at the
                        ' same row simply show it once.
                        If Mdl > -1 Then
                            gridOther.Rows(Mdl).Visible = True

                        End If
                    End If
                Next
            End If
        Finally
            If dt IsNot Nothing Then
                dt.Dispose()
            End If
        End Try
        ' Records are walked with FindFirst, then FindNext with the same filter arguments until
        ' NoMatch, and only those with Mdl 80 to 83 are used. Amounts are written whether or not
        ' the row was made visible above.
        gclsDataExp.FindFirst(-1, -999999, -999999, gCboItem(0) - 1, 0)

        Do While Not gclsDataExp.NoMatch
            If gclsDataExp.Mdl >= 80 And gclsDataExp.Mdl <= 83 Then
                ' Each matched row except row 3 is overwritten, so a later record with the same
                ' Mdl/Sml replaces an earlier one. Row 3 adds up the 83/0 and 83/1 results, so
                ' 1000 and then 200 give 1200, each passed through TenChaun. Settings with Mdl 81
                ' and 82 only affect visibility and never supply amounts.
                If gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 2 Then
                    ' 純工事費
                    gridOther.Item(1, 1) = TenChaun(gclsDataExp.Result)
                ElseIf gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 1 Then
                    ' 工事原価
                    gridOther.Item(2, 1) = TenChaun(gclsDataExp.Result)
                ElseIf gclsDataExp.Mdl = 83 And gclsDataExp.Sml = 0 Then
                    ' 工事価格
                    gridOther.Item(3, 1) = TenChaun((ThatsNullNum(gridOther.Item(3, 1), 0) + ThatsNullNum(gclsDataExp.Result, 0)))
                ElseIf gclsDataExp.Mdl = 83 And gclsDataExp.Sml = 1 Then
                    ' 工事価格(契約前)
                    gridOther.Item(3, 1) = TenChaun((ThatsNullNum(gridOther.Item(3, 1), 0) + ThatsNullNum(gclsDataExp.Result, 0)))
                ElseIf gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 7 Then
                    ' 仮設経費
                    gridOther.Item(4, 1) = TenChaun(gclsDataExp.Result)
                ElseIf gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 8 Then
                    ' 現場管理費
                    gridOther.Item(5, 1) = TenChaun(gclsDataExp.Result)
                ElseIf gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 9 Then
                    ' 直接工事費
                    gridOther.Item(7, 1) = TenChaun(gclsDataExp.Result)
                ElseIf gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 10 Then
                    ' 間接原価
                    gridOther.Item(8, 1) = TenChaun(gclsDataExp.Result)
                ElseIf gclsDataExp.Mdl = 80 And gclsDataExp.Sml = 11 Then
                    ' 一般管理費
                    gridOther.Item(6, 1) = TenChaun(gclsDataExp.Result)
                End If
            End If
            gclsDataExp.FindNext(-1, -999999, -999999, gCboItem(0) - 1)
        Loop
        ' Clears any error number left in Err before returning to the caller.
        If Err.Number Then Err.Clear()

    End Sub
#End Region

#Region "単価データ.端数処理"
#Region "Index<=>オブジェクトの相互変換"
    '***  GetCboTotalRoundPosIndex()
    Private Function GetCboTotalRoundPosIndex(ByVal obj As Object) As Integer
        ' Compares with Equals, so only the 0 control yields 0 and any other object, including the
        ' 1 control, yields 1. Passing Nothing throws a NullReferenceException, because the method
        ' is called on obj.
        If obj.Equals(cboTotalRoundPos0) Then
            GetCboTotalRoundPosIndex = 0
        Else
            GetCboTotalRoundPosIndex = 1
        End If
    End Function
    '***  GetCboTotalRoundPosObject()
    Private Function GetCboTotalRoundPosObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        ' Any index other than 0, including negatives or 2, returns the 1 control. This is the
        ' inverse of GetCboTotalRoundPosIndex for valid pairs.
        Select Case Index
            Case 0
                GetCboTotalRoundPosObject = cboTotalRoundPos0
            Case Else
                GetCboTotalRoundPosObject = cboTotalRoundPos1
        End Select
    End Function
    '***  GetCboTyokuRoundPosIndex()
    Private Function GetCboTyokuRoundPosIndex(ByVal obj As Object) As Integer
        ' Same Equals-based 0/1 mapping, applied to the Tyoku rounding-position pair.
        If obj.Equals(cboTyokuRoundPos0) Then
            GetCboTyokuRoundPosIndex = 0
        Else
            GetCboTyokuRoundPosIndex = 1
        End If
    End Function
    '***  GetCboTyokuRoundPosObject()
    Private Function GetCboTyokuRoundPosObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        ' Any index other than 0 falls through to cboTyokuRoundPos1.
        Select Case Index
            Case 0
                GetCboTyokuRoundPosObject = cboTyokuRoundPos0
            Case Else
                GetCboTyokuRoundPosObject = cboTyokuRoundPos1
        End Select
    End Function
    '***  GetcboKyotuRoundPosIndex()
    Private Function GetcboKyotuRoundPosIndex(ByVal obj As Object) As Integer
        ' Same 0/1 mapping for the Kyotu rounding-position pair; anything other than control 0
        ' gives 1.
        If obj.Equals(cboKyotuRoundPos0) Then
            GetcboKyotuRoundPosIndex = 0
        Else
            GetcboKyotuRoundPosIndex = 1
        End If
    End Function
    '***  GetcboKyotuRoundPosObject()
    Private Function GetcboKyotuRoundPosObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        Select Case Index
            Case 0
                GetcboKyotuRoundPosObject = cboKyotuRoundPos0
            Case Else
                GetcboKyotuRoundPosObject = cboKyotuRoundPos1
        End Select
    End Function
    '***  GetcboGenbaRoundPosIndex()
    Private Function GetcboGenbaRoundPosIndex(ByVal obj As Object) As Integer
        ' Same 0/1 mapping for the Genba rounding-position pair.
        If obj.Equals(cboGenbaRoundPos0) Then
            GetcboGenbaRoundPosIndex = 0
        Else
            GetcboGenbaRoundPosIndex = 1
        End If
    End Function
    '***  GetcboGenbaRoundPosObject()
    Private Function GetcboGenbaRoundPosObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        Select Case Index
            Case 0
                GetcboGenbaRoundPosObject = cboGenbaRoundPos0
            Case Else
                GetcboGenbaRoundPosObject = cboGenbaRoundPos1
        End Select
    End Function
    '***  GetCboTotalRoundKindIndex()
    Private Function GetCboTotalRoundKindIndex(ByVal obj As Object) As Integer
        ' Rounding-kind pairs follow the same convention as the position pairs, with control 0
        ' giving 0 and everything else giving 1.
        If obj.Equals(cboTotalRoundKind0) Then
            GetCboTotalRoundKindIndex = 0
        Else
            GetCboTotalRoundKindIndex = 1
        End If
    End Function
    '***  GetCboTotalRoundKindObject()
    Private Function GetCboTotalRoundKindObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        Select Case Index
            Case 0
                GetCboTotalRoundKindObject = cboTotalRoundKind0
            Case Else
                GetCboTotalRoundKindObject = cboTotalRoundKind1
        End Select
    End Function
    '***  GetCboTyokuRoundKindIndex()
    Private Function GetCboTyokuRoundKindIndex(ByVal obj As Object) As Integer
        ' Tyoku rounding-kind pair; only cboTyokuRoundKind0 maps to 0.
        If obj.Equals(cboTyokuRoundKind0) Then
            GetCboTyokuRoundKindIndex = 0
        Else
            GetCboTyokuRoundKindIndex = 1
        End If
    End Function
    '***  GetCboTyokuRoundKindObject()
    Private Function GetCboTyokuRoundKindObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        Select Case Index
            Case 0
                GetCboTyokuRoundKindObject = cboTyokuRoundKind0
            Case Else
                GetCboTyokuRoundKindObject = cboTyokuRoundKind1
        End Select
    End Function
    '***  GetcboKyotuRoundKindIndex()
    Private Function GetcboKyotuRoundKindIndex(ByVal obj As Object) As Integer
        ' Kyotu rounding-kind pair; only cboKyotuRoundKind0 maps to 0.
        If obj.Equals(cboKyotuRoundKind0) Then
            GetcboKyotuRoundKindIndex = 0
        Else
            GetcboKyotuRoundKindIndex = 1
        End If
    End Function
    '***  GetcboKyotuRoundKindObject()
    Private Function GetcboKyotuRoundKindObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        Select Case Index
            Case 0
                GetcboKyotuRoundKindObject = cboKyotuRoundKind0
            Case Else
                GetcboKyotuRoundKindObject = cboKyotuRoundKind1
        End Select
    End Function
    '***  GetcboGenbaRoundKindIndex()
    Private Function GetcboGenbaRoundKindIndex(ByVal obj As Object) As Integer
        ' Genba rounding-kind pair; only cboGenbaRoundKind0 maps to 0.
        If obj.Equals(cboGenbaRoundKind0) Then
            GetcboGenbaRoundKindIndex = 0
        Else
            GetcboGenbaRoundKindIndex = 1
        End If
    End Function
    '***  GetcboGenbaRoundKindObject()
    Private Function GetcboGenbaRoundKindObject(ByVal Index As Integer) As System.Windows.Forms.ComboBox
        ' Any index other than 0 returns cboGenbaRoundKind1, so callers that pass an out-of-range
        ' index get the second control rather than an error.
        Select Case Index
            Case 0
                GetcboGenbaRoundKindObject = cboGenbaRoundKind0
            Case Else
                GetcboGenbaRoundKindObject = cboGenbaRoundKind1
        End Select
    End Function
#End Region
#End Region

#End Region
End Class
