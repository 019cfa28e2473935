Option Strict Off
Option Explicit On

''' <summary>
''' 積算プログラムの役をする例。clsSpecialB を出力フォルダの File\ のデータベースで作り、
''' 施工パッケージ型 (formPackageSpe.ShowForm)・特殊代価 (ShowSpe)・代価の作成 (MakePlantValData) を呼んで
''' 返り値を画面と標準出力に出す。引数にボタン名 (package, spe, spehidden, make, error) を渡すと始めに押す (2 つめは施工パッケージ型コード)。
''' </summary>
Module mdlExample

    ''' <summary>
    ''' The library object and the used-price table it writes into are kept for the whole run, so
    ''' every button works on the same state.
    ''' </summary>
    Private mclsSpe As clsSpecialB
    Private mdtUsed As DataTable
    Private frm As Form
    Private txtSpeCode As New TextBox
    Private txtValCode As New TextBox
    Private txtPlantSpe As New TextBox
    Private txtPlantVal As New TextBox
    Private txtCondition As New TextBox
    Private chkStaff As New CheckBox
    Private txtLog As New TextBox

    Public Sub Main(ByVal args As String())
        Dim sDir As String = System.AppDomain.CurrentDomain.BaseDirectory
        mclsSpe = New clsSpecialB
        ' Progress events go to the console and to the on-screen log.
        AddHandler mclsSpe.Progress, Sub(sSpe As String, sMsg As String) Print("Progress " & sSpe & " " & sMsg)
        ' All four databases are looked up under File\ next to the program, and three of them
        ' under File\Data\.
        mclsSpe.OpenDatabase(sDir & "File\Data\LpVal.mdb", sDir & "File\Data\LpCyvirel.mdb", sDir & "File\LpSet.mdb", sDir & "File\Data\LpSpeWork.mdb")
        ' 見積で使っている単価の表 (呼び出し元のもの)
        mdtUsed = New DataTable("UsedCyvirel")
        ' Column types follow the names. Names starting with lowercase "c", and "Code" itself, are
        ' String, and names ending in "Chk" are Boolean. Everything else is Decimal. So cName is
        ' String, FactChk is Boolean, and CyvirelKind is Decimal because StartsWith is
        ' case-sensitive.
        For Each sCol As String In Split("Code cName cStand cUnit UsedPrice1 UsedPrice2 UsedPrice3 UsedPrice4 EntPrice1 EntPrice2 CyvirelKind FactChk FUsedPrice1 FUsedPrice2 FUsedPrice3 FUsedPrice4 ProvideChk SUsedPrice1 SUsedPrice2 SUsedPrice3 SUsedPrice4 ZandoChk ZUsedPrice1 ZUsedPrice2 ZUsedPrice3 ZUsedPrice4")
            mdtUsed.Columns.Add(sCol, If(sCol.StartsWith("c") Or sCol = "Code", GetType(String), If(sCol.EndsWith("Chk"), GetType(Boolean), GetType(Decimal))))
        Next
        ' The library adds rows to this table, and cmd_Click prints them after every button.
        mclsSpe.UsedCyvirel = mdtUsed
        mclsSpe.Sep = vbTab
        mclsSpe.SpeCodeOya = "EXAMPLE"

        frm = New Form With {.Text = "LpSpe2012b の例 (積算プログラムの代わり)", .ClientSize = New Size(640, 420)}
        Dim nTop As Integer = 8
        ' AddRow moves nTop down 26 pixels per row through its ByRef argument.
        AddRow("施工パッケージ型コード / 元の代価", txtSpeCode, "P1001", txtValCode, "95000000000000001", nTop)
        AddRow("特殊代価コード / 元の代価", txtPlantSpe, "90410", txtPlantVal, "950100000150", nTop)
        AddRow("自動計算の条件", txtCondition, "運搬割増", Nothing, "", nTop)
        chkStaff.SetBounds(8, nTop, 200, 20) : chkStaff.Text = "スタッフモード" : frm.Controls.Add(chkStaff)
        nTop += 26
        Dim nLeft As Integer = 8
        ' Button names are the keys cmd_Click switches on and args(0) looks up. "used" has no
        ' case, so it only lists the used-price table.
        For Each sName As String In New String() {"package", "spe", "spehidden", "make", "error", "used"}
            Dim cmd As New Button With {.Name = sName, .Text = sName, .Left = nLeft, .Top = nTop, .Width = 96}
            AddHandler cmd.Click, AddressOf cmd_Click
            frm.Controls.Add(cmd)
            nLeft += 102
        Next
        txtLog.SetBounds(8, nTop + 32, 624, 420 - nTop - 40)
        txtLog.Multiline = True : txtLog.ScrollBars = ScrollBars.Both : txtLog.WordWrap = False
        frm.Controls.Add(txtLog)
        ' A second argument replaces the default package code before the form appears.
        If args.Length > 1 Then txtSpeCode.Text = args(1)
        If args.Length > 0 Then
            ' BeginInvoke delays the click until Shown has finished, so the form is fully on
            ' screen when the button runs.
            AddHandler frm.Shown, Sub() frm.BeginInvoke(Sub() CType(frm.Controls(args(0)), Button).PerformClick())
        End If
        Application.Run(frm)
        ' The databases are closed only after the form's message loop ends.
        mclsSpe.CloseDatabase()
    End Sub

    Private Sub AddRow(ByVal sLabel As String, ByVal txt1 As TextBox, ByVal s1 As String, ByVal txt2 As TextBox, ByVal s2 As String, ByRef nTop As Integer)
        frm.Controls.Add(New Label With {.Text = sLabel, .Left = 8, .Top = nTop + 3, .Width = 210})
        txt1.SetBounds(220, nTop, 140, 20) : txt1.Text = s1 : frm.Controls.Add(txt1)
        ' In this single-line If all three statements after Then are conditional, so a missing
        ' second box adds nothing.
        If Not txt2 Is Nothing Then txt2.SetBounds(366, nTop, 266, 20) : txt2.Text = s2 : frm.Controls.Add(txt2)
        nTop += 26
    End Sub

    Private Sub Print(ByVal sLine As String)
        Console.WriteLine(sLine)
        txtLog.AppendText(sLine & vbCrLf)
    End Sub

    Private Sub cmd_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The staff mode and condition are pushed into the library before each call, so edits take
        ' effect on the next button.
        mclsSpe.StaffMode = chkStaff.Checked
        mclsSpe.AutoCalcCondition = txtCondition.Text
        Select Case CType(sender, Button).Name
            Case "package"
                Using frmPackage As New formPackageSpe
                    Print("ShowForm(" & txtSpeCode.Text & ") = " & frmPackage.ShowForm(frm, txtSpeCode.Text, txtValCode.Text))
                End Using
            Case "spe"
                Print("ShowSpe(" & txtPlantSpe.Text & ", 表示) = " & mclsSpe.ShowSpe(txtPlantSpe.Text, txtPlantVal.Text, "", "", Nothing, True, True))
            Case "spehidden"
                Print("ShowSpe(" & txtPlantSpe.Text & ", 自動) = " & mclsSpe.ShowSpe(txtPlantSpe.Text, txtPlantVal.Text, "", "", Nothing, False, True))
            Case "make"
                Print("MakePlantValData = " & mclsSpe.MakePlantValData(txtPlantVal.Text, txtPlantSpe.Text, txtCondition.Text))
            Case "error"
                ' 無い代価の表 (Val999) を読ませて G_SpeError に LpSpeErr.ini を書かせる
                Print("MakePlantValData(Val999) = """ & mclsSpe.MakePlantValData("999000000150", txtPlantSpe.Text, "") & """")
        End Select
        ' After every button the whole used-price table is listed, including rows added by earlier
        ' calls.
        For Each dr As DataRow In mdtUsed.Rows
            Print("  使用単価: " & dr("Code") & " " & dr("cName") & " " & dr("cStand") & " " & dr("cUnit") & " " & dr("UsedPrice1").ToString)
        Next
    End Sub

End Module
