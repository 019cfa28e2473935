Option Strict Off
Option Explicit On

''' <summary>
''' 経費計算プログラムの開始。データベース (File\LpExp.mdb, File\LpExpWork.mdb, File\Data\LpCyvirel.mdb) を開き、
''' 全体で使う値を設定して frmHead を表示する。
''' </summary>
Friend Module mdlMain

	Public Sub Main()
		Application.EnableVisualStyles()
		' If any database fails to open, the program ends without showing the main form.
		If Not StartUp(My.Application.Info.DirectoryPath & "\") Then Exit Sub

		' Blocks until frmHead closes; the connections are closed only after that.
		Application.Run(frmHead)

		gclsDbExp.ConnectionClose()
		gclsDbWork.ConnectionClose()
		gclsDbCyvirel.ConnectionClose()
	End Sub

	''' <summary>データベースを開き、全体で使う値を設定する (sPath はプログラムのフォルダ、\ で終わる)</summary>
	Public Function StartUp(ByVal sPath As String) As Boolean
		' Any error while opening shows its text and makes StartUp return False.
		On Error GoTo ErrHandle

		' Must be set first, because OpenDb builds each path from it.
		gLpPath = sPath

		gclsDbExp = OpenDb("File\LpExp.mdb")
		gclsDbWork = OpenDb("File\LpExpWork.mdb")
		gclsDbCyvirel = OpenDb("File\Data\LpCyvirel.mdb")

		'補正金額の用語 (経費条件の参考欄)
		gLpWord(7) = "桁等購入費"
		gLpWord(8) = "支給品費"
		gLpWord(9) = "処分費"
		gLpWord(10) = "機器単体費"
		gLpWord(11) = "工場製作原価"
		gLpWord(12) = "土壌調査等費"
		gLpWord(13) = "現場発生材"
		gLpWord(14) = "管材費"
		gCboItem(0) = 1                 '見積1
		gMoveWay(0) = 3                 '数量は小数3桁まで
		gUseCyvirelNo(0, 0) = 1         '単価は Price1
		gUseCyvirelNo(0, 1) = 1
		' Title bar height plus the top and bottom frame borders.
		gTitleHeight = SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height * 2
		Return True

ErrHandle:
		MsgBox(Err.Description, MsgBoxStyle.Critical, "経費計算")
		Return False
	End Function

	'データベースを開く
	Private Function OpenDb(ByVal sFile As String) As classHandleDatabase
		OpenDb = New classHandleDatabase
		OpenDb.ConnectionPath = gLpPath & sFile
		OpenDb.ConnectionOpen()
	End Function

End Module
