Partial Class formExpCalc
    Inherits System.Windows.Forms.Form

    Public WithEvents grid工事場所区分 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents fra工事場所区分 As System.Windows.Forms.GroupBox
    Public WithEvents grid前払金割合区分 As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents fra前払金割合区分 As System.Windows.Forms.GroupBox
    Public WithEvents fraMain0 As System.Windows.Forms.TabPage
    Public WithEvents vsTab As System.Windows.Forms.TabControl
    Public WithEvents chkImageUp As System.Windows.Forms.CheckBox
End Class
