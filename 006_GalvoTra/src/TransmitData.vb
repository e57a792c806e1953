' Lets the user pick a shop action and sends an order's positions to it in the format that action
' names, or sends them at once when a default action is configured. Both constructors move the
' actions from Options.GetShops into the form's action list; one takes a ready article list, the
' other builds one from the rows of a UGS file and checks every row. OKClick and ShowDialog both
' end in Transfer(ListViewItem), which copies the action's sub-items into fields, dispatches on
' the transfer format, then logs orders, backs up the UGS file and may book goods receipt.
' GetLastAction, IsTaskListModified and FileNameFromTemplate report the outcome afterwards.
Imports System.IO

Namespace GalvoTra
Public Class TransmitData

#Region "Membervariables"
  ''' <summary>
  ''' Clone of the action last passed to Transfer; an empty item until then, and it is what
  ''' GetLastAction returns.
  ''' </summary>
  Private m_LastAction As ListViewItem
  ''' <summary>
  ''' Set only by the IDS case of Transfer; stays Nothing for every other format.
  ''' </summary>
  Private m_FileCreatedFromTemplate As String
  Private m_Filename As String
  ''' <summary>
  ''' Positions to send; column 0 holds the article number and column 2 the shop code (HKZ) that
  ''' FilterPositions compares. Transfer(ListView, String) replaces this list for good.
  ''' </summary>
  Private m_ArticleList As ListView
  ''' <summary>
  ''' These fields are overwritten from the chosen action's sub-items each time Transfer runs.
  ''' </summary>
  Private m_Action As String
  Private m_ShortCut As String
  Private m_TransferFormat As String
  Private m_UserId As String
  Private m_UserName As String
  Private m_Passwort As String
  Private m_Template As String
  Private m_Url As String
  ''' <summary>
  ''' When True, an action of type IDS-Connect sends each article on its own through the deep-link
  ''' template instead of its own format.
  ''' </summary>
  Private m_ArticleDeepLink As Boolean
  ''' <summary>
  ''' Becomes True only when a PDS transfer has moved the UGS file to a member's folder.
  ''' </summary>
  Private m_IsTaskListModified As Boolean
  Private m_UGSFile As UGSFile
#End Region

#Region "Eventhandler"
  ''' <summary>
  ''' The given article list is kept as is and used by Transfer, so changes to it made later are
  ''' still seen.
  ''' </summary>
  Sub New( _
    ByVal p_Filname As String, _
    ByVal p_ArticleList As ListView, _
    Optional ByVal p_ArticleDeepLink As Boolean = False _
    )

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    m_Filename = p_Filname
    m_UGSFile = New UGSFile(m_Filename)
    Dim l_Shops As Options = New Options()
    Dim l_ShopList As ListView = l_Shops.GetShops

    ' The items are moved out of the throw-away list, since a ListViewItem belongs to one ListView
    ' (Mono draws a clone's sub-items at the places of the item it was cloned from).
    Do While l_ShopList.Items.Count > 0
      Dim l_Shop As ListViewItem = l_ShopList.Items(0)
      l_ShopList.Items.Remove(l_Shop)
      m_Actions.Items.Add(l_Shop)
    Loop
    ' Add any initialization after the InitializeComponent() call.
    m_ArticleList = p_ArticleList
    m_IsTaskListModified = False
    m_LastAction = New ListViewItem
    m_ArticleDeepLink = p_ArticleDeepLink
  End Sub

  ''' <summary>
  ''' Builds its own article list from the file's rows instead of taking one from the caller.
  ''' </summary>
  Sub New(ByVal p_UgsFile As UGSFile)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    m_Filename = p_UgsFile.GetPathAndFilename
    ' A new UGSFile is opened on the same path rather than keeping the passed object.
    m_UGSFile = New UGSFile(m_Filename)
    Dim l_Shops As Options = New Options()
    Dim l_ShopList As ListView = l_Shops.GetShops

    Do While l_ShopList.Items.Count > 0
      Dim l_Shop As ListViewItem = l_ShopList.Items(0)
      l_ShopList.Items.Remove(l_Shop)
      m_Actions.Items.Add(l_Shop)
    Loop
    Dim l_ArticleDetails As String
    Dim l_ArticleData As List(Of String) = New List(Of String)
    l_ArticleData = m_UGSFile.Read
    m_ArticleList = New ListView
    ' Starts at 1, so element 0 of what Read returns never becomes a position; an empty result
    ' gives an empty list.
    For i = 1 To l_ArticleData.Count - 1
      l_ArticleDetails = l_ArticleData(i)
      ' HKZ
      Dim l_Cnt As String = m_UGSFile.GetHKZ(l_ArticleDetails)
      ' Artikel Nr
      Dim l_ArticleNr As String = m_UGSFile.GetArtikelNr(l_ArticleDetails)
      ' Name
      Dim l_ArticleName As String = "*** Artikel in LeiLa nicht gefunden ***"
      ' Menge
      Dim l_Amount As String = FormatNumber(m_UGSFile.GetMenge(l_ArticleDetails), 3)
      ' EK
      Dim l_POPrice As String = FormatCurrency("0,00")
      ' VK
      Dim l_StorePrice As String = FormatCurrency("0,00")
      ' Besteller
      Dim l_User As String = "-"
      Dim l_RawData As String()
      ' Column order matters: FilterPositions reads the shop code at index 2 and the ADL transfer
      ' reads the article number at index 0.
      l_RawData = New String() { _
        l_ArticleNr, _
        l_Amount, _
        l_Cnt, _
        l_ArticleName, _
        l_POPrice, _
        l_StorePrice _
      }
      Dim l_Item As ListViewItem = New ListViewItem(l_RawData, 0)
      m_ArticleList.Items.Add(l_Item)
    Next
    ' All items are checked for a shipment
    For Each l_Item As ListViewItem In m_ArticleList.Items
      l_Item.Checked = True
    Next
    m_IsTaskListModified = False
    m_LastAction = New ListViewItem
  End Sub

  ''' <summary>
  ''' Standard start point for all transfers
  ''' </summary>
  Sub OKClick( _
      ByVal sender As Object, _
      ByVal e As System.EventArgs _
      )
    ' Sub IsNothing ?
    If IsNothing(m_Actions.FocusedItem) Then
      Exit Sub
    End If

    Dim l_PositionCounter As Integer = 0

    ' Only counts checked positions to guard the transfer; Transfer itself sends the whole list.
    For i As Integer = 0 To m_ArticleList.Items.Count - 1
      If m_ArticleList.Items(i).Checked = True Then
        l_PositionCounter += 1
      End If
    Next
    ' Sub Has articles ?
    If l_PositionCounter = 0 Then
      MsgBox("Es wurde noch keine Artikel für die Übertragung gekennzeichnet." + vbNewLine + "Der Vorgang wird abgebrochen!", _
             MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, _
             "Bedienungsfehler...")
      Exit Sub
    End If
    ' The dialog closes after Transfer returns, whatever format was handled.
    Transfer(m_Actions.FocusedItem)
    Close()
  End Sub

#End Region

  ''' <summary>
  ''' Returns clones of the positions whose shop-code column equals p_HKZ exactly, in a new list;
  ''' m_ArticleList is left unchanged.
  ''' </summary>
  Private Function FilterPositions(ByVal p_HKZ As String) As ListView
    Dim l_Positions As ListView = New ListView
    For Each Item As ListViewItem In m_ArticleList.Items
      If Item.SubItems.Item(2).Text = p_HKZ Then
        l_Positions.Items.Add(CType(Item.Clone, ListViewItem))
      End If
    Next
    Return l_Positions
  End Function
  ''' <summary>
  ''' Sends the given positions to the first action whose text starts with p_HKZ, e.g. code "AB"
  ''' also matches "ABC". With no match nothing is sent, nothing is logged beyond the first message
  ''' and m_ArticleList stays as it was.
  ''' </summary>
  Sub Transfer(ByVal p_PositionsListe As ListView, ByVal p_HKZ As String)
    LogMessage("Auftrag übertragen an Händlerkürzel: " + p_HKZ, "")

    Dim Lieferant As ListViewItem = New ListViewItem
    ' FindItemWithText returns the first item whose text or subitem text begins with p_HKZ. With no
    ' shop at all there is none (Mono throws on an empty list instead of answering Nothing).
    If m_Actions.Items.Count = 0 Then Lieferant = Nothing Else Lieferant = m_Actions.FindItemWithText(p_HKZ, True, 0)
    If Not IsNothing(Lieferant) Then
      ' We found a shop which have to deliver articles
      LogMessage("Auftrag übertragen an Shop des Lieferanten : " + Lieferant.SubItems(0).Text, "")

      ' The replacement stays after the call, so later transfers and GetLastAction callers work on
      ' this list.
      m_ArticleList = p_PositionsListe
      Transfer(Lieferant)
    End If
  End Sub

  ''' <summary>
  ''' Reads the action's sub-items in a fixed layout: 0 action, 1 short cut, 2 format, 3 user id, 4
  ''' user name, 5 password, 6 URL, 7 template, 8 shop type; an item with fewer sub-items fails
  ''' here.
  ''' </summary>
  Sub Transfer(ByVal p_Lieferant As ListViewItem)
    Dim l_UGSFilename As String
    Dim l_Filename As String
    Dim l_MayMarkItemAsBooked As Boolean

    ' ClowConfig
    m_LastAction = CType(p_Lieferant.Clone(), ListViewItem)
    m_Action = p_Lieferant.SubItems(0).Text
    m_ShortCut = p_Lieferant.SubItems(1).Text
    m_TransferFormat = p_Lieferant.SubItems(2).Text
    m_UserId = p_Lieferant.SubItems(3).Text
    m_UserName = p_Lieferant.SubItems(4).Text
    m_Passwort = p_Lieferant.SubItems(5).Text
    m_Url = p_Lieferant.SubItems(6).Text
    m_Template = p_Lieferant.SubItems(7).Text
    ' Goods receipt may be booked only if AutoBookingDeposit reads "Ja"; a missing value counts as
    ' "Nein".
    l_MayMarkItemAsBooked = (GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "AutoBookingDeposit", "Nein") = "Ja")
    ' Only the shop type IDS-Connect reacts to the deep-link option, swapping in the template from
    ' the Templates folder next to the executable and the ADL format.
    Select Case p_Lieferant.SubItems(8).Text
      Case "IDS-Connect"
        If m_ArticleDeepLink = True Then
          m_Template = String.Format("{0}\Templates\ArticleDeepLinkTemplate.html", Path.GetDirectoryName(Application.ExecutablePath))
          m_TransferFormat = "ADL"
        End If
    End Select

    ' Despite its name this is the user's application-data folder; most cases append a file name
    ' built from the short cut.
    l_UGSFilename = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
    ' The cases for ADL, UGL, TIM, PDS, EXE, CSV, LabelWin, Softwedge, KWP, LeiLa and any unknown
    ' format clear the booking flag, so only the remaining formats can lead to a goods-receipt
    ' booking.
    Select Case m_TransferFormat
      Case "ADL"
        l_MayMarkItemAsBooked = False
        For Each l_ArticleItem As ListViewItem In m_ArticleList.Items
          Dim l_ArticleNr As String = l_ArticleItem.SubItems.Item(0).Text
          ' A leading "--> " is cut off (Mid counts from 1, so 5 starts after those four
          ' characters): "--> 4711" becomes "4711", which also names the per-article HTML file.
          If InStr(l_ArticleNr, "--> ") = 1 Then
            l_ArticleNr = Mid(l_ArticleNr, 5)
          End If
          l_Filename = l_UGSFilename + "\" + l_ArticleNr + ".html"
          Dim l_ADLFile As HTMLFile = New HTMLFile(l_Filename, m_Template)
          l_ADLFile.TransferAsADL(l_ArticleNr, m_UserId, m_UserName, m_Passwort, m_Url, m_UGSFile, m_Action)
        Next
      Case "IDS"
        l_Filename = l_UGSFilename + "\" + m_ShortCut + ".html"
        Dim IDS As HTMLFile = New HTMLFile(l_Filename, m_Template)
        IDS.TransferAsIDS(m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_UGSFile, m_Action)
        ' Need this filename to print it with a web browser control
        m_FileCreatedFromTemplate = IDS.GetPathAndFilename
      Case "FAX"
        l_Filename = l_UGSFilename + "\" + m_ShortCut + ".html"
        Dim Fax As FAXFile = New FAXFile(l_Filename, m_Template)
        Fax.Transfer(m_Filename, m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_Action, p_Lieferant.SubItems(8).Text)
      Case "UGL"
        l_MayMarkItemAsBooked = False
        Dim l_UGL As UGLFile = New UGLFile("", "")
        ' The UGL list is saved only when the new UGLFile reports a file name.
        If l_UGL.GetFilename.Length > 0 Then
          l_UGL.Save(m_ArticleList, "")
        End If
      Case "UGS"
        l_Filename = l_UGSFilename + "\" + m_ShortCut + ".html"
        Dim UGS As HTMLFile = New HTMLFile(l_Filename, m_Template)
        UGS.TransferAsUGS(m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_UGSFile, m_Action)
      Case "TIM"
        l_MayMarkItemAsBooked = False

        Dim TIM As TIMFile = New TIMFile(m_Template)
        TIM.Transfer(m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_Action)
        ' The first open form is taken as the main form to show the notification.
        Dim l_MainForm As MainForm = Application.OpenForms(0)
        l_MainForm.NotifyMe(m_Template + vbNewLine _
                      + "wurde für TIM erfolgreich gespeichert.", _
                      "", ToolTipIcon.None, 300)
      Case "PDS"
        l_MayMarkItemAsBooked = False
        Dim l_PDS As PDSFile
        Dim l_Member As Mitarbeiterverwaltung = New Mitarbeiterverwaltung
        ' The member dialog comes first because its choice decides the folder derived from the
        ' action's URL.
        l_Member.ShowDialog()
        Dim l_Directory As String = l_Member.GetDirectory(m_Url)

        l_PDS = New PDSFile(m_Template)
        l_PDS.Transfer(m_ArticleList, _
                       m_UGSFile.GetKDNr, _
                       m_Url)

        Dim l_Text As String
        l_Text = m_Template + vbNewLine _
                             + "wurde für PDS erfolgreich gespeichert."

        ' With a folder, the UGS file is copied there, overwriting any file of that name, and
        ' deleted only after the copy, so a failed copy leaves the original in place.
        If l_Directory.Length > 0 Then
          l_Directory += "\" + m_UGSFile.GetFilename
          ' Copy File to remote Folder after for scanning
          System.IO.File.Copy(m_UGSFile.GetPathAndFilename, _
                              l_Directory, _
                              True)

          l_Text += vbNewLine + " und bei '" + l_Member.GetSelected + "'"
          l_Text += vbNewLine + " nach '" + l_Directory + "' verschoben."
          System.IO.File.Delete(m_UGSFile.GetPathAndFilename)
          m_IsTaskListModified = True
        End If
        Dim l_MainForm As MainForm = Application.OpenForms(0)
        l_MainForm.NotifyMe(l_Text, _
                      "", ToolTipIcon.None, 300)

      Case "OCI"
        l_Filename = l_UGSFilename + "\" + m_ShortCut + ".html"
        Dim Oci As OCIFile = New OCIFile(l_Filename, m_Template)

        Oci.Transfer(m_Filename, m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_UGSFile, m_Action)
      Case "FTP (Scanner-Daten)"
        Dim l_FTP As FTPFile = New FTPFile(m_Url, m_UserId, m_Passwort)
        l_FTP.TransferScannerFile()
      Case "FTP (UGS)"
        Dim l_UGSFullFilename As String
        ' Unlike most cases, this path is joined with the platform's separator.
        l_UGSFullFilename = l_UGSFilename + Path.DirectorySeparatorChar + m_ShortCut + ".UGS"
        Dim l_FTP As FTPFile = New FTPFile(m_Url, m_UserId, m_Passwort)
        l_FTP.TransferAsUGS(m_ArticleList, l_UGSFullFilename)
      Case "FTP (UGL)"
        Dim l_UGL As UGLFile
        Dim l_UGLCompare As UGLFile
        ' This UGLFile only generates the target file name inside the folder; from here
        ' l_UGSFilename holds a full file name, not the folder.
        l_UGLCompare = New UGLFile("NoName.ugl", m_Template)
        l_UGSFilename = l_UGLCompare.GenerateFilename(l_UGSFilename)
        l_UGL = New UGLFile(l_UGSFilename, m_Template)
        l_UGL.Save(m_ArticleList, m_Action)
        Dim l_FTP As FTPFile = New FTPFile(m_Url, m_UserId, m_Passwort)
        l_FTP.TransferAsUGL(m_ArticleList, l_UGL, m_Action)
      Case "EASYSCAN"
        l_Filename = l_UGSFilename + "\" + m_ShortCut + ".html"
        Dim Scanner As EasyScanFile

        Scanner = New EasyScanFile(l_Filename, m_Template)
        Scanner.Transfer(m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_Action)
      Case "EXE"
        l_MayMarkItemAsBooked = False
        Dim l_FullFilename As String
        ' The external program gets a path in the application-data folder carrying the UGS file's
        ' own name.
        l_FullFilename = l_UGSFilename + Path.DirectorySeparatorChar + m_UGSFile.GetFilename
        Dim Studio31 As ExternalProgramm = New ExternalProgramm(l_FullFilename, m_UGSFile, m_Template)
        Studio31.Execute(m_ArticleList, m_Url)
      Case "CSV"
        l_MayMarkItemAsBooked = False
        ' For CSV the template field holds the output file name itself.
        l_Filename = m_Template
        Dim l_Export As CSVFile = New CSVFile(l_Filename)
        l_Export.ExportWithProfile(m_UGSFile.GetKDNr, m_UGSFile.GetAuftragsNr, m_ArticleList)
        ' --- Display DONE message
        Dim l_MainForm As MainForm = Application.OpenForms(0)
        l_MainForm.NotifyMe(m_Template + vbNewLine _
                            + "wurde als CSV-Datei erfolgreich gespeichert.", _
                            "", ToolTipIcon.None, 300)
      Case "LabelWin"
        l_MayMarkItemAsBooked = False
        Dim l_LabelWin As LabelWinFile
        l_LabelWin = New LabelWinFile(m_Template)
        l_LabelWin.Transfer(m_ArticleList, m_UGSFile.GetKDNr, m_UGSFile.GetAuftragsNr, m_Url)
        ' --- Display DONE message
        Dim l_MainForm As MainForm = Application.OpenForms(0)
        l_MainForm.NotifyMe(m_Template + vbNewLine _
                            + "wurde für LabelWin erfolgreich gespeichert.", _
                            "", ToolTipIcon.None, 300)
      Case "NEXMART"
        l_Filename = l_UGSFilename + "\" + m_ShortCut + ".CSV"
        Dim NexMart As NexMartFile = New NexMartFile(l_Filename, m_Template)

        NexMart.SendViaMail(m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_Action)
      Case "Softwedge"
        l_MayMarkItemAsBooked = False
        Dim l_TargetFullFilename As String
        l_TargetFullFilename = l_UGSFilename + Path.DirectorySeparatorChar + m_ShortCut + ".ini"
        Dim l_Softwedge As Softwedge = New Softwedge(m_Filename, l_TargetFullFilename, m_Template)
        l_Softwedge.Transfer(m_ArticleList, m_UserId, m_UserName, m_Passwort, m_Url, m_Action)
      Case "KWP"
        l_MayMarkItemAsBooked = False
        Dim l_KWP As KWPFile = New KWPFile(m_Template)
        ' The done message appears only when the KWP transfer reports success.
        If l_KWP.Transfer(m_ArticleList, m_UGSFile) Then
          ' --- Display DONE message
          Dim l_MainForm As MainForm = Application.OpenForms(0)
          l_MainForm.NotifyMe(m_Template + vbNewLine _
                              + "wurde für den KWP-Buchungsautomaten erfolgreich gespeichert.", _
                              "", ToolTipIcon.None, 300)
        End If

      Case "LeiLa"
        l_MayMarkItemAsBooked = False
        Dim l_LeiLa As MitetorLeiLa.LeiLa
        l_LeiLa = New MitetorLeiLa.LeiLa("", False)
        ' The message reports whether the import into LeiLa succeeded.
        If l_LeiLa.ImportArticle(m_ArticleList, m_Action) Then
          MsgBox("Daten aus diesem Auftrag wurden erfolgreich in LeiLa übernommen")
        Else
          MsgBox("Daten aus diesem Auftrag konnten nicht in LeiLa übernommen werden")
        End If
      Case Else
        l_MayMarkItemAsBooked = False
        ' Unknown formats only show this message, but still pass through the logging and backup
        ' below.
        MsgBox(m_TransferFormat + "-Format: Ist noch nicht implementiert!")
    End Select
    ' Runs after every format: orders are logged when LeiLa has logging turned on.
    Dim l_LeiLa2 As MitetorLeiLa.LeiLa
    l_LeiLa2 = New MitetorLeiLa.LeiLa("", False)
    If l_LeiLa2.IsLoggingOrders Then
      l_LeiLa2.LogOrders(m_ArticleList, m_TransferFormat)
    End If
    ' The UGS file is backed up under the action name with the list just sent.
    m_UGSFile.Backup(m_Action, m_ArticleList)
    ' Booking needs both a surviving flag and GetDeliveryNotesFromServer at "Nein", which is also
    ' its default.
    If l_MayMarkItemAsBooked Then
      If GetProductRegKeyValue("MITETOR-LeiLa", "Lager", "GetDeliveryNotesFromServer", "Nein").Equals("Nein") Then
        Dim l_Booking As Booking = New Booking("Wareneingang", m_UGSFile.GetPathAndFilename)
        l_Booking.DirectBooking("Wareneingang", True)
      End If
    End If
  End Sub
  Function GetLastAction() As ListViewItem

    Return m_LastAction
  End Function
  ''' <summary>
  ''' With a configured default action whose text starts an action's text, the form is never shown
  ''' and that action is sent at once; otherwise the dialog opens as usual.
  ''' </summary>
  Overloads Sub ShowDialog()
    Dim l_DefaultAction As String = GetRegKeyValue("Allgemein", _
                                                     "DefaultAction", _
                                                     "<Keine Standard-Aktion>")


    Dim l_Lieferant As ListViewItem = Nothing
    ' DefaultAction must match the start of an action's text; without a match the dialog opens.
    If l_DefaultAction <> "<Keine Standard-Aktion>" Then l_Lieferant = m_Actions.FindItemWithText(l_DefaultAction)

    If IsNothing(l_Lieferant) Then     ' Do dialog
      m_Actions.Focus()
      ' With an empty action list no item is preselected and OKClick will do nothing.
      If m_Actions.Items.Count > 0 Then
        ' Once the dialog is loaded: Mono sorts the list and takes a focused item only when it has
        ' its window, and a window made before would lose the column headers.
        AddHandler Load, Sub()
                           ' Focus and selection on the first action let OK send it without a
                           ' click in the list.
                           m_Actions.FocusedItem = m_Actions.Items(0)
                           m_Actions.Items(0).Selected = True
                         End Sub
      End If

      MyBase.ShowDialog()
    Else
      Transfer(l_Lieferant)
    End If
  End Sub

  ''' <summary>
  ''' Reports whether the print-protocol box on the form is checked.
  ''' </summary>
  Function PrintProtocol() As Boolean

    Return m_PrintProtocol.Checked
  End Function
  ''' <summary>
  ''' True only after a PDS transfer moved the UGS file away.
  ''' </summary>
  Function IsTaskListModified() As Boolean

    Return m_IsTaskListModified
  End Function
  ''' <summary>
  ''' Only an IDS transfer sets this file name; otherwise it is Nothing.
  ''' </summary>
  ReadOnly Property FileNameFromTemplate() As String
    Get
      Return m_FileCreatedFromTemplate
    End Get

  End Property
End Class
End Namespace
