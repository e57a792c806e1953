' Preview dialog that subscribes an empty handler to its own FormClosing event, so closing
' proceeds unchanged.
Namespace GalvoTra
Public Class PrintPreview
    Inherits PrintPreviewDialog
    Private m_PrintPreviewDlg As New System.Windows.Forms.PrintPreviewDialog

    Public Sub New()
        MyBase.New()
        AddHandler FormClosing, AddressOf ClosePreview
    End Sub

    Private Sub ClosePreview(sender As Object, e As FormClosingEventArgs)
    End Sub

End Class
End Namespace
