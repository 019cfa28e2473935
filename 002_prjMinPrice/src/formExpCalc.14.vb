' Sets up the rounding controls of the expense calculation form and lays the form out for the
' template held in meExpTemp. DispInit_切捨単位の取得 reads two tables through gclsDbExp. ExpOption
' decides which rounding controls for the Mdl codes 15, 16, 201 and 202 are shown, and flags them
' with Tag "1". Exp_Marume supplies the captions, label texts and combo items, and default
' selections are set afterwards. Resize_Main calls a layout routine chosen by meExpTemp, runs
' ReSize_Main_その他 and then Resize_実行 for templates outside its exclusion list, and centres the
' form unless mbHideMode is set. Each routine here swallows its own errors, so a failure leaves
' the form partly filled or partly laid out without raising anything.
Imports C1.Win.C1FlexGrid

Partial Friend Class formExpCalc
	Inherits System.Windows.Forms.Form
	
    '================================================================================
    '   機能      : 切捨単位や、関連項目の初期処理
    '   返り値    :
    '   機能説明  :
    '   備考      :
    '   更新履歴  :  2008/12/05 印刷追加
    '================================================================================
    Private Sub DispInit_切捨単位の取得()
        ' Any error jumps to the label at the end of the routine, which clears it and exits. A
        ' database failure or a missing column therefore stops the filling at that point, and the
        ' remaining combos stay empty with no default selection.
        On Error GoTo DispInit_切捨単位の取得_Err

        Dim i As Integer
        'SQL文  
        Dim SQLstring As String
        Dim j As Integer


        'コンボボックスをクリア
        cboTyokuRoundPos0.Items.Clear()
        cboTyokuRoundPos1.Items.Clear()
        cboTotalRoundPos0.Items.Clear()
        cboTotalRoundPos1.Items.Clear()
        cboKyotuRoundPos0.Items.Clear()
        cboKyotuRoundPos1.Items.Clear()
        cboGenbaRoundPos0.Items.Clear()
        cboGenbaRoundPos1.Items.Clear()
        cboTyokuRoundKind0.Items.Clear()
        cboTyokuRoundKind1.Items.Clear()
        cboTotalRoundKind0.Items.Clear()
        cboTotalRoundKind1.Items.Clear()
        cboKyotuRoundKind0.Items.Clear()
        cboKyotuRoundKind1.Items.Clear()
        cboGenbaRoundKind0.Items.Clear()
        cboGenbaRoundKind1.Items.Clear()

        'tagの初期化
        cboTyokuRoundKind0.Tag = ""
        cboTyokuRoundKind1.Tag = ""
        cboTotalRoundKind0.Tag = ""
        cboTotalRoundKind1.Tag = ""
        lblRoundKyotu0.Tag = ""
        lblRoundKyotu1.Tag = ""
        cboKyotuRoundPos0.Tag = ""
        cboKyotuRoundPos1.Tag = ""
        cboKyotuRoundKind0.Tag = ""
        cboKyotuRoundKind1.Tag = ""
        lblRoundGenba0.Tag = ""
        lblRoundGenba1.Tag = ""
        cboGenbaRoundPos0.Tag = ""
        cboGenbaRoundPos1.Tag = ""
        cboGenbaRoundKind0.Tag = ""
        cboGenbaRoundKind1.Tag = ""

        'DBから該当レコードを取得
        SQLstring = "SELECT * FROM ExpOption WHERE [Big] = " & CInt(meExpTemp) _
                    & " AND ([Mdl]=15 OR [Mdl]=16 OR [Mdl] = 201 OR [Mdl] =202);"

        ' Using disposes the table afterwards, and the Nothing check covers DataTable returning no
        ' table.
        Using w_DataTable2 = gclsDbExp.DataTable(SQLstring)
            If Not w_DataTable2 Is Nothing Then
                If w_DataTable2.Rows.Count > 0 Then
                    For j = 0 To w_DataTable2.Rows.Count - 1
                        ' Each row found shows that cost kind's rounding controls in both the 0
                        ' and 1 sets. Codes 15 and 16 have only kind combos here, while 201 and
                        ' 202 also get their label and position combos. A duplicate row only
                        ' repeats the same assignments.
                        Select Case w_DataTable2.Rows(j)("Mdl")
                            Case 15 '直接人件費
                                cboTyokuRoundKind0.Visible = True
                                cboTyokuRoundKind0.Tag = "1"
                                cboTyokuRoundKind1.Visible = True
                                cboTyokuRoundKind1.Tag = "1"

                            Case 16 '技術者経費
                                cboTotalRoundKind0.Visible = True
                                cboTotalRoundKind0.Tag = "1"
                                cboTotalRoundKind1.Visible = True
                                cboTotalRoundKind1.Tag = "1"

                            Case 201 '共通仮設費
                                lblRoundKyotu0.Visible = True
                                lblRoundKyotu0.Tag = "1"
                                lblRoundKyotu1.Visible = True
                                lblRoundKyotu1.Tag = "1"
                                cboKyotuRoundPos0.Visible = True
                                cboKyotuRoundPos0.Tag = "1"
                                cboKyotuRoundPos1.Visible = True
                                cboKyotuRoundPos1.Tag = "1"
                                cboKyotuRoundKind0.Visible = True
                                cboKyotuRoundKind0.Tag = "1"
                                cboKyotuRoundKind1.Visible = True
                                cboKyotuRoundKind1.Tag = "1"

                            Case 202 '現場管理費
                                lblRoundGenba0.Visible = True
                                lblRoundGenba0.Tag = "1"
                                lblRoundGenba1.Visible = True
                                lblRoundGenba1.Tag = "1"
                                cboGenbaRoundPos0.Visible = True
                                cboGenbaRoundPos0.Tag = "1"
                                cboGenbaRoundPos1.Visible = True
                                cboGenbaRoundPos1.Tag = "1"
                                cboGenbaRoundKind0.Visible = True
                                cboGenbaRoundKind0.Tag = "1"
                                cboGenbaRoundKind1.Visible = True
                                cboGenbaRoundKind1.Tag = "1"

                        End Select
                    Next j
                End If
            End If
        End Using

        ' This query has no Big filter, so captions and items are the same for every template.
        ' ORDER BY [ID] fixes the order of the combo items, which matters because the default
        ' selections below pick items by index.
        SQLstring = "SELECT * FROM Exp_Marume WHERE [Mdl]=15 OR [Mdl]=16 OR [Mdl]=201 OR [Mdl]=202 ORDER BY [ID];"
        Using w_DataTable = gclsDbExp.DataTable(SQLstring)
            If Not w_DataTable Is Nothing Then
                If w_DataTable.Rows.Count > 0 Then
                    For i = 0 To w_DataTable.Rows.Count - 1

                        ' A null Mdl or Sml becomes 0 and matches no case, so that row is skipped.
                        ' Sml decides the role of the row: -2 sets the frame caption, -1 sets the
                        ' label text and the kind items, and 1 adds one position item.
                        Select Case ThatsNullNum(w_DataTable.Rows(i)("Mdl"), 0)
                            Case 15 '直接人件費
                                Select Case ThatsNullNum(w_DataTable.Rows(i)("Sml"), 0)
                                    Case -2
                                        ' Both the 15 and 16 rows with Sml -2 write the same
                                        ' fraRound0/fraRound1 captions, so the later row in ID
                                        ' order wins.
                                        fraRound0.Text = ThatsNull(w_DataTable.Rows(i)("Value"))
                                        fraRound1.Text = ThatsNull(w_DataTable.Rows(i)("Value"))

                                    Case -1
                                        'ラベルに定番名を表示
                                        lblRoundTyoku0.Text = ThatsNull(w_DataTable.Rows(i)("Value"))
                                        lblRoundTyoku1.Text = ThatsNull(w_DataTable.Rows(i)("Value"))

                                        '定番名を表示後コンボボックスに３件分入れる
                                        For j = 1 To 3
                                            ' Null or empty LclStr1 to LclStr3 columns are
                                            ' skipped, so each -1 row adds between zero and three
                                            ' kind items. The raw column value is added, not the
                                            ' ThatsNull result.
                                            If ThatsNull(w_DataTable.Rows(i)("LclStr" & j)).Length > 0 Then
                                                cboTyokuRoundKind0.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                                cboTyokuRoundKind1.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                            End If
                                        Next j

                                    Case 1
                                        '対象額の端数処理位置を登録
                                        cboTyokuRoundPos0.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                        cboTyokuRoundPos1.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                End Select

                            Case 16 '技術者経費
                                Select Case ThatsNullNum(w_DataTable.Rows(i)("Sml"), 0)
                                    Case -2
                                        fraRound0.Text = ThatsNull(w_DataTable.Rows(i)("Value"))
                                        fraRound1.Text = ThatsNull(w_DataTable.Rows(i)("Value"))

                                    Case -1
                                        'ラベルに定番名を表示
                                        lblRoundTotal0.Text = ThatsNull(w_DataTable.Rows(i)("Value"))
                                        lblRoundTotal1.Text = ThatsNull(w_DataTable.Rows(i)("Value"))

                                        '定番名を表示後コンボボックスに３件分入れる
                                        For j = 1 To 3
                                            If ThatsNull(w_DataTable.Rows(i)("LclStr" & j)).Length > 0 Then
                                                cboTotalRoundKind0.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                                cboTotalRoundKind1.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                            End If
                                        Next j

                                    Case 1
                                        '対象額の端数処理位置を登録
                                        cboTotalRoundPos0.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                        cboTotalRoundPos1.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                End Select

                            ' Codes 201 and 202 have no -2 case, so the fraRound captions come
                            ' only from the 15 and 16 rows.
                            Case 201 '共通仮設費
                                Select Case ThatsNullNum(w_DataTable.Rows(i)("Sml"), 0)
                                    Case -1
                                        'ラベルに定番名を表示
                                        lblRoundKyotu0.Text = ThatsNull(w_DataTable.Rows(i)("Value"))
                                        lblRoundKyotu1.Text = ThatsNull(w_DataTable.Rows(i)("Value"))

                                        '定番名を表示後コンボボックスに３件分入れる
                                        For j = 1 To 3
                                            If ThatsNull(w_DataTable.Rows(i)("LclStr" & j)).Length > 0 Then
                                                cboKyotuRoundKind0.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                                cboKyotuRoundKind1.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                            End If
                                        Next j

                                    Case 1
                                        '対象額の端数処理位置を登録
                                        cboKyotuRoundPos0.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                        cboKyotuRoundPos1.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                End Select

                            Case 202 '現場管理費
                                Select Case ThatsNullNum(w_DataTable.Rows(i)("Sml"), 0)
                                    Case -1
                                        'ラベルに定番名を表示
                                        lblRoundGenba0.Text = ThatsNull(w_DataTable.Rows(i)("Value"))
                                        lblRoundGenba1.Text = ThatsNull(w_DataTable.Rows(i)("Value"))

                                        '定番名を表示後コンボボックスに３件分入れる
                                        For j = 1 To 3
                                            If ThatsNull(w_DataTable.Rows(i)("LclStr" & j)).Length > 0 Then
                                                cboGenbaRoundKind0.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                                cboGenbaRoundKind1.Items.Add(w_DataTable.Rows(i)("LclStr" & j))
                                            End If
                                        Next j

                                    Case 1
                                        '対象額の端数処理位置を登録
                                        cboGenbaRoundPos0.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                        cboGenbaRoundPos1.Items.Add(ThatsNull(w_DataTable.Rows(i)("Value")))
                                End Select
                        End Select

                    Next i
                End If
            End If
        End Using

        '初期選択を設定
        If cboTyokuRoundPos0.Items.Count > 0 Then
            cboTyokuRoundPos0.SelectedIndex = 0
        End If
        If cboTyokuRoundPos1.Items.Count > 0 Then
            cboTyokuRoundPos1.SelectedIndex = 0
        End If

        If cboTotalRoundPos0.Items.Count > 0 Then
            cboTotalRoundPos0.SelectedIndex = 3
        End If
        If cboTotalRoundPos1.Items.Count > 0 Then
            cboTotalRoundPos1.SelectedIndex = 3
        End If

        If cboKyotuRoundPos0.Items.Count > 0 Then
            cboKyotuRoundPos0.SelectedIndex = 3
        End If
        If cboKyotuRoundPos1.Items.Count > 0 Then
            cboKyotuRoundPos1.SelectedIndex = 3
        End If

        If cboGenbaRoundPos0.Items.Count > 0 Then
            cboGenbaRoundPos0.SelectedIndex = 3
        End If
        If cboGenbaRoundPos1.Items.Count > 0 Then
            cboGenbaRoundPos1.SelectedIndex = 3
        End If

        ' Each kind combo defaults to its first item, which is the first non-empty LclStr of the
        ' last -1 row read for that code.
        If cboTyokuRoundKind0.Items.Count > 0 Then
            cboTyokuRoundKind0.SelectedIndex = 0
        End If
        If cboTyokuRoundKind1.Items.Count > 0 Then
            cboTyokuRoundKind1.SelectedIndex = 0
        End If

        If cboTotalRoundKind0.Items.Count > 0 Then
            cboTotalRoundKind0.SelectedIndex = 0
        End If
        If cboTotalRoundKind1.Items.Count > 0 Then
            cboTotalRoundKind1.SelectedIndex = 0
        End If

        If cboKyotuRoundKind0.Items.Count > 0 Then
            cboKyotuRoundKind0.SelectedIndex = 0
        End If
        If cboKyotuRoundKind1.Items.Count > 0 Then
            cboKyotuRoundKind1.SelectedIndex = 0
        End If

        If cboGenbaRoundKind0.Items.Count > 0 Then
            cboGenbaRoundKind0.SelectedIndex = 0
        End If
        If cboGenbaRoundKind1.Items.Count > 0 Then
            cboGenbaRoundKind1.SelectedIndex = 0
        End If

