' Writes the expense conditions chosen on this form into gclsDataExp and then rebuilds the
' LpExp_Book work table that lists them. The OK handler first removes the stored records for the
' current expense type meExpTemp. Save_Data then picks one Save routine for that type, and each
' routine calls a fixed sequence of Save_ helpers. Make_LpExp_Book finally reads the saved records
' back to build the book rows. Several sequences run Save_ChkBefore first, so that forced grid
' rows and check boxes are in place before any value is read. Most routines use On Error Resume
' Next and clear the error, so a failing step is skipped instead of stopping the save.
Option Strict Off
Option Explicit On

Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form
    '************************************************************************************************
    '機能：積上表の再計算
    '
    '備考：
    '
    '   参考：
    '
    '履歴：08/02/24  新規作成
    '************************************************************************************************
    '---<SYSTEM>-----------------------------------------------------------------------------
    '*****************************************************************************************


    '呼出側フォーム....formGuntai
    '呼び出し画面 formMenseki

    '************************************************************************************************
    '機能：経費率テーブルグリッドに経費率をReadする。
    '
    '返値：なし
    '
    '備考：
    '   引数：Mdl           : 種別&Smlから編成したコード
    '         Value         : 経費率
    '
    '   参考：
    '
    '履歴：07/01/17  新規作成
    '************************************************************************************************
    Private Sub ReadData_GridRitu1(ByRef Mdl As Short, ByRef Value As Decimal)
        ' Errors from the grid lookup are swallowed and cleared at the end, so an unknown code or
        ' a missing column leaves the grid unchanged.
        On Error Resume Next

        Dim li As Integer
        Dim NewMdl As Short
        ' For eDenki the codes 51, 53 and 54 are rotated before the lookup: a Mdl of 54 is written
        ' to the row coded 51, 51 goes to 53, and 53 goes to 54. Every other code, and every other
        ' expense type, uses Mdl unchanged.
        Select Case meExpTemp
            Case mdlMe.geExpDisp.eDenki
                Select Case Mdl
                    Case 54 : NewMdl = 51 '共通費
                    Case 51 : NewMdl = 53 '間接工事費
                    Case 53 : NewMdl = 54 '一般管理費
                    Case Else : NewMdl = Mdl
                End Select
            Case Else
                NewMdl = Mdl
        End Select
        With gridRitu1
            ' The code is searched for as text in the Mdl column. li is -1 when nothing is found,
            ' and only the returned row receives the rate.
            li = .FindRow(CStr(NewMdl), 0, .Cols("Mdl").Index, True, True, False)
            If li > -1 Then
                .Item(li, .Cols("Per").Index) = Value
            End If
        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    '************************************************************************************************
    '機能：経費率テーブルグリッドに経費率をReadする。
    '
    '返値：なし
    '
    '備考：
    '   引数：  Total       : 工事費
    '           Mdl         : 種別&Smlから編成したコード
    '           Kind        : 表出区分
    '
    '   参考：
    '
    '履歴：07/01/17  新規作成
    '************************************************************************************************
    Private Sub ReadData_GridRitu_公共建築(ByRef Total As Decimal, ByRef Mdl As Short, ByRef Kind As Short)

        On Error Resume Next

        Dim li As Integer
        With gridRitu0
            ' Every row whose Kind equals Kind and whose Mdl1 or Mdl2 cell equals Mdl gets Total,
            ' not only the first such row. Codes 150–152 go to Total1 and codes 160–162 go to
            ' Total2; any other Mdl changes nothing. For example, Mdl 161 with Kind 2 sets Total2
            ' on each Kind-2 row whose Mdl2 is 161, and Save_直接工事費の割合 later saves those cells.
            For li = .Rows.Fixed To (.Rows.Count - 1)
                Select Case .Item(li, .Cols("Kind").Index)
                    Case Kind
                        Select Case Mdl
                            Case 150, 151, 152
                                Select Case .Item(li, .Cols("Mdl1").Index)
                                    Case Mdl
                                        .Item(li, .Cols("Total1").Index) = Total
                                End Select
                            Case 160, 161, 162
                                Select Case .Item(li, .Cols("Mdl2").Index)
                                    Case Mdl
                                        .Item(li, .Cols("Total2").Index) = Total
                                End Select
                        End Select
                End Select
            Next li
        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    '************************************************************************************************
    '機能：[OK]ボタン
    '
    '   処理概要：
    '   1.登録済みの経費条件を削除する
    '   2.経費条件を保存する
    '   3.DialogResult を OK にして前画面に戻る
    '************************************************************************************************
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next


        Select Case meExpTemp
            Case mdlMe.geExpDisp.eDenki
                With gclsDataExp
                    ' For eDenki only the records whose Mdl is from 150 to 159 are removed, and
                    ' the rest are kept. Every other type has its whole range removed by
                    ' DeleteRange before Save_Data adds records again.
                    .FindFirst(meExpTemp, -999999, -999999, -999999, 0)
                    While Not .NoMatch
                        If .Mdl >= 150 And .Mdl <= 159 Then
                            ' No FindNext follows a Delete, so the loop depends on the position
                            ' and NoMatch state that Delete leaves behind to reach the next
                            ' record.
                            .Delete(-1)
                        Else
                            .FindNext(meExpTemp, -999999, -999999, -999999)
                        End If
                    End While
                End With
            Case Else
                gclsDataExp.DeleteRange(meExpTemp, -999999, -999999, -999999)
        End Select

        ' Saving follows the deletion, so the Save_ helpers add their records into a range that
        ' has just been emptied.
        Save_Data()

        ' DialogResult is set to OK even when a step failed, because errors are cleared rather
        ' than passed back to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub Save_Data()

        On Error Resume Next

        ' eKokudoUnit and eUserUnit fall to Saveその他, exactly as any type not listed here does.
        Select Case meExpTemp
            Case mdlMe.geExpDisp.eKoukyo
                Save公共建築()
            Case mdlMe.geExpDisp.eDenki
                Save電力()
            Case mdlMe.geExpDisp.eMinkan    '民間土木・民間建築
                Save民間()
            Case mdlMe.geExpDisp.eUser1, mdlMe.geExpDisp.eUser2, mdlMe.geExpDisp.eUser3, mdlMe.geExpDisp.eUser4, mdlMe.geExpDisp.eUser5
                Saveユーザ()
            Case mdlMe.geExpDisp.eSuidouSai
                Save水道災害()
            Case mdlMe.geExpDisp.eOkugai
                Save屋外整備()
            Case mdlMe.geExpDisp.eKokudoUnit, mdlMe.geExpDisp.eUserUnit
                Saveその他()
            Case Else
                Saveその他()

        End Select

        '2005/01/31
        Make_LpExp_Book(meExpTemp)

        If Err.Number <> 0 Then
            MsgBox("経費条件の保存中にエラーが発生しました" + vbCrLf + vbCrLf + CStr(Err.Number) + " " + Err.Description, MsgBoxStyle.OkOnly, "エラーメッセージ")
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Empties LpExp_Book and refills it for expense type ieOpt. It writes one title row with ID
    ''' -1, taken from Exp_Ind, and then at most ten rows whose ID is a fixed slot number i. Each
    ''' slot row pairs the heading name of an expense code with the name of the option stored for
    ''' that code in gclsDataExp.
    ''' </summary>
    Public Sub Make_LpExp_Book(ByRef ieOpt As mdlMe.geExpDisp)

        ' Unlike the other routines here, an error jumps to ErrOut01. Any rows not yet inserted
        ' are then skipped, and the table is left partly filled.
        On Error GoTo ErrOut01

        ' l経費OPT starts at 0 and is set only in slot 0 for eDouro, which is why slot 0 must be
        ' processed before slot 8 reads it.
        Dim l経費OPT As Short
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim sSQL As String
        Dim LclStr(1) As String

        gclsDbWork.Execute("DELETE FROM LpExp_Book WHERE 1 ;")

        Using tRs As DataTable = gclsDbExp.DataTable("SELECT * FROM Exp_Ind WHERE [Big] = " & CStr(ieOpt) & ";")
            If tRs IsNot Nothing AndAlso tRs.Rows.Count > 0 Then
                ' Single quotes in names are doubled so that the SQL string literal built here
                ' stays well formed.
                gclsDbWork.Execute("INSERT INTO LpExp_Book([ID], LclStr1, LclStr2) VALUES (-1, '" & Replace(ThatsNull(tRs.Rows(0)("Name")), "'", "''") & "', '') ;")
            End If
        End Using

        sSQL = "SELECT * FROM Expenses WHERE [Big] = " & CStr(ieOpt) & " ORDER BY [ID] ;"
        Using tRs As DataTable = gclsDbExp.DataTable(sSQL)
            If tRs IsNot Nothing AndAlso tRs.Rows.Count > 0 Then

                ' Each slot i maps to an expense code k. Slot 10, and slot 8 when its condition
                ' fails, leave k at -1 and add no row. For example, slot 2 uses k 11, the code
                ' that Save_海上輸送 stores, so its row holds the heading of code 11 and the name of
                ' the option whose Sml equals the stored Result.
                For i = 0 To 10
                    k = -1
                    Select Case i
                        Case 0
                            k = 2
                        Case 1
                            k = 5
                        Case 2
                            k = 11
                        Case 3
                            k = 17
                        Case 4
                            k = 21
                        Case 5
                            k = 13
                        Case 6
                            k = 7
                        Case 7
                            k = 10
                        Case 8
                            ' Slot 8 uses code 14, which Save_維持補正 writes, but only for eDouro and
                            ' only when the result stored for slot 0 was 7.
                            If ieOpt = mdlMe.geExpDisp.eDouro And l経費OPT = 7 Then '経費2種
                                k = 14
                            End If
                        Case 9
                            k = 18
                    End Select
                    If k <> -1 Then
                        ' A row is produced only when a record for code k with Sml -1 is found.
                        ' Its Result holds the chosen option and is converted to Short, so a value
                        ' outside the Short range raises an error and ends the build.
                        If gclsDataExp.FindFirst(ieOpt, k, -999999, -1, 0) Then
                            j = CShort(gclsDataExp.Result)
                            If i = 0 And ieOpt = mdlMe.geExpDisp.eDouro Then
                                'UPGRADE_WARNING: オブジェクト j の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' を参照してください。
                                l経費OPT = j
                            End If
                            Array.Clear(LclStr, 0, LclStr.Length)

                            ' The Sml -1 row supplies the heading name, and the row whose Sml
                            ' equals the stored result supplies the option name. When a lookup
                            ' finds nothing, that entry stays empty after the Array.Clear above.
                            Dim tRs_LpExp As DataRow() = tRs.Select("[Mdl] = " & k & " And [Sml] = -1 ")
                            If tRs_LpExp IsNot Nothing AndAlso tRs_LpExp.Length > 0 Then
                                LclStr(0) = ThatsNull(tRs_LpExp(0)("経費Name"))
                            End If

                            tRs_LpExp = tRs.Select("[Mdl] = " & k & " And [Sml] = " & j & " ")
                            If tRs_LpExp IsNot Nothing AndAlso tRs_LpExp.Length > 0 Then
                                LclStr(1) = ThatsNull(tRs_LpExp(0)("経費Name"))
                            End If

                            ' The row is written when at least one of the two names is non-empty.
                            If Len(LclStr(0)) + Len(LclStr(1)) > 0 Then
                                'UPGRADE_WARNING: オブジェクト LclStr() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' を参照してください。
                                'UPGRADE_WARNING: オブジェクト i の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' を参照してください。
                                gclsDbWork.Execute("INSERT INTO LpExp_Book([ID], LclStr1, LclStr2) VALUES (" & CStr(i) & ", '" & Replace(LclStr(0), "'", "''") & "', '" & Replace(LclStr(1), "'", "''") & "') ;")
                            End If
                        End If
                    End If
                Next i

            End If
        End Using

