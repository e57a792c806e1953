' Loads shops and article rows into two lists, then writes and opens HTML pages for each article
' that matches a shop. The constructor shows the license data and copies each shop marked "IDS"
' from Options into m_Shops, adding a registry value to it. It then calls CollectData, which reads
' pipe-separated rows into m_ResearchData and passes each row that matches a shop to
' ArticleDeepLink. Closing the form through CloseForm first writes m_Shops to a dump file named
' after the license serial and the day.
Imports System.IO
Imports BraroLor.MyLicenseDLL


Namespace GalvoTra
Public Class MITETOR_Reporter


  Public Sub CloseAndExti(sender As Object, e As EventArgs)

  End Sub

  Public Sub New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

    ' The license is looked up by assembly name, and its serial is reused later in the dump file
    ' name.
    Dim license = New BraroLor.MyLicenseDLL.MyLicenseDLL(Me.GetType().Assembly.GetName().Name, Nothing)
    m_LicenseNo.Text = license.GetSerNo()
    m_ExpirationDate.Text = license.GetExpirationDate()

    Dim Options = New Options
    Dim l_Shops As ListView = Options.GetShops
    For i As Integer = 0 To l_Shops.Items.Count - 1
      ' Only shops whose third column reads "IDS" are copied; all others are skipped.
      If (l_Shops.Items(i).SubItems(2).Text = "IDS") Then
        Dim idsShop As New ListViewItem
        ' A clone is added because a ListViewItem can belong to only one ListView, so the New
        ' ListViewItem above is thrown away.
        idsShop = l_Shops.Items(i).Clone()
        ' The shop's first column serves as the registry key, with "" passed as the fallback, and
        ' the value becomes the clone's new last subitem.
        idsShop.SubItems.Add(GetRegKeyValue(l_Shops.Items(i).SubItems(0).Text, "IDS-Connect-ID", ""))
        m_Shops.Items.Add(idsShop)
      End If
    Next
    ' This runs last because matching needs m_Shops already filled.
    CollectData()
  End Sub

  Public Sub CloseForm(sender As Object, e As EventArgs)
    ' Any export error is swallowed so that the form still closes.
    Try
      Shopdump()
    Catch l_Exception As Exception

    End Try
    Me.Close()
  End Sub

  Public Sub Shopdump()
    Dim l_LocalAppData As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
    ' The name joins the serial and the day-month-two-digit-year date with "+ShopDump+" inside the
    ' user's application data folder.
    Dim l_Export = String.Format("{0}\{1}+ShopDump+{2}.txt", l_LocalAppData, m_LicenseNo.Text, Format(Now, "dd-MM-yy"))
    Dim l_File As New CSVFile(l_Export)
    l_File.ExportPreisspiegel(m_Shops)
  End Sub

  Public Sub CollectData()
    Try
      Dim l_LocalAppData As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
      ' The data folder comes from the registry and falls back to the user's application data
      ' folder.
      Dim l_PriceData As String = String.Format("{0}\Auftragsdaten.csv", GetRegKeyValue("System\Reporter", "Datenverzeichnis", l_LocalAppData))
      Using l_FileReader As New StreamReader(l_PriceData)
        While Not l_FileReader.EndOfStream
          ' Each line becomes one row, with its fields as subitems in order.
          Dim l_Splits() As String = Split(l_FileReader.ReadLine(), "|")
          Dim l_ArticleDataItem = New ListViewItem(l_Splits)
          m_ResearchData.Items.Add(l_ArticleDataItem)
        End While
      End Using

      For Each l_Item As ListViewItem In m_ResearchData.Items
        Dim shopFound As ListViewItem = Nothing
        For Each shopItem As ListViewItem In m_Shops.Items
          ' The first shop whose tenth subitem equals the row's first field wins.
          If (shopItem.SubItems(9).Text = l_Item.SubItems(0).Text) Then
            shopFound = shopItem
            Exit For
          End If
        Next

        If Not (IsNothing(shopFound)) Then
          Dim idsConnectURL As String = ArticleDeepLink(shopFound, l_Item)
        End If
      Next

    Catch ex As Exception
      ' Any failure here, including a missing file, hides the article list, but rows added before
      ' the failure stay in it.
      m_ResearchData.Visible = False
    End Try

  End Sub


  Public Function ArticleDeepLink(ByVal p_Shop As ListViewItem, ByVal p_ArticleData As ListViewItem) As String
    Dim templateLocation As String = String.Format("{0}\Templates\ArticleDeepLinkTemplate.html", IO.Path.GetDirectoryName(Application.ExecutablePath))

    Dim l_EAN As String = p_ArticleData.SubItems(2).Text
    Dim l_user_id As String = p_Shop.SubItems(3).Text
    Dim l_user As String = p_Shop.SubItems(4).Text
    Dim l_passWord As String = p_Shop.SubItems(5).Text
    Dim l_shopUrl As String = p_Shop.SubItems(6).Text
    Dim l_gh As String = p_Shop.SubItems(0).Text

    ' Only the directory of this path is used later.
    Dim targetFile As String = String.Format("{0}\{1}.html", IO.Path.GetDirectoryName(Application.ExecutablePath), l_EAN)

    Dim readTemplate As StreamReader = New StreamReader(templateLocation)
    Dim template As String = readTemplate.ReadToEnd()
    readTemplate.Close()

    Dim idsConnect As New IDS_Connect(l_user_id, l_user, l_passWord, GetRegKeyValue(l_gh, "IDS-Connect-ID", ""))
    ' The shop URL is replaced with the URL built by IDS_Connect before substitution.
    l_shopUrl = idsConnect.GetIDSConnectURL(GetRegKeyValue(l_gh, "IDS-Connect-ID", ""), l_user_id, l_user, l_passWord, l_shopUrl)
    Dim replaced As String
    ' Each guard keeps the previous text whenever Replace yields Nothing.
    replaced = Replace(template, "[MITETOR-GH]", l_gh)
    If Not IsNothing(replaced) Then
      template = replaced
    End If
    replaced = Replace(template, "[MITETOR-ONLINE-PW]", l_passWord)
    If Not IsNothing(replaced) Then
      template = replaced
    End If
    replaced = Replace(template, "[MITETOR-SHOP-URL]", l_shopUrl)
    If Not IsNothing(replaced) Then
      template = replaced
    End If
    replaced = Replace(template, "[MITETOR-ONLINE-ID]", l_user_id)
    If Not IsNothing(replaced) Then
      template = replaced
    End If
    replaced = Replace(template, "[MITETOR-ONLINE-USR]", l_user)
    If Not IsNothing(replaced) Then
      template = replaced
    End If

    ' Fields 2, 3 and 6 in turn fill the content placeholder of the same prepared template. Each
    ' result is written to its own file and opened, up to three times.
    For contentCount As Integer = 0 To 2
      Dim replaceValue As String
      Select Case contentCount
        Case 0
          replaceValue = p_ArticleData.SubItems(2).Text
        Case 1
          replaceValue = p_ArticleData.SubItems(3).Text
        Case Else
          replaceValue = p_ArticleData.SubItems(6).Text
          ' An empty seventh field ends the method before page 2, so only pages 0 and 1 are
          ' written.
          If (replaceValue.Length = 0) Then Return ""
      End Select


      Dim replaceTemplate As String = Replace(template, "[MITETOR-UGS-Content]", replaceValue)
      ' For an EAN of 4001 this gives 4001-0.html, 4001-1.html and 4001-2.html beside the
      ' executable.
      Dim contentFile As String = String.Format("{0}\{1}-{2}.html", IO.Path.GetDirectoryName(targetFile), l_EAN, contentCount)
      Dim writeToTemplate As New StreamWriter(contentFile)
      writeToTemplate.Write(replaceTemplate)
      writeToTemplate.Close()

      LaunchFile(contentFile)
    Next

    ' Both exits return an empty string.
    Return ""
  End Function
End Class
End Namespace
