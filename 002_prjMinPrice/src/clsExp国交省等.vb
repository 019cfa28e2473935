' Holds one cost-calculation context: amounts, rates and display settings for up to four estimates
' (indexes 0 to 3), plus settings shared across estimates. Get_経費環境の取得 walks every expense record
' in gclsDataExp. Records with Kind -1 fill the shared mnExp and mDisp fields. Any other Kind is
' used as the estimate index into the per-estimate arrays. The indexed properties read and write
' those arrays, and 補正額 rescales the correction amounts of one estimate from the m補正_Before
' snapshot, so that snapshot must be filled before 補正額 is set.
Partial Friend Class clsExp国交省等

    '// プロパティ
    Friend mnSumFlg As Short '合算項目表示(0:表示無し,1:共通仮設費,2:現場管理費,3:一般管理費)

    ''' <summary>
    ''' Selected by SumFlg: geExpData.eCurrent when no summed item is shown, geExpData.eTemp
    ''' otherwise.
    ''' </summary>
    Private meExpData As geExpData

    ''' <summary>
    ''' Shared expense settings filled from Kind -1 records; each setting carries a Used flag beside
    ''' its Value, so a record's presence is recorded separately from its value.
    ''' </summary>
    Private mnExp As TypemnExp
    Private mnExpPer_Before As TypemnExpPer

    ''' <summary>
    ''' Display settings. Some parts are shared (ImageUp, 消費税表示, 内訳記載, 機器間接費); others hold one slot
    ''' per estimate (the 切捨 settings and 消費税前値引き).
    ''' </summary>
    Private mDisp As TypemDisp
    Private 経費範囲 As Type経費範囲

    ''' <summary>
    ''' Base correction amounts that 補正額 multiplies. The property reads from here rather than from
    ''' m補正, so repeated calls do not compound.
    ''' </summary>
    Private m補正_Before As Typem補正

    Private m積上_Before As Type積上

    ''' <summary>
    ''' Setting 0 stores the data selector eCurrent; any nonzero value stores eTemp. For example,
    ''' SumFlg = 2 stores 2 in mnSumFlg and selects eTemp.
    ''' </summary>
    Public Property SumFlg() As Integer
        Set(ByVal Value As Integer)
            mnSumFlg = CShort(Value)
            If mnSumFlg = 0 Then
                meExpData = geExpData.eCurrent
            Else
                meExpData = geExpData.eTemp
            End If

            If Err.Number Then Err.Clear()
        End Set
        Get
            SumFlg = mnSumFlg
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property, so an instance indexed directly, as obj(1), reads or writes the
    ''' direct construction cost of estimate 1.
    ''' </summary>
    Default Public Property 直接工事費(ByVal nMit As Short) As Decimal
        Set(ByVal Value As Decimal)

            ' An error here, for example from an index m金額 cannot take, is skipped and then
            ' cleared, so callers never see it. The getter then returns the Decimal default of 0.
            On Error Resume Next

            m金額(nMit).直接工事費 = Value

            If Err.Number Then Err.Clear()
        End Set
        Get

            On Error Resume Next

            直接工事費 = m金額(nMit).直接工事費

            If Err.Number Then Err.Clear()
        End Get
    End Property

    ''' <summary>
    ''' Read-only: the construction price of estimate nMit is only read here. On error the result is
    ''' 0, as in 直接工事費.
    ''' </summary>
    Public ReadOnly Property 工事価格(ByVal nMit As Short) As Decimal
        Get

            On Error Resume Next

            工事価格 = m金額(nMit).工事価格

            If Err.Number Then Err.Clear()
        End Get
    End Property

    ''' <summary>
    ''' Write-only scale factor. Each listed correction field of estimate nMit becomes the matching
    ''' m補正_Before field times Value, passed to mdlProc.GW_RoundDown with 0. For example, a base of
    ''' 12345 and a Value of 0.9 give 11110.5 as the input to GW_RoundDown. Setting 0.9 twice gives
    ''' the same result both times.
    ''' </summary>
    Public WriteOnly Property 補正額(ByVal nMit As Short) As Decimal
        Set(ByVal Value As Decimal)

            On Error Resume Next

            ' Nine common temporary cost fields are rescaled here. 現場管理費 gets seven fields, 一般管理費
            ' four and 処分費 two; the field sets differ by cost group.
            With m補正(nMit)
                .共通仮設費.支給品 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.支給品 * Value, 0)
                .共通仮設費.桁等購入 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.桁等購入 * Value, 0)
                .共通仮設費.事業損失防止費 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.事業損失防止費 * Value, 0)
                .共通仮設費.補正額 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.補正額 * Value, 0)
                .共通仮設費.機器単体費 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.機器単体費 * Value, 0)
                .共通仮設費.工場製作原価 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.工場製作原価 * Value, 0)
                .共通仮設費.土壌調査等費 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.土壌調査等費 * Value, 0)
                .共通仮設費.現場発生材 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.現場発生材 * Value, 0)
                .共通仮設費.管材費 = mdlProc.GW_RoundDown(m補正_Before.共通仮設費.管材費 * Value, 0)
            End With
            With m補正(nMit)
                .現場管理費.支給品 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.支給品 * Value, 0)
                .現場管理費.補正額 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.補正額 * Value, 0)
                .現場管理費.機器単体費 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.機器単体費 * Value, 0)
                .現場管理費.工場製作原価 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.工場製作原価 * Value, 0)
                .現場管理費.土壌調査等費 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.土壌調査等費 * Value, 0)
                .現場管理費.現場発生材 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.現場発生材 * Value, 0)
                .現場管理費.管材費 = mdlProc.GW_RoundDown(m補正_Before.現場管理費.管材費 * Value, 0)
            End With
            With m補正(nMit)
                .一般管理費.補正額 = mdlProc.GW_RoundDown(m補正_Before.一般管理費.補正額 * Value, 0)
                .一般管理費.機器単体費 = mdlProc.GW_RoundDown(m補正_Before.一般管理費.機器単体費 * Value, 0)
                .一般管理費.土壌調査等費 = mdlProc.GW_RoundDown(m補正_Before.一般管理費.土壌調査等費 * Value, 0)
                .一般管理費.現場発生材 = mdlProc.GW_RoundDown(m補正_Before.一般管理費.現場発生材 * Value, 0)
            End With
            With m補正(nMit)
                .処分費.共仮内処分費 = mdlProc.GW_RoundDown(m補正_Before.処分費.共仮内処分費 * Value, 0)
                .処分費.直工内処分費 = mdlProc.GW_RoundDown(m補正_Before.処分費.直工内処分費 * Value, 0)
            End With
            ' Because of On Error Resume Next, a failing assignment skips only that one field and
            ' the rest are still rescaled. The leftover error is cleared here.
            If Err.Number Then Err.Clear()
        End Set
    End Property

    ''' <summary>
    ''' Copies the direct costs of all four estimates into a local array and passes it to
    ''' Set_直接工事費の設定 with False. Arrays are reference types, so any element that routine changes is
    ''' visible in cTotal afterwards. The second loop writes those values back into m金額.
    ''' </summary>
    Public Sub Get_直接工事費の取得()

        On Error Resume Next

        ' Declared with upper bound 3, giving elements 0 to 3, one per estimate.
        Dim cTotal(3) As Decimal

        Dim i As Short

        For i = 0 To 3
            cTotal(i) = m金額(i).直接工事費
        Next i

        Call Set_直接工事費の設定(cTotal, False)

        For i = 0 To 3
            m金額(i).直接工事費 = cTotal(i)
        Next i
        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Loads expense settings by visiting each record that FindFirst and FindNext return for geExp.
    ''' Dispatch is first on Kind (-1 means shared, any other value is an estimate index) and then
    ''' on the Mdl code. Mdl codes with no Case are passed over. When several records share the same
    ''' Kind and Mdl, the one visited last sets the final value.
    ''' </summary>
    Public Sub Get_経費環境の取得()
        Dim nMit As Short

        On Error Resume Next

        ' Sort runs before the search starts, so records are visited in the order it leaves them,
        ' and that order decides which duplicate wins.
        Call gclsDataExp.Sort()

        ' The three -999999 arguments are passed unchanged to every FindNext below, so the whole
        ' loop keeps the same search criteria.
        Call gclsDataExp.FindFirst(geExp, -999999, -999999, -999999, 0)

        Do Until gclsDataExp.NoMatch
            Select Case gclsDataExp.Kind

                ' Shared settings: each case marks the matching mnExp item as Used and stores
                ' Result as its value.
                Case -1
                    Select Case gclsDataExp.Mdl
                        Case Is = 2 '(共通仮設費)
                            With mnExp.共通仮設費
                                .工種区分.Used = True
                                .工種区分.Value = gclsDataExp.Result
                            End With

                        Case Is = 5 '(共通仮設費)
                            With mnExp.共通仮設費
                                .工事場所区分.Used = True
                                .工事場所区分.Value = gclsDataExp.Result
                            End With

                        Case Is = 11 '(共通仮設費)
                            With mnExp.共通仮設費
                                .海上輸送.Used = True
                                .海上輸送.Value = gclsDataExp.Result
                            End With

                        Case Is = 14 '(共通仮設費)
                            With mnExp.共通仮設費
                                .維持補正.Used = True
                                .維持補正.Value = gclsDataExp.Result
                            End With

                        Case Is = 27 '(共通仮設費)
                            With mnExp.共通仮設費
                                .大都市補正.Used = True
                                .大都市補正.Value = gclsDataExp.Result
                            End With

                        Case Is = 8 '(ImageUp)
                            With mnExp.ImageUp
                                .基本率.Used = True
                                .基本率.Value = gclsDataExp.Result
                            End With

                        Case Is = 6 '(ImageUp)
                            With mnExp.ImageUp
                                .工事場所区分.Used = True
                                .工事場所区分.Value = gclsDataExp.Result
                            End With

                        Case Is = 1 '(現場管理費)
                            With mnExp.現場管理費
                                .工種区分.Used = True
                                .工種区分.Value = gclsDataExp.Result
                            End With

                        Case Is = 4 '(現場管理費)
                            With mnExp.現場管理費
                                .工事場所区分.Used = True
                                .工事場所区分.Value = gclsDataExp.Result
                            End With

                        Case Is = 13 '(現場管理費)
                            With mnExp.現場管理費
                                .砂防補正.Used = True
                                .砂防補正.Value = gclsDataExp.Result
                            End With

                        Case Is = 28 '(現場管理費)
                            With mnExp.現場管理費
                                .大都市補正.Used = True
                                .大都市補正.Value = gclsDataExp.Result
                            End With

                        Case Is = 21 '(現場管理費)
                            With mnExp.現場管理費
                                .時期補正.Used = True
                                .時期補正.Value = gclsDataExp.Result
                            End With

                        Case Is = 3 '(一般管理費)
                            With mnExp.一般管理費
                                .基本率.Used = True
                                .基本率.Value = gclsDataExp.Result
                            End With

                        Case Is = 7 '(一般管理費)
                            With mnExp.一般管理費
                                .前払金.Used = True
                                .前払金.Value = gclsDataExp.Result
                            End With

                        Case Is = 10 '(一般管理費)
                            With mnExp.一般管理費
                                .契約保証.Used = True
                                .契約保証.Value = gclsDataExp.Result
                            End With

                        ' Codes 17, 18 and 19 set only display values in mDisp and set no Used
                        ' flag.
                        Case Is = 17 '(ImageUp)
                            With mDisp.ImageUp
                                .Value = gclsDataExp.Result
                            End With

                        Case Is = 18
                            With mDisp.消費税表示
                                .Value = gclsDataExp.Result
                            End With

                        Case Is = 19   '内訳記載
                            With mDisp.内訳記載
                                .Value = gclsDataExp.Result
                            End With

                        ' Code 29 feeds both the display setting and the equipment indirect cost
                        ' item, so one record drives both.
                        Case Is = 29    '機器間接費発生
                            With mDisp.機器間接費
                                .Value = gclsDataExp.Result
                            End With

                            With mnExp.機器間接費.機器間接費
                                .Used = True
                                .Value = gclsDataExp.Result
                            End With

                        Case Is = 35    '機器間接費技術者間接費
                            With mnExp.機器間接費.技術者間接費

                                .Used = True
                                .Value = gclsDataExp.Result
                            End With

                        ' Code 37 marks 機器管理費 as used without giving it a value. Only 機器管理補正
                        ' receives Result.
                        Case Is = 37
                            With mnExp.機器間接費.機器管理費

                                .Used = True
                            End With
                            With mnExp.機器間接費.機器管理補正

                                .Used = True
                                .Value = gclsDataExp.Result
                            End With

                    End Select


                ' Per-estimate records. Kind is taken as nMit, so a Kind that the target arrays
                ' cannot index makes that assignment fail. Resume Next skips it and the loop goes
                ' on to the next record.
                Case Else
                    nMit = gclsDataExp.Kind
                    Select Case gclsDataExp.Mdl
                        Case Is = 2 '(共通仮設費)
                            With mnExpPer(nMit).共通仮設費
                                .工種区分 = gclsDataExp.Result
                            End With

                        Case Is = 5 '(共通仮設費)
                            With mnExpPer(nMit).共通仮設費
                                .工事場所区分 = gclsDataExp.Result
                            End With

                        Case Is = 11 '(共通仮設費)
                            With mnExpPer(nMit).共通仮設費
                                .海上輸送 = gclsDataExp.Result
                            End With

                        Case Is = 14 '(共通仮設費)
                            With mnExpPer(nMit).共通仮設費
                                .維持補正 = gclsDataExp.Result
                            End With

                        Case Is = 27 '(共通仮設費)
                            With mnExpPer(nMit).共通仮設費
                                .大都市補正 = gclsDataExp.Result
                            End With

                        Case Is = 8 '(ImageUp)
                            With mnExpPer(nMit).ImageUp
                                .基本率 = gclsDataExp.Result
                            End With

                        Case Is = 6 '(ImageUp)
                            With mnExpPer(nMit).ImageUp
                                .工事場所区分 = gclsDataExp.Result
                            End With

                        Case Is = 1 '(現場管理費)
                            With mnExpPer(nMit).現場管理費
                                .工種区分 = gclsDataExp.Result
                            End With

                        Case Is = 4 '(現場管理費)
                            With mnExpPer(nMit).現場管理費
                                .工事場所区分 = gclsDataExp.Result
                            End With

                        Case Is = 13 '(現場管理費)
                            With mnExpPer(nMit).現場管理費
                                .砂防補正 = gclsDataExp.Result
                            End With

                        Case Is = 28 '(現場管理費)
                            With mnExpPer(nMit).現場管理費
                                .大都市補正 = gclsDataExp.Result
                            End With

                        ' Besides storing the per-estimate rate, a per-estimate time correction
                        ' also sets the shared Used flag. That flag becomes True even with no Kind
                        ' -1 record for code 21, while the shared Value is left unchanged.
                        Case Is = 21 '(現場管理費)
                            With mnExp.現場管理費
                                .時期補正.Used = True
                            End With
                            With mnExpPer(nMit).現場管理費
                                .時期補正 = gclsDataExp.Result
                            End With

                        Case Is = 3 '(一般管理費)
                            With mnExpPer(nMit).一般管理費
                                .基本率 = gclsDataExp.Result
                            End With

                        Case Is = 7 '(一般管理費)
                            With mnExpPer(nMit).一般管理費
                                .前払金 = gclsDataExp.Result
                            End With

                        Case Is = 10 '(一般管理費)
                            With mnExpPer(nMit).一般管理費
                                .契約保証 = gclsDataExp.Result
                            End With

                        ' Truncation setting for direct construction cost. Pos is one less than
                        ' the length of the text that ThatsNull returns for Result; for example,
                        ' "1000" gives Pos 3. Kind comes from LclStr1 through ThatsNullNum, with 0
                        ' passed as the fallback argument.
                        Case Is = 15
                            With mDisp.直接工事費の切捨
                                .Pos(nMit) = Len(ThatsNull(gclsDataExp.Result)) - 1
                                .Kind(nMit) = CType(ThatsNullNum(gclsDataExp.LclStr1, 0), Short)
                            End With

                        Case Is = 16
                            With mDisp.工事価格の切捨
                                .Pos(nMit) = Len(ThatsNull(gclsDataExp.Result)) - 1
                                .Kind(nMit) = CType(ThatsNullNum(gclsDataExp.LclStr1, 0), Short)
                            End With

                        ' Codes 51 to 54, 58 and 59 share one pattern: the record's Total becomes
                        ' the estimate's amount, and Move, cast to EnumExpDou, is stored in the
                        ' matching mnExpDou slot.
                        Case Is = 51 '(共通仮設費)<TotalTanka>
                            m金額(nMit).共通仮設費 = gclsDataExp.Total
                            mnExpDou(nMit).共通仮設費 = CType(gclsDataExp.Move, EnumExpDou)

                        Case Is = 52 '(ImageUp)<TotalTanka>
                            m金額(nMit).ImageUp = gclsDataExp.Total
                            mnExpDou(nMit).ImageUp = CType(gclsDataExp.Move, EnumExpDou)

                        Case Is = 53 '(現場管理費)<TotalTanka>
                            m金額(nMit).現場管理費 = gclsDataExp.Total
                            mnExpDou(nMit).現場管理費 = CType(gclsDataExp.Move, EnumExpDou)

                        Case Is = 54 '(一般管理費)<TotalTanka>
                            m金額(nMit).一般管理費 = gclsDataExp.Total
                            mnExpDou(nMit).一般管理費 = CType(gclsDataExp.Move, EnumExpDou)

                        Case Is = 71

                            With mDisp.消費税前値引き(nMit)
                                .IsUsed = True
                                .Total = gclsDataExp.Total
                                .Per = gclsDataExp.Result
                                Select Case ThatsNullNum(gclsDataExp.LclStr1, 0)
                                    Case Is = 1
                                        .sStr = "　▲"
                                    Case Else
                                        .sStr = ""
                                End Select
                                .優先 = CType(ThatsNullNum(gclsDataExp.LclStr2, 0), Enum_値引き_優先)
                            End With

                        ' Amount correction of estimate nMit: Total is the target amount, Result
                        ' is cast to Enum調整方法, and LclStr1 is read as a number into 工事価格.
                        Case Is = 73

                            With mn金額訂正の方法(nMit)
                                .Used = True
                                .金額 = gclsDataExp.Total
                                .調整方法 = CType(gclsDataExp.Result, Enum調整方法)
                                .工事価格 = ThatsNullNum(gclsDataExp.LclStr1, 0)
                            End With

                        Case Is = 58 'I・技術者間接費

                            m金額(nMit).技術者間接費 = gclsDataExp.Total
                            mnExpDou(nMit).技術者間接費 = CType(gclsDataExp.Move, EnumExpDou)

                        Case Is = 59   '機器管理費

                            m金額(nMit).機器管理費 = gclsDataExp.Total
                            mnExpDou(nMit).機器管理費 = CType(gclsDataExp.Move, EnumExpDou)

                        ' In the per-estimate form, code 35 stores both fields: Result as the rate
                        ' and Total in 技術者間接費SI. The shared form of code 35 stores only Result.
                        Case Is = 35
                            With mnExpPer(nMit).機器間接費

                                .技術者間接費 = gclsDataExp.Result
                                .技術者間接費SI = gclsDataExp.Total
                            End With

                        Case Is = 36

                            With mnExpPer(nMit).機器間接費

                                .機器管理費基本 = gclsDataExp.Result
                            End With
                        Case Is = 37
                            With mnExpPer(nMit).機器間接費

                                .機器管理補正 = gclsDataExp.Result
                            End With

                        ' Codes 201 and 202 compute Pos and Kind the same way as codes 15 and 16,
                        ' for common temporary costs and site management costs.
                        Case Is = 201
                            With mDisp.共通仮設費の切捨
                                .Pos(nMit) = Len(ThatsNull(gclsDataExp.Result)) - 1
                                .Kind(nMit) = CType(ThatsNullNum(gclsDataExp.LclStr1, 0), Short)
                            End With

                        Case Is = 202

                            With mDisp.現場管理費の切捨
                                .Pos(nMit) = Len(ThatsNull(gclsDataExp.Result)) - 1
                                .Kind(nMit) = CType(ThatsNullNum(gclsDataExp.LclStr1, 0), Short)
                            End With

                    End Select

            End Select
            ' Advances to the next match inside the loop; NoMatch after this call is the only exit
            ' condition of the loop.
            Call gclsDataExp.FindNext(geExp, -999999, -999999, -999999)
        Loop

        ' Errors from individual records were skipped; clearing here keeps any leftover error from
        ' reaching the caller.
        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Passes the current summed-item flag and False to Write_用語設定; any error it raises is skipped
    ''' and cleared.
    ''' </summary>
    Public Sub Set_用語設定()

        On Error Resume Next

        Call Write_用語設定(mnSumFlg, False)

        If Err.Number Then Err.Clear()

    End Sub
End Class
