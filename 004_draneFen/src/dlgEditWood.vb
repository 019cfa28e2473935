Option Strict Off
Option Explicit On

''' <summary>
''' 樹木単価 (Woody) の追加・編集ダイアログ。dlgEditCyvirel に H.C.、ユーザーコード、基準コードを足す。
''' </summary>
Friend Class dlgEditWood
    Inherits dlgEditCyvirel

    ''' <summary>
    ''' Starts from the base dialog's visibility choices, then shows the H.C., user-code and
    ''' basic-code boxes and hides the change-code box.
    ''' </summary>
    Protected Overrides Sub M_SetVisible()
        MyBase.M_SetVisible()
        mShow(txtHC) = True
        mShow(txtUserCode) = True
        mShow(txtBasicCode) = True
        mShow(txtChangeCode) = False
    End Sub

    Protected Overrides Function MS_InputErr() As String
        ' The H.C. check runs first, and the base checks run only when it returns "", so only the
        ' first error message found is returned.
        Dim sErr As String = GS_HcwErr(GetPlantHCWord2Num(txtHC.Text))
        If sErr = "" Then sErr = MyBase.MS_InputErr()
        Return sErr
    End Function

End Class
