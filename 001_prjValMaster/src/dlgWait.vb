' Provides a wait dialog whose cmdCancel button sets a flag. The code that drives the wait reads
' it through UserCancel, and the flag stays set until that code resets it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class dlgWait
	Inherits System.Windows.Forms.Form
	
	Private mbUserCancel As Boolean
	
    Public Property UserCancel() As Boolean
        Get
			On Error Resume Next 
			
			UserCancel = mbUserCancel
		End Get
        Set(ByVal value As Boolean)
			On Error Resume Next 
			
			mbUserCancel = value
		End Set
    End Property
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error Resume Next 
		
		'中止を指示
		mbUserCancel = True
		' Disabling the button shows the request was taken and blocks repeat presses.
		cmdCancel.Enabled = False
	End Sub
	
    Private Sub dlgWait_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next 
		
        lbl.Text = ""
	End Sub
End Class
