' Fills the class's m補正 array with correction amounts, then adjusts them with per-row rules from
' the Exp_Marume table. The first pass walks gclsDataExp records with FindFirst/FindNext and
' stores each record's Result in the field picked by Mdl (80–83 choose the cost group) and Sml
' (the field within it), at index Kind. The second pass reads Exp_Marume rows for the same Mdl
' range, derives a multiplier from LclStr1 and LclStr4 against geExp, and scales the matching
' field in elements 0 to 3. The second pass depends on the first, since it only multiplies amounts
' already stored.
Option Strict Off
Option Explicit On


Partial Friend Class clsExp国交省等

    Public Sub Get_補正金額の取得()

        Dim i As Integer
        Dim c As Decimal
        Dim GIS_SQL As String

        ' Any runtime error jumps to L1, skipping the rest, so fields already filled keep their
        ' values and later ones stay as they were.
        On Error GoTo L1

        With gclsDataExp
            .FindFirst(-1, -999999, -999999, -999999, 0)
            Do Until .NoMatch
                ' Result is read before the inner With blocks rebind the leading dot to an m補正
                ' element.
                c = .Result

                Select Case .Mdl
                    Case 80
                        ' .Kind still refers to gclsDataExp here, but inside this block the dot
                        ' means the m補正 element, so Sml must be read through gclsDataExp
                        ' explicitly; Sml values not listed leave the element untouched.
                        With m補正(.Kind)
                            Select Case gclsDataExp.Sml
                                Case 1
                                    .共通仮設費.支給品 = c
                                Case 2
                                    .共通仮設費.桁等購入 = c
                                Case 3
                                    .共通仮設費.事業損失防止費 = c
                                Case 4
                                    .共通仮設費.補正額 = c
                                Case 7
                                    .共通仮設費.機器単体費 = c
                                Case 8
                                    .共通仮設費.工場製作原価 = c
                                Case 9
                                    .共通仮設費.現場発生材 = c
                                Case 10
                                    .共通仮設費.管材費 = c
                                Case 11
                                    .共通仮設費.土壌調査等費 = c
                            End Select
                        End With
                    Case 81
                        With m補正(.Kind)
                            Select Case gclsDataExp.Sml
                                Case 1
                                    .現場管理費.支給品 = c
                                Case 2
                                    .現場管理費.補正額 = c
                                Case 4
                                    .現場管理費.機器単体費 = c
                                Case 5
                                    .現場管理費.工場製作原価 = c
                                Case 6
                                    .現場管理費.土壌調査等費 = c
                                Case 7
                                    .現場管理費.現場発生材 = c
                                Case 8
                                    .現場管理費.管材費 = c
                            End Select
                        End With
                    Case 82
                        With m補正(.Kind)
                            Select Case gclsDataExp.Sml
                                Case 1
                                    .一般管理費.補正額 = c
                                Case 3
                                    .一般管理費.機器単体費 = c
                                Case 4
                                    .一般管理費.土壌調査等費 = c
                                Case 5
                                    .一般管理費.現場発生材 = c
                            End Select
                        End With
                    Case 83
                        With m補正(.Kind)
                            Select Case gclsDataExp.Sml
                                Case 0
                                    .処分費.直工内処分費 = c
                                Case 1
                                    .処分費.共仮内処分費 = c
                            End Select
                        End With
                End Select

                ' FindNext uses the same arguments as FindFirst, so the loop visits each record
                ' the first search matched until NoMatch is set.
                .FindNext(-1, -999999, -999999, -999999)
            Loop
        End With


        ' Only rows for the four cost groups handled above are read, using the same Mdl and Sml
        ' codes as the first pass.
        GIS_SQL = "SELECT * FROM Exp_Marume " & _
                  "WHERE ([Mdl] BetWeen 80 And 83) " & _
                  "ORDER BY [Mdl], [Sml];"

        Using dwRec As DataTable = gclsDbExp.DataTable(GIS_SQL)
            If dwRec IsNot Nothing Then
                If dwRec.Rows.Count > 0 Then
                    Dim n As Decimal
                    Dim x As Short
                    Dim tok() As String, yyy() As String

                    For i = 0 To dwRec.Rows.Count - 1
                        ' The multiplier starts at 1 for each row, which means no change.
                        n = 1
                        ' LclStr1 equal to 1 flips the sign of the amount.
                        If ThatsNullNum(dwRec.Rows(i).Item("LclStr1"), 0) = 1 Then n = -1

                        ' LclStr4 holds comma-separated rules such as "NOT:k" or "ONLY:k", where k
                        ' is compared with geExp; empty tokens are skipped.
                        If Len(ThatsNull(dwRec.Rows(i).Item("LclStr4"))) > 0 Then
                            tok = Split(ThatsNull(dwRec.Rows(i).Item("LclStr4")), ",")
                            For j As Long = 0 To UBound(tok)
                                If Len(tok(j)) > 0 Then
                                    yyy = Split(tok(j), ":")
                                    ' Pads the split result to two elements so yyy(1) can be read
                                    ' when a token has no colon; any text after a second colon is
                                    ' dropped.
                                    ReDim Preserve yyy(1)

                                    Select Case UCase(yyy(0))
                                        Case "NOT"
                                            ' Each rule can only set n to 0, never back, so one
                                            ' failing rule cancels the row. For example, with
                                            ' LclStr1 = 1 and LclStr4 = "NOT:3", n becomes -1 and
                                            ' then 0 when geExp is 3, zeroing the field; with
                                            ' geExp 5 it stays -1 and the field is negated.
                                            If geExp = ThatsNullNum(yyy(1), 0) Then n = 0
                                        Case "ONLY"
                                            ' ONLY keeps the row active just when geExp equals k,
                                            ' so it zeroes the field for every other geExp value.
                                            If geExp <> ThatsNullNum(yyy(1), 0) Then n = 0
                                    End Select
                                End If
                            Next
                        End If

                        ' Rows whose multiplier stays at 1 are skipped, since multiplying by 1
                        ' changes nothing.
                        If n <> 1 Then
                            ' The multiplier applies to the same field in elements 0 to 3,
                            ' whatever Kind the first pass used. Mdl and Sml are compared as
                            ' late-bound row values, which Option Strict Off allows.
                            For x = 0 To 3
                                Select Case dwRec.Rows(i).Item("Mdl")
                                    Case 80
                                        With m補正(x)
                                            Select Case dwRec.Rows(i).Item("Sml")
                                                Case 1 : .共通仮設費.支給品 = .共通仮設費.支給品 * n
                                                Case 2 : .共通仮設費.桁等購入 = .共通仮設費.桁等購入 * n
                                                Case 3 : .共通仮設費.事業損失防止費 = .共通仮設費.事業損失防止費 * n
                                                Case 4 : .共通仮設費.補正額 = .共通仮設費.補正額 * n
                                                Case 7 : .共通仮設費.機器単体費 = .共通仮設費.機器単体費 * n
                                                Case 8 : .共通仮設費.工場製作原価 = .共通仮設費.工場製作原価 * n
                                                Case 9 : .共通仮設費.現場発生材 = .共通仮設費.現場発生材 * n
                                                Case 10 : .共通仮設費.管材費 = .共通仮設費.管材費 * n
                                                Case 11 : .共通仮設費.土壌調査等費 = .共通仮設費.土壌調査等費 * n
                                            End Select
                                        End With
                                    Case 81
                                        With m補正(x)
                                            Select Case dwRec.Rows(i).Item("Sml")
                                                Case 1 : .現場管理費.支給品 = .現場管理費.支給品 * n
                                                Case 2 : .現場管理費.補正額 = .現場管理費.補正額 * n
                                                Case 4 : .現場管理費.機器単体費 = .現場管理費.機器単体費 * n
                                                Case 5 : .現場管理費.工場製作原価 = .現場管理費.工場製作原価 * n
                                                Case 6 : .現場管理費.土壌調査等費 = .現場管理費.土壌調査等費 * n
                                                Case 7 : .現場管理費.現場発生材 = .現場管理費.現場発生材 * n
                                                Case 8 : .現場管理費.管材費 = .現場管理費.管材費 * n
                                            End Select
                                        End With
                                    Case 82
                                        With m補正(x)
                                            Select Case dwRec.Rows(i).Item("Sml")
                                                Case 1 : .一般管理費.補正額 = .一般管理費.補正額 * n
                                                Case 3 : .一般管理費.機器単体費 = .一般管理費.機器単体費 * n
                                                Case 4 : .一般管理費.土壌調査等費 = .一般管理費.土壌調査等費 * n
                                                Case 5 : .一般管理費.現場発生材 = .一般管理費.現場発生材 * n
                                            End Select
                                        End With
                                    Case 83
                                        With m補正(x)
                                            Select Case dwRec.Rows(i).Item("Sml")
                                                Case 0 : .処分費.直工内処分費 = .処分費.直工内処分費 * n
                                                Case 1 : .処分費.共仮内処分費 = .処分費.共仮内処分費 * n
                                            End Select
                                        End With
                                End Select
                            Next
                        End If
                    Next
                End If
            End If
        End Using

' Both a normal finish and an error end up here, so the check below shows a message only when an
' error was raised.
L1:
        If Err().Number Then
            MsgBox("補正金額の取得に失敗しました" & vbCrLf & vbCrLf & Err().Number & " " & Err().Description, , "エラーメッセージ")
            ' Clearing the error keeps it from reaching the caller; the caller sees only the
            ' message box.
            Err().Clear()
        End If

    End Sub

End Class