' This label is reached both by normal fall-through, where Err.Number is 0, and by the error jump.
' Either way the routine leaves without reporting anything.
DispInit_切捨単位の取得_Err:
        If Err.Number <> 0 Then Err.Clear()
        Exit Sub
    End Sub

    '================================================================================
    '   機能      : 「実行」リサイズモジュール
    '   返り値    : なし
    '   機能説明  :
    '   備考      :
    '   更新履歴  :  2008/12/04　印刷追加
    '================================================================================
    Private Sub Resize_Main()
        ' Resume Next skips any failing statement and carries on, so a layout routine that throws
        ' still lets the centring below run.
        On Error Resume Next

        ' eUserPublic reuses the 土地改良 layout, and eUserUnit reuses the 国土交通省ユニットプライス layout. A
        ' value not listed gets no template-specific layout.
        Select Case meExpTemp
            Case mdlMe.geExpDisp.eDenki '電力

                Resize_電力()
            Case mdlMe.geExpDisp.eMinkan '民間
                Resize_民間()
            Case mdlMe.geExpDisp.eUser1, mdlMe.geExpDisp.eUser2, mdlMe.geExpDisp.eUser3, mdlMe.geExpDisp.eUser4, mdlMe.geExpDisp.eUser5
                Resize_User()
            Case mdlMe.geExpDisp.eKokudo '国土交通省
                Resize_国土交通省()
            Case mdlMe.geExpDisp.eTotikairyo '土地改良
                Resize_土地改良()
            Case mdlMe.geExpDisp.eRindou '森林整備
                Resize_森林整備()
            Case mdlMe.geExpDisp.eDouro '道路公団
                Resize_道路公団()
            Case mdlMe.geExpDisp.eTosi '都市基盤整備
                Resize_都市基盤整備()
            Case mdlMe.geExpDisp.eKouwan '港湾土木
                Resize_港湾土木()
            Case mdlMe.geExpDisp.eKoukyo '公共建築
                Resize_公共建築()
            Case mdlMe.geExpDisp.eOkugai '屋外整備
                Resize_屋外整備()
            Case mdlMe.geExpDisp.eSuidou '水道
                Resize_水道()
            Case mdlMe.geExpDisp.eSuidouSai '水道災害
                Resize_水道災害()
            Case mdlMe.geExpDisp.eUserPublic '農水計算
                Resize_土地改良()
            Case mdlMe.geExpDisp.eKokudoUnit '国土交通省ユニットプライス
                Resize_国土交通省ユニットプライス()
            Case mdlMe.geExpDisp.eUserUnit 'ユーザーユニットプライス
                Resize_国土交通省ユニットプライス()
        End Select

        ' Templates in this list keep only the layout from their own routine. Every other template
        ' also gets the common tab and tooltip layout, followed by the rate-frame and
        ' rounding-frame layout, in that order.
        Select Case meExpTemp
            Case mdlMe.geExpDisp.eMinkan, mdlMe.geExpDisp.eKoukyo, mdlMe.geExpDisp.eUser1, mdlMe.geExpDisp.eUser2, mdlMe.geExpDisp.eUser3, mdlMe.geExpDisp.eUser4, mdlMe.geExpDisp.eUser5, mdlMe.geExpDisp.eDenki, mdlMe.geExpDisp.eSuidouSai, mdlMe.geExpDisp.eOkugai
                '変更なし
            Case Else
                '上記以外
                ReSize_Main_その他()
                Resize_実行()
        End Select

        'フォーム中央表示
        If mbHideMode = False Then
            ' The form is centred in the working area of the screen it is on. For example, a width
            ' of 1920 and a form of 800 give Left = 560. The Double result of / is converted
            ' implicitly, so an odd difference such as 1121 / 2 = 560.5 rounds to the even value
            ' 560.
            Me.Left = (System.Windows.Forms.Screen.GetWorkingArea(Me).Width - Me.Width) / 2
            Me.Top = (System.Windows.Forms.Screen.GetWorkingArea(Me).Height - Me.Height) / 2
        End If


        If Err.Number <> 0 Then Err.Clear()
    End Sub

    '================================================================================
    '   機能      : 「その他」リサイズモジュール
    '   返り値    : なし
    '   機能説明  :
    '   備考      :
    '   更新履歴  :  2008/12/04　印刷追加
    '================================================================================
    Private Sub ReSize_Main_その他()
        On Error Resume Next

        Dim i As Integer
        Dim iGridHeight As Integer
        Dim Rct As New Rectangle

        ' vsTab is placed at (3, 3) with its width unchanged. Its height reaches 10 px below the
        ' bottom of cmd冬季, plus the offset fraMain0.Top.
        Rct.Y = 3
        Rct.X = 3
        Rct.Width = vsTab.Width
        Rct.Height = cmd冬季.Top + cmd冬季.Height + 10 + fraMain0.Top
        vsTab.SetBounds(Rct.X, Rct.Y, Rct.Width, Rct.Height)

        Rct.Y = vsTab.Top + vsTab.Height + 6
        ' chkImageUp moves below vsTab only when its Tag is "1". Otherwise Rct.Y is not advanced,
        ' and chkTax takes its place. The X|Y flags keep each checkbox's size.
        With chkImageUp
            Rct.X = 6
            If .Tag = "1" Then
                .SetBounds(Rct.X, Rct.Y, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Rct.Y = .Top + .Height + 3
            End If
        End With

        'chkTax
        Rct.X = 6
        chkTax.SetBounds(Rct.X, Rct.Y, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        ' The form height is set here so that Me.ClientRectangle already reflects it when the
        ' tooltip box is sized below.
        Me.Height = gTitleHeight + chkTax.Top + chkTax.Height + 3

        With gridOther
            For i = 0 To .Rows.Count - 1
                If .Rows(i).Visible = True Then
                    iGridHeight = iGridHeight + .Rows(i).HeightDisplay
                End If
            Next
        End With


        ' txtToolTip fills the area right of chkImageUp and below vsTab up to the client edges,
        ' less 3 px. It uses chkImageUp's position even when that checkbox was not moved.
        Rct.X = chkImageUp.Left + chkImageUp.Width + 3
        Rct.Y = vsTab.Top + vsTab.Height + 3
        Rct.Width = Me.ClientRectangle.Width - Rct.Left - 3
        Rct.Height = Me.ClientRectangle.Height - Rct.Top - 3
        ' Negative sizes are clamped to 0 so that a small client area gives a zero-sized box
        ' instead of a negative one.
        If Rct.Width < 0 Then
            Rct.Width = 0
        End If
        If Rct.Height < 0 Then
            Rct.Height = 0
        End If

        txtToolTip.SetBounds(Rct.Left, Rct.Top, Rct.Width, Rct.Height)

        ' The final height uses a 2 px margin, overriding the earlier 3 px setting. The width ends
        ' 12 px past cmdOK.
        Me.Height = gTitleHeight + chkTax.Top + chkTax.Height + 2
        Me.Width = cmdOK.Left + cmdOK.Width + 12

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    '================================================================================
    '   機能      : 「実行」リサイズモジュール
    '   返り値    : なし
    '   機能説明  :
    '   備考      :
    '   更新履歴  :  2008/12/04　印刷追加
    '================================================================================
    Private Sub Resize_実行()
        On Error Resume Next


        Dim Rct As New Rectangle

        '率計算コントロール 位置、大きさ
        Rct.X = 10
        Rct.Y = 8
        Rct.Width = 243
        Rct.Height = gridRitu1.Rows(0).HeightDisplay * gridRitu1.Rows.Count + 23
        fraRitu1.SetBounds(Rct.X, Rct.Y, Rct.Width, Rct.Height)

        'グリッドリサイズ
        ReSize_grid(fraRitu1, gridRitu1, True)

        '場所にあわせてリサイズ（gridRitu)
        With gridRitu1
            ' All columns are first set to width 0. Name then takes the client width minus 66, so
            ' a client width of 240 gives 174, and Per is set to 1.
            mdlGridConvert.SetGridAllColWidth(.Cols, 0)
            .Cols("Name").Width = .ClientSize.Width - 66
            .Cols("Per").Width = 1
        End With

        ' fraRound1 sits 16 px below fraRitu1, aligned to its left, with width 243 and the height
        ' copied from fraRound0. Its child controls are then laid out by ReSize_fra切捨_子 with index
        ' 1.
        Rct.X = fraRitu1.Left
        Rct.Y = fraRitu1.Top + fraRitu1.Height + 16
        Rct.Width = 243
        Rct.Height = fraRound0.Height
        fraRound1.SetBounds(Rct.X, Rct.Y, Rct.Width, Rct.Height)

        'フレーム切捨
        ReSize_fra切捨_子(1)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    '================================================================================
    '   機能      : 「電力」の画面リサイズモジュール
    '   返り値    : なし
    '   機能説明  :
    '   備考      :
    '   更新履歴  :  2008/12/04　印刷追加
    '================================================================================
    Private Sub Resize_電力()
        On Error Resume Next

        Dim Rct As New Rectangle

        '工種区分グリッド
        Rct.X = 10
        Rct.Y = 8
        Rct.Height = 160
        Rct.Width = 226
        fra工種区分.SetBounds(Rct.X, Rct.Y, Rct.Width, Rct.Height)
        ReSize_grid(fra工種区分, grid工種区分, True)

        '率計算コントロール 位置、大きさ
        Rct.X = 10
        Rct.Y = 8
        Rct.Width = 226
        Rct.Height = 160
        fraRitu1.SetBounds(Rct.X, Rct.Y, Rct.Width, Rct.Height)

        'グリッドリサイズ
        ReSize_grid(fraRitu1, gridRitu1, True)
        fraRitu1.Visible = True

        '場所にあわせてリサイズ（gridRitu)
        With gridRitu1
            mdlGridConvert.SetGridAllColWidth(.Cols, 0)
            .Cols("Name").Width = .ClientSize.Width - 66
            .Cols("Per").Width = 1
        End With


        Rct.Y = 3
        Rct.X = 3
        ' The width adds fraRitu1's left margin again on the right, plus 6: 10 + 226 + 10 + 6 =
        ' 252. The height is 8 + 160 + 12, plus fraMain1.Top.
        Rct.Width = fraRitu1.Left + fraRitu1.Width + fraRitu1.Left + 6
        Rct.Height = fraRitu1.Top + fraRitu1.Height + 12 + fraMain1.Top
        vsTab.SetBounds(Rct.X, Rct.Y, Rct.Width, Rct.Height)

        ' The four buttons are lined up in a column 10 px right of vsTab, and for this template
        ' cmdHosei gets the caption 積上経費.
        cmdOK.Left = vsTab.Left + vsTab.Width + 10
        cmdCancel.Left = cmdOK.Left
        cmdRenewal.Left = cmdOK.Left
        cmdHosei.Left = cmdOK.Left
        cmdHosei.Text = "積上経費"

        ' chkExpDisp and then chkTax are stacked under vsTab, 3 px apart. The form is then sized
        ' to enclose chkTax and cmdOK.
        Rct.Y = vsTab.Top + vsTab.Height + 6
        Rct.X = 6
        chkExpDisp.SetBounds(Rct.X, Rct.Y, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
        Rct.Y = chkExpDisp.Top + chkExpDisp.Height + 3
        Rct.X = 6
        chkTax.SetBounds(Rct.X, Rct.Y, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        Me.Height = gTitleHeight + chkTax.Top + chkTax.Height + 3
        Me.Width = cmdOK.Left + cmdOK.Width + 12

        ' This template uses neither the tooltip box nor gridOther, so both are hidden.
        txtToolTip.Visible = False
        gridOther.Visible = False

        If Err.Number <> 0 Then Err.Clear()
    End Sub
End Class
