' Loads expense rate ranges from the Expenses table and uses them to compute the 共通仮設費 rate and
' amount, then runs a fixed sequence of summation steps for one estimate index. Get_経費範囲の取得 reads
' at most one row per category (Mdl 2, 8, 1, 3, 36) into the 経費範囲 fields. For Mdl 35 it writes the
' rate straight into mnExpPer for those of indices 0 to 3 whose 技術者間接費 mode is 率変動. Sum_Exp_共通仮設費
' compares the direct construction cost with the 経費範囲 bounds, so those ranges must be loaded
' before Sum_Exp runs. The load routine reports errors in a message box, while the summation
' routines swallow and clear them.
Partial Friend Class clsExp国交省等

    '----------------------------------------------------
    '国交省基準の経費範囲を取得する
    '----------------------------------------------------
    Public Sub Get_経費範囲の取得()
        ' On any error control jumps to ErrorHandle and skips the remaining queries, so categories
        ' already read keep their new values and the later ones keep whatever they held before.
        On Error GoTo ErrorHandle
        Dim i As Short
        Dim strSQL As String
        Dim lngCnt As Integer

        ' Each query filters on geExp and a fixed Mdl code, with Sml taken from the current
        ' selection. Only the first returned row is read, and null columns become 0 through
        ' ThatsNullNum. If no row matches, the target range keeps its previous values.
        strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 2 AND [Sml] = " & mnExp.共通仮設費.工種区分.Value & ";"
        Using RsThis As DataTable = gclsDbExp.DataTable(strSQL)
            If Not RsThis Is Nothing Then
                If RsThis.Rows.Count > 0 Then
                    経費範囲.共通仮設費.Field1 = ThatsNullNum(RsThis.Rows(0)("Field1"), 0)
                    経費範囲.共通仮設費.Field2 = ThatsNullNum(RsThis.Rows(0)("Field2"), 0)
                    経費範囲.共通仮設費.Field3 = ThatsNullNum(RsThis.Rows(0)("Field3"), 0)
                    経費範囲.共通仮設費.Field4 = ThatsNullNum(RsThis.Rows(0)("Field4"), 0)
                    経費範囲.共通仮設費.Field5 = ThatsNullNum(RsThis.Rows(0)("Field5"), 0)
                    経費範囲.共通仮設費.Field6 = ThatsNullNum(RsThis.Rows(0)("Field6"), 0)
                End If
            End If
        End Using

        ' The ImageUp range uses Mdl 8 and is keyed by the 基本率 selection rather than a 工種区分.
        strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 8 AND [Sml] = " & mnExp.ImageUp.基本率.Value & ";"
        Using RsSub As DataTable = gclsDbExp.DataTable(strSQL)
            If Not RsSub Is Nothing Then
                If RsSub.Rows.Count > 0 Then
                    経費範囲.ImageUp.Field1 = ThatsNullNum(RsSub.Rows(0)("Field1"), 0)
                    経費範囲.ImageUp.Field2 = ThatsNullNum(RsSub.Rows(0)("Field2"), 0)
                    経費範囲.ImageUp.Field3 = ThatsNullNum(RsSub.Rows(0)("Field3"), 0)
                    経費範囲.ImageUp.Field4 = ThatsNullNum(RsSub.Rows(0)("Field4"), 0)
                    経費範囲.ImageUp.Field5 = ThatsNullNum(RsSub.Rows(0)("Field5"), 0)
                    経費範囲.ImageUp.Field6 = ThatsNullNum(RsSub.Rows(0)("Field6"), 0)
                End If
            End If
        End Using

        strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 1 AND [Sml] = " & mnExp.現場管理費.工種区分.Value & ";"
        Using RsZero As DataTable = gclsDbExp.DataTable(strSQL)
            If Not RsZero Is Nothing Then
                If RsZero.Rows.Count > 0 Then
                    経費範囲.現場管理費.Field1 = ThatsNullNum(RsZero.Rows(0)("Field1"), 0)
                    経費範囲.現場管理費.Field2 = ThatsNullNum(RsZero.Rows(0)("Field2"), 0)
                    経費範囲.現場管理費.Field3 = ThatsNullNum(RsZero.Rows(0)("Field3"), 0)
                    経費範囲.現場管理費.Field4 = ThatsNullNum(RsZero.Rows(0)("Field4"), 0)
                    経費範囲.現場管理費.Field5 = ThatsNullNum(RsZero.Rows(0)("Field5"), 0)
                    経費範囲.現場管理費.Field6 = ThatsNullNum(RsZero.Rows(0)("Field6"), 0)
                End If
            End If
        End Using

        strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 3 AND [Sml] = " & mnExp.一般管理費.基本率.Value & ";"
        Using RsEight As DataTable = gclsDbExp.DataTable(strSQL)
            If Not RsEight Is Nothing Then
                If RsEight.Rows.Count > 0 Then
                    経費範囲.一般管理費.Field1 = ThatsNullNum(RsEight.Rows(0)("Field1"), 0)
                    経費範囲.一般管理費.Field2 = ThatsNullNum(RsEight.Rows(0)("Field2"), 0)
                    経費範囲.一般管理費.Field3 = ThatsNullNum(RsEight.Rows(0)("Field3"), 0)
                    経費範囲.一般管理費.Field4 = ThatsNullNum(RsEight.Rows(0)("Field4"), 0)
                    経費範囲.一般管理費.Field5 = ThatsNullNum(RsEight.Rows(0)("Field5"), 0)
                    経費範囲.一般管理費.Field6 = ThatsNullNum(RsEight.Rows(0)("Field6"), 0)
                End If
            End If
        End Using

        ' Sml is fixed at 1, so this range does not depend on any selection, and its six fields
        ' are stored under 機器管理費.
        strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 36 AND [Sml] = 1;"
        Using Rs施工雪寒地域 As DataTable = gclsDbExp.DataTable(strSQL)
            If Not Rs施工雪寒地域 Is Nothing Then
                If Rs施工雪寒地域.Rows.Count > 0 Then
                    経費範囲.機器管理費.Field1 = ThatsNullNum(Rs施工雪寒地域.Rows(0)("Field1"), 0)
                    経費範囲.機器管理費.Field2 = ThatsNullNum(Rs施工雪寒地域.Rows(0)("Field2"), 0)
                    経費範囲.機器管理費.Field3 = ThatsNullNum(Rs施工雪寒地域.Rows(0)("Field3"), 0)
                    経費範囲.機器管理費.Field4 = ThatsNullNum(Rs施工雪寒地域.Rows(0)("Field4"), 0)
                    経費範囲.機器管理費.Field5 = ThatsNullNum(Rs施工雪寒地域.Rows(0)("Field5"), 0)
                    経費範囲.機器管理費.Field6 = ThatsNullNum(Rs施工雪寒地域.Rows(0)("Field6"), 0)
                End If
            End If
        End Using

        ' One query fetches both the selected Sml and Sml 18, and each row is routed by its own
        ' Sml value, so row order does not matter. If the selected value is itself 18, every row
        ' matches the first Case and 技術者間接費SI is never set.
        strSQL = "SELECT * FROM Expenses WHERE [Big] = " & geExp & " AND [Mdl] = 35 AND ([Sml] = " & mnExp.機器間接費.技術者間接費.Value & " OR [Sml]=18);"
        Using Rs技術者間接費 As DataTable = gclsDbExp.DataTable(strSQL)
            If Not Rs技術者間接費 Is Nothing Then
                If Rs技術者間接費.Rows.Count > 0 Then
                    For lngCnt = 0 To Rs技術者間接費.Rows.Count - 1
                        Select Case Rs技術者間接費.Rows(lngCnt)("Sml")
                            Case mnExp.機器間接費.技術者間接費.Value
                                ' Indices whose 技術者間接費 mode is not 率変動 keep their existing rate.
                                For i = 0 To 3
                                    If mnExpDou(i).技術者間接費 = EnumExpDou.率変動 Then
                                        mnExpPer(i).機器間接費.技術者間接費 = ThatsNullNum(Rs技術者間接費.Rows(lngCnt)("Field1"), 0)
                                    End If
                                Next i
                            Case 18
                                For i = 0 To 3
                                    If mnExpDou(i).技術者間接費 = EnumExpDou.率変動 Then
                                        mnExpPer(i).機器間接費.技術者間接費SI = ThatsNullNum(Rs技術者間接費.Rows(lngCnt)("Field1"), 0)
                                    End If
                                Next i
                        End Select
                    Next lngCnt
                End If
            End If
        End Using

