Option Strict Off
Option Explicit On

Imports System.IO

''' <summary>
''' データフォルダの選択。File\ の下で、このプログラムのデータベースを持つフォルダを一覧する。
''' 001 prjValMaster と 004 draneFen が同じこのファイルをコンパイルする (004 はリンク)。
''' 探すデータベースの名前はプロジェクトの AssemblyMetadata "MdbName" (例 LpVal.mdb) で決まる。
''' </summary>
Friend Class dlgFileOpen
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works as both input and output. Before the dialog is shown it names the current folder,
    ''' which GetMdbDir preselects when it is still listed. The OK handler then overwrites it with
    ''' the chosen folder name exactly as the list spells it.
    ''' </summary>
    Public MdbDir As String             ' 選択されたフォルダ (File\ の下の名前)
    ''' <summary>
    ''' Load resets this to False. FormClosed sets it to True whenever the dialog closes with any
    ''' result other than OK.
    ''' </summary>
    Public Cancel As Boolean            ' キャンセルされた時 True

    Friend WithEvents lstDir As System.Windows.Forms.ListBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblDir As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblDir = New System.Windows.Forms.Label
        Me.lstDir = New System.Windows.Forms.ListBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.lblDir.AutoSize = True
        Me.lblDir.Location = New System.Drawing.Point(12, 9)
        Me.lblDir.Text = "データフォルダを選択して下さい"
        Me.lstDir.Location = New System.Drawing.Point(12, 28)
        Me.lstDir.Size = New System.Drawing.Size(260, 136)
        Me.lstDir.TabIndex = 0
        Me.cmdOK.Location = New System.Drawing.Point(116, 172)
        Me.cmdOK.Size = New System.Drawing.Size(75, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(197, 172)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(284, 207)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDir, Me.lstDir, Me.cmdOK, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "開く"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ' 探すデータベースの名前 (プロジェクトの AssemblyMetadata "MdbName")
    Private Function MS_MdbName() As String
        ' Reads the attributes of the assembly that contains dlgFileOpen. Each project that
        ' compiles this file therefore finds its own database name. The first attribute with the
        ' key "MdbName" wins.
        For Each oAttr As System.Reflection.AssemblyMetadataAttribute In GetType(dlgFileOpen).Assembly.GetCustomAttributes(GetType(System.Reflection.AssemblyMetadataAttribute), False)
            If oAttr.Key = "MdbName" Then Return oAttr.Value
        Next
        Return ""
    End Function

    ' データベースを持つフォルダの一覧 (名前順)
    Private Function MS_MdbDirs() As String()
        Dim sDirs As New List(Of String)
        ' gsAppPath is joined to "File" without a separator, so gsAppPath must already end with
        ' one. If the folder is missing, the list is empty.
        If Directory.Exists(gsAppPath & "File") Then
            For Each sPath As String In Directory.GetDirectories(gsAppPath & "File")
                ' MS_MdbName is called again for each subfolder. Only the folder's own name, not
                ' its full path, is kept.
                If File.Exists(Path.Combine(sPath, MS_MdbName())) Then sDirs.Add(Path.GetFileName(sPath))
            Next
        End If
        sDirs.Sort(StringComparer.OrdinalIgnoreCase)
        Return sDirs.ToArray()
    End Function

    ' 既定のフォルダ: 指定中のフォルダが一覧にあればそれ、無ければ一覧の先頭
    Public Function GetMdbDir() As String
        Dim sDirs() As String = MS_MdbDirs()
        For Each sDir As String In sDirs
            ' The compare ignores case, and the list's spelling is returned. This matters because
            ' Load then uses Items.IndexOf, which is case-sensitive: a stored "abc" still selects
            ' the listed "ABC".
            If String.Compare(sDir, MdbDir, True) = 0 Then Return sDir
        Next
        If sDirs.Length > 0 Then Return sDirs(0)
        Return ""
    End Function

    Private Sub dlgFileOpen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetMdbDir scans the folders itself, and the list is filled by a second scan below.
        Dim sDir As String = GetMdbDir()
        Cancel = False
        lstDir.Items.Clear()
        lstDir.Items.AddRange(MS_MdbDirs())
        ' IndexOf gives -1 when the folder is not in the list, which leaves nothing selected.
        lstDir.SelectedIndex = lstDir.Items.IndexOf(sDir)
        ' The double-click also reaches cmdOK_Click, but that handler's SelectedIndex check keeps
        ' it harmless on an empty list.
        cmdOK.Enabled = (lstDir.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' A double-click on the list confirms the choice the same way as the OK button.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click, lstDir.DoubleClick
        If lstDir.SelectedIndex < 0 Then Exit Sub
        MdbDir = CStr(lstDir.SelectedItem)
        Cancel = False
        ' Setting DialogResult closes the modal form. FormClosed then sees OK and leaves Cancel
        ' False.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub dlgFileOpen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' OK 以外 (ｷｬﾝｾﾙ, Esc, ×) で閉じた時
        If Me.DialogResult <> System.Windows.Forms.DialogResult.OK Then Cancel = True
    End Sub
End Class
