' Adds a new entry to the list grid on formTop. G_LineAddInput makes a new code for the current
' geKind, gathers the values from an edit dialog into an array keyed by column Index + 1, and
' passes it to G_LineAddUpdate. G_LineAddUpdate inserts a blank row at the current grid row, fills
' it, and INSERTs it into the table for the kind (Woody, WoodySub or Cyvirel). For the Cyvirel,
' Ext, Man and Usr kinds it first frees an Index value in both the grid and the Cyvirel table by
' moving later entries up by one. Both methods run under On Error Resume Next and check Err at the
' end, and gbNeedSave is set only when G_LineAddUpdate returns True.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class formTop
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts the entry in sAry at the current grid row and writes it to the database. sAry holds
    ''' each column's value at that column's Index + 1, as filled by G_LineAddInput. Returns True
    ''' when the entry was written.
    ''' </summary>
    Public Function G_LineAddUpdate(ByRef sAry() As String) As Boolean
        ' Errors do not stop the method, so later steps still run after a failure. A failed INSERT
        ' is shown to the user and the list is reloaded from the database; any other error that is
        ' kept to the end is shown only in staff mode.
        On Error Resume Next
        ' All cell access goes through named columns, so sAry's slots follow the grid's current
        ' column order.
        Dim p_fg As C1.Win.C1FlexGrid.C1FlexGrid = Me.VsgList
        Dim IsNum As Boolean
        Dim strSQL As String
        Dim i As Short
        Dim new_index As Integer
        Dim p_row As Integer

        Dim bm As Integer

        ' BeginUpdate holds repainting until EndUpdate below; because errors do not leave the
        ' method, that EndUpdate is reached even after a failure.
        p_fg.BeginUpdate()
        p_row = p_fg.Row
        If geKind = genmKind.geKindCyvirel Or geKind = genmKind.geKindExt Or geKind = genmKind.geKindMan Or geKind = genmKind.geKindUsr Then
            ' An entry whose Code has 11 characters and whose cStand contains ⇒ sets IsNum, and
            ' for it no Index is assigned and nothing is renumbered.
            If Len(sAry(p_fg.Cols("Code").Index + 1)) = 11 And InStr(sAry(p_fg.Cols("cStand").Index + 1), "⇒") Then IsNum = True
            If IsNum = False Then
                ' If the current row's Index is 0, the new entry gets one more than the highest
                ' Index from this row up to row 1; e.g. values 3, 5 and 2 give 6. Otherwise it
                ' takes the current row's Index, and that row moves down.
                If p_fg.Item(p_row, "Index") = 0 Then
                    bm = 0
                    For i = p_row To 1 Step -1
                        If p_fg.Item(i, "Index") > bm Then
                            bm = p_fg.Item(i, "Index")
                        End If
                    Next i
                    new_index = bm + 1
                Else
                    new_index = p_fg.Item(p_row, "Index")
                End If

                ' Every grid row whose Index is at or above new_index moves up by one before the
                ' blank row goes in, so new_index is free; e.g. with new_index 4, rows holding 4
                ' and 5 become 5 and 6.
                For i = p_fg.Rows.Fixed To p_fg.Rows.Count - 1
                    If p_fg.Item(i, "Index") >= new_index Then
                        p_fg.Item(i, "Index") = p_fg.Item(i, "Index") + 1
                    End If
                Next i
            End If

            ' AddItem inserts at p_row, so the formerly current row moves down one and p_row now
            ' addresses the new entry.
            p_fg.AddItem("", p_row)

            If IsNum = False Then
                p_fg.Item(p_row, "Index") = new_index

                ' The same shift is made in the database, limited to Codes from the vsgGroup3
                ' current row's column 1 value (inclusive) up to its column 2 value (exclusive),
                ' and run against both gclsDbBox and gclsDbCyvirel.
                strSQL = ""
                strSQL = strSQL & "UPDATE Cyvirel "
                strSQL = strSQL & "SET [Index]=[Index]+1 "
                strSQL = strSQL & "WHERE [Index]>=" & new_index & " AND "
                strSQL = strSQL & "[Code]>='" & Replace(CStr(Me.vsgGroup3.Item(Me.vsgGroup3.Row, 1)), "'", "''") & "' AND "
                strSQL = strSQL & "[Code]< '" & Replace(CStr(Me.vsgGroup3.Item(Me.vsgGroup3.Row, 2)), "'", "''") & "';"
                gclsDbBox.Execute(strSQL)
                gclsDbCyvirel.Execute(strSQL)
            End If
        Else
            p_fg.AddItem("", p_row)
        End If

        M_GridRowNumber()

        M_SetIndexUser()
        ' The new row is filled from sAry at each column's Index + 1, the slots G_LineAddInput
        ' wrote.
        p_fg.Item(p_row, "Code") = sAry(p_fg.Cols("Code").Index + 1)
        If geKind = genmKind.geKindWod Or geKind = genmKind.geKindWds Then
            Me.vsgList.Item(p_row, "HC") = sAry(p_fg.Cols("HC").Index + 1)
            Me.vsgList.Item(p_row, "HCDisplay") = GetPlantHCNum2Word(Me.vsgList.Item(p_row, "HC"))
        End If
        p_fg.Item(p_row, "cName") = sAry(p_fg.Cols("cName").Index + 1)
        p_fg.Item(p_row, "cStand") = sAry(p_fg.Cols("cStand").Index + 1)
        p_fg.Item(p_row, "cUnit") = sAry(p_fg.Cols("cUnit").Index + 1)
        ' WoodySub entries carry no prices; for other kinds columns Price1 up to PriceGetCount's
        ' value are filled.
        If geKind <> genmKind.geKindWds Then
            For i = 1 To Me.GetPriceCount()
                p_fg.Item(p_row, "Price" & i) = GS_NumFormat(sAry(p_fg.Cols("Price" & i).Index + 1))
            Next
        End If
        If geKind = genmKind.geKindWod Then
            p_fg.Item(p_row, "Extra1") = sAry(p_fg.Cols("Extra1").Index + 1)
            p_fg.Item(p_row, "Extra2") = sAry(p_fg.Cols("Extra2").Index + 1)
            M_AddWoodMidle(sAry(p_fg.Cols("cName").Index + 1))
        End If
        ' PriceDay comes from gsPriceDay, not from sAry, and the same value goes into the INSERT.
        p_fg.Item(p_row, "PriceDay") = gsPriceDay

        p_fg.Item(p_row, "Memo") = sAry(p_fg.Cols("Memo").Index + 1)

        Select Case geKind
            Case genmKind.geKindWod
                ' HC goes in unquoted through Str, which uses a period as decimal separator
                ' regardless of locale.
                strSQL = "INSERT INTO Woody(Code,HC,cName,cStand,cUnit,"
                strSQL = strSQL & " Price1,Price2,Price3,Price4,Price5,"
                strSQL = strSQL & " Price6,Price7,Price8,Price9,Price10,Extra1,Extra2,PriceDay) "
                strSQL = strSQL & "VALUES('" & Replace(sAry(p_fg.Cols("Code").Index + 1), "'", "''") & "',"
                strSQL = strSQL & Str(CDbl(sAry(p_fg.Cols("HC").Index + 1))) & ",'" & Replace(sAry(p_fg.Cols("cName").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cStand").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cUnit").Index + 1), "'", "''") & "',"
                ' Prices pass through ToCur and are written unquoted as numbers.
                strSQL = strSQL & " " & ToCur(sAry(p_fg.Cols("Price1").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price2").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price3").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price4").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price5").Index + 1)) & ","
                strSQL = strSQL & " " & ToCur(sAry(p_fg.Cols("Price6").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price7").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price8").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price9").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price10").Index + 1)) & ","
                strSQL = strSQL & "'" & Replace(sAry(p_fg.Cols("Extra1").Index + 1), "'", "''") & "',"
                strSQL = strSQL & "'" & Replace(sAry(p_fg.Cols("Extra2").Index + 1), "'", "''") & "',"
                strSQL = strSQL & "'" & gsPriceDay & "');"
                gclsDbCyvirel.Execute(strSQL)

            Case genmKind.geKindWds
                strSQL = "INSERT INTO WoodySub(Code,HC,cName,cStand,cUnit,PriceDay)"
                strSQL = strSQL & "VALUES('" & Replace(sAry(p_fg.Cols("Code").Index + 1), "'", "''") & "',"
                strSQL = strSQL & Str(CDbl(sAry(p_fg.Cols("HC").Index + 1))) & ",'" & Replace(sAry(p_fg.Cols("cName").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cStand").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cUnit").Index + 1), "'", "''") & "','"
                strSQL = strSQL & gsPriceDay & "');"
                gclsDbCyvirel.Execute(strSQL)

            Case Else

                ' The Cyvirel INSERT takes [Index] from the grid row as set above, through
                ' GS_Null, so table and grid keep the same order.
                strSQL = "INSERT INTO Cyvirel(Code,cName,cStand,cUnit,"
                strSQL = strSQL & " Price1,Price2,Price3,Price4,Price5,"
                strSQL = strSQL & " Price6,Price7,Price8,Price9,Price10,[Index],PriceDay) "
                strSQL = strSQL & "VALUES('" & Replace(sAry(p_fg.Cols("Code").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cName").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cStand").Index + 1), "'", "''") & "','"
                strSQL = strSQL & Replace(sAry(p_fg.Cols("cUnit").Index + 1), "'", "''") & "',"
                strSQL = strSQL & " " & ToCur(sAry(p_fg.Cols("Price1").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price2").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price3").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price4").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price5").Index + 1)) & ","
                strSQL = strSQL & " " & ToCur(sAry(p_fg.Cols("Price6").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price7").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price8").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price9").Index + 1)) & ","
                strSQL = strSQL & ToCur(sAry(p_fg.Cols("Price10").Index + 1)) & ","
                strSQL = strSQL & GS_Null(p_fg.Item(p_row, "Index")) & ",'" & gsPriceDay & "');"
                gclsDbCyvirel.Execute(strSQL)

        End Select

        ' The memo is saved separately for every kind and is not part of the INSERT. It is saved
        ' only when the INSERT succeeded; a failure is shown here, because the calls below clear Err.
        If Err.Number = 0 Then
            ' Only this branch returns True, which is what lets G_LineAddInput set gbNeedSave.
            Call SaveCyvirelMemo(sAry(p_fg.Cols("Code").Index + 1), sAry(p_fg.Cols("Memo").Index + 1))
            G_LineAddUpdate = True
        Else
            MsgBox(Err.Description, MsgBoxStyle.Critical, "G_LineAddUpdate")
        End If

        ' These steps run on success and failure alike, so the grid is renumbered and repainting
        ' is resumed either way.
        M_RowForeColor(p_row)
        M_GridRowNumber()
        p_fg.EndUpdate()
        p_fg = Nothing
        ' 登録できなかった行と並順を一覧に残さない
        If Not G_LineAddUpdate Then G_ListRefresh("", True)

        ' Clearing Err here keeps the caller's own Err check from showing the same error again.
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "G_LineAddUpdate")
            End If
            Err.Clear()
        End If
    End Function

    Public Sub G_LineAddInput(ByRef Row As Integer)
        On Error Resume Next
        ' Nothing is added when the grid has only fixed rows, since the insert position and
        ' default values come from a data row.
        If Me.vsgList.Rows.Count = Me.vsgList.Rows.Fixed Then Exit Sub

        Dim objDlgEdit As Object
        Dim i As Short
        Dim LineData() As String
        Dim new_Row As Integer

        If new_Row = -1 Then new_Row = Me.vsgList.Row
        ' LineData runs from 0 to Cols.Count, so every column's Index + 1 slot fits.
        ReDim LineData(Me.vsgList.Cols.Count)
        Dim strNewCyvirelCode As String
        Select Case geKind
            Case genmKind.geKindWod
                strNewCyvirelCode = Me.GS_NewCodeWood("")
            Case genmKind.geKindWds
                strNewCyvirelCode = Me.GS_NewCodeWoodSub()
            ' geKindKen always gets an empty code, so for that kind only the message below is
            ' shown and no dialog opens.
            Case genmKind.geKindKen
                strNewCyvirelCode = ""
            Case Else
                strNewCyvirelCode = Me.GS_NewCodeCyvirel("", "")
        End Select

        ' An empty code means no new code could be made, and nothing is added.
        If strNewCyvirelCode = "" Then
            MsgBox("この場所は満杯になりました。" & vbCrLf & "他の場所を指定して下さい。", MsgBoxStyle.Exclamation, "確認メッセージ")
        Else
            ' The dialog is held as Object and used late bound, so each of the three dialog
            ' classes must expose the members called below.
            Select Case geKind
                Case genmKind.geKindWod
                    objDlgEdit = New dlgEditWood
                Case genmKind.geKindWds
                    objDlgEdit = New dlgEditWoodSub
                Case Else
                    objDlgEdit = New dlgEditCyvirel
            End Select
            objDlgEdit.G_Clear()

            ' When the last row is current, defaults come from the row above, but only with more
            ' than two rows; e.g. with 3 rows and row 2 current, row 1 is copied, while with 2
            ' rows nothing is.
            If Me.vsgList.Row = Me.vsgList.Rows.Count - 1 Then
                If Me.vsgList.Rows.Count > 2 Then
                    objDlgEdit.cName = Me.vsgList.Item(Me.vsgList.Row - 1, "cName")
                    objDlgEdit.cUnit = Me.vsgList.Item(Me.vsgList.Row - 1, "cUnit")
                End If
            Else
                objDlgEdit.cName = Me.vsgList.Item(Me.vsgList.Row, "cName")
                objDlgEdit.cUnit = Me.vsgList.Item(Me.vsgList.Row, "cUnit")
            End If
            ' Wood kinds start HC at 1000.
            If geKind = genmKind.geKindWod Or geKind = genmKind.geKindWds Then objDlgEdit.HC = 1000

            objDlgEdit.G_ShowAdd()
            ' A cancelled dialog writes nothing and leaves gbNeedSave unchanged.
            If Not objDlgEdit.Cancel Then
                LineData(1) = ""
                LineData(Me.vsgList.Cols("Code").Index + 1) = strNewCyvirelCode
                If geKind = genmKind.geKindWod Or geKind = genmKind.geKindWds Then
                    LineData(Me.vsgList.Cols("HC").Index + 1) = objDlgEdit.HC
                End If
                LineData(Me.vsgList.Cols("cName").Index + 1) = objDlgEdit.cName
                LineData(Me.vsgList.Cols("cStand").Index + 1) = objDlgEdit.cStand
                LineData(Me.vsgList.Cols("cUnit").Index + 1) = objDlgEdit.cUnit

                If geKind <> genmKind.geKindWds Then
                    For i = 1 To Me.GetPriceCount()
                        ' The dialog's prices are zero-based, so Price(0) fills column Price1.
                        LineData(Me.vsgList.Cols("Price" & i).Index + 1) = VB6.Format(objDlgEdit.Price(i - 1), "")
                    Next
                End If
                If geKind = genmKind.geKindWod Then
                    LineData(Me.vsgList.Cols("Extra1").Index + 1) = objDlgEdit.UserCode
                    LineData(Me.vsgList.Cols("Extra2").Index + 1) = objDlgEdit.BasicCode
                End If
                If geKind <> genmKind.geKindWod And geKind <> genmKind.geKindWds Then
                    LineData(Me.vsgList.Cols("ChangeCode").Index + 1) = objDlgEdit.ChangeCode
                End If
                LineData(Me.vsgList.Cols("Memo").Index + 1) = objDlgEdit.Memo

                ' 登録できたときだけ保存が要る
                If Me.G_LineAddUpdate(LineData) Then
                    gbNeedSave = True
                End If
            End If

            ' The dialog is closed and disposed whether it was cancelled or not.
            CType(objDlgEdit, Form).Close()
            CType(objDlgEdit, Form).Dispose()
            objDlgEdit = Nothing
        End If

        ' Errors still set here are shown only in staff mode and then cleared.
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "G_LineAddInput")
            End If
            Err.Clear()
        End If
    End Sub
End Class
