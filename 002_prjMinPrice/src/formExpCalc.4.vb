' Restores the saved settings of the expense-calculation form into its controls. ReadData makes
' three passes, with nKind set to -1, 0 and 1. Each pass first asks the in-memory gclsDataExp
' store for records keyed by meExpTemp and the pass kind, walking them with FindFirst and
' FindNext; when the store has none, it reads the ExpOption database table instead. Each record is
' dispatched by its Mdl code to checkboxes, combo boxes, option grids, the rate grids, or the
' mn施工時期補正 and mudtKiki state shared with the rest of the form. Afterwards the eKoukyo variant
' reloads its cost rows, the correction rate is settled from its index, and Sum公共建築直接工事費 runs,
' with errors suppressed throughout by On Error Resume Next.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the form from stored settings, so it has to run after the controls, combo item lists
    ''' and grids it writes to exist and are populated. A SelectedIndex or an ItemData match against
    ''' an empty combo has nothing to select. meExpTemp, set elsewhere on the form, picks the
    ''' display variant and is part of every lookup key.
    ''' </summary>
    Private Sub ReadData() '00629

        ' With On Error Resume Next, a failing statement such as an invalid cast, an out-of-range
        ' SelectedIndex or an array index past its bound is skipped and the next statement runs.
        ' One bad record therefore does not stop the rest of the load.
        On Error Resume Next

        ' Set on each pass to whether the store had records for the current nKind. After the loop
        ' it holds the result of the final pass (nKind = 1), and that value alone gates the
        ' eKoukyo reload and the correction-rate step below.
        Dim lReValue As Boolean
        Dim i As Integer
        Dim nFD0 As Short
        ' Holds a rounding Result as text; only its length is used, to pick an entry in the
        ' rounding-position combos.
        Dim szRnd0 As String = ""
        ' Pass selector: -1 for general options, and 0 and 1 for the two parallel control sets
        ' whose names end in 0 and 1. It is incremented at the bottom of the Do loop.
        Dim nKind As Short = -1

        Dim sSql As String
        Dim rsFd As DataTable
        Dim nRow As Integer

        ' Runs three passes, nKind = -1, 0 and 1, because the Loop While test fails once nKind
        ' reaches 2.
        Do
            lReValue = False
            ' Probes the store with meExpTemp, the current nKind and the fixed -999999 arguments
            ' in the other key positions. The answer decides whether this pass reads the store or
            ' the ExpOption table.
            If gclsDataExp.FindFirst(meExpTemp, -999999, -999999, nKind, 0) Then
                lReValue = True
            Else
                lReValue = False
            End If
            If lReValue Then   '/////キーによるデータが存在

                gclsDataExp.FindFirst(meExpTemp, -999999, -999999, nKind, 0)

                ' Walks the matching records. Every path through the body has to end with a
                ' FindNext, either at the bottom or just before Continue Do, otherwise NoMatch
                ' never changes and the same record is processed forever.
                Do Until gclsDataExp.NoMatch '該当するデータがある間、ループ

                    ' Dispatches on the pass kind, then on the record's Mdl code. Codes marked Nop
                    ' are passed over without touching any control.
                    Select Case nKind
                        '------ データキーがmdlの場合 ----
                        Case -1

                            Select Case gclsDataExp.Mdl
                                Case meMdl工種区分
                                    ' Set_gridOpt receives the stored Result as the value to
                                    ' select in the option grid; the other grid-backed codes work
                                    ' the same way.
                                    Me.Set_gridOpt(grid工種区分, gclsDataExp.Result) '/////グリッドSELECT
                                Case meMdl年間延労働時間, meMdl労働時間, meMdl下請組立補正
                                    'Nop
                                Case meMdl工事場所区分
                                    Me.Set_gridOpt(grid工事場所区分, gclsDataExp.Result) '/////グリッドSELECT
                                Case meMdl貯蔵品, meMdl消費税, meMdl共通費
                                    'Nop
                                Case meMdl前払金割合区分
                                    Me.Set_gridOpt(grid前払金割合区分, gclsDataExp.Result) '/////グリッドSELECT
                                Case meMdl起終点
                                    'Nop
                                Case meMdl施工時期補正地域
                                    mn施工時期補正.cboTiiki_ItemData = CType(gclsDataExp.Result, Short)
                                Case meMdl契約保障
                                    Me.Set_gridOpt(grid契約保障, gclsDataExp.Result) '/////グリッドSELECT

                                Case meMdl輸送
                                    ' CheckState takes the numeric Result directly; with Option
                                    ' Strict Off it converts implicitly, so 0 gives Unchecked, 1
                                    ' Checked and 2 Indeterminate.
                                    chk輸送.CheckState = gclsDataExp.Result

                                Case meMdl下請加工補正区分
                                    'Nop
                                Case meMdl作業torii
                                    chkSabou.CheckState = gclsDataExp.Result

                                Case meMdl道路条件補正区分
                                    ' Selects the combo entry whose ItemData equals the stored
                                    ' Result. The loop does not stop at the first hit, so with
                                    ' duplicate ItemData values the last match wins; with no
                                    ' match, the previous selection stays.
                                    For i = 0 To cboDouroIji.Items.Count - 1
                                        If ThatsNullNum(cboDouroIji.Items.Item(i).ItemData, 0) = gclsDataExp.Result Then
                                            cboDouroIji.SelectedIndex = i
                                        End If
                                    Next i

                                Case meMdl大都市補正
                                    Me.chk大都市補正.CheckState = gclsDataExp.Result
                                Case meMdl補正対象額
                                    'Nop
                                Case meMdl機械経費計上
                                    Me.chk機器間接費.CheckState = gclsDataExp.Result

                                '/////File_Eigyou///////////////////////////////////
                                Case meMdlImage_Up
                                    chkImageUp.CheckState = gclsDataExp.Result   '作画シートなし
                                Case meMdlTAX
                                    chkTax.CheckState = gclsDataExp.Result
                                Case meMdlExpDisp
                                    chkExpDisp.CheckState = gclsDataExp.Result

                                '//////////////登録者は、マクロ一括出力時に
                                Case meMdl登録申請者
                                    'Nop
                                '//////////////営業情報
                                '/////////////////////////////////////////////////////
                                Case meMdl補正
                                    ' The correction index read here decides, after the passes,
                                    ' whether the rate is kept, recalculated or zeroed.
                                    mn施工時期補正.補正.補正Index = CType(gclsDataExp.Result, Short)
                                Case meMdl工期, meMdl当初契約
                                    'Nop
                                Case meMdl施工時期補正開始
                                    ' The 施工時期補正 start and end dates come from the text field
                                    ' LclStr1, not from Result; ThatsNullDate is applied before
                                    ' CDate converts the value.
                                    mn施工時期補正.DTPic0 = CDate(ThatsNullDate(gclsDataExp.LclStr1))
                                Case meMdl施工時期補正終了
                                    mn施工時期補正.DTPic1 = CDate(ThatsNullDate(gclsDataExp.LclStr1))
                                ' Code 26 feeds cboHosei_ItemData from Result, in the same way the
                                ' region code feeds cboTiiki_ItemData.
                                Case 26
                                    mn施工時期補正.cboHosei_ItemData = CType(gclsDataExp.Result, Short)

                                Case meMdl機器間接費
                                    ' Records under this Mdl are told apart by Sml, and the Case
                                    ' order matters. -1 is tested first, anything below -2000 is
                                    ' ignored, -2000 sizes the sCode/cQuantA/cQuantB arrays, -1999
                                    ' to -1001 fill them, -1000 sizes the SI arrays, and -999 to
                                    ' -2 fill those.
                                    Select Case gclsDataExp.Sml
                                        Case -1
                                            ' Sml -1 carries the facility index, stored as an
                                            ' Integer.
                                            mudtKiki.lSetubiIndex = CInt(gclsDataExp.Result)
                                        Case Is < -2000
                                            'Nop
                                        Case -2000
                                            ' ReDim Preserve uses Result as the new upper bound
                                            ' and keeps the existing elements: Result 3 gives
                                            ' indices 0 to 3, four entries, in each of the three
                                            ' parallel arrays. The element records below can only
                                            ' be stored once this sizing record has been seen.
                                            ReDim Preserve mudtKiki.sCode(CType(gclsDataExp.Result, Integer)) '機器コード
                                            ReDim Preserve mudtKiki.cQuantA(CType(ThatsNullNum(gclsDataExp.Result, 0), Integer)) '機械使用量現場A
                                            ReDim Preserve mudtKiki.cQuantB(CType(ThatsNullNum(gclsDataExp.Result, 0), Integer)) '機械使用量現場B
                                        Case Is < -1000
                                            ' Sml maps to an array index by adding 1999, so Sml
                                            ' -1999 goes to element 0 and -1996 to element 3.
                                            ' LclStr1 carries the code, Result quantity A and
                                            ' Total quantity B.
                                            mudtKiki.sCode(gclsDataExp.Sml + 1999) = gclsDataExp.LclStr1            '機器コード
                                            mudtKiki.cQuantA(gclsDataExp.Sml + 1999) = ThatsNullNum(gclsDataExp.Result, 0)   '機械使用量現場A
                                            mudtKiki.cQuantB(gclsDataExp.Sml + 1999) = ThatsNullNum(gclsDataExp.Total, 0)   '機械使用量現場B
                                        Case -1000
                                            ReDim Preserve mudtKiki.sCodeSI(CType(gclsDataExp.Result, Integer)) '機器コード
                                            ReDim Preserve mudtKiki.cQuantSIA(CType(ThatsNullNum(gclsDataExp.Result, 0), Integer)) '機械使用量本社A
                                            ReDim Preserve mudtKiki.cQuantSIB(CType(ThatsNullNum(gclsDataExp.Result, 0), Integer)) '機械使用量本社B
                                        Case Is < -1
                                            ' Same layout for the SI arrays with an offset of 999,
                                            ' so Sml -999 goes to element 0 and -997 to element 2.
                                            mudtKiki.sCodeSI(gclsDataExp.Sml + 999) = gclsDataExp.LclStr1            '機器コード
                                            mudtKiki.cQuantSIA(gclsDataExp.Sml + 999) = ThatsNullNum(gclsDataExp.Result, 0)   '機械使用量本社A
                                            mudtKiki.cQuantSIB(gclsDataExp.Sml + 999) = ThatsNullNum(gclsDataExp.Total, 0)   '機械使用量本社B
                                    End Select
                                Case meMdl機械set
                                    mudtKiki.lKikiIndex = CInt(gclsDataExp.Result)
                            End Select

                        '------ データキーがmdlＡの場合 ----
                        Case 0

                            Select Case gclsDataExp.Mdl
                                Case meMdl丸め位置
                                    ' Only the length of the Result text matters: a stored 100
                                    ' becomes "100", length 3, which selects index 2 of the
                                    ' position combo. LclStr1 is used directly as the index of the
                                    ' rounding-kind combo.
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboTyokuRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                    cboTyokuRoundKind0.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case meMdl合計丸め位置
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboTotalRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                    cboTotalRoundKind0.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case meMdl共通費率丸め
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboKyotuRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                    cboKyotuRoundKind0.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case meMdl現場管理費率丸め
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboGenbaRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                    cboGenbaRoundKind0.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case 21
                                    ' The rate under code 21 is taken only from records whose Kind
                                    ' is 0. It is the value kept later when the correction index
                                    ' is SetManualRate.
                                    If gclsDataExp.Kind = 0 Then
                                        mn施工時期補正.補正.補正率 = gclsDataExp.Result
                                    End If
                            End Select

                            ' In pass 0, only the eMinkan variant has a rate to load here, into
                            ' gridRitu0; the other variants load their rates in pass 1.
                            Select Case meExpTemp

                                Case geExpDisp.eMinkan
                                    Select Case gclsDataExp.Mdl
                                        Case meMdl比率
                                            ' Writes to row 1 of the column keyed "Per".
                                            gridRitu0.Item(1, gridRitu0.Cols("Per").Index) = gclsDataExp.Result
                                    End Select
                            End Select

                        '------ データキーがmdlＢの場合 ----
                        Case 1
                            Select Case gclsDataExp.Mdl
                                Case meMdl丸め位置
                                    ' Mirror of the pass-0 rounding block, writing to the combos
                                    ' whose names end in 1 instead of 0.
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboTyokuRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                    cboTyokuRoundKind1.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case meMdl合計丸め位置
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboTotalRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                    cboTotalRoundKind1.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case meMdl共通費率丸め
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboKyotuRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                    cboKyotuRoundKind1.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                                Case meMdl現場管理費率丸め
                                    szRnd0 = CType(gclsDataExp.Result, String)
                                    cboGenbaRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                    cboGenbaRoundKind1.SelectedIndex = ThatsNullNum(gclsDataExp.LclStr1, 0)
                            End Select
                            ' Pass-1 rate handling depends on the variant. eMinkan writes one cell
                            ' of gridRitu1. eDenki passes codes 比率 to 比率_5, and eSuidouSai codes
                            ' 比率 through 比率_7, to ReadData_GridRitu1. Every other variant passes
                            ' 比率 to 比率_3.
                            Select Case meExpTemp
                                Case geExpDisp.eMinkan
                                    Select Case gclsDataExp.Mdl
                                        Case meMdl比率
                                            gridRitu1.Item(1, gridRitu1.Cols("Per").Index) = gclsDataExp.Result
                                    End Select

                                Case geExpDisp.eDenki
                                    Select Case gclsDataExp.Mdl
                                        Case meMdl比率, meMdl比率_1, meMdl比率_2, meMdl比率_3, meMdl比率_4, meMdl比率_5
                                            ReadData_GridRitu1(gclsDataExp.Mdl, gclsDataExp.Result)
                                    End Select
                                Case geExpDisp.eSuidouSai
                                    Select Case gclsDataExp.Mdl
                                        ' A Case range compares numeric values, so any Mdl lying
                                        ' between the two constants is included, not only named
                                        ' codes.
                                        Case meMdl比率 To meMdl比率_7
                                            ReadData_GridRitu1(gclsDataExp.Mdl, gclsDataExp.Result)
                                    End Select

                                Case Else
                                    Select Case gclsDataExp.Mdl
                                        Case meMdl比率
                                            'Nop
                                        Case meMdl比率_1
                                            'Nop
                                        Case meMdl比率_2
                                            'Nop
                                        Case meMdl比率_3
                                            'Nop
                                        Case Else
                                            ' Advances before Continue Do because Continue skips
                                            ' the FindNext at the bottom of the loop; without this
                                            ' call the same record would be read again and again.
                                            gclsDataExp.FindNext(meExpTemp, -999999, -999999, nKind)
                                            Continue Do
                                    End Select
                                    ' Reached only by 比率 to 比率_3 records; the empty Cases above
                                    ' exist so that those codes fall through to this call.
                                    ReadData_GridRitu1(gclsDataExp.Mdl, gclsDataExp.Result)
                            End Select
                    End Select

                    ' Moves to the next record matching the same key that FindFirst used for this
                    ' pass.
                    gclsDataExp.FindNext(meExpTemp, -999999, -999999, nKind)
                Loop

            Else   '/////キーによるデータが存在しない

                ' Fallback when the store has nothing for this pass. It reads the ExpOption rows
                ' for this variant (Big) and pass kind, ordered by Mdl, with both numbers
                ' concatenated into the SQL text.
                sSql = "SELECT * FROM ExpOption WHERE [Big] = " & meExpTemp & " And [Kind] = " & nKind & " ORDER BY [Mdl]      ;" '■■2001/05/28変更

                rsFd = gclsDbExp.DataTable(sSql)

                    ' A null table or a table with no rows leaves every control as it was for this
                    ' pass.
                    If rsFd IsNot Nothing Then
                        If rsFd.Rows.Count > 0 Then

                            For nRow = 0 To rsFd.Rows.Count - 1

                                ' The Mdl column plays the role gclsDataExp.Mdl plays above. The
                                ' branches below mirror the store path but read the Result and
                                ' LclStr1 columns, wrapping many reads in ThatsNullNum with 0 as
                                ' its fallback argument.
                                nFD0 = CType(rsFd.Rows(nRow).Item("Mdl"), Short)

                                Select Case nKind
                                    '------ データキーがmdlの場合 ----
                                    Case -1

                                        Select Case nFD0
                                            Case meMdl工種区分
                                                Me.Set_gridOpt(grid工種区分, CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), Short))

                                            Case meMdl年間延労働時間, meMdl労働時間, meMdl下請組立補正
                                                'Nop
                                            Case meMdl工事場所区分
                                                Me.Set_gridOpt(grid工事場所区分, CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), Short))

                                            Case meMdl貯蔵品, meMdl消費税, meMdl共通費
                                                'Nop
                                            Case meMdl前払金割合区分
                                                Me.Set_gridOpt(grid前払金割合区分, CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), Short))
                                            Case meMdl起終点
                                                'Nop
                                            Case meMdl施工時期補正地域
                                                mn施工時期補正.cboTiiki_ItemData = CType(rsFd.Rows(nRow).Item("Result"), Short)
                                            Case meMdl契約保障
                                                Me.Set_gridOpt(grid契約保障, CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), Short))
                                            Case meMdl輸送
                                                chk輸送.CheckState = rsFd.Rows(nRow).Item("Result")

                                            Case meMdl下請加工補正区分
                                                'Nop
                                            Case meMdl作業torii
                                                Me.chkSabou.CheckState = rsFd.Rows(nRow).Item("Result")

                                            Case meMdl道路条件補正区分
                                                For i = 0 To cboDouroIji.Items.Count - 1
                                                    If ThatsNullNum(cboDouroIji.Items.Item(i).ItemData, 0) = ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0) Then
                                                        cboDouroIji.SelectedIndex = i
                                                    End If
                                                Next i

                                            Case meMdl大都市補正
                                                Me.chk大都市補正.CheckState = rsFd.Rows(nRow).Item("Result")
                                            Case meMdl補正対象額
                                                'Nop
                                            Case meMdl機械経費計上
                                                Me.chk機器間接費.CheckState = rsFd.Rows(nRow).Item("Result")

                                            '/////File_Eigyou///////////////////////////////////
                                            Case meMdlImage_Up
                                                Me.chkImageUp.CheckState = rsFd.Rows(nRow).Item("Result")
                                            Case meMdlTAX
                                                Me.chkTax.CheckState = rsFd.Rows(nRow).Item("Result")
                                            Case meMdlExpDisp
                                                Me.chkExpDisp.CheckState = rsFd.Rows(nRow).Item("Result")
                                            '//////////////営業情報
                                            '/////////////////////////////////////////////////////
                                            Case meMdl補正
                                                mn施工時期補正.補正.補正Index = rsFd.Rows(nRow).Item("Result")
                                            Case meMdl工期, meMdl当初契約
                                                'Nop
                                            Case meMdl施工時期補正開始
                                                mn施工時期補正.DTPic0 = CDate(ThatsNullDate(rsFd.Rows(nRow).Item("LclStr1")))
                                            Case meMdl施工時期補正終了
                                                mn施工時期補正.DTPic1 = CDate(ThatsNullDate(rsFd.Rows(nRow).Item("LclStr1")))
                                            Case 26
                                                mn施工時期補正.cboHosei_ItemData = CType(rsFd.Rows(nRow).Item("Result"), Short)

                                            Case meMdl機器間接費
                                                ' The table path stores only the facility index and
                                                ' resets sCode and sCodeSI to one element each. It
                                                ' has no Sml handling, so no per-machine codes or
                                                ' quantities are loaded from the table.
                                                mudtKiki.lSetubiIndex = (CInt(rsFd.Rows(nRow).Item("Result")))
                                                ReDim mudtKiki.sCode(0) : ReDim mudtKiki.sCodeSI(0)

                                            Case meMdl機械set
                                                mudtKiki.lKikiIndex = CInt(rsFd.Rows(nRow).Item("Result"))
                                        End Select

                                    '------ データキーがmdlＡの場合 ----
                                    Case 0
                                        Select Case nFD0
                                            Case meMdl丸め位置
                                                ' When ThatsNullNum falls back to its 0 argument,
                                                ' the text is "0", its length is 1, and index 0 of
                                                ' the position combo is selected.
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboTyokuRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                                cboTyokuRoundKind0.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case meMdl合計丸め位置
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboTotalRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                                cboTotalRoundKind0.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case meMdl共通費率丸め
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboKyotuRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                                cboKyotuRoundKind0.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case meMdl現場管理費率丸め
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboGenbaRoundPos0.SelectedIndex = Len(szRnd0) - 1
                                                cboGenbaRoundKind0.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case 21
                                                ' The query already limits Kind to nKind, which is 0
                                                ' in this branch, so every row reaching here passes
                                                ' this test.
                                                If rsFd.Rows(nRow).Item("Kind") = 0 Then
                                                    mn施工時期補正.補正.補正率 = rsFd.Rows(nRow).Item("Result")
                                                End If
                                        End Select
                                        Select Case meExpTemp
                                            Case geExpDisp.eMinkan
                                                Select Case nFD0
                                                    Case meMdl比率
                                                        ' Same single cell as the store path, row 1 of the
                                                        ' "Per" column of gridRitu0.
                                                        gridRitu0.Item(1, gridRitu0.Cols("Per").Index) = ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0)
                                                End Select
                                        End Select

                                    '------ データキーがmdlＢの場合 ----
                                    Case 1

                                        Select Case nFD0
                                            Case meMdl丸め位置
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboTyokuRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                                cboTyokuRoundKind1.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case meMdl合計丸め位置
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboTotalRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                                cboTotalRoundKind1.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case meMdl共通費率丸め
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboKyotuRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                                cboKyotuRoundKind1.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                            Case meMdl現場管理費率丸め
                                                szRnd0 = CType(ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0), String)
                                                cboGenbaRoundPos1.SelectedIndex = Len(szRnd0) - 1
                                                cboGenbaRoundKind1.SelectedIndex = ThatsNullNum(rsFd.Rows(nRow).Item("LclStr1"), 0)
                                        End Select
                                        ' Same per-variant split of rate codes as the store path,
                                        ' feeding gridRitu1 or ReadData_GridRitu1.
                                        Select Case meExpTemp

                                            Case geExpDisp.eMinkan
                                                Select Case nFD0
                                                    Case meMdl比率
                                                        gridRitu1.Item(1, gridRitu1.Cols("Per").Index) = ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0)
                                                End Select

                                            Case geExpDisp.eDenki
                                                Select Case nFD0
                                                    Case meMdl比率, meMdl比率_1, meMdl比率_2, meMdl比率_3, meMdl比率_4, meMdl比率_5
                                                        ReadData_GridRitu1(nFD0, ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0))
                                                End Select
                                            Case geExpDisp.eSuidouSai
                                                Select Case nFD0
                                                    Case meMdl比率 To meMdl比率_7
                                                        ReadData_GridRitu1(nFD0, ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0))
                                                End Select

                                            Case Else
                                                Select Case nFD0
                                                    Case meMdl比率
                                                        'Nop
                                                    Case meMdl比率_1
                                                        'Nop
                                                    Case meMdl比率_2
                                                        'Nop
                                                    Case meMdl比率_3
                                                        'Nop
                                                    Case Else
                                                        ' Continue For moves to the next row, so rows with
                                                        ' any other Mdl code never reach ReadData_GridRitu1.
                                                        Continue For
                                                End Select
                                                ReadData_GridRitu1(CType(ThatsNullNum(nFD0, 0), Short), ThatsNullNum(rsFd.Rows(nRow).Item("Result"), 0))
                                        End Select
                                End Select
                            Next
                        End If
                    End If

                    ' The table is disposed once the row loop completes.
                    If rsFd IsNot Nothing Then rsFd.Dispose()

            End If
            ' Advances to the next pass: -1, then 0, then 1.
            nKind = CType(nKind + 1, Short)

        Loop While nKind <= 1

        '//////////////////////////////
        '工事経費の読込みCode 1998/06/09
        '//////////////////////////////
        If meExpTemp = geExpDisp.eKoukyo Then
            ' The eKoukyo cost rows are reloaded only from the store; when the final pass found no
            ' stored data, nothing is read from the table for them.
            If lReValue Then   '/////キーによるデータが存在
                ' This walk passes -999999 in the kind position too, and the Select below keeps
                ' only records whose Kind is 0, 2 or 3.
                gclsDataExp.FindFirst(meExpTemp, -999999, -999999, -999999, 0)
                Do Until gclsDataExp.NoMatch '該当するデータがある間、ループ
                    Select Case gclsDataExp.Kind
                        Case 0, 2, 3
                            Select Case gclsDataExp.Mdl
                                Case meMdl直接工事費, meMdl現場管理費, meMdl一般管理費等
                                    ' ReadData_GridRitu_公共建築 receives the record's Total as the
                                    ' value, together with its Mdl and Kind. The six codes across
                                    ' the two Case lines are all handled by the same call.
                                    ReadData_GridRitu_公共建築(gclsDataExp.Total, gclsDataExp.Mdl, gclsDataExp.Kind)
                                Case meMdl調整値, meMdl内消費税相当額, meMdl外消費税相当額
                                    ReadData_GridRitu_公共建築(gclsDataExp.Total, gclsDataExp.Mdl, gclsDataExp.Kind)
                            End Select
                    End Select
                    gclsDataExp.FindNext(meExpTemp, -999999, -999999, -999999)
                Loop
            Else    '/////キーによるデータが存在せず
                'Nop
            End If
        End If

        '///2000/11/8 補正率の決定Code//////////////////////////
        If lReValue Then   '/////キーによるデータが存在
            ' Settles the correction rate from the index read earlier. SetManualRate keeps the
            ' rate loaded from code 21, SetCalRate recomputes it with Set_施工時期補正_緊急工事, and any
            ' other index sets it to 0. This step runs only when the final pass found stored data.
            Select Case mn施工時期補正.補正.補正Index
                Case SetManualRate
                    mn施工時期補正.補正.補正率 = mn施工時期補正.補正.補正率
                Case SetCalRate
                    mn施工時期補正.補正.補正率 = Set_施工時期補正_緊急工事()
                Case Else
                    mn施工時期補正.補正.補正率 = 0 '3'4年予算用
            End Select
        End If

        '/////////////////////////////////////////////////////////
        '   2000/02/14  Add Code
        '   補正率の対象額を選択した場合は、その内容に対する
        '   補正を連続して行う。計算式を[対象額x補正率]で行う。
        '/////////////////////////////////////////////////////////
        '************************************************************************
        If meExpTemp = geExpDisp.eKoukyo Then
            ' Runs for eKoukyo after all passes and the cost-row reload, whichever source supplied
            ' the values.
            Call Sum公共建築直接工事費() '/////工事費内訳Data追加処理
        End If

        '************************************************************************
        If Err.Number Then
            ' Clears any error left by statements skipped under On Error Resume Next, so it is not
            ' still set in Err when the caller continues.
            Err.Clear()
        End If

    End Sub
End Class
