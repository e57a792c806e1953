Namespace GalvoTra
''' <summary>
''' What DoQuickAdd returns when the entry was confirmed.
''' </summary>
Public Enum QuickAddResult
    ok = DialogResult.OK
End Enum

Public Class QuickAdd

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        CenterToScreen()
    End Sub


    Public Function GetArtNo() As String
        Return m_ArtNo.Text
    End Function

    Public Function GetAmount() As Double
        ' Parses with the current culture, so "1,0" means 1 only where the comma is the decimal
        ' separator. Non-numeric text throws.
        Return CType(m_Amount.Text, Double)
    End Function

    Public Function DoQuickAdd(Optional p_ArtNo As String = "", Optional p_Amount As String = "1,0") As DialogResult
        m_Amount.Text = p_Amount
        m_ArtNo.Text = p_ArtNo

        ' A given article number is locked, and the caret goes to the end of the quantity.
        If p_ArtNo.Length > 0 Then
            m_ArtNo.Enabled = False
            m_Amount.Focus()
            m_Amount.Select(m_Amount.Text.Length, 0)
        End If

        CenterToScreen()
        Return ShowDialog()
    End Function

End Class
End Namespace
