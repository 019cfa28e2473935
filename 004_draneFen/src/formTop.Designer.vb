Friend Partial Class formTop
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "

	Public WithEvents vsgGroup3 As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents vsgList As C1.Win.C1FlexGrid.C1FlexGrid
	Public WithEvents cmdIndexAdd As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents cmdIndexDelete As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents cmdIndexEdit As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
#End Region 
End Class
