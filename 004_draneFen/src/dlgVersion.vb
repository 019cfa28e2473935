' Fills the version dialog's title and labels from shared globals when it loads, closes it with an
' OK result, and asks the system to open the text of either link label. Every handler swallows its
' own errors, and only the load handler reports one, and only in staff mode.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class dlgVersion
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------
    'VERSION
    '----------------------------------------------------------------------

    Private Sub dlgVersion_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' With Resume Next a failing line is skipped and the next one still runs, so one bad label
        ' does not stop the others from being filled.
        On Error Resume Next

        Me.Text = gsTitle & "のバージョン情報"

        '製品名
        Me.lbl0.Text = gsTitle & " Version " & GetMyFileVersion(-1)

        '親の種類,年
        Select Case geOyaType
            ' A parent type that matches neither case leaves lbl1 with its designer text.
            Case genmOyaType.geMit
                Me.lbl1.Text = "for 見積ランド" & gnOyaYear
            Case genmOyaType.geDob
                Me.lbl1.Text = "for ランド" & gnOyaYear
        End Select

        '著作権
        Me.lbl2.Text = "Copyright (C) 1994-" & 2012 & " ㈱torrebex"

        ' Err still holds the last error raised by any line above. Staff see its description, and
        ' other users see nothing.
        If Err.Number <> 0 Then
            If gbStaffMode Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, "Form_Load")
            End If
            Err.Clear()
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error Resume Next

        ' On a form shown with ShowDialog, setting DialogResult closes the form and returns OK to
        ' the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub lblUrl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblUrl0.Click, lblUrl1.Click
        Using objProcess As New System.Diagnostics.Process
            Try
                With objProcess
                    ' The clicked label's own text is the target to open. With Option Strict Off,
                    ' Text is read late-bound from the untyped sender.
                    .StartInfo.FileName = eventSender.Text
                    .StartInfo.Verb = "Open"
                    .Start()
                End With

            Catch
                ' A failed start is dropped silently, and the dialog stays open.
                Err.Clear()
            End Try
        End Using

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
End Class
