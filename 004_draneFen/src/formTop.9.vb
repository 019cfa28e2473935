' Switches the top form between data kinds and fills the first wood group grid. M_ChangeKind works
' in order. It sets the 3-ken filter checkbox, clears, enables and colours the three group grids,
' and shows or hides vsgList columns. Next it enables or disables the main form's edit menus and
' toolbar buttons. Last it sets group editing and colours and saves the kind in geKind.
' M_LoadWoodSubBig reads WoodySub through gclsDbCyvirel into vsgGroup1 and selects its first data
' row. Both methods run under On Error Resume Next and show a recorded error only when gbStaffMode
' is True.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class formTop
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies one genmKind to the whole screen. eKind is passed ByRef but only read. Each Select
    ''' branch sets the same list of vsgList columns, so every kind leaves each named column in a
    ''' known state.
    ''' </summary>
    Private Sub M_ChangeKind(ByRef eKind As genmKind)
        ' Any failing statement is skipped and the rest still runs, so later sections and the
        ' geKind assignment are reached even after an error. The error left in Err is reported at
        ' the end.
        On Error Resume Next

        Dim nCnt As Short   '' カウンタ


        '' 実行

        '' 1.ファイルフィルタ３県別の制御
        Select Case eKind
            ' Wod empties groups 2 and 3 but not group 1. Group 3 is disabled and shown in Control
            ' colour.
            Case genmKind.geKindWod

                '' フィルタ３県別チェックボックス
                chkFilter3Ken.CheckState = System.Windows.Forms.CheckState.Unchecked

                '' List制御
                vsgGroup1.Enabled = True
                vsgGroup1.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                ' Setting Rows.Count to Rows.Fixed drops every data row and keeps only the header
                ' rows.
                vsgGroup2.Rows.Count = vsgGroup2.Rows.Fixed
                vsgGroup2.Enabled = True
                vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Rows.Count = vsgGroup3.Rows.Fixed
                vsgGroup3.Enabled = False
                vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control

                For nCnt = 1 To glPriceFieldMax
                    ' Only Price1 to Price10 stay visible. For example, if glPriceFieldMax were
                    ' 15, Price11 to Price15 would be hidden.
                    vsgList.Cols("Price" & CStr(nCnt)).Visible = (nCnt <= 10)
                Next

                '' デフォルトのカラムタイトル
                For nCnt = 1 To 10
                    ' gsPriceName is zero-based, so Price1 gets gsPriceName(0) and Price10 gets
                    ' gsPriceName(9). Row 0 is the header row.
                    vsgList.Item(0, "Price" & CStr(nCnt)) = gsPriceName(nCnt - 1)
                Next

                vsgList.Cols("Index").Visible = False
                vsgList.Cols("IndexUser").Visible = False
                vsgList.Cols("HC").Visible = gbStaffMode
                vsgList.Cols("HCDisplay").Visible = True
                vsgList.Cols("県Code").Visible = False
                vsgList.Cols("Extra1").Visible = gbStaffMode
                vsgList.Cols("Extra2").Visible = gbStaffMode
                vsgList.Cols("ChangeCode").Visible = False
                vsgList.Cols("PriceDay").Visible = gbStaffMode

            ' Wds keeps only group 1 usable. Every Price column is hidden, and their header titles
            ' are left as they were.
            Case genmKind.geKindWds
                '' フィルタ３県別チェックボックス
                chkFilter3Ken.CheckState = System.Windows.Forms.CheckState.Unchecked

                '' List制御
                vsgGroup1.Enabled = True
                vsgGroup1.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Rows.Count = vsgGroup2.Rows.Fixed
                vsgGroup2.Enabled = False
                vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
                vsgGroup3.Rows.Count = vsgGroup3.Rows.Fixed
                vsgGroup3.Enabled = False
                vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control

                For nCnt = 1 To glPriceFieldMax
                    vsgList.Cols("Price" & CStr(nCnt)).Visible = False
                Next

                vsgList.Cols("Index").Visible = False
                vsgList.Cols("IndexUser").Visible = False
                vsgList.Cols("HC").Visible = gbStaffMode
                vsgList.Cols("HCDisplay").Visible = True
                vsgList.Cols("県Code").Visible = False
                vsgList.Cols("Extra1").Visible = False
                vsgList.Cols("Extra2").Visible = False
                vsgList.Cols("ChangeCode").Visible = False
                vsgList.Cols("PriceDay").Visible = gbStaffMode

            ' Ken enables all three groups but does not clear their rows. It leaves the Price
            ' columns' visibility and titles from the previous kind untouched.
            Case genmKind.geKindKen
                '' フィルタ３県別チェックボックス
                chkFilter3Ken.CheckState = System.Windows.Forms.CheckState.Checked

                '' List制御
                vsgGroup1.Enabled = True
                vsgGroup1.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Enabled = True
                vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Enabled = True
                vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window

                vsgList.Cols("Index").Visible = True
                vsgList.Cols("IndexUser").Visible = False
                vsgList.Cols("HC").Visible = False
                vsgList.Cols("HCDisplay").Visible = False
                vsgList.Cols("県Code").Visible = True
                vsgList.Cols("Extra1").Visible = False
                vsgList.Cols("Extra2").Visible = False
                vsgList.Cols("ChangeCode").Visible = False
                vsgList.Cols("PriceDay").Visible = False

            ' Pac empties and disables all three groups. Only Price1 to Price3 are shown, with
            ' fixed titles instead of gsPriceName.
            Case genmKind.geKindPac
                '' フィルタ３県別チェックボックス
                chkFilter3Ken.CheckState = System.Windows.Forms.CheckState.Unchecked

                '' List制御
                vsgGroup1.Rows.Count = vsgGroup1.Rows.Fixed
                vsgGroup1.Enabled = False
                vsgGroup1.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
                vsgGroup2.Rows.Count = vsgGroup2.Rows.Fixed
                vsgGroup2.Enabled = False
                vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
                vsgGroup3.Rows.Count = vsgGroup3.Rows.Fixed
                vsgGroup3.Enabled = False
                vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control

                For nCnt = 1 To 3
                    vsgList.Cols("Price" & CStr(nCnt)).Visible = True
                Next
                For nCnt = 4 To glPriceFieldMax
                    vsgList.Cols("Price" & CStr(nCnt)).Visible = False      ' 単価記載無し
                Next

                '' デフォルトのカラムタイトル
                vsgList.Item(0, "Price1") = "基準単価"
                vsgList.Item(0, "Price2") = "建設物価(参考)"
                vsgList.Item(0, "Price3") = "積算資料(参考)"

                vsgList.Cols("Index").Visible = False
                vsgList.Cols("IndexUser").Visible = False
                vsgList.Cols("HC").Visible = False
                vsgList.Cols("HCDisplay").Visible = False
                vsgList.Cols("県Code").Visible = False
                vsgList.Cols("Extra1").Visible = False
                vsgList.Cols("Extra2").Visible = False
                vsgList.Cols("ChangeCode").Visible = False
                vsgList.Cols("PriceDay").Visible = False

            ' Every kind not named above lands here, including Cyvirel, Ext and Usr.
            Case Else
                '' フィルタ３県別チェックボックス
                chkFilter3Ken.CheckState = System.Windows.Forms.CheckState.Unchecked

                '' List制御
                vsgGroup1.Enabled = True
                vsgGroup1.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Enabled = True
                vsgGroup2.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Enabled = True
                ' Among the kinds reaching this branch, only Cyvirel, Ext and Usr get a Window
                ' background on group 3. Other kinds keep group 3 enabled but painted in Control
                ' colour.
                If eKind = genmKind.geKindCyvirel Or eKind = genmKind.geKindExt Or eKind = genmKind.geKindUsr Or eKind = genmKind.geKindKen Then
                    vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Window
                Else
                    vsgGroup3.Styles.EmptyArea.BackColor = System.Drawing.SystemColors.Control
                End If


                For nCnt = 1 To glPriceFieldMax
                    vsgList.Cols("Price" & CStr(nCnt)).Visible = (nCnt <= 10)
                Next

                '' デフォルトのカラムタイトル
                For nCnt = 1 To 10
                    vsgList.Item(0, "Price" & CStr(nCnt)) = gsPriceName(nCnt - 1)
                Next

                ' In staff mode, Index is hidden and IndexUser is shown. Otherwise Index is shown
                ' only for Cyvirel and IndexUser for every other kind. IIf returns an Object, which
                ' Option Strict Off converts to Boolean.
                vsgList.Cols("Index").Visible = IIf(gbStaffMode = True, False, eKind = genmKind.geKindCyvirel)
                vsgList.Cols("IndexUser").Visible = IIf(gbStaffMode = True, True, Not (eKind = genmKind.geKindCyvirel))
                vsgList.Cols("HC").Visible = False
                vsgList.Cols("HCDisplay").Visible = False
                vsgList.Cols("県Code").Visible = False
                vsgList.Cols("Extra1").Visible = False
                vsgList.Cols("Extra2").Visible = False
                vsgList.Cols("ChangeCode").Visible = gbStaffMode
                vsgList.Cols("PriceDay").Visible = gbStaffMode

        End Select

        '' 2.メイン画面 - メニューとボタン制御

        frmMain.mnuEditLineAdd.Enabled = Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.mnuEditLineDel.Enabled = Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.mnuEditLineCopy.Enabled = Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.mnuEditLineCut.Enabled = Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.mnuEditLinePut.Enabled = (Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac) And frmMain.IsEnabledLinePut())
        ' Find and Import are disabled only for Pac. Uniform is disabled only for Wds and Ken, so
        ' Pac keeps it.
        frmMain.mnuEditFind.Enabled = (Not (eKind = genmKind.geKindPac))
        ' Copying or moving to another index is off for Wds, Ken and Pac.
        frmMain.mnuEditCopyOtherIndex.Enabled = (Not (eKind = genmKind.geKindWds Or eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac))
        frmMain.mnuEditMoveOtherIndex.Enabled = (Not (eKind = genmKind.geKindWds Or eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac))
        ' Row numbering is enabled only for kinds outside Wod, Wds, Ken and Pac.
        frmMain.mnuEditRowNumber.Enabled = Not (eKind = genmKind.geKindWod Or eKind = genmKind.geKindWds Or eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.mnuEditUniform.Enabled = (Not (eKind = genmKind.geKindWds Or eKind = genmKind.geKindKen))
        frmMain.mnuEditPriceName.Enabled = (Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac))
        frmMain.mnuEditImport.Enabled = (Not (eKind = genmKind.geKindPac))


        ' The toolbar mirrors the matching menu rules by item key. If a key is missing from
        ' tlb.Items, the error is skipped under Resume Next.
        frmMain.tlb.Items("tlbButtonAdd").Enabled = Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.tlb.Items("tlbButtonDel").Enabled = Not (eKind = genmKind.geKindKen Or eKind = genmKind.geKindPac)
        frmMain.tlb.Items("tlbButtonUniform").Enabled = Not (eKind = genmKind.geKindWds Or eKind = genmKind.geKindKen)
        frmMain.tlb.Items("tlbButtonFind").Enabled = (Not (eKind = genmKind.geKindPac))
        frmMain.tlb.Items("tlbButtonImport").Enabled = (Not (eKind = genmKind.geKindPac))


        '' 3.グループ3のテキストの色制御
        Select Case eKind

            ' Usr is the only kind that makes all three groups editable, with Window and
            ' WindowText editor colours.
            Case genmKind.geKindUsr
                vsgGroup1.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup1.Styles.Editor.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Styles.Editor.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Styles.Editor.BackColor = System.Drawing.SystemColors.Window
                vsgGroup1.Styles.Editor.ForeColor = System.Drawing.SystemColors.WindowText
                vsgGroup2.Styles.Editor.ForeColor = System.Drawing.SystemColors.WindowText
                vsgGroup3.Styles.Editor.ForeColor = System.Drawing.SystemColors.WindowText
                vsgGroup1.AllowEditing = True
                vsgGroup2.AllowEditing = True
                vsgGroup3.AllowEditing = True
            ' For Ken, group 3 is editable only while its ComboList is exactly "...". Any other
            ' value leaves it read-only.
            Case genmKind.geKindKen
                vsgGroup1.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup1.AllowEditing = False
                vsgGroup2.AllowEditing = False

                If vsgGroup3.ComboList = "..." Then
                    vsgGroup3.AllowEditing = True
                Else
                    vsgGroup3.AllowEditing = False
                End If

                ' Each group's window handle is passed with 0 to G_Ime, in the Ken case and in the
                ' read-only default case, but not for Usr.
                G_Ime(vsgGroup1.Handle.ToInt32, 0)
                G_Ime(vsgGroup2.Handle.ToInt32, 0)
                G_Ime(vsgGroup3.Handle.ToInt32, 0)

            ' All other kinds make the three groups read-only.
            Case Else
                vsgGroup1.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup2.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup3.Styles.Alternate.BackColor = System.Drawing.SystemColors.Window
                vsgGroup1.AllowEditing = False
                vsgGroup2.AllowEditing = False
                vsgGroup3.AllowEditing = False
                G_Ime(vsgGroup1.Handle.ToInt32, 0)
                G_Ime(vsgGroup2.Handle.ToInt32, 0)
                G_Ime(vsgGroup3.Handle.ToInt32, 0)

        End Select

        '' 4.種別
        geKind = eKind

        '' 終了
        If Err.Number <> 0 Then
            ' With Resume Next, Err still holds the error recorded during the run. Outside staff
            ' mode it is cleared without a message.
            If gbStaffMode = True Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_ChangeKind")
            Err.Clear()
        End If
    End Sub

    ''
    '' 木ー細（詳細)
    ''
    Private Sub M_LoadWoodSubBig()
        On Error Resume Next

        '' 宣言
        Dim nRow As Integer

        '' 変数
        Dim sql As String
        Dim rs As DataTable
        Dim i As Integer

        With Me.vsgGroup1
            ' Redraw is held from BeginUpdate until EndUpdate. Resume Next keeps EndUpdate
            ' reachable even if loading fails.
            .BeginUpdate()

            '' 初期化
            .Rows.Count = .Rows.Fixed

            '' ロード
            sql = "SELECT * FROM WoodySub WHERE RIGHT([CODE],4)='0000' ORDER BY [Code];"
            rs = gclsDbCyvirel.DataTable(sql)
            ' Using disposes the DataTable when the block ends. A Nothing result is skipped by the
            ' check inside, leaving the grid with header rows only.
            Using rs
                If Not rs Is Nothing Then
                    If rs.Rows.Count > 0 Then
                        ' The grid is grown once by the record count, then filled from the first
                        ' data row. For example, with Rows.Fixed = 1 and 5 records, Rows.Count
                        ' becomes 6 and rows 1 to 5 are written.
                        .Rows.Count = .Rows.Count + rs.Rows.Count
                        nRow = .Rows.Fixed
                        For i = 0 To rs.Rows.Count - 1
                            ' Column 0 keeps only the first 7 characters of Code. For example,
                            ' "12345670000" shows as "1234567". Column 1 gets cName passed through
                            ' ThatsNull with "" as the second argument.
                            .Item(nRow, 0) = VB.Left(rs.Rows(i).Item("Code"), 7)
                            .Item(nRow, 1) = ThatsNull(rs.Rows(i).Item("cName"), "")

                            nRow = nRow + 1
                        Next
                    End If
                End If
            End Using

            ' A row is selected only when at least one record was loaded. mbNoneRowColChange is
            ' True just while .Row is set and is reset right after.
            If .Rows.Count > .Rows.Fixed Then
                mbNoneRowColChange = True
                .Row = .Rows.Fixed
                mbNoneRowColChange = False
            End If

            ' In staff mode every row of groups 2 and 3 is hidden after group 1 is loaded.
            If gbStaffMode = True Then
                Call SetGridAllRowVisible(vsgGroup2, False)
                Call SetGridAllRowVisible(vsgGroup3, False)
            End If

            .EndUpdate()
        End With

        '' 終了
        If Err.Number <> 0 Then
            ' Failures are shown only in staff mode, then Err is cleared.
            If gbStaffMode = True Then MsgBox(Err.Description, MsgBoxStyle.Critical, "M_LoadWoodSubBig")
            Err.Clear()
        End If
    End Sub


End Class
