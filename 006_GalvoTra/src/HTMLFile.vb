Namespace GalvoTra
Public Class HTMLFile

#Region "Private Members"

    Private m_UGSHome As String
    ''' <summary>
    ''' Path of the working copy made from the template. Each Transfer method reads this file, fills
    ''' its placeholders and writes it back in place. After one Transfer call the placeholders are
    ''' gone, so a second call on the same instance has nothing left to replace.
    ''' </summary>
    Private m_Filename As String
    Private m_KDNr As String
    Private m_AuftragsNr As String
    Private m_FileCreatedFromTemplate As String

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Builds the working file as a fresh copy of the template. It also copies the images that sit
    ''' beside the template into the user's application-data folder.
    ''' </summary>
    Public Sub New(p_FileToCreate As String, p_Template As String)

        ' File.Copy without an overwrite flag throws an IOException when the target exists, so any
        ' old file is deleted before the copy.
        If FileExists(p_FileToCreate, DateTime.MinValue) Then

            IO.File.Delete(p_FileToCreate)

        End If

        IO.File.Copy(p_Template, p_FileToCreate)

        Dim strMITETORImagePath As String
        Dim strMITETORLogosPath As String

        m_Filename = p_FileToCreate

        ' Left up to the last backslash gives the template's folder with its trailing backslash.
        ' For "C:\T\order.htm", InStrRev returns 5 and the image path becomes "C:\T\mitetor.jpg".
        ' With no backslash, InStrRev returns 0, so the bare file name is used relative to the
        ' current directory.
        strMITETORImagePath = Left(p_Template, InStrRev(p_Template, "\")) & "mitetor.jpg"
        strMITETORLogosPath = Left(p_Template, InStrRev(p_Template, "\")) & "logo.jpg"

        ' A missing image is skipped without error. When it exists it is copied with overwrite
        ' enabled, so each new instance refreshes the copy.
        If FileExists(strMITETORImagePath, DateTime.MinValue) Then
            IO.File.Copy(strMITETORImagePath, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\mitetor.jpg", True)
        End If

        If FileExists(strMITETORLogosPath, DateTime.MinValue) Then
            IO.File.Copy(strMITETORLogosPath, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\logo.jpg", True)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Returns the stored path in upper case, not as it was given. Windows paths are
    ''' case-insensitive, so the result still names the same file.
    ''' </summary>
    Public Function GetPathAndFilename() As String

        Return m_Filename.ToUpper

    End Function

    ''' <summary>
    ''' Transfers the generated code into an IDS-Connect compliant HTML file
    ''' </summary>
    Public Sub TransferAsIDS(p_ArticleCollection As System.Windows.Forms.ListView,
                             p_UserID As String, p_UserName As String, p_Password As String,
                             p_ShopUrl As String, p_UGSFile As UGSFile, p_ShopName As String)

        Dim strHTMLTemplate As String
        Dim strTemp As String
        Dim sr As IO.StreamReader
        Dim sw As IO.StreamWriter
        Dim strUGSHead As String
        Dim strUGSArticle As String
        Dim strUGSContent As String
        Dim objListViewItem As ListViewItem
        Dim strKDNr As String
        Dim strAuftragsNr As String
        Dim strIDSID As String
        Dim objOptions As Options
        Dim IDSConnect As IDS_Connect

        'Step 1: fill all information into the order items
        sr = New IO.StreamReader(m_Filename)
        strHTMLTemplate = sr.ReadToEnd
        sr.Close()

        ' register to IDS-Connect and get the specific shop url
        IDSConnect = New IDS_Connect(p_UserID, p_UserName, p_Password, GetRegKeyValue(p_ShopName, "IDS-Connect-ID", ""))
        p_ShopUrl = IDSConnect.GetIDSConnectURL(GetRegKeyValue(p_ShopName, "IDS-Connect-ID", ""), p_UserID, p_UserName, p_Password, p_ShopUrl)

        ' Microsoft.VisualBasic Replace returns Nothing for an empty input string. The IsNothing
        ' guard therefore keeps the previous text instead of losing it, and the same pattern
        ' repeats for each placeholder.
        strTemp = Replace(strHTMLTemplate, "[MITETOR-GH]", p_ShopName)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-PW]", p_Password)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-SHOP-URL]", p_ShopUrl)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-ID]", p_UserID)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-USR]", p_UserName)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        ' Each call inserts a new Guid, in its default hyphenated 36-character form, plus the shop
        ' name as query values. The result replaces the plain http portal address written in the
        ' template.
        strIDSID = String.Format("https://www.ids-portal.example/idsconnect/default.php?id={0}&shop={1}", Guid.NewGuid, p_ShopName)
        strTemp = Replace(strHTMLTemplate, "http://www.ids-portal.example/idsconnect/default.php", strIDSID)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        ' create the date information
        Dim strDate As String = String.Format("{0}-{1}-{2}", Now.Year.ToString, Format(Now.Month, "0#"), Format(Now.Day, "0#"))
        strTemp = Replace(strHTMLTemplate, "[MITETOR-DATE]", strDate)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-TIME]", Now.ToLongTimeString)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        strKDNr = p_UGSFile.GetKDNr
        ' An empty customer or order number is shown as "nicht angegeben". A Nothing value would
        ' fail at .Length before IIf is reached.
        strTemp = Replace(strHTMLTemplate, "[MITETOR-Customer-No]", IIf(strKDNr.Length = 0, "nicht angegeben", strKDNr))
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strAuftragsNr = p_UGSFile.GetAuftragsNr
        strTemp = Replace(strHTMLTemplate, "[MITETOR-Order-No]", IIf(strAuftragsNr.Length = 0, "nicht angegeben", strAuftragsNr))
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        strUGSContent = ""
        ' Only checked rows become OrderItem blocks. The Customer reference holds the 1-based row
        ' index, so unchecked rows leave gaps: if rows 0 and 2 are checked, the references are 1
        ' and 3.
        For intItemCount As Integer = 0 To p_ArticleCollection.Items.Count - 1

            objListViewItem = p_ArticleCollection.Items(intItemCount)
            If objListViewItem.Checked = True Then
                strUGSContent = String.Format("{0}{1}<OrderItem>{2}", strUGSContent, vbTab & vbTab, vbNewLine)
                strUGSHead = String.Format("{2}<RefItems>{1}{3}<Customer>{0}</Customer>{1}{2}</RefItems>{1}", intItemCount + 1, vbNewLine, vbTab & vbTab, vbTab & vbTab & vbTab)
                strUGSContent = String.Format("{0}{1}", strUGSContent, strUGSHead)

                strUGSArticle = objListViewItem.SubItems(0).Text
                ' A leading "--> " marker (four characters) is removed, so "--> 4711" becomes
                ' "4711".
                If InStr(strUGSArticle, "--> ") = 1 Then strUGSArticle = Mid(strUGSArticle, 5)
                strUGSArticle = String.Format("{1}<ArtNo>{0}</ArtNo>{2}", strUGSArticle, vbTab & vbTab, vbNewLine)
                ' The quantity is taken from the second column with commas turned into dots, so
                ' "2,5" becomes "2.5". The unit is always PCE.
                strUGSHead = String.Format("{1}<Qty>{0}</Qty>{2}{1}<QU>PCE</QU>{2}", Replace(objListViewItem.SubItems(1).Text, ",", "."), vbTab & vbTab, vbNewLine)
                strUGSContent = String.Format("{0}{1}{2}", strUGSContent, strUGSArticle, strUGSHead)
                strUGSContent = String.Format("{0}{2}</OrderItem>{1}", strUGSContent, vbNewLine, vbTab & vbTab)
            End If

        Next

        ' If no row is checked, the content placeholder is replaced with an empty string.
        strTemp = Replace(strHTMLTemplate, "[MITETOR-UGS-Content]", strUGSContent)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        ' StreamWriter(path) truncates and overwrites the working file. It is closed before
        ' launching, so the launched file is complete.
        sw = New IO.StreamWriter(m_Filename)

        sw.Write(strHTMLTemplate)
        sw.Close()

        objOptions = New Options

        LaunchFile(m_Filename)

    End Sub

    ''' <summary>
    ''' Transfers the generated code into an advertisement compliant HTML file
    ''' </summary>
    Public Sub TransferAsADL(p_ArticleNo As String,
                             p_UserID As String, p_UserName As String, p_Password As String,
                             p_ShopUrl As String, p_UGSFile As UGSFile, p_ShopName As String)

        Dim strHTMLTemplate As String
        Dim strTemp As String
        Dim sr As IO.StreamReader
        Dim sw As IO.StreamWriter
        Dim strKDNr As String
        Dim strAuftragsNr As String
        Dim frmAdvertise As Advertise
        Dim IDSConnect As IDS_Connect

        'Step 1: fill all information into the order items
        sr = New IO.StreamReader(m_Filename)
        strHTMLTemplate = sr.ReadToEnd
        sr.Close()

        ' register to IDS-Connect and get the specific shop url
        IDSConnect = New IDS_Connect(p_UserID, p_UserName, p_Password, GetRegKeyValue(p_ShopName, "IDS-Connect-ID", ""))
        p_ShopUrl = IDSConnect.GetIDSConnectURL(GetRegKeyValue(p_ShopName, "IDS-Connect-ID", ""), p_UserID, p_UserName, p_Password, p_ShopUrl)

        strTemp = Replace(strHTMLTemplate, "[MITETOR-GH]", p_ShopName)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-PW]", p_Password)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-SHOP-URL]", p_ShopUrl)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-ID]", p_UserID)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-USR]", p_UserName)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        ' create the date information
        Dim strDate As String = String.Format("{0}-{1}-{2}", Now.Year.ToString, Format(Now.Month, "0#"), Format(Now.Day, "0#"))
        strTemp = Replace(strHTMLTemplate, "[MITETOR-DATE]", strDate)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-TIME]", Now.ToLongTimeString)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        strKDNr = p_UGSFile.GetKDNr
        strTemp = Replace(strHTMLTemplate, "[MITETOR-Customer-No]", IIf(strKDNr.Length = 0, "nicht angegeben", strKDNr))
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strAuftragsNr = p_UGSFile.GetAuftragsNr
        strTemp = Replace(strHTMLTemplate, "[MITETOR-Order-No]", IIf(strAuftragsNr.Length = 0, "nicht angegeben", strAuftragsNr))
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        ' The article number itself is inserted as the content, without any markup around it.
        strTemp = Replace(strHTMLTemplate, "[MITETOR-UGS-Content]", p_ArticleNo)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        sw = New IO.StreamWriter(m_Filename)

        sw.Write(strHTMLTemplate)
        sw.Close()

        ' Instead of being launched, the filled file is shown in a modal Advertise dialog.
        ' ShowDialog blocks until the user closes it.
        frmAdvertise = New Advertise(m_Filename, String.Format("Artikel Details zu {0}", p_ArticleNo))
        frmAdvertise.ShowDialog()

    End Sub

    Public Sub TransferAsUGS(p_ArticleCollection As System.Windows.Forms.ListView,
                             p_UserID As String, p_UserName As String, p_Password As String,
                             p_ShopUrl As String, p_UGSFile As UGSFile, p_ShopName As String)

        Dim strHTMLTemplate As String
        Dim strTemp As String
        Dim sr As IO.StreamReader
        Dim sw As IO.StreamWriter
        Dim strUGSArticle As String
        Dim strUGSContent As String
        Dim objListViewItem As ListViewItem
        Dim strKDNr As String
        Dim strAuftragsNr As String


        'Step 1: fill all information into the order items
        sr = New IO.StreamReader(m_Filename)
        strHTMLTemplate = sr.ReadToEnd
        sr.Close()

        ' No IDS-Connect lookup happens here, so the shop URL is used as passed. The user-name,
        ' date and time placeholders are not replaced on this path and stay in the output if the
        ' template contains them.
        strTemp = Replace(strHTMLTemplate, "[MITETOR-GH]", p_ShopName)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-SHOP-URL]", p_ShopUrl)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-ID]", p_UserID)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strTemp = Replace(strHTMLTemplate, "[MITETOR-ONLINE-PW]", p_Password)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        strKDNr = p_UGSFile.GetKDNr
        strTemp = Replace(strHTMLTemplate, "[MITETOR-Customer-No]", IIf(strKDNr.Length = 0, "nicht angegeben", strKDNr))
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp
        strAuftragsNr = p_UGSFile.GetAuftragsNr
        strTemp = Replace(strHTMLTemplate, "[MITETOR-Order-No]", IIf(strAuftragsNr.Length = 0, "nicht angegeben", strAuftragsNr))
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        ' The content starts with the V record built from customer and order number, and one A
        ' record per checked row is appended after it.
        strUGSContent = p_UGSFile.CreateUGS_V_Satz(p_UGSFile.GetKDNr, p_UGSFile.GetAuftragsNr, "")
        For Each objListViewItem In p_ArticleCollection.Items

            strUGSArticle = p_UGSFile.CreateUGS_A_Satz(objListViewItem.SubItems(2).Text, objListViewItem.SubItems(0).Text, Convert.ToDouble(objListViewItem.SubItems(1).Text))
            If objListViewItem.Checked = True Then strUGSContent &= strUGSArticle

        Next

        strTemp = Replace(strHTMLTemplate, "[MITETOR-UGS-Content]", strUGSContent)
        If Not IsNothing(strTemp) Then strHTMLTemplate = strTemp

        sw = New IO.StreamWriter(m_Filename)

        sw.Write(strHTMLTemplate)
        sw.Close()

        ' The file is launched only after the writer has been closed.
        LaunchFile(m_Filename)

    End Sub

End Class
End Namespace
