Option Strict Off
Option Explicit On

''' <summary>
''' 特殊代価の画面 (mdlSpe.GN_ShowSpe が開く)。特殊代価コード・元の代価コード・自動計算の条件を示し、
''' OK で MakePlantValData により新しい代価コードを作る。隠したまま GN_ShowSpe から cmdOK_Click も呼ばれる。
''' </summary>
Friend Class formSpe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' gsNewValCode and gnResult are read back by clsSpecialB.ShowSpe through frmSpecials once the
    ''' form is done.
    ''' </summary>
    Friend gsSpeCode As String = ""
    Friend gsNewValCode As String = ""
    Friend gbMakeVals As Boolean
    ''' <summary>
    ''' 1 = OK、0 = キャンセル・閉じる・未確定。
    ''' </summary>
    Friend gnResult As Short

    Private msValCode As String = ""
    Private msParentCode As String = ""
    Private msHistory As String = ""

    Private WithEvents cmdOK As New System.Windows.Forms.Button
    Private WithEvents cmdCancel As New System.Windows.Forms.Button
    Private lblCode As New System.Windows.Forms.Label
    Private lblCondition As New System.Windows.Forms.Label
    Private txtCondition As New System.Windows.Forms.TextBox

    Public Sub New()
        MyBase.New()
        Me.Text = gsTITLE
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ClientSize = New System.Drawing.Size(420, 150)
        lblCode.SetBounds(8, 8, 404, 36)
        lblCondition.SetBounds(8, 50, 404, 16)
        lblCondition.Text = "自動計算の条件"
        txtCondition.SetBounds(8, 68, 404, 20)
        cmdOK.SetBounds(244, 112, 81, 25)
        cmdOK.Text = "OK"
        cmdCancel.SetBounds(331, 112, 81, 25)
        cmdCancel.Text = "キャンセル"
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New System.Windows.Forms.Control() {lblCode, lblCondition, txtCondition, cmdOK, cmdCancel})
    End Sub

    Friend Sub ShowSpecial(ByVal sSpeCode As String, ByVal sValCode As String, ByVal sParentCode As String,
                           ByVal sHistory As String, ByVal vArgv As Object, ByVal bMakeVals As Boolean)
        gsSpeCode = sSpeCode
        msValCode = sValCode
        msParentCode = sParentCode
        msHistory = sHistory
        gbMakeVals = bMakeVals
        ' The new code is cleared here so that a reused form never returns the result of an
        ' earlier run; gnResult is not reset here.
        gsNewValCode = ""
        lblCode.Text = "特殊代価 : " & gsSpeCode & "  代価 : " & msValCode & vbCrLf & "親 : " & msParentCode
        RefreshArgv(vArgv)
    End Sub

    ''' <summary>
    ''' 呼び出し元の引数 (文字列なら自動計算の条件) を入れ直す。無ければ gsAutoCalcCondition。
    ''' </summary>
    Friend Sub RefreshArgv(ByVal vArgv As Object)
        ' A non-empty string argument is used as the condition; Nothing, an empty string or any
        ' other type falls back to gsAutoCalcCondition.
        If TypeOf vArgv Is String AndAlso Len(vArgv) > 0 Then
            txtCondition.Text = vArgv
        Else
            txtCondition.Text = ThatsNull(gsAutoCalcCondition)
        End If
    End Sub

    ''' <summary>
    ''' This is Friend so GN_ShowSpe can confirm a hidden form by calling it directly.
    ''' </summary>
    Friend Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrHandle
        gsProcName = "formSpe.cmdOK_Click(" & gsSpeCode & "," & msValCode & ")"
        If gbMakeVals Then
            gsNewValCode = MakePlantValData(msValCode, gsSpeCode, txtCondition.Text)
        Else
            ' Without bMakeVals no new price is made, and the original value code is returned
            ' unchanged.
            gsNewValCode = msValCode
        End If
        ' gnResult is set only after success; on error gsNewValCode becomes "" and gnResult keeps
        ' its previous value.
        gnResult = 1
        ' Setting DialogResult closes the form when it is shown modally.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub
ErrHandle:
        gsNewValCode = ""
        G_SpeError()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        gnResult = 0
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub formSpe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing with the window's close button without OK counts as a cancel.
        If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing And Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then
            gnResult = 0
        End If
    End Sub

End Class
