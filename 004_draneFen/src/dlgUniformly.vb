''' <summary>
''' Rewrites one price column across many database rows, either as a percentage of one source column
''' or as the higher, lower or average of two source columns, then rounds each result with a place
''' and rounding mode chosen per price band. Load fills the combos, lays out the kind checkboxes in
''' the order of the main form's group-0 grid, and either records the defaults or restores the
''' choices saved on this instance. The option and checkbox handlers keep OK enabled only when a run
''' has something to act on. On OK, MA_SQL (or a single package-table query) supplies the SELECT
''' statements, and each one is opened as an editable table through gclsDbCyvirel; its rows are
''' rewritten, and changes are pushed every 3000 rows and again at the end of each query. After a
''' complete run the choices are saved, the main form's list is refreshed and the dialog closes.
''' Kind must be set before the form loads, because Load reads meKind to decide on package mode.
''' </summary>
Friend Class dlgUniformly
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The mlBackup and msBackup fields hold the choices that SaveControlData copies out and
    ''' LoadControlData puts back. Each array is indexed the same way as its control array.
    ''' </summary>
    Private mlBackupCboAve As Integer
    Private mlBackupCboKeta(5) As Integer
    Private msBackupCboRate As String
    Private mlBackupCboRound(5) As Integer
    Private mlBackupCboSource(2) As Integer
    Private mlBackupCboTarget(1) As Integer
    Private mlBackupChkFilter(2) As Integer
    Private mlBackupChkTarget(4) As Integer
    Private mlBackupChkZero As Integer
    ''' <summary>
    ''' Index 0 to 3 of the scope option that was checked, taken from the first checked option that
    ''' SaveControlData finds.
    ''' </summary>
    Private mlBackupOpt As Integer
    ''' <summary>
    ''' This is set only on a load outside package mode. A package-mode load therefore neither
    ''' records nor restores choices.
    ''' </summary>
    Private mbLoaded As Boolean
    '-------------------
    '「種目」の変数
    Private meKind As genmKind
    ''' <summary>
    ''' Load and cmdOK_Click both read the backing field. The package value swaps the price columns
    ''' for the three package columns and limits the query to Cyvirel_PackageStand.
    ''' </summary>
    Public Property Kind() As genmKind
        Get
            On Error Resume Next
            Kind = meKind
            If Err.Number Then Err.Clear()
        End Get
        Set(ByVal Value As genmKind)
            On Error Resume Next
            meKind = Value
            If Err.Number Then Err.Clear()
        End Set
    End Property

    ''' <summary>
    ''' Closing here skips SaveControlData. The next load of this instance restores the choices from
    ''' the last completed run, or the first-load defaults if no run has completed.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        Call Me.Close()
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub dlgUniformly_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim lX As Short
        Dim lLeft As Integer
        Dim vsgGroup(3) As C1.Win.C1FlexGrid.C1FlexGrid
        '===============================================================
        vsgGroup(0) = mdlMain.frmTop.vsgGroup0
        vsgGroup(1) = mdlMain.frmTop.vsgGroup1
        vsgGroup(2) = mdlMain.frmTop.vsgGroup2
        vsgGroup(3) = mdlMain.frmTop.vsgGroup3
        '===============================================================
        On Error Resume Next
        ' Each of the six price bands (0 is 100,000 and up, 5 is under 10) gets its own place
        ' combo and rounding combo. cmdOK_Click applies the same thresholds to each computed
        ' price.
        For lX = 0 To 5
            With cboKeta(lX)
                Call .Items.Clear()
                ' Band lX offers places from 10^(5-lX) down to 0.001, so band 0 (100,000 and up)
                ' has nine items and band 5 (under 10) has four. cmdOK_Click turns an index back
                ' into a place using this layout, so its range and order must not change.
                For lThisKeta As Short = 5 - lX To -3 Step -1
                    If 0 <= lThisKeta Then
                        ' The padding is 5 - k spaces, so "100000" gets none and "1" gets five.
                        ' This lines up the whole-number items on the right, and the fractional
                        ' items all get a fixed five spaces.
                        Call .Items.Add(New String(" "c, 5 - lThisKeta) & (10 ^ lThisKeta))
                    Else
                        Call .Items.Add(New String(" "c, 5) & (10 ^ lThisKeta))
                    End If
                Next lThisKeta
                ' Count - 3 is the 0.1 place in every band.
                .SelectedIndex = .Items.Count - 3
            End With
            With cboRound(lX)
                Call .Items.Clear()
                Call .Items.Add("切り上げる")
                Call .Items.Add("四捨五入する")
                Call .Items.Add("切り捨てる")
                ' The item order must match the Select Case on lKeta1_Round in cmdOK_Click: 0
                ' rounds up, 1 rounds half, 2 rounds down (the default).
                .SelectedIndex = 2
            End With
        Next lX
        '-------------------
        For lX = 0 To 9
            ' The same ten price names fill all five source and target combos in the same order.
            ' Index i therefore stands for column Price(i+1) in both MA_SQL and cmdOK_Click.
            Me._cboSource_0.Items.Add(mdlMain.gsPriceName(lX))
            Me._cboSource_1.Items.Add(mdlMain.gsPriceName(lX))
            Me._cboSource_2.Items.Add(mdlMain.gsPriceName(lX))
            Me._cboTarget_0.Items.Add(mdlMain.gsPriceName(lX))
            Me._cboTarget_1.Items.Add(mdlMain.gsPriceName(lX))
        Next lX
        ' Defaults: the rate tab copies from the first price to the second, and the two-source tab
        ' compares the first and second prices and writes the third.
        _cboSource_0.SelectedIndex = 0
        _cboSource_1.SelectedIndex = 0
        _cboSource_2.SelectedIndex = 1
        _cboTarget_0.SelectedIndex = 1
        _cboTarget_1.SelectedIndex = 2
        ' Ten rows fit all ten price names without a scrollbar.
        _cboSource_0.DropDownHeight = _cboSource_0.ItemHeight * 10
        _cboSource_1.DropDownHeight = _cboSource_0.ItemHeight * 10
        _cboSource_2.DropDownHeight = _cboSource_0.ItemHeight * 10
        _cboTarget_0.DropDownHeight = _cboSource_0.ItemHeight * 10
        _cboTarget_1.DropDownHeight = _cboSource_0.ItemHeight * 10
        '-------------------
        For lX = 150 To 50 Step -10
            ' Rates from 150 down to 50 in steps of 10 give eleven items, and index 5 is "100", so
            ' the default copies at 100 percent. The text can also be typed, which is why
            ' MS_InputError checks it.
            Call cboRate.Items.Add(CStr(lX))
        Next lX
        ' Makes the drop-down tall enough to show all eleven rates at once.
        cboRate.DropDownHeight = _cboSource_0.ItemHeight * cboRate.Items.Count
        cboRate.SelectedIndex = 5
        '-------------------
        cboAve.Items.Add("高い方")
        cboAve.Items.Add("安い方")
        cboAve.Items.Add("平均")
        cboAve.SelectedIndex = 2
        '-------------------
        _chkTarget_0.Tag = genmKind.geKindMan
        _chkTarget_1.Tag = genmKind.geKindCyvirel
        _chkTarget_2.Tag = genmKind.geKindUsr
        _chkTarget_3.Tag = genmKind.geKindExt
        _chkTarget_4.Tag = genmKind.geKindWod
        '-------------------
        If gbHaveExterior = False Then
            _chkTarget_3.Visible = False
            _chkTarget_3.CheckState = System.Windows.Forms.CheckState.Unchecked
            _chkTarget_4.Visible = False
            _chkTarget_4.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        '-------------------
        With vsgGroup(0)
            ' Placement starts from box 0's designer Left, so the first matched box takes that
            ' spot.
            lLeft = _chkTarget_0.Left
            ' Lays out the visible ticked kind checkboxes from left to right, 4 px apart, in the
            ' order their kinds appear in the group-0 grid. This runs before LoadControlData, so
            ' it goes by the designer defaults plus the exterior unticking above. Boxes whose kind
            ' is not in the grid keep their designer position.
            For lX = .Rows.Fixed To .Rows.Count - 1
                For I As Short = 0 To chkTarget.UBound
                    If chkTarget(I).CheckState = CheckState.Checked Then
                        If .Rows(lX).UserData = chkTarget(I).Tag Then
                            chkTarget(I).Left = lLeft
                            lLeft = lLeft + chkTarget(I).Width + 4
                            Exit For
                        End If
                    End If
                Next I
            Next lX
        End With
        '-------------------
        If mdlMain.frmTop.vsgGroup1.Row >= 0 And mdlMain.frmTop.vsgGroup1.Row < mdlMain.frmTop.vsgGroup1.Rows.Count Then
            ' The option needs a current row in the grid; without one it is disabled.
            _opt_1.Text = "現在参照している大分類 (" & mdlMain.frmTop.vsgGroup1.Item(mdlMain.frmTop.vsgGroup1.Row, 1) & ")"
        Else
            _opt_1.Enabled = False
            _opt_1.Text = "現在参照している大分類"
        End If
        If mdlMain.frmTop.vsgGroup2.Row >= 0 And mdlMain.frmTop.vsgGroup2.Row < mdlMain.frmTop.vsgGroup2.Rows.Count Then
            _opt_2.Text = "現在参照している中分類 (" & mdlMain.frmTop.vsgGroup2.Item(mdlMain.frmTop.vsgGroup2.Row, 1) & ")"
        Else
            _opt_2.Enabled = False
            _opt_2.Text = "現在参照している中分類"
        End If
        ' The small-category option goes by geKind, while the package check below goes by meKind,
        ' which is set through Kind.
        If geKind = genmKind.geKindCyvirel Or geKind = genmKind.geKindUsr Then
            _opt_3.Enabled = True
            If mdlMain.frmTop.vsgGroup3.Row >= 0 And mdlMain.frmTop.vsgGroup3.Row < mdlMain.frmTop.vsgGroup3.Rows.Count Then
                ' The small-category grid shows column 3 in brackets, where the other two grids
                ' show column 1.
                _opt_3.Text = "現在参照している小分類 (" & mdlMain.frmTop.vsgGroup3.Item(mdlMain.frmTop.vsgGroup3.Row, 3) & ")"
            Else
                _opt_3.Enabled = False
                _opt_3.Text = "現在参照している小分類"
            End If
        Else
            _opt_3.Enabled = False
            _opt_3.Text = "現在参照している小分類"
        End If
        '-------------------
        tabUniformly_Click(tabUniformly, New System.EventArgs())
        '-------------------
        If meKind <> genmKind.geKindPac Then
            ' The backup fields belong to this instance. The first load records the defaults, and
            ' a later load of the same instance restores the last saved choices.
            If mbLoaded Then
                LoadControlData()
            Else
                SaveControlData()
                mbLoaded = True
            End If
            ' Runs after the restore, so the OK button reflects the restored ticks and option.
            M_OkEnabled()
        Else
            ' Package mode swaps in three package price columns. cmdOK_Click maps index 0, 1, 2 to
            ' Price, PriceKen and PriceKei, so the item order here must match.
            lblTargetPac.Left = _chkTarget_0.Left
            lblTargetPac.Top = _chkTarget_0.Top
            lblTargetPac.Visible = True
            _chkTarget_0.Visible = False
            _chkTarget_1.Visible = False
            _chkTarget_2.Visible = False
            _chkTarget_3.Visible = False
            _chkTarget_4.Visible = False
            ' The scope options and length filters are disabled because the package query uses
            ' neither. M_OkEnabled still reads the filter ticks, so OK depends on their current
            ' state.
            _opt_1.Enabled = False
            _opt_2.Enabled = False
            _opt_3.Enabled = False
            _chkFilter_0.Enabled = False
            _chkFilter_1.Enabled = False
            _chkFilter_2.Enabled = False
            ' Every source and target combo gets the same three package columns and starts at
            ' index 0. On the rate tab, the default source and target are therefore the same
            ' column.
            _cboSource_0.Items.Clear()
            _cboSource_0.Items.Add("基準単価")
            _cboSource_0.Items.Add("建設物価(参考)")
            _cboSource_0.Items.Add("積算資料(参考)")
            _cboSource_0.SelectedIndex = 0
            _cboSource_1.Items.Clear()
            _cboSource_1.Items.Add("基準単価")
            _cboSource_1.Items.Add("建設物価(参考)")
            _cboSource_1.Items.Add("積算資料(参考)")
            _cboSource_1.SelectedIndex = 0
            _cboSource_2.Items.Clear()
            _cboSource_2.Items.Add("基準単価")
            _cboSource_2.Items.Add("建設物価(参考)")
            _cboSource_2.Items.Add("積算資料(参考)")
            _cboSource_2.SelectedIndex = 0
            _cboTarget_0.Items.Clear()
            _cboTarget_0.Items.Add("基準単価")
            _cboTarget_0.Items.Add("建設物価(参考)")
            _cboTarget_0.Items.Add("積算資料(参考)")
            _cboTarget_0.SelectedIndex = 0
            _cboTarget_1.Items.Clear()
            _cboTarget_1.Items.Add("基準単価")
            _cboTarget_1.Items.Add("建設物価(参考)")
            _cboTarget_1.Items.Add("積算資料(参考)")
            _cboTarget_1.SelectedIndex = 0
            M_OkEnabled()
        End If
        '-------------------
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If Err.Number Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
            Err.Clear()
        End If
        '-------------------
        If Err.Number Then Err.Clear()
        '===============================================================
    End Sub
    ''' <summary>
    ''' Rebuilds the help label and the zero-only checkbox text from the current tab and combo
    ''' texts. It runs after every tab, source, target or averaging change, and after a failed run,
    ''' where it replaces the progress text that cmdOK_Click left in the label.
    ''' </summary>
    Private Sub GetExplainWord()
        On Error Resume Next
        ' The Tag is compared with the string "1". Any other tag, including "2", takes the
        ' two-source branch.
        Select Case tabUniformly.SelectedTab.Tag
            Case "1"
                lblHelp.Text = "参考単価の何％で対象単価をコピーしますか？"
                ' The same checkbox serves both tabs, so its text names the target of whichever
                ' tab is shown.
                chkZero.Text = "「" & Me._cboTarget_0.Text & "」の価格が０円の場合にコピーする"
            Case Else
                ' Index 0 is high, 1 is low and 2 is average. This is the same order as the items
                ' added in dlgUniformly_Load and as lAve - 1 in cmdOK_Click.
                Select Case cboAve.SelectedIndex
                    Case 1 '安い方
                        ' Chr(13) & Chr(10) puts the note about a zero-priced side on a second
                        ' line of the label.
                        lblHelp.Text = Me._cboSource_1.Text & "と" & Me._cboSource_2.Text & "を比較し、安い方の価格を" & Me._cboTarget_1.Text & _
                            "にコピーします" & Chr(13) & Chr(10) & _
                            "片方が０円の場合は、もう片方の価格をコピーします"
                    Case 2 '平均
                        lblHelp.Text = Me._cboSource_1.Text & "と" & Me._cboSource_2.Text & "の平均価格を" & Me._cboTarget_1.Text & "にコピーします"
                    Case Else '高い方
                        lblHelp.Text = Me._cboSource_1.Text & "と" & Me._cboSource_2.Text & "を比較し、高い方の価格を" & Me._cboTarget_1.Text & _
                            "にコピーします" & Chr(13) & Chr(10) & _
                            "片方が０円の場合は、もう片方の価格をコピーします"
                End Select
                chkZero.Text = "「" & Me._cboTarget_1.Text & "」の価格が０円の場合にコピーする"
        End Select
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' The help text names the averaging method, so a change here rebuilds it.
    ''' </summary>
    Private Sub cboAve_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAve.SelectedIndexChanged
        On Error Resume Next
        Call GetExplainWord()
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' The help text names the selected source columns, so a change to any source combo rebuilds
    ''' it.
    ''' </summary>
    Private Sub cboSource_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSource.SelectedIndexChanged
        Dim Index As Short = cboSource.GetIndex(eventSender)
        On Error Resume Next
        Call GetExplainWord()
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' A target change rebuilds both the help text and the zero-only checkbox label, because both
    ''' name the target column.
    ''' </summary>
    Private Sub cboTarget_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTarget.SelectedIndexChanged
        Dim Index As Short = cboTarget.GetIndex(eventSender)
        On Error Resume Next
        Call GetExplainWord()
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Recomputes cmdOK.Enabled from the scope option and the checkbox ticks. The checkbox and
    ''' option handlers call it, and Load calls it last.
    ''' </summary>
    Private Sub M_OkEnabled()
        On Error Resume Next
        '-------------------
        On Error Resume Next
        Dim bCyvirelOrMan As Boolean
        Dim bFilter As Boolean
        '-------------------
        If _opt_0.Checked Then
            ' ORs the CheckState of every box in chkTarget. With none ticked, bCyvirelOrMan stays
            ' False and OK is disabled.
            For lChk As Short = 0 To Me.chkTarget.Count - 1
                bCyvirelOrMan = bCyvirelOrMan Or Me.chkTarget(lChk).CheckState = CheckState.Checked
            Next lChk
        Else
            bCyvirelOrMan = True
        End If
        ' OK needs at least one code-length filter ticked. With the kind option, it also needs at
        ' least one kind ticked; the other options act on the current grid row and need no kind.
        ' Hidden checkboxes still count, because only CheckState is read.
        bFilter = _chkFilter_0.CheckState = CheckState.Checked Or _chkFilter_1.CheckState = CheckState.Checked Or _chkFilter_2.CheckState = CheckState.Checked
        '---
        cmdOK.Enabled = bCyvirelOrMan And bFilter
        '-------------------
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Any length-filter change can make OK valid or invalid, so the check is run again.
    ''' </summary>
    Private Sub chkFilter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkFilter_2.CheckStateChanged, _chkFilter_1.CheckStateChanged, _chkFilter_0.CheckStateChanged
        On Error Resume Next
        Call M_OkEnabled()
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' This also fires when LoadControlData sets CheckState, so a restore re-evaluates OK without
    ''' an extra call.
    ''' </summary>
    Private Sub chkTarget_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTarget.CheckStateChanged
        On Error Resume Next
        Call M_OkEnabled()
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns an array whose slot 0 is left empty; slots 1 and up each hold one SELECT of Code,
    ''' the two source columns and the target column. cmdOK_Click runs slots 1 to UBound, so an
    ''' array of one slot means no query runs.
    ''' </summary>
    Private Function MA_SQL() As String()
        On Error Resume Next
        '=========================================================================
        Dim lNord As Integer, lNord2 As Integer
        Dim lX As Short, lU As Short
        Dim lT As Integer
        Dim sSql_Index As String
        Dim sFilter As String
        Dim sSource As String
        Dim sSource2 As String
        Dim sTarget As String
        '===============================================================
        Dim sSqls(0) As String
        Dim lGroup As Short
        '-------------------
        Dim vsg(3) As C1.Win.C1FlexGrid.C1FlexGrid
        '===============================================================
        vsg(0) = frmTop.vsgGroup0
        vsg(1) = frmTop.vsgGroup1
        vsg(2) = frmTop.vsgGroup2
        vsg(3) = frmTop.vsgGroup3
        '-------------------
        If _opt_0.Checked Then lGroup = 0
        If _opt_1.Checked Then lGroup = 1
        If _opt_2.Checked Then lGroup = 2
        If _opt_3.Checked Then lGroup = 3
        '-------------------
        Select Case tabUniformly.SelectedTab.Tag
            Case "1"
                ' + binds tighter than &, so index 0 gives "Price1" and index 9 gives "Price10".
                sSource = "Price" & _cboSource_0.SelectedIndex + 1
                ' On the rate tab the source column is selected twice, so every query returns the
                ' same four columns.
                sSource2 = sSource
                sTarget = "Price" & _cboTarget_0.SelectedIndex + 1
            Case Else
                sSource = "Price" & _cboSource_1.SelectedIndex + 1
                sSource2 = "Price" & _cboSource_2.SelectedIndex + 1
                sTarget = "Price" & _cboTarget_1.SelectedIndex + 1
        End Select
        sFilter = ""
        '-------------------
        If _chkFilter_0.CheckState + _chkFilter_1.CheckState + _chkFilter_2.CheckState <> 3 Then
            For lX = 0 To 2
                ' Choose is 1-based, so lX + 1 picks the checkbox for length 10, 11 or 12.
                With CType(Microsoft.VisualBasic.Choose(lX + 1, _chkFilter_0, _chkFilter_1, _chkFilter_2), System.Windows.Forms.CheckBox)
                    If .CheckState Then
                        If Len(sFilter) = 0 Then
                            ' Appending lX to "LEN(Code)=1" gives lengths 10, 11 and 12 for the
                            ' three filter boxes. With boxes 0 and 2 ticked, the result is " AND
                            ' (LEN(Code)=10 OR LEN(Code)=12)".
                            sFilter = sFilter & "LEN(Code)=1" & lX
                        Else
                            sFilter = sFilter & " OR LEN(Code)=1" & lX
                        End If
                    End If
                End With
            Next lX
            '-------------------
            sFilter = " AND (" & sFilter & ")"
        End If
        '-------------------
        Select Case lGroup
            Case 0
                For lX = 0 To chkTarget.Count - 1
                    If chkTarget(lX).CheckState Then
                        '-------------------
                        lNord = lNord + 1
                        ReDim Preserve sSqls(lNord)
                        '-------------------
                        Select Case chkTarget(lX).Tag
                            Case genmKind.geKindCyvirel
                                sSqls(lNord) = ""
                                sSqls(lNord) = sSqls(lNord) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                                sSqls(lNord) = sSqls(lNord) & "FROM Cyvirel "
                                ' The Cyvirel query leaves out the code prefixes and the range that
                                ' the Man, Ext and Usr queries select, so a row is picked up by at
                                ' most one kind.
                                sSqls(lNord) = sSqls(lNord) & "WHERE LEFT([Code],2)<>'81' AND "
                                sSqls(lNord) = sSqls(lNord) & "      LEFT([Code],3)<>'995' AND "
                                sSqls(lNord) = sSqls(lNord) & "      LEFT([Code],3)<>'995' AND "
                                sSqls(lNord) = sSqls(lNord) & "      NOT([Code]>='985' AND [Code]<'990') AND "
                                sSqls(lNord) = sSqls(lNord) & "      LEN([Code])<=13 "
                                sSqls(lNord) = sSqls(lNord) & sFilter
                            Case genmKind.geKindExt
                                sSqls(lNord) = ""
                                sSqls(lNord) = sSqls(lNord) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                                sSqls(lNord) = sSqls(lNord) & "FROM Cyvirel "
                                ' The exterior kind takes codes that start with 995.
                                sSqls(lNord) = sSqls(lNord) & "WHERE LEFT([Code],3)='995' AND "
                                sSqls(lNord) = sSqls(lNord) & "      LEN([Code])<=13 "
                                sSqls(lNord) = sSqls(lNord) & sFilter
                            Case genmKind.geKindMan
                                sSqls(lNord) = ""
                                sSqls(lNord) = sSqls(lNord) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                                sSqls(lNord) = sSqls(lNord) & "FROM Cyvirel "
                                ' This kind takes codes that start with 81.
                                sSqls(lNord) = sSqls(lNord) & "WHERE LEFT([Code],2)='81' AND "
                                sSqls(lNord) = sSqls(lNord) & "      LEN([Code])<=13 "
                                sSqls(lNord) = sSqls(lNord) & sFilter
                            Case genmKind.geKindUsr
                                sSqls(lNord) = ""
                                sSqls(lNord) = sSqls(lNord) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                                sSqls(lNord) = sSqls(lNord) & "FROM Cyvirel "
                                ' The range is compared as text. This query adds no length limit
                                ' beyond the optional filter.
                                sSqls(lNord) = sSqls(lNord) & "WHERE [Code]>='985' AND [Code]<'990'"
                                sSqls(lNord) = sSqls(lNord) & sFilter
                            Case genmKind.geKindWod
                                sSqls(lNord) = ""
                                sSqls(lNord) = sSqls(lNord) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                                ' This kind reads the Woody table rather than Cyvirel and keeps
                                ' codes of up to 13 characters.
                                sSqls(lNord) = sSqls(lNord) & "FROM Woody "
                                sSqls(lNord) = sSqls(lNord) & "WHERE LEN([Code])<=13 "
                                sSqls(lNord) = sSqls(lNord) & sFilter
                        End Select
                    End If
                Next lX
            Case Else
                ' Outside kind mode, the branch goes by the global geKind and not by the ticked
                ' boxes.
                Select Case geKind
                    Case genmKind.geKindWod
                        '-------------------
                        lNord = lNord + 1
                        ReDim Preserve sSqls(lNord)
                        '-------------------
                        lNord2 = CInt(vsg(lGroup)(vsg(lGroup).Row, 0))
                        sSqls(lNord) = ""
                        sSqls(lNord) = sSqls(lNord) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                        sSqls(lNord) = sSqls(lNord) & "FROM Woody "
                        sSqls(lNord) = sSqls(lNord) & "WHERE LEFT([Code],4)='" & lNord2 & "'"
                        If lGroup = 2 Then
                            ' Quotes in the name are doubled so that the value stays a single SQL
                            ' string literal.
                            sSqls(lNord) = sSqls(lNord) & " AND cName='" & Replace("" & vsg(2)(vsg(2).Row, 1), "'", "''") & "'"
                        End If
                        sSqls(lNord) = sSqls(lNord) & sFilter
                    Case Else
                        ' lNord holds the group ID here, so query slots are counted with lU
                        ' instead.
                        lNord = CInt(vsg(lGroup)(vsg(lGroup).Row, 0))
                        '-------------------
                        Select Case lGroup
                            Case 1
                                ' Rounds the selected ID up to the next multiple of 10000. For
                                ' example, 1234567 gives 1240000, so the Cyvirel_Ind lookup covers
                                ' [1234567, 1240000).
                                lNord2 = (Int(lNord / 10000.0# + 1) * 10000.0#)
                            Case 2
                                ' The same step with 100: ID 1234500 gives 1234600.
                                lNord2 = (Int(lNord / 100.0# + 1) * 100.0#)
                            Case 3
                                ' A small-category ID covers only itself.
                                lNord2 = lNord + 1
                        End Select
                        '-------------------
                        sSql_Index = ""
                        sSql_Index = sSql_Index & "SELECT StrtCode,EndCode "
                        sSql_Index = sSql_Index & "FROM Cyvirel_Ind "
                        ' Selects the index rows whose ID falls in [lNord, lNord2). Each one
                        ' yields a code range.
                        sSql_Index = sSql_Index & "WHERE ID>=" & lNord & " AND ID<" & lNord2
                        ' The table comes from gclsDbCyvirel.DataTable, and the Nothing and
                        ' row-count checks leave the array at one slot when no ranges come back.
                        Using dtIndex As System.Data.DataTable = gclsDbCyvirel.DataTable(sSql_Index)
                            With dtIndex
                                If Not dtIndex Is Nothing Then
                                    If 0 < .Rows.Count Then
                                        '-------------------
                                        For lT = 0 To .Rows.Count - 1
                                            '-------------------
                                            lU = lU + 1
                                            ReDim Preserve sSqls(lU)
                                            '-------------------
                                            sSqls(lU) = ""
                                            sSqls(lU) = sSqls(lU) & "SELECT Code," & sSource & "," & sSource2 & "," & sTarget & " "
                                            sSqls(lU) = sSqls(lU) & "FROM Cyvirel "
                                            ' Each index row gives a half-open code range
                                            ' [StrtCode, EndCode), compared as text.
                                            sSqls(lU) = sSqls(lU) & "WHERE [Code]>='" & .Rows(lT).Item("StrtCode") & "' AND [Code]<'" & .Rows(lT).Item("EndCode") & "'"
                                            sSqls(lU) = sSqls(lU) & sFilter
                                        Next lT
                                    End If
                                End If
                            End With
                        End Using
                End Select
        End Select
        '-------------------
        If Err.Number Then Err.Clear()
        ' Any error raised while building is cleared, and whatever slots were filled are returned.
        Return sSqls
    End Function
    ''' <summary>
    ''' Runs the whole rewrite: it checks input, builds the queries, turns the band combos into
    ''' digit arguments, rewrites each row's target, pushes changes, saves the choices, refreshes
    ''' the main list and closes. Any error jumps to Err_Renamed, which leaves the dialog open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        Dim dSngPer As Decimal
        Dim lAve As Short
        Dim lFrom As Integer
        Dim lKeta As Short
        Dim lKeta1 As Short
        Dim lKeta1_Round As Short
        Dim lMarume1 As Short, lMarume2 As Short
        Dim lOption As Short
        Dim dStartTime As Date
        Dim sInputError As String
        Dim sSource0 As String
        Dim sSource As String, sSource2 As String, sTarget As String
        Dim sSql As String
        Dim lCnt As Integer
        Dim nrMax As Integer
        Dim lThis As Integer
        Dim aPrice As Decimal
        '===============================================================
        Dim sSqls() As String
        Dim lKetaList(5) As Short
        Dim lRoundList(5) As Short
        '===============================================================
        On Error GoTo Err_Renamed
        '時間計測開始
        dStartTime = Now()
        '-------------------
        lOption = System.Convert.ToInt16(ThatsNullNum(tabUniformly.SelectedTab.Tag.ToString))
        ' Only the rate tab has input to check.
        If lOption = 1 Then
            sInputError = MS_InputError()
            If Len(sInputError) Then
                MsgBox(sInputError, MsgBoxStyle.Critical, "入力エラー")
                Exit Sub
            End If
        End If
        '-------------------
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        lblHelp.Text = "しばらくお待ち下さい..."
        '-------------------
        lAve = cboAve.SelectedIndex + 1
        ' A rate of 80 gives 0.8.
        dSngPer = CDbl(cboRate.Text) / 100
        '-------------------
        If meKind <> genmKind.geKindPac Then
            ' These names are used to read and write fields on the returned rows, so they must
            ' match the column names that MA_SQL puts in its SELECT list.
            Select Case lOption
                Case 1
                    sSource = "Price" & _cboSource_0.SelectedIndex + 1
                    sTarget = "Price" & _cboTarget_0.SelectedIndex + 1
                Case 2
                    sSource = "Price" & _cboSource_1.SelectedIndex + 1
                    sSource2 = "Price" & _cboSource_2.SelectedIndex + 1
                    sTarget = "Price" & _cboTarget_1.SelectedIndex + 1
            End Select
            ' MA_SQL builds one query per kind or per code range. Package mode instead uses a
            ' single query on Cyvirel_PackageStand.
            sSqls = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(MA_SQL())
        Else
            Select Case lOption
                Case 1
                    ' Package index 0, 1 and 2 map to Price, PriceKen and PriceKei, in the order
                    ' the combos were filled in Load.
                    Select Case _cboSource_0.SelectedIndex
                        Case 0
                            sSource = "Price"
                        Case 1
                            sSource = "PriceKen"
                        Case 2
                            sSource = "PriceKei"
                    End Select
                    Select Case _cboTarget_0.SelectedIndex
                        Case 0
                            sTarget = "Price"
                        Case 1
                            sTarget = "PriceKen"
                        Case 2
                            sTarget = "PriceKei"
                    End Select
                    ReDim sSqls(1)
                    ' No second source column is selected here, because the rate tab reads only
                    ' sSource.
                    sSqls(1) = "SELECT PStandCode AS Code," & sSource & "," & sTarget & " FROM Cyvirel_PackageStand"
                Case 2
                    Select Case _cboSource_1.SelectedIndex
                        Case 0
                            sSource = "Price"
                        Case 1
                            sSource = "PriceKen"
                        Case 2
                            sSource = "PriceKei"
                    End Select
                    Select Case _cboSource_2.SelectedIndex
                        Case 0
                            sSource2 = "Price"
                        Case 1
                            sSource2 = "PriceKen"
                        Case 2
                            sSource2 = "PriceKei"
                    End Select
                    Select Case _cboTarget_1.SelectedIndex
                        Case 0
                            sTarget = "Price"
                        Case 1
                            sTarget = "PriceKen"
                        Case 2
                            sTarget = "PriceKei"
                    End Select
                    ReDim sSqls(1)
                    sSqls(1) = "SELECT PStandCode AS Code," & sSource & "," & sSource2 & "," & sTarget & " FROM Cyvirel_PackageStand"
            End Select
        End If
        '-------------------
        For lFrom = 0 To 5
            ' Turns the chosen place 10^k into the digit argument -1-k. In band 1 (10,000 to
            ' 99,999), picking "100" (index 2) gives 2-6+1 = -3. The default 0.1 place gives 0 in
            ' every band.
            lKetaList(lFrom) = cboKeta.Item(lFrom).SelectedIndex - 6 + lFrom
            ' Index 0 rounds up, 1 rounds half and 2 rounds down, matching the Select Case on
            ' lKeta1_Round below.
            lRoundList(lFrom) = cboRound.Item(lFrom).SelectedIndex
        Next lFrom
        '-------------------
        For lTarget As Short = 1 To UBound(sSqls)
            ' Reset for each query, because the progress formula divides by it.
            nrMax = 1
            '-------------------
            Using dtEdit As System.Data.DataTable = gclsDbCyvirel.EditTable(sSqls(lTarget))
                With dtEdit
                    If Not dtEdit Is Nothing Then
                        If 0 < .Rows.Count Then '
                            lCnt = 0
                            nrMax = .Rows.Count
                            '-------------------
                            For nr As Integer = 0 To .Rows.Count - 1
                                '-------------------
                                If Not (Me.chkZero.CheckState = CheckState.Checked And .Rows(nr).Item(sTarget) <> 0) Then
                                    Select Case lOption
                                        Case 1
                                            ' Multiplies the source by the rate. For example,
                                            ' 12,000 at 0.9 gives 10,800.
                                            aPrice = GetPerPrice(.Rows(nr).Item(sSource), dSngPer)
                                            If dSngPer = 1 Then
                                                lKeta = 999
                                            Else
                                                lKeta = GN_DecimalBeam(.Rows(nr).Item(sSource))
                                                If .Rows(nr).Item(sSource) < 10 And lKeta = 0 Then lKeta = 1
                                            End If
                                        Case 2
                                            Select Case lAve
                                                Case 1 'High
                                                    ' The larger of the two sources is taken. (0, 500)
                                                    ' and (300, 500) both give 500.
                                                    aPrice = GetHigherPrice(.Rows(nr).Item(sSource), .Rows(nr).Item(sSource2))
                                                    lKeta = 999
                                                Case 2 'Low
                                                    ' A side that is zero or negative gives way to the
                                                    ' other side, as GetLowerPrice shows.
                                                    aPrice = GetLowerPrice(.Rows(nr).Item(sSource), .Rows(nr).Item(sSource2))
                                                    lKeta = 999
                                                Case 3
                                                    aPrice = GC_Ave(.Rows(nr).Item(sSource), .Rows(nr).Item(sSource2))
                                                    If .Rows(nr).Item(sSource) = 0 Or .Rows(nr).Item(sSource2) = 0 Or .Rows(nr).Item(sSource) = .Rows(nr).Item(sSource2) Then
                                                        lKeta = 999
                                                    Else
                                                        lMarume1 = GN_DecimalBeam(.Rows(nr).Item(sSource))
                                                        lMarume2 = GN_DecimalBeam(.Rows(nr).Item(sSource2))
                                                        If lMarume1 < lMarume2 Then
                                                            lKeta = lMarume2
                                                        Else
                                                            lKeta = lMarume1
                                                        End If
                                                        If aPrice < 10 And lKeta = 0 Then lKeta = 1
                                                    End If
                                            End Select
                                    End Select '-------------------
                                    ' The band is picked from the computed price, not the source.
                                    ' A 12,000 source at 90% gives 10,800 and so uses band 1.
                                    ' Negative prices fall into band 5.
                                    Select Case aPrice
                                        ' Cases are tried from the top, so 100,000 exactly falls
                                        ' into band 0 and 99,999.5 falls into band 1.
                                        Case Is >= 100000
                                            lKeta1 = lKetaList(0)
                                            lKeta1_Round = lRoundList(0)
                                        Case Is >= 10000
                                            lKeta1 = lKetaList(1)
                                            lKeta1_Round = lRoundList(1)
                                        Case Is >= 1000
                                            lKeta1 = lKetaList(2)
                                            lKeta1_Round = lRoundList(2)
                                        Case Is >= 100
                                            lKeta1 = lKetaList(3)
                                            lKeta1_Round = lRoundList(3)
                                        Case Is >= 10
                                            lKeta1 = lKetaList(4)
                                            lKeta1_Round = lRoundList(4)
                                        Case Else
                                            lKeta1 = lKetaList(5)
                                            lKeta1_Round = lRoundList(5)
                                    End Select
                                    '-------------------
                                    Select Case lKeta1_Round
                                        Case 0
                                            aPrice = GC_RoundUp(aPrice, lKeta1)
                                        Case 1
                                            aPrice = GC_Round(aPrice, lKeta1)
                                        Case 2
                                            aPrice = GC_RoundDown(aPrice, lKeta1)
                                    End Select
                                    '-------------------
                                    .Rows(nr).Item(sTarget) = aPrice
                                End If '-------------------
                                lCnt += 1
                                '-------------------
                                If lThis <> Int(((lTarget - 1) / UBound(sSqls) + 1 / UBound(sSqls) * lCnt / nrMax) * 100) Then
                                    lThis = Int(((lTarget - 1) / UBound(sSqls) + 1 / UBound(sSqls) * lCnt / nrMax) * 100)
                                    lblHelp.Text = "しばらくお待ち下さい... " & lThis & "%"
                                    Call lblHelp.Refresh()
                                    Call Refresh()
                                    Call System.Windows.Forms.Application.DoEvents()
                                End If
                                '-------------------
                                If lCnt Mod 3000 = 0 Then gclsDbCyvirel.EditTableUpdateNotClose()
                            Next nr
                        End If '-------------------
                    End If
                    ' This runs even when the table is Nothing or empty, once per query.
                    gclsDbCyvirel.EditTableUpdate()
                End With
            End Using
            '-------------------
            lblHelp.Text = "しばらくお待ち下さい... " & Int(lTarget / UBound(sSqls) * 100) & "%"
            Call lblHelp.Refresh()
            '-------------------
        Next lTarget
        '-------------------
        lblHelp.Text = "しばらくお待ち下さい... 100%"
        Call lblHelp.Refresh()
        ' Choices are kept only after a run that reaches this point, and only outside package
        ' mode, where the combos hold different items.
        If meKind <> genmKind.geKindPac Then Call SaveControlData()
        ' This is set after every run, even when no row changed.
        gbNeedSave = True
        ' Refreshes the main form's list so the rewritten prices show.
        Call frmTop.G_ListRefresh("", False)
        '===============================================================
        Me.Cursor = System.Windows.Forms.Cursors.Default
        '-------------------
        Call Me.Close()
        If Err.Number Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdOK_Click")
            Err.Clear()
        End If
        '===============================================================
        If Err.Number Then Err.Clear()
        Exit Sub
' The error is shown whether or not staff mode is on. The cursor and help text are restored, the
' choices are not saved, and nothing here undoes queries that were already updated.
Err_Renamed: 
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, "cmdOK_Click")
        Err.Clear()
        Call GetExplainWord()
    End Sub


    ''' <summary>
    ''' Returns an empty string when the input is valid and a message otherwise. Only the rate tab
    ''' is checked.
    ''' </summary>
    Private Function MS_InputError() As String
        '入力チェック
        On Error Resume Next
        On Error GoTo Err_Renamed
        Dim sError As String
        '=========================================================================
        MS_InputError = ""
        '-------------------
        Select Case tabUniformly.SelectedTab.Tag
            Case "1"
                ' Catches text that is not a number at all, such as letters typed into the rate
                ' box.
                If IsNumeric(cboRate.Text) = False Then
                    sError = "掛け率には数値を入力して下さい"
                Else
                    Dim dRate As Single = CSng(cboRate.Text)
                    ' Rates from 0 to 1000 percent pass, both ends included. Text that CSng cannot
                    ' convert jumps to Err_Renamed and gets the same message.
                    If dRate < 0 Or dRate > 1000 Then
                        sError = "掛け率の入力が不正です"
                    End If
                End If
        End Select
        MS_InputError = sError
        Exit Function
' Reached when CSng or another step raises an error. The message matches the out-of-range case.
Err_Renamed: 
        If Err.Number Then
            sError = "掛け率の入力が不正です"
            Err.Clear()
        End If
        '===============================================================
        MS_InputError = sError
        '-------------------
        If Err.Number Then Err.Clear()
    End Function
    ''' <summary>
    ''' This fires both for the option losing its check and for the one gaining it, but only the
    ''' newly checked option acts.
    ''' </summary>
    Private Sub opt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _opt_3.CheckedChanged, _opt_2.CheckedChanged, _opt_1.CheckedChanged, _opt_0.CheckedChanged
        On Error Resume Next
        '=========================================================================
        If CBool(eventSender.Checked) Then
            '-------------------
            Dim bChk As Boolean = True
            '-------------------
            bChk = eventSender Is _opt_0
            _chkTarget_0.Enabled = bChk
            _chkTarget_1.Enabled = bChk
            _chkTarget_2.Enabled = bChk
            _chkTarget_3.Enabled = bChk
            _chkTarget_4.Enabled = bChk
            '-------------------
            Call M_OkEnabled()
            '-------------------
            If Err.Number Then Err.Clear()
        End If
        '===============================================================
    End Sub
    ''' <summary>
    ''' Shows fra0 for tag "1" and fra1 for tag "2", and refreshes the help text for the tab now
    ''' showing. A tab with any other tag hides both frames.
    ''' </summary>
    Private Sub tabUniformly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabUniformly.Click
        On Error Resume Next
        '=========================================================================
        '-------------------
        fra0.Visible = tabUniformly.SelectedTab.Tag = "1"
        fra1.Visible = tabUniformly.SelectedTab.Tag = "2"
        '-------------------
        Call GetExplainWord()
        '-------------------
        If Err.Number Then
            If gbStaffMode Then MsgBox(Err.Description, MsgBoxStyle.Critical, "tabUniformly_Click")
            Err.Clear()
        End If
        '-------------------
        If Err.Number Then Err.Clear()
        '===============================================================
    End Sub
    ''' <summary>
    ''' The backup arrays are sized to the control arrays: 6 Keta, 6 Round, 3 Source, 2 Target and 5
    ''' kind checks. A control added to an array needs its backup array grown too.
    ''' </summary>
    Private Sub SaveControlData()
        ' Copies every scope, checkbox and combo choice into the backup fields. Load calls it on
        ' the first load, and cmdOK_Click calls it after a completed run outside package mode.
        Dim I As Integer
        'オプションキープ
        For I = 0 To 3
            ' Records the first checked option. If none is checked, mlBackupOpt keeps its earlier
            ' value, which starts at 0.
            With CType(Microsoft.VisualBasic.Choose(I + 1, _opt_0, _opt_1, _opt_2, _opt_3), System.Windows.Forms.RadioButton)
                If .Checked Then
                    mlBackupOpt = I
                    Exit For
                End If
            End With
        Next I
        'チェックキープ
        For I = 0 To Me.chkTarget.Count - 1
            mlBackupChkTarget(I) = Me.chkTarget.Item(I).CheckState
        Next I
        'チェックキープ
        mlBackupChkFilter(0) = _chkFilter_0.CheckState
        mlBackupChkFilter(1) = _chkFilter_1.CheckState
        mlBackupChkFilter(2) = _chkFilter_2.CheckState
        mlBackupChkZero = chkZero.CheckState
        '参照元キープ
        For I = 0 To Me.cboSource.Count - 1
            mlBackupCboSource(I) = Me.cboSource.Item(I).SelectedIndex
        Next I
        '参照先キープ
        For I = 0 To Me.cboTarget.Count - 1
            mlBackupCboTarget(I) = Me.cboTarget.Item(I).SelectedIndex
        Next I
        '丸めキープ
        For I = 0 To Me.cboRound.Count - 1
            mlBackupCboRound(I) = Me.cboRound.Item(I).SelectedIndex
        Next I
        '桁キープ
        For I = 0 To Me.cboKeta.Count - 1
            mlBackupCboKeta(I) = Me.cboKeta.Item(I).SelectedIndex
        Next I
        '平均方法キープ
        mlBackupCboAve = Me.cboAve.SelectedIndex
        ' The rate is kept as text, so a typed value comes back exactly as it was typed.
        msBackupCboRate = Me.cboRate.Text
    End Sub
    ''' <summary>
    ''' The reverse of SaveControlData. Each assignment raises that control's change handler, which
    ''' rebuilds the help text and the OK state along the way.
    ''' </summary>
    Private Sub LoadControlData()
        Dim I As Integer
        'オプション復元
        With CType(Microsoft.VisualBasic.Choose(mlBackupOpt + 1, _opt_0, _opt_1, _opt_2, _opt_3), System.Windows.Forms.RadioButton)
            .Checked = True
        End With
        'チェック復元
        For I = 0 To Me.chkTarget.Count - 1
            Me.chkTarget.Item(I).CheckState = mlBackupChkTarget(I)
        Next I
        'チェック復元
        _chkFilter_0.CheckState = mlBackupChkFilter(0)
        _chkFilter_1.CheckState = mlBackupChkFilter(1)
        _chkFilter_2.CheckState = mlBackupChkFilter(2)
        chkZero.CheckState = mlBackupChkZero
        '参照元復元
        For I = 0 To Me.cboSource.Count - 1
            Me.cboSource.Item(I).SelectedIndex = mlBackupCboSource(I)
        Next I
        '参照先復元
        For I = 0 To Me.cboTarget.Count - 1
            Me.cboTarget.Item(I).SelectedIndex = mlBackupCboTarget(I)
        Next I
        '丸め復元
        For I = 0 To Me.cboRound.Count - 1
            Me.cboRound.Item(I).SelectedIndex = mlBackupCboRound(I)
        Next I
        '桁復元
        For I = 0 To Me.cboKeta.Count - 1
            Me.cboKeta.Item(I).SelectedIndex = mlBackupCboKeta(I)
        Next I
        '平均復元
        Me.cboAve.SelectedIndex = mlBackupCboAve
        ' The rate text is restored last and is checked again only when OK is clicked.
        Me.cboRate.Text = msBackupCboRate
    End Sub
    ''' <summary>
    ''' Any error yields 0, which is then rounded and written like a real result.
    ''' </summary>
    Private Function GetPerPrice(ByVal cSource1 As Decimal, ByVal cPer As Decimal) As Decimal
        ' A Decimal multiply: for example, 12,345 at 0.8 gives 9,876.
        On Error GoTo Err_Renamed
        '=========================================================================
        GetPerPrice = cSource1 * cPer
        Exit Function
