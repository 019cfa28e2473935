' Builds a modal dialog from the Special_Package rows of one special code. The rows with DataOrder
' below 100 configure up to nine input slots: label, control kind, parent link and per-slot
' settings. The rows above 100 hold the data to choose from. ShowForm loads the rows, parses them
' into mudObjects, has MakeObject create and lay out the controls, fills the root selectors and
' opens the dialog. A choice in a combo box, option box or price grid runs SetPropLinkObject,
' which refills linked child slots from the data rows that agree with every selection up the
' parent chain. On OK, cmdOK_Click finds the matching data row, derives a new Val code through
' GetNewValCode, copies the original Val row under that code with detail rows and optional
' SpeHistory, and ShowForm returns that code.
Imports Microsoft.VisualBasic.Compatibility
Public Class formPackageSpe
    ''' <summary>
    ''' Special_Package rows for the current special code, ordered by DataOrder. ShowForm loads them
    ''' and disposes them after the dialog closes, so they are only valid while the form is shown.
    ''' </summary>
    Private dtSpe As DataTable
    ''' <summary>
    ''' One slot per data column: slot i reads column "J" &amp; (i + 1), so slot 0 is J1 and slot 8
    ''' is J9. The same index is what nLinkParent values and the three-digit prefixes in
    ''' msHistoryVal refer to.
    ''' </summary>
    Private mudObjects(8) As mudObject         '8=大分類数
    ''' <summary>
    ''' Counter appended to each generated control's Name (lbl, cbo, opt, txt, chkCyvirel, grid) so
    ''' that every dynamic control gets a distinct name. It is only ever incremented.
    ''' </summary>
    Private mlObjectIndex As Integer = 0
    ''' <summary>
    ''' Special code as passed to ShowForm; cmdOK_Click stores it as the Special field of the
    ''' SpeHistory entry.
    ''' </summary>
    Private msSpeCode As String = ""
    ''' <summary>
    ''' Val code as passed to ShowForm. cmdOK_Click copies the Val row with this code, takes its
    ''' first three characters to name the Val table, and uses the whole code as the start of the
    ''' new code.
    ''' </summary>
    Private msValCode As String = ""
    ''' <summary>
    ''' Value that ShowForm returns. It is "-2" when there is no data, on Cancel or when the user
    ''' closes the window, and otherwise the new Val code set by cmdOK_Click.
    ''' </summary>
    Private msResultCode As String = ""
    ''' <summary>
    ''' History entries gathered while saving, each ending with gsKuginto. An entry is the
    ''' three-digit slot index, a nine-character key and the value; UpdateGridPrice uses 025 to 029
    ''' keys for code, name, standard, unit and price. GetNewValCode compares this text with stored
    ''' SpeHistory Vals, and cmdOK_Click saves it when it is not empty.
    ''' </summary>
    Private msHistoryVal As String = ""
    ''' <summary>
    ''' Counter for generated standard codes. Each GetNewStandardCode call that has a formula adds 1
    ''' and formats the result to six digits. ShowForm does not reset it, so it keeps counting while
    ''' the form instance lives.
    ''' </summary>
    Private msNewStandardCode As String
    ''' <summary>
    ''' Cell text captured by gridCyvirel_BeforeEdit, so that gridCyvirel_AfterEdit can tell whether
    ''' the edit really changed the value.
    ''' </summary>
    Private msBeforeText As String = ""

    ''' <summary>
    ''' Set to True by gridCyvirel_AfterEdit when a cell value changed.
    ''' </summary>
    Private mbGridCyvirelEdited As Boolean = False

    ''' <summary>
    ''' Re-entrancy guard for txt_TextChanged. It is raised while that handler writes the cleaned
    ''' text back, so the TextChanged event caused by that write is ignored.
    ''' </summary>
    Private mbEventPass As Boolean = False
    ''' <summary>
    ''' Set when a text box gains focus, so that the first mouse click afterwards selects all the
    ''' text again instead of only placing the caret.
    ''' </summary>
    Private mbTextBoxEnter As Boolean = False

    ''' <summary>
    ''' Configuration and controls of one slot. ShowForm fills the string and number fields from the
    ''' DataOrder 1 to 99 rows, and MakeObject fills the object fields. Only the fields that suit
    ''' eKind are read.
    ''' </summary>
    Private Structure mudObject
        Dim sLabelText As String
        Dim sAnswerText As String
        Dim eKind As menumObjectKind

        Dim objLabel As Label           'ラベルオブジェクト
        Dim objSelf As Object           'コンボボックスオブジェクト、グリッドオブジェクト
        Dim objCheckCyvirel As CheckBox     '追加チェックボックス（スタッフ用）（単価設定画面)
        Dim objLabelUnit As Label       '単位ラベル（単価設定画面)

        ''' <summary>
        ''' Index of the slot whose choice filters this one, or -1 for a root. ShowForm first links
        ''' each slot to the previous one, and the DataOrder 3 row can override that link.
        ''' </summary>
        Dim nLinkParent As Integer
        ''' <summary>
        ''' CRILIST entries, each followed by gsKuginto; LoadCyvirelList turns every entry into grid
        ''' rows.
        ''' </summary>
        Dim sCyvirelList As String
        ''' <summary>
        ''' Number of visible grid rows, header included, used for the grid height. CRIROWS changes
        ''' it only with a positive value.
        ''' </summary>
        Dim nCyvirelRows As Integer
        Dim bCyvirelShowCheckAdd As Boolean      '＋チェックボックスを表示する？（スタッフモード時のみ同じ）
        Dim sCyvirelListAnswerText As String
        ''' <summary>
        ''' Position, inside a '|'-separated CRILIST entry, of the text copied into the ANSWERTEXT
        ''' column. With -1 there is no answer text, and the grid neither filters its children nor
        ''' takes part in row matching.
        ''' </summary>
        Dim nCyvirelListAnswerTextCol As Integer
        Dim sCyvirelListTargetCode As String    'CSVに追加する単価コード
        ''' <summary>
        ''' Position of the target code inside a CRILIST entry. When it is set, cmdOK_Click takes
        ''' this grid's CODE for any detail column whose standard code equals the current row's
        ''' TARGETCODE.
        ''' </summary>
        Dim nCyvirelListTargetCodeCol As Integer
        Dim bCyvirelListNotAddStand As Boolean  '規格設定をCSVに追加しない

        ''' <summary>
        ''' Standard code given by TARGETCODE or REPLACECODE. Slots holding the same value are tied
        ''' together by UpdateGridPriceCheckOtherObject and by the detail rows that cmdOK_Click
        ''' writes.
        ''' </summary>
        Dim sTargetStandardCode As String
        Dim sUnitText As String
        Dim cWidth As Decimal         '0は自動
        Dim bInputNumOnly As Boolean    'intの場合）負の値を取れる？
        ''' <summary>
        ''' In txt_TextChanged, a value of 0 or less keeps the text an integer, and a positive value
        ''' allows nInputNumRound Mod 10 decimals. GetNewValCode multiplies the typed value by 10^4
        ''' only when this is positive.
        ''' </summary>
        Dim nInputNumRound As Integer '-1:なし 0:小数点以下第1位 1:小数点以下第1位または第2位 2:小数点以下第2位...4:小数点以下第4位
        Dim sTargetStandFormula As String  '規格に入力する計算式
        Dim sTargetUnitFormula As String  '単位に入力する計算式
        Dim sTargetPriceFormula As String  '単価に入力する計算式
        ''' <summary>
        ''' UpdateGridPriceCheckOtherObject overwrites this field with the formula's result, so once
        ''' saving has started it holds the outline text, not the formula.
        ''' </summary>
        Dim sTargetOutlineFormula As String '概要に入力する計算式
        Dim sTargetStandardPriceFormula As String   '規格・OUTLINEに入力する計算式
        Dim sTargetNewStandardCode As String        '規格コード

        ''' <summary>
        ''' Resets a slot to its defaults: a combo box with no parent, five grid rows, numeric-only
        ''' input with four decimals, and no formulas. ShowForm then sets nLinkParent to the
        ''' previous slot's index.
        ''' </summary>
        Friend Sub Init()
            sLabelText = ""
            sAnswerText = ""
            eKind = menumObjectKind.eComboBox

            objLabel = Nothing
            objSelf = Nothing
            objCheckCyvirel = Nothing
            objLabelUnit = Nothing

            nLinkParent = -1
            sCyvirelList = ""
            nCyvirelRows = 5
            bCyvirelShowCheckAdd = False
            sCyvirelListAnswerText = ""
            nCyvirelListAnswerTextCol = -1
            sCyvirelListTargetCode = ""
            nCyvirelListTargetCodeCol = -1
            bCyvirelListNotAddStand = False

            sTargetStandardCode = ""
            sUnitText = ""
            cWidth = 0
            bInputNumOnly = True
            nInputNumRound = 4
            sTargetStandFormula = ""
            sTargetUnitFormula = ""
            sTargetPriceFormula = ""
            sTargetOutlineFormula = ""
            sTargetStandardPriceFormula = ""
            sTargetNewStandardCode = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Control kind of a slot, set from the DataOrder 2 row. eNone slots get no controls and are
    ''' skipped by layout, matching and saving.
    ''' </summary>
    Private Enum menumObjectKind
        eNone = 0
        eComboBox = 1
        eOptionButton = 2
        eInputBox = 3
        eCyvirelGrid = 4
        eLabel = 5
    End Enum

    ''' <summary>
    ''' Loads the configuration and data for sSpeCode, builds the dialog and shows it modally, then
    ''' returns msResultCode. The first character of sSpeCode is dropped and the rest is read as the
    ''' SpecialCode number, e.g. "A12" gives 12.
    ''' </summary>
    Public Function ShowForm(ByVal frmParent As Form, ByVal sSpeCode As String, _
                         ByVal sValCode As String) As String
        ' Errors below are skipped line by line and cleared before the return, so a result is
        ' returned even after a failure.
        On Error Resume Next

        Dim nSpeCode As Integer = ThatsNullInt(sSpeCode.Substring(1), 0)
        Dim nFirstComboObjectIndex As Integer = -1
        Dim sPrevSubject As String = ""

        Dim nRow As Integer
        Dim sArray As String()
        Dim nArray As Integer
        Dim sSubject As String
        Dim sTargetName As String
        Dim nRow2 As Integer, nRow3 As Integer
        Dim nRow4 As Integer, nRow5 As Integer
        Dim nColumn As Integer

        msSpeCode = sSpeCode
        msValCode = sValCode
        msHistoryVal = ""

        ' SpecialCode is numeric, so the parsed number goes into the query as it is. Ordering by
        ' DataOrder puts the configuration rows before the data rows, which the parsing loop
        ' relies on when it stops at the first row of 100 or more.
        dtSpe = gclsDbVal.DataTable( _
                "SELECT * FROM Special_Package " & _
                "WHERE SpecialCode=" & ThatsNull(nSpeCode) & " " & _
                "ORDER BY DataOrder;")
        ' With no rows the dialog is never shown and "-2" is returned. If the query returned
        ' Nothing, the Dispose call fails and is skipped under Resume Next.
        If dtSpe Is Nothing OrElse dtSpe.Rows.Count = 0 Then
            dtSpe.Dispose()
            dtSpe = Nothing
            msResultCode = "-2"
            Return msResultCode
        End If

        ' Default chain: slot 0 is a root and every other slot is filtered by the slot before it,
        ' e.g. slot 3 by slot 2.
        For nRow = 0 To 8
            mudObjects(nRow).Init()
            mudObjects(nRow).nLinkParent = nRow - 1
        Next nRow
        ' DataOrder decides each row's role: 0 is the title, 1 the labels, 2 the control kinds, 3
        ' the parent links, 4 to 9 are ignored and 10 to 99 hold key:value settings. The first row
        ' at 100 or above ends the loop, so settings must sort before the data.
        For nRow = 0 To dtSpe.Rows.Count - 1
            Select Case ThatsNullNum(dtSpe.Rows(nRow)("DataOrder"), 0)
                Case 0
                    ' The form caption is built from J1 and J2 of the title row.
                    Me.Text = ThatsNull(dtSpe.Rows(nRow)("J1")) & _
                              " " & ThatsNull(dtSpe.Rows(nRow)("J2")) & "当り" & _
                              "　（施工パッケージ型）"

                Case 1
                    For nRow2 = 0 To 8
                        mudObjects(nRow2).sLabelText = ThatsNull( _
                                    dtSpe.Rows(nRow)("J" & nRow2 + 1))
                        ' An empty label turns the slot off, but the kind row (DataOrder 2) is
                        ' read later and can switch it back on.
                        If mudObjects(nRow2).sLabelText = "" Then
                            mudObjects(nRow2).eKind = menumObjectKind.eNone
                        End If
                    Next nRow2

                Case 2
                    For nRow3 = 0 To 8
                        ' Kinds are matched case-insensitively. A blank cell keeps the current
                        ' kind, and any unknown word turns the slot off.
                        Select Case _
                            ThatsNull(dtSpe.Rows(nRow)("J" & nRow3 + 1)).ToUpper
                            Case "COMBO"
                                mudObjects(nRow3).eKind = menumObjectKind.eComboBox
                            Case "OPTION"
                                mudObjects(nRow3).eKind = menumObjectKind.eOptionButton
                            Case "INPUT"
                                mudObjects(nRow3).eKind = menumObjectKind.eInputBox
                            Case "CYVIREL"
                                mudObjects(nRow3).eKind = menumObjectKind.eCyvirelGrid
                            Case "LABEL"
                                mudObjects(nRow3).eKind = menumObjectKind.eLabel
                            Case ""
                            Case Else
                                mudObjects(nRow3).eKind = menumObjectKind.eNone
                        End Select
                    Next nRow3

                Case 3
                    For nRow4 = 0 To 8
                        ' A link is written as a column name, where J1 to J9 give slots 0 to 8, or
                        ' as a number read by ThatsNullInt. A blank cell keeps the default link to
                        ' the previous slot.
                        Select Case _
                            ThatsNull(dtSpe.Rows(nRow)("J" & nRow4 + 1)).ToUpper
                            Case "J1"
                                mudObjects(nRow4).nLinkParent = 0
                            Case "J2"
                                mudObjects(nRow4).nLinkParent = 1
                            Case "J3"
                                mudObjects(nRow4).nLinkParent = 2
                            Case "J4"
                                mudObjects(nRow4).nLinkParent = 3
                            Case "J5"
                                mudObjects(nRow4).nLinkParent = 4
                            Case "J6"
                                mudObjects(nRow4).nLinkParent = 5
                            Case "J7"
                                mudObjects(nRow4).nLinkParent = 6
                            Case "J8"
                                mudObjects(nRow4).nLinkParent = 7
                            Case "J9"
                                mudObjects(nRow4).nLinkParent = 8
                            Case ""
                            Case Else
                                mudObjects(nRow4).nLinkParent = _
                                    ThatsNullInt(dtSpe.Rows(nRow) _
                                                 ("J" & nRow4 + 1), 0)
                        End Select
                    Next nRow4

                ' DataOrder rows 4 to 9 carry nothing this form reads.
                Case Is < 10

                Case Is < 100       'コンボボックス
                    For nRow5 = 0 To 8
                        sSubject = ThatsNull(dtSpe.Rows(nRow)("J" & nRow5 + 1))
                        sTargetName = ""

                        If sSubject.Length > 0 Then
                            ' A cell is either "KEY" or "KEY:value". The value is the text between
                            ' the first and second colon, e.g. "UNIT:m:x" gives key UNIT and value
                            ' "m". Keys are compared in upper case, and unknown keys are ignored.
                            If InStr(sSubject, ":") Then
                                sArray = Split(sSubject, ":")
                                sSubject = sArray(0)
                                sTargetName = sArray(1)
                            End If
                            Select Case sSubject.ToUpper
                                Case ("CRILIST")
                                    ' CRILIST may appear on several rows. The entries are joined
                                    ' with gsKuginto and split again in LoadCyvirelList.
                                    mudObjects(nRow5).sCyvirelList &= sTargetName & gsKuginto
                                Case ("CRIROWS")
                                    ' A zero, negative or non-numeric value leaves the default of
                                    ' five rows.
                                    If ThatsNullNum(sTargetName, 0) > 0 Then
                                        mudObjects(nRow5).nCyvirelRows = _
                                          ThatsNullNum(sTargetName, 0)
                                    End If
                                ' The key alone sets the flag; any value after the colon is
                                ' ignored.
                                Case ("CRISHOWCHECKADD")
                                    mudObjects(nRow5).bCyvirelShowCheckAdd = True
                                Case ("TARGETCODE"), ("REPLACECODE")
                                    ' Only a value that reads as a positive number is kept. It is
                                    ' stored as text because cmdOK_Click compares it as text with
                                    ' the codes in detail columns.
                                    If ThatsNullNum(sTargetName, 0) > 0 Then
                                        mudObjects(nRow5).sTargetStandardCode = _
                                               sTargetName
                                    End If
                                Case ("UNIT")
                                    mudObjects(nRow5).sUnitText = sTargetName
                                Case ("WIDTH")
                                    mudObjects(nRow5).cWidth = _
                                        ThatsNullNum(sTargetName, 0)
                                Case ("INPUTNUMROUND")
                                    mudObjects(nRow5).nInputNumRound = _
                                        ThatsNullNum(sTargetName, 0)
                                Case ("STANDFORMULA"), ("FORMULASTAND")
                                    mudObjects(nRow5).sTargetStandFormula = _
                                        sTargetName
                                Case ("UNITFORMULA"), ("FORMULAUNIT")
                                    mudObjects(nRow5).sTargetUnitFormula = _
                                        sTargetName
                                Case ("PRICEFORMULA"), ("FORMULAPRICE")
                                    mudObjects(nRow5).sTargetPriceFormula = _
                                        sTargetName
                                Case ("OUTLINEFORMULA"), ("FORMULAOUTLINE")
                                    mudObjects(nRow5).sTargetOutlineFormula = _
                                        sTargetName
                                Case ("STANDARDPRICEFORMULA"), ("FORMULASTANDARDPRICE")
                                    mudObjects(nRow5).sTargetStandardPriceFormula = _
                                        sTargetName

                                Case ("CRILISTANSWERTEXTCOL")
                                    ' Positions count from 0 at the code, so 1 takes the text
                                    ' after the first '|'.
                                    mudObjects(nRow5).nCyvirelListAnswerTextCol = _
                                        ThatsNullNum(sTargetName, 0)
                                Case ("CRILISTTARGETCODECOL")
                                    mudObjects(nRow5).nCyvirelListTargetCodeCol = _
                                        ThatsNullNum(sTargetName, 0)
                                Case "CRILISTNOTADDSTAND"
                                    mudObjects(nRow5).bCyvirelListNotAddStand = _
                                        GetBool(sTargetName)

                                Case ("")
                                Case Else

                            End Select
                        End If
                    Next nRow5
                ' DataOrder 100 and above are data rows. Because the rows are sorted, nothing
                ' after this point configures slots.
                Case Else
                    Exit For
            End Select
        Next nRow
        ' The controls must exist before the root lists below are filled and before the first
        ' selection starts the cascade.
        MakeObject()

        ' Only root slots (nLinkParent = -1) are filled here; SetPropLinkObject fills linked slots
        ' when their parent gets a value. The first root that is a combo, option box or grid is
        ' remembered for the initial selection.
        For nArray = 0 To 8
            Select Case mudObjects(nArray).eKind
                Case menumObjectKind.eComboBox
                    Dim colComboBox As ComboBox
                    colComboBox = mudObjects(nArray).objSelf
                    If mudObjects(nArray).nLinkParent = -1 Then
                        If nFirstComboObjectIndex = -1 Then
                            nFirstComboObjectIndex = nArray
                        End If
                        sPrevSubject = ""
                        ' A value is added only when it differs from the previous data row's
                        ' value, so only adjacent repeats collapse: A, A, B, A gives A, B, A.
                        For nColumn = 0 To dtSpe.Rows.Count - 1
                            If ThatsNullNum(dtSpe.Rows(nColumn)("DataOrder"), 0) > 100 Then '規格1データ
                                If sPrevSubject <> _
                                    ThatsNull(dtSpe.Rows(nColumn)("J" & nArray + 1)) Then
                                    sPrevSubject = _
                                             ThatsNull(dtSpe.Rows(nColumn)("J" & nArray + 1))
                                    colComboBox.Items.Add(sPrevSubject)
                                End If
                            End If
                        Next nColumn
                    End If

                Case menumObjectKind.eOptionButton
                    Dim colOptionButton As userOptionBox
                    colOptionButton = mudObjects(nArray).objSelf
                    If mudObjects(nArray).nLinkParent = -1 Then
                        If nFirstComboObjectIndex = -1 Then
                            nFirstComboObjectIndex = nArray
                        End If
                        sPrevSubject = ""
                        For nColumn = 0 To dtSpe.Rows.Count - 1
                            If ThatsNullNum(dtSpe.Rows(nColumn)("DataOrder"), 0) > 100 Then 'データ
                                If sPrevSubject <> _
                                    ThatsNull(dtSpe.Rows(nColumn)("J" & nArray + 1)) Then
                                    sPrevSubject = _
                                             ThatsNull(dtSpe.Rows(nColumn)("J" & nArray + 1))
                                    colOptionButton.AddItem(sPrevSubject)
                                    colOptionButton.ItemEnabled(colOptionButton.ListCount - 1) = True
                                End If
                            End If
                        Next nColumn
                    End If
                ' Grid roots are not filled here; MakeObject already loaded their rows from
                ' CRILIST.
                Case menumObjectKind.eCyvirelGrid
                    If mudObjects(nArray).nLinkParent = -1 Then
                        If nFirstComboObjectIndex = -1 Then
                            nFirstComboObjectIndex = nArray
                        End If
                    End If
                Case Else
                    '何もしない
            End Select
        Next nArray

        ' Selecting the first item of the first root starts the cascade. For a combo,
        ' SelectedIndexChanged runs SetPropLinkObject, which fills the children and selects their
        ' first items in turn. Roots after the first start with no selection.
        If nFirstComboObjectIndex <> -1 Then
            Select Case mudObjects(nFirstComboObjectIndex).eKind
                Case menumObjectKind.eComboBox
                    Dim objCombo As ComboBox
                    objCombo = mudObjects(nFirstComboObjectIndex).objSelf
                    If objCombo.Items.Count > 0 Then
                        objCombo.SelectedIndex = 0
                    End If
                Case menumObjectKind.eOptionButton
                    Dim objOptionBox As userOptionBox
                    objOptionBox = mudObjects(nFirstComboObjectIndex).objSelf
                    If objOptionBox.ListCount > 0 Then
                        objOptionBox.ListIndex = 0
                    End If
                ' For a grid, the cursor goes to the first data row on the price column.
                ' C1FlexGrid raises AfterRowColChange for that move, and the handler cascades from
                ' the row's answer text.
                Case menumObjectKind.eCyvirelGrid
                    Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid
                    objGrid = mudObjects(nFirstComboObjectIndex).objSelf
                    If objGrid.Rows.Count > objGrid.Rows.Fixed Then
                        objGrid.Row = objGrid.Rows.Fixed
                        objGrid.Col = objGrid.Cols("Price").Index
                    End If
                Case Else
            End Select
        End If

        ' ShowDialog blocks until cmdOK_Click or cmdCancel_Click sets DialogResult or the user
        ' closes the form; msResultCode is set by then.
        Me.ShowDialog()
        dtSpe.Dispose()
        dtSpe = Nothing

        If Err.Number Then Err.Clear()
        Return msResultCode
    End Function
    ''' <summary>
    ''' Creates one label and one control for each active slot, stacked top to bottom in slot order.
    ''' It then puts OK and Cancel under the last control and sizes and centres the form. The two
    ''' column widths come from measuring, with an auto-sized label, the text of the label row and
    ''' of every data row.
    ''' </summary>
    Private Sub MakeObject()
        On Error Resume Next

        Dim nBodyTop As Integer
        Dim nSubjectLeft As Integer
        Dim nSubjectWidth As Integer = 100
        Dim nObjectLeft As Integer
        Dim nObjectWidth As Integer = 200
        Dim nControlBottom As Integer
        Dim nFormWidth As Integer
        Dim nWidth As Integer
        Dim objLabel As Label
        Dim nRow As Integer, nRow2 As Integer

        Dim nRow3 As Integer
        Dim nRow7 As Integer

        Dim nMargin As Integer

        Dim objComboBox As ComboBox
        Dim objOptionBox As userOptionBox
        Dim objCheckCyvirel As CheckBox
        Dim objGridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid
        Dim objLabelOutline As Label
        Dim objLabelPrice As Label
        Dim objTextPrice As TextBox
        Dim objUnitPrice As Label
        Dim lColumnNo As Integer
        Dim cRowNo As Decimal
        ' A scratch auto-size label measures text widths. The subject width is the widest
        ' label-row text, at least 100; the object width is the widest data-row text, at least
        ' 200.
        objLabel = MakeObjectLabel("", 0, 0, 10)
        Using objLabel              'subjects取り出し
            objLabel.AutoSize = True
            For nRow = 0 To dtSpe.Rows.Count - 1
                cRowNo = ThatsNullNum(dtSpe.Rows(nRow)("DataOrder"), 0)
                Select Case cRowNo
                    Case 1        '大分類データ行
                        For nRow2 = 0 To 8
                            objLabel.Text = _
                            ThatsNull(dtSpe.Rows(nRow)("J" & nRow2 + 1))
                            If nSubjectWidth < objLabel.Width Then
                                nSubjectWidth = objLabel.Width
                            End If
                        Next nRow2
                    Case Is > 100        '1規格データ行
                        For nRow3 = 0 To 8
                            objLabel.Text = _
                            ThatsNull(dtSpe.Rows(nRow)("J" & nRow3 + 1))
                            If nObjectWidth < objLabel.Width Then
                                nObjectWidth = objLabel.Width
                            End If
                        Next nRow3
                End Select
            Next nRow
            objLabel.Dispose()
        End Using
        ' Adds room for the drop-down arrow or scroll bar plus 10 pixels, e.g. a 250-pixel text
        ' with a 17-pixel scroll bar gives 277.
        nObjectWidth += SystemInformation.VerticalScrollBarWidth + 10
        lColumnNo = 8
        nSubjectLeft = 8
        ' Controls start 8 pixels to the right of the widest label, e.g. a 120-pixel label column
        ' puts them at 8 + 120 + 8 = 136.
        nObjectLeft = nSubjectLeft + nSubjectWidth + 8
        nControlBottom = 8
        nFormWidth = nObjectLeft + nObjectWidth
        nBodyTop = 0
        nMargin = 10
        For nRow7 = 0 To 8
            ' A cWidth of 0 means the shared measured width; any other value fixes this slot's
            ' control width.
            If mudObjects(nRow7).cWidth = 0 Then
                nWidth = nObjectWidth
            Else
                nWidth = CInt(mudObjects(nRow7).cWidth)
            End If
            Select Case mudObjects(nRow7).eKind

                Case menumObjectKind.eComboBox        'コンボボックス
                    ' Labels are auto-sized and placed 4 pixels lower than the control's top, so
                    ' their text lines up with the control.
                    objLabel = MakeObjectLabel(mudObjects(nRow7).sLabelText, _
                               lColumnNo, nControlBottom + 4, 0)
                    mudObjects(nRow7).objLabel = objLabel
                    objComboBox = MakeObjectComboBox(nObjectLeft, nControlBottom, nWidth)
                    mudObjects(nRow7).objSelf = objComboBox
                    ' Each control moves the next row's top down by its own height plus the
                    ' 10-pixel margin.
                    nControlBottom += objComboBox.Height + nMargin


                Case menumObjectKind.eOptionButton 'オプションボタン
                    objLabel = MakeObjectLabel(mudObjects(nRow7).sLabelText, _
                                   lColumnNo, nControlBottom + 4, 0)
                    mudObjects(nRow7).objLabel = objLabel
                    objOptionBox = MakeObjectOptionBox(nObjectLeft, _
                                    nControlBottom, nWidth)
                    mudObjects(nRow7).objSelf = objOptionBox
                    nControlBottom += objOptionBox.Height + nMargin


                ' A grid slot takes two lines. Its label sits on the control line, with the check
                ' box at the control column. The 500-pixel grid starts 4 pixels below the label,
                ' at the left edge.
                Case menumObjectKind.eCyvirelGrid    '単価詳細グリッド
                    objLabel = _
                        MakeObjectLabel(mudObjects(nRow7).sLabelText, _
                                               lColumnNo, nControlBottom + 4, 0)
                    mudObjects(nRow7).objLabel = objLabel
                    objGridCyvirel = _
                        MakeObjectGridCyvirel(lColumnNo, _
                                          objLabel.Top + objLabel.Height + 4, _
                                          500, mudObjects(nRow7).nCyvirelRows)
                    '追加チェックボックス作成
                    mudObjects(nRow7).objSelf = objGridCyvirel
                    objCheckCyvirel = MakeObjectCheckCyvirel("計上する", _
                                        nObjectLeft, nControlBottom, nWidth)
                    mudObjects(nRow7).objCheckCyvirel = objCheckCyvirel
                    ' Every grid slot gets a check box, but it is shown only with CRISHOWCHECKADD.
                    ' It starts checked, so the grid starts enabled.
                    objCheckCyvirel.Visible = mudObjects(nRow7).bCyvirelShowCheckAdd

                    ' The next row starts below the grid: 4 + label height + 4 + grid height +
                    ' margin, the same offsets used to place the grid under its label.
                    nControlBottom += 4 + objLabel.Height + 4 + _
                                        objGridCyvirel.Height + nMargin
                    ' A grid is 500 pixels wide from x = 8, so the form widens to at least 508
                    ' when the measured columns are narrower.
                    If nFormWidth < lColumnNo + 500 Then
                        nFormWidth = lColumnNo + 500
                    End If

                    ' LoadCyvirelList reads objSelf, so the grid must be stored in the slot first.
                    LoadCyvirelList(nRow7)

                Case menumObjectKind.eInputBox       'ユーザー入力欄
                    objLabel = MakeObjectLabel(mudObjects(nRow7).sLabelText, _
                                lColumnNo, nControlBottom + 4, 0)
                    mudObjects(nRow7).objLabel = objLabel
                    objTextPrice = MakeObjectTextBox(nObjectLeft, nControlBottom, nWidth)
                    mudObjects(nRow7).objSelf = objTextPrice
                    ' With a unit, the unit label follows the text box. At automatic width the box
                    ' gives up the unit's width plus the margin, so the pair keeps the shared
                    ' width. At a fixed width the unit sits one margin past cWidth.
                    If mudObjects(nRow7).sUnitText.Length > 0 Then
                        objUnitPrice = MakeObjectLabel(mudObjects(nRow7).sUnitText, 0, _
                                        nControlBottom + 4, 0)
                        If mudObjects(nRow7).cWidth = 0 Then
                            objTextPrice.Width = _
                                objTextPrice.Width - objUnitPrice.Width - nMargin
                            objUnitPrice.Left = objTextPrice.Left + _
                                        objTextPrice.Width + nMargin
                        Else
                            objUnitPrice.Left = CInt(nObjectLeft _
                                            + mudObjects(nRow7).cWidth + nMargin)
                        End If
                    End If
                    nControlBottom += objTextPrice.Height + nMargin

                Case menumObjectKind.eLabel       'ラベル
                    objLabel = MakeObjectLabel(mudObjects(nRow7).sLabelText, _
                                lColumnNo, nControlBottom + 4, 0)
                    mudObjects(nRow7).objLabel = objLabel
                    ' The value label starts as a full-width space, and SetPropLinkObject fills it
                    ' from the data rows. Because its width is not 0, MakeObjectLabel fixes that
                    ' width and moves the label 4 pixels down.
                    objLabelOutline = MakeObjectLabel("　", nObjectLeft, nControlBottom, nWidth)
                    mudObjects(nRow7).objSelf = objLabelOutline
                    If mudObjects(nRow7).sUnitText.Length > 0 Then
                        objLabelPrice = MakeObjectLabel(mudObjects(nRow7).sUnitText, _
                                        0, nControlBottom + 4, 0)
                        If mudObjects(nRow7).cWidth = 0 Then
                            objLabelOutline.Width = _
                                objLabelOutline.Width - objLabelPrice.Width - nMargin
                            ' Half the margin separates the value label from its unit, where text
                            ' boxes use the full margin.
                            objLabelPrice.Left = CInt(objLabelOutline.Left + _
                                        objLabelOutline.Width + nMargin / 2)
                        Else
                            objLabelPrice.Left = CInt(nObjectLeft + _
                                        mudObjects(nRow7).cWidth + nMargin / 2)
                        End If
                    End If
                    nControlBottom += objLabelOutline.Height + nMargin

            End Select

            ' nBodyTop follows the bottom of the latest slot that has a control, which is the
            ' lowest one in this top-down layout; the buttons go 10 pixels below it.
            If Not mudObjects(nRow7).objSelf Is Nothing Then
                nBodyTop = mudObjects(nRow7).objSelf.Top + _
                    mudObjects(nRow7).objSelf.Height
            End If
        Next nRow7

        cmdCancel.Left = nFormWidth - cmdCancel.Width
        cmdCancel.Top = nBodyTop + nMargin

        cmdOK.Left = cmdCancel.Left - nMargin - cmdOK.Width
        cmdOK.Top = nBodyTop + nMargin
        ' The form size adds the caption and both 3-D borders to the layout. The width also adds
        ' 16 pixels, twice the left offset.
        Me.Height = cmdOK.Top + cmdOK.Height + nMargin + _
                    SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
        Me.Width = nFormWidth + lColumnNo * 2 + SystemInformation.Border3DSize.Width * 2
        ' Centres the form on the screen that holds it.
        Me.Left = (Screen.GetBounds(Me).Width - Me.Width) / 2 '  フォームの画面中央表示
        Me.Top = (Screen.GetBounds(Me).Height - Me.Height) / 2
        If Err.Number Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Creates a visible label on the form. A width of 0 makes it auto-size at lTop. A positive
    ''' width fixes the width and moves the label 4 pixels down, e.g. lTop 30 with width 200 places
    ''' it at 34.
    ''' </summary>
    Private Function MakeObjectLabel(ByVal sText As String, _
                                        ByVal lLeft As Integer, _
                                        ByVal lTop As Integer, _
                                        ByVal lWidth As Integer) As Label
        On Error Resume Next

        Dim objLabel As New Label
        objLabel.AutoSize = (lWidth = 0)
        objLabel.Name = "lbl" & mlObjectIndex
        objLabel.Parent = Me
        objLabel.Text = sText
        objLabel.Left = lLeft
        objLabel.Top = lTop + IIf(lWidth = 0, 0, 4)
        If lWidth > 0 Then
            objLabel.Width = lWidth
        End If
        objLabel.Visible = True

        mlObjectIndex += 1
        If Err.Number Then Err.Clear()

        Return objLabel
    End Function
    ''' <summary>
    ''' Creates a drop-down list, so Text is always one of the items or empty, and wires it to
    ''' cbo_SelectedIndexChanged for the cascade.
    ''' </summary>
    Private Function MakeObjectComboBox(ByVal lLeft As Integer, _
                                        ByVal lTop As Integer, _
                                        ByVal lWidth As Integer) As ComboBox
        On Error Resume Next

        Dim objComboBox As New ComboBox
        objComboBox.AutoSize = True
        objComboBox.DropDownStyle = ComboBoxStyle.DropDownList

        objComboBox.Name = "cbo" & mlObjectIndex
        objComboBox.Parent = Me
        objComboBox.Left = lLeft
        objComboBox.Top = lTop
        objComboBox.Width = lWidth
        objComboBox.Visible = True
        AddHandler objComboBox.SelectedIndexChanged, _
                   New EventHandler(AddressOf cbo_SelectedIndexChanged)

        mlObjectIndex += 1
        If Err.Number Then Err.Clear()

        Return objComboBox
    End Function
    ''' <summary>
    ''' Creates a userOptionBox at the given position and routes its ButtonClick to userOpt_Click,
    ''' which cascades and then re-stacks the later slots.
    ''' </summary>
    Private Function MakeObjectOptionBox(ByVal lLeft As Integer, _
                                        ByVal lTop As Integer, _
                                        ByVal lWidth As Integer) _
                                        As userOptionBox
        On Error Resume Next
        Dim objUserOption As New userOptionBox
        objUserOption.AutoSize = True
        objUserOption.Name = "opt" & mlObjectIndex
        objUserOption.Parent = Me
        objUserOption.Left = lLeft
        objUserOption.Top = lTop
        objUserOption.Width = lWidth
        objUserOption.Visible = True
        AddHandler objUserOption.ButtonClick, _
                    New userOptionBox.ButtonClickEventHandler(AddressOf userOpt_Click)

        mlObjectIndex += 1
        If Err.Number Then Err.Clear()

        Return objUserOption
    End Function
    ''' <summary>
    ''' Creates the input text box. Its handlers select the whole text on entry and, when
    ''' bInputNumOnly is set, limit keys and clean the text to a number.
    ''' </summary>
    Private Function MakeObjectTextBox(ByVal lLeft As Integer, _
                            ByVal lTop As Integer, _
                            ByVal lWidth As Integer) As TextBox
        On Error Resume Next
        Dim objText As New TextBox
        objText.AutoSize = True
        objText.Name = "txt" & mlObjectIndex
        objText.Parent = Me
        objText.Left = lLeft
        objText.Top = lTop
        objText.Width = lWidth
        objText.Visible = True
        AddHandler objText.Enter, New EventHandler(AddressOf txt_Enter)
        AddHandler objText.KeyPress, New KeyPressEventHandler(AddressOf txt_KeyPress)
        AddHandler objText.MouseClick, New MouseEventHandler(AddressOf txt_MouseClick)
        AddHandler objText.TextChanged, New EventHandler(AddressOf txt_TextChanged)

        mlObjectIndex += 1
        If Err.Number Then Err.Clear()

        Return objText
    End Function
    ''' <summary>
    ''' Creates a grid's check box, checked at first. Changing it enables or disables the owning
    ''' grid through chkCyvirel_CheckStateChanged.
    ''' </summary>
    Private Function MakeObjectCheckCyvirel(ByVal sText As String, _
                                        ByVal lLeft As Integer, _
                                        ByVal lTop As Integer, _
                                        ByVal lWidth As Integer) As CheckBox
        On Error Resume Next
        Dim objCheck As New CheckBox
        objCheck.AutoSize = True
        objCheck.CheckState = CheckState.Checked
        objCheck.Name = "chkCyvirel" & mlObjectIndex
        objCheck.Parent = Me
        objCheck.Text = sText
        objCheck.Left = lLeft
        objCheck.Top = lTop
        objCheck.Width = lWidth
        objCheck.Visible = True
        AddHandler objCheck.CheckStateChanged, _
                   New EventHandler(AddressOf chkCyvirel_CheckStateChanged)

        mlObjectIndex += 1
        If Err.Number Then Err.Clear()

        Return objCheck
    End Function
    ''' <summary>
    ''' Creates the price grid with one header row and nine named columns; LoadCyvirelList adds the
    ''' rows later. Other code reads cells by these names, and gridCyvirel_AfterEdit and
    ''' HandleGridIME use positions 2 to 6, so the column order must stay as it is.
    ''' </summary>
    Private Function MakeObjectGridCyvirel(ByVal lLeft As Integer, _
                        ByVal lTop As Integer, _
                        ByVal lWidth As Integer, _
                        ByVal nCyvirelRows As Integer) As C1.Win.C1FlexGrid.C1FlexGrid
        On Error Resume Next
        Dim gridTarget As New C1.Win.C1FlexGrid.C1FlexGrid
        gridTarget.AutoSize = True
        gridTarget.Name = "grid" & mlObjectIndex
        gridTarget.Parent = Me
        gridTarget.Left = lLeft
        gridTarget.Top = lTop
        gridTarget.Width = lWidth
        ' The height shows nCyvirelRows rows (header included) plus the grid's border. For example, 5
        ' rows of 20 pixels with a 4-pixel border give 105.
        gridTarget.Height = nCyvirelRows * gridTarget.Rows(0).HeightDisplay + _
                    (gridTarget.Height - gridTarget.ClientSize.Height) + 1
        gridTarget.Visible = True
        AddHandler gridTarget.AfterEdit, New C1.Win.C1FlexGrid.RowColEventHandler(AddressOf gridCyvirel_AfterEdit)
        AddHandler gridTarget.AfterRowColChange, New C1.Win.C1FlexGrid.RangeEventHandler(AddressOf gridCyvirel_AfterRowColChange)
        AddHandler gridTarget.BeforeEdit, New C1.Win.C1FlexGrid.RowColEventHandler(AddressOf gridCyvirel_BeforeEdit)
        AddHandler gridTarget.DoubleClick, New EventHandler(AddressOf gridCyvirel_DoubleClick)
        AddHandler gridTarget.Enter, New EventHandler(AddressOf gridCyvirel_Enter)
        AddHandler gridTarget.KeyDown, New KeyEventHandler(AddressOf gridCyvirel_KeyDown)
        AddHandler gridTarget.ValidateEdit, New C1.Win.C1FlexGrid.ValidateEditEventHandler(AddressOf gridCyvirel_ValidateEdit)

        'マスター項目
        With gridTarget
            ' Only the fixed header row exists at first; columns 7 and 8 get no header text.
            .Rows.Count = 1
            .Cols.Count = 9
            .Item(0, 0) = "Edit"
            .Item(0, 1) = "Index"
            .Item(0, 2) = "Code"
            .Item(0, 3) = "名称"
            .Item(0, 4) = "規格"
            .Item(0, 5) = "単位"
            .Item(0, 6) = "単価"

            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(5).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            SetGridAllColTextAlignFixed(.Cols, C1.Win.C1FlexGrid.TextAlignEnum.CenterTop)

            ' Edit flags, index, code, answer text and target code are shown only in staff mode;
            ' otherwise only name, standard, unit and price are visible.
            .Cols(0).Visible = gbStaffMode     'Edit
            .Cols(1).Visible = gbStaffMode     'Index
            .Cols(2).Visible = gbStaffMode     'Code
            .Cols(7).Visible = gbStaffMode     'AnswerText
            .Cols(8).Visible = gbStaffMode     'TargetCode

            .Cols(0).Width = 10     'Edit
            .Cols(1).Width = 10     'Index
            .Cols(2).Width = 10     'Code
            .Cols(5).Width = 33     'Unit

            .Cols(0).Name = "EDIT"     'Edit
            .Cols(1).Name = "INDEX"    'Index
            .Cols(2).Name = "CODE"     '単価コード
            .Cols(3).Name = "NAME"     '名称
            .Cols(4).Name = "STAND"    '規格
            .Cols(5).Name = "UNIT"     '単位
            .Cols(6).Name = "PRICE"    '単価

            .Cols(7).Name = "ANSWERTEXT"
            .Cols(8).Name = "TARGETCODE"

            ' Enter does nothing in the grid, and selection covers whole rows, so the current row
            ' is what the rest of the form reads.
            .AllowEditing = True
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Light
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
            .KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row

            ' The shared focus and highlight colours are copied from this grid's default styles;
            ' every new grid writes them again.
            gcolorGridFocusBackColor = .Styles.Focus.BackColor
            gcolorGridFocusForeColor = .Styles.Focus.ForeColor
            gcolorGridHighlightBackColor = .Styles.Highlight.BackColor
            gcolorGridHighlightForeColor = .Styles.Highlight.ForeColor
        End With
        'グリッドオブジェクトのサイズ決定
        Dim cwGridWidth As Double
        ' Name and standard share the client width left after unit and price, halved, floored and
        ' at least 33, e.g. 496 − 33 − 100 = 363 gives 181 each.
        cwGridWidth = gridTarget.ClientSize.Width
        cwGridWidth -= gridTarget.Cols("UNIT").WidthDisplay
        cwGridWidth -= gridTarget.Cols("PRICE").WidthDisplay
        cwGridWidth = Int(cwGridWidth / 2)
        If cwGridWidth < 33 Then cwGridWidth = 33
        gridTarget.Cols("NAME").Width = CInt(cwGridWidth)
        gridTarget.Cols("STAND").Width = CInt(cwGridWidth)

        mlObjectIndex += 1
        If Err.Number Then Err.Clear()

        Return gridTarget
    End Function
    ''' <summary>
    ''' Every change of a combo's selection, including changes made in code, refills that slot's
    ''' children.
    ''' </summary>
    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs)
        On Error Resume Next
        SetPropLinkObject(sender)
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Refills every direct child of the sender's slot. It collects a filter value for the sender
    ''' and for each ancestor up the nLinkParent chain, keeps the data rows whose J columns equal
    ''' every non-empty filter, and loads each child from those rows. Selecting a combo child's
    ''' first item raises its change event, so deeper levels refresh in turn.
    ''' </summary>
    Private Sub SetPropLinkObject(ByVal sender As Object)
        On Error Resume Next
        Dim nIndex As Integer
        Dim nArray As Integer
        Dim sParent(8) As String
        Dim nTarget As Integer
        nIndex = GetIndexFromObject(sender)
        If nIndex = -1 Then Exit Sub

        For nArray = 0 To sParent.GetUpperBound(0)
            sParent(nArray) = ""
        Next nArray
        '自分自身の場合
        Select Case mudObjects(nIndex).eKind
            Case menumObjectKind.eComboBox
                Dim colCombo As ComboBox
                colCombo = mudObjects(nIndex).objSelf
                ' The sender's own value: a combo's text, the chosen option, or the current grid
                ' row's answer text when the grid has an answer column and is enabled.
                sParent(nIndex) = colCombo.Text
            Case menumObjectKind.eOptionButton
                Dim colOption As userOptionBox
                colOption = mudObjects(nIndex).objSelf
                sParent(nIndex) = colOption.ItemText(colOption.ListIndex)
            Case menumObjectKind.eCyvirelGrid
                If mudObjects(nIndex).nCyvirelListAnswerTextCol > -1 Then
                    Dim colGridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid
                    colGridCyvirel = mudObjects(nIndex).objSelf
                    If colGridCyvirel.Enabled Then
                        sParent(nIndex) = colGridCyvirel.Item(colGridCyvirel.Row, "ANSWERTEXT")
                    End If
                End If
        End Select
        '上位の場合
        nTarget = mudObjects(nIndex).nLinkParent
        ' Walks up until it reaches a slot whose nLinkParent is negative; the links must end at a
        ' root for this loop to finish.
        Do While nTarget >= 0
            Select Case mudObjects(nTarget).eKind
                Case menumObjectKind.eComboBox
                    Dim colCombo As ComboBox
                    colCombo = mudObjects(nTarget).objSelf
                    If colCombo.SelectedIndex > -1 Then
                        sParent(nTarget) = colCombo.Items(colCombo.SelectedIndex)
                    End If
                Case menumObjectKind.eOptionButton
                    Dim colOption As userOptionBox
                    colOption = mudObjects(nTarget).objSelf
                    If colOption.ListIndex > -1 Then
                        sParent(nTarget) = colOption.ItemText(colOption.ListIndex)
                    End If
                Case menumObjectKind.eCyvirelGrid
                    If mudObjects(nTarget).nCyvirelListAnswerTextCol > -1 Then
                        Dim colGridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid
                        colGridCyvirel = mudObjects(nTarget).objSelf
                        If colGridCyvirel.Enabled Then
                            If colGridCyvirel.Row > -1 Then
                                sParent(nTarget) = colGridCyvirel.Item(colGridCyvirel.Row, "ANSWERTEXT")
                            End If
                        End If
                    End If
            End Select
            nTarget = mudObjects(nTarget).nLinkParent
        Loop
        Dim nRow As Integer
        Dim sItem As String
        Dim nColumn As Integer
        ' Each direct child is cleared first, so a child with no matching row ends up empty.
        For nRow = 0 To 8
            If mudObjects(nRow).nLinkParent = nIndex Then
                Dim colCombo As ComboBox = Nothing
                Dim colOption As userOptionBox = Nothing
                Dim colLabel As Label = Nothing
                Dim colInput As TextBox = Nothing
                Dim colGrid As C1.Win.C1FlexGrid.C1FlexGrid = Nothing
                Dim sCyvirelListLinkVal As String = ""
                Select Case mudObjects(nRow).eKind
                    Case menumObjectKind.eComboBox
                        colCombo = mudObjects(nRow).objSelf
                        colCombo.Items.Clear()
                    Case menumObjectKind.eOptionButton
                        colOption = mudObjects(nRow).objSelf
                        colOption.Clear()
                    Case menumObjectKind.eInputBox
                        colInput = mudObjects(nRow).objSelf
                        colInput.Text = ""
                    Case menumObjectKind.eLabel
                        colLabel = mudObjects(nRow).objSelf
                        colLabel.Text = ""
                    Case menumObjectKind.eCyvirelGrid
                        colGrid = mudObjects(nRow).objSelf
                        sCyvirelListLinkVal = ""
                End Select
                sItem = ""
                For nColumn = 0 To dtSpe.Rows.Count - 1
                    If ThatsNullNum(dtSpe.Rows(nColumn)("DataOrder"), 0) > 100 Then 'データ行
                        ' nTarget ends above 8 only when no non-empty parent value differed.
                        For nTarget = 0 To 8
                            If sParent(nTarget).Length > 0 Then
                                If ThatsNull(dtSpe.Rows(nColumn)("J" & nTarget + 1)) <> _
                                  sParent(nTarget) Then
                                    Exit For
                                End If
                            End If
                        Next nTarget
                        ' Combo and option children get the values of the matching rows, with
                        ' adjacent repeats collapsed. Text boxes and labels end up with the last
                        ' matching row's value. A grid keeps its rows and only records that value.
                        If nTarget > 8 Then 'データがあった
                            If sItem <> _
                                ThatsNull(dtSpe.Rows(nColumn)("J" & nRow + 1)) Then
                                sItem = ThatsNull(dtSpe.Rows(nColumn)("J" & nRow + 1))
                                Select Case mudObjects(nRow).eKind

                                    Case menumObjectKind.eComboBox
                                        colCombo.Items.Add(sItem)
                                    Case menumObjectKind.eOptionButton
                                        colOption.AddItem(sItem)
                                    Case menumObjectKind.eInputBox
                                        colInput.Text = sItem
                                    Case menumObjectKind.eLabel
                                        colLabel.Text = sItem
                                    Case menumObjectKind.eCyvirelGrid
                                        sCyvirelListLinkVal = sItem
                                    Case Else

                                End Select
                            End If
                        End If
                    End If
                Next nColumn
                ' A child is enabled only when it offers more than one choice, so a single
                ' matching value is selected and then greyed out. With no items nothing is
                ' selected, and nothing cascades further from it.
                Select Case mudObjects(nRow).eKind
                    Case menumObjectKind.eComboBox
                        If colCombo.Items.Count > 0 Then
                            colCombo.SelectedIndex = 0
                        End If
                        colCombo.Enabled = colCombo.Items.Count > 1
                    Case menumObjectKind.eOptionButton
                        If colOption.ListCount > 0 Then
                            colOption.ListIndex = 0
                        End If
                        colOption.Enabled = colOption.ListCount > 1
                    Case menumObjectKind.eCyvirelGrid
                        ' A linked value of "-" disables the grid. A grid with an answer column
                        ' then runs its own cascade again from its current row, as if the cursor
                        ' had moved.
                        colGrid.Enabled = sCyvirelListLinkVal <> "-"
                        SetGridEnabledColor(colGrid, colGrid.Enabled)
                        If mudObjects(nRow).nCyvirelListAnswerTextCol > -1 Then
                            If colGrid.Enabled Then
                                If colGrid.Row > -1 Then
                                    gridCyvirel_AfterRowColChange(colGrid, _
                                        New C1.Win.C1FlexGrid.RangeEventArgs( _
                                            colGrid.GetCellRange(colGrid.Row, _
                                                colGrid.Col), _
                                            colGrid.GetCellRange(colGrid.Row, _
                                                colGrid.Col)))
                                End If
                            End If
                        End If
                End Select
            End If
        Next nRow
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Cascades like a combo change, then re-stacks every later slot that has a control. Each label
    ''' goes 12 pixels and each control 8 pixels below the previous slot's control, and the buttons
    ''' and form height follow the last one.
    ''' </summary>
    Private Sub userOpt_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim lTop As Integer
        Dim nIndex As Integer
        Dim nTarget As Integer
        SetPropLinkObject(Sender)
        nIndex = GetIndexFromObject(Sender)
        If nIndex = -1 Then Exit Sub
        lTop = mudObjects(nIndex).objSelf.Top + mudObjects(nIndex).objSelf.Height

        For nTarget = nIndex + 1 To 8
            If Not mudObjects(nTarget).objSelf Is Nothing Then
                mudObjects(nTarget).objLabel.Top = _
                    mudObjects(nTarget - 1).objSelf.Top +
                                mudObjects(nTarget - 1).objSelf.Height + 12
                mudObjects(nTarget).objSelf.top = _
                mudObjects(nTarget - 1).objSelf.top + _
                                mudObjects(nTarget - 1).objSelf.height + 8
                lTop = mudObjects(nTarget).objSelf.top + _
                                mudObjects(nTarget).objSelf.height
            End If
        Next nTarget
        cmdOK.Top = lTop + 12
        cmdCancel.Top = lTop + 12
        Me.Height = cmdOK.Top + cmdOK.Height + 4 * 4 + SystemInformation.CaptionHeight + _
                                        SystemInformation.Border3DSize.Height * 2
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Finds by reference the grid slot that owns the check box. It enables that grid only while
    ''' the box is checked and recolours the grid to match.
    ''' </summary>
    Private Sub chkCyvirel_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next

        Dim chkTarget As CheckBox
        Dim nIndex As Integer
        Dim gridTarget As C1.Win.C1FlexGrid.C1FlexGrid
        chkTarget = sender
        For nIndex = 0 To 8
            If mudObjects(nIndex).objCheckCyvirel Is chkTarget Then
                Exit For
            End If
        Next nIndex
        If nIndex = -1 Then Exit Sub

        gridTarget = mudObjects(nIndex).objSelf
        gridTarget.Enabled = chkTarget.CheckState = CheckState.Checked
        SetGridEnabledColor(gridTarget, gridTarget.Enabled)

        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Saves the choices as a new Val entry. It builds the description text, finds the first data
    ''' row that agrees with every answer and derives the new code. It then replaces any row and
    ''' details already under that code with a copy of the original Val row, writes a detail row per
    ''' quantity column and, when needed, a SpeHistory entry. The dialog closes only if nothing
    ''' failed.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        ' The Val table is "Val" plus the first three characters of msValCode, e.g. "ABC1234"
        ' gives ValABC; its detail table adds "s" (ValABCs).
        Dim sValTableName As String = "Val" & msValCode.Substring(0, 3)
        Dim nRow As Integer, nRow2 As Integer
        Dim nColumn As Integer
        Dim cblength As Boolean
        Dim sPrevVals As String
        Dim sNewVals As String
        Dim nObject As Integer
        cblength = True
        ' Both description strings start with a space and each piece adds a leading space; the
        ' Trim calls after the loop remove the outer ones.
        sPrevVals = " "
        sNewVals = " "
        For nObject = 0 To 8
            Dim sText As String = ""
            Dim objCombo As ComboBox
            Dim objOption As userOptionBox
            Dim objInputBox As TextBox
            Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid
            Dim objCheck As CheckBox

            ' sText is what goes into the description, and sAnswerText is what must match the data
            ' row. Text boxes add text but never take part in matching.
            Select Case mudObjects(nObject).eKind
                Case menumObjectKind.eComboBox
                    objCombo = mudObjects(nObject).objSelf
                    sText = objCombo.Text
                    mudObjects(nObject).sAnswerText = sText
                Case menumObjectKind.eOptionButton
                    objOption = mudObjects(nObject).objSelf
                    sText = objOption.ItemText(objOption.ListIndex)
                    mudObjects(nObject).sAnswerText = sText
                Case menumObjectKind.eInputBox
                    objInputBox = mudObjects(nObject).objSelf
                    sText = objInputBox.Text & mudObjects(nObject).sUnitText
                    mudObjects(nObject).sAnswerText = ""
                Case menumObjectKind.eCyvirelGrid
                    objGrid = mudObjects(nObject).objSelf
                    ' Unless CRILISTNOTADDSTAND is set, a grid adds its current row's standard. An
                    ' unchecked add box replaces that with the label, without 規格, plus 不要. A
                    ' disabled grid without that box adds nothing.
                    If mudObjects(nObject).bCyvirelListNotAddStand = False Then
                        sText = objGrid.Item(objGrid.Row, "STAND")
                        If mudObjects(nObject).bCyvirelShowCheckAdd Then
                            objCheck = mudObjects(nObject).objCheckCyvirel
                            If objCheck.CheckState = CheckState.Unchecked Then
                                sText = mudObjects(nObject).sLabelText.Replace("規格", "").Trim & "不要"
                            End If
                        Else
                            If objGrid.Enabled = False Then sText = ""
                        End If
                    End If

                    ' A grid matches on its answer text only when it has an answer column and is
                    ' either enabled or shows the add box, so an unchecked add box still keeps the
                    ' answer text in the match.
                    If mudObjects(nObject).nCyvirelListAnswerTextCol = -1 OrElse _
                        (objGrid.Enabled = False AndAlso _
                         Not mudObjects(nObject).bCyvirelShowCheckAdd) Then
                        mudObjects(nObject).sAnswerText = ""
                    Else
                        mudObjects(nObject).sAnswerText = objGrid.Item( _
                                        objGrid.Row, "ANSWERTEXT")
                    End If
                Case Else
                    mudObjects(nObject).sAnswerText = ""
            End Select
            If sText <> "" Then
                Dim sAddText As String
                sAddText = sText.Trim
                '”NOTHING”処理
                Select Case sAddText
                    Case "-", "", "－", "‐"
                        sAddText = ""
                    Case "無し"
                        sAddText = " " & _
                            StrConv(Trim(Replace(mudObjects(nObject).sLabelText, _
                                         "の有無", "") & sAddText), vbNarrow, 0)
                    Case "有り"
                        sAddText = " " & _
                        StrConv(Trim(Replace(mudObjects(nObject).sLabelText, _
                                     "の有無", "") & sAddText), vbNarrow, 0)
                    Case "可", "不可", "必要", "不要"
                        sAddText = " " & _
                            StrConv(Trim(mudObjects(nObject).sLabelText & _
                                    sAddText), vbNarrow, 0)
                    Case Else
                        If Strings.Left(sAddText, 3) = "有り(" Then
                            sAddText = " " & _
                            StrConv(Trim(Replace(mudObjects(nObject).sLabelText, _
                                     "の有無", "") & sAddText), vbNarrow, 0)
                        Else
                            sAddText = _
                                " " & StrConv(Trim(sAddText), vbNarrow, 0)
                        End If
                End Select
                ' Pieces go to vStand until adding one would reach 128 bytes as counted by
                ' GetLenB. From then on every later piece goes to vStand2, even a short one. E.g.
                ' with 120 bytes stored, a 10-byte piece makes 130 and starts vStand2.
                If GetLenB(sPrevVals & sAddText) >= 128 Then
                    cblength = False
                End If
                If cblength Then
                    sPrevVals &= sAddText
                Else
                    sNewVals &= sAddText
                End If
            End If
        Next nObject
        sPrevVals = sPrevVals.Trim
        sNewVals = sNewVals.Trim
        ' Finds the first data row whose J columns equal every non-empty answer; empty answers do
        ' not restrict the match.
        For nColumn = 0 To dtSpe.Rows.Count - 1
            If ThatsNullNum(dtSpe.Rows(nColumn)("DataOrder"), 0) > 100 Then 'データ行
                'データ行の中の指定した行と同じデータがあるか調べる
                For nRow = 0 To 8
                    If mudObjects(nRow).sAnswerText.Length > 0 Then
                        If ThatsNull(dtSpe.Rows(nColumn) _
                        ("J" & nRow + 1)) <> mudObjects(nRow).sAnswerText Then
                            Exit For
                        End If
                    End If
                Next nRow
                ' nRow past 8 means no answer differed, so nColumn stays on the matching row.
                If nRow > 8 Then
                    Exit For
                End If
            End If
        Next nColumn
        ' Without a match the dialog stays open with an error message and nothing is written.
        If nColumn > dtSpe.Rows.Count - 1 Then
            MsgBox("該当するデータがありません。", vbCritical, "入力エラー")
            Exit Sub
        End If
        '指定の行の番号表示
        Dim sNewValCode As String = msValCode & _
            Format(dtSpe.Rows(nColumn)("DataOrder"), "00000")
        ' The base code is msValCode plus the matched DataOrder in five digits, e.g. "ABC1234" and
        ' 105 give "ABC123400105". GetNewValCode also gives edited grid rows new codes, evaluates
        ' the slot formulas and fills msHistoryVal. The detail loop and the history write below
        ' read all of these, so GetNewValCode must run first.
        sNewValCode = GetNewValCode(sNewValCode)

        Dim vOldVal As Object()
        Using dtValOld As DataTable = gclsDbVal.DataTable( _
                    "SELECT * " & _
                    "FROM " & sValTableName & " " & _
                    "WHERE Code='" & Replace(msValCode, "'", "''") & "'")
            vOldVal = dtValOld.Rows(0).ItemArray
            dtValOld.Dispose()
        End Using
        ' 元の代価の行が読めないときは、今の行を消さずに知らせる
        If Err.Number Then
            MsgBox("代価を保存できませんでした。" & vbCrLf & Err.Description, vbCritical, "エラーメッセージ")
            Exit Sub
        End If
        'V017Bでは、履歴以外も削除するように変更する
        gclsDbVal.Execute("DELETE * FROM " & sValTableName & " WHERE Code='" & Replace(sNewValCode, "'", "''") & "';")
        ' Deleting the rows under the new code in both tables first makes a save of the same
        ' choices replace the entry instead of adding a second one.
        gclsDbVal.Execute("DELETE * FROM " & sValTableName & "s WHERE ValCode='" & Replace(sNewValCode, "'", "''") & "';")
        gclsDbVal.AddNew(sValTableName)
        ' The new row starts as a field-by-field copy of the original, by position. The named
        ' fields below then override code, descriptions and package price, and clear Special,
        ' Outline and MakeDay.
        For nRow2 = 0 To vOldVal.Length - 1
            gclsDbVal.AddData(nRow2, vOldVal(nRow2))
        Next nRow2
        gclsDbVal.AddData("Special", "")
        gclsDbVal.AddData("Code", sNewValCode)
        gclsDbVal.AddData("vStand", sPrevVals)
        gclsDbVal.AddData("vStand2", sNewVals)
        gclsDbVal.AddData("Outline", "")
        gclsDbVal.AddData("MakeDay", "")
        gclsDbVal.AddData("PackageStandardPrice", _
                          ThatsNullNum(dtSpe.Rows(nColumn)("StandardPrice"), 0))
        gclsDbVal.AddUpdate()

        Dim nSubSequence As Integer
        Dim nSubSequenceColumn As Integer
        Dim sNewCodeCyvirel As String
        Dim sOption As String
        Dim sCodeInK As String
        Dim bUseKEN As Boolean
        Dim sInputCol As String
        Dim sStandardCode As String
        Dim sNewStandardCode As String
        Dim sOutline As String

        Dim nIndexSub As Integer

        Dim objGridTarget As C1.Win.C1FlexGrid.C1FlexGrid
        Dim objCheckTarget As CheckBox
        Dim objGrid2 As C1.Win.C1FlexGrid.C1FlexGrid


        ' Loaded once, so GetLandCodeFromStandardCode can look codes up in memory for every detail
        ' row.
        Using dtCyvirelPackage As DataTable = gclsDbCyvirel.DataTable( _
                        "SELECT * " & _
                        "FROM Cyvirel_PackageStand")
            nSubSequence = 0
            ' Quantity columns are taken by position, 12 to 26 of Special_Package. IDs count up
            ' from 1 in the order rows are written, so an SPER column uses two IDs.
            For nSubSequenceColumn = 12 To 26
                ' 前の書込みに失敗していたら、後の内訳は書かない
                If Err.Number Then Exit For
                '特別な項目
                Select Case dtSpe.Columns(nSubSequenceColumn).ColumnName.ToUpper
                    ' KPER, RPER, ZPER and SPER always write their fixed code, even with a zero
                    ' quantity; every other column writes a row only when its quantity is not
                    ' zero.
                    Case "KPER"
                        nSubSequence += 1
                        gclsDbVal.AddNew(sValTableName & "s")
                        gclsDbVal.AddData("ValCode", sNewValCode)
                        gclsDbVal.AddData("ID", nSubSequence)
                        gclsDbVal.AddData("Code", "0000000101")
                        gclsDbVal.AddData("Quantity", _
                                          ThatsNullNum(dtSpe.Rows(nColumn) _
                                              (nSubSequenceColumn), 0))
                        gclsDbVal.AddUpdate()

                    Case "RPER"
                        nSubSequence += 1
                        gclsDbVal.AddNew(sValTableName & "s")
                        gclsDbVal.AddData("ValCode", sNewValCode)
                        gclsDbVal.AddData("ID", nSubSequence)
                        gclsDbVal.AddData("Code", "0000000102")
                        gclsDbVal.AddData("Quantity", _
                                          ThatsNullNum(dtSpe.Rows(nColumn) _
                                               (nSubSequenceColumn), 0))
                        gclsDbVal.AddUpdate()

                    Case "ZPER"
                        nSubSequence += 1
                        gclsDbVal.AddNew(sValTableName & "s")
                        gclsDbVal.AddData("ValCode", sNewValCode)
                        gclsDbVal.AddData("ID", nSubSequence)
                        gclsDbVal.AddData("Code", "0000000103")
                        gclsDbVal.AddData("Quantity", _
                                          ThatsNullNum(dtSpe.Rows(nColumn) _
                                               (nSubSequenceColumn), 0))
                        gclsDbVal.AddUpdate()

                    ' SPER writes two rows: one with its fixed code, and a second one resolved
                    ' from the row's SCODE through Cyvirel_PackageStand, which also carries that
                    ' standard code.
                    Case "SPER"
                        nSubSequence += 1
                        gclsDbVal.AddNew(sValTableName & "s")
                        gclsDbVal.AddData("ValCode", sNewValCode)
                        gclsDbVal.AddData("ID", nSubSequence)
                        gclsDbVal.AddData("Code", "0000000104")
                        gclsDbVal.AddData("Quantity", _
                                          ThatsNullNum(dtSpe.Rows(nColumn) _
                                               (nSubSequenceColumn), 0))
                        gclsDbVal.AddUpdate()
                        ' 次の GetLandCodeFromStandardCode が Err を消すので、ここで見る
                        If Err.Number Then Exit For

                        sStandardCode = ThatsNull(dtSpe.Rows(nColumn)("SCODE"))
                        sNewCodeCyvirel = GetLandCodeFromStandardCode( _
                                                        sStandardCode, dtCyvirelPackage)
                        nSubSequence += 1
                        gclsDbVal.AddNew(sValTableName & "s")
                        gclsDbVal.AddData("ValCode", sNewValCode)
                        gclsDbVal.AddData("ID", nSubSequence)
                        gclsDbVal.AddData("Code", sNewCodeCyvirel)
                        gclsDbVal.AddData("Quantity", _
                                          ThatsNullNum(dtSpe.Rows(nColumn) _
                                               (nSubSequenceColumn), 0))
                        gclsDbVal.AddData("PackageStandardCode", sStandardCode)
                        gclsDbVal.AddUpdate()
                    Case Else
                        If ThatsNullNum(dtSpe.Rows(nColumn) _
                            (nSubSequenceColumn), 0) <> 0 Then
                            ' The code column is the quantity column's name with PER replaced by
                            ' CODE, e.g. XPER reads XCODE. Its value is the standard code that
                            ' this detail row stands for.
                            sInputCol = dtSpe.Columns(nSubSequenceColumn).ColumnName.ToUpper
                            sInputCol = Replace(sInputCol, "PER", "CODE")
                            sOutline = ThatsNull(dtSpe.Rows(nColumn)(sInputCol))
                            sNewStandardCode = sOutline
                            sCodeInK = ""
                            sOption = ""
                            bUseKEN = False
                            ' Slots tied to that standard code can supply the detail code. A grid
                            ' whose TARGETCODE setting equals it gives its current row's CODE, or
                            ' a fixed code and the option text as Outline when its add box is
                            ' unchecked. Any other grid gives its CODE when its current row's
                            ' TARGETCODE equals the code. A matching label swaps in its generated
                            ' standard code and outline. Later slots override earlier ones.
                            For nIndexSub = 0 To 8
                                Select Case mudObjects(nIndexSub).eKind
                                    Case menumObjectKind.eCyvirelGrid
                                        If mudObjects(nIndexSub).sTargetStandardCode = _
                                            sOutline Then
                                            objGridTarget = mudObjects(nIndexSub).objSelf
                                            sCodeInK = CStr(objGridTarget.Item( _
                                                            objGridTarget.Row, "CODE"))
                                            If mudObjects(nIndexSub).bCyvirelShowCheckAdd Then
                                                objCheckTarget = mudObjects(nIndexSub).objCheckCyvirel
                                                If objCheckTarget.CheckState = CheckState.Unchecked Then
                                                    sCodeInK = "0000000105"
                                                    sOption = mudObjects(nIndexSub).sLabelText.Replace("規格", "").Trim & "不要"
                                                End If
                                            End If
                                        Else
                                            If mudObjects(nIndexSub).nCyvirelListTargetCodeCol > -1 Then
                                                objGrid2 = mudObjects(nIndexSub).objSelf
                                                If objGrid2.Item(objGrid2.Row, "TARGETCODE") = sOutline Then
                                                    sCodeInK = objGrid2.Item(objGrid2.Row, "CODE")
                                                End If
                                            End If
                                        End If
                                    Case menumObjectKind.eLabel
                                        If mudObjects(nIndexSub).sTargetStandardCode = _
                                           sOutline Then
                                            ' Both label fields were filled by
                                            ' UpdateGridPriceCheckOtherObject while GetNewValCode
                                            ' ran.
                                            If mudObjects(nIndexSub).sTargetStandardPriceFormula.Length > 0 Then
                                                sNewStandardCode = mudObjects(nIndexSub).sTargetNewStandardCode
                                            End If
                                            If mudObjects(nIndexSub).sTargetOutlineFormula.Length > 0 Then
                                                sOption = mudObjects(nIndexSub).sTargetOutlineFormula
                                            End If
                                        End If
                                End Select
                            Next nIndexSub
                            ' Falls back to the land code from Cyvirel_PackageStand when no control
                            ' supplied one.
                            If sCodeInK = "" Then
                                sCodeInK = _
                                GetLandCodeFromStandardCode(sOutline, dtCyvirelPackage)
                            End If
                            nSubSequence += 1
                            gclsDbVal.AddNew(sValTableName & "s")
                            gclsDbVal.AddData("ValCode", sNewValCode)
                            gclsDbVal.AddData("ID", nSubSequence)
                            gclsDbVal.AddData("Code", sCodeInK)
                            gclsDbVal.AddData("Quantity", _
                                              ThatsNullNum(dtSpe.Rows(nColumn) _
                                                  (nSubSequenceColumn), 0))
                            gclsDbVal.AddData("Outline", sOption)
                            gclsDbVal.AddData("PackageStandardCode", sNewStandardCode)
                            gclsDbVal.AddUpdate()
                        End If
                End Select
            Next nSubSequenceColumn
        End Using

        ' History is written only when some grid row was edited or a new standard code was made,
        ' and no step above failed.
        ' Older history under the same code is deleted first so only one entry exists per code.
        If msHistoryVal.Length > 0 And Err.Number = 0 Then
            gclsDbVal.Execute("DELETE * FROM SpeHistory WHERE Code='" & Replace(sNewValCode, "'", "''") & "';")
            gclsDbVal.AddNew("SpeHistory")
            gclsDbVal.AddData("Special", msSpeCode)
            gclsDbVal.AddData("Code", sNewValCode)
            gclsDbVal.AddData("History", "PACKAGE")
            gclsDbVal.AddData("Vals", msHistoryVal)
            gclsDbVal.AddUpdate()
        End If

        ' 書込みのどれかに失敗したときは、成功として閉じずに知らせる
        If Err.Number Then
            MsgBox("代価を保存できませんでした。" & vbCrLf & Err.Description, vbCritical, "エラーメッセージ")
            Exit Sub
        End If
        ' Setting DialogResult ends ShowDialog only after this handler returns, so msResultCode
        ' set on the next line is what ShowForm returns.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        msResultCode = sNewValCode
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns the LandCode of the first Cyvirel_PackageStand row with this PStandCode. It returns
    ''' "0000000100" when none match, and "" when no table is given.
    ''' </summary>
    Private Function GetLandCodeFromStandardCode(ByVal sStandardCode As String, _
                                           ByRef dtCyvirelPackageSource As DataTable) _
                                           As String
        On Error Resume Next
        Dim sReturnCode As String = ""

        If Not dtCyvirelPackageSource Is Nothing Then
            ' Single quotes are doubled so that the code can sit inside the DataTable.Select
            ' filter.
            Dim sCodeLandAndKen As DataRow() = _
                dtCyvirelPackageSource.Select("PStandCode='" & Replace(sStandardCode, "'", "''") & "'")
            If sCodeLandAndKen Is Nothing OrElse _
                sCodeLandAndKen.Length = 0 Then
                sReturnCode = "0000000100"
            Else
                sReturnCode = sCodeLandAndKen(0)("LandCode")
            End If
        End If
        If Err.Number Then Err.Clear()
        Return sReturnCode
    End Function
    ''' <summary>
    ''' Extends the base code with one 14-character segment per grid and input slot, pads or cuts it
    ''' to 115 characters and adds a five-digit suffix. If a SpeHistory entry sharing the first 22
    ''' characters has the same history values, that entry's full code is reused. Otherwise the
    ''' suffix is one more than the highest such code's suffix.
    ''' </summary>
    Private Function GetNewValCode(ByVal sNewValCode As String) As String
        On Error Resume Next
        Dim bSuccess As Boolean
        Dim nSequence As Integer
        Dim vPrevVals As String()
        Dim sOldCode As String
        Dim vCompares As String()
        Dim nIndex As Integer
        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim sGridCode As String
        Dim objCheck As CheckBox
        Dim cPrice As Decimal
        Dim objText As TextBox

        For nIndex = 0 To 8
            Select Case mudObjects(nIndex).eKind
                Case menumObjectKind.eCyvirelGrid
                    ' UpdateGridPrice runs first, so the segment uses any code it has just made
                    ' for an edited row.
                    UpdateGridPrice(nIndex)
                    sGridCode = ""
                    objGrid = mudObjects(nIndex).objSelf
                    ' The current row's code padded on the right with zeros to 14, e.g.
                    ' "1234567890" becomes "12345678900000". An unchecked add box puts its fixed
                    ' code instead, and a disabled grid without that box puts 14 zeros.
                    sGridCode = _
                        (objGrid.Item(objGrid.Row, "CODE") & New String("0"c, 14)).Substring(0, 14)
                    If mudObjects(nIndex).bCyvirelShowCheckAdd Then
                        objCheck = mudObjects(nIndex).objCheckCyvirel
                        If objCheck.CheckState = CheckState.Unchecked Then
                            sGridCode = ("0000000105" & New String("0"c, 14)).Substring(0, 14)
                        End If
                    Else
                        If objGrid.Enabled = False Then
                            sGridCode = New String("0"c, 14)
                        End If
                    End If
                    sNewValCode &= sGridCode
                Case menumObjectKind.eInputBox
                    Dim sTextPrice As String = ""
                    objText = mudObjects(nIndex).objSelf

                    cPrice = ThatsNullNum(objText.Text, 0)
                    ' When decimals are allowed the value is scaled by 10^4 before padding, e.g.
                    ' 12.5 becomes 125000 and then "00000000125000". Otherwise the number's text
                    ' is padded on the left as it is.
                    If mudObjects(nIndex).nInputNumRound > 0 Then
                        cPrice *= 10 ^ 4
                    End If

                    sTextPrice = New String("0"c, 14) & ThatsNull(cPrice)
                    sTextPrice = _
                        sTextPrice.Substring(sTextPrice.Length - 14, 14)
                    sNewValCode &= sTextPrice
            End Select
        Next nIndex
        ' Padding and then cutting fixes the length at 115, so segments past that point are
        ' dropped; a 12-character base leaves room for seven full segments (12 + 98 = 110).
        sNewValCode &= New String("0"c, 115)
        sNewValCode = sNewValCode.Substring(0, 115)

        bSuccess = False
        vPrevVals = Split(msHistoryVal, _
                          gsKuginto, -1, vbBinaryCompare)
        sOldCode = "0"
        ' Candidates share the first 22 characters of the new code and are read in Code order, so
        ' when none matches, sOldCode ends on the highest one.
        Using dtSpeHistory As DataTable = gclsDbVal.DataTable( _
                       "SELECT Code,Vals " & _
                       "FROM SpeHistory " & _
                       "WHERE LEFT([Code],22)='" & _
                            Replace(sNewValCode.Substring(0, 22), "'", "''") & "' " & _
                       "ORDER BY Code;")
            If Not dtSpeHistory Is Nothing Then
                For nSequence = 0 To dtSpeHistory.Rows.Count - 1
                    sOldCode = dtSpeHistory.Rows(nSequence)("Code")
                    vCompares = _
                        Split(dtSpeHistory.Rows(nSequence)("Vals"), _
                                          gsKuginto, -1, vbBinaryCompare)
                    ' Only histories with the same number of entries are compared. Entries whose
                    ' characters 4 to 6 are "025" hold the codes made by UpdateGridPrice and
                    ' GetNewStandardCode, and the loop skips them.
                    If vPrevVals.GetUpperBound(0) = vCompares.GetUpperBound(0) Then
                        '最後の1桁以外のコードをVCompares配列で比較する
                        For nIndex = 0 To vCompares.GetUpperBound(0)
                            If Mid(vCompares(nIndex), 4, 3) <> "025" AndAlso _
                                vPrevVals(nIndex) <> vCompares(nIndex) Then
                                Exit For
                            End If
                        Next nIndex
                        If nIndex > vCompares.GetUpperBound(0) Then 'すべて見つかった
                            sNewValCode = sOldCode
                            bSuccess = True
                            Exit For
                        End If
                    End If
                Next nSequence
                dtSpeHistory.Dispose()
            End If
        End Using

        If bSuccess = False Then
            ' Without a match the suffix is the last candidate's five digits plus one, e.g.
            ' "…00003" gives "…00004". With no candidates sOldCode is still "0", so the suffix is
            ' "00001".
            If Len(sOldCode) Then   'マッチするコード無し＝新規
                sNewValCode = Strings.Left(sNewValCode, 115) & _
                    VB6.Format(CInt(Strings.Right(sOldCode, 5)) + 1, "00000")
            Else
                sNewValCode = Strings.Left(sNewValCode, 115) & "00000"
            End If
        End If
        If Err.Number Then Err.Clear()
        Return sNewValCode
    End Function

    ''' <summary>
    ''' Cancel sets the "-2" result and closes the dialog without writing anything.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next
        msResultCode = "-2"
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' When the user closes the window, "-2" is reported as the result.
    ''' </summary>
    Private Sub formPackageSpe_FormClosing(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                            Handles Me.FormClosing
        On Error Resume Next

        If e.CloseReason = CloseReason.UserClosing Then
            msResultCode = "-2"
        End If
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Function GetIndexFromObject(ByVal obj As Object) _
        As Integer
        ' Finds by reference the slot whose objSelf is obj and returns -1 when there is none, as
        ' for a check box, which sits in objCheckCyvirel instead.
        On Error Resume Next
        Dim nIndex As Integer
        For nIndex = 0 To 8
            If mudObjects(nIndex).objSelf Is obj Then
                Exit For
            End If
        Next nIndex
        If nIndex > 8 Then
            nIndex = -1
        End If
        Return nIndex
        If Err.Number Then Err.Clear()
    End Function

#Region " グリッド関連 "
    '-------------------------------------------------
    Public Sub gridCyvirel_AfterEdit(ByVal sender As Object, _
                            ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        ' Marks a changed row in the EDIT column: bit 2 for code, name, standard or unit, bit 1
        ' for price, so EDIT 1 after a price edit becomes 3 after a name edit. A changed text cell
        ' also colours columns 2 to 6 with glColorHand, and a changed price is reformatted by
        ' GetNumFormat. UpdateGridPrice acts on these bits when saving.
        On Error Resume Next
        Dim obj_gridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid = sender
        gsProcName = "formPackageSpe.gridCyvirel_AfterEdit"

        Dim sValue As String = CStr(obj_gridCyvirel.Item(e.Row, e.Col))

        If msBeforeText <> sValue Then
            mbGridCyvirelEdited = True
            Select Case e.Col
                Case 2, 3, 4, 5
                    obj_gridCyvirel.Item(e.Row, "EDIT") = _
                        ThatsNullInt(obj_gridCyvirel.Item(e.Row, "EDIT"), 0) Or 2
                    SetGridForeColorOLE(obj_gridCyvirel, _
                            e.Row, 2, e.Row, 6, _
                            glColorHand)
                Case 6      '単価の場合

                    obj_gridCyvirel.Item(e.Row, "EDIT") = _
                        ThatsNullInt(obj_gridCyvirel.Item(e.Row, "EDIT"), 0) Or 1
                    obj_gridCyvirel.Item(e.Row, e.Col) = _
                        GetNumFormat(VB6.Format(sValue))
                    sValue = ThatsNullCur(sValue, 0)
            End Select
        End If
        HandleGridIME(obj_gridCyvirel)
        If Err.Number Then Err.Clear()
    End Sub

    '-------------------------------------------------
    Public Sub gridCyvirel_AfterRowColChange(ByVal eventSender As Object, _
                            ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
        ' Runs on every cursor move, including moves made in code such as the initial selection in
        ' ShowForm and the replay in SetPropLinkObject.
        On Error Resume Next

        Dim gridCyvirelTarget As C1.Win.C1FlexGrid.C1FlexGrid = eventSender

        HandleGridIME(gridCyvirelTarget)
        ' While LoadCyvirelList adds rows the tag is "LOADING", so cursor moves caused by AddItem do
        ' not cascade to linked slots.
        If ThatsNull(gridCyvirelTarget.Tag) <> "LOADING" AndAlso _
           gridCyvirelTarget.Enabled AndAlso _
            gridCyvirelTarget.Row > -1 Then
            SetPropLinkObject(eventSender)
        End If
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Public Sub gridCyvirel_BeforeEdit( _
                    ByVal sender As Object, _
                    ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        ' Keeps the value from before editing, so gridCyvirel_AfterEdit can ignore edits that
        ' leave it unchanged.
        On Error Resume Next

        Dim obj_gridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid = sender

        msBeforeText = ThatsNull( _
                        obj_gridCyvirel.Item(obj_gridCyvirel.Row, _
                                         obj_gridCyvirel.Col))
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Public Sub gridCyvirel_DoubleClick(ByVal sender As Object, _
                            ByVal e As System.EventArgs)
        ' Opens formIntoCyvirel for the current row's code. When a result comes back, its
        ' gsSep-separated fields replace code, name, standard, unit and price, and the row is
        ' coloured by code length. Double clicks on the header row are ignored.
        On Error Resume Next
        Dim arr_tmp() As String
        Dim obj_gridTarget As C1.Win.C1FlexGrid.C1FlexGrid = sender
        gsProcName = "formPackageSpe.gridCyvirel_DblClick"

        Dim nLevel As Short
        Dim sUnit As String
        Dim sResult As String
        Dim sOldCode As String
        Dim nAllowPattern As Short
        Dim frmMakeSpe As formIntoCyvirel

        With obj_gridTarget

            If .MouseRow < .Rows.Fixed Then Exit Sub

            nLevel = CShort(ThatsNullNum(.Tag, 0))
            ' nAllowPattern is fixed at 2, so the dialog opens, no unit is passed (bit 8 is clear)
            ' and EDIT is set to 0 (bit 4 is clear). A picked item therefore does not count as
            ' edited.
            nAllowPattern = 2

            If ((nAllowPattern And 1) Or (nAllowPattern And 2)) <> 0 Then
                .FinishEditing()
                If (nAllowPattern And 8) = 0 Then
                    sUnit = ""
                Else
                    sUnit = CStr(.Item(.Row, "UNIT"))
                End If
                frmMakeSpe = New formIntoCyvirel
                Using frmMakeSpe
                    sResult = _
                        frmMakeSpe.GS_CyvirelDetail( _
                            .Item(.Row, "CODE"), _
                            sUnit)
                End Using
                If Len(sResult) Then
                    arr_tmp = Split(sResult, gsSep)
                    sOldCode = CStr(.Item(.Row, "CODE"))
                    .Item(.Row, "CODE") = arr_tmp(0)
                    .Item(.Row, "NAME") = arr_tmp(1)
                    .Item(.Row, "STAND") = arr_tmp(2)
                    .Item(.Row, "UNIT") = arr_tmp(3)
                    .Item(.Row, "PRICE") = GetNumFormat(arr_tmp(4))
                    If (nAllowPattern And 4) <> 0 Then
                        .Item(.Row, "EDIT") = 2
                    Else
                        .Item(.Row, "EDIT") = 0
                    End If
                    Dim nColor As Integer
                    Select Case Len(arr_tmp(0))
                        Case 10     'Standard
                            nColor = 0
                        Case 11     'Arrow or Land
                            If InStr(CStr(.Item(.Row, "STAND")), "⇒") Then
                                nColor = glColorArrow
                            Else
                                nColor = glColorLand
                            End If
                        Case 12     'User
                            nColor = glColorUser
                        Case 14     'Kentou
                            nColor = glColorKen
                        Case Else      'Hand
                            nColor = glColorHand
                    End Select
                    SetGridForeColorOLE(obj_gridTarget, _
                                     .Row, 2, .Row, 6, nColor)
                End If
            End If
        End With
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Public Sub gridCyvirel_Enter(ByVal sender As Object, _
                            ByVal e As System.EventArgs)
        ' Sets the IME for the current column when the grid gets focus.
        On Error Resume Next
        Dim obj_gridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid = sender
        HandleGridIME(obj_gridCyvirel)
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Public Sub gridCyvirel_KeyDown( _
                            ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Ctrl+C, Ctrl+X and Ctrl+Insert copy the grid's Clip to the clipboard. Ctrl+V and
        ' Shift+Insert open the editor when the clipboard holds text. Delete and Ctrl+X open the
        ' editor with empty text. Ctrl+X copies before it clears, because the copy block runs
        ' first.
        On Error Resume Next
        Dim bCopy As Boolean
        Dim bCut As Boolean
        Dim bPaste As Boolean
        Dim obj_gridTarget As C1.Win.C1FlexGrid.C1FlexGrid = sender

        If e.KeyCode = Keys.C And e.Control Then bCopy = True 'Ctrl+C
        If e.KeyCode = Keys.X And e.Control Then bCopy = True 'Ctrl+X
        If e.KeyCode = Keys.Insert And e.Control Then bCopy = True 'Ctrl+Insert
        If e.KeyCode = Keys.V And e.Control Then bPaste = True 'Ctrl+V
        If e.KeyCode = Keys.Insert And e.Shift Then bPaste = True 'Shift+Insert
        If e.KeyCode = Keys.Delete Then bCut = True 'Delete
        If e.KeyCode = Keys.X And e.Control Then bCut = True 'Ctrl+X

        If bCopy Then
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(obj_gridTarget.Clip)
        End If
        If bPaste = True Then
            If Len(My.Computer.Clipboard.GetText()) Then
                obj_gridTarget.StartEditing()
            End If
        End If
        If bCut Then
            obj_gridTarget.StartEditing()
            obj_gridTarget.Editor.Text = ""
        End If

        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Public Sub HandleGridIME( _
                    ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Column 6 is the price column, so IME is off there; every other column switches to
        ' Hiragana input.
        On Error Resume Next
        Select Case gridTarget.Col
            Case 6
                gridTarget.ImeMode = ImeMode.Off
            Case Else
                gridTarget.ImeMode = ImeMode.Hiragana
        End Select
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Friend Sub gridCyvirel_ValidateEdit(ByVal sender As Object, _
                            ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs)

        ' Checks the editor's pending text before the grid stores it. A name must not be blank and
        ' may be at most 128 bytes, a standard at most 128 and a unit at most 8, counted by
        ' GetLenB. Prices go through CheckPriceErr. On an error a message appears and e.Cancel
        ' keeps the editor open.
        On Error Resume Next
        Dim sErrMsg As String = ""
        Dim sValue As String = CType(sender, _
                      C1.Win.C1FlexGrid.C1FlexGrid).Editor.Text

        Select Case e.Col
            Case 3
                If Len(Trim(sValue)) = 0 Then
                    sErrMsg = "名称を入力して下さい。"
                End If
                If GetLenB(sValue) > 128 Then
                    sErrMsg = "名称が長すぎます。"
                End If
            Case 4
                If GetLenB(sValue) > 128 Then
                    sErrMsg = "規格が長すぎます。"
                End If
            Case 5
                If GetLenB(sValue) > 8 Then
                    sErrMsg = "単位が長すぎます。"
                End If
            Case 6
                '単価形式チェック
                sErrMsg = CheckPriceErr(sValue)
        End Select

        If Len(sErrMsg) Then
            MsgBox(sErrMsg, vbCritical, "入力エラー")
            e.Cancel = True
        End If

        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Function CheckPriceErr(ByRef sValue As String) As String

        ' Returns "" for a valid price, otherwise the message to show. The value must be numeric,
        ' lie between 0 and 100,000,000 after CInt rounding, and have at most two decimals, so
        ' "12.345" fails.
        On Error Resume Next
        Dim sErrMsg As String = ""
        Dim nPos As Integer

        On Error Resume Next
        '数値の書式のサブルーチン
        If IsNumeric(sValue) Then
            ' CInt overflows (Err 6) above 2,147,483,647. Under Resume Next nPos then stays 0, and
            ' the overflow message is set below. Values between 100,000,000 and that limit get the
            ' amount message instead.
            nPos = CInt(sValue)
            If nPos > 100000000 Then
                sErrMsg = "金額が大きすぎます。"
            End If

            If nPos < 0 Then
                sErrMsg = "０以上の値を入力して下さい。"
            End If

            '整数と小数点第２位まで
            If Err.Number = 6 Then sErrMsg = "値が大きすぎます。"

            If Len(sErrMsg) = 0 Then
                ' nPos is reused for the position of the decimal point; "12.5" gives 3, leaving
                ' one decimal.
                nPos = InStr(sValue, ".")
                If nPos Then
                    If Len(sValue) - nPos > 2 Then
                        sErrMsg = "小数点以下は２桁までで入力して下さい。"
                    End If
                End If
            End If

        Else
            sErrMsg = "数値を入力して下さい。"
        End If

        ' Any other error that left no message is reported with its description.
        If Err.Number > 0 And sErrMsg = "" Then
            sErrMsg = Err.Description
        End If

        CheckPriceErr = sErrMsg
        If Err.Number Then Err.Clear()
    End Function
    '-------------------------------------------------
    Private Sub LoadCyvirelList(ByVal nIndex As Integer)
        ' Fills slot nIndex's grid from its CRILIST entries. An entry is a price code, optionally
        ' followed by '|'-separated fields for answer text and target code, or a hand-entered item
        ' containing "NEWCODE;". A coded entry adds one row for each item GetCyvirelDetail
        ' returns; a hand-entered one adds a single row.
        On Error Resume Next


        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid
        objGrid = mudObjects(nIndex).objSelf
        Dim sArray As String()
        Dim sItems As String()
        Dim nArray As Integer
        Dim sResult As String
        Dim sCyvirelDetail As String()
        Dim sLoadCode As String
        Dim nLoadRow As Integer
        Dim sAnswerText As String = ""
        Dim sTargetCode As String = ""
        objGrid.Tag = "LOADING"

        sArray = mudObjects(nIndex).sCyvirelList.Split(gsKuginto)
        For nArray = 0 To sArray.GetUpperBound(0)
            If sArray(nArray).Length > 0 Then
                ' Any entry that does not start with '|' is split on '|'; one without any '|'
                ' simply yields its code. E.g. "1234567890|A|B" with answer column 1 and target
                ' column 2 gives answer "A" and target "B". An entry starting with '|' is used
                ' whole as the code.
                If sArray(nArray).IndexOf("|") <> 0 Then
                    sItems = sArray(nArray).Split("|")
                    sLoadCode = sItems(0)
                    If mudObjects(nIndex).nCyvirelListAnswerTextCol > -1 AndAlso _
                        sItems.GetUpperBound(0) >= mudObjects(nIndex).nCyvirelListAnswerTextCol _
                        Then
                        sAnswerText = sItems(mudObjects(nIndex). _
                                       nCyvirelListAnswerTextCol)
                    Else
                        sAnswerText = ""
                    End If
                    If mudObjects(nIndex).nCyvirelListTargetCodeCol > -1 AndAlso _
                        sItems.GetUpperBound(0) >= mudObjects(nIndex).nCyvirelListTargetCodeCol _
                        Then
                        sTargetCode = sItems(mudObjects(nIndex). _
                                       nCyvirelListTargetCodeCol)
                    Else
                        sTargetCode = ""
                    End If
                Else
                    sLoadCode = sArray(nArray)
                    sAnswerText = ""
                    sTargetCode = ""
                End If
                If sLoadCode.ToUpper.IndexOf("NEWCODE;") = -1 Then
                    sResult = Me.GetCyvirelDetail(sLoadCode, True)

                    sCyvirelDetail = Split(sResult, gsSep)
                    ' GetCyvirelDetail returns a flat gsSep list of six fields per item (index,
                    ' code, name, standard, unit, price), so rows are read in steps of 6. Items
                    ' whose code is not 10, 11, 12 or 14 characters long are skipped.
                    If UBound(sCyvirelDetail) >= 5 Then
                        For nLoadRow = 0 To UBound(sCyvirelDetail) Step 6
                            Select Case Len(sCyvirelDetail(nLoadRow + 1))
                                Case 10, 11, 12, 14 'Standard, Land, Ken
                                Case Else
                                    Continue For
                            End Select
                            ' An empty index is shown as 0.
                            If Len(sCyvirelDetail(nLoadRow)) = 0 Then sCyvirelDetail(nLoadRow) = "0"
                            ' The leading tab leaves EDIT empty, so loaded rows count as unedited.
                            objGrid.AddItem( _
                                vbTab & sCyvirelDetail(nLoadRow) & _
                                vbTab & sCyvirelDetail(nLoadRow + 1) & _
                                vbTab & sCyvirelDetail(nLoadRow + 2) & _
                                vbTab & sCyvirelDetail(nLoadRow + 3) & _
                                vbTab & sCyvirelDetail(nLoadRow + 4) & _
                                vbTab & GetNumFormat(sCyvirelDetail(nLoadRow + 5)) & _
                                vbTab & sAnswerText & _
                                vbTab & sTargetCode)
                        Next nLoadRow
                    End If
                Else '手入力値形式

                    Dim sCodeNew As String()
                    Dim sCode3 As String
                    ' The hand-entered form is read as NEWCODE;name;standard;unit;price. ReDim
                    ' keeps five elements, so in a short entry such as "NEWCODE;Pipe" the missing
                    ' parts stay Nothing.
                    sCodeNew = sLoadCode.Split(";")

                    ReDim Preserve sCodeNew(4)
                    ' The row's code is the land code for the slot's TARGETCODE, or for the
                    ' entry's own target code when the slot has none.
                    sCode3 = mudObjects(nIndex).sTargetStandardCode
                    If sCode3.Length = 0 Then
                        sCode3 = sTargetCode
                    End If
                    Using dtCyvirelPackage As DataTable = gclsDbCyvirel.DataTable( _
                                    "SELECT * " & _
                                    "FROM Cyvirel_PackageStand")
                        sCode3 = Me.GetLandCodeFromStandardCode(sCode3, dtCyvirelPackage)
                    End Using
                    ' EDIT starts at 2, so if this is the current row when saving, UpdateGridPrice
                    ' gives it a new code and records it. The index column shows 9999.
                    objGrid.AddItem( _
                        "2" & vbTab & "9999" & vbTab & _
                        sCode3 & vbTab & _
                            sCodeNew(1) & vbTab & _
                            sCodeNew(2) & vbTab & _
                            sCodeNew(3) & vbTab & _
                            GetNumFormat(sCodeNew(4)) & vbTab & _
                            sAnswerText & _
                vbTab & sTargetCode)
                End If
            End If
        Next nArray
        SetGridEnabledColor(objGrid, objGrid.Enabled)
        objGrid.Tag = ""
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Function GetCyvirelDetail(ByVal sCode As String, _
                                  ByRef bAutoKen As Boolean) As String
        ' Returns the matching price items in the six-field layout read by LoadCyvirelList, capped at
        ' 1000 rows per query. It tries Cyvirel first, then Woody, then the list of used items.
        On Error Resume Next
        Dim bTree As Boolean
        Dim nPos As Short
        Dim sTarget As String
        Dim sCodes As String()
        Dim nKenId As Short
        Dim nRecords As Integer
        Dim sRegPrice As String
        Dim sAlternatePrice As String
        Dim sSql As String

        sTarget = ""
        GetCyvirelDetail = ""

        '文字数０
        If Len(sCode) = 0 Then Exit Function

        Dim sErrMsg As String
        ' GetCyvirelDetailErr rejects an empty code, a range with more than one separator and any
        ' bound under four digits before a query runs.
        sErrMsg = GetCyvirelDetailErr(sCode)
        If Len(sErrMsg) Then
            MsgBox(sErrMsg, MsgBoxStyle.Critical, "エラーメッセージ")
            Return GetCyvirelDetail     '単価区切り文字が複数
        End If

        gsProcName = "formPackageSpe.GetCyvirelDetail(" & sCode & "," & bAutoKen & ")_0"

        nKenId = GetKenId()

        ' A code holding any character other than a digit or space is a range. Its first such
        ' character splits it into lower and upper bounds, e.g. "1000-2000" selects codes from
        ' "1000" up to but not including "2000", compared as text.
        For nPos = 1 To CShort(Len(sCode))
            sTarget = Mid(sCode, nPos, 1)
            If (sTarget >= "0" And sTarget <= "9") Or _
               (sTarget = " ") Then
            Else
                bTree = True
                Exit For
            End If
        Next nPos

        If bTree Then
            sCodes = Split(sCode, sTarget)
            ReDim Preserve sCodes(1)
            sCodes(0) = Trim(sCodes(0))
            sCodes(1) = Trim(sCodes(1))
        Else
            ReDim sCodes(2)
            sCodes(0) = Trim(sCode)
            ' With bAutoKen, an exact code also brings in 14-character codes that start with it,
            ' e.g. "1234567890" adds "12345678900000" to "12345678909999". These rows come only
            ' through the union below.
            If bAutoKen Then
                sCodes(1) = Strings.Left(sCodes(0) & "0000", 14)
                sCodes(2) = Strings.Left(sCodes(0) & "9999", 14)
            End If
        End If

        sRegPrice = GS_SqlFindPrice(1)
        sAlternatePrice = GS_SqlFindPrice(2)

        Using dtCyvirelBase As DataTable = gclsDbWork.DataTable("SELECT * FROM Cyvirel_Base_Ind;")

            sSql = ""
            sSql &= "SELECT [Index],[Code],[cName],[cStand],[cUnit],0 AS Used," _
                    & sRegPrice & ", 0 AS 種別ID "
            sSql &= "FROM   Cyvirel "
            If bTree Then
                sSql &= "WHERE (Cyvirel.Code >= '" & Replace(sCodes(0), "'", "''") & "' AND Cyvirel.Code < '" &
                                        Replace(sCodes(1), "'", "''") & "') AND "
                ' The range query keeps codes under 14 characters from "0003" upward, with no
                ' change code or one equal to GN_HarborLevel(). It drops 11-character codes whose
                ' standard contains "⇒".
                sSql &= "      (LEN(Cyvirel.Code)<14) AND (Cyvirel.Code>='0003') AND "
                sSql &= "      (Cyvirel.ChangeCode IS NULL OR LEN(Cyvirel.ChangeCode)=0 OR " &
                        "Cyvirel.ChangeCode='" & GN_HarborLevel() & "') AND "
                sSql &= "      (ISNULL(Cyvirel.cStand) OR " &
                        "NOT(LEN(Cyvirel.Code)=11 AND INSTR(Cyvirel.cStand,'⇒')>0)) "
            Else
                sSql &= "WHERE [Code]='" & Replace(sCodes(0), "'", "''") & "' AND LEN(Cyvirel.Code)<14 "
            End If
            ' 14-character codes come only through the union with Cyvirel_Base, and only for the
            ' current KenId.
            If nKenId > -1 Then
                '県の場合
                sSql &= "UNION "
                sSql &= "SELECT Cyvirel.Index, Cyvirel.Code, Cyvirel.cName, Cyvirel.cStand, Cyvirel.cUnit,"
                sSql &= "       0 AS Used, " & sAlternatePrice & ", 種別ID "
                sSql &= "FROM  (Cyvirel INNER JOIN Cyvirel_Base ON " & _
                         "Cyvirel.Code = Cyvirel_Base.Code) "
                sSql &= "WHERE "
                If bTree Then
                    sSql &= "(Cyvirel.Code >= '" & Replace(sCodes(0), "'", "''") & "' AND Cyvirel.Code < '" & _
                                            Replace(sCodes(1), "'", "''") & "') AND "
                ElseIf bAutoKen Then
                    sSql &= "((Cyvirel.Code='" & Replace(sCodes(0), "'", "''") & "') OR " & _
                        "(Cyvirel.Code >= '" & Replace(sCodes(1), "'", "''") & "' AND Cyvirel.Code <= '" & Replace(sCodes(2), "'", "''") & "')) AND "
                Else
                    sSql &= "(Cyvirel.Code='" & Replace(sCodes(0), "'", "''") & "') AND "
                End If
                sSql &= "(LEN(Cyvirel.Code) >= 14) AND (Cyvirel.Code>='0003') AND "
                sSql &= "(Cyvirel_Base.県ID = " & CStr(nKenId) & ") AND "
                sSql &= "(Cyvirel.ChangeCode IS NULL OR LEN(Cyvirel.ChangeCode)=0) "
            End If
            nRecords = 0

            Using dtCyvirel As DataTable = gclsDbCyvirel.DataTable(sSql)
                If Not dtCyvirel Is Nothing AndAlso 0 < dtCyvirel.Rows.Count Then
                    Dim nKen As Integer
                    Dim sPrice As String
                    For nKen = 0 To dtCyvirel.Rows.Count - 1
                        sPrice = ""
                        If Len(GetCyvirelDetail) Then GetCyvirelDetail &= gsSep

                        Dim nCheck As Integer
                        ' A price saved earlier in gdtUsedCyvirel wins over table prices. When a code
                        ' appears several times, its last entry is used.
                        For nCheck = 0 To gdtUsedCyvirel.Rows.Count - 1
                            If gdtUsedCyvirel.Rows(nCheck)("Code") = _
                                        dtCyvirel.Rows(nKen)("Code") Then
                                '記録が見つかった
                                sPrice = ThatsNullNum(gdtUsedCyvirel.Rows(nCheck)("UsedPrice1"), 0)
                            End If
                        Next nCheck

                        '見つからない時
                        If Len(sPrice) = 0 Then
                            ' For a 14-character code, the Cyvirel_Base_Ind row for the current
                            ' KenId and the row's 種別ID names the Price column to read from
                            ' Cyvirel_Base. If that row is missing or its number is not positive,
                            ' the price stays empty and becomes "0".
                            If Len(dtCyvirel.Rows(nKen)("Code")) = 14 Then '県単など
                                Dim dataRowsKen As DataRow() = _
                                              dtCyvirelBase.Select("県ID=" & CStr(nKenId) & _
                                                          " AND 種別ID=" & dtCyvirel.Rows(nKen)("種別ID"))
                                If Not dataRowsKen Is Nothing AndAlso _
                                    0 < dataRowsKen.Length AndAlso _
                                    dataRowsKen(0)("Used") > 0 AndAlso _
                                    ThatsNullNum(dataRowsKen(0)("Used"), 0) > 0 Then
                                    sPrice = CStr(gclsDbCyvirel.ExecuteScalarNum( _
                                            "SELECT Price" & _
                                            ThatsNull(dataRowsKen(0)("Used")) & _
                                            " FROM Cyvirel_Base WHERE Code = '" & _
                                            Replace(ThatsNull(dtCyvirel.Rows(nKen)("Code")), "'", "''") & "'"))
                                End If
                                dataRowsKen = Nothing
                            ElseIf Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 2) = "81" Then
                                sPrice = ThatsNullNum(dtCyvirel.Rows(nKen)("Price" & GN_UsePrice(21)), 0)
                            ElseIf (Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) >= "1400000000" And _
                                       Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) <= "1401000000") Or _
                                   (Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) >= "1405000000" And _
                                       Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) <= "1425050000") Or _
                                   (Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) >= "1425010000" And _
                                       Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) <= "1425030000") Or _
                                   (Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) >= "1425040000" And _
                                       Strings.Left(CStr(dtCyvirel.Rows(nKen)("Code")), 10) <= "1425050000") Then
                                sPrice = ThatsNullNum(dtCyvirel.Rows(nKen)("Price" & GN_UsePrice(23)), 0)
                            Else
                                sPrice = ThatsNullNum(dtCyvirel.Rows(nKen)("Price" & GN_UsePrice(22)), 0)
                            End If

                        End If
                        If Len(sPrice) = 0 Then sPrice = "0"

                        ' Records are joined with gsSep just like their fields, which is why
                        ' readers count fields in groups of six.
                        GetCyvirelDetail &= dtCyvirel.Rows(nKen)("Index") & gsSep & _
                            ThatsNull(dtCyvirel.Rows(nKen)("Code")) & gsSep & _
                            ThatsNull(dtCyvirel.Rows(nKen)("cName")) & gsSep & _
                            ThatsNull(dtCyvirel.Rows(nKen)("cStand")) & gsSep & _
                            ThatsNull(dtCyvirel.Rows(nKen)("cUnit")) & gsSep & _
                            sPrice


                        nRecords += 1
                        If 1000 <= nRecords Then Exit For      'とりあえずのリミッター
                    Next nKen

                End If
            End Using
        End Using

        ' Only when nothing was found is Woody searched, for the exact code or a range's lower
        ' bound. The price comes from gdtUsedCyvirel or the GN_UsePrice(23) column.
        If Len(GetCyvirelDetail) = 0 Then
            '見つからなかったら、木、のコードを見に行く
            sSql = ""
            sSql &= "SELECT 0 AS [INDEX],[Code],[cName],[cStand],[cUnit],0 AS Used," & _
                        sRegPrice.Replace("Cyvirel.", "") & ", 0 AS 種別ID "
            sSql &= "FROM   Woody "
            sSql &= "WHERE [Code]='" & Replace(sCodes(0), "'", "''") & "' AND LEN(Code)<14 "
            nRecords = 0

            Using dtWoody As DataTable = gclsDbCyvirel.DataTable(sSql)
                If Not dtWoody Is Nothing AndAlso 0 < dtWoody.Rows.Count Then
                    Dim nKen As Integer
                    Dim sPrice As String
                    For nKen = 0 To dtWoody.Rows.Count - 1
                        sPrice = ""
                        If Len(GetCyvirelDetail) Then GetCyvirelDetail &= gsSep

                        Dim nCheck As Integer
                        '見つからなかったときは、履歴を調べに行く
                        For nCheck = 0 To gdtUsedCyvirel.Rows.Count - 1
                            If gdtUsedCyvirel.Rows(nCheck)("Code") = _
                                        dtWoody.Rows(nKen)("Code") Then
                                sPrice = ThatsNullNum(gdtUsedCyvirel.Rows(nCheck)("UsedPrice1"), 0)
                            End If
                        Next nCheck

                        If Len(sPrice) = 0 Then
                            sPrice = ThatsNullNum(dtWoody.Rows(nKen)("Price" & GN_UsePrice(23)), 0)
                        End If

                        If Len(sPrice) = 0 Then
                            sPrice = "0"
                        End If
                        GetCyvirelDetail &= dtWoody.Rows(nKen)("Index") & gsSep & _
                            ThatsNull(dtWoody.Rows(nKen)("Code")) & gsSep & _
                            ThatsNull(dtWoody.Rows(nKen)("cName")) & gsSep & _
                            ThatsNull(dtWoody.Rows(nKen)("cStand")) & gsSep & _
                            ThatsNull(dtWoody.Rows(nKen)("cUnit")) & gsSep & _
                            sPrice

                        nRecords += 1
                        If 1000 <= nRecords Then Exit For      'とりあえずのリミッター
                    Next nKen
                End If
            End Using
        End If
        '自由追加単価の場合
        If Len(GetCyvirelDetail) = 0 Then
            ' Last fallback: items that exist only in gdtUsedCyvirel, with index "0".
            Dim dataRowsUsed As DataRow()
            dataRowsUsed = gdtUsedCyvirel.Select("[Code]='" & Replace(sCodes(0), "'", "''") & "'")
            If Not dataRowsUsed Is Nothing AndAlso dataRowsUsed.Length > 0 Then
                If Not IsDBNull(dataRowsUsed(0)("Code")) Then
                    GetCyvirelDetail = _
                        "0" & gsSep & _
                            dataRowsUsed(0)("Code") & gsSep & _
                            ThatsNull(dataRowsUsed(0)("cName")) & gsSep & _
                            ThatsNull(dataRowsUsed(0)("cStand")) & gsSep & _
                            ThatsNull(dataRowsUsed(0)("cUnit")) & gsSep & _
                            CStr(ThatsNullNum(dataRowsUsed(0)("UsedPrice1"), 0))
                End If
            End If
        End If
        If Err.Number Then Err.Clear()
        Return GetCyvirelDetail
    End Function
    '-------------------------------------------------
    Private Function GetCyvirelDetailErr(ByRef sCode As String) As String
        ' Returns "" or a message. Purely numeric codes pass. Otherwise digits are gathered into
        ' two parts split at the first non-digit, and a second non-digit gives the separator
        ' message. Either part under four digits gives the range message, which wins, so "1000-20"
        ' fails because "20" has two digits.
        On Error Resume Next
        Dim sTarget As String
        Dim i As Integer
        Dim sCodes(1) As String
        Dim nPos As Integer
        Dim sMessage As String = ""

        '文字数０
        If Len(sCode) = 0 Then sMessage = _
                      "単価コードが空文字です。"
        '半角数字でない場合のみとする
        If Len(sMessage) = 0 Then
            If Not IsNumeric(sCode) Then
                For i = 1 To Len(sCode)      'データの切れ目を調べる
                    sTarget = Mid(sCode, i, 1)
                    If sTarget >= "0" And sTarget <= "9" Then
                        sCodes(nPos) &= sTarget
                    Else
                        nPos += 1
                        If nPos > 1 Then Exit For
                    End If
                Next
                If nPos > 1 Then        '複数の区切り文字がある
                    sMessage = "単価コードの区切り文字が複数あります。"
                End If

                If Len(sCodes(0)) < 4 Or Len(sCodes(1)) < 4 Then
                    sMessage = "単価コードの範囲が不正な値です。"
                End If
            End If
        End If
        GetCyvirelDetailErr = sMessage
        If Err.Number Then Err.Clear()
    End Function
    '-------------------------------------------------
    Private Sub UpdateGridPrice(ByVal nIndex As Integer)
        ' Prepares the grid's current row for saving. First it runs the formulas of slots tied to
        ' the same standard code. If the row's EDIT flags are not zero, it records the row with
        ' AddUsedCyvirel and appends five history entries. Bit 2 gets a new code from
        ' GetNewCyvirelCode; a price-only change (bit 1) keeps the code.
        On Error Resume Next
        Dim obj_gridCyvirel As C1.Win.C1FlexGrid.C1FlexGrid
        obj_gridCyvirel = mudObjects(nIndex).objSelf
        gsProcName = "formPackageSpe.UpdateGridPrice"

        Dim nRow As Integer
        Dim sCode As String
        Dim nEditFlg As Short
        Dim sName As String
        Dim sStand As String
        Dim sUnit As String
        Dim sPrice As String

        With obj_gridCyvirel
            nRow = .Row
            ' Nothing happens when the cursor is on the header or past the last row.
            If nRow >= .Rows.Fixed And nRow < .Rows.Count Then
                UpdateGridPriceCheckOtherObject(nIndex)
                If ThatsNullInt(.Item(nRow, "EDIT"), 0) <> 0 Then

                    nEditFlg = CShort(.Item(nRow, "EDIT"))
                    If (nEditFlg And 2) <> 0 Then
                        sCode = GetNewCyvirelCode(CStr(.Item(nRow, "CODE")))
                        .Item(nRow, "CODE") = sCode
                    Else
                        sCode = CStr(.Item(nRow, "CODE"))
                    End If
                    sName = CStr(.Item(nRow, "NAME"))
                    sStand = CStr(.Item(nRow, "STAND"))
                    sUnit = CStr(.Item(nRow, "UNIT"))
                    sPrice = ThatsNullNum(.Item(nRow, "PRICE"), 0)
                    AddUsedCyvirel(nEditFlg, sCode, sName, sStand, sUnit, sPrice)
                    ' Each entry is the slot index in three digits, a key and the value, e.g. slot
                    ' 2's code gives "002025100000" followed by the code.
                    msHistoryVal &= Format(nIndex, "000") _
                                    & "025100000" & sCode & gsKuginto
                    msHistoryVal &= Format(nIndex, "000") _
                                    & "026100000" & sName & gsKuginto
                    msHistoryVal &= Format(nIndex, "000") _
                                    & "027100000" & sStand & gsKuginto
                    msHistoryVal &= Format(nIndex, "000") _
                                    & "028100000" & sUnit & gsKuginto
                    msHistoryVal &= Format(nIndex, "000") _
                                    & "029100000" & sPrice & gsKuginto
                End If
            End If
        End With
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Sub UpdateGridPriceCheckOtherObject(ByVal nIndex As Integer)
        ' Applies the formulas of every other slot whose sTargetStandardCode equals that of grid
        ' slot nIndex, using the grid's current row. Input slots can rewrite the row's price,
        ' standard and unit in that order, each setting EDIT bit 2. Label slots make a new
        ' standard code and replace their outline formula with its result. $PRICE and $STAND come
        ' from the row, $ANSWER from the other slot, $UNIT from its unit text.
        On Error Resume Next
        Dim sTargetStandardCode As String
        Dim nTarget As Integer
        Dim nRow As Integer
        Dim sFormula As String
        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid
        sTargetStandardCode = mudObjects(nIndex).sTargetStandardCode
        objGrid = mudObjects(nIndex).objSelf
        nRow = objGrid.Row
        For nTarget = 0 To 8
            If nTarget <> nIndex AndAlso mudObjects(nTarget).sTargetStandardCode = _
                sTargetStandardCode Then
                Select Case mudObjects(nTarget).eKind
                    Case menumObjectKind.eInputBox
                        sFormula = mudObjects(nTarget).sTargetPriceFormula
                        If sFormula.Length > 0 Then
                            Dim objText As TextBox
                            objText = mudObjects(nTarget).objSelf
                            sFormula = CalcFormula( _
                                sFormula, _
                                ThatsNullNum(objGrid.Item(nRow, "PRICE"), 0), _
                                ThatsNullNum(objText.Text, 0), _
                                ThatsNull(objGrid.Item(nRow, "STAND")), _
                                mudObjects(nTarget).sUnitText)
                            objGrid.Item(nRow, "PRICE") = ThatsNullNum(sFormula, 0)
                            objGrid.Item(nRow, "EDIT") = _
                                ThatsNullInt(objGrid.Item(nRow, "EDIT"), 0) Or 2
                        End If

                        ' The standard formula sees the price that the price formula has just
                        ' written.
                        sFormula = mudObjects(nTarget).sTargetStandFormula
                        If sFormula.Length > 0 Then
                            Dim objText As TextBox
                            objText = mudObjects(nTarget).objSelf
                            sFormula = CalcFormula( _
                                sFormula, _
                                ThatsNullNum(objGrid.Item(nRow, "PRICE"), 0), _
                                ThatsNullNum(objText.Text, 0), _
                                ThatsNull(objGrid.Item(nRow, "STAND")), _
                                mudObjects(nTarget).sUnitText)
                            ' An empty result leaves the cell unchanged; the price cell is always
                            ' written.
                            If sFormula.Length > 0 Then
                                objGrid.Item(nRow, "STAND") = sFormula
                                objGrid.Item(nRow, "EDIT") = _
                                    ThatsNullInt(objGrid.Item(nRow, "EDIT"), 0) Or 2
                            End If
                        End If
                        sFormula = mudObjects(nTarget).sTargetUnitFormula
                        If sFormula.Length > 0 Then
                            Dim objText As TextBox
                            objText = mudObjects(nTarget).objSelf
                            sFormula = CalcFormula( _
                                sFormula, _
                                ThatsNullNum(objGrid.Item(nRow, "PRICE"), 0), _
                                ThatsNullNum(objText.Text, 0), _
                                ThatsNull(objGrid.Item(nRow, "STAND")), _
                                mudObjects(nTarget).sUnitText)
                            If sFormula.Length > 0 Then
                                objGrid.Item(nRow, "UNIT") = sFormula
                                objGrid.Item(nRow, "EDIT") = _
                                    ThatsNullInt(objGrid.Item(nRow, "EDIT"), 0) Or 2
                            End If
                        End If
                    Case menumObjectKind.eLabel
                        If mudObjects(nTarget).sTargetStandardPriceFormula.Length > 0 Then
                            mudObjects(nTarget).sTargetNewStandardCode = GetNewStandardCode(sTargetStandardCode, nTarget)
                        End If

                        If mudObjects(nTarget).sTargetOutlineFormula.Length > 0 Then
                            Dim objLabel As Label
                            objLabel = mudObjects(nTarget).objSelf
                            ' The slot's formula is replaced by its result, and cmdOK_Click later
                            ' reads that result as the Outline.
                            mudObjects(nTarget).sTargetOutlineFormula = CalcFormula( _
                                mudObjects(nTarget).sTargetOutlineFormula, _
                                ThatsNullNum(objGrid.Item(nRow, "PRICE"), 0), _
                                ThatsNull(objLabel.Text), _
                                ThatsNull(objGrid.Item(nRow, "STAND")), _
                                mudObjects(nTarget).sUnitText)
                        End If
                End Select
            End If
        Next nTarget
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Function GetNewCyvirelCode(ByVal sOldCode As String) As String
        ' Makes the next free code for an edited row. A 14-character code is cut to its first 10
        ' characters. The highest code in gdtUsedCyvirel starting with that base (or the base
        ' itself) is padded to 13 with zeros, and its last three digits go up by one. E.g. base
        ' "1234567890" with "1234567890005" in use gives "1234567890006"; with none in use it
        ' gives "1234567890001".
        On Error Resume Next
        gsProcName = "formPackageSpe.GetNewCyvirelCode"

        GetNewCyvirelCode = sOldCode
        If Len(GetNewCyvirelCode) = 14 Then
            GetNewCyvirelCode = Strings.Left(GetNewCyvirelCode, 10)
        End If
        sOldCode = GetNewCyvirelCode
        Dim nCheck As Integer
        For nCheck = 0 To gdtUsedCyvirel.Rows.Count - 1
            '記録が見つかった
            If Strings.Left(gdtUsedCyvirel.Rows(nCheck)("Code"),
                    Len(GetNewCyvirelCode)) = GetNewCyvirelCode Then
                If sOldCode < gdtUsedCyvirel.Rows(nCheck)("Code") Then
                    sOldCode = gdtUsedCyvirel.Rows(nCheck)("Code")
                End If
            End If
        Next nCheck
        If GetNewCyvirelCode <> sOldCode Then GetNewCyvirelCode = sOldCode
        GetNewCyvirelCode = Strings.Left(GetNewCyvirelCode & "0000", 13)
        GetNewCyvirelCode = Strings.Left(GetNewCyvirelCode, 10) & _
                        VB6.Format(CShort(Strings.Right(GetNewCyvirelCode, 3) + 1), "000")
        If Err.Number Then Err.Clear()
    End Function
    ''' <summary>
    ''' Evaluates the label slot's standard-price formula, with $PRICE from Cyvirel_PackageStand for
    ''' the old standard code and $ANSWER from the label's text. It then issues the next
    ''' msNewStandardCode number and logs five history entries: code, "Package", "NewStandardCode",
    ''' an empty unit and the formula result. It returns the counter, which stays unchanged when the
    ''' slot has no formula.
    ''' </summary>
    Private Function GetNewStandardCode(ByVal sOldStandardCode As String, ByVal nIndex As Integer) As String
        On Error Resume Next
        '＋１処理
        Dim sFormula As String
        Dim objLabel As Label
        Dim sPrice As Decimal
        Dim sLabelValue As String
        sFormula = mudObjects(nIndex).sTargetStandardPriceFormula
        sLabelValue = ""
        sPrice = 0
        If sFormula.Length > 0 Then


            Select Case mudObjects(nIndex).eKind
                Case menumObjectKind.eLabel
                    objLabel = mudObjects(nIndex).objSelf
                    sLabelValue = objLabel.Text
            End Select
            ' The formula's $PRICE comes from Cyvirel_PackageStand for the old standard code.
            sPrice = gclsDbCyvirel.ExecuteScalarNum( _
                "SELECT Price FROM Cyvirel_PackageStand " & _
                "WHERE PStandCode='" & Replace(sOldStandardCode, "'", "''") & "'")
            sFormula = CalcFormula( _
                sFormula, _
                ThatsNullNum(sPrice, 0), _
                ThatsNullNum(sLabelValue, 0), _
                "", _
                mudObjects(nIndex).sUnitText)
            ' E.g. "000004" becomes "000005"; all label slots share this one counter.
            msNewStandardCode = _
                Format(ThatsNullNum(msNewStandardCode, 0) + 1, "000000")


            msHistoryVal &= Format(nIndex, "000") & _
                            "025100000" & msNewStandardCode & gsKuginto
            msHistoryVal &= Format(nIndex, "000") & "026100000Package" & gsKuginto
            msHistoryVal &= Format(nIndex, "000") & "027100000NewStandardCode" & gsKuginto
            msHistoryVal &= Format(nIndex, "000") & "028100000" & gsKuginto
            msHistoryVal &= Format(nIndex, "000") & _
                            "029100000" & sFormula & gsKuginto
        End If
        If Err.Number Then Err.Clear()
        Return msNewStandardCode
    End Function
