Option Strict Off
Option Explicit On

''' <summary>
''' 規格樹木 (WoodySub) の追加・編集ダイアログ。単価は持たず、H.C. を足す。
''' </summary>
Friend Class dlgEditWoodSub
    Inherits dlgEditWood

    Protected Overrides Sub M_SetVisible()
        ' Takes this wood dialog's settings first, then hides the user-code, basic-code and every
        ' price box, so only H.C. stays added.
        MyBase.M_SetVisible()
        mShow(txtUserCode) = False
        mShow(txtBasicCode) = False
        For Each txt As TextBox In txtPrice
            mShow(txt) = False
        Next
    End Sub

End Class
