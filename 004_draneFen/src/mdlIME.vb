' Switches the input method editor of a window on or off: G_Ime takes the window's input context,
' reads its open status, writes a new status only when it differs from the one asked for, and
' releases the context on both the normal and the error path.
Option Strict Off
Option Explicit On
Module mdlIME

    'ime開状態にする
    Private Declare Function ImmGetContext Lib "imm32.dll" (ByVal hwnd As Integer) As Integer     'imm32.dll (32bit)|user32.dll (16bit)
    Private Declare Function ImmReleaseContext Lib "imm32.dll" (ByVal hwnd As Integer, ByVal himc As Integer) As Integer 'imm32.dll (32bit)|user32.dll (16bit)
    Private Declare Function ImmSetOpenStatus Lib "imm32.dll" (ByVal himc As Integer, ByVal fOpen As Integer) As Integer 'imm32.dll (32bit)|user32.dll (16bit)
    Private Declare Function ImmGetOpenStatus Lib "imm32.dll" (ByVal himc As Integer) As Integer  'imm32.dll (32bit)|user32.dll (16bit)

    Private Declare Function GetKeyboardState Lib "user32.dll" (ByRef lpKeyState As Byte) As Integer

	Public Sub G_Ime(ByRef lHdl As Integer, ByVal bOn As Integer)

		Dim lRec As Integer
		Dim lRet As Integer

		On Error GoTo ERR_SET

		lRec = ImmGetContext(lHdl)
		If (lRec <> 0) Then
			lRet = ImmGetOpenStatus(lRec)
			' Any nonzero bOn asks for open; the current status is compared with 1 for open and 0
			' for closed.
			If (bOn <> 0) Then
				If (lRet <> 1) Then
					lRet = ImmSetOpenStatus(lRec, 1)
				End If
			Else
				If (lRet <> 0) Then
					lRet = ImmSetOpenStatus(lRec, 0)
				End If
			End If
			lRet = ImmReleaseContext(lHdl, lRec)
		End If

		Exit Sub

ERR_SET:
		On Error Resume Next
		lRet = ImmReleaseContext(lHdl, lRec)
		Err.Clear()

	End Sub

End Module
