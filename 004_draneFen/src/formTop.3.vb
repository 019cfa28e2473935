' Handles the delete and edit buttons for the four index grids, vsgGroup0 to vsgGroup3, whose
' button arrays pass the grid number as Index. Cyvirel_Ind IDs encode a hierarchy: the
' ten-thousand block is a major category and each hundred block inside it is a middle category.
' Deleting runs in this order: carry category names forward to the next entry, count and then
' delete the Cyvirel price rows whose Code falls in each entry's StrtCode–EndCode range, delete
' the index rows, and offer to remove or keep any parent category left empty. The grids are then
' re-ordered and refreshed. Editing only opens an in-place editor on the selected row.
Imports VB = Microsoft.VisualBasic

Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------
    '名称　　　　　　：目次削除ボタン
    '機能　　　　　　：下位の単価情報とキー情報も削除する
    '------------------------------------------------------------------------------------
    Private Sub cmdIndexDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIndexDelete.Click
        Dim Index As Short = cmdIndexDelete.GetIndex(eventSender)
        ' Any failing statement below is skipped and the following steps still run, so the handler
        ' never stops partway with an error.
        On Error Resume Next
        Dim strOrder, strMonitorCode(1) As String
        Dim i, nRet As Integer
        Dim siRow(), siTopRow() As Integer
        Dim StrtID, EndID, EstmID, KbnID As Integer
        Dim ChkStrtID, ChkEndID As Integer
        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        Dim idxRow, I1, I2 As Integer
        Dim sCode As String = ""
        Dim sCodeLast As String = ""
        Dim Delete1 As Boolean
        Dim dst As DataTable
        Dim dr As DataRow

        ReDim siTopRow(2)
        ReDim siRow(2)

        vsg(0) = vsgGroup0
        vsg(1) = vsgGroup1
        vsg(2) = vsgGroup2
        vsg(3) = vsgGroup3
        With vsg(Index)
            ' Fixed header rows hold no entry, so with no data row selected nothing happens.
            If .Row < .Rows.Fixed Then Exit Sub

            '目次から選択された単価データの最後尾を求める
            nRet = MsgBox("目次「" & .Item(.Row, IIf(Index = 3, 3, 1)) & "」も削除してよろしいですか？", MsgBoxStyle.YesNo, "確認メッセージ")
            ' The prompt names the entry from column 3 in grid 3 and from column 1 in the other
            ' grids; answering No ends the handler before anything changes.
            If nRet = MsgBoxResult.No Then Exit Sub
            I1 = .Row
            idxRow = CInt(.Item(.Row, 0)) '選択位置のIndexIDを求める。（単価区分を求めるにはIndex(=1,2,3)が必要）
            ' StrtID–EndID is the range later passed to ResetCyvirelIndexOrder, and EstmID–KbnID
            ' is the range of Cyvirel_Ind rows to delete. Grid 0 has no case, so StrtID stays 0
            ' and the deletion block below is skipped.
            Select Case Index
                Case 1
                    ' Example: idxRow 30205 gives StrtID and EstmID 30001 and KbnID 39999, which
                    ' is the whole major block. EndID 9999999 extends the reset over every later
                    ' block.
                    StrtID = Int(idxRow * 0.0001) * 10000 + 1
                    EndID = 9999999
                    EstmID = Int(idxRow * 0.0001) * 10000 + 1
                    KbnID = EstmID + 9998
                Case 2
                    ' Example: idxRow 30205 gives StrtID 30001 and EndID 39999 for its major
                    ' block, and EstmID 30201 and KbnID 30299 for its middle block.
                    StrtID = Int(idxRow * 0.0001) * 10000 + 1
                    EndID = StrtID + 9998
                    EstmID = Int(idxRow * 0.01) * 100 + 1
                    KbnID = EstmID + 98
                    ' Reads from the selected entry onward so the major name can be copied to the
                    ' first entry after the middle block being deleted.
                    strOrder = "SELECT [ID],BigIndex FROM Cyvirel_Ind " & _
                        "WHERE [ID] BETWEEN " & idxRow & " AND " & idxRow + 10000 & " " & _
                        "ORDER BY [ID]"
                    dst = gclsDbCyvirel.DataTable(strOrder)
                        If Not dst Is Nothing AndAlso dst.Rows.Count > 0 Then
                            'この大分類で最後のIDをもっているレコードの直前のレコード(つまり大分類で2番め）の大分類名を求める。
                            nRet = Int(dst.Rows(0).Item("ID") * 0.01) * 100 + 1

                            ' The loop stops at the first row outside the selected hundred block
                            ' and keeps the last non-empty BigIndex seen. Afterwards I2 is that
                            ' next block's first row, or past the end.
                            For I2 = 0 To dst.Rows.Count - 1
                                If nRet <> Int(dst.Rows(I2).Item("ID") * 0.01) * 100 + 1 Then Exit For

                                If Len(ThatsNull(dst.Rows(I2).Item("BigIndex"), "")) > 0 Then strMonitorCode(0) = ThatsNull(dst.Rows(I2).Item("BigIndex"), "")
                            Next
                            ' Checking I2 against the row count guards the read of dst.Rows(I2)
                            ' when no later entry exists.
                            If I2 <= dst.Rows.Count - 1 AndAlso (Len(strMonitorCode(0)) > 0 And Len(ThatsNull(dst.Rows(I2).Item("BigIndex"), "")) = 0) Then
                                '大分類で最後の中分類で、かつ大分類名がNullの場合、直前の大分類と同じ名前をセットする。
                                strOrder = "UPDATE Cyvirel_Ind SET BigIndex='" & Replace(strMonitorCode(0), "'", "''") & "' "
                                strOrder = strOrder & "WHERE [ID]=" & dst.Rows(I2).Item("ID")

                                gclsDbCyvirel.Execute(strOrder)
                            End If
                        End If
                        If Not dst Is Nothing Then dst.Dispose()
                Case 3
                    ' Example: idxRow 30205 gives StrtID 30201 and EndID 30299, while EstmID =
                    ' KbnID = 30205, so only that single row is deleted.
                    StrtID = Int(idxRow * 0.01) * 100 + 1
                    EndID = StrtID + 98
                    EstmID = idxRow
                    KbnID = idxRow
                    strOrder = "SELECT [ID],BigIndex,MdlIndex FROM Cyvirel_Ind " & _
                        "WHERE [ID] BETWEEN " & idxRow & " AND " & (idxRow + 100) & " " & _
                        "ORDER BY [ID];"
                    dst = gclsDbCyvirel.DataTable(strOrder)
                        If Not dst Is Nothing AndAlso dst.Rows.Count > 0 Then
                            ' Row 0 is the selected entry, because the query starts at idxRow. Row
                            ' 1 is the following entry, which inherits any blank names.
                            strMonitorCode(0) = ThatsNull(dst.Rows(0).Item("BigIndex"), "")
                            strMonitorCode(1) = ThatsNull(dst.Rows(0).Item("MdlIndex"), "")
                            If dst.Rows.Count > 1 Then
                                If Len(strMonitorCode(0)) > 0 And Len(ThatsNull(dst.Rows(1).Item("BigIndex"), "")) = 0 Then
                                    '現在の中分類と次の中分類の大分類名が異なる場合、次の中分類の大分類名が入っていないときは
                                    '直前の大分類と同じ名前をセットする。
                                    strOrder = "UPDATE Cyvirel_Ind SET BigIndex='" & Replace(strMonitorCode(0), "'", "''") & "' "
                                    strOrder = strOrder & "WHERE [ID]=" & dst.Rows(1).Item("ID")

                                    gclsDbCyvirel.Execute(strOrder)
                                End If
                                If Len(strMonitorCode(1)) > 0 And Len(ThatsNull(dst.Rows(1).Item("MdlIndex"), "")) = 0 Then
                                    '現在の中分類と次の中分類の中分類名が異なる場合でも、次の中分類の中分類名が入っていないときは
                                    '直前の中分類と同じ名前をセットする。
                                    strOrder = "UPDATE Cyvirel_Ind SET MdlIndex='" & Replace(strMonitorCode(1), "'", "''") & "' "
                                    strOrder = strOrder & "WHERE [ID]=" & dst.Rows(1).Item("ID")

                                    gclsDbCyvirel.Execute(strOrder)
                                End If
                            End If
                        End If
                        If Not dst Is Nothing Then dst.Dispose()
            End Select
            ' nRet is reused here as the running count of price rows.
            nRet = 0
            strOrder = "SELECT StrtCode,EndCode FROM Cyvirel_Ind " & _
                "WHERE [ID] BETWEEN " & EstmID & " AND " & KbnID & ";"
            dst = gclsDbCyvirel.DataTable(strOrder)
                If Not dst Is Nothing AndAlso dst.Rows.Count > 0 Then
                    For I = 0 To dst.Rows.Count - 1
                        If Len(ThatsNull(dst.Rows(I).Item("StrtCode"), "")) > 0 And _
                            Len(ThatsNull(dst.Rows(I).Item("EndCode"), "")) > 0 Then
                            ' The range is half-open: a Code equal to StrtCode is counted, but one
                            ' equal to EndCode is not. Entries lacking either bound contribute
                            ' nothing.
                            nRet = nRet + gclsDbCyvirel.ExecuteScalarNum( _
                                "SELECT COUNT(Code) FROM Cyvirel " & _
                                "WHERE Code>='" & Replace(ThatsNull(dst.Rows(I).Item("StrtCode"), ""), "'", "''") & _
                                "' AND Code<'" & Replace(ThatsNull(dst.Rows(I).Item("EndCode"), ""), "'", "''") & "';")
                        End If
                    Next I
                End If
                If Not dst Is Nothing Then dst.Dispose()

            ' With no price rows the second warning is skipped, and deletion proceeds on the first
            ' confirmation alone.
            If nRet > 0 Then
                nRet = MsgBox("削除しようとする目次に " & CStr(nRet) & "個の単価データが含まれています。" & vbCrLf & _
                    "目次を削除した場合、その目次に含まれる単価データはすべて削除され、復活することはできません。" & vbCrLf & _
                    "目次データと単価データを削除してもよろしいですか？" & vbCrLf & vbCrLf & _
                    "通常、単価データを削除するとゴミ箱に入りますが、目次データを削除したときにはゴミ箱に入りませんので、復活することができません。", _
                     MsgBoxStyle.OkCancel, "確認メッセージ")
                If nRet = MsgBoxResult.Cancel Then Exit Sub

            End If
        End With

        If StrtID > 0 'StrtIDに値が入っていればどこかの目次における単価データがある
            strOrder = "SELECT StrtCode,EndCode FROM Cyvirel_Ind " & _
                "WHERE [ID] BETWEEN " & EstmID & " AND " & KbnID & ";"
            dst = gclsDbCyvirel.DataTable(strOrder)
                If Not dst Is Nothing AndAlso dst.Rows.Count > 0 Then
                    For I = 0 To dst.Rows.Count - 1
                        If Len(ThatsNull(dst.Rows(I).Item("StrtCode"), "")) > 0 And _
                            Len(ThatsNull(dst.Rows(I).Item("EndCode"), "")) > 0 Then
                            ' Price records must be removed before the Cyvirel_Ind rows, because their
                            ' code ranges are read from those rows.
                            gclsDbCyvirel.Execute( _
                                "DELETE FROM Cyvirel " & _
                                "WHERE Code>='" & Replace(ThatsNull(dst.Rows(I).Item("StrtCode"), ""), "'", "''") & _
                                "' AND Code<'" & Replace(ThatsNull(dst.Rows(I).Item("EndCode"), ""), "'", "''") & "';")
                            ' The same code range is also deleted through gclsDbBox.
                            gclsDbBox.Execute( _
                                "DELETE FROM Cyvirel " & _
                                "WHERE Code>='" & Replace(ThatsNull(dst.Rows(I).Item("StrtCode"), ""), "'", "''") & _
                                "' AND Code<'" & Replace(ThatsNull(dst.Rows(I).Item("EndCode"), ""), "'", "''") & "';")
                        End If
                    Next I
                End If
                If Not dst Is Nothing Then dst.Dispose()

            ' Removes the selected entry and everything under it: the whole block for grids 1 and
            ' 2, or the single row for grid 3.
            gclsDbCyvirel.Execute( _
                "DELETE FROM Cyvirel_Ind " & _
                "WHERE [ID] BETWEEN " & EstmID & " AND " & KbnID & ";")
            ' Only grids 2 and 3 sit under a parent that this delete can empty. nRet = -1 records
            ' that no follow-up question has been asked.
            If Index > 1 Then
                'ここから大分類目次の削除（内容が0の場合）
                nRet = -1
                '最後の単価データを削除した場合、大分類目次がなくなるときは大分類目次の削除も促す
                ChkStrtID = Int(idxRow * 0.0001) * 10000 + 1
                ChkEndID = ChkStrtID + 9998
                strOrder = "SELECT * FROM Cyvirel_Ind " & _
                    "WHERE [ID] BETWEEN " & ChkStrtID & " AND " & ChkEndID & ";"
                dst = gclsDbCyvirel.DataTable(strOrder)
                    ' The major block has no rows left; its name is taken from vsgGroup1's current
                    ' row. Index becomes 2 so the refresh below works at the major level, and the
                    ' reset range widens to this block through 9999999.
                    If dst Is Nothing OrElse dst.Rows.Count = 0 Then
                        nRet = MsgBox("大分類「" & vsgGroup1.Item(vsgGroup1.Row, 1) & "」の内容がなくなりました。" & vbCrLf & _
                            "大分類「" & vsgGroup1.Item(vsgGroup1.Row, 1) & "」も削除してよろしいですか？", MsgBoxStyle.YesNo, "確認メッセージ")
                        Index = 2

                        StrtID = Int(idxRow * 0.0001) * 10000 + 1
                        EndID = 9999999
                    End If
                    If Not dst Is Nothing Then dst.Dispose()

                '中分類目次の削除（内容が0の場合）
                If nRet = -1 And Index > 2 Then
                    ' Reached only for grid 3 when the major block still has rows; it checks
                    ' whether the selected hundred block is now empty.
                    ChkStrtID = Int(idxRow * 0.01) * 100 + 1
                    ChkEndID = ChkStrtID + 98
                    strOrder = "SELECT * FROM Cyvirel_Ind " & _
                        "WHERE [ID] BETWEEN " & ChkStrtID & " AND " & ChkEndID & ";"
                    dst = gclsDbCyvirel.DataTable(strOrder)
                        If dst Is Nothing OrElse dst.Rows.Count = 0 Then
                            nRet = MsgBox("中分類「" & vsgGroup2.Item(vsgGroup2.Row, 1) & "」の内容がなくなりました。" & vbCrLf & _
                                "中分類「" & vsgGroup2.Item(vsgGroup2.Row, 1) & "」も削除してよろしいですか？", MsgBoxStyle.YesNo, "確認メッセージ")
                            Index = 3

                            ' Only a Yes widens the reset range to the whole major block; a No
                            ' keeps the middle-block range set earlier.
                            If nRet = MsgBoxResult.Yes Then
                                StrtID = Int(idxRow * 0.0001) * 10000 + 1
                                EndID = StrtID + 9998
                            End If
                        End If
                        If Not dst Is Nothing Then dst.Dispose()
                End If

                ' A follow-up question was asked. Yes leaves the emptied category deleted and sets
                ' Delete1 for the refresh below. No recreates one entry at EstmID so the category
                ' still exists.
                If nRet <> -1 Then
                    If nRet = MsgBoxResult.Yes Then
                        Delete1 = True
                    Else
                        'ここから新規目次の作成
                        'キーコードをセットする開始番号を求める
                        Call GetNewUserCodeRange(sCode, sCodeLast)

                        ' The new entry gets a fresh code range from GetNewUserCodeRange and the
                        ' carried-forward names. A "-" fills in for any blank name, and SmlIndex
                        ' is always "-".
                        dr = gclsDbCyvirel.AddNew("Cyvirel_Ind")
                        dr("ID") = EstmID
                        dr("StrtCode") = sCode
                        dr("EndCode") = sCodeLast
                        dr("BigIndex") = IIf(Len(strMonitorCode(0)) > 0, strMonitorCode(0), "-")
                        dr("MdlIndex") = IIf(Len(strMonitorCode(1)) > 0, strMonitorCode(1), "-")
                        dr("SmlIndex") = "-"

                        gclsDbCyvirel.AddUpdate()
                    End If
                End If
            End If

            ' Uses whichever StrtID–EndID range the questions above left in place.
            Call ResetCyvirelIndexOrder(StrtID, EndID, 0, 0, 0, True, 0)

            ' Current and top rows of grids 1–3 are saved before the grid 0 selection handler
            ' runs, because that handler can change them.
            For I = 1 To 3
                siRow(I - 1) = vsg(I).Row
                siTopRow(I - 1) = vsg(I).TopRow
            Next

            Call vsgGroup_AfterRowColChange(vsg(0), New C1.Win.C1FlexGrid.RangeEventArgs(vsg(0).GetCellRange(0, 0), vsg(0).GetCellRange(vsgGroup0.Row, 1)))
            For I = 1 To 3
                ' A saved row is restored only if that row still exists.
                If vsg(I).Rows.Count > siRow(I - 1) Then
                    vsg(I).Row() = siRow(I - 1)
                End If
            Next

            If Not Delete1 Then
                ' After a plain delete, the parent grid is refreshed when it has data rows, and
                ' then the selection in the edited grid is restored.
                If vsg(Index - 1).Rows.Count > vsg(Index - 1).Rows.Fixed Then Call vsgGroup_AfterRowColChange(vsg(Index - 1), New C1.Win.C1FlexGrid.RangeEventArgs(vsg(Index - 1).GetCellRange(0, 0), vsg(Index - 1).GetCellRange(vsg(Index - 1).Row, 1)))

                If vsg(Index).Rows.Count > vsg(Index).Rows.Fixed Then
                    ' Example: I1 = 5 with Rows.Count 5 gives 4 >= 5 as false, so the last row, 4,
                    ' is selected.
                    If vsg(Index).Rows.Count - 1 >= I1 Then
                        vsg(Index).Row() = I1
                    Else
                        vsg(Index).Row() = vsg(Index).Rows.Count - 1
                    End If
                End If
            Else
                ' When an emptied parent was also deleted, Index names that parent's level, so the
                ' grid one level above it is refreshed instead.
                Call vsgGroup_AfterRowColChange(vsg(Index - 2), New C1.Win.C1FlexGrid.RangeEventArgs(vsg(Index - 2).GetCellRange(0, 0), vsg(Index - 2).GetCellRange(vsg(Index - 2).Row, 1)))
            End If

            For I = 1 To 3
                ' Scroll positions are restored last so the refreshes above do not override them.
                vsg(I).TopRow() = siTopRow(I - 1)
            Next
        End If

        ' Set on every path that gets this far, including grid 0 where nothing was deleted.
        gbNeedSave = True
    End Sub
    Private Sub cmdIndexEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIndexEdit.Click
        Dim Index As Short = cmdIndexEdit.GetIndex(eventSender)
        On Error Resume Next
        Dim vsgActive(3) As C1.Win.C1FlexGrid.C1FlexGrid

        'アクティブVSFのセット
        vsgActive(0) = vsgGroup0
        vsgActive(1) = vsgGroup1
        vsgActive(2) = vsgGroup2
        vsgActive(3) = vsgGroup3
        ' A header row means no entry is selected, so no editor is opened.
        If vsgActive(Index).Row < vsgActive(Index).Rows.Fixed Then Exit Sub

        ' Opens the editor on the grid's current cell.
        vsgActive(Index).StartEditing()
    End Sub
End Class
