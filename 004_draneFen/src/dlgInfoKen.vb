' Shows one file in the Wbinfo control and remembers the dialog's screen position and size in the
' SetPlace table, in a row keyed by the fixed form name 'Dlg県単価Info'. The caller passes the file
' name through SetPath before the form loads. Load reads the saved bounds, fits them to the
' primary screen, and then navigates to the file. FormClosing writes the current bounds back, and
' Resize stretches the control over the client area.
Option Strict Off
Option Explicit On
Friend Class dlgInfoKen
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Load reads this once, so SetPath must be called before the form is shown.
	''' </summary>
	Private msPath As String
	
	Public Sub SetPath(ByVal sPath As String)
		msPath = sPath
	End Sub
	Private Sub dlgInfoKen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' If the query fails or finds no row, all four values stay 0, and the checks below turn
		' that into a half-screen window at the top-left corner.
		On Error Resume Next

        Dim tWid As Integer
        Dim tTop As Integer
        Dim tLeft As Integer
        Dim tLength As Integer
        Dim sSql As String
        sSql = "SELECT * FROM SetPlace WHERE [FormName] = 'Dlg県単価Info';"

        Using dtPlace As DataTable = mdlMain.gclsDbSet.DataTable(sSql)
            If Not dtPlace Is Nothing AndAlso dtPlace.Rows.Count > 0 Then
                tLeft = dtPlace.Rows(0)!PosLeft
                tTop = dtPlace.Rows(0)!PosTop
                tWid = dtPlace.Rows(0)!PosWidth
                tLength = dtPlace.Rows(0)!PosHeight
            End If
        End Using
        ' Size is fitted to the screen. For example, on a 1920-wide screen a saved width of 0
        ' becomes 960, and a saved width of 2500 becomes 1920.
        If tWid <= 0 Then
            tWid = Screen.PrimaryScreen.Bounds.Width / 2
        ElseIf tWid > Screen.PrimaryScreen.Bounds.Width Then
            tWid = Screen.PrimaryScreen.Bounds.Width
        End If

        If tLength <= 0 Then
            tLength = Screen.PrimaryScreen.Bounds.Height / 2
        ElseIf tLength > Screen.PrimaryScreen.Bounds.Height Then
            tLength = Screen.PrimaryScreen.Bounds.Height
        End If

        ' A left edge past the screen is moved back so the window's right edge meets the screen
        ' edge. For example, left 2000 with width 960 on a 1920 screen becomes 960.
        If tLeft > Screen.PrimaryScreen.Bounds.Width Then
            tLeft = Screen.PrimaryScreen.Bounds.Width - tWid
        ElseIf tLeft < 0 Then
            tLeft = 0
        End If

        If tTop > Screen.PrimaryScreen.Bounds.Height Then
            tTop = Screen.PrimaryScreen.Bounds.Height - tLength
        ElseIf tTop < 0 Then
            tTop = 0
        End If
        Call Me.SetBounds(tLeft, tTop, tWid, tLength)

        '指定されたファイルの表示をセットする
        If Len(msPath) > 0 Then
            Call SetWbInfo(msPath)
        End If


		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	'INFOの表示をセットする
	Private Sub SetWbInfo(ByRef sHtml As String)
		On Error Resume Next
		
        Dim sPath As String
		Dim sExt As String
		' Only the listed extensions are navigated to. Any other file leaves the control's content
		' unchanged, but the control is still made visible.
		If Len(sHtml) Then
			'パスの指定がなく、ファイル名
            sPath = gsAppPath & "File\" & gsMDBDir & "\InfoCyvirel\"
			sExt = MS_FileType(sHtml)
			Select Case sExt
				Case "HTML", "HTM", "BMP", "JPEG", "JPG", "GIF", "PNG", "TXT"
                    Wbinfo.Navigate(New System.Uri(sPath & sHtml))
			End Select
		Else
			'指定ファイルがない場合NONEを表示する
            sPath = gsAppPath & "File\" & gsMDBDir & "Info2\None.Html"
            Wbinfo.Navigate(New System.Uri(sPath))
		End If
        Wbinfo.Visible = True

		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub dlgInfoKen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		On Error Resume Next
		
        Dim sSql As String
        sSql = "SELECT * FROM SetPlace WHERE [FormName] = 'Dlg県単価Info';"

        ' The same lookup Load uses decides between UPDATE and INSERT, so the form name keeps a
        ' single row.
        Using dtPlace As DataTable = mdlMain.gclsDbSet.DataTable(sSql)
            If Not dtPlace Is Nothing AndAlso dtPlace.Rows.Count > 0 Then
                '更新
                sSql = "UPDATE SetPlace "
                sSql = sSql & "SET "
                sSql = sSql & " PosTop = " & Me.Top & ","
                sSql = sSql & " PosLeft = " & Me.Left & ","
                sSql = sSql & " PosHeight = " & Me.Height & ","
                sSql = sSql & " PosWidth = " & Me.Width & " "
                sSql = sSql & "WHERE FormName = 'Dlg県単価Info'"
            Else
                '追加
                sSql = "INSERT INTO SetPlace "
                sSql = sSql & "(FormName,PosTop,PosLeft,PosHeight,PosWidth) "
                sSql = sSql & "VALUES"
                sSql = sSql & "('Dlg県単価Info'," & Me.Top & "," & Me.Left & "," & Me.Height & "," & Me.Width & ")"
            End If
            mdlMain.gclsDbSet.Execute(sSql)
        End Using

		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	Private Sub dlgInfoKen_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		On Error GoTo L0
		
		' Resizes only while both client dimensions exceed 33 pixels.
		If Me.ClientRectangle.Width > 33 And Me.ClientRectangle.Height > 33 Then
			Call Wbinfo.SetBounds(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
		End If
L0: 
		If Err.Number <> 0 Then
			Err.Clear()
		End If
	End Sub
	
	''' <summary>
	''' Scans at most five characters back from the end of the name. It returns, in upper case, the
	''' text after the last '.', '\' or '/'. For example, "a.html" gives "HTML". If no separator is
	''' found within those five characters, it returns "".
	''' </summary>
	Private Function MS_FileType(ByRef sFileName As String) As String
		Dim s As String
		Dim sFx As Compatibility.VB6.FixedLengthString
		Dim i, ii As Short
        Dim sExt As String

        sFx = New Compatibility.VB6.FixedLengthString(1)
        sExt = ""
        s = ""
        For i = Len(sFileName) To 1 Step -1
            ii = ii + 1
            If ii > 5 Then
                Exit For
            End If

            sFx.Value = Mid(sFileName, i, 1)
            If sFx.Value = "." Or sFx.Value = "\" Or sFx.Value = "/" Then
                sExt = UCase(s)
                Exit For
            End If
            s = sFx.Value & s
        Next
        MS_FileType = sExt
    End Function
End Class
