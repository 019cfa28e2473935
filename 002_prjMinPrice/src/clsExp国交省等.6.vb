' Caps the disposal cost (処分費) inside each price slot's expense bases, and loads expense
' correction rates and combined-amount flags. Each Get_処分費 routine first adds its category's
' correction items to the running m計算 figure and rebuilds the m対象 figure from m金額. Outside the
' eOkugai mode, it then replaces the raw disposal sum with an amount capped at 3% of 処分費.対象額 and
' at 30,000,000, and saves the removed difference through SaveWorkDbExpHoseiAPrice. Only the 共通仮設費
' routine assigns 対象額, so the other two reuse what it last stored for the same slot. Get_経費の補正率の取得
' fills mnExpPer slots 0–3 from the Expenses table, and Exp_合算経費の取得 rebuilds m合算 from records
' stored under code 70.
Imports System.Data.SqlClient
Imports System.Math

Partial Friend Class clsExp国交省等


    '----------------------------------------------------------------------------------------------------------------------
    '   処分費の対象額の取得
    '
    '   <引数>  nMit   : 工事価格の場合  = 0
    '                    管理工事価格の場合 = 1～8
    '
    '   <戻値>  なし
    '
    '   <機能>  処分費の対象額を計算データに保管しなおす。
    '----------------------------------------------------------------------------------------------------------------------
    Private Sub Get_処分費_共通仮設費(ByRef nMit As Short)
        ' Any run-time error skips the failing statement and the routine carries on, so a failure
        ' can leave partly updated totals in place. The error is cleared at the end and is never
        ' passed to the caller.
        On Error Resume Next
        Dim b As Integer

        Dim dblExpTemp As Decimal

        ' b is a copy of the slot index, so m補正, m計算, m対象 and m金額 are all read and written at the
        ' same slot.
        b = nMit

        ' 共通仮設費の計算対象
        m計算(nMit).直接工事費 = m計算(nMit).直接工事費 + m補正(b).共通仮設費.桁等購入 + m補正(b).共通仮設費.支給品 + _
                                m補正(b).共通仮設費.事業損失防止費 + m補正(b).共通仮設費.補正額 + _
                                m補正(nMit).処分費.共仮内処分費 + m補正(b).共通仮設費.機器単体費 + _
                                m補正(b).共通仮設費.工場製作原価 + _
                                m補正(b).共通仮設費.土壌調査等費 + m補正(b).共通仮設費.現場発生材 + m補正(b).共通仮設費.管材費
        ' 対象額
        m対象(nMit).直接工事費 = m金額(nMit).直接工事費 + m補正(b).共通仮設費.桁等購入 + m補正(b).共通仮設費.支給品 + _
                                m補正(b).共通仮設費.事業損失防止費 + m補正(b).共通仮設費.補正額 + _
                                m補正(nMit).処分費.共仮内処分費 + m補正(b).共通仮設費.機器単体費 + _
                                m補正(b).共通仮設費.工場製作原価 + _
                                m補正(b).共通仮設費.土壌調査等費 + m補正(b).共通仮設費.現場発生材 + m補正(b).共通仮設費.管材費

        ' The additions above accumulate into m計算, so a second call for the same slot adds the
        ' corrections twice. m対象 is rebuilt from m金額 each time.
        If geExp <> geExpDisp.eOkugai Then
            m補正(b).処分費.処分費額 = m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費
            ' 対象額, the base for the 3% limit, is the running total just updated, with both
            ' disposal parts included. The 現場管理費 and 一般管理費 routines read this stored value again.
            m補正(b).処分費.対象額 = m計算(nMit).直接工事費

            '--- 処分費で計上している中で、補正が大きくなった場合は、直接工事費と共通仮設費に再配置
            If m補正(b).処分費.処分費額 > 0 Then
                ' Example: 直工内 2,000,000 + 共仮内 1,000,000 = 3,000,000 against 対象額 50,000,000. 3% is
                ' 1,500,000, so 処分費額 becomes 1,500,000, truncated to whole units by GW_RoundDown
                ' with 0 places. Below the limit the raw sum stands. A sum of 0 or less skips the
                ' limit entirely.
                If m補正(b).処分費.処分費額 >= m補正(b).処分費.対象額 * 0.03 Then
                    m補正(b).処分費.処分費額 = GW_RoundDown(m補正(b).処分費.対象額 * 0.03, 0)
                Else
                    ' Reassigns the same sum already stored above, so below the limit the value
                    ' does not change.
                    m補正(b).処分費.処分費額 = m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費
                End If
            End If

            ' The fixed ceiling applies after the 3% limit. A positive sum therefore ends as the
            ' smallest of itself, 3% of 対象額 and 30,000,000.
            If m補正(b).処分費.処分費額 > 30000000 Then
                m補正(b).処分費.処分費額 = 30000000
            End If

            ' 計算
            m計算(nMit).直接工事費 = m計算(nMit).直接工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) + _
                                    m補正(b).処分費.処分費額
            ' 対象額
            m対象(nMit).直接工事費 = m対象(nMit).直接工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) + _
                                    m補正(b).処分費.処分費額

            ' The amount removed from the totals. In the example, 3,000,000 − 1,500,000 =
            ' 1,500,000. It is 0 when neither limit cut the sum.
            dblExpTemp = (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) - m補正(b).処分費.処分費額
        Else
            ' In the eOkugai mode no disposal cost is kept: both disposal parts leave m計算 and m対象
            ' entirely.
            m補正(b).処分費.処分費額 = 0
            ' 計算
            m計算(nMit).直接工事費 = m計算(nMit).直接工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費)
            ' 対象額
            m対象(nMit).直接工事費 = m対象(nMit).直接工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費)

            ' 処分費額 was just set to 0, so the value recorded is the 直工内処分費 part alone.
            dblExpTemp = m補正(b).処分費.直工内処分費 - m補正(b).処分費.処分費額
        End If

        ' Saving happens only when mnSumFlg is 0; otherwise the adjusted totals stay in memory
        ' only.
        If mnSumFlg = 0 Then
            ' Under code 80, sub-code 5 receives the removed disposal amount and sub-code 0 the
            ' unadjusted m金額 直接工事費 for this slot.
            SaveWorkDbExpHoseiAPrice(gclsDataExp, 80, 5, nMit, dblExpTemp)
            SaveWorkDbExpHoseiAPrice(gclsDataExp, 80, 0, nMit, m金額(nMit).直接工事費)
        End If

        If Err.Number Then Err.Clear()
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
    '   処分費の対象額の取得
    '
    '   <引数>  nMit   : 工事価格の場合  = 0
    '                    管理工事価格の場合 = 1～8
    '
    '   <戻値>  なし
    '
    '   <機能>  処分費の対象額を計算データに保管しなおす。
    '----------------------------------------------------------------------------------------------------------------------
    Private Sub Get_処分費_現場管理費(ByRef nMit As Short)
        ' Same handling as the 共通仮設費 routine: a failing statement is skipped and the error cleared
        ' at the end.
        On Error Resume Next
        Dim b As Integer
        Dim dblExpTemp As Decimal

        b = nMit

        ' 計算
        m計算(nMit).純工事費 = m計算(nMit).純工事費 + _
                            m補正(b).現場管理費.支給品 + m補正(b).現場管理費.補正額 + m補正(b).現場管理費.機器単体費 + _
                            m補正(b).現場管理費.工場製作原価 + m補正(b).現場管理費.土壌調査等費 + m補正(b).現場管理費.現場発生材 + m補正(b).現場管理費.管材費
        ' 対象額
        m対象(nMit).純工事費 = m金額(nMit).純工事費 + _
                            m補正(b).現場管理費.支給品 + m補正(b).現場管理費.補正額 + m補正(b).現場管理費.機器単体費 + _
                            m補正(b).現場管理費.工場製作原価 + m補正(b).現場管理費.土壌調査等費 + m補正(b).現場管理費.現場発生材 + m補正(b).現場管理費.管材費

        ' The corrections above accumulate into m計算 純工事費, while m対象 純工事費 is rebuilt from m金額.
        If geExp <> geExpDisp.eOkugai Then
            m補正(b).処分費.処分費額 = m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費

            If m補正(b).処分費.処分費額 > 0 Then
                ' The limit uses 処分費.対象額 as already stored in m補正(b). This routine does not
                ' reassign it, so the result depends on Get_処分費_共通仮設費 having stored the 直接工事費 base
                ' for this slot first. With no Else, the raw sum stays below the limit.
                If m補正(b).処分費.処分費額 >= m補正(b).処分費.対象額 * 0.03 Then
                    m補正(b).処分費.処分費額 = GW_RoundDown(m補正(b).処分費.対象額 * 0.03, 0)
                End If
            End If

            ' Same ceiling as in the 共通仮設費 routine, applied after the 3% limit.
            If m補正(b).処分費.処分費額 > 30000000 Then
                m補正(b).処分費.処分費額 = 30000000
            End If

            ' 計算
            m計算(nMit).純工事費 = m計算(nMit).純工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) + _
                                    m補正(b).処分費.処分費額
            ' 対象額
            m対象(nMit).純工事費 = m対象(nMit).純工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) + _
                                    m補正(b).処分費.処分費額

            ' The amount taken out of 純工事費. It is 0 when neither limit applied.
            dblExpTemp = (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) - m補正(b).処分費.処分費額
        Else
            ' In the eOkugai mode both disposal parts are removed from the 純工事費 totals, and their
            ' whole sum is recorded below.
            m補正(b).処分費.処分費額 = 0
            ' 計算
            m計算(nMit).純工事費 = m計算(nMit).純工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費)
            ' 対象額
            m対象(nMit).純工事費 = m対象(nMit).純工事費 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費)

            dblExpTemp = m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費
        End If

        ' Unlike the 共通仮設費 routine, these saves do not depend on mnSumFlg. Code 81 sub-code 3
        ' receives the removed amount, and sub-code 0 the unadjusted m金額 純工事費.
        SaveWorkDbExpHoseiAPrice(gclsDataExp, 81, 3, nMit, dblExpTemp)
        SaveWorkDbExpHoseiAPrice(gclsDataExp, 81, 0, nMit, m金額(nMit).純工事費)

        If Err.Number Then Err.Clear()
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
    '   処分費の対象額の取得
    '
    '   <引数>  nMit   : 工事価格の場合  = 0
    '                    管理工事価格の場合 = 1～8
    '
    '   <戻値>  なし
    '
    '   <機能>  処分費の対象額を計算データに保管しなおす。
    '----------------------------------------------------------------------------------------------------------------------
    Private Sub Get_処分費_一般管理費(ByRef nMit As Short)
        ' Errors are skipped and cleared as in the other two 処分費 routines.
        On Error Resume Next
        Dim b As Integer
        Dim dblExpTemp As Decimal

        b = nMit

        ' 計算
        m計算(nMit).工事原価 = m計算(nMit).工事原価 + _
                            m補正(b).一般管理費.補正額 + m補正(b).一般管理費.機器単体費 + _
                            m補正(b).一般管理費.土壌調査等費 + m補正(b).一般管理費.現場発生材
        ' 対象額
        m対象(nMit).工事原価 = m金額(nMit).工事原価 + _
                            m補正(b).一般管理費.補正額 + m補正(b).一般管理費.機器単体費 + _
                            m補正(b).一般管理費.土壌調査等費 + m補正(b).一般管理費.現場発生材

        ' Corrections are added to the running m計算 工事原価; m対象 工事原価 is rebuilt from m金額 plus the
        ' same items.
        If geExp <> geExpDisp.eOkugai Then
            m補正(b).処分費.処分費額 = m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費

            '--- 処分費で計上している中で、補正が大きくなった場合は、共通仮設費に再配置
            If m補正(b).処分費.処分費額 > 0 Then
                ' Uses the 対象額 stored by the 共通仮設費 routine, as the 現場管理費 routine does. Example:
                ' with 対象額 50,000,000, a disposal sum of 1,000,000 is below the 1,500,000 limit
                ' and stays whole.
                If m補正(b).処分費.処分費額 >= m補正(b).処分費.対象額 * 0.03 Then
                    m補正(b).処分費.処分費額 = GW_RoundDown(m補正(b).処分費.対象額 * 0.03, 0)
                End If
            End If

            ' The ceiling applies after the 3% limit here as well.
            If m補正(b).処分費.処分費額 > 30000000 Then
                m補正(b).処分費.処分費額 = 30000000
            End If

            ' 計算
            m計算(nMit).工事原価 = m計算(nMit).工事原価 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) + _
                                    m補正(b).処分費.処分費額
            ' 対象額
            m対象(nMit).工事原価 = m対象(nMit).工事原価 - (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) + _
                                    m補正(b).処分費.処分費額

            ' The amount removed from 工事原価, recorded below under code 82.
            dblExpTemp = (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費) - m補正(b).処分費.処分費額
        Else
            ' In the eOkugai mode the raw sum is kept as 処分費額 and the 工事原価 totals are left as they
            ' were. The two self-assignments change nothing, so 0 is recorded as removed.
            m補正(b).処分費.処分費額 = (m補正(b).処分費.直工内処分費 + m補正(b).処分費.共仮内処分費)
            ' 計算
            m計算(nMit).工事原価 = m計算(nMit).工事原価
            ' 対象額
            m対象(nMit).工事原価 = m対象(nMit).工事原価

            dblExpTemp = 0
        End If

        ' Code 82 sub-code 2 gets the removed amount. Sub-code 0 gets m金額 工事原価, converted to
        ' Decimal for the call.
        SaveWorkDbExpHoseiAPrice(gclsDataExp, 82, 2, nMit, dblExpTemp)
        SaveWorkDbExpHoseiAPrice(gclsDataExp, 82, 0, nMit, CDec(m金額(nMit).工事原価))

        If Err.Number Then Err.Clear()
    End Sub

    '経費の補正率の取得()
    Public Sub Get_経費の補正率の取得()
        '国交省・中国四国地方建設局 建設工事統一積算基準 積算基準適用細目表より

        On Error GoTo Err_Renamed

        ' nCnt walks the four rate slots 0–3 of mnExpDou and mnExpPer. Each lookup writes only the
        ' slots whose category setting is 率変動.
        Dim nCnt As Short
        Dim strSQL As String = ""

        ' 共通仮設費
        ' 工事場所区分
        If mnExp.共通仮設費.工事場所区分.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 5 AND [Sml] = " & mnExp.共通仮設費.工事場所区分.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                ' Each lookup selects Expenses rows by Big = geExp, Mdl = a fixed code per
                ' correction and Sml = the chosen option value, then reads Field1 of the first
                ' row. A missing table or no rows leaves the slots as they were.
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).共通仮設費 = EnumExpDou.率変動 Then
                                ' In the eTosi mode with 工種区分 eKai, this rate is forced to 0
                                ' instead of the table value.
                                If geExp = geExpDisp.eTosi And mnExp.共通仮設費.工種区分.Value = cgCommon.eKai Then
                                    ' 都市土木の河川ﾟ砂防の場合 0%とする
                                    mnExpPer(nCnt).共通仮設費.工事場所区分 = 0
                                Else
                                    ' CDec on a null or non-numeric Field1 raises an error. That
                                    ' jumps to Err_Renamed and skips every later lookup. The
                                    ' lookups written with ThatsNullNum pass 0 as its second
                                    ' argument instead.
                                    mnExpPer(nCnt).共通仮設費.工事場所区分 = CDec(dt.Rows(0).Item("Field1"))
                                End If
                            End If
                        Next
                    End If
                End If
            End Using
        End If

        ' 海上輸送
        If mnExp.共通仮設費.海上輸送.Used = True And mnExp.共通仮設費.海上輸送.Value > 0 Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 11 AND " & _
                     "[Sml] = " & mnExp.共通仮設費.工種区分.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                ' Here Sml is the 工種区分 value, not the 海上輸送 value. The lookup runs only when 海上輸送
                ' is used and its value is above 0.
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).共通仮設費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).共通仮設費.海上輸送 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        End If
        ' 維持補正
        If mnExp.共通仮設費.維持補正.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 14 AND [Sml] = " & mnExp.共通仮設費.維持補正.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).共通仮設費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).共通仮設費.維持補正 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        End If
        ' 大都市補正
        If mnExp.共通仮設費.大都市補正.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 27 AND [Sml] = " & mnExp.共通仮設費.大都市補正.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).共通仮設費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).共通仮設費.大都市補正 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        Else
            ' When 大都市補正 is not used, all four slots get a factor of 1 whatever their mnExpDou
            ' setting. Other unused corrections leave their slots untouched.
            For nCnt = 0 To 3
                mnExpPer(nCnt).共通仮設費.大都市補正 = 1
            Next
        End If


        ' 現場管理費
        If mDisp.ImageUp.Value = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 6 AND [Sml] = " & mnExp.ImageUp.工事場所区分.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                ' This lookup is gated by the mDisp.ImageUp display value rather than a Used flag.
                ' It writes mnExpPer ImageUp for slots whose ImageUp setting is 率変動.
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).ImageUp = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).ImageUp.工事場所区分 = CDec(dt.Rows(0).Item("Field1"))
                            End If
                        Next
                    End If
                End If
            End Using
        End If
        ' The 現場管理費 工事場所区分 rate comes from Mdl 4. It also goes through CDec, so a null Field1 ends
        ' the routine.
        If mnExp.現場管理費.工事場所区分.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 4 AND [Sml] = " & mnExp.現場管理費.工事場所区分.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).現場管理費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).現場管理費.工事場所区分 = CDec(dt.Rows(0).Item("Field1"))
                            End If
                        Next
                    End If
                End If
            End Using
        End If

        ' 砂防補正
        If mnExp.現場管理費.砂防補正.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 13 AND [Sml] = " & mnExp.現場管理費.砂防補正.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).現場管理費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).現場管理費.砂防補正 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        End If

        ' 大都市補正
        If mnExp.現場管理費.大都市補正.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 28 AND [Sml] = " & mnExp.現場管理費.大都市補正.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).現場管理費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).現場管理費.大都市補正 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        Else
            ' As with the 共通仮設費 大都市補正, the unused case sets a factor of 1 in every slot.
            For nCnt = 0 To 3
                mnExpPer(nCnt).現場管理費.大都市補正 = 1
            Next
        End If

        '--- 時期補正 ---------------------------------------------------------
        If mnExp.現場管理費.時期補正.Used = True Then
            ' The 時期補正 rate comes from gclsDataExp rather than the Expenses table: the record
            ' found by FindFirst with code 21 supplies Result. No match leaves the slots
            ' unchanged.
            If gclsDataExp.FindFirst(geExp, 21, -999999, -999999, 0) Then
                For nCnt = 0 To 3
                    If mnExpDou(nCnt).現場管理費 = EnumExpDou.率変動 Then
                        mnExpPer(nCnt).現場管理費.時期補正 = gclsDataExp.Result
                    End If
                Next
            End If
        End If

        ' 一般管理費
        ' 前払金
        If mnExp.一般管理費.前払金.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 7 AND [Sml] = " & mnExp.一般管理費.前払金.Value & " ;"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            ' 前払金 uses CDec, so a null Field1 here also ends the routine through
                            ' Err_Renamed.
                            If mnExpDou(nCnt).一般管理費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).一般管理費.前払金 = CDec(dt.Rows(0).Item("Field1"))
                            End If
                        Next
                    End If
                End If
            End Using
        End If

        ' 契約保証
        If mnExp.一般管理費.契約保証.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 10 AND [Sml] = " & mnExp.一般管理費.契約保証.Value & ";"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            If mnExpDou(nCnt).一般管理費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).一般管理費.契約保証 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        End If

        '機器管理費
        ' 機器管理補正
        If mnExp.機器間接費.機器管理補正.Used = True Then
            ' SQL文の設定
            strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 37 AND [Sml] = " & mnExp.機器間接費.機器管理補正.Value & ";"

            ' 経費補正のデータポジション
            Using dt As DataTable = gclsDbExp.DataTable(strSQL)
                If Not dt Is Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' 検索データをセット
                        For nCnt = 0 To 3
                            ' The rate-mode check reads mnExpDou 機器管理費, while the rate is written
                            ' to mnExpPer 機器間接費.
                            If mnExpDou(nCnt).機器管理費 = EnumExpDou.率変動 Then
                                mnExpPer(nCnt).機器間接費.機器管理補正 = ThatsNullNum(dt.Rows(0).Item("Field1"), 0)
                            End If
                        Next
                    End If
                End If
            End Using
        End If

