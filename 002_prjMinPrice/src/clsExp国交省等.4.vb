' Computes the general administrative overhead and the resulting construction price for one
' estimate entry, nMit. Sum_Exp_一般管理費 picks a cost base (combined or individual), derives a rate
' either from banded ranges or back from a fixed amount, and sets the overhead amount.
' Sum_Exp_工事価格 then builds the price from the overhead amount, so it must run after the overhead
' is set. Both run under On Error Resume Next, so a failing step leaves earlier values in place.
Option Strict Off
Option Explicit On
Partial Friend Class clsExp国交省等


    Private Sub Sum_Exp_一般管理費(ByRef nMit As Short)

        On Error Resume Next

        Select Case m合算(nMit).合算
            Case True : m計算(nMit).工事原価 = m合算(nMit).工事原価
            Case Else : m計算(nMit).工事原価 = m金額(nMit).工事原価
        End Select

        Call Get_処分費_一般管理費(nMit)

        If mnExpDou(nMit).一般管理費 = EnumExpDou.率変動 Then
            ' Banded rate: a cost up to Field5 gets Field1, a cost up to Field6 gets
            ' log10(cost)*Field2+Field3 rounded to 2 places, and a larger cost gets Field4; for a
            ' cost of 1,000,000, log10 is 6.
            If m計算(nMit).工事原価 <= 経費範囲.一般管理費.Field5 Then
                mnExpPer(nMit).一般管理費.基本率 = 経費範囲.一般管理費.Field1
            ElseIf m計算(nMit).工事原価 <= 経費範囲.一般管理費.Field6 Then
                mnExpPer(nMit).一般管理費.基本率 = GW_Round(Math.Log(m計算(nMit).工事原価) / Math.Log(10) * 経費範囲.一般管理費.Field2 + 経費範囲.一般管理費.Field3, 2)
            Else
                mnExpPer(nMit).一般管理費.基本率 = 経費範囲.一般管理費.Field4
            End If
        End If
        With mnExpPer(nMit).一般管理費
            Select Case mnExpDou(nMit).一般管理費
                Case EnumExpDou.金額固定
                    Select Case m対象(nMit).工事原価
                        Case Is > 0
                            ' A fixed amount back-computes its rate, rounded up to 2 places, so
                            ' 50,000 on a base of 1,000,000 gives 5.00; a base of zero or less
                            ' gives 0 and avoids dividing by zero.
                            mnExpPer(nMit).一般管理費.基本率 = RoundUp((m金額(nMit).一般管理費 / m対象(nMit).工事原価) * 100, 2)
                        Case Else
                            mnExpPer(nMit).一般管理費.基本率 = 0
                    End Select
                    mnExpPer(nMit).一般管理費.全体率 = mnExpPer(nMit).一般管理費.基本率
                    mnExpPer(nMit).一般管理費.前払金 = 1
                    mnExpPer(nMit).一般管理費.契約保証 = 0
                Case Else
                    ' With the advance-payment factor in use, the base rate is scaled by it and
                    ' rounded before the contract-guarantee rate is added.
                    If mnExp.一般管理費.前払金.Used Then
                        mnExpPer(nMit).一般管理費.全体率 = Round(mnExpPer(nMit).一般管理費.基本率 * mnExpPer(nMit).一般管理費.前払金, 2) + mnExpPer(nMit).一般管理費.契約保証
                    Else
                        mnExpPer(nMit).一般管理費.全体率 = mnExpPer(nMit).一般管理費.基本率 + mnExpPer(nMit).一般管理費.契約保証
                    End If
                    Select Case m合算(nMit).合算
                        Case True
                            Select Case geExp
                                Case geExpDisp.eTotikairyo
                                    ' This display mode truncates the overhead to thousands; other
                                    ' modes truncate to whole units.
                                    m金額(nMit).一般管理費 = GW_RoundDown(m対象(nMit).工事原価 * (mnExpPer(nMit).一般管理費.全体率 / 100), -3)
                                    m合算(nMit).一般管理費 = GW_RoundDown(m対象(nMit).工事原価 * (mnExpPer(nMit).一般管理費.全体率 / 100), -3)
                                Case Else
                                    m金額(nMit).一般管理費 = GW_RoundDown(m対象(nMit).工事原価 * (mnExpPer(nMit).一般管理費.全体率 / 100), 0)
                                    m合算(nMit).一般管理費 = GW_RoundDown(m対象(nMit).工事原価 * (mnExpPer(nMit).一般管理費.全体率 / 100), 0)
                            End Select
                            ' Subtracting the gap between the total and its RoundExpPrice value
                            ' makes cost + overhead + stacked overhead equal that rounded total
                            ' exactly, so the overhead absorbs the rounding.
                            m金額(nMit).一般管理費 -= (m金額(nMit).工事原価 + m金額(nMit).一般管理費 + m積上(nMit).一般管理費) _
                                                     - RoundExpPrice(m金額(nMit).工事原価 + m金額(nMit).一般管理費 + m積上(nMit).一般管理費, -mDisp.工事価格の切捨.Pos(nMit), mDisp.工事価格の切捨.Kind(nMit))
                            ' The same trim is applied to the combined figures, using the combined
                            ' cost.
                            m合算(nMit).一般管理費 -= (m合算(nMit).工事原価 + m合算(nMit).一般管理費 + m積上(nMit).一般管理費) _
                                                     - RoundExpPrice(m合算(nMit).工事原価 + m合算(nMit).一般管理費 + m積上(nMit).一般管理費, -mDisp.工事価格の切捨.Pos(nMit), mDisp.工事価格の切捨.Kind(nMit))

                        Case Else
                            Select Case geExp
                                Case geExpDisp.eTotikairyo
                                    m金額(nMit).一般管理費 = GW_RoundDown(m対象(nMit).工事原価 * (mnExpPer(nMit).一般管理費.全体率 / 100), -3)
                                Case Else
                                    m金額(nMit).一般管理費 = GW_RoundDown(m対象(nMit).工事原価 * (mnExpPer(nMit).一般管理費.全体率 / 100), 0)
                            End Select
                            m金額(nMit).一般管理費 -= (m金額(nMit).工事原価 + m金額(nMit).一般管理費 + m積上(nMit).一般管理費) _
                                                     - RoundExpPrice(m金額(nMit).工事原価 + m金額(nMit).一般管理費 + m積上(nMit).一般管理費, -mDisp.工事価格の切捨.Pos(nMit), mDisp.工事価格の切捨.Kind(nMit))

                    End Select
            End Select
        End With

        ' Clears any error swallowed above so it does not reach the caller's Err.
        If Err.Number Then Err.Clear()

    End Sub

    Private Sub Sum_Exp_工事価格(ByRef nMit As Short)

        On Error Resume Next

        Select Case mnExpDou(nMit).一般管理費
            Case EnumExpDou.金額固定
                m金額(nMit).工事価格 = m金額(nMit).工事原価 + m金額(nMit).一般管理費 + m積上(nMit).一般管理費
                ' A fixed overhead amount turns off any price correction.
                mn金額訂正の方法(nMit).Used = False
                m金額(nMit).工事価格 -= mDisp.消費税前値引き(nMit).AllowCur
            Case Else
                m金額(nMit).工事価格 = m金額(nMit).工事原価 + m金額(nMit).一般管理費 + m積上(nMit).一般管理費
                Select Case m金額(nMit).工事価格
                    ' The stored correction stays only while the computed price still equals the
                    ' price it was recorded for; otherwise it is cleared so a stale amount is
                    ' never applied.
                    Case mn金額訂正の方法(nMit).工事価格
                    Case Else
                        mn金額訂正の方法(nMit).Used = False
                        mn金額訂正の方法(nMit).金額 = 0
                End Select
                Select Case mn金額訂正の方法(nMit).調整方法
                    Case Enum調整方法.一般管理費
                        ' When the correction is booked to overhead, the overhead amount also
                        ' carries it, keeping it consistent with the price.
                        m金額(nMit).一般管理費 += mn金額訂正の方法(nMit).金額
                End Select
                m金額(nMit).工事価格 += mn金額訂正の方法(nMit).金額 - mDisp.消費税前値引き(nMit).AllowCur
        End Select

        If Err.Number Then Err.Clear()

    End Sub
End Class