' Reached after normal completion as well as on error, so the Err.Number test keeps the message
' from appearing on the normal path.
ErrorHandle:
        If Err.Number <> 0 Then
            MsgBox("経費範囲の取得中にエラーが発生しました" & vbCrLf & vbCrLf & Err.Number & " " & Err.Description, MsgBoxStyle.OkOnly, "エラーメッセージ")
            Err.Clear()
        End If

    End Sub

    '---------------------------------------------------------------------
    '経費項目の合計
    '---------------------------------------------------------------------
    Public Sub Sum_Exp()
        On Error Resume Next

        Dim i As Short
        ' The loop body runs once, for index 0 only.
        For i = 0 To 0
            Sum_Exp_Detail(i)
        Next i

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Public Sub Sum_Exp_Detail(ByRef nMit As Short)

        On Error Resume Next

        ' The category steps run in this fixed order. 共通仮設費 first sets m計算 direct cost, which its
        ' own rate lookup then reads.
        Sum_Exp_共通仮設費(nMit)
        Sum_Exp_ImageUp(nMit)
        Sum_Exp_純工事費(nMit)
        Sum_Exp_現場管理費(nMit)
        Sum_Exp_機器間接費(nMit)
        Sum_Exp_工事原価(nMit)
        Sum_Exp_一般管理費(nMit)
        Sum_Exp_消費税前値引き(nMit)
        Sum_Exp_工事価格(nMit)

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    '消費税対象外となる値引き
    Private Sub Sum_Exp_消費税前値引き(ByRef nMit As Short)

        On Error Resume Next
        Dim lngCnt As Integer
        lngCnt = nMit
        ' When the discount is unused, AllowCur is left as it was.
        If mDisp.消費税前値引き(lngCnt).IsUsed = False Then
            Exit Sub
        End If
        ' The allowed amount is a plain copy of Total, with no rounding or rate applied.
        mDisp.消費税前値引き(lngCnt).AllowCur = mDisp.消費税前値引き(lngCnt).Total


        If Err.Number <> 0 Then Err.Clear()
    End Sub


    Private Sub Sum_Exp_共通仮設費(ByVal nMit As Short)
        On Error Resume Next
        Dim i As Integer

        ' The cost used for the range comparison is the combined figure when 合算 is True, otherwise
        ' the row's own direct cost.
        Select Case m合算(nMit).合算
            Case True
                m計算(nMit).直接工事費 = m合算(nMit).直接工事費
            Case False
                m計算(nMit).直接工事費 = m金額(nMit).直接工事費
        End Select
        Get_処分費_共通仮設費(nMit)

        ' Only 率変動 recomputes 工種区分 from the ranges. Other modes keep the rate already stored or
        ' derive it below.
        Select Case mnExpDou(nMit).共通仮設費
            Case EnumExpDou.率変動
                Select Case mdlMe.geExp

                    Case mdlMe.geExpDisp.eDouro           '首都高速・道路

                        ' At or below Field5 the flat rate Field1 applies. Above it the rate is
                        ' cost raised to Field3 times Field2, rounded to 2 places, with no upper
                        ' band. Example: cost 10000, Field3 0.5 and Field2 2 give 100 × 2 = 200.
                        If m計算(nMit).直接工事費 <= 経費範囲.共通仮設費.Field5 Then
                            mnExpPer(nMit).共通仮設費.工種区分 = 経費範囲.共通仮設費.Field1
                        Else
                            mnExpPer(nMit).共通仮設費.工種区分 = GW_Round(m計算(nMit).直接工事費 ^ 経費範囲.共通仮設費.Field3 * 経費範囲.共通仮設費.Field2, 2)
                        End If

                    Case mdlMe.geExpDisp.eOkugai

                        ' Three bands apply here. In the middle band the cost is scaled by 0.001
                        ' before the power, so 2,000,000 becomes 2000. Above Field6 the flat
                        ' Field4 applies.
                        Select Case m計算(nMit).直接工事費
                            Case Is <= 経費範囲.共通仮設費.Field5
                                mnExpPer(nMit).共通仮設費.工種区分 = 経費範囲.共通仮設費.Field1
                            Case Is <= 経費範囲.共通仮設費.Field6
                                mnExpPer(nMit).共通仮設費.工種区分 = GW_Round((m計算(nMit).直接工事費 * 0.001) ^ 経費範囲.共通仮設費.Field3 * 経費範囲.共通仮設費.Field2, 2)
                            Case Else
                                mnExpPer(nMit).共通仮設費.工種区分 = 経費範囲.共通仮設費.Field4
                        End Select

                    Case Else              '首都高速・道路以外

                        ' Same three bands as above but without the 0.001 scaling of the cost.
                        Select Case m計算(nMit).直接工事費
                            Case Is <= 経費範囲.共通仮設費.Field5
                                mnExpPer(nMit).共通仮設費.工種区分 = 経費範囲.共通仮設費.Field1
                            Case Is <= 経費範囲.共通仮設費.Field6
                                mnExpPer(nMit).共通仮設費.工種区分 = GW_Round(m計算(nMit).直接工事費 ^ 経費範囲.共通仮設費.Field3 * 経費範囲.共通仮設費.Field2, 2)
                            Case Else
                                mnExpPer(nMit).共通仮設費.工種区分 = 経費範囲.共通仮設費.Field4
                        End Select

                End Select
        End Select

        i = nMit
        Select Case mnExpDou(nMit).共通仮設費
            Case EnumExpDou.金額固定
                Select Case m対象(nMit).直接工事費
                    Case Is > 0
                        ' In fixed-amount mode the rate is derived backward from the amount:
                        ' 30,000 / 1,000,000 × 100 = 3.00, rounded up to 2 places. A target cost
                        ' of zero or less yields 0 instead of dividing.
                        mnExpPer(nMit).共通仮設費.工種区分 = RoundUp(m金額(nMit).共通仮設費 / m対象(nMit).直接工事費 * 100, 2)
                    Case Else
                        mnExpPer(nMit).共通仮設費.工種区分 = 0
                End Select
                ' In fixed-amount mode the overall rate equals the derived 工種区分 alone. Location
                ' and sea adjustments are zeroed and both corrections reset to 1.
                mnExpPer(i).共通仮設費.全体率 = mnExpPer(i).共通仮設費.工種区分
                mnExpPer(i).共通仮設費.工事場所区分 = 0
                mnExpPer(i).共通仮設費.海上輸送 = 0

                mnExpPer(i).共通仮設費.維持補正 = 1
                mnExpPer(i).共通仮設費.大都市補正 = 1

            Case Else

                Select Case mdlMe.geExp
                    Case mdlMe.geExpDisp.eKouwan
                        ' Only this branch adds 海上輸送 into the overall rate.
                        mnExpPer(i).共通仮設費.全体率 = _
                            mnExpPer(i).共通仮設費.工種区分 + _
                            mnExpPer(i).共通仮設費.工事場所区分 + _
                            mnExpPer(i).共通仮設費.海上輸送

                    Case mdlMe.geExpDisp.eDouro

                        ' Selection 7 multiplies the sum of 工種区分 and 工事場所区分 by 維持補正. Other
                        ' selections simply add the two.
                        Select Case mnExp.共通仮設費.工種区分.Value
                            Case 7                      '----- H18補正 (維持) 

                                mnExpPer(i).共通仮設費.全体率 = _
                                        (mnExpPer(i).共通仮設費.工種区分 + _
                                        mnExpPer(i).共通仮設費.工事場所区分) * _
                                        mnExpPer(i).共通仮設費.維持補正

                            Case Else
                                mnExpPer(i).共通仮設費.全体率 = _
                                        mnExpPer(i).共通仮設費.工種区分 + _
                                        mnExpPer(i).共通仮設費.工事場所区分
                        End Select

                    Case mdlMe.geExpDisp.eKokudo                 '国土交通省

                        ' A 大都市補正 of 0 is treated as 1 so it cannot wipe out the rate. Rounding
                        ' applies to the corrected 工種区分 before 工事場所区分 is added.
                        If mnExpPer(i).共通仮設費.大都市補正 = 0 Then
                            mnExpPer(i).共通仮設費.大都市補正 = 1
                        End If
                        mnExpPer(i).共通仮設費.全体率 = _
                            GW_Round(mnExpPer(i).共通仮設費.工種区分 * mnExpPer(i).共通仮設費.大都市補正, 2) + _
                            mnExpPer(i).共通仮設費.工事場所区分

                    Case Else
                        mnExpPer(i).共通仮設費.全体率 = _
                            mnExpPer(i).共通仮設費.工種区分 + _
                            mnExpPer(i).共通仮設費.工事場所区分
                End Select

                Select Case m合算(nMit).合算
                    Case True
                        ' With 合算, the same overall rate produces two amounts: m金額 from the target
                        ' direct cost and m合算 from the combined cost. Both are rounded by
                        ' RoundExpPrice using the negated Pos and the Kind for this index.
                        m金額(nMit).共通仮設費 = RoundExpPrice(m対象(nMit).直接工事費 * (mnExpPer(i).共通仮設費.全体率 / 100), -mDisp.共通仮設費の切捨.Pos(nMit), mDisp.共通仮設費の切捨.Kind(nMit))
                        m合算(nMit).共通仮設費 = RoundExpPrice(m計算(nMit).直接工事費 * (mnExpPer(i).共通仮設費.全体率 / 100), -mDisp.共通仮設費の切捨.Pos(nMit), mDisp.共通仮設費の切捨.Kind(nMit))
                    Case Else
                        m金額(nMit).共通仮設費 = RoundExpPrice(m対象(nMit).直接工事費 * (mnExpPer(i).共通仮設費.全体率 / 100), -mDisp.共通仮設費の切捨.Pos(nMit), mDisp.共通仮設費の切捨.Kind(nMit))
                End Select

        End Select
        ' Any error raised in this routine is cleared here so it does not reach the caller's error
        ' state.
        If Err.Number <> 0 Then Err.Clear()

    End Sub


End Class
