Option Strict Off
Option Explicit On

''' <summary>
''' オプションボタンを縦に並べるユーザーコントロール (formPackageSpe の OPTION 欄)。
''' 選択が変わると (コードから ListIndex を変えたときも) ButtonClick を起こす。
''' </summary>
Public Class userOptionBox
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised with this control as sender, and only for the button that becomes checked, so one
    ''' change of selection gives one event even though two buttons change state.
    ''' </summary>
    Public Event ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Private mcolButtons As New List(Of RadioButton)

    Public Sub AddItem(ByVal sText As String)
        Dim opt As New RadioButton
        opt.Text = sText
        opt.AutoSize = True
        opt.Left = 0
        ' Top comes from the count before the add, so buttons stack downward with a 2-pixel gap:
        ' if Height is 20, the third button (count 2) gets Top 2 * 22 = 44.
        opt.Top = mcolButtons.Count * (opt.Height + 2)
        AddHandler opt.CheckedChanged, AddressOf opt_CheckedChanged
        mcolButtons.Add(opt)
        ' All buttons share this control as container, so checking one makes WinForms uncheck the
        ' others.
        Me.Controls.Add(opt)
        Me.Height = mcolButtons.Count * (opt.Height + 2)
    End Sub

    Public Sub Clear()
        Dim opt As RadioButton
        For Each opt In mcolButtons
            ' Each handler is detached before its button is removed and disposed, so clearing the
            ' list raises no ButtonClick.
            RemoveHandler opt.CheckedChanged, AddressOf opt_CheckedChanged
            Me.Controls.Remove(opt)
            opt.Dispose()
        Next
        mcolButtons.Clear()
        Me.Height = 4
    End Sub

    Public ReadOnly Property ListCount() As Integer
        Get
            Return mcolButtons.Count
        End Get
    End Property

    ''' <summary>
    ''' 選ばれているボタンの番号 (0 から)。無ければ -1。
    ''' </summary>
    Public Property ListIndex() As Integer
        Get
            Dim n As Integer
            For n = 0 To mcolButtons.Count - 1
                If mcolButtons(n).Checked Then Return n
            Next
            Return -1
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values, -1 included, are ignored, so this can select but never clear;
            ' picking the button already checked raises no event.
            If value >= 0 And value < mcolButtons.Count Then
                mcolButtons(value).Checked = True
            End If
        End Set
    End Property

    Public Property ItemEnabled(ByVal nIndex As Integer) As Boolean
        Get
            ' No range check here, unlike ItemText: a bad index throws from the List indexer.
            Return mcolButtons(nIndex).Enabled
        End Get
        Set(ByVal value As Boolean)
            mcolButtons(nIndex).Enabled = value
        End Set
    End Property

    Public ReadOnly Property ItemText(ByVal nIndex As Integer) As String
        Get
            If nIndex >= 0 And nIndex < mcolButtons.Count Then Return mcolButtons(nIndex).Text
            Return ""
        End Get
    End Property

    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' CheckedChanged fires for the button being cleared as well as the one being set; only the
        ' set one passes.
        If CType(sender, RadioButton).Checked Then
            RaiseEvent ButtonClick(Me, e)
        End If
    End Sub

End Class
