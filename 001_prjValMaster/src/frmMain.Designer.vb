Partial Class frmMain
	Inherits System.Windows.Forms.Form

    Public WithEvents gridSmlValIndex As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents lblBorder As System.Windows.Forms.Label
End Class
