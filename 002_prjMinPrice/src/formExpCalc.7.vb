' Copies rate figures from the form's gridRitu0 and gridRitu1 grids into gclsDataExp for the
' display type in meExpTemp and the estimate number passed to Save_実行. Grid rows are found by
' their code, 51 to 58, in the Mdl column, and each match writes records through the same
' sequence: Add, then Move, then Result. Display types not named in the first Select first get a
' fixed mapping from gridRitu1 into low item numbers. Every type then gets a second pass, whose
' grid and Move value depend on meExpTemp and the estimate number.
Partial Friend Class formExpCalc
	Inherits System.Windows.Forms.Form


    Private Sub Save_実行(ByVal n見積書 As Short)
        ' A failing lookup or gclsDataExp call is skipped, and execution continues with the next
        ' statement; the error is cleared at the end.
        On Error Resume Next

        Dim bPrint As Boolean
        Dim nNo As Integer
        Dim nDisp As Integer
        Dim n As Integer
        Dim nIndex As Integer
        Dim Grid As C1.Win.C1FlexGrid.C1FlexGrid

        ' Only display types not named below, such as eDouro, take this first pass, which always
        ' reads gridRitu1 whatever n見積書 is.
        Select Case meExpTemp
            Case geExpDisp.eKoukyo
            Case geExpDisp.eUser1, geExpDisp.eUser2, geExpDisp.eUser3, geExpDisp.eUser4, geExpDisp.eUser5
            Case geExpDisp.eMinkan
            Case geExpDisp.eDenki
            Case geExpDisp.eSuidouSai
            Case Else
                Grid = Me.gridRitu1
                ' FindRow searches from row 0 for an exact, case-sensitive match of the code text
                ' in the Mdl column and returns -1 when the code is absent. Code 51 stores its Per
                ' value as item 2 and zeroes items 5 and 11.
                nIndex = Grid.FindRow(CStr(51), 0, Grid.Cols("Mdl").Index, True, True)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 2, 1, n見積書)
                    ' n is not assigned before this point, so it still holds 0, and each Move in
                    ' this first pass is set to 0.
                    gclsDataExp.Move = n
                    gclsDataExp.Result = Grid.Item(nIndex, Grid.Cols("Per").Index)
                    gclsDataExp.Add(meExpTemp, 5, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                    gclsDataExp.Add(meExpTemp, 11, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                    Select Case meExpTemp
                        Case geExpDisp.eDouro
                            gclsDataExp.Add(meExpTemp, 14, 1, n見積書)
                            gclsDataExp.Move = n
                            gclsDataExp.Result = 1
                    End Select
                End If
                ' Code 52 stores its Per value as item 8 and zeroes item 6.
                nIndex = Grid.FindRow(CStr(52), 0, Grid.Cols("Mdl").Index, True, True)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 8, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = Grid.Item(nIndex, Grid.Cols("Per").Index)
                    gclsDataExp.Add(meExpTemp, 6, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                End If
                ' Code 53 stores its Per value as item 1 and zeroes items 4, 13 and 21.
                nIndex = Grid.FindRow(CStr(53), 0, Grid.Cols("Mdl").Index, True, True)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 1, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = Grid.Item(nIndex, Grid.Cols("Per").Index)
                    gclsDataExp.Add(meExpTemp, 4, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                    gclsDataExp.Add(meExpTemp, 13, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                    gclsDataExp.Add(meExpTemp, 21, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                End If
                ' Code 54 stores its Per value as item 3, sets item 7 to 1 and zeroes item 10.
                nIndex = Grid.FindRow(CStr(54), 0, Grid.Cols("Mdl").Index, True, True)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 3, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = Grid.Item(nIndex, Grid.Cols("Per").Index)
                    gclsDataExp.Add(meExpTemp, 7, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 1
                    gclsDataExp.Add(meExpTemp, 10, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = 0
                End If
                Grid = Nothing
        End Select

        ' For eMinkan, estimates 0, 2 and 3 use gridRitu0 with Move 0, and any other estimate uses
        ' gridRitu1 with Move 1; for example, n見積書 = 2 gives nDisp 0 and n 0. Other types use the
        ' estimate number itself as the grid selector, with Move 1.
        Select Case meExpTemp
            Case geExpDisp.eMinkan
                Select Case n見積書
                    Case 0, 2, 3
                        nDisp = 0
                        n = 0
                    Case Else
                        nDisp = 1
                        n = 1
                End Select
            Case Else
                nDisp = n見積書
                n = 1
        End Select

        ' Choose is 1-based, so nDisp 0 selects gridRitu0 and 1 selects gridRitu1. Because the
        ' grid is held as Object, the calls below are late bound.
        Dim objGrid As Object = Choose(nDisp + 1, Me.gridRitu0, Me.gridRitu1)

        Select Case meExpTemp
            ' For eDenki, code 51 goes to item 54, 53 to 51 and 54 to 53, while 55 and 56 keep
            ' their own numbers; code 52 is not read. Each value passes through GW_RoundDown with
            ' 2 before it is stored.
            Case geExpDisp.eDenki
                ' 電気
                nIndex = objGrid.FindRow(51, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 54, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If
                nIndex = objGrid.FindRow(53, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 51, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If
                nIndex = objGrid.FindRow(54, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 53, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If
                nIndex = objGrid.FindRow(55, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 55, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If
                nIndex = objGrid.FindRow(56, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 56, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If

            Case geExpDisp.eSuidouSai
                ' Each code from 51 to 58 is stored under the same item number, and absent codes
                ' are skipped.
                For nNo = 51 To 58
                    nIndex = objGrid.FindRow(nNo, 0, objGrid.Cols("Mdl").Index, True, True, False)
                    If nIndex > -1 Then
                        gclsDataExp.Add(meExpTemp, nNo, 1, n見積書)
                        gclsDataExp.Move = n
                        gclsDataExp.Result = GW_RoundDown(objGrid.item(nIndex, objGrid.Cols("Per").index), 2)
                    End If
                Next

            Case Else
                ' Codes 51, 53 and 54 are stored under their own numbers; code 52 is stored only
                ' when bPrint is set.
                nIndex = objGrid.FindRow(51, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 51, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If

                ' bPrint stays False for eMinkan and eKoukyo; for other types it becomes True only
                ' when mValue.ImageUp.Value equals 1.
                bPrint = False
                Select Case meExpTemp
                    Case geExpDisp.eMinkan, geExpDisp.eKoukyo

                    Case Else
                        If mValue.ImageUp.Value = 1 Then
                            bPrint = True
                        End If
                End Select
                If bPrint Then
                    nIndex = objGrid.FindRow(52, 0, objGrid.Cols("Mdl").Index, True, True, False)
                    If nIndex > -1 Then
                        gclsDataExp.Add(meExpTemp, 52, 1, n見積書)
                        gclsDataExp.Move = n
                        gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                    End If
                End If

                nIndex = objGrid.FindRow(53, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 53, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If

                nIndex = objGrid.FindRow(54, 0, objGrid.Cols("Mdl").Index, True, True, False)
                If nIndex > -1 Then
                    gclsDataExp.Add(meExpTemp, 54, 1, n見積書)
                    gclsDataExp.Move = n
                    gclsDataExp.Result = GW_RoundDown(objGrid.Item(nIndex, objGrid.Cols("Per").Index), 2)
                End If
        End Select
        objGrid = Nothing

        ' Clears any error left by a skipped statement so that it does not remain in Err after the
        ' save.
        If Err.Number Then Call Err.Clear()
    End Sub

End Class
