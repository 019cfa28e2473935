' Moves priced entries from the master database to a recycle-bin database and deletes the selected
' entry from the list grid. G_LineDel checks the selected row, asks for confirmation and calls
' M_ToGomibako, which copies the master row into the recycle bin. Only when that copy succeeds is
' the row deleted from the master table and the grid, and the save flag set. Both methods run
' under On Error Resume Next and report errors through Err at the end instead of raising them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the master entry for sCode into the recycle-bin database so it can be restored later.
    ''' It must run before the master row is deleted, because it reads the row from gclsDbCyvirel. If no
    ''' row is found, nothing is copied. Errors are shown and then cleared, and the result is False
    ''' so that the caller keeps the master row.
    ''' </summary>
    Public Function M_ToGomibako(ByRef sCode As String, ByRef eKind As genmKind) As Boolean

        ' Any failing statement below just moves on, so an error anywhere falls through to the Err
        ' check at the end, and the function then returns its default False.
        On Error Resume Next

        Dim sSql As String

        ' Wood rows go to the Woody table and the other kinds go to Cyvirel. For the kind handled
        ' by the empty middle branch nothing is copied, and the result is True when no error
        ' occurs.
        If eKind = genmKind.geKindWod Then

            '-------------------------------------------------
            ' 木材の場合はごみ箱の木材テーブルへ登録
            '-------------------------------------------------
            sSql = "SELECT * FROM Woody WHERE [Code]='" & Replace(sCode, "'", "''") & "'"
            Using dt As DataTable = gclsDbCyvirel.DataTable(sSql)
                If (Not dt Is Nothing) Then
                    ' When the code has no master row, nothing is written and the result is still
                    ' True, so the caller goes on to delete.
                    If dt.Rows.Count > 0 Then

                        ' ごみ箱の同一ｺｰﾄﾞを除去
                        gclsDbBox.Execute("DELETE FROM Woody WHERE [Code]='" & Replace(sCode, "'", "''") & "';")

                        ' The earlier DELETE keeps at most one recycle-bin row per code. Source
                        ' columns cName, cStand and cUnit go into bName, bStand and bUnit. Text
                        ' goes through GS_Chon and prices through GS_Null. The DelDate column gets
                        ' gsPriceDay.
                        gclsDbBox.Execute("INSERT INTO Woody([Code],[HC],[bName],[bStand],[bUnit],[Price1],[Price2],[Price3],[Price4],[Price5],[Price6],[Price7],[Price8],[Price9],[Price10],[Extra1],[Extra2],[DelDate],PriceDay) VALUES(" & GS_Chon(sCode) & "," & dt.Rows(0).Item("HC") & "," & GS_Chon(dt.Rows(0).Item("cName")) & "," & GS_Chon(dt.Rows(0).Item("cStand")) & "," & GS_Chon(dt.Rows(0).Item("cUnit")) & "," & GS_Null(dt.Rows(0).Item("Price1")) & "," & GS_Null(dt.Rows(0).Item("Price2")) & "," & GS_Null(dt.Rows(0).Item("Price3")) & "," & GS_Null(dt.Rows(0).Item("Price4")) & "," & GS_Null(dt.Rows(0).Item("Price5")) & "," & GS_Null(dt.Rows(0).Item("Price6")) & "," & GS_Null(dt.Rows(0).Item("Price7")) & "," & GS_Null(dt.Rows(0).Item("Price8")) & "," & GS_Null(dt.Rows(0).Item("Price9")) & "," & GS_Null(dt.Rows(0).Item("Price10")) & "," & GS_Chon(dt.Rows(0).Item("Extra1")) & "," & GS_Chon(dt.Rows(0).Item("Extra2")) & "," & GS_Chon(gsPriceDay) & "," & GS_Chon(dt.Rows(0).Item("PriceDay")) & ");")
                    End If
                End If
            End Using

        ElseIf eKind = genmKind.geKindWds Then

            '-------------------------------------------------
            ' 建築資材はここでは何もしないでＳＳＴ呼出し元のパラメータで設定します。
            ' （ここでごみ箱に入れると復活が複雑になります）
            '-------------------------------------------------

        Else

            '-------------------------------------------------
            ' 木材以外はごみ箱の１つのテーブルへ登録
            '-------------------------------------------------
            sSql = "SELECT * FROM Cyvirel WHERE [Code]='" & Replace(sCode, "'", "''") & "'"
            Using dt As DataTable = gclsDbCyvirel.DataTable(sSql)
                If (Not dt Is Nothing) Then
                    If dt.Rows.Count > 0 Then

                        ' ごみ箱の同一ｺｰﾄﾞを除去
                        gclsDbBox.Execute("DELETE FROM Cyvirel WHERE [Code]='" & Replace(sCode, "'", "''") & "';")

                        ' When gnOyaYear is 2002, the table layout without ChangeCode and PriceDay
                        ' is used, and DelDate is today's date in yyyy/MM/dd form.
                        If gnOyaYear = 2002 Then '旧暦ならば

                            gclsDbBox.Execute("INSERT INTO Cyvirel([Code],[bName],[bStand],[bUnit],[Price1],[Price2],[Price3],[Price4],[Price5],[Price6],[Price7],[Price8],[Price9],[Price10],[Index],[DelDate]) VALUES(" & GS_Chon(sCode) & "," & GS_Chon(dt.Rows(0).Item("cName")) & "," & GS_Chon(dt.Rows(0).Item("cStand")) & "," & GS_Chon(dt.Rows(0).Item("cUnit")) & "," & GS_Null(dt.Rows(0).Item("Price1")) & "," & GS_Null(dt.Rows(0).Item("Price2")) & "," & GS_Null(dt.Rows(0).Item("Price3")) & "," & GS_Null(dt.Rows(0).Item("Price4")) & "," & GS_Null(dt.Rows(0).Item("Price5")) & "," & GS_Null(dt.Rows(0).Item("Price6")) & "," & GS_Null(dt.Rows(0).Item("Price7")) & "," & GS_Null(dt.Rows(0).Item("Price8")) & "," & GS_Null(dt.Rows(0).Item("Price9")) & "," & GS_Null(dt.Rows(0).Item("Price10")) & "," & GS_Null(dt.Rows(0).Item("Index")) & "," & GS_Chon(VB6.Format(Today, "yyyy/MM/dd")) & ");")

                        Else

                            '２００３年度変更：単価改定期日の項目を追加
                            gclsDbBox.Execute("INSERT INTO Cyvirel([Code],[bName],[bStand],[bUnit],[Price1],[Price2],[Price3],[Price4],[Price5],[Price6],[Price7],[Price8],[Price9],[Price10],[Index],[DelDate],[ChangeCode],[PriceDay]) VALUES(" & GS_Chon(sCode) & "," & GS_Chon(dt.Rows(0).Item("cName")) & "," & GS_Chon(dt.Rows(0).Item("cStand")) & "," & GS_Chon(dt.Rows(0).Item("cUnit")) & "," & GS_Null(dt.Rows(0).Item("Price1")) & "," & GS_Null(dt.Rows(0).Item("Price2")) & "," & GS_Null(dt.Rows(0).Item("Price3")) & "," & GS_Null(dt.Rows(0).Item("Price4")) & "," & GS_Null(dt.Rows(0).Item("Price5")) & "," & GS_Null(dt.Rows(0).Item("Price6")) & "," & GS_Null(dt.Rows(0).Item("Price7")) & "," & GS_Null(dt.Rows(0).Item("Price8")) & "," & GS_Null(dt.Rows(0).Item("Price9")) & "," & GS_Null(dt.Rows(0).Item("Price10")) & "," & GS_Null(dt.Rows(0).Item("Index")) & "," & GS_Chon(gsPriceDay) & "," & GS_Chon(dt.Rows(0).Item("ChangeCode")) & "," & GS_Chon(dt.Rows(0).Item("PriceDay")) & ");")

                        End If
                    End If
                End If
            End Using

        End If

        ' Err.Number is nonzero if any statement above failed. After the message Err is cleared,
        ' so the caller's own Err check does not see this failure.
        If Err.Number Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "M_ToGomibako")
            Err.Clear()
        Else
            M_ToGomibako = True
        End If

    End Function

    ''' <summary>
    ''' A nonzero lMsg skips the prompt, and a value of 1 deletes without asking. Because lMsg is
    ''' ByRef, the user's answer is written back to the caller. Passing False for bMoveToGomibako
    ''' skips the recycle-bin copy.
    ''' </summary>
    Public Sub G_LineDel(Optional ByRef lMsg As Integer = 0, Optional ByRef bMoveToGomibako As Boolean = True)

        On Error Resume Next

        With vsgList
            If .Rows.Count = .Rows.Fixed Then Exit Sub
            ' Only rows between the fixed rows and the second-to-last row can be deleted, so the
            ' grid's last row is never removed here.
            If .Row >= .Rows.Fixed And .Row <= .Rows.Count - 2 Then
                ' A code exactly 10 characters long is refused unless gbStaffMode is set.
                If Len(.Item(.Row, "Code")) = 10 And Not gbStaffMode Then '基準単価ならば
                    MsgBox("基準単価を削除することはできません。", 48, gsTitle)
                Else
                    ' Style 48 + 1 shows a warning icon with OK and Cancel buttons. OK returns 1,
                    ' which is the value tested below.
                    If lMsg = 0 Then
                        If geKind = genmKind.geKindWds Then
                            lMsg = MsgBox(.Item(.Row, "cName") & vbCrLf & .Item(.Row, "cStand") & vbCrLf & vbCrLf & "削除してもよろしいですか？", 48 + 1, "確認メッセージ")
                        Else
                            lMsg = MsgBox(.Item(.Row, "cName") & vbCrLf & .Item(.Row, "cStand") & vbCrLf & vbCrLf & "ごみ箱に移しますか？", 48 + 1, "確認メッセージ")
                        End If
                    End If
                    If lMsg = 1 Then
                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                        ' The entry kind with no recycle-bin copy skips this step. For every other
                        ' kind, a False result leaves the master row and the grid untouched.
                        If bMoveToGomibako And geKind <> genmKind.geKindWds Then
                            ' ごみ箱に移せなかった単価は削除しない
                            If Not M_ToGomibako(.Item(.Row, "Code"), geKind) Then
                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                Exit Sub
                            End If
                        End If

                        ' The grid row is removed only when Err.Number is still 0. Err may also
                        ' carry a failure from an earlier step in this method.
                        gclsDbCyvirel.Execute("DELETE *FROM " & GS_TableName(geKind) & " WHERE Code='" & Replace(.Item(.Row, "Code") & "", "'", "''") & "';")
                        If Err.Number = 0 Then
                            .RemoveItem(.Row)
                            M_GridRowNumber()

                            If geKind = genmKind.geKindWod Then '木材の場合

                                ' When only two rows remain after the removal, the current group
                                ' row in vsgGroup2 is removed. M_LoadWood is then called with
                                ' columns 0 and 1 of the group row that becomes current.
                                If .Rows.Count = 2 Then 'この処理は左のグループが無くなるときは行う

                                    vsgGroup2.RemoveItem(vsgGroup2.Row)

                                    Call M_LoadWood(vsgGroup2.Item(vsgGroup2.Row, 0), vsgGroup2.Item(vsgGroup2.Row, 1))

                                End If
                            End If
                            ' Set only after a successful delete, so a failed or cancelled
                            ' deletion leaves the save flag as it was.
                            gbNeedSave = True
                        End If

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End If
            End If
        End With

        If Err.Number Then
            ' Errors are shown only in staff mode. In any other mode they are cleared without a
            ' message.
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "G_LineDel")
            End If
            Err.Clear()
        End If

    End Sub

End Class
