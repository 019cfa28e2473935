' Microsoft.VisualBasic.Compatibility (VB6) の代わり (stand-in): VB6.Support の補助関数。
' Mono には実装がないため、各パートが呼ぶもの (Format, GetItemString, ShowForm, CopyArray) だけを持つ。
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support

        ''' <summary>
        ''' VB6 の Format。書式なしなら文字列にするだけ。数字の文字列は数として、日付の文字列は日付として書式を当てる。
        ''' VB6 の h/hh は AM/PM がなければ 24 時間制。
        ''' </summary>
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            ' This stub's Format takes only Expression and Style; the library's VB6.Format also
            ' accepts optional first-day-of-week and first-week-of-year arguments.
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return ""
            If Style Is Nothing OrElse Style = "" Then Return CStr(Expression)
            If TypeOf Expression Is String Then
                If IsNumeric(Expression) Then
                    Try
                        Expression = CDec(Expression)
                    Catch ex As OverflowException
                        Expression = CDbl(Expression)
                    End Try
                ElseIf IsDate(Expression) Then
                    Expression = CDate(Expression)
                Else
                    Return Strings.Format(Expression, Style)
                End If
            End If
            If TypeOf Expression Is Date AndAlso Style.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) < 0 _
                AndAlso Style.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) < 0 Then
                Style = Style.Replace("h"c, "H"c)
            End If
            Return Strings.Format(Expression, Style)
        End Function

        ''' <summary>VB6 の List(i)。範囲外は ""。</summary>
        Public Function GetItemString(ByVal LstBox As System.Windows.Forms.ComboBox, ByVal Index As Integer) As String
            ' Only a ComboBox overload exists in this stub; the library's GetItemString also has
            ' an overload that takes a ListBox.
            If Index < 0 OrElse Index >= LstBox.Items.Count Then Return ""
            Return LstBox.GetItemText(LstBox.Items(Index))
        End Function

        ''' <summary>VB6 の Form.Show Modal, OwnerForm。Modal = 1 (vbModal) ならモーダル。</summary>
        Public Sub ShowForm(ByVal Form As System.Windows.Forms.Form, Optional ByVal Modal As Integer = 0, Optional ByVal OwnerForm As System.Windows.Forms.Form = Nothing)
            If Modal = 1 Then
                Form.ShowDialog(OwnerForm)
            Else
                Form.Show(OwnerForm)
            End If
        End Sub

        ''' <summary>配列の写し (VB6 の配列の代入)。</summary>
        Public Function CopyArray(ByVal Src As System.Array) As System.Array
            If Src Is Nothing Then Return Nothing
            Return CType(Src.Clone(), System.Array)
        End Function

    End Module
End Namespace
