' Shows the version dialog. On load it sets the title, puts the version from
' mdlProc.GetMyFileVersion in one label and fills a second label according to geOyaType. Clicking
' either link label opens that label's text through the shell.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class dlgVersion
	Inherits System.Windows.Forms.Form
	
    Private Sub dlgVersion_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next 
		
		'ユーザに対するメッセージ
        Me.Text = "代価管理2012のバージョン情報"

        _lbl_0.Text = "代価管理2012 " & "Version " & mdlProc.GetMyFileVersion(True)
		
		' If geOyaType matches neither case, _lbl_1 keeps the text it already had. The number 2012
		' becomes text through the concatenation.
		Select Case geOyaType 
			Case genmOyaType.geMit
				_lbl_1.Text = "for 見積ランド" & 2012
			Case genmOyaType.geDob
				_lbl_1.Text = "for ランド" & 2012
		End Select
		
		If Err.Number <> 0 Then
			
			' Load errors are shown only when gbStaffMode is set; otherwise they are cleared
			' silently.
			If gbStaffMode Then
				MsgBox(Err.Description, MsgBoxStyle.Critical,  "Form_Load")
			End If
			Err.Clear()
		End If
		
        If (Err.Number <> 0) Then
            Err.Clear()
        End If
		
	End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error Resume Next 
		
		'OKボタンのプレス
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		
		If Err.Number <> 0 Then
			Err.Clear()
		End If
		
	End Sub
	
    Private Sub lblUrl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _lblUrl_1.Click, _lblUrl_0.Click
		'URLを選択すると指定されたURLを基動ブラウザにて実行する
        Dim lblFocus As System.Windows.Forms.Label
        lblFocus = eventSender
        Dim url As String
        url = lblFocus.Text
      
        Using p As New System.Diagnostics.Process
            Try
                p.StartInfo.FileName = url
                p.StartInfo.Verb = "Open"
                p.Start()
            Catch
                Err.Clear()
            End Try
        End Using
	End Sub
	
End Class
