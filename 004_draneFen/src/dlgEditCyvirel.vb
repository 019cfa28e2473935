Option Strict Off
Option Explicit On

''' <summary>
''' 単価の追加・編集ダイアログ (資材・機械、労務、エクステリア、ユーザー設定、県単価、施工パッケージ)。
''' formTop の G_LineAddInput / G_LineEdit から Object として呼ばれる (G_Clear, G_ShowAdd, G_ShowEdit)。
''' 樹木 (dlgEditWood) と規格樹木 (dlgEditWoodSub) はこのダイアログに項目を足して使う。
''' </summary>
Friend Class dlgEditCyvirel
    Inherits System.Windows.Forms.Form

    '単価の種類 1:通常 2:県単価 3:施工パッケージ
    Public CyvirelKind As Short
    '単価の名称 (県単価・施工パッケージは "名称1;名称2;..." の形)
    Public TikuName As String = ""
    '県単価の情報 (vsgGroup3 の行の UserData)
    Public KenInfo As Object

    ''' <summary>
    ''' Starts True, so closing by the title bar or Esc counts as cancelled. Only OK after
    ''' validation sets it False.
    ''' </summary>
    Private mbCancel As Boolean = True

    '入力欄
    Protected txtCode, txtName, txtStand, txtUnit, txtMemo, txtChangeCode, txtKenCode, txtHC, txtUserCode, txtBasicCode As TextBox
    ''' <summary>
    ''' There are at least 10 boxes, or glPriceFieldMax if that is larger; Price(Index) counts from
    ''' 0.
    ''' </summary>
    Protected txtPrice() As TextBox
    Private WithEvents cmdOK As Button
    Private WithEvents cmdCancel As Button
    '表示する入力欄 (画面を出す前は Visible が読めないので、ここに持つ)
    Protected mShow As New Dictionary(Of TextBox, Boolean)

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Font = New Font("ＭＳ ゴシック", 9)
        ' Each M_AddText call adds a label and a box; M_Layout sets their screen positions later.
        txtCode = M_AddText("コード", 120)
        ' The code is shown but cannot be edited here; callers set it through Code.
        txtCode.ReadOnly = True
        txtName = M_AddText("名称", 320)
        txtStand = M_AddText("規格", 320)
        txtUnit = M_AddText("単位", 80)
        txtHC = M_AddText("H.C.", 80)
        txtUserCode = M_AddText("ユーザーコード", 160)
        txtBasicCode = M_AddText("基準コード", 160)
        txtChangeCode = M_AddText("変更コード", 160)
        txtKenCode = M_AddText("県コード", 160)
        txtMemo = M_AddText("メモ", 320)
        ' The size is max(10, glPriceFieldMax); for example, 12 gives indexes 0 to 11.
        ReDim txtPrice(Math.Max(10, glPriceFieldMax) - 1)
        For i As Integer = 0 To txtPrice.Length - 1
            txtPrice(i) = M_AddText("", 120)
        Next
        cmdOK = New Button With {.Text = "OK", .Size = New Size(81, 25)}
        ' Its DialogResult closes the modal dialog, and cmdCancel_Click also sets mbCancel.
        cmdCancel = New Button With {.Text = "キャンセル", .Size = New Size(81, 25), .DialogResult = DialogResult.Cancel}
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(cmdCancel)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    '見出しと入力欄を１行足す
    Private Function M_AddText(ByVal sTitle As String, ByVal nWidth As Integer) As TextBox
        Dim lbl As New Label With {.Text = sTitle, .AutoSize = False, .Size = New Size(110, 20)}
        ' The label is kept in Tag so layout and label text changes can reach it from the box.
        Dim txt As New TextBox With {.Size = New Size(nWidth, 20), .Tag = lbl}
        Me.Controls.Add(lbl)
        Me.Controls.Add(txt)
        Return txt
    End Function

    '見える行だけを上から並べる
    Private Sub M_Layout()
        Dim nTop As Integer = 12
        ' The fixed fields come first, then every price box, in this order on screen.
        For Each txt As TextBox In New TextBox() {txtCode, txtName, txtStand, txtUnit, txtHC, txtUserCode, txtBasicCode, txtChangeCode, txtKenCode, txtMemo}.Concat(txtPrice)
            ' A box with no entry in mShow is shown. Code, name, standard, unit and memo are never
            ' put in mShow by this class.
            Dim bShow As Boolean = Not mShow.ContainsKey(txt) OrElse mShow(txt)
            txt.Visible = bShow
            CType(txt.Tag, Label).Visible = bShow
            If bShow Then
                CType(txt.Tag, Label).SetBounds(12, nTop + 3, 110, 20)
                txt.Location = New Point(124, nTop)
                ' Each shown row takes 24 pixels, starting at 12. For example, 5 shown rows end at
                ' 132, giving a height of 140; the height is never below 80.
                nTop = nTop + 24
            End If
        Next
        cmdOK.Location = New Point(460, 12)
        cmdCancel.Location = New Point(460, 42)
        Me.ClientSize = New Size(553, Math.Max(nTop + 8, 80))
    End Sub

    '表示する項目を決める (派生ダイアログが項目を変える)
    Protected Overridable Sub M_SetVisible()
        Dim sTitle() As String
        ' Normal prices show 10 boxes, kind 2 shows glBasePriceFieldMax, and kind 3 shows 3.
        Dim nCount As Integer = 10
        Dim i As Integer

        ' These entries are set on every show, so values from an earlier show are overwritten.
        mShow(txtHC) = False
        mShow(txtUserCode) = False
        mShow(txtBasicCode) = False
        mShow(txtKenCode) = (CyvirelKind = 2)
        ' 変更コードはスタッフのみ (一覧の編集と同じ)
        mShow(txtChangeCode) = gbStaffMode And CyvirelKind <= 1
        ' For example, "A;B;" splits into A, B and an empty piece. UBound is 2, so boxes 0 and 1
        ' get labels A and B.
        sTitle = Split(TikuName, ";")
        Select Case CyvirelKind
            Case 2
                nCount = glBasePriceFieldMax
            Case 3
                nCount = 3
        End Select
        For i = 0 To txtPrice.Length - 1
            mShow(txtPrice(i)) = (i < nCount)
            If CyvirelKind >= 2 And i < UBound(sTitle) Then
                CType(txtPrice(i).Tag, Label).Text = sTitle(i)
            Else
                ' The names repeat every 10 boxes because of Mod 10.
                CType(txtPrice(i).Tag, Label).Text = gsPriceName(i Mod 10)
            End If
        Next
    End Sub

    Public Sub G_Clear()
        On Error Resume Next
        For Each ctl As Control In Me.Controls
            ' Every text box is cleared, including code and prices; visibility is decided again
            ' when the dialog is shown.
            If TypeOf ctl Is TextBox Then ctl.Text = ""
        Next
        mbCancel = True
    End Sub

    Public Sub G_ShowAdd()
        On Error Resume Next
        Me.Text = "単価の追加"
        M_Show()
    End Sub

    Public Sub G_ShowEdit()
        On Error Resume Next
        Me.Text = "単価の編集"
        M_Show()
    End Sub

    Private Sub M_Show()
        ' Visibility must be set before layout because M_Layout reads mShow. ShowDialog then
        ' blocks until the dialog closes, after which callers read Cancel and the properties.
        mbCancel = True
        M_SetVisible()
        M_Layout()
        Me.ShowDialog()
    End Sub

    '入力チェック
    Protected Overridable Function MS_InputErr() As String
        Dim sErr As String
        Dim i As Integer
        ' Each check runs only while no error has been found, so the first message wins. The
        ' numbers are the length limits passed to GS_NameErr.
        sErr = GS_NameErr(txtName.Text, False, 128)
        If sErr = "" Then sErr = GS_NameErr(txtStand.Text, True, 128)
        If sErr = "" Then sErr = GS_NameErr(txtUnit.Text, True, 12)
        If sErr = "" Then sErr = GS_NameErr(txtMemo.Text, True, 255)
        ' Hidden boxes are not checked. mShow has this key because M_SetVisible set it before the
        ' dialog opened.
        If sErr = "" And mShow(txtKenCode) Then sErr = GS_NameErr(txtKenCode.Text, True, 64)
        For i = 0 To txtPrice.Length - 1
            If sErr = "" And mShow(txtPrice(i)) Then
                ' Commas are removed before the price check, and the failing box gets focus.
                sErr = GS_PriceErr(Replace(txtPrice(i).Text, ",", ""))
                If sErr <> "" Then txtPrice(i).Focus()
            End If
        Next
        Return sErr
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next
        Dim sErr As String = MS_InputErr()
        ' On error, the message is shown and the dialog stays open with mbCancel still True.
        If Len(sErr) > 0 Then
            MsgBox(sErr, MsgBoxStyle.Critical, "入力エラー")
            Exit Sub
        End If
        mbCancel = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        mbCancel = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' True unless the last close came from OK with valid input.
    ''' </summary>
    Public ReadOnly Property Cancel() As Boolean
        Get
            Return mbCancel
        End Get
    End Property

    Public Property Code() As String
        Get
            Return txtCode.Text
        End Get
        Set(ByVal Value As String)
            txtCode.Text = Value
        End Set
    End Property

    Public Property cName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal Value As String)
            txtName.Text = Value
        End Set
    End Property

    Public Property cStand() As String
        Get
            Return txtStand.Text
        End Get
        Set(ByVal Value As String)
            txtStand.Text = Value
        End Set
    End Property

    Public Property cUnit() As String
        Get
            Return txtUnit.Text
        End Get
        Set(ByVal Value As String)
            txtUnit.Text = Value
        End Set
    End Property

    Public Property Memo() As String
        Get
            Return txtMemo.Text
        End Get
        Set(ByVal Value As String)
            txtMemo.Text = Value
        End Set
    End Property

    Public Property HC() As String
        Get
            Return txtHC.Text
        End Get
        Set(ByVal Value As String)
            txtHC.Text = Value
        End Set
    End Property

    Public Property UserCode() As String
        Get
            Return txtUserCode.Text
        End Get
        Set(ByVal Value As String)
            txtUserCode.Text = Value
        End Set
    End Property

    Public Property BasicCode() As String
        Get
            Return txtBasicCode.Text
        End Get
        Set(ByVal Value As String)
            txtBasicCode.Text = Value
        End Set
    End Property

    Public Property ChangeCode() As String
        Get
            Return txtChangeCode.Text
        End Get
        Set(ByVal Value As String)
            txtChangeCode.Text = Value
        End Set
    End Property

    Public Property KenCode() As String
        Get
            Return txtKenCode.Text
        End Get
        Set(ByVal Value As String)
            txtKenCode.Text = Value
        End Set
    End Property

    '単価 (0 から)。空欄は 0
    Public Property Price(ByVal Index As Integer) As String
        Get
            ' A blank or space-only box gives "0"; otherwise commas are removed and GS_NumFormat
            ' formats the text.
            If Len(Trim(txtPrice(Index).Text)) = 0 Then Return "0"
            Return GS_NumFormat(Replace(txtPrice(Index).Text, ",", ""))
        End Get
        Set(ByVal Value As String)
            txtPrice(Index).Text = Value
        End Set
    End Property

End Class
