' Copies the expense-calculation settings chosen on this form into gclsDataExp, with one method
' per setting. Each method refreshes its mValue field from GetExpDetailValue using an item number.
' It then calls gclsDataExp.Add with meExpTemp and that number, and assigns Result and the LclStr
' fields right after, so those values go with that Add. Some methods write nothing when the value
' is below zero or a check box tag is not "1". Save_ImageUP and Save_一般管理費 read mValue.工種区分, so
' their output depends on what Save_工種区分 last stored there.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class formExpCalc
    Inherits System.Windows.Forms.Form

    Private Sub Save_ImageUP()
        ' Any failing statement is skipped and the method carries on; the final Err.Clear keeps
        ' that error from reaching the caller, and every method here follows the same pattern.
        On Error Resume Next

        mValue.ImageUp.Value = GetExpDetailValue(17)

        ' Only a tag of "1" writes item 17; otherwise mValue.ImageUp is still refreshed but
        ' nothing is added.
        If chkImageUp.Tag = "1" Then

            gclsDataExp.Add(meExpTemp, 17, -1, -1)
            gclsDataExp.Result = mValue.ImageUp.Value
            gclsDataExp.LclStr1 = mValue.ImageUp.Name1
            gclsDataExp.LclStr2 = mValue.ImageUp.Name2
            ' A value of 1 also adds item 8; for eKouwan its Result copies the current 工種区分 value,
            ' and for any other display it is fixed at 1.
            If mValue.ImageUp.Value = 1 Then
                gclsDataExp.Add(meExpTemp, 8, -1, -1)
                Select Case meExpTemp
                    Case geExpDisp.eKouwan
                        gclsDataExp.Result = mValue.工種区分.Value
                    Case Else
                        gclsDataExp.Result = 1
                End Select
            End If
        End If
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' The caller supplies the item number, so the same code can store under different numbers;
    ''' three name strings are kept here, against two in most other methods.
    ''' </summary>
    Private Sub Save_工種区分(ByVal nMdl As Short)
        On Error Resume Next

        mValue.工種区分.Value = GetExpDetailValue(nMdl)

        gclsDataExp.Add(meExpTemp, nMdl, -1, -1)
        gclsDataExp.Result = mValue.工種区分.Value
        gclsDataExp.LclStr1 = mValue.工種区分.Name1
        gclsDataExp.LclStr2 = mValue.工種区分.Name2
        gclsDataExp.LclStr3 = mValue.工種区分.Name3
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_工事場所(ByVal nMdl As Short)
        On Error Resume Next

        mValue.工事場所.Value = GetExpDetailValue(nMdl)

        gclsDataExp.Add(meExpTemp, nMdl, -1, -1)
        gclsDataExp.Result = mValue.工事場所.Value

        gclsDataExp.LclStr1 = mValue.工事場所.Name1
        gclsDataExp.LclStr2 = mValue.工事場所.Name2
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_砂防工事()
        On Error Resume Next

        mValue.砂防補正.Value = GetExpDetailValue(13)

        ' A value of -1 or lower leaves item 13 out altogether.
        If mValue.砂防補正.Value > -1 Then
            gclsDataExp.Add(meExpTemp, 13, -1, -1)
            gclsDataExp.Result = mValue.砂防補正.Value
            gclsDataExp.LclStr1 = mValue.砂防補正.Name1
            gclsDataExp.LclStr2 = mValue.砂防補正.Name2
        End If
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_大都市補正()
        On Error Resume Next

        mValue.大都市補正.Value = GetExpDetailValue(27)

        If mValue.大都市補正.Value > -1 Then
            ' The same value and names are written under both 27 and 28.
            gclsDataExp.Add(meExpTemp, 27, -1, -1)
            gclsDataExp.Result = mValue.大都市補正.Value
            gclsDataExp.LclStr1 = mValue.大都市補正.Name1
            gclsDataExp.LclStr2 = mValue.大都市補正.Name2

            gclsDataExp.Add(meExpTemp, 28, -1, -1)
            gclsDataExp.Result = mValue.大都市補正.Value
            gclsDataExp.LclStr1 = mValue.大都市補正.Name1
            gclsDataExp.LclStr2 = mValue.大都市補正.Name2
        End If
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_機器間接費()
        On Error Resume Next

        mValue.機器間接費.Value = GetExpDetailValue(29)

        If mValue.機器間接費.Value > -1 Then
            Dim i As Integer
            gclsDataExp.Add(meExpTemp, 29, -1, -1)
            gclsDataExp.Result = mValue.機器間接費.Value
            gclsDataExp.LclStr1 = mValue.機器間接費.Name1
            gclsDataExp.LclStr2 = mValue.機器間接費.Name2

            '使用料
            gclsDataExp.Add(meExpTemp, 35, -1, -1)
            ' Item 35 uses the third Add argument as a slot: -1 holds lSetubiIndex, -2000 and
            ' -1000 hold the upper bounds of the two code arrays, and each code entry sits on a
            ' slot in between.
            gclsDataExp.Result = mudtKiki.lSetubiIndex
            gclsDataExp.Add(meExpTemp, 35, -2000, -1)
            gclsDataExp.Result = UBound(mudtKiki.sCode)
            For i = 0 To UBound(mudtKiki.sCode)
                ' Code i goes to slot i - 1999, so i = 0 gives -1999 and i = 998 gives -1001; at i
                ' = 999 the slot would reach -1000, the next header, so the loop stops, allowing
                ' at most 999 codes.
                If i - 1999 >= -1000 Then Exit For
                ' Empty codes are skipped but keep their slot number, so gaps remain between
                ' stored entries.
                If Len(mudtKiki.sCode(i)) > 0 Then
                    gclsDataExp.Add(meExpTemp, 35, i - 1999, -1)
                    gclsDataExp.LclStr1 = mudtKiki.sCode(i)
                    ' Result carries the A quantity and Total the B quantity for that code.
                    gclsDataExp.Result = mudtKiki.cQuantA(i)
                    gclsDataExp.Total = mudtKiki.cQuantB(i)
                End If
            Next
            gclsDataExp.Add(meExpTemp, 35, -1000, -1)
            gclsDataExp.Result = UBound(mudtKiki.sCodeSI)
            For i = 0 To UBound(mudtKiki.sCodeSI)
                ' Same scheme shifted by 1000: i = 0 gives -999 up to i = 998 giving -1, and the
                ' loop stops before the slot would reach 0.
                If i - 999 >= 0 Then Exit For
                If Len(mudtKiki.sCodeSI(i)) > 0 Then
                    gclsDataExp.Add(meExpTemp, 35, i - 999, -1)
                    gclsDataExp.LclStr1 = mudtKiki.sCodeSI(i)
                    gclsDataExp.Result = mudtKiki.cQuantSIA(i)
                    gclsDataExp.Total = mudtKiki.cQuantSIB(i)
                End If
            Next

            gclsDataExp.Add(meExpTemp, 37, -1, -1)
            gclsDataExp.Result = mudtKiki.lKikiIndex
        End If
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_一般管理費()
        On Error Resume Next

        ' The value is refreshed in mValue, but Result below does not use it: it is 2 only for
        ' eDouro when 工種区分 equals 7, and 1 otherwise.
        mValue.一般管理費率.Value = GetExpDetailValue(3)

        gclsDataExp.Add(meExpTemp, 3, -1, -1)
        gclsDataExp.LclStr3 = mValue.一般管理費率.Name3

        Select Case meExpTemp
            Case geExpDisp.eDouro
                If mValue.工種区分.Value = 7 Then
                    gclsDataExp.Result = 2
                Else
                    gclsDataExp.Result = 1
                End If
            Case Else
                gclsDataExp.Result = 1
        End Select
        gclsDataExp.LclStr2 = ""
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_契約保障()
        On Error Resume Next

        mValue.契約保障.Value = GetExpDetailValue(10)

        gclsDataExp.Add(meExpTemp, 10, -1, -1)
        gclsDataExp.Result = mValue.契約保障.Value
        gclsDataExp.LclStr1 = mValue.契約保障.Name1
        gclsDataExp.LclStr2 = mValue.契約保障.Name2
        gclsDataExp.LclStr3 = mValue.契約保障.Name3
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub Save_前払金()
        On Error Resume Next

        mValue.前払割合.Value = GetExpDetailValue(7)

        gclsDataExp.Add(meExpTemp, 7, -1, -1)
        gclsDataExp.Result = mValue.前払割合.Value
        gclsDataExp.LclStr1 = mValue.前払割合.Name1
        gclsDataExp.LclStr2 = mValue.前払割合.Name2
        gclsDataExp.LclStr3 = mValue.前払割合.Name3
        If Err.Number Then Err.Clear()
    End Sub

End Class