' This label is reached both on normal completion and after an error. Err.Number is 0 on the
' normal path, so the message appears only after a failure.
ErrOut01:

        If Err.Number <> 0 Then
            MsgBox("経費条件の保存中にエラーが発生しました" + vbCrLf + vbCrLf + CStr(Err.Number) + " " + Err.Description, MsgBoxStyle.OkOnly, "エラーメッセージ")
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' For a few expense types, brings dependent controls into line with the selected work type
    ''' before values are saved. It does this either by selecting a row in grid工事場所区分 and running
    ''' that grid's click handler as a user click would, or by clearing a check box. Other expense
    ''' types are left untouched.
    ''' </summary>
    Private Sub Save_ChkBefore()

        On Error Resume Next

        Dim i As Short

        Select Case meExpTemp
            Case mdlMe.geExpDisp.eKokudo
                With grid工種区分
                    Select Case GetGridOptIndex(grid工種区分)
                        ' For eKokudo, work type indexes 10, 19 and 20 force the location row
                        ' whose Sml is 4. The search stops at the first such row, and nothing
                        ' happens if there is none.
                        Case 10, 19, 20
                            With grid工事場所区分
                                For i = .Rows.Fixed To (.Rows.Count - 1)
                                    Select Case .Item(i, .Cols("Sml").Index)
                                        Case 4 '山間へき地
                                            .Row = i
                                            grid工事場所区分_Click(grid工事場所区分, New System.EventArgs())
                                            Exit For
                                    End Select
                                Next i
                            End With
                    End Select
                    ' chkSabou keeps its state only for index 8; every other index clears it.
                    Select Case GetGridOptIndex(grid工種区分)
                        Case 8
                        Case Else
                            chkSabou.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End Select
                    ' When chk大都市補正 is checked, indexes 5, 7, 10 and 11 also force the Sml 4
                    ' location row. Any other index clears chk大都市補正 instead.
                    Select Case GetGridOptIndex(grid工種区分)
                        Case 5, 7, 10, 11 '道路、橋梁、港湾、沿岸
                            If chk大都市補正.CheckState = System.Windows.Forms.CheckState.Checked Then
                                With grid工事場所区分
                                    For i = .Rows.Fixed To (.Rows.Count - 1)
                                        Select Case .Item(i, .Cols("Sml").Index)
                                            Case 4 '山間へき地
                                                .Row = i
                                                grid工事場所区分_Click(grid工事場所区分, New System.EventArgs())
                                                Exit For
                                        End Select
                                    Next i
                                End With
                            End If
                        Case Else
                            chk大都市補正.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End Select
                End With
            Case mdlMe.geExpDisp.eTotikairyo
                With grid工種区分
                    Select Case GetGridOptIndex(grid工種区分)
                        Case 11, 12
                            With grid工事場所区分
                                For i = .Rows.Fixed To (.Rows.Count - 1)
                                    Select Case ThatsNullNum(.Item(i, .Cols("Sml").Index), 0)
                                        Case 4 '山間へき地
                                            .Row = i
                                            grid工事場所区分_Click(grid工事場所区分, New System.EventArgs())
                                            Exit For
                                    End Select
                                Next i
                            End With
                    End Select
                End With
            Case mdlMe.geExpDisp.eTosi
                With grid工種区分
                    Select Case GetGridOptIndex(grid工種区分)
                        Case 7
                            With grid工事場所区分
                                For i = .Rows.Fixed To (.Rows.Count - 1)
                                    Select Case ThatsNullNum(.Item(i, .Cols("Sml").Index), 0)
                                        ' For eTosi the forced location row is the one whose Sml
                                        ' is 3 rather than 4, and this happens only for work type
                                        ' index 7.
                                        Case 3 '山間へき地
                                            .Row = i
                                            grid工事場所区分_Click(grid工事場所区分, New System.EventArgs())
                                            Exit For
                                    End Select
                                Next i
                            End With
                    End Select
                End With
            Case mdlMe.geExpDisp.eRindou
                ' For eRindou only index 3 keeps chkSabou; every other index clears it.
                Select Case GetGridOptIndex(grid工種区分)
                    Case 3
                        '鋼矢板打設工を除く
                    Case Else
                        chkSabou.Checked = False
                End Select
        End Select

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Serves all five user types and writes only the image, rounding, tax, breakdown and execution
    ''' settings, with no work type or location steps.
    ''' </summary>
    Private Sub Saveユーザ()
        On Error Resume Next
        Save_ImageUP()          'Sabou
        Save_丸め()
        Save_消費税()
        Save_経費内訳記載()
        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Saves the direct-cost shares first, as filled in by ReadData_GridRitu_公共建築, then Save_工種区分
    ''' with 2 before 1, followed by the fee, tax, breakdown and rounding settings.
    ''' </summary>
    Private Sub Save公共建築()

        On Error Resume Next

        Save_直接工事費の割合()
        Save_工種区分(2)
        Save_工種区分(1)

        Save_一般管理費()
        Save_前払金()
        Save_契約保障()

        Save_消費税()

        Save_経費内訳記載()

        Save_丸め()

        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Of the work type settings, only Save_工種区分(2) is written for eDenki.
    ''' </summary>
    Private Sub Save電力()
        On Error Resume Next
        Save_工種区分(2)
        Save_消費税()
        Save_経費内訳記載()
        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Unlike every other sequence here, Save_実行 is called for 0 through 3 rather than only for 1.
    ''' </summary>
    Private Sub Save民間()
        On Error Resume Next
        '民間では変ることがない経費
        Save_消費税()
        Save_経費内訳記載()
        Save_丸め()
        Save_実行(0)
        Save_実行(1)
        Save_実行(2)
        Save_実行(3)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub Save水道災害()

        On Error Resume Next

        ' Save_ChkBefore runs first so that the forced grid and check box states are the ones the
        ' later steps save.
        Save_ChkBefore()
        Save_工種区分(2)
        Save_工事場所(5) 'Sabou

        Save_ImageUP() 'Sabou
        Save_消費税()
        Save_経費内訳記載()
        Save_丸め()
        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub Save屋外整備()

        On Error Resume Next

        Save_ChkBefore()

        Save_工種区分(2)
        Save_工種区分(1)

        Save_一般管理費()

        Save_消費税()

        Save_経費内訳記載()
        Save_丸め()
        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' This is the sequence for every type not given its own routine in Save_Data. Save_維持補正 runs
    ''' only for eDouro, the only type for which Make_LpExp_Book can list code 14.
    ''' </summary>
    Private Sub Saveその他()

        On Error Resume Next

        Save_ChkBefore()

        Save_工種区分(2)
        Save_工事場所(5) 'Sabou
        Save_海上輸送()

        If meExpTemp = mdlMe.geExpDisp.eDouro Then Save_維持補正()

        Save_ImageUP() 'Sabou

        Save_工事場所(6) 'Oosaka
        Save_工種区分(1)
        Save_工事場所(4)
        Save_砂防工事()
        Save_大都市補正()


        Save_一般管理費()
        Save_前払金()
        Save_契約保障()

        Save_消費税()

        Save_経費内訳記載()
        Save_施工時期補正()

        Save_機器間接費()

        Save_丸め()
        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Follows the same order as Saveその他, but without Save_ChkBefore, Save_維持補正, Save_砂防工事,
    ''' Save_大都市補正 and Save_機器間接費.
    ''' </summary>
    Private Sub Save_国土交通省ユニットプライス()

        On Error Resume Next

        Save_工種区分(2)
        Save_工事場所(5) 'Sabou
        Save_海上輸送()

        Save_ImageUP() 'Sabou
        Save_工事場所(6) 'Oosaka
        Save_工種区分(1)
        Save_工事場所(4)

        Save_一般管理費()
        Save_前払金()
        Save_契約保障()

        Save_消費税()

        Save_経費内訳記載()
        Save_施工時期補正()
        Save_丸め()
        Save_実行(1)

        If Err.Number <> 0 Then Err.Clear()

    End Sub


    Private Sub Save_直接工事費の割合()

        On Error Resume Next

        Dim Total(1) As Decimal
        Dim i As Short

        With gridRitu0
            For i = .Rows.Fixed To (.Rows.Count - 1)
                Select Case .Item(i, .Cols("Mdl1").Index)
                    Case 150 To 152
                        Total(0) += .Item(i, .Cols("Total1").Index)
                End Select
                Select Case .Item(i, .Cols("Mdl2").Index)
                    Case 160 To 162
                        Total(1) += .Item(i, .Cols("Total2").Index)
                End Select
            Next i
            ' Each row whose Mdl1 is 150–152 adds a record with that code, Sml 0 and the row's
            ' Kind, carrying Total1. Each row whose Mdl2 is 160–162 likewise adds a record
            ' carrying Total2, so one grid row can yield two records.
            For i = .Rows.Fixed To (.Rows.Count - 1)
                'UPGRADE_WARNING: オブジェクト .Item() の既定プロパティを解決できませんでした。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"' を参照してください。
                Select Case .Item(i, .Cols("Mdl1").Index)
                    Case 150 To 152
                        gclsDataExp.Add(meExpTemp, CType(.Item(i, .Cols("Mdl1").Index), Integer), 0, CType(.Item(i, .Cols("Kind").Index), Integer))
                        ' Total is assigned right after Add, so it lands on the record just added;
                        ' every Save_ helper here uses this same Add-then-assign order.
                        gclsDataExp.Total = CDec(.Item(i, .Cols("Total1").Index))
                End Select
                Select Case .Item(i, .Cols("Mdl2").Index)
                    Case 160 To 162
                        gclsDataExp.Add(meExpTemp, CType(.Item(i, .Cols("Mdl2").Index), Integer), 0, CType(.Item(i, .Cols("Kind").Index), Integer))
                        gclsDataExp.Total = CDec(.Item(i, .Cols("Total2").Index))
                End Select
            Next i
        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Stores the option chosen for expense code 14 as the Result of the record with Sml -1 and
    ''' Kind -1, which is the record Make_LpExp_Book looks up for slot 8. Unlike Save_海上輸送, the
    ''' record is added whatever the value is.
    ''' </summary>
    Private Sub Save_維持補正()

        On Error Resume Next

        With mValue.維持補正
            .Value = GetExpDetailValue(14)    '1:呼出し ▲: 登録 マウス動作で対応
            gclsDataExp.Add(meExpTemp, 14, -1, -1)
            ' CShort fails for a value beyond the Short range. The error is then skipped, and the
            ' two names are still assigned.
            gclsDataExp.Result = CShort(.Value)
            gclsDataExp.LclStr1 = .Name1
            gclsDataExp.LclStr2 = .Name2
        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub Save_海上輸送()

        On Error Resume Next

        With mValue.海上輸送
            .Value = GetExpDetailValue(11)    '1:呼出し ▲: 登録 マウス動作で対応
            ' Code 11 is recorded only when an option value above -1 comes back. Otherwise
            ' Make_LpExp_Book finds no record and writes no row for slot 2.
            If .Value > -1 Then
                gclsDataExp.Add(meExpTemp, 11, -1, -1)
                gclsDataExp.Result = CShort(.Value)
                gclsDataExp.LclStr1 = .Name1
                gclsDataExp.LclStr2 = .Name2
            End If
        End With

        If Err.Number <> 0 Then Err.Clear()

    End Sub

End Class
