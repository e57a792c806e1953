Imports System.IO
Imports AccessEngine

Namespace MitetorLeiLa
''' <summary>
''' Zugriff auf die LeiLa-Datenbank (Artikel, Lieferanten, Lager, Berichte)
''' </summary>
Public Class LeiLa

    Private m_Path As String
    Private m_UseLeiLa As Boolean

    ''' <summary>
    ''' p_Path = "" öffnet die eingestellte LeiLa; p_Check = True prüft, ob sie benutzbar ist.
    ''' </summary>
    Public Sub New(p_Path As String, p_Check As Boolean)
        m_Path = p_Path
    End Sub

    Public ReadOnly Property UseLeiLa As Boolean
        Get
            Return m_UseLeiLa
        End Get
    End Property

    Public ReadOnly Property IsLoggingOrders As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function GetLeiLaPath() As String
        Return m_Path
    End Function

    Public Function RunQuery(p_Sql As String) As DataTable
        Return New DataTable
    End Function

    Public Function RunSQL(p_Sql As String) As Boolean
        Return False
    End Function

    Public Function Query(p_Sql As String) As List(Of String)
        Return New List(Of String)
    End Function

    Public Function DoesTableExist(p_Table As String) As Boolean
        Return False
    End Function

    Public Function GetNettoEK(p_Kuerzel As String, p_ArtikelNr As String) As Double
        Return 0
    End Function

    Public Sub ImportDatanorm(p_Filename As String, p_LieferantId As String)
    End Sub

    Public Sub ImportDatanormRabatte(p_Filename As String, p_LieferantId As String)
    End Sub

    Public Sub ImportDatanormPreise(p_Filename As String, p_LieferantId As String)
    End Sub

    Public Sub CompressLeiLa(p_ProgressBar As ProgressBar, p_ShowProgress As Boolean)
    End Sub

    Public Function ImportArticle(p_ArticleList As ListView, p_Action As String) As Boolean
        Return False
    End Function

    Public Sub LogOrders(p_ArticleList As ListView, p_Format As String)
    End Sub

    Public Sub Load()
    End Sub

    Public Sub PrintReport(p_Report As String)
    End Sub

End Class
End Namespace
