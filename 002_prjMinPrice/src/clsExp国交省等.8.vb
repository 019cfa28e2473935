' Builds, for each of the four sections 0 to 3, readable formula text (計算式) and rate breakdown
' text (説明) for each overhead cost in mn式. It reads the bases from m対象, the rates from mnExpPer,
' the amounts from m金額 and the labels from the Name of each mnExp item. geExp, the 工種区分 value and
' the Used flags of 大都市補正 and 砂防補正 choose the formula shape. Percent rates are shown divided by
' 100, and correction factors are shown as stored. Nothing is recalculated, so the strings only
' restate values that are already filled in.
Partial Class clsExp国交省等

#Region "        プロパティー"

    '**** 2008/12/04 Add Start_1
    '**** 2008/12/04 Add End_1

#End Region

    Sub Get_経費の式の取得()

        Dim nn As Boolean
        nn = True
        ' With Resume Next, a failing statement (for example CDbl on a non-numeric rate) is
        ' skipped and the loop goes on, so that one string keeps whatever it held before.
        On Error Resume Next
        Call Get_経費の式の説明の取得()

        Dim I As Short                                         ' 工区ループカウンタ
        ' Each pass formats one section I, and the same index picks the base in m対象, the rates in
        ' mnExpPer and the amount in m金額, so all three must hold at least four entries.
        For I = 0 To 3

            ' ************************************
            ' 共通仮設費
            ' ************************************
            Select Case geExp
                Case geExpDisp.eKouwan
                    ' The three percent rates are summed. For example, 工種区分 5.5, 工事場所区分 1.2 and
                    ' 海上輸送 0.3 give a bracket of 0.055 ＋ 0.012 ＋ 0.003 before TenChaun formats
                    ' each value, and the text after ＝ is m金額(I).共通仮設費 as stored.
                    mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.海上輸送) * 0.01) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                    mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                    mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & ", "
                    mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.海上輸送.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.海上輸送) * 0.01)
                Case geExpDisp.eDouro
                    ' Only the 道路除雪 work type multiplies the summed rates by 維持補正. That factor is
                    ' shown unscaled, so 4 and 2 percent with 維持補正 1.2 read as ( ( 0.04 ＋ 0.02 ) ×
                    ' 1.2 ).
                    Select Case mnExp.共通仮設費.工種区分.Value
                        Case geExp共通.道路除雪
                            mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ) × " & TenChaun(mnExpPer(I).共通仮設費.維持補正) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                            mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.維持補正.Name & " = " & TenChaun(mnExpPer(I).共通仮設費.維持補正)
                        Case Else
                            mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                            mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01)
                    End Select
                Case geExpDisp.eTotikairyo, geExpDisp.eRindou
                    ' When 大都市補正 is Used, it multiplies only the 工種区分 rate and not the place rate.
                    ' For example, 工種区分 8 and 大都市補正 1.1 read as 0.08 × 1.1 ＋ the place rate.
                    Select Case mnExp.共通仮設費.大都市補正.Used
                        Case True
                            mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " × " & TenChaun(mnExpPer(I).共通仮設費.大都市補正) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                            mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.大都市補正.Name & " = " & TenChaun(mnExpPer(I).共通仮設費.大都市補正) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01)
                        Case Else
                            mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                            mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01)
                    End Select
                Case Else
                    ' The same shapes as the eTotikairyo and eRindou branch apply to every other
                    ' geExp value.
                    Select Case mnExp.共通仮設費.大都市補正.Used
                        Case True
                            mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " × " & TenChaun(mnExpPer(I).共通仮設費.大都市補正) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                            mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.大都市補正.Name & " = " & TenChaun(mnExpPer(I).共通仮設費.大都市補正) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01)
                        ' Used is Boolean, so Case False here covers the same values as Case Else
                        ' in the branch above.
                        Case False
                            mn式(I).共通仮設費.計算式 = TenChaun(m対象(I).直接工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01) & " ) ＝ " & TenChaun(m金額(I).共通仮設費)
                            mn式(I).共通仮設費.説明 = mnExp.共通仮設費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工種区分) * 0.01) & ", "
                            mn式(I).共通仮設費.説明 = mn式(I).共通仮設費.説明 & mnExp.共通仮設費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).共通仮設費.工事場所区分) * 0.01)
                    End Select
            End Select

            'Image-UP調査 共通仮設費の式の取得 '2006/11/30
            If mDisp.ImageUp.Value Then
                With mn式(I).ImageUp
                    ' The base is m対象(I).ImageUp, and it uses the ImageUp rates rather than the
                    ' 共通仮設費 ones.
                    .計算式 = TenChaun(m対象(I).ImageUp) & " × ( " & TenChaun(CDbl(mnExpPer(I).ImageUp.基本率) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).ImageUp.工事場所区分) * 0.01) & " ) ＝ " & TenChaun(m金額(I).ImageUp)
                    mn式(I).ImageUp.説明 = mnExp.ImageUp.基本率.Name & " = " & TenChaun(CDbl(mnExpPer(I).ImageUp.基本率) * 0.01) & ", "
                    mn式(I).ImageUp.説明 = mn式(I).ImageUp.説明 & mnExp.ImageUp.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).ImageUp.工事場所区分) * 0.01)
                End With
            End If

            ' ************************************
            ' 現場管理費
            ' ************************************
            Select Case mnExp.現場管理費.砂防補正.Used
                ' Without 砂防補正, the base is 純工事費 and three percent rates are summed. This cost's
                ' 大都市補正 is looked at only when 砂防補正 is Used.
                Case False

                    mn式(I).現場管理費.計算式 = TenChaun(m対象(I).純工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).現場管理費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.工事場所区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.時期補正) * 0.01) & " ) ＝ " & TenChaun(m金額(I).現場管理費)
                    mn式(I).現場管理費.説明 = mnExp.現場管理費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.工種区分) * 0.01) & ", "
                    mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.工事場所区分) * 0.01) & ", "
                    mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.時期補正.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.時期補正) * 0.01)

                Case True
                    Select Case mnExp.現場管理費.大都市補正.Used
                        Case True
                            ' 大都市補正 scales only the 工種区分 rate, and the 砂防補正 percent is added as a
                            ' fourth term.
                            mn式(I).現場管理費.計算式 = TenChaun(m対象(I).純工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).現場管理費.工種区分) * 0.01) & " × " & TenChaun(mnExpPer(I).現場管理費.大都市補正) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.工事場所区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.時期補正) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.砂防補正) * 0.01) & " ) ＝ " & TenChaun(m金額(I).現場管理費)
                            mn式(I).現場管理費.説明 = mnExp.現場管理費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.工種区分) * 0.01) & ", "
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.大都市補正.Name & " = " & TenChaun(mnExpPer(I).現場管理費.大都市補正) & ", "
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.工事場所区分) * 0.01) & ", "
                            ' The line break puts the 砂防補正 term of the breakdown on its own line.
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.時期補正.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.時期補正) * 0.01) & ", " & vbCrLf
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.砂防補正.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.砂防補正) * 0.01)
                        Case False
                            ' This is the same as the case above, but without the 大都市補正 factor on
                            ' 工種区分.
                            mn式(I).現場管理費.計算式 = TenChaun(m対象(I).純工事費) & " × ( " & TenChaun(CDbl(mnExpPer(I).現場管理費.工種区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.工事場所区分) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.時期補正) * 0.01) & " ＋ " & TenChaun(CDbl(mnExpPer(I).現場管理費.砂防補正) * 0.01) & " ) ＝ " & TenChaun(m金額(I).現場管理費)
                            mn式(I).現場管理費.説明 = mnExp.現場管理費.工種区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.工種区分) * 0.01) & ", "
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.工事場所区分.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.工事場所区分) * 0.01) & ", "
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.時期補正.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.時期補正) * 0.01) & ", " & vbCrLf
                            mn式(I).現場管理費.説明 = mn式(I).現場管理費.説明 & mnExp.現場管理費.砂防補正.Name & " = " & TenChaun(CDbl(mnExpPer(I).現場管理費.砂防補正) * 0.01)
                    End Select
            End Select

            ' ************************************
            ' 一般管理費
            ' ************************************
            mn式(I).一般管理費.計算式 = TenChaun(m対象(I).工事原価) & " × ( " & TenChaun(CDbl(mnExpPer(I).一般管理費.基本率) * 0.01) & " × " & TenChaun(mnExpPer(I).一般管理費.前払金) & " ＋ " & TenChaun(CDbl(mnExpPer(I).一般管理費.契約保証) * 0.01) & " ) ＝ " & TenChaun(m金額(I).一般管理費)
            ' The formula above uses 工事原価 × ( 基本率 × 前払金 ＋ 契約保証 ). For example, 基本率 20, 前払金 1.05
            ' and 契約保証 0.04 read as ( 0.2 × 1.05 ＋ 0.0004 ), because 前払金 is a factor and is shown
            ' unscaled.
            mn式(I).一般管理費.説明 = mnExp.一般管理費.基本率.Name & " = " & TenChaun(CDbl(mnExpPer(I).一般管理費.基本率) * 0.01) & ", "
            mn式(I).一般管理費.説明 = mn式(I).一般管理費.説明 & mnExp.一般管理費.前払金.Name & " = " & TenChaun(mnExpPer(I).一般管理費.前払金) & ", "
            mn式(I).一般管理費.説明 = mn式(I).一般管理費.説明 & mnExp.一般管理費.契約保証.Name & " = " & TenChaun(CDbl(mnExpPer(I).一般管理費.契約保証) * 0.01)

            ' This flag controls both 技術者間接費 and 機器管理費, so when it is off, neither string is
            ' rewritten for this section.
            If mDisp.機器間接費.Value Then
                ' ************************************
                ' 技術者間接費
                ' ************************************
                mn式(I).技術者間接費.計算式 = "( " & TenChaun(mcGijyutusyaPrice(0, I)) & " × " & TenChaun(mcGijyutusyaNum(0, I)) & " ＋ " & TenChaun(mcGijyutusyaPrice(1, I)) & " × " & TenChaun(mcGijyutusyaNum(1, I)) & " ) × " & TenChaun(CDbl(mnExpPer(I).機器間接費.技術者間接費) * 0.01)
                ' A second term is appended that reuses the same unit prices with the SI counts
                ' and the separate SI rate.
                mn式(I).技術者間接費.計算式 = mn式(I).技術者間接費.計算式 & " ＋ ( " & TenChaun(mcGijyutusyaPrice(0, I)) & " × " & TenChaun(mcGijyutusyaNumSI(0, I)) & " ＋ " & TenChaun(mcGijyutusyaPrice(1, I)) & " × " & TenChaun(mcGijyutusyaNumSI(1, I)) & " ) × " & TenChaun(CDbl(mnExpPer(I).機器間接費.技術者間接費SI) * 0.01)
                ' The total after ＝ is read from m金額(I) and is not derived from the two terms
                ' shown.
                mn式(I).技術者間接費.計算式 = mn式(I).技術者間接費.計算式 & " ＝ " & TenChaun(m金額(I).技術者間接費)
                ' Each SI value is placed in parentheses beside its normal value, which the last
                ' line of the breakdown explains.
                mn式(I).技術者間接費.説明 = mnExp.機器間接費.技術者間接費.Name & " = " & TenChaun(CDbl(mnExpPer(I).機器間接費.技術者間接費) * 0.01) & " ( " & TenChaun(CDbl(mnExpPer(I).機器間接費.技術者間接費SI) * 0.01) & " ), " & vbCrLf
                mn式(I).技術者間接費.説明 = mn式(I).技術者間接費.説明 & "技術者単価 = " & TenChaun(mcGijyutusyaPrice(0, I)) & ", 調整に要する技術者数 = " & TenChaun(mcGijyutusyaNum(0, I)) & " ( " & TenChaun(mcGijyutusyaNumSI(0, I)) & " ), " & vbCrLf
                mn式(I).技術者間接費.説明 = mn式(I).技術者間接費.説明 & "技術員単価 = " & TenChaun(mcGijyutusyaPrice(1, I)) & ", 調整に要する技術員数 = " & TenChaun(mcGijyutusyaNum(1, I)) & " ( " & TenChaun(mcGijyutusyaNumSI(1, I)) & " ), " & vbCrLf
                mn式(I).技術者間接費.説明 = mn式(I).技術者間接費.説明 & "( 括弧内はシステム・インテグレータのデータ )"

                ' ************************************
                ' 機器管理費
                ' ************************************
                mn式(I).機器管理費.計算式 = TenChaun(m対象(I).機器単体費) & " × ( " & TenChaun(CDbl(mnExpPer(I).機器間接費.機器管理費基本) * 0.01) & " × " & TenChaun(mnExpPer(I).機器間接費.機器管理補正) & " ) ＝ " & TenChaun(m金額(I).機器管理費)
                mn式(I).機器管理費.説明 = mnExp.機器間接費.機器管理費.Name & " = " & TenChaun(CDbl(mnExpPer(I).機器間接費.機器管理費基本) * 0.01) & ", "
                mn式(I).機器管理費.説明 = mn式(I).機器管理費.説明 & mnExp.機器間接費.機器管理補正.Name & " = " & TenChaun(mnExpPer(I).機器間接費.機器管理補正)
            End If

        Next I

        ' This clears any error left by Resume Next so that the caller does not find it in Err
        ' after the method returns.
        If Err.Number <> 0 Then Err.Clear()     'BUG FIX 2006/04/27

    End Sub

End Class