' Normal completion also falls through to this label with Err.Number 0, so the message appears
' only after an error. Rates set before the error remain in mnExpPer.
Err_Renamed:
        If Err.Number <> 0 Then
            MsgBox("経費の補正率の取得中にエラーが発生しました" & vbCrLf & vbCrLf & CStr(Err.Number) & " " & Err.Description, MsgBoxStyle.OkOnly, "エラーメッセージ")

            Err.Clear()
        End If
    End Sub
    'Exp_合算経費の取得()
    '   <機能>  工種区分で指定された額があるか調べる。
    '----------------------------------------------------------------------------------------------------------------------
    Public Sub Exp_合算経費の取得()
        ' Any error inside the loop skips that statement; the check at the end then discards all
        ' results.
        On Error Resume Next
        Dim nCnt As Short  '// 工事価格、管理工事価格１～管理工事価格８
        Dim strSQL As String    '//sql分

        ' Clearing first means a Kind with no record ends with 直接工事費 0 and 合算 False.
        Array.Clear(m合算, 0, m合算.Length)

        '//工事価格、管理工事価格１～管理工事価格８を合計
        With gclsDataExp
            ' Walks every gclsDataExp record matching code 70 for the current geExp: FindFirst
            ' positions on the first one, and FindNext advances until NoMatch.
            .FindFirst(geExp, 70, -1, -999999, 0)
            Do Until .NoMatch
                ' Only Kind values 0–3 index m合算; other Kinds are ignored. A repeated Kind
                ' overwrites the earlier value.
                If .Kind >= 0 And .Kind <= 3 Then
                    m合算(.Kind).直接工事費 = .Result
                    ' 合算 is True for any nonzero amount, negative ones included. For example,
                    ' Result 1,200,000 gives True and 0 gives False.
                    Select Case m合算(.Kind).直接工事費
                        Case 0
                            m合算(.Kind).合算 = False
                        Case Else
                            m合算(.Kind).合算 = True
                    End Select
                End If
                .FindNext(geExp, 70, -1, -999999)
            Loop
        End With

        If Err.Number Then
            ' On any error the whole array is cleared again, so no partial results survive.
            Array.Clear(m合算, 0, m合算.Length)
            Err.Clear()
        End If
    End Sub


End Class