#End Region
#Region " テキストボックス関係 "
    '-------------------------------------------------
    Private Sub txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Selects the whole text on focus and flags the next click to do the same.
        On Error Resume Next
        Dim obj_text As TextBox = sender

        obj_text.SelectAll()
        mbTextBoxEnter = True
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' For numeric-only boxes, a key that TenKeyOnly rejects comes back as 0 and is marked
        ' handled, so it is dropped; accepted keys pass unchanged.
        On Error Resume Next
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim nIndex As Integer
        Dim txt_in As TextBox = sender
        nIndex = GetIndexFromObject(txt_in)
        If mudObjects(nIndex).bInputNumOnly Then
            KeyAscii = TenKeyOnly(KeyAscii, txt_in)
        End If
        e.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
        If Err.Number Then Err.Clear()
    End Sub
    '-------------------------------------------------
    Private Sub txt_MouseClick( _
                        ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Repeats the select-all once, on the first click after entering, then clears the flag so
        ' later clicks place the caret normally.
        On Error Resume Next
        Dim txtDecimal As TextBox
        txtDecimal = sender
        If mbTextBoxEnter Then
            txtDecimal.SelectAll()
            mbTextBoxEnter = False
        End If
        If Err.Number Then Err.Clear()
    End Sub

    '-------------------------------------------------
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Cleans the text of a numeric-only box after each change and writes it back. Trailing
        ' characters are removed until the text is numeric, decimals beyond the slot's limit are
        ' cut, and integer boxes lose leading zeros. The write-back is guarded by mbEventPass and
        ' keeps the caret where it was.
        On Error Resume Next
        Dim bPassed As Boolean
        Dim bPrevEventPass As Boolean
        Dim nLength As Short
        Dim nRoundSize As Short
        Dim lSelStart As Short
        Dim nIndex As Integer
        Dim txtDecimal As TextBox
        Dim sValue As String
        txtDecimal = sender
        nIndex = GetIndexFromObject(txtDecimal)
        gsProcName = "formPackageSpe.txt_Change"

        If Not mbEventPass Then

            sValue = txtDecimal.Text
            lSelStart = CShort(txtDecimal.SelectionStart)

            If mudObjects(nIndex).bInputNumOnly Then

                '１．数字以外を除く
                If Not (sValue = ".") And Not IsNumeric(sValue) Then
                    For nLength = CShort(Len(sValue)) To 1 Step -1
                        sValue = Strings.Left(sValue, nLength - 1)
                        If IsNumeric(sValue) Then Exit For
                    Next nLength
                    If nLength <= 0 Then bPassed = True
                End If

                nRoundSize = CShort(mudObjects(nIndex).nInputNumRound)
                If nRoundSize > 0 Then
                    '２．小数点第３位が入力されたとき第２位まで有効とする
                    nLength = CShort(InStr(sValue, "."))
                    If nLength Then
                        nLength = CShort(Len(sValue) - nLength)
                    End If
                    ' The limit is nInputNumRound Mod 10 decimals, so 2 turns "1.234" into "1.23".
                    ' Emptied text becomes "0" plus that many zero decimals ("0.00"), but a value
                    ' of 10 or more gives only "0".
                    If nLength > nRoundSize Mod 10 Then
                        sValue = Strings.Left(sValue, Len(sValue) - nLength + nRoundSize Mod 10)
                    End If
                    If Len(sValue) = 0 Then
                        sValue = "0"
                        If nRoundSize < 10 Then
                            sValue &= "." & New String("0"c, nRoundSize)
                        End If
                    End If

                Else
                    '３．”０３”⇒”３”とする。“０．３”はそのまま
                    sValue = CStr(ThatsNullInt(sValue, 0))
                End If
                ' The earlier flag is restored afterwards, and meanwhile the nested TextChanged
                ' raised by the assignment returns at once.
                bPrevEventPass = mbEventPass
                mbEventPass = True
                txtDecimal.Text = sValue
                If bPassed Then
                    txtDecimal.SelectionStart = 0
                    txtDecimal.SelectionLength = Len(sValue)
                Else
                    txtDecimal.SelectionStart = lSelStart
                End If
                mbEventPass = bPrevEventPass
                sValue = CStr(ThatsNullCur(sValue, 0))
            End If
        End If
        If Err.Number Then Err.Clear()
    End Sub


    '-------------------------------------------------
    Private Function TenKeyOnly(ByRef KeyAscii As Short, _
                            ByRef cTextBox As Control) As Short
        ' Allows codes 0 to 10, digits and the period. Anything else, including the minus sign and
        ' Enter (13), leaves the default 0, which txt_KeyPress treats as rejected.
        On Error Resume Next
        Dim bOK As Boolean
        bOK = False
        Select Case KeyAscii
            Case 0 To 10        '特殊記号
                bOK = True
            Case 48 To 57       '数字
                bOK = True
            Case 45             'マイナス記号、
                bOK = False
            Case 46             'ピリオド
                bOK = True
        End Select

        If bOK Then TenKeyOnly = KeyAscii

        If Err.Number Then Err.Clear()
    End Function
#End Region
    '-------------------------------------------------
    Private Function CalcFormula(ByVal sFormula As String, _
                            ByVal sPrice As String, _
                            ByVal sAnswer As String, _
                            ByVal sStand As String, _
                            ByVal sUnit As String) As Object
        ' Evaluates a postfix formula whose tokens are separated by spaces, e.g. "$PRICE 2 *" with
        ' price 100 gives 200. Placeholders are replaced after spaces become tab separators, so a
        ' value containing spaces stays one token, and $SPACE puts a literal space inside a token.
        ' The result is the bottom stack entry, with DBNull turned into 0, or "" for an empty
        ' formula.
        Dim nToken As Integer
        Dim _calcTargetStack As Short
        Dim sTokens As String()
        Dim _commandStackData As Object = Nothing
        Dim _calcTargetStackData As Object = Nothing
        On Error GoTo ErrPart
        Dim calcStack As Object()
        If Len(sFormula) <> 0 Then
            sFormula = sFormula.Replace(" ", vbTab)
            sFormula = sFormula.Replace("$PRICE", sPrice)
            sFormula = sFormula.Replace("$ANSWER", sAnswer)
            sFormula = sFormula.Replace("$STAND", sStand)
            sFormula = sFormula.Replace("$UNIT", sUnit)
            sFormula = sFormula.Replace("$SPACE", " ")
            sTokens = Split(sFormula, vbTab)
            ReDim calcStack(UBound(sTokens))
            ' _calcTargetStack points at the top entry. An operand moves it up one; a binary
            ' operator writes its result one below the top and moves down one; REPLACE takes three
            ' entries; TRIM, ATRIM and LOG change the top in place. E.g. for "100 2 *": 100 sits
            ' at 0, 2 at 1, then 200 at 0.
            _calcTargetStack = -1
            For nToken = 0 To UBound(sTokens)
                Select Case sTokens(nToken)
                    ' Before a comparison both sides become numbers when either side is numeric.
                    ' Numeric text under 10 characters, or with a decimal point, goes through
                    ' ThatsNullCur, while longer digit strings such as codes stay text. A
                    ' non-numeric side becomes 0.
                    Case "=", "<>", "<", ">", "<=", ">="
                        _commandStackData = calcStack(_calcTargetStack - 1)
                        _calcTargetStackData = calcStack(_calcTargetStack)
                        If IsNumeric(_commandStackData) Or IsNumeric(_calcTargetStackData) Then
                            If IsNumeric(_commandStackData) Then
                                If Len(_commandStackData) < 10 Or
                                   InStr(CStr(_commandStackData), ".") Then _
                                  _commandStackData = ThatsNullCur(_commandStackData, 0)
                            Else
                                _commandStackData = 0
                            End If
                            If IsNumeric(_calcTargetStackData) Then
                                If Len(_calcTargetStackData) < 10 Or
                                   InStr(CStr(_calcTargetStackData), ".") Then _
                                  _calcTargetStackData = ThatsNullCur(_calcTargetStackData, 0)
                            Else
                                _calcTargetStackData = 0
                            End If
                        End If
                End Select
                Select Case sTokens(nToken)
                    Case "="
                        calcStack(_calcTargetStack - 1) = _commandStackData = _calcTargetStackData
                    Case "<>"
                        calcStack(_calcTargetStack - 1) = _commandStackData <> _calcTargetStackData
                    Case "<"
                        calcStack(_calcTargetStack - 1) = _commandStackData < _calcTargetStackData
                    Case ">"
                        calcStack(_calcTargetStack - 1) = _commandStackData > _calcTargetStackData
                    Case "<="
                        calcStack(_calcTargetStack - 1) = _commandStackData <= _calcTargetStackData
                    Case ">="
                        calcStack(_calcTargetStack - 1) = _commandStackData >= _calcTargetStackData
                    Case "+"
                        calcStack(_calcTargetStack - 1) = Val(calcStack(_calcTargetStack - 1)) + Val(calcStack(_calcTargetStack))
                    Case "-"
                        calcStack(_calcTargetStack - 1) = Val(calcStack(_calcTargetStack - 1)) - Val(calcStack(_calcTargetStack))
                    Case "*"
                        calcStack(_calcTargetStack - 1) = Val(calcStack(_calcTargetStack - 1)) * Val(calcStack(_calcTargetStack))
                    Case "/"
                        ' Division, integer division and remainder by zero give 0 instead of an
                        ' error. "\" floors the quotient, so -7 \ 2 gives -4.
                        If Val(calcStack(_calcTargetStack)) = 0 Then
                            calcStack(_calcTargetStack - 1) = 0
                        Else
                            calcStack(_calcTargetStack - 1) = Val(calcStack(_calcTargetStack - 1)) / Val(calcStack(_calcTargetStack))
                        End If
                    Case "AND"
                        calcStack(_calcTargetStack - 1) = CBool(calcStack(_calcTargetStack - 1)) And CBool(calcStack(_calcTargetStack))
                    Case "OR"
                        calcStack(_calcTargetStack - 1) = CBool(calcStack(_calcTargetStack - 1)) Or CBool(calcStack(_calcTargetStack))
                    Case "&"
                        calcStack(_calcTargetStack - 1) = calcStack(_calcTargetStack - 1) & calcStack(_calcTargetStack)
                    Case "\"
                        If Val(calcStack(_calcTargetStack)) = 0 Then
                            calcStack(_calcTargetStack - 1) = 0
                        Else
                            calcStack(_calcTargetStack - 1) = Int(Val(calcStack(_calcTargetStack - 1)) / Val(calcStack(_calcTargetStack)))
                        End If
                    Case "%"
                        If Val(calcStack(_calcTargetStack)) = 0 Then
                            calcStack(_calcTargetStack - 1) = 0
                        Else
                            calcStack(_calcTargetStack - 1) = Val(calcStack(_calcTargetStack - 1)) Mod Val(calcStack(_calcTargetStack))
                        End If
                    Case "^"
                        calcStack(_calcTargetStack - 1) = Val(calcStack(_calcTargetStack - 1)) ^ Val(calcStack(_calcTargetStack))
                    Case "FRACT"
                        calcStack(_calcTargetStack - 1) = Fract(CDbl(calcStack(_calcTargetStack - 1)), CStr(calcStack(_calcTargetStack)))
                    Case "ROUND"
                        calcStack(_calcTargetStack - 1) = RoundCur(CDbl(calcStack(_calcTargetStack - 1)), CShort(calcStack(_calcTargetStack)))
                    Case "ROUNDUP"
                        calcStack(_calcTargetStack - 1) = RoundUpCur(CDbl(calcStack(_calcTargetStack - 1)), CShort(calcStack(_calcTargetStack)))
                    Case "ROUNDDOWN"
                        calcStack(_calcTargetStack - 1) = RoundDownCur(CDec(calcStack(_calcTargetStack - 1)), CShort(calcStack(_calcTargetStack)))
                    Case "EFFECT"
                        calcStack(_calcTargetStack - 1) = Effect(CDbl(calcStack(_calcTargetStack - 1)), CShort(calcStack(_calcTargetStack)))
                    Case "EFFECTUP"
                        calcStack(_calcTargetStack - 1) = EffectUp(CDbl(calcStack(_calcTargetStack - 1)), CShort(calcStack(_calcTargetStack)))
                    Case "EFFECTDOWN"
                        calcStack(_calcTargetStack - 1) = EffectDown(CDbl(calcStack(_calcTargetStack - 1)), CShort(calcStack(_calcTargetStack)))
                    Case "FORMAT"
                        ' The value is raised by 0.00000001 before formatting, so a value left
                        ' just below a rounding point, such as 2.4999999999, formats as 2.5 would.
                        calcStack(_calcTargetStack - 1) = VB6.Format(Val(calcStack(_calcTargetStack - 1)) + 0.00000001, calcStack(_calcTargetStack))
                    Case "REPLACE"
                        _calcTargetStack -= 1
                        ' REPLACE: the entry two below the top is the text, the next one the text
                        ' to find, and the top its replacement, so "abc b x REPLACE" gives "axc".
                        calcStack(_calcTargetStack - 1) = Replace(CStr(calcStack(_calcTargetStack - 1)), CStr(calcStack(_calcTargetStack)), CStr(calcStack(_calcTargetStack + 1)))
                    Case "TRIM"
                        _calcTargetStack += 1
                        calcStack(_calcTargetStack - 1) = Trim(CStr(calcStack(_calcTargetStack - 1)))
                    Case "ATRIM"
                        _calcTargetStack += 1
                        calcStack(_calcTargetStack - 1) = Atrim(CStr(calcStack(_calcTargetStack - 1)))
                    Case "LOG"
                        _calcTargetStack += 1
                        calcStack(_calcTargetStack - 1) = Math.Log(CDbl(calcStack(_calcTargetStack - 1))) / Math.Log(10)   'common logarithm
                    Case Else
                        _calcTargetStack += 1
                        calcStack(_calcTargetStack) = sTokens(nToken)
                        _calcTargetStack += 1
                End Select
                _calcTargetStack -= 1
            Next nToken
            If IsDBNull(calcStack(0)) Then calcStack(0) = 0
            CalcFormula = calcStack(0)
        Else
            CalcFormula = ""
        End If
        If Err.Number Then Err.Clear()
        Return CalcFormula


ErrPart:
        ' Overflow (6) and division by zero (11) store 0 in the result slot. Every other error is
        ' skipped, and evaluation always goes on with the next statement.
        Select Case Err.Number
            Case 6, 11
                calcStack(_calcTargetStack - 1) = 0
                Resume Next
            Case 7, 9, 10
                Resume Next
            Case Else
                Resume Next
        End Select
    End Function
End Class
