' Edits one row of the vsgList grid in a dialog and writes the result to the database. geKind
' picks the dialog class, the fields copied into it, and the table and columns of the UPDATE.
' Edited values are first written back to the grid, and the SQL is then built from the grid cells,
' not from the dialog. After a successful update the memo is saved and gbNeedSave is set. On
' error, a message is shown and the list is reloaded through G_ListRefresh.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    Sub G_LineEdit(ByRef Row As Integer)
        ' Errors do not stop the routine. Err is checked after the database update and at the end,
        ' where an error is shown to the user and cleared, and the list is reloaded from the database.
        On Error Resume Next

        ' Declared As Object so the dialog is late-bound under Option Strict Off, and the three
        ' dialog classes can be driven through the same member names.
        Dim i As Object

        Dim s As String
        Dim n As Short

        ' This tests the grid's current row, not the Row argument, so nothing happens while the
        ' cursor is on the grid's last row.
        If vsgList.Row = vsgList.Rows.Count - 1 Then Exit Sub

        ' Wod uses dlgEditWood and Wds uses dlgEditWoodSub; every other kind, Ken and Pac
        ' included, uses dlgEditCyvirel and is told apart later by CyvirelKind.
        Select Case geKind
            Case genmKind.geKindWod
                i = New dlgEditWood
            Case genmKind.geKindWds
                i = New dlgEditWoodSub
            Case Else
                i = New dlgEditCyvirel
        End Select

        i.Code = vsgList(Row, "Code")
        i.cName = vsgList(Row, "cName")
        i.cStand = vsgList(Row, "cStand")
        i.cUnit = vsgList(Row, "cUnit")
        i.Memo = vsgList(Row, "Memo")

        Select Case geKind
            Case genmKind.geKindWod
                i.HC = vsgList(Row, "HC")
                i.UserCode = vsgList(Row, "Extra1")
                i.BasicCode = vsgList(Row, "Extra2")
                ' Grid columns Price1 to Price10 go into the zero-based dialog array, so Price1
                ' lands in Price(0).
                For n = 1 To 10
                    i.Price(n - 1) = vsgList(Row, "Price" & n)
                Next
            Case genmKind.geKindWds
                i.HC = vsgList(Row, "HC")
            Case genmKind.geKindKen
                i.CyvirelKind = 2
                ' The Ken dialog also gets column 2 and the UserData of the current vsgGroup3 row,
                ' so that grid's selection must match the row being edited.
                i.TikuName = vsgGroup3(vsgGroup3.Row, 2)
                i.KenCode = vsgList(Row, "県Code")
                i.KenInfo = vsgGroup3.Rows(vsgGroup3.Row).UserData
                ' The Ken price count comes from glBasePriceFieldMax instead of a fixed 10; if it
                ' is 0 the loop does not run and no prices are copied.
                For n = 1 To glBasePriceFieldMax
                    i.Price(n - 1) = vsgList(Row, "Price" & n)
                Next
            Case genmKind.geKindPac
                i.CyvirelKind = 3
                s = ""
                For n = 1 To 3
                    i.Price(n - 1) = vsgList(Row, "Price" & n)
                    ' Row 0 holds the column headers, so TikuName becomes the three price headers
                    ' joined by semicolons, for example "A;B;C;" with a trailing semicolon.
                    s = s & vsgList(0, "Price" & n) & ";"
                Next
                i.TikuName = s
            Case Else
                i.CyvirelKind = 1
                For n = 1 To 10
                    i.Price(n - 1) = vsgList(Row, "Price" & n)
                Next
        End Select

        Call i.G_ShowEdit()

        ' The grid is updated only when the dialog was not cancelled; the SQL built below reads
        ' these cells, so they must be written first.
        If i.Cancel = False Then
            vsgList(Row, "cName") = i.cName
            vsgList(Row, "cStand") = i.cStand
            vsgList(Row, "cUnit") = i.cUnit
            ' Every kind gets the stamp from gsPriceDay in the grid, but only the Wod, Wds and
            ' default UPDATEs write a PriceDay column.
            vsgList(Row, "PriceDay") = gsPriceDay
            vsgList(Row, "Memo") = i.Memo

            Select Case geKind
                Case genmKind.geKindWod
                    vsgList(Row, "HC") = i.HC
                    ' HCDisplay is rebuilt from the new HC so the shown word matches it; the
                    ' UPDATE converts HC back through GetPlantHCWord2Num.
                    vsgList(Row, "HCDisplay") = GetPlantHCNum2Word(vsgList(Row, "HC"))
                    vsgList(Row, "Extra1") = i.UserCode
                    vsgList(Row, "Extra2") = i.BasicCode
                    For n = 1 To 10
                        vsgList(Row, "Price" & n) = i.Price(n - 1)
                    Next
                Case genmKind.geKindWds
                    vsgList(Row, "HC") = i.HC
                    vsgList(Row, "HCDisplay") = GetPlantHCNum2Word(vsgList(Row, "HC"))
                Case genmKind.geKindKen
                    For n = 1 To glBasePriceFieldMax
                        vsgList(Row, "Price" & n) = i.Price(n - 1)
                    Next
                    vsgList(Row, "県Code") = i.KenCode
                Case genmKind.geKindPac
                    For n = 1 To 3
                        vsgList(Row, "Price" & n) = i.Price(n - 1)
                    Next
                Case Else
                    For n = 1 To 10
                        vsgList(Row, "Price" & n) = i.Price(n - 1)
                    Next
            End Select

            ' s still holds the Pac header string, so it is cleared before the SQL is assembled.
            s = ""
            Select Case geKind
                Case genmKind.geKindWod
                    s = s & "UPDATE Woody "
                    s = s & "SET HC=" & GetPlantHCWord2Num(vsgList(Row, "HC")) & ","
                    ' Appending "" turns an empty or Null cell into a string, and Replace doubles
                    ' single quotes, so it's becomes 'it''s' inside the literal.
                    s = s & "cName='" & Replace(vsgList(Row, "cName") & "", "'", "''") & "',"
                    s = s & "cStand='" & Replace(vsgList(Row, "cStand") & "", "'", "''") & "',"
                    s = s & "cUnit='" & Replace(vsgList(Row, "cUnit") & "", "'", "''") & "',"
                    For n = 1 To 10
                        ' Each price ends with a comma so the next assignment, Extra1, follows in
                        ' the same SET list.
                        s = s & "Price" & n & "=" & ThatsNullNum(vsgList(Row, "Price" & n)) & ","
                    Next
                    s = s & "Extra1='" & Replace(vsgList(Row, "Extra1") & "", "'", "''") & "',"
                    s = s & "Extra2='" & Replace(vsgList(Row, "Extra2") & "", "'", "''") & "', "
                    s = s & "PriceDay='" & vsgList(Row, "PriceDay") & "' "
                    s = s & "WHERE Code='" & vsgList(Row, "Code") & "';"

                Case genmKind.geKindWds
                    s = s & "UPDATE WoodySub "
                    s = s & "SET HC=" & GetPlantHCWord2Num(vsgList(Row, "HC")) & ","
                    s = s & "cName='" & Replace(vsgList(Row, "cName") & "", "'", "''") & "',"
                    s = s & "cStand='" & Replace(vsgList(Row, "cStand") & "", "'", "''") & "',"
                    s = s & "cUnit='" & Replace(vsgList(Row, "cUnit") & "", "'", "''") & "', "
                    s = s & "PriceDay='" & vsgList(Row, "PriceDay") & "' "
                    s = s & "WHERE Code='" & vsgList(Row, "Code") & "';"
                Case genmKind.geKindKen
                    s = s & "UPDATE Cyvirel_Base "
                    s = s & "SET cName='" & Replace(vsgList(Row, "cName") & "", "'", "''") & "',"
                    s = s & "cStand='" & Replace(vsgList(Row, "cStand") & "", "'", "''") & "',"
                    s = s & "cUnit='" & Replace(vsgList(Row, "cUnit") & "", "'", "''") & "',"
                    For n = 1 To glBasePriceFieldMax
                        s = s & "Price" & n & "=" & ThatsNullNum(vsgList(Row, "Price" & n)) & ","
                    Next
                    s = s & "[Index]=" & GS_Null(vsgList(Row, "Index")) & ","
                    s = s & "[県Code]='" & Replace(vsgList(Row, "県Code") & "", "'", "''") & "' "
                    s = s & "WHERE Code='" & vsgList(Row, "Code") & "';"
                    ' Area edits run two updates: Cyvirel_Base here, then the same name, standard and
                    ' unit in Cyvirel at the shared Execute below, so both tables agree.
                    gclsDbCyvirel.Execute(s)

                    ' s is cleared after the first Execute so the second statement for the Cyvirel
                    ' table starts empty.
                    s = ""
                    s = s & "UPDATE Cyvirel "
                    s = s & "SET cName='" & Replace(vsgList(Row, "cName") & "", "'", "''") & "',"
                    s = s & "cStand='" & Replace(vsgList(Row, "cStand") & "", "'", "''") & "',"
                    s = s & "cUnit='" & Replace(vsgList(Row, "cUnit") & "", "'", "''") & "'"
                    s = s & " WHERE Code='" & vsgList(Row, "Code") & "';"
                Case genmKind.geKindPac
                    s = s & "UPDATE Cyvirel_PackageStand "
                    ' The package table uses its own column names: cName, cStand and cUnit map to
                    ' pName, pStand and pUnit; Price1 to Price3 map to Price, PriceKen and
                    ' PriceKei; and the key column is PStandCode.
                    s = s & "SET pName='" & Replace(vsgList(Row, "cName") & "", "'", "''") & "',"
                    s = s & "pStand='" & Replace(vsgList(Row, "cStand") & "", "'", "''") & "',"
                    s = s & "pUnit='" & Replace(vsgList(Row, "cUnit") & "", "'", "''") & "'  ,"
                    s = s & "Price=" & ThatsNullNum(vsgList(Row, "Price1")) & ", "
                    s = s & "PriceKen=" & ThatsNullNum(vsgList(Row, "Price2")) & ", "
                    s = s & "PriceKei=" & ThatsNullNum(vsgList(Row, "Price3")) & " "
                    s = s & "WHERE PStandCode='" & vsgList(Row, "Code") & "';"
                Case Else
                    s = s & "UPDATE Cyvirel "
                    s = s & "SET cName='" & Replace(vsgList(Row, "cName") & "", "'", "''") & "',"
                    s = s & "cStand='" & Replace(vsgList(Row, "cStand") & "", "'", "''") & "',"
                    s = s & "cUnit='" & Replace(vsgList(Row, "cUnit") & "", "'", "''") & "'  ,"
                    For n = 1 To 10
                        s = s & "Price" & n & "=" & ThatsNullNum(vsgList(Row, "Price" & n)) & ", "
                    Next
                    s = s & "[Index]=" & GS_Null(vsgList(Row, "Index")) & ","
                    s = s & "ChangeCode=" & GS_Chon(vsgList(Row, "ChangeCode")) & ", "
                    s = s & "PriceDay='" & vsgList(Row, "PriceDay") & "' "
                    s = s & "WHERE Code='" & vsgList(Row, "Code") & "';"
            End Select
            ' A single Execute serves every kind; for Ken it runs the second, Cyvirel statement.
            gclsDbCyvirel.Execute(s)

            ' The memo is stored separately from the price tables and is written after the update
            ' for every kind, but only when the update succeeded.
            If Err.Number = 0 Then
                ' The memo is keyed by the grid's Code for every kind, Pac included, whose UPDATE
                ' matches that code against PStandCode.
                SaveCyvirelMemo(vsgList(Row, "Code"), vsgList(Row, "Memo"))

                ' The flag is set only after an update without error, so a cancelled or failed
                ' edit does not mark the data as changed.
                gbNeedSave = True
            End If
        End If
        ' The dialog reference is released on every path, cancelled or not.
        i = Nothing

        ' Because of Resume Next, an error anywhere above, such as a missing grid column while
        ' filling the dialog, is reported here, after the routine has run to the end.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "G_LineEdit")
            Err.Clear()
            ' 更新できなかった値を一覧に残さない
            G_ListRefresh("", True)
        End If

    End Sub

End Class
