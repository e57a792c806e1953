Imports System.IO
Imports BraroLor.MyLicenseDLL
Namespace GalvoTra
Public Class LeiLaOnline

    ''' <summary>
    ''' Holds the help URL, set only when the license status code is 4 or an unlisted value;
    ''' GetArticle builds its query on it, so with other codes it stays Nothing.
    ''' </summary>
    Private m_URL As String
    Private m_Product As String = "LeiLa-Online"
    Private m_SerNo As String
    ''' <summary>
    ''' Cached once by the constructor; IsLicenseOK only returns it and never checks the license
    ''' again.
    ''' </summary>
    Private m_LicenseOK As Boolean
    Public Sub New()
        ' The license check runs during construction, so any status message box appears as soon as
        ' the object is created.
        m_LicenseOK = CheckLicenseStatus()
    End Sub
    Public Function IsLicenseOK() As Boolean
        Return m_LicenseOK
    End Function
    ''' <summary>
    ''' Check License and in case of "valid license" retrieves corresponding Online-Help URL
    ''' </summary>
    ''' <returns>
    ''' <c>True</c> if the URL for LeiLa-Online was retrieved (i.e. we have a valid license), otherwise <c>False</c>.
    ''' </returns>
    Private Function CheckLicenseStatus() As Boolean
        Dim MITETORLicense As MyLicenseDLL
        MITETORLicense = New MyLicenseDLL(m_Product, Nothing)
        m_SerNo = MITETORLicense.GetSerNo()
        MITETORLicense.checkLicense(m_Product, "")

        ' Codes 1 to 3 show a message and return False, and code 4 fetches the URL and returns
        ' True; any other code also fetches the URL and reaches the final Return True.
        Select Case MITETORLicense.GetStatusCode()
            Case 1                                                                  ' Lizenz ist abgelaufen
                MsgBox("Ihre Lizenz  '" & MITETORLicense.GetSerNo() & "' für LeiLa-Online ist abgelaufen!" & vbCrLf & _
                       "Bitte kontaktieren Sie die Beispiel Softwarehaus AG!", MsgBoxStyle.Exclamation)
                Return False
            Case 2                                                                  ' Lizenz ist ungültig
                MsgBox("Die Lizenz-Nr '" & MITETORLicense.GetSerNo() & "' für LeiLa-Online ist ungültig!" & vbCrLf & _
                       "Bitte kontaktieren Sie die Beispiel Softwarehaus AG!", MsgBoxStyle.Exclamation)
                Return False
            Case 3                                                                  ' keine online Verbindung -> deaktiviert
                MsgBox("Keine Online Verbindung - LeiLa-Online ist deaktiviert!" & vbCrLf & _
                       "Bitte Netzwerkverbindung und Firewall prüfen.", MsgBoxStyle.Exclamation)
                Return False
            Case 4                                                                  ' Lizenz ist gültig
                ' Everything's fine -> get the Online-Help link
                m_URL = MITETORLicense.OnlineHelp(m_Product)
                Return True
            Case Else
                m_URL = MITETORLicense.OnlineHelp(m_Product)
        End Select

        Return True
    End Function
    ''' <summary>
    ''' Returns a new ListView with one item per four-line record in the server response; p_Amount
    ''' must parse as a number.
    ''' </summary>
    Public Function GetArticle(p_EAN As String, p_Amount As String, Optional p_ReverseSearch As Boolean = False, Optional p_Netto As Double = 1) As ListView

        GetArticle = New ListView
        ' For example, m_URL "X" and p_EAN "123" give "X?p_SearchArtikelNr=123&p_IncludeEAN=1",
        ' and a reverse search adds "&p_ReverseSearch=1".
        Dim l_URL As String = m_URL + "?p_SearchArtikelNr=" + p_EAN
        l_URL += "&p_IncludeEAN=1"
        If (p_ReverseSearch = True) Then
            l_URL += "&p_ReverseSearch=1"
        End If
        Try
            Dim Cnt = 0
            Dim li As ListViewItem
            Dim StrZeile As String

            Using sr As New StreamReader(Common.mitetorHttpWebRequest(l_URL))
            StrZeile = sr.ReadLine()
            While IsNothing(StrZeile) = False
                ' Keeps the text after "::=": "Name::=Bolt" has the marker at 5, so Mid starts at
                ' 8 and gives "Bolt"; without a marker, InStr returns 0 and the first two
                ' characters are dropped.
                StrZeile = Mid(StrZeile, InStr(StrZeile, "::=") + 3)
                ' Records after the first get a "--> " prefix.
                If Cnt > 0 Then
                    StrZeile = "--> " + StrZeile
                End If
                li = New ListViewItem(StrZeile)
                ' Columns in order: record text, amount to three decimals, two response values,
                ' price, amount times price, and the fourth response value.
                StrZeile = FormatNumber(Convert.ToDouble(p_Amount), 3)
                li.SubItems.Add(StrZeile)
                StrZeile = sr.ReadLine()
                StrZeile = Mid(StrZeile, InStr(StrZeile, "::=") + 3)
                li.SubItems.Add(StrZeile)
                StrZeile = sr.ReadLine()
                StrZeile = Mid(StrZeile, InStr(StrZeile, "::=") + 3)
                li.SubItems.Add(StrZeile)

                StrZeile = FormatCurrency(p_Netto, 2)
                li.SubItems.Add(StrZeile)
                ' For example, amount "2" and p_Netto 1.5 give "3.00".
                StrZeile = FormatNumber(Convert.ToDouble(p_Amount) * Convert.ToDouble(p_Netto), 2)
                li.SubItems.Add(StrZeile)
                StrZeile = sr.ReadLine()
                StrZeile = Mid(StrZeile, InStr(StrZeile, "::=") + 3)
                li.SubItems.Add(StrZeile)

                li.Checked = True

                GetArticle.Items.Add(li)
                ' Reads the next record's first line; Nothing ends the loop.
                StrZeile = sr.ReadLine()
                Cnt = Cnt + 1
            End While
            End Using

        Catch ex As Exception
            ' Any failure shows the message and stack trace, and the method still returns the
            ' items added before the failure.
            MsgBox(ex.Message & ": " & ex.StackTrace)
        End Try
    End Function
End Class
End Namespace
