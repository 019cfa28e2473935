Option Strict Off
Option Explicit On

''' <summary>
''' 単価の印刷と印刷プレビュー (dlgPrintSet から呼ばれる)。
''' </summary>
Friend Class formPrint
    Inherits System.Windows.Forms.Form

    'プリンタ名
    Public ReadOnly Property PrinterName() As String
        Get
            Return ""
        End Get
    End Property

    'プリンタの設定
    Public Sub ShowPrinterSetup(ByVal dPaperKind As System.Drawing.Printing.PaperKind, ByVal bLandscape As Boolean)
    End Sub

    '単価の印刷
    Public Sub G_Print(ByVal dlg As dlgPrintSet)
    End Sub

    '県単価の印刷
    Public Sub G_PrintCyvirelBase(ByVal dlg As dlgPrintSet)
    End Sub

End Class
