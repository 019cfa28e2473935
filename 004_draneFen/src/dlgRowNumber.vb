' A dialog that renumbers the Index column of Cyvirel, either as a running count within each code
' range read from Cyvirel_Ind or by setting every Index to NULL. The mbCancel flag links the
' Cancel button to the numbering loop: the loop calls DoEvents so that a Cancel click can run
' while it works. After either action the data is marked as needing a save, the dialog closes and
' the list on frmTop is refreshed.
Option Strict Off
Option Explicit On
Friend Class dlgRowNumber
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True while no numbering is running, so Cancel simply closes the form. M_123 sets it to
    ''' False, and a confirmed Cancel sets it back to True, which stops the loop.
    ''' </summary>
    Dim mbCancel As Boolean

    Private Sub dlgRowNumber_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        mbCancel = True
        lbl.Text = ""

        If Err.Number Then Err.Clear()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        On Error Resume Next

        ' While numbering is running, Cancel does not close the form and only raises the stop flag
        ' once the user confirms.
        If mbCancel Then
            Me.Close()
        Else
            Dim nAns As Integer
            nAns = MsgBox("処理を中止します。", MsgBoxStyle.OkCancel, "確認メッセージ")
            If nAns = MsgBoxResult.Ok Then
                mbCancel = True
            End If
        End If

        If Err.Number Then Err.Clear()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error Resume Next

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        cmdOK.Enabled = False
        If opt0.Checked Then
            M_123()
        Else
            M_Null()
        End If
        ' This is set even when numbering was stopped early or failed.
        gbNeedSave = True
        Me.Close()
        frmTop.G_ListRefresh("", False)
        Me.Cursor = System.Windows.Forms.Cursors.Default

        If Err.Number Then Err.Clear()

    End Sub

    Private Sub M_Null()

        On Error Resume Next

        gclsDbCyvirel.Execute("UPDATE Cyvirel SET [Index]=NULL;")

        If Err.Number Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "M_Null")
            Err.Clear()
        End If

    End Sub

    Private Sub M_123()

        On Error Resume Next

        Dim rd As System.Data.DataTable
        Dim sSql As String
        Dim intIdx As Short
        Dim irsc As Short
        Dim iCnt As Short
        Dim bFlg As Boolean
        Dim Cod As String
        Dim CodInd0 As String
        Dim CodInd1 As String

        ' From here any error jumps to err_exit, so EditEnd still runs.
        On Error GoTo err_exit
        mbCancel = False

        ' Sorting by Code keeps each range's rows next to each other, which the early exit in the
        ' inner loop relies on.
        rd = gclsDbCyvirel.EditTable("SELECT * FROM Cyvirel ORDER BY [Code]")
        sSql = "SELECT [StrtCode],[EndCode] FROM Cyvirel_Ind WHERE [ID]>10000 ORDER BY [ID];"
        Using rd2 As System.Data.DataTable = gclsDbCyvirel.DataTable(sSql)
            If Not rd2 Is Nothing AndAlso rd2.Rows.Count > 0 Then
                irsc = rd2.Rows.Count()
                iCnt = 0
                For i As Integer = 0 To rd2.Rows.Count - 1

                    System.Windows.Forms.Application.DoEvents()
                    If mbCancel Then
                        Exit For
                    End If
                    CodInd0 = CType(rd2.Rows(i)("StrtCode"), String)    'インディシ
                    CodInd1 = CType(rd2.Rows(i)("EndCode"), String)    'インディシ
                    iCnt = iCnt + 1
                    Me.lbl.Text = iCnt & " / " & irsc
                    Me.lbl.Refresh()
                    intIdx = 0
                    bFlg = False

                    For j As Integer = 0 To rd.Rows.Count - 1
                        Cod = CType(rd.Rows(j)("Code"), String)
                        ' The codes are compared as strings and the end code is excluded. For a
                        ' range from "A10" to "A20", the codes "A10" and "A15" get 1 and 2, while
                        ' "A20" is skipped.
                        If Cod >= CodInd0 And Cod < CodInd1 Then
                            bFlg = True
                            intIdx = intIdx + 1
                            rd.Rows(j)("Index") = intIdx
                            gclsDbCyvirel.EditTableUpdate()
                        ElseIf bFlg = True Then
                            Exit For
                        End If
                    Next
                Next
            End If
        End Using
        gclsDbCyvirel.EditEnd()
        Exit Sub

err_exit:
        gclsDbCyvirel.EditEnd()
        MsgBox(Err.Description, MsgBoxStyle.Critical, "M_123")
        Err.Clear()

        If Err.Number Then Err.Clear()

    End Sub

End Class
