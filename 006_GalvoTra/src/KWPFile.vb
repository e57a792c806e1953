' Turns article rows from a list view into a batch of stock-booking records in XML and writes them
' to the file path given at construction. Both transfer methods follow the same path: they refuse
' while a previous booking file is still present, take the customer and order numbers from the
' UGSFile, and decide whether the batch is a transfer between stores or a booking onto a project.
' They then emit one record per article row. OldTransfer builds the XML by string concatenation
' and writes it with a StreamWriter, while Transfer goes through the XMLFile writer.
Namespace GalvoTra
Friend Class KWPFile

#Region " Declarations "

    ''' <summary>
    ''' Target file for the booking XML; it is set once in the constructor and used for the
    ''' existence check and the write.
    ''' </summary>
    Private m_Filename As String

#End Region

#Region " Ctor "

    Sub New(ByVal p_Filename As String)
        m_Filename = p_Filename
    End Sub

#End Region

#Region " Public "

    ''' <summary>
    ''' Returns the stored path upper-cased, so the result is suited to comparison or display rather
    ''' than to case-sensitive file systems.
    ''' </summary>
    Public Function GetPathAndFilename() As String
        Return m_Filename.ToUpper
    End Function

    Public Function OldTransfer(ByVal p_ArticleCollection As ListView, ByVal p_UGSFile As UGSFile)

        Dim os As IO.StreamWriter
        Dim cmd As String
        Dim XMLData As String
        Dim Msg As String
        Dim VorgangsNr As String
        Dim ProjektNr As String
        Dim IsUmbuchung As Boolean

        ' A file still at the target path is treated as an unfinished earlier booking, so nothing
        ' is written and False is returned.
        If Common.FileExists(m_Filename, DateTime.MinValue) Then
            Msg = String.Format("Der letzte Buchungsvorgang wurde vom KWP-Buchungsautomat noch nicht abgeschlossen.{0}Bitte versuchen Sie es später erneut.", vbCrLf & vbCrLf)
            MsgBox(Msg, MsgBoxStyle.Information)
            Return False
        End If

        VorgangsNr = p_UGSFile.GetKDNr()
        ProjektNr = p_UGSFile.GetAuftragsNr()

        XMLData = "<?xml version='1.0' encoding='ISO-8859-1' ?>"

        XMLData &= vbCrLf & "<Buchungen>"

        ' Empty order and customer numbers end the run; an empty order number alone means a
        ' project booking; any order number leads to the user prompt below.
        IsUmbuchung = False

        ' Das Feld Auftragsnr wird als Umbuchung von VonLager -> auf Lager interpretiert
        If ProjektNr.Length = 0 Then
            If VorgangsNr.Length = 0 Then
                MsgBox("Eine Buchung ohne Angabe von Projekt-Nr und Kommissions-Nr ist nicht möglich. Der Vorgang wird abgebrochen.", MsgBoxStyle.Exclamation)
                Return False
            Else
                IsUmbuchung = False
            End If
        Else
            Msg = String.Format("Ist dieser Vorgang eine{0}Umlagerung von Lager: {1} --> Lager: {2}", vbCrLf & vbCrLf, VorgangsNr, ProjektNr)
            Msg &= String.Format("{0}oder{1}", vbCrLf & vbCrLf & vbTab, vbCrLf & vbCrLf)
            Msg &= String.Format("eine Projektbuchung für KundenNr: {0} -->ProjektNr: {1}?{2}", VorgangsNr, ProjektNr, vbCrLf & vbCrLf)
            Msg &= String.Format("Ja{0}Umlagerung{1}Nein{2}Projektbuchung", vbTab, vbCrLf, vbTab)
            ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the YesNoCancel button set, so the
            ' dialog offers Yes, No and Cancel; Yes means a transfer between stores, No a project
            ' booking, and anything else returns False.
            Select Case MsgBox(Msg, MsgBoxStyle.Question Or _
                                    MsgBoxStyle.OkCancel Or _
                                    MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    IsUmbuchung = True
                Case MsgBoxResult.No
                    IsUmbuchung = False
                Case Else
                    Return False
            End Select
        End If

        ' Escaping happens only after the prompt, so the dialog shows the raw numbers while the
        ' XML gets entity-escaped text such as &amp; for &.
        VorgangsNr = System.Security.SecurityElement.Escape(VorgangsNr)
        ProjektNr = System.Security.SecurityElement.Escape(ProjektNr)

        ' Iterates all rows, checked or not; sub-item 0 is the article number and sub-item 1 the
        ' quantity.
        For Each li As ListViewItem In p_ArticleCollection.Items

            Dim ArtNr As String
            Dim Menge As Double
            Dim stmenge As String

            ArtNr = System.Security.SecurityElement.Escape(li.SubItems(0).Text)
            ' The quantity is parsed with the current culture, then any comma is replaced, so
            ' under a German culture "2,5" parses to 2.5, prints as "2,5" and is written as "2.5".
            Menge = Convert.ToDouble(li.SubItems(1).Text)
            stmenge = Replace(Menge.ToString, ",", ".")

            ' In a transfer, the customer number acts as the source store and the order number as
            ' the target store.
            If IsUmbuchung Then

                cmd = vbCrLf & "<UmBuchungHauptlagerNebenlager>"
                cmd &= vbCrLf & "<BuchungsNr>" & ArtNr & "</BuchungsNr>" & vbCrLf
                cmd &= "<Buchungsmenge>" & stmenge & "</Buchungsmenge>" & vbCrLf
                cmd &= "<VonLager>" & VorgangsNr & "</VonLager>"
                cmd &= vbCrLf & "<AufLager>" & ProjektNr & "</AufLager>" & vbCrLf
                cmd &= "<BenutzerKuerzel />" & vbCrLf
                cmd &= "</UmBuchungHauptlagerNebenlager>" & vbCrLf

            Else

                cmd = vbCrLf & "<BuchungHauptlagerAufVorgang>"
                cmd &= vbCrLf & "<VorgangsNr>" & VorgangsNr & "</VorgangsNr>" & vbCrLf
                cmd &= "<BuchungsNr>" & ArtNr & "</BuchungsNr>" & vbCrLf
                cmd &= "<BelegNr />" & vbCrLf
                cmd &= vbCrLf & "<Buchungsmenge>" & stmenge & "</Buchungsmenge>" & vbCrLf
                cmd &= "<Lager />" & vbCrLf
                cmd &= "<BenutzerKuerzel />" & vbCrLf
                cmd &= "</BuchungHauptlagerAufVorgang>" & vbCrLf

            End If

            XMLData &= cmd

        Next 'li als listviewitem in p_aticlecollection

        XMLData &= vbCrLf & "</Buchungen>"

        ' The True argument opens the file for appending. ISO-8859-1 matches the encoding declared
        ' in the XML header, so characters such as umlauts are stored as single bytes.
        os = New IO.StreamWriter(m_Filename, True, System.Text.Encoding.GetEncoding("ISO-8859-1"))
        os.Write(XMLData)
        os.Close()

        Return True

    End Function

    ''' <summary>
    ''' Same checks and prompt as OldTransfer, but the output goes through XMLFile and only the
    ''' checked rows of the list view are used.
    ''' </summary>
    Public Function Transfer(ByVal p_ArticleCollection As ListView, ByVal p_UGSFile As UGSFile)

        Dim XMLData As XMLFile
        Dim VorgangsNr As String
        Dim ProjektNr As String
        Dim IsUmbuchung As Boolean
        Dim Msg As String
        Dim spm As String

        If Common.FileExists(m_Filename, DateTime.MinValue) Then
            Msg = String.Format("Der letzte Buchungsvorgang wurde vom KWP-Buchungsautomat noch nicht abgeschlossen.{0}Bitte versuchen Sie es später erneut.", vbCrLf & vbCrLf)
            MsgBox(Msg, MsgBoxStyle.Information)
            Return False
        End If

        VorgangsNr = p_UGSFile.GetKDNr()
        ProjektNr = p_UGSFile.GetAuftragsNr()

        IsUmbuchung = False

        ' Das Feld Auftragsnr wird als Umbuchung von VonLager -> auf Lager interpretiert
        If ProjektNr.Length = 0 Then
            If VorgangsNr.Length = 0 Then
                MsgBox("Eine Buchung ohne Angabe von Projekt-Nr und Kommissions-Nr ist nicht möglich. Der Vorgang wird abgebrochen.", MsgBoxStyle.Exclamation)
                Return False
            Else
                IsUmbuchung = False
            End If
        Else
            Msg = String.Format("Ist dieser Vorgang eine{0}Umlagerung von Lager: {1} --> Lager: {2}", vbCrLf & vbCrLf, VorgangsNr, ProjektNr)
            Msg &= String.Format("{0}oder{1}", vbCrLf & vbCrLf & vbTab, vbCrLf & vbCrLf)
            Msg &= String.Format("eine Projektbuchung für KundenNr: {0} -->ProjektNr: {1}?{2}", VorgangsNr, ProjektNr, vbCrLf & vbCrLf)
            Msg &= String.Format("Ja{0}Umlagerung{1}Nein{2}Projektbuchung", vbTab, vbCrLf, vbTab)
            Select Case MsgBox(Msg, MsgBoxStyle.Question Or _
                                    MsgBoxStyle.OkCancel Or _
                                    MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    IsUmbuchung = True
                Case MsgBoxResult.No
                    IsUmbuchung = False
                Case Else
                    Return False
            End Select
        End If

        ' OverWrite mode on the XMLFile replaces any file content rather than appending.
        XMLData = New XMLFile(m_Filename, XMLFile.CreateMode.OverWrite)

        XMLData.WriteStartNode("Buchungen")

        ' CheckedItems restricts the batch to rows the user ticked; with no row ticked, an empty
        ' Buchungen element is still saved.
        For Each li As ListViewItem In p_ArticleCollection.CheckedItems

            Dim ArtNr As String
            Dim Menge As Double

            ArtNr = li.SubItems(0).Text
            Menge = Convert.ToDouble(li.SubItems(1).Text)
            ' Same comma-to-dot conversion as in OldTransfer, so the quantity is written with a
            ' decimal point whatever the culture.
            spm = Replace(Menge.ToString, ",", ".")

            If IsUmbuchung Then

                XMLData.WriteStartNode("UmBuchungHauptlagerNebenlager")
                XMLData.WriteElement("BuchungsNr", ArtNr)
                XMLData.WriteElement("Buchungsmenge", spm)
                XMLData.WriteElement("VonLager", VorgangsNr)
                XMLData.WriteElement("AufLager", ProjektNr)
                XMLData.WriteElement("BenutzerKuerzel", "")
                XMLData.WriteEndNode("UmBuchungHauptlagerNebenlager")

            Else

                XMLData.WriteStartNode("BuchungHauptlagerAufVorgang")
                ' Project bookings carry the customer number as VorgangsNr and leave BelegNr and
                ' BenutzerKuerzel empty.
                XMLData.WriteElement("VorgangsNr", VorgangsNr)
                XMLData.WriteElement("BuchungsNr", ArtNr)
                XMLData.WriteElement("BelegNr", "")
                XMLData.WriteElement("Buchungsmenge", spm)
                XMLData.WriteElement("BenutzerKuerzel", "")
                XMLData.WriteEndNode("BuchungHauptlagerAufVorgang")

            End If

        Next 'li als listviewitem in p_aticlecollection

        XMLData.WriteEndNode("Buchungen")

        ' The file is produced only by this Save call; the start and end node calls before it must
        ' be balanced for the tree to close properly.
        XMLData.Save()

        Return True

    End Function

#End Region

End Class
End Namespace