Err_Renamed: 
        Err.Clear()
        GetPerPrice = 0
    End Function
    ''' <summary>
    ''' Returns the larger of the two prices. When they are equal, cSource2 is returned, which is
    ''' the same value.
    ''' </summary>
    Private Function GetHigherPrice(ByVal cSource1 As Decimal, ByVal cSource2 As Decimal) As Decimal
        '高い方の計算
        On Error GoTo Err_Renamed
        '=========================================================================
        GetHigherPrice = 0
        ' This is a plain maximum. For non-negative prices a 0 side already loses, which matches
        ' the help text.
        If cSource1 > cSource2 Then
            GetHigherPrice = cSource1
        Else
            GetHigherPrice = cSource2
        End If
        Exit Function
Err_Renamed: 
        Err.Clear()
        GetHigherPrice = 0
    End Function

    Private Function GetLowerPrice(ByVal cSource1 As Decimal, ByVal cSource2 As Decimal) As Decimal

        On Error GoTo Err_Renamed
        '低い方の計算
        '=========================================================================
        GetLowerPrice = 0
        ' A price of 0 or less on one side yields the other side: (0, 500) gives 500, (300, 500)
        ' gives 300, and (0, 0) gives 0.
        If cSource1 <= 0 Then
            GetLowerPrice = cSource2
        ElseIf cSource2 <= 0 Then
            GetLowerPrice = cSource1
        ElseIf cSource1 < cSource2 Then
            GetLowerPrice = cSource1
        Else
            ' Equal positive prices return cSource2, which is the same value.
            GetLowerPrice = cSource2
        End If
        Exit Function
Err_Renamed: 
        Err.Clear()
        GetLowerPrice = 0
    End Function
End Class
