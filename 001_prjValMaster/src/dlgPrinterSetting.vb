' Lets the user choose an installed printer for a C1PreviewPane and open that printer driver's own
' property sheet. The caller must set goPreviewPane before showing the form, because Load reads
' its current printer name. OK writes the combo box text into the pane's PrinterSettings, and
' Cancel clears gsSelectPrinterName. The Property button switches the pane to the chosen printer
' first. ShowPrinterProperty then passes the pane's DEVMODE through winspool and copies the edited
' result back into the settings.
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports C1.Win.C1Preview
Public Class dlgPrinterSetting

#Region "デバイス取得APIインポート"
    Private Declare Auto Function OpenPrinter Lib "winspool.drv" (<MarshalAs(UnmanagedType.LPTStr)> ByVal pPrinterName As String, ByRef hPrinter As IntPtr, ByVal pDefault As IntPtr) As Integer
    Private Declare Function ClosePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Integer
    Private Declare Function DocumentProperties Lib "winspool.drv" Alias "DocumentPropertiesW" (ByVal hwnd As IntPtr, ByVal hPrinter As IntPtr, <MarshalAs(UnmanagedType.LPTStr)> ByVal pDeviceName As String, ByVal pDevModeOut As IntPtr, ByVal pDevModeIn As IntPtr, ByVal fMode As Integer) As Integer

    Private Declare Function GlobalLock Lib "kernel32" (ByVal hmem As IntPtr) As IntPtr
    Private Declare Function GlobalFree Lib "kernel32" (ByVal hmem As IntPtr) As Integer
    Private Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As IntPtr) As Integer

    ''' <summary>
    ''' Combined in ShowPrinterProperty: read the given DEVMODE, show the dialog, and write the
    ''' result to the output buffer.
    ''' </summary>
    Const DM_OUT_BUFFER As Short = 2
    Const DM_IN_PROMPT As Short = 4
    Const DM_IN_BUFFER As Short = 8
#End Region

    ''' <summary>選択されているプリンター名</summary>
    Public gsSelectPrinterName As String
    ''' <summary>印刷ドキュメント</summary>
    Public goPrintDoc As PrintDocument
    ''' <summary>呼び出し元のPreviewPane</summary>
    Public goPreviewPane As C1PreviewPane

    ''' <summary>
    ''' OKボタン押下。選択されたプリンター名を設定する。
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The name is assigned only when it differs, so an unchanged choice leaves PrinterSettings
        ' untouched.
        If goPreviewPane.PrinterSettings.PrinterName = ComboBox1.Text Then
            '処理なし
        Else
            goPreviewPane.PrinterSettings.PrinterName = ComboBox1.Text
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' キャンセルボタン押下。選択情報を消してからウィンドウを閉じる。
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        gsSelectPrinterName = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' 初期表示
    ''' </summary>
    Private Sub dlgPrinterSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'コンボボックスに、インストール済みのプリンターをセットする
        ComboBox1.Items.Clear()
        Dim prt As String
        For Each prt In (PrinterSettings.InstalledPrinters)
            ' Inserting at index 0 reverses the enumeration order, so installed printers A, B, C
            ' are listed as C, B, A.
            ComboBox1.Items.Insert(0, prt)
        Next prt

        '選択されているプリントの名前をコンボボックスにセットする
        ComboBox1.Text = goPreviewPane.PrinterSettings.PrinterName

    End Sub

    ''' <summary>
    ''' プロパティボタン押下 システムプロパティ表示
    ''' </summary>
    Private Sub cmdProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProperty.Click
        Dim flg As Boolean = False
        ' The original name is kept so it can be restored if the property sheet cannot be opened.
        Dim strbk As String = goPreviewPane.PrinterSettings.PrinterName

        'プリンタ名設定
        If goPreviewPane.PrinterSettings.PrinterName = ComboBox1.Text Then
            '処理なし
        Else
            goPreviewPane.PrinterSettings.PrinterName = ComboBox1.Text
        End If

        'プロパティ表示
        flg = ShowPrinterProperty()

        'プロパティ表示に失敗した場合に名前を元に戻す
        If Not flg Then
            ' ShowPrinterProperty returns False only when OpenPrinter fails; exceptions propagate
            ' instead, and then no restore happens.
            If goPreviewPane.PrinterSettings.PrinterName = strbk Then
                '処理なし
            Else
                goPreviewPane.PrinterSettings.PrinterName = strbk
            End If
        End If
    End Sub

    ''' <summary>
    ''' プリンターのプロパティ画面を表示し、設定内容を反映する
    ''' </summary>
    ''' <returns>True OK/False Error</returns>
    Private Function ShowPrinterProperty() As Boolean
        Dim hdevmode As IntPtr
        Dim printerhDevMode As IntPtr
        Dim hPrinter = IntPtr.Zero
        Dim i As Integer
        Dim ret As Integer

        ' If this fails, the function returns before the Try block, so ClosePrinter is never
        ' called on an invalid handle.
        i = OpenPrinter(goPreviewPane.PrinterSettings.PrinterName, hPrinter, IntPtr.Zero)
        If i = 0 OrElse hPrinter = IntPtr.Zero Then
            Return False
        End If

        ' The first DocumentProperties call, with fMode 0, returns the DEVMODE size in bytes, and
        ' ptrMem is allocated to that size.
        Try

            '必要な領域をとる
            ret = DocumentProperties(IntPtr.Zero, hPrinter, goPreviewPane.PrinterSettings.PrinterName, IntPtr.Zero, IntPtr.Zero, 0)

            'Printerオブジェクトを構成するデバイスを取得する
            printerhDevMode = goPreviewPane.PrinterSettings.GetHdevmode(goPreviewPane.PrinterSettings.DefaultPageSettings)

            'ロックする
            hdevmode = GlobalLock(printerhDevMode)

            '必要な領域を確保する
            Dim ptrMem As IntPtr = Marshal.AllocCoTaskMem(ret)
            ' The inner Finally frees the DEVMODE copy from GetHdevmode and the output buffer,
            ' whether the dialog succeeds or throws.
            Try
                ' プリンタのプロパティの表示
                i = DocumentProperties(Me.Handle, hPrinter, goPreviewPane.PrinterSettings.PrinterName, ptrMem, hdevmode, DM_IN_BUFFER Or DM_IN_PROMPT Or DM_OUT_BUFFER)
                ' A result of 1 (IDOK) means the user accepted. Any other result, such as
                ' cancelling the dialog, leaves the settings unchanged.
                If i = 1 Then
                    goPreviewPane.PrinterSettings.SetHdevmode(ptrMem)
                    ' The page settings are updated as well, so changes such as paper size or
                    ' orientation also apply to the default page.
                    goPreviewPane.PrinterSettings.DefaultPageSettings.SetHdevmode(ptrMem)
                End If
            Finally
                ' GetHdevmode returns a global memory copy that the caller owns, so it is unlocked
                ' first and then freed.
                GlobalUnlock(printerhDevMode)
                GlobalFree(printerhDevMode)
                Marshal.FreeCoTaskMem(ptrMem)
            End Try

            ' True is returned even when the user cancelled the property sheet.
            Return True
        Finally
            ' Runs whenever OpenPrinter succeeded, so the printer handle is released on every
            ' path.
            ClosePrinter(hPrinter)
        End Try

    End Function
End Class
