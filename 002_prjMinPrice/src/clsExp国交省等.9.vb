' Reads formula descriptions for the expense rate items, saves the computed expense results, and
' adjusts expense rates and stacked amounts for four estimates indexed 0 to 3. Module-level state
' carries the data: mnExp says which rate items are used; mnExpPer, m金額, mnExpDou and mn式 hold
' per-estimate rates, amounts and formulas; and gclsDataExp is the record store that Save_ExpData
' rewrites for the current category geExp. The GoExpCalc3 and GoExpCalc2 pairs work in order. The
' 一時保存 method folds or copies current values into a single _Before snapshot, and the 落とす method
' then rescales from that snapshot by a ratio. Most methods trap errors with On Error Resume Next
' and clear them silently, so a failing step leaves earlier assignments in place.
Partial Friend Class clsExp国交省等
    
    
    ''' <summary>
    ''' For each rate item flagged Used, finds the Expenses row whose Mdl is that item's code and
    ''' whose Sml is -1, and copies its 式Name into the item's Name. Items that are not used, or that
    ''' have no matching row, keep their previous Name. The Mdl codes are the same ones Save_ExpData
    ''' passes to gclsDataExp.Add for the matching rates, for example 2 for the 共通仮設費 工種区分.
    ''' </summary>
    Private Sub Get_経費の式の説明の取得()
        
        ' Any error jumps straight to L0, skips the remaining lookups and is reported once in a
        ' message box.
        On Error GoTo L0
        
        Dim stSQL As String
        ' geExp is concatenated unquoted into the filter, so it must render as a number; rows come
        ' back sorted by Mdl, then Sml.
        stSQL = "SELECT * FROM Expenses WHERE ([Big] = " & geExp & ") ORDER BY [Mdl], [Sml] ;"
        
        Dim rs As DataTable
        rs = gclsDbExp.DataTable(stSQL)
        With rs
            If Not (rs Is Nothing) Then
                If .Rows.Count <> 0 Then
                    
                    If mnExp.共通仮設費.工種区分.Used Then
                        Dim row As DataRow()
                        ' DataTable.Select filters the rows already loaded in memory, so every
                        ' item below reuses the one query; if several rows match, only the first
                        ' is read.
                        row = rs.Select("[Mdl] = 2 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.共通仮設費.工種区分.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.共通仮設費.工事場所区分.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 5 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.共通仮設費.工事場所区分.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.共通仮設費.海上輸送.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 11 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.共通仮設費.海上輸送.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.共通仮設費.維持補正.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 14 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.共通仮設費.維持補正.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.共通仮設費.大都市補正.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 27 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.共通仮設費.大都市補正.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    
                    If mnExp.ImageUp.基本率.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 8 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.ImageUp.基本率.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.ImageUp.工事場所区分.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 6 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.ImageUp.工事場所区分.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    
                    If mnExp.現場管理費.工種区分.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 1 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.現場管理費.工種区分.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.現場管理費.工事場所区分.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 4 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.現場管理費.工事場所区分.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.現場管理費.砂防補正.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 13 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.現場管理費.砂防補正.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.現場管理費.大都市補正.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 28 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.現場管理費.大都市補正.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.現場管理費.時期補正.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 21 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.現場管理費.時期補正.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    
                    If mnExp.一般管理費.基本率.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 3 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.一般管理費.基本率.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.一般管理費.前払金.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 7 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.一般管理費.前払金.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.一般管理費.契約保証.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 10 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.一般管理費.契約保証.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    
                    If mnExp.機器間接費.機器間接費.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 29 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.機器間接費.機器間接費.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.機器間接費.技術者間接費.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 35 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.機器間接費.技術者間接費.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.機器間接費.機器管理費.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 36 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.機器間接費.機器管理費.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                    If mnExp.機器間接費.機器管理補正.Used Then
                        Dim row As DataRow()
                        row = rs.Select("[Mdl] = 37 And [Sml] = -1 ")
                        If 0 < row.Length Then
                            mnExp.機器間接費.機器管理補正.Name = ThatsNull(row(0).Item("式Name"))
                        End If
                    End If
                End If
                ' Runs only when the query returned a table; an empty table is disposed without
                ' any Name being changed.
                .Dispose()
            End If
        End With
        
' Reached both on success and through the GoTo; Err.Number is zero on the normal path, so the
' message appears only after a failure.
L0: 
        If Err.Number Then
            MsgBox("経費の式の説明の取得に失敗しました" & vbCrLf & vbCrLf & Err.Number & " " & Err.Description, MsgBoxStyle.OkOnly, "エラーメッセージ")
            Err.Clear()
        End If
        
    End Sub
    
    ''' <summary>
    ''' Passes each estimate's 工事価格 and the tax display setting to Write_消費税の表示, then copies the
    ''' three arrays back, so 工事価格, 消費税 and 工事費 of all four m金額 entries hold what that routine
    ''' produced.
    ''' </summary>
    Public Sub Set_消費税の表示()
        
        On Error Resume Next
        
        Dim i As Short
        
        ' Dim x(3) gives four elements, indices 0 to 3, one per estimate.
        Dim cTotal(3) As Decimal
        Dim cKouji(3) As Decimal
        Dim cTax(3) As Decimal
        
        ' cTax and cKouji start at zero; only cTotal is filled from m金額 before the call.
        System.Array.Clear(cTax, 0, cTax.Length)
        System.Array.Clear(cKouji, 0, cKouji.Length)
        
        For i = 0 To 3
            cTotal(i) = m金額(i).工事価格
        Next 
        
        ' Arrays are reference types, so element changes made inside Write_消費税の表示 are visible here
        ' whether it takes them ByVal or ByRef.
        Write_消費税の表示(mDisp.消費税表示.Value, cTotal, cKouji, cTax)
        ' cTotal is written back as well, so any change the routine makes to 工事価格 is kept.
        For i = 0 To 3
            m金額(i).工事価格 = cTotal(i)
            m金額(i).消費税 = cTax(i)
            m金額(i).工事費 = cKouji(i)
        Next 
        
        If Err.Number Then
            Err.Clear()
        End If
        
    End Sub
    
    ''' <summary>
    ''' Rewrites the stored results for the current category geExp. It first removes that category's
    ''' records whose Sml is above -1, then adds totals, rate components, discount and correction
    ''' records for each of the four estimates.
    ''' </summary>
    Public Sub Save_ExpData()
        
        On Error Resume Next
        
        Dim mit As Short
        gclsDataExp.MoveFirst()
        ' The cursor advances only when nothing is deleted, so the loop relies on Delete leaving
        ' the cursor on the following record or at EOF; otherwise it would not end. Rows of other
        ' categories, and rows with Sml of -1 or less, are kept.
        Do Until gclsDataExp.EOF
            If gclsDataExp.Big = geExp And gclsDataExp.Sml > -1 Then
                gclsDataExp.Delete(-1)
            Else
                gclsDataExp.MoveNext()
            End If
        Loop 
        
        
        ' Codes 50 to 54 hold per-estimate totals: 工事価格, then 共通仮設費, ImageUp, 現場管理費 and 一般管理費,
        ' each with its overall rate, amount, Move value, formula and explanation. The assignments
        ' after each Add fill the record just added.
        For mit = 0 To 3
            gclsDataExp.Add(geExp, 50, 0, mit)
            gclsDataExp.Result = 0
            gclsDataExp.Total = m金額(mit).工事価格
            gclsDataExp.LclStr1 = "工事価格"
            
            gclsDataExp.Add(geExp, 51, 0, mit)
            gclsDataExp.Result = mnExpPer(mit).共通仮設費.全体率
            gclsDataExp.Total = m金額(mit).共通仮設費
            gclsDataExp.Move = mnExpDou(mit).共通仮設費
            gclsDataExp.LclStr1 = mn式(mit).共通仮設費.計算式
            gclsDataExp.LclStr2 = mn式(mit).共通仮設費.説明
            ' The ImageUp total (code 52) is written only when ImageUp is displayed, so saved data
            ' can lack code 52.
            If mDisp.ImageUp.Value Then
                gclsDataExp.Add(geExp, 52, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).ImageUp.全体率
                gclsDataExp.Total = m金額(mit).ImageUp
                gclsDataExp.Move = mnExpDou(mit).ImageUp
                gclsDataExp.LclStr1 = mn式(mit).ImageUp.計算式
                gclsDataExp.LclStr2 = mn式(mit).ImageUp.説明
            End If
            gclsDataExp.Add(geExp, 53, 0, mit)
            gclsDataExp.Result = mnExpPer(mit).現場管理費.全体率
            gclsDataExp.Total = m金額(mit).現場管理費
            gclsDataExp.Move = mnExpDou(mit).現場管理費
            gclsDataExp.LclStr1 = mn式(mit).現場管理費.計算式
            gclsDataExp.LclStr2 = mn式(mit).現場管理費.説明
            
            gclsDataExp.Add(geExp, 54, 0, mit)
            gclsDataExp.Result = mnExpPer(mit).一般管理費.全体率
            gclsDataExp.Total = m金額(mit).一般管理費
            gclsDataExp.Move = mnExpDou(mit).一般管理費
            gclsDataExp.LclStr1 = mn式(mit).一般管理費.計算式
            gclsDataExp.LclStr2 = mn式(mit).一般管理費.説明
        Next mit
        
        ' From here on, each used rate item gets one record per estimate that holds only its rate.
        ' The code is the same Mdl value that Get_経費の式の説明の取得 uses to read the item's formula name.
        If mnExp.共通仮設費.工種区分.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 2, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).共通仮設費.工種区分
            Next mit
        End If
        If mnExp.共通仮設費.工事場所区分.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 5, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).共通仮設費.工事場所区分
            Next mit
        End If
        If mnExp.共通仮設費.海上輸送.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 11, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).共通仮設費.海上輸送
            Next mit
        End If
        If mnExp.共通仮設費.維持補正.Used Then
            ' 維持補正 is saved only when the 共通仮設費 工種区分 selection is 7, even if the item is flagged
            ' Used.
            If mnExp.共通仮設費.工種区分.Value = 7 Then
                For mit = 0 To 3
                    gclsDataExp.Add(geExp, 14, 0, mit)
                    gclsDataExp.Result = mnExpPer(mit).共通仮設費.維持補正
                Next mit
            End If
        End If
        If mnExp.共通仮設費.大都市補正.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 27, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).共通仮設費.大都市補正
            Next mit
        End If
        If mnExp.ImageUp.基本率.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 8, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).ImageUp.基本率
            Next mit
        End If
        If mnExp.ImageUp.工事場所区分.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 6, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).ImageUp.工事場所区分
            Next mit
        End If
        If mnExp.現場管理費.工種区分.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 1, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).現場管理費.工種区分
            Next mit
        End If
        If mnExp.現場管理費.工事場所区分.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 4, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).現場管理費.工事場所区分
            Next mit
        End If
        If mnExp.現場管理費.砂防補正.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 13, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).現場管理費.砂防補正
            Next mit
        End If
        If mnExp.現場管理費.大都市補正.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 28, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).現場管理費.大都市補正
            Next mit
        End If
        If mnExp.現場管理費.時期補正.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 21, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).現場管理費.時期補正
            Next mit
        End If
        If mnExp.一般管理費.基本率.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 3, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).一般管理費.基本率
            Next mit
        End If
        If mnExp.一般管理費.前払金.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 7, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).一般管理費.前払金
            Next mit
        End If
        If mnExp.一般管理費.契約保証.Used Then
            For mit = 0 To 3
                gclsDataExp.Add(geExp, 10, 0, mit)
                gclsDataExp.Result = mnExpPer(mit).一般管理費.契約保証
            Next mit
        End If
        ' For each estimate, code 71 records a pre-tax discount and code 73 a price correction,
        ' each only when that estimate has it turned on.
        For mit = 0 To 3
            If mDisp.消費税前値引き(mit).IsUsed Then
                gclsDataExp.Add(geExp, 71, 0, mit)
                gclsDataExp.Result = mDisp.消費税前値引き(mit).Per
                gclsDataExp.Total = mDisp.消費税前値引き(mit).Total
                ' LclStr1 stores only whether sStr has text (0 when it is empty, 1 otherwise), not
                ' the text itself.
                Select Case mDisp.消費税前値引き(mit).sStr
                    Case ""
                        gclsDataExp.LclStr1 = 0
                    Case Else
                        gclsDataExp.LclStr1 = 1
                End Select
                gclsDataExp.LclStr2 = mDisp.消費税前値引き(mit).優先
            End If
            If mn金額訂正の方法(mit).Used Then
                gclsDataExp.Add(geExp, 73, 0, mit)
                gclsDataExp.Result = mn金額訂正の方法(mit).調整方法
                gclsDataExp.Total = mn金額訂正の方法(mit).金額
                gclsDataExp.LclStr1 = mn金額訂正の方法(mit).工事価格
                gclsDataExp.LclStr2 = "金額訂正の方法"
            End If
        Next mit
        
        
        ' Equipment indirect costs are saved only when they are displayed. 技術者間接費 writes a total
        ' record (58) and a rate record (35) that holds the rate and its SI value. 機器管理費 writes a
        ' total (59) plus its base rate (36) and its correction (37). The 機器間接費 item itself (code
        ' 29) gets no record here.
        If mDisp.機器間接費.Value Then
            If mnExp.機器間接費.技術者間接費.Used Then
                For mit = 0 To 3
                    
                    gclsDataExp.Add(geExp, 58, 0, mit)
                    gclsDataExp.Result = mnExpPer(mit).機器間接費.技術者間接費
                    gclsDataExp.Total = m金額(mit).技術者間接費
                    gclsDataExp.Move = mnExpDou(mit).技術者間接費
                    gclsDataExp.LclStr1 = mn式(mit).技術者間接費.計算式
                    gclsDataExp.LclStr2 = mn式(mit).技術者間接費.説明
                    
                    gclsDataExp.Add(geExp, 35, 0, mit)
                    gclsDataExp.Result = mnExpPer(mit).機器間接費.技術者間接費
                    gclsDataExp.Total = mnExpPer(mit).機器間接費.技術者間接費SI
                Next mit
            End If
            If mnExp.機器間接費.機器管理費.Used Then
                For mit = 0 To 3
                    gclsDataExp.Add(geExp, 59, 0, mit)
                    gclsDataExp.Result = mnExpPer(mit).機器間接費.機器管理費基本
                    gclsDataExp.Total = m金額(mit).機器管理費
                    gclsDataExp.Move = mnExpDou(mit).機器管理費
                    gclsDataExp.LclStr1 = mn式(mit).機器管理費.計算式
                    gclsDataExp.LclStr2 = mn式(mit).機器管理費.説明
                    
                    gclsDataExp.Add(geExp, 36, 0, mit)
                    gclsDataExp.Result = mnExpPer(mit).機器間接費.機器管理費基本
                    gclsDataExp.Add(geExp, 37, 0, mit)
                    gclsDataExp.Result = mnExpPer(mit).機器間接費.機器管理補正
                Next mit
            End If
        End If
        
        If Err.Number Then
            Err.Clear()
        End If
        
    End Sub
    
    ''' <summary>
    ''' Runs Set_Grid経費の記載 and clears any error instead of passing it to the caller.
    ''' </summary>
    Public Sub Set_grid経費()
        
        On Error Resume Next
        Set_Grid経費の記載()
        If Err.Number Then
            Err.Clear()
        End If
        
    End Sub
    
    ''' <summary>
    ''' Runs the six preparation routines in the listed order. Under Resume Next, an error in one
    ''' does not stop the later ones, and the error is cleared before returning.
    ''' </summary>
    Public Sub GoExpCalc1()
        On Error Resume Next
        Get_補正金額の取得()
        Get_経費環境の取得()
        Get_経費範囲の取得()
        Get_経費の補正率の取得()
        Get_積上金額の取得()
        Sum_Exp_機器間接費Init()
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' For estimate nMit, folds each category's adjustment terms into its main rate and resets
    ''' those terms to neutral values: 0 for added terms and 1 for factors. Recomputing with the
    ''' folded rate therefore gives the same figure. The folded rates are copied into
    ''' mnExpPer_Before, one snapshot shared by all estimates, which GoExpCalc3_経費率を一定比率で落とす scales
    ''' later. Calling this again without changes gives the same values, because the reset terms add
    ''' nothing.
    ''' </summary>
    Public Sub GoExpCalc3_経費率の一時保存(ByRef nMit As Short)
        
        On Error Resume Next
        Dim mit As Integer
        mit = nMit
        ' Example: 工種区分 5.00, 工事場所区分 0.50 and 海上輸送 0.20 become 工種区分 5.70, and the other two become
        ' 0.
        mnExpPer(mit).共通仮設費.工種区分 = mnExpPer(mit).共通仮設費.工種区分 + mnExpPer(mit).共通仮設費.工事場所区分 + mnExpPer(mit).共通仮設費.海上輸送
        mnExpPer(mit).共通仮設費.工事場所区分 = 0
        mnExpPer(mit).共通仮設費.海上輸送 = 0
        mnExpPer_Before.共通仮設費.工種区分 = mnExpPer(mit).共通仮設費.工種区分
        
        mit = nMit
        mnExpPer(mit).ImageUp.基本率 = mnExpPer(mit).ImageUp.基本率 + mnExpPer(mit).ImageUp.工事場所区分
        mnExpPer(mit).ImageUp.工事場所区分 = 0
        mnExpPer_Before.ImageUp.基本率 = mnExpPer(mit).ImageUp.基本率
        
        mit = nMit
        ' The 大都市補正 factor multiplies only the 工種区分 rate, rounded with GW_Round at two places,
        ' before the added terms join. For example, 20.00 × 1.05 = 21.00, plus 工事場所区分 1.50, gives
        ' 22.50. The factor is then set to 1 so it is not applied twice.
        mnExpPer(mit).現場管理費.工種区分 = GW_Round(mnExpPer(mit).現場管理費.工種区分 * mnExpPer(mit).現場管理費.大都市補正, 2) + mnExpPer(mit).現場管理費.工事場所区分 + mnExpPer(mit).現場管理費.砂防補正 + mnExpPer(mit).現場管理費.時期補正
        mnExpPer(mit).現場管理費.工事場所区分 = 0
        mnExpPer(mit).現場管理費.砂防補正 = 0
        mnExpPer(mit).現場管理費.時期補正 = 0
        mnExpPer(mit).現場管理費.大都市補正 = 1
        mnExpPer_Before.現場管理費.工種区分 = mnExpPer(mit).現場管理費.工種区分
        
        mit = nMit
        ' For eDenki the 基本率 stays as it is; otherwise it becomes 基本率 × 前払金 + 契約保証, for example
        ' 10.00 × 1.05 + 0.04 = 10.54. For eDenki, 前払金 and 契約保証 are reset below without being
        ' folded in.
        Select Case geExp
            Case geExpDisp.eDenki
                mnExpPer(mit).一般管理費.基本率 = mnExpPer(mit).一般管理費.基本率
            Case Else
                mnExpPer(mit).一般管理費.基本率 = mnExpPer(mit).一般管理費.基本率 * mnExpPer(mit).一般管理費.前払金 + mnExpPer(mit).一般管理費.契約保証
        End Select
        mnExpPer(mit).一般管理費.前払金 = 1
        mnExpPer(mit).一般管理費.契約保証 = 0
        mnExpPer_Before.一般管理費.基本率 = mnExpPer(mit).一般管理費.基本率
        
        mit = nMit
        ' 機器管理費基本 absorbs its correction factor. 技術者間接費 and its SI value have no separate terms,
        ' so they are copied to the snapshot unchanged.
        mnExpPer(mit).機器間接費.機器管理費基本 = mnExpPer(mit).機器間接費.機器管理費基本 * mnExpPer(mit).機器間接費.機器管理補正
        mnExpPer(mit).機器間接費.機器管理補正 = 1
        mnExpPer_Before.機器間接費.技術者間接費 = mnExpPer(mit).機器間接費.技術者間接費
        mnExpPer_Before.機器間接費.技術者間接費SI = mnExpPer(mit).機器間接費.技術者間接費SI
        mnExpPer_Before.機器間接費.機器管理費基本 = mnExpPer(mit).機器間接費.機器管理費基本
        If Err.Number Then
            Err.Clear()
        End If
        
    End Sub
    
    ''' <summary>
    ''' Sets the folded rates of estimate nMit to the snapshot values times cPer, each passed
    ''' through RoundDown at two places. Because every call starts from mnExpPer_Before, calls with
    ''' different ratios do not compound: 5.70 × 0.90 gives 5.13 whether or not an earlier call used
    ''' 0.95. GoExpCalc3_経費率の一時保存 must run first so the snapshot holds that estimate's rates.
    ''' </summary>
    Public Sub GoExpCalc3_経費率を一定比率で落とす(ByRef nMit As Short, ByRef cPer As Decimal)
        
        On Error Resume Next
        mnExpPer(nMit).共通仮設費.工種区分 = RoundDown(mnExpPer_Before.共通仮設費.工種区分 * cPer, 2)
        mnExpPer(nMit).ImageUp.基本率 = RoundDown(mnExpPer_Before.ImageUp.基本率 * cPer, 2)
        mnExpPer(nMit).現場管理費.工種区分 = RoundDown(mnExpPer_Before.現場管理費.工種区分 * cPer, 2)
        Select Case geExp
            Case Else
                mnExpPer(nMit).一般管理費.基本率 = RoundDown(mnExpPer_Before.一般管理費.基本率 * cPer, 2)
        End Select
        mnExpPer(nMit).機器間接費.技術者間接費 = RoundDown(mnExpPer_Before.機器間接費.技術者間接費 * cPer, 2)
        mnExpPer(nMit).機器間接費.技術者間接費SI = RoundDown(mnExpPer_Before.機器間接費.技術者間接費SI * cPer, 2)
        mnExpPer(nMit).機器間接費.機器管理費基本 = RoundDown(mnExpPer_Before.機器間接費.機器管理費基本 * cPer, 2)
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    
    ''' <summary>
    ''' Copies the three stacked amounts of estimate nMit into the single m積上_Before snapshot, which
    ''' the next method scales.
    ''' </summary>
    Public Sub GoExpCalc2_金額訂正の積上の一時保存(ByRef nMit As Short)
        On Error Resume Next
        m積上_Before.共通仮設費 = m積上(nMit).共通仮設費
        m積上_Before.現場管理費 = m積上(nMit).現場管理費
        m積上_Before.一般管理費 = m積上(nMit).一般管理費
        If Err.Number Then
            Err.Clear()
        End If
        
    End Sub
    ''' <summary>
    ''' Resets the stacked amounts of estimate nMit to the snapshot values times cPer, with
    ''' RoundDown at zero places; for instance, 1,234,567 × 0.95 = 1,172,838.65 before rounding.
    ''' Because every call starts from the snapshot, repeated calls do not compound.
    ''' </summary>
    Public Sub GoExpCalc2_金額訂正の積上を一定比率で落とす(ByRef nMit As Short, ByRef cPer As Decimal)
        
        On Error Resume Next
        m積上(nMit).共通仮設費 = RoundDown(m積上_Before.共通仮設費 * cPer, 0)
        m積上(nMit).現場管理費 = RoundDown(m積上_Before.現場管理費 * cPer, 0)
        m積上(nMit).一般管理費 = RoundDown(m積上_Before.一般管理費 * cPer, 0)
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    
End Class
