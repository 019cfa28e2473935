' A wait dialog that a long-running caller shows while it works. The caller updates the message
' through LabelCaption and polls UserCancel between steps to see whether Cancel was pressed. The
' flag only records the request, so stopping the work is up to the caller. The caller can also
' reset the flag through the setter.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class dlgWait
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------
    'ウェイト
    '----------------------------------------------------------------------

    Private mbUserCancel As Boolean


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        mbUserCancel = True
        ' Disabling the button stops further clicks after the cancel request has been recorded.
        Me.cmdCancel.Enabled = False

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub dlgWait_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Clears the designer text so that no stale message shows before the caller sets one.
        Me.lbl.Text = ""

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Stays False until Cancel is clicked or the caller sets it.
    ''' </summary>
    Public Property UserCancel() As Boolean
        Get
            On Error Resume Next

            UserCancel = mbUserCancel

            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Get
        Set(ByVal Value As Boolean)
            On Error Resume Next

            mbUserCancel = Value

            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Set
    End Property

    Public Property LabelCaption() As String
        Get
            On Error Resume Next

            LabelCaption = Me.lbl.Text

            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Get
        Set(ByVal Value As String)
            On Error Resume Next

            ' Callers can set this repeatedly during the work to show progress, and each set
            ' replaces the previous message.
            Me.lbl.Text = Value

            If Err.Number <> 0 Then
                Err.Clear()
            End If
        End Set
    End Property
End Class
