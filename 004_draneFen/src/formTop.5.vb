' Sets up the item list grid vsgList and keeps the display order of its rows in step with the
' database. InitGridList builds the columns and must run before the other routines, which all read
' cells by column name. The routines keep the order in the "Index" column: ML_MaxIndex reads the
' highest value, and M_Index moves one row and shifts the rows between its old and new place.
' MB_FindSuper, ML_FindID and MB_FindBig work out a code's category. They then select that row in
' vsgGroup0 or vsgGroup1, with mbNoneRowColChange set to True while the row is set.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds vsgList from scratch: columns, headers, alignment, staff-only visibility, widths and
    ''' three named border styles. The extra price columns depend on glPriceFieldMax, so that value
    ''' must be set before this runs.
    ''' </summary>
    Private Sub InitGridList()
        Dim lRow As Integer
        Dim lCol As Integer
        Dim lCol_Pre As Integer

        With Me.vsgList
            ' The 25 base columns give Price1 to Price10. Their header cells are not given text
            ' here.
            .Cols.Count = 25

            .Cols(0).Name = "No"
            .Cols(1).Name = "Code"
            .Cols(2).Name = "Index"
            .Cols(3).Name = "IndexUser"
            .Cols(4).Name = "県Code"
            .Cols(5).Name = "HCDisplay"
            .Cols(6).Name = "HC"
            .Cols(7).Name = "cName"
            .Cols(8).Name = "cStand"
            .Cols(9).Name = "cUnit"
            .Cols(10).Name = "Price1"
            .Cols(11).Name = "Price2"
            .Cols(12).Name = "Price3"
            .Cols(13).Name = "Price4"
            .Cols(14).Name = "Price5"
            .Cols(15).Name = "Price6"
            .Cols(16).Name = "Price7"
            .Cols(17).Name = "Price8"
            .Cols(18).Name = "Price9"
            .Cols(19).Name = "Price10"
            .Cols(20).Name = "Extra1"
            .Cols(21).Name = "Extra2"
            .Cols(22).Name = "ChangeCode"
            .Cols(23).Name = "PriceDay"
            .Cols(24).Name = "Memo"

            .Cols("HC").DataType = GetType(Decimal)
            .Cols("Index").DataType = GetType(Integer)
            .Cols("IndexUser").DataType = GetType(Integer)

            ' With more than 10 price fields, new price columns are added after the base columns.
            ' For glPriceFieldMax = 12, the count goes from 25 to 27, and columns 25 and 26 are
            ' named Price11 and Price12.
            If glPriceFieldMax > 10 Then
                lCol_Pre = .Cols.Count
                .Cols.Count = lCol_Pre + glPriceFieldMax - 10

                For lCol = 11 To glPriceFieldMax
                    ' lCol_Pre + lCol - 11 maps Price11 to the first new column, lCol_Pre.
                    .Cols(lCol_Pre + lCol - 11).Name = "Price" & lCol
                Next lCol

                ' Each Move sends a column to the last place in turn. This keeps the order
                ' ChangeCode, PriceDay, Memo and puts all the price columns before them.
                .Cols("ChangeCode").Move(.Cols.Count - 1)
                .Cols("PriceDay").Move(.Cols.Count - 1)
                .Cols("Memo").Move(.Cols.Count - 1)

            End If

            ' ヘッダセット
            .Item(0, "No") = ""
            .Item(0, "Code") = "Code"
            .Item(0, "Index") = "並順"
            .Item(0, "IndexUser") = "並順"
            .Item(0, "cName") = "名称"
            .Item(0, "cStand") = "規格"
            .Item(0, "cUnit") = "単位"
            .Item(0, "Extra1") = "Extra1"
            .Item(0, "Extra2") = "Extra2"
            .Item(0, "ChangeCode") = "ChangeCode"
            .Item(0, "PriceDay") = "更新日"
            .Item(0, "HC") = "HC"
            .Item(0, "HCDisplay") = "H.C."
            .Item(0, "県Code") = "県コード"
            .Item(0, "Memo") = "メモ"
            ' The loop counter lRow runs over columns here, not rows. It centers the header text
            ' of every column, including any added price columns.
            For lRow = 0 To .Cols.Count - 1
                .Cols(lRow).TextAlignFixed = TextAlignEnum.CenterTop
            Next lRow

            ' Cell 位置
            .Cols("No").TextAlign = TextAlignEnum.RightCenter
            .Cols("Code").TextAlign = TextAlignEnum.LeftCenter
            .Cols("Index").TextAlign = TextAlignEnum.RightCenter
            .Cols("IndexUser").TextAlign = TextAlignEnum.RightCenter
            .Cols("cName").TextAlign = TextAlignEnum.LeftCenter
            .Cols("cStand").TextAlign = TextAlignEnum.LeftCenter
            .Cols("cUnit").TextAlign = TextAlignEnum.CenterCenter
            ' Only Price1 to Price10 are right-aligned; any price columns past 10 keep the default
            ' alignment.
            For lCol = 1 To 10
                .Cols("Price" & lCol).TextAlign = TextAlignEnum.RightCenter
            Next lCol
            .Cols("Extra1").TextAlign = TextAlignEnum.LeftCenter
            .Cols("Extra2").TextAlign = TextAlignEnum.LeftCenter
            .Cols("ChangeCode").TextAlign = TextAlignEnum.RightCenter
            .Cols("PriceDay").TextAlign = TextAlignEnum.LeftCenter
            .Cols("HC").TextAlign = TextAlignEnum.RightCenter
            .Cols("HCDisplay").TextAlign = TextAlignEnum.RightCenter
            .Cols("県Code").TextAlign = TextAlignEnum.LeftCenter
            .Cols("Memo").TextAlign = TextAlignEnum.LeftCenter
            ' 固定
            .Cols.Frozen = .Cols("cUnit").Index

            'CutOut
            .Cols("No").Visible = gbStaffMode
            .Cols("Code").Visible = gbStaffMode
            .Cols("HC").Visible = gbStaffMode
            .Cols("ChangeCode").Visible = gbStaffMode
            .Cols("PriceDay").Visible = gbStaffMode

            .Cols("No").Width = 13
            .Cols("Code").Width = 80
            .Cols("Index").Width = 36
            .Cols("IndexUser").Width = 36
            .Cols("cName").Width = 166
            .Cols("cStand").Width = 166
            .Cols("cUnit").Width = 33
            ' This loop runs to glPriceFieldMax, so it also sizes the extra price columns. It
            ' relies on every name from Price1 to PriceN existing.
            For lCol = 1 To glPriceFieldMax
                .Cols("Price" & lCol).Width = 54
            Next lCol
            .Cols("Extra1").Width = 73
            .Cols("Extra2").Width = 200
            .Cols("ChangeCode").Width = 33
            .Cols("PriceDay").Width = 73
            .Cols("県Code").Width = 66
            .Cols("Memo").Width = 133

            ' The cursor starts on the name column.
            .Col = .Cols("cName").Index

            ' HCDisplay is edited through a drop-down list from GetHCComboList, while HC holds the
            ' Decimal value and is shown only in staff mode.
            .Cols("HCDisplay").ComboList = GetHCComboList(True)

            'ノーマル
            .Styles.Add("BorderSettingNone")
            ' Defines three border styles: none, a black horizontal line, and a blue horizontal
            ' line.
            .Styles("BorderSettingNone").Border.Color = System.Drawing.Color.Black
            .Styles("BorderSettingNone").Border.Style = BorderStyleEnum.None
            .Styles("BorderSettingNone").Border.Width = 0
            .Styles.Add("BorderSettingNoMove")
            .Styles("BorderSettingNoMove").Border.Color = System.Drawing.Color.Black
            .Styles("BorderSettingNoMove").Border.Direction = BorderDirEnum.Horizontal
            .Styles("BorderSettingNoMove").Border.Style = BorderStyleEnum.Flat
            .Styles("BorderSettingNoMove").Border.Width = 1

            .Styles.Add("BorderSettingMove")
            .Styles("BorderSettingMove").Border.Color = System.Drawing.Color.Blue
            .Styles("BorderSettingMove").Border.Direction = BorderDirEnum.Horizontal
            .Styles("BorderSettingMove").Border.Style = BorderStyleEnum.Flat
            .Styles("BorderSettingMove").Border.Width = 1

        End With
    End Sub

    '------------------------------------------------------------------------------
    '機能：順番の最大を求める
    '引数：
    '戻値：
    '備考：
    '------------------------------------------------------------------------------
    Private Function ML_MaxIndex() As Integer
        ' Errors such as a non-numeric Index cell are ignored, so the scan keeps the maximum found
        ' so far.
        On Error Resume Next

        Dim i As Integer
        Dim MaxIndex As Integer

        With Me.vsgList
            ' The scan starts at row 1, so it assumes a single header row. With no data rows it
            ' returns 0.
            For i = 1 To .Rows.Count - 1
                If MaxIndex < .Item(i, "Index") Then
                    MaxIndex = .Item(i, "Index")
                End If
            Next i
        End With
        ML_MaxIndex = MaxIndex
        If Err.Number Then Err.Clear()
    End Function

    '------------------------------------------------------------------------------
    '機能：順番の設定
    '引数：
    '戻値：
    '備考：
    '------------------------------------------------------------------------------
    Private Sub M_Index(ByRef Row As Integer, ByRef lOldValue As Integer, ByVal lNewValue As Integer)
        ' Moves the row at Row from order lOldValue to lNewValue. It updates both the grid and the
        ' table for geKind, one UPDATE per changed row.
        On Error Resume Next

        Dim R As Integer
        Dim sFieldTable As String
        Dim MaxIndex As Integer

        With Me.vsgList
            ' The cap starts at 1 and skips both Row and the last grid row, so lNewValue can never
            ' go past the highest Index among the other rows.
            MaxIndex = 1
            For R = .Rows.Fixed To .Rows.Count - 1 - 1
                If MaxIndex < .Item(R, "Index") And Row <> R Then
                    MaxIndex = .Item(R, "Index")
                End If
            Next
            If lNewValue > MaxIndex Then lNewValue = MaxIndex

            sFieldTable = GS_TableName(geKind)

            ' When moving down, rows in (old, new] drop by one; when moving up, rows in [new, old)
            ' rise by one. For example, old=2 and new=5 turns 3,4,5 into 2,3,4, and old=5 and
            ' new=2 turns 2,3,4 into 3,4,5. If old equals new, neither range holds any rows.
            For R = .Rows.Fixed To .Rows.Count - 1
                If Row <> R Then
                    If lOldValue < lNewValue Then
                        If .Item(R, "Index") > lOldValue And .Item(R, "Index") <= lNewValue Then
                            ' Rows whose Index is 0 or less are never shifted.
                            If .Item(R, "Index") > 0 Then
                                .Item(R, "Index") = .Item(R, "Index") - 1
                                gclsDbCyvirel.Execute("UPDATE " & sFieldTable & " SET [Index]=" & GS_Null(.Item(R, "Index")) & " WHERE Code=" & GS_Chon(.Item(R, "Code")))
                            End If
                        End If
                    Else
                        If .Item(R, "Index") < lOldValue And .Item(R, "Index") >= lNewValue Then
                            If .Item(R, "Index") > 0 Then
                                .Item(R, "Index") = .Item(R, "Index") + 1
                                gclsDbCyvirel.Execute("UPDATE " & sFieldTable & " SET [Index]=" & GS_Null(.Item(R, "Index")) & " WHERE Code=" & GS_Chon(.Item(R, "Code")))
                            End If
                        End If
                    End If
                End If
            Next

            ' The moved row is written last, after the others have made room for it.
            .Item(Row, "Index") = lNewValue
            gclsDbCyvirel.Execute("UPDATE " & sFieldTable & " SET [Index]=" & GS_Null(lNewValue) & " WHERE Code=" & GS_Chon(.Item(Row, "Code")) & "")

            ' After the move, M_SetIndexUser is called to update the rest of the grid.
            M_SetIndexUser()

        End With
        ' Errors are only cleared quietly, unless staff mode shows them in a message box.
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "M_Index")
            End If
            Err.Clear()
        End If
    End Sub

    '------------------------------------------------------------------------------
    '機能：親コード選択
    '引数：
    '戻値：
    '備考：
    '------------------------------------------------------------------------------
    Private Function MB_FindSuper(ByRef eKind As genmKind) As Boolean
        On Error Resume Next

        Dim i As Short

        ' If eKind is already the current kind, the function returns True without touching
        ' vsgGroup0.
        If geKind = eKind Then
            MB_FindSuper = True
            Exit Function
        End If

        With Me.vsgGroup0
            For i = .Rows.Fixed To .Rows.Count - 1
                ' The kind is matched against each row's UserData. If no row matches, the result
                ' stays False.
                If .Rows(i).UserData = eKind Then
                    mbNoneRowColChange = True
                    .Row = i
                    mbNoneRowColChange = False
                    MB_FindSuper = True
                    Exit For
                End If
            Next i
        End With

        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_FindSuper")
            End If
            Err.Clear()
        End If
    End Function

    '------------------------------------------------------------------------------
    '機能：親コードＩＤの取得
    '引数：
    '戻値：
    '備考：
    '------------------------------------------------------------------------------
    Private Function ML_FindID(ByRef eKind As genmKind, ByRef sCode As String) As Integer
        On Error Resume Next

        Dim sSQL As String
        Dim AdoRs As DataTable

        ' Codes of three characters or fewer return 0.
        If Len(sCode) <= 3 Then
            Exit Function
        End If

        ' For wood kinds, the ID is the numeric prefix of the code: 4 characters for geKindWod and
        ' 7 for geKindWds. For example, "12345678" gives 1234 or 1234567. A non-numeric prefix
        ' raises an error, and the result stays 0.
        If eKind = genmKind.geKindWod Then
            ML_FindID = CInt(Microsoft.VisualBasic.Left(sCode, 4))
        ElseIf eKind = genmKind.geKindWds Then
            ML_FindID = CInt(Microsoft.VisualBasic.Left(sCode, 7))
        Else
            ' For other kinds, the code is matched to the Cyvirel_Ind range with StrtCode <= code
            ' < EndCode, and the first row's ID is returned. Single quotes are doubled so they can
            ' sit in the SQL literal.
            sSQL = "SELECT [ID] FROM Cyvirel_Ind WHERE [StrtCode]<='" & Replace(sCode, "'", "''") & "' AND [EndCode]>'" & Replace(sCode, "'", "''") & "';"
            AdoRs = gclsDbCyvirel.DataTable(sSQL)
            Using AdoRs
                If Not AdoRs Is Nothing AndAlso AdoRs.Rows.Count > 0 Then
                    ML_FindID = Convert.ToInt32(ThatsNullNum(AdoRs.Rows(0).Item("ID")))
                End If
            End Using
        End If

        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "ML_FindID")
            End If
            Err.Clear()
        End If
    End Function

    '------------------------------------------------------------------------------
    '機能：大分類を選択する
    '引数：
    '戻値：
    '備考：
    '------------------------------------------------------------------------------
    Private Function MB_FindBig(ByRef eKind As genmKind, ByRef sCode As String, ByRef lID As Integer) As Boolean
        On Error Resume Next

        Dim i As Short
        Dim lCode As Integer

        ' The same prefix rules as ML_FindID are used for the wood kinds. For other kinds, lID is
        ' rounded down to a multiple of 10000, then 1 is added: lID 123456 gives 120001.
        If eKind = genmKind.geKindWds Then
            lCode = CInt(Microsoft.VisualBasic.Left(sCode, 7))
        ElseIf eKind = genmKind.geKindWod Then
            lCode = CInt(Microsoft.VisualBasic.Left(sCode, 4))
        Else
            lCode = CInt(Int(lID / 10000) * 10000 + 1)
        End If

        With Me.vsgGroup1
            ' When the kind changes, vsgGroup1 is first filled with that kind's category list and
            ' M_ChangeKind is called. Only then can the search below find the row.
            If eKind <> geKind Then
                Select Case eKind
                    Case genmKind.geKindCyvirel, genmKind.geKindMan, genmKind.geKindExt, genmKind.geKindUsr
                        M_LoadCyvirelBig(eKind)
                    Case genmKind.geKindWod
                        Call M_LoadWoodBig()
                    Case genmKind.geKindWds
                        Call M_LoadWoodSubBig()
                End Select
                M_ChangeKind(eKind)
            End If

            For i = .Rows.Fixed To .Rows.Count - 1
                ' Column 0 of vsgGroup1 holds the code that is compared. The first match is
                ' selected and scrolled into view, and the function returns True. Otherwise it
                ' returns False.
                If .Item(i, 0) = lCode Then
                    mbNoneRowColChange = True
                    .Row = i
                    .ShowCell(i, 1) '    - Ensures the cell is fully visible (scrolls grid)
                    mbNoneRowColChange = False
                    MB_FindBig = True
                    Exit For
                End If
            Next i
        End With
        If Err.Number Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "MB_FindBig")
            End If
            Err.Clear()
        End If
    End Function

End Class
