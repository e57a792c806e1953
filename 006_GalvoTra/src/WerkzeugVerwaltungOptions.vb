Namespace GalvoTra
''' <summary>
''' Vorgaben der Werkzeugverwaltung: Standard-Lager (Quelle beim Verbuchen), Mindestbestand und
''' Bestand neuer Werkzeuge. Sie stehen unter System\Werkzeugverwaltung in der Registry.
''' </summary>
Public Class WerkzeugVerwaltungOptions

    Public Sub New()
        InitializeComponent()
        ' "LAGER", "1" and "1" are the values shown when nothing has been stored yet.
        m_DefaultStock.Text = Common.GetRegKeyValue("System\Werkzeugverwaltung", "StandardLager", "LAGER")
        m_MinAmount.Text = Common.GetRegKeyValue("System\Werkzeugverwaltung", "Mindestbestand", "1")
        m_CurAmount.Text = Common.GetRegKeyValue("System\Werkzeugverwaltung", "Bestand", "1")
    End Sub

    ''' <summary>
    ''' These properties return the current box text, including edits not yet saved. The amounts are
    ''' plain strings and are not checked as numbers.
    ''' </summary>
    Public ReadOnly Property DefaultStock As String
        Get
            Return m_DefaultStock.Text
        End Get
    End Property

    Public ReadOnly Property MinAmount As String
        Get
            Return m_MinAmount.Text
        End Get
    End Property

    Public ReadOnly Property CurAmount As String
        Get
            Return m_CurAmount.Text
        End Get
    End Property

    ''' <summary>
    ''' Stores all three texts exactly as typed, overwriting the previous values under
    ''' System\Werkzeugverwaltung.
    ''' </summary>
    Public Sub OKClick(sender As Object, e As EventArgs)
        Common.SetRegKeyValue("System\Werkzeugverwaltung", "StandardLager", m_DefaultStock.Text)
        Common.SetRegKeyValue("System\Werkzeugverwaltung", "Mindestbestand", m_MinAmount.Text)
        Common.SetRegKeyValue("System\Werkzeugverwaltung", "Bestand", m_CurAmount.Text)
    End Sub
End Class
End Namespace
