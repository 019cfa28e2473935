' Sets up the top form when it loads. It builds a fixed tree of price kinds in vsgGroup0 and
' header/ID layouts for the three category grids vsgGroup1 to vsgGroup3, sizes everything, then
' runs InitGridList, RefreshAll and the resize handler in that order. Staff mode (gbStaffMode)
' reveals the ID and code columns and allows column resizing. Errors do not stop loading. They are
' checked once at the end and shown only to staff.
Partial Friend Class formTop
	Inherits System.Windows.Forms.Form
	
	'上位分類のフィルターの操作ステート
	
	Private Sub frmTop_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
Dim D As Integer
Dim c As Integer
' Holding the four grids in an array lets the shared settings near the end loop over indices 0 to
' 3.
Dim objVsgGroup(3) As C1.Win.C1FlexGrid.C1FlexGrid

	' From here on, a failing step is skipped and loading continues. Only the error still in Err
	' is seen by the check at the end.
	On Error Resume Next
	
	'グリッドのポインターを生成
	objVsgGroup(0) = vsgGroup0
	objVsgGroup(1) = vsgGroup1
	objVsgGroup(2) = vsgGroup2
	objVsgGroup(3) = vsgGroup3
	
	' Fills the main form's client area, less the toolbar and menu heights and a 4-pixel margin.
	Me.SetBounds(0, 0, frmMain.ClientRectangle.Width - 4, frmMain.ClientRectangle.Height - frmMain.tlb.Height - frmMain.mnuMain.Height - 4)
	
	mbNoneRowColChange = False
	chkFilter3Ken.Visible = gbStaffMode
	
	'単価の種類グリッド初期化
	With vsgGroup0
		
		'ID列は隠す
		.Cols(0).Visible = False
		If gbStaffMode Then
			vsgGroup0.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
		End If
		
		'行数設計
		'※Tree行を使用する行数
		.Rows.Count = 11
		
		'行名称設定
		.Item(0, 1) = "単価の種類"
		.Item(1, 1) = gsOyaTitle
		.Item(2, 1) = "労務単価"
		.Item(3, 1) = "資材・機械単価"
		.Item(4, 1) = "エクステリア単価"
		.Item(5, 1) = "樹木単価"
		.Item(6, 1) = "規格樹木"
		
		.Item(7, 1) = "ユーザー設定"
		.Item(8, 1) = "県単価"
		.Item(9, 1) = "施工パッケージ代表規格単価"
		
		.Item(10, 1) = "ごみ箱..."
		
		.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
		
		' Docking hides rows 5 and 6 with both zero height and Visible False.
		If geOyaType = genmOyaType.geDob Then
			'ドッキングでは、樹木単価、規格樹木を隠す
			.Rows(5).Height = 0
			.Rows(6).Height = 0
			.Rows(5).Visible = False
			.Rows(6).Visible = False
		End If
		
		Call CheckExistCyvirelBase()
		
		'見えている行数を数えます
		c = 0
		' Rows are counted after the docking rows are hidden and after CheckExistCyvirelBase, so the
		' height matches the rows visible at that point.
		For D = 0 To .Rows.Count - 1
			If .Rows(D).Visible Then
				c = c + 1
			End If
		Next D
		
		'最適高さ設定
		.Height = (.Rows.DefaultSize * c) + (GetGridEdgeHeight(vsgGroup0) * 2)
		
		'グリッドの属性データ設定
		.Rows(1).UserData = genmKind.geKindNon
		.Rows(2).UserData = genmKind.geKindMan
		.Rows(3).UserData = genmKind.geKindCyvirel
		.Rows(4).UserData = genmKind.geKindExt
		.Rows(5).UserData = genmKind.geKindWod
		.Rows(6).UserData = genmKind.geKindWds
		
		.Rows(7).UserData = genmKind.geKindUsr 'ユーザー名
		.Rows(8).UserData = genmKind.geKindKen
		.Rows(9).UserData = genmKind.geKindPac
		.Rows(10).UserData = genmKind.geKindGom
		
		'TreeColumn設定
		.Tree.Column = 1
		.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.SimpleLeaf
		
		'ノード設定
		.Rows(1).IsNode = True
		.Rows(2).IsNode = True
		.Rows(3).IsNode = True
		.Rows(4).IsNode = True
		.Rows(5).IsNode = True
		.Rows(6).IsNode = True
		.Rows(7).IsNode = True
		.Rows(8).IsNode = True
		.Rows(9).IsNode = True
		.Rows(10).IsNode = True
		
		' Row 1 is the single root at level 0, and rows 2 to 10 sit under it at level 1.
		.Rows(1).Node.Level = 0
		.Rows(2).Node.Level = 1
		.Rows(3).Node.Level = 1
		.Rows(4).Node.Level = 1
		.Rows(5).Node.Level = 1
		.Rows(6).Node.Level = 1
		.Rows(7).Node.Level = 1
		.Rows(8).Node.Level = 1
		.Rows(9).Node.Level = 1
		.Rows(10).Node.Level = 1
		
		.SetCellImage(1, 1, ils.Images(0))
		.SetCellImage(2, 1, ils.Images(1))
		.SetCellImage(3, 1, ils.Images(1))
		.SetCellImage(4, 1, ils.Images(1))
		.SetCellImage(5, 1, ils.Images(2))
		.SetCellImage(6, 1, ils.Images(2))
		.SetCellImage(7, 1, ils.Images(1))
		.SetCellImage(8, 1, ils.Images(1))
		.SetCellImage(9, 1, ils.Images(1))
		.SetCellImage(10, 1, ils.Images(3))
		
	End With
	
	
	'大分類グリッド初期化
	With vsgGroup1
		'列数は2列
		.Cols.Count = 2
		'ID列は隠す
		.Cols(0).Visible = gbStaffMode ''ID列
		
		'各列の名称設定
		.Item(0, 0) = "ID"
		.Item(0, 1) = "大分類"
		.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		
		' vsgGroup1 is sized for 15 rows. vsgGroup2 and vsgGroup3 copy this height so the three
		' grids line up.
		.Height = (.Rows.DefaultSize * 15) + (GetGridEdgeHeight(vsgGroup1) * 2)
		If gbStaffMode Then
			.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
		End If
	End With
	
	'大項目グリッド初期化
	With vsgGroup2
		'列数は2列
		.Cols.Count = 2
		'ID列などは隠す
		.Cols(0).Visible = gbStaffMode ''ID列
		
		'列の名称設定
		.Item(0, 0) = "ID"
		.Item(0, 1) = "中分類"
		.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		
		.Height = vsgGroup1.Height
		If gbStaffMode Then
			.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
		End If
	End With
	
	'工種項目グリッド初期化
	With vsgGroup3
		'列数は4列
		.Cols.Count = 4
		'ID列などは隠す
		.Cols(0).Visible = gbStaffMode ''ID列
		
		'列の名称設定
		.Item(0, 0) = "ID"
		.Item(0, 1) = "StrtCode"
		.Item(0, 2) = "EndCode"
		.Item(0, 3) = "小分類"
		.Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		.Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		.Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		.Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
		
		.Height = vsgGroup1.Height
		
		' The start and end code columns are shown only in staff mode and kept narrow.
		.Cols(1).Visible = gbStaffMode
		.Cols(2).Visible = gbStaffMode
		.Cols(1).Width = 20
		.Cols(2).Width = 20
		
		'サイズ可変
		.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
	End With
	
	'共通設定
	For D = 0 To UBound(objVsgGroup)
		objVsgGroup(D).Cols(0).Width = 43
		
		For c = 0 To objVsgGroup(D).Cols.Count - 1
			objVsgGroup(D).Cols(c).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
		Next c
	Next D
	
	'上下分割バーを設定
	picSplit.Top = vsgGroup1.Top + vsgGroup1.Height
	
	'リストのイメージをセット
	Call InitGridList()
	
	'フィルター状況保存初期化
	mnFilter = 15
	
	Call RefreshAll()
	
	' The resize handler is called directly so the child controls are laid out for the bounds set
	' above.
	Call frmTop_Resize(Me, New System.EventArgs())
	
	' Err is cleared whether or not the message was shown.
	If Err.Number Then
		If gbStaffMode Then
			MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
		End If
		Err.Clear()
	End If
	
End Sub
End Class
