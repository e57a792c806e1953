' Lets a user pick a supplier from the IDS-Connect directory servers and resolve that supplier's
' individual shop URL. The constructor fills the credential fields and at once queries both
' directory servers to fill the Lieferanten list, preselecting any entry containing the supplier
' ID passed in. Leaving the list parses the ID out of the chosen entry into m_IDSConnectID.
' VerifyClick then passes that ID with the credentials to GetIDSConnectURL, stores the result in
' m_URL and enables OK only when the result is not empty.
Namespace GalvoTra
Public Class IDS_Connect
	
	Public Sub New (p_UserID as String,p_UserName as String,p_Password as String, Optional p_IDSConnectID as String = "")
		'
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		'
		Me.InitializeComponent()
		
		m_UserID.Text = p_UserID
		m_UserName.Text = p_UserName
		m_Password.Text = p_Password
		' The ID must be stored before GetIDSConnectListing runs, because the listing uses it to
		' preselect the matching supplier entry.
		m_IDSConnectID = p_IDSConnectID
		GetIDSConnectListing
	End Sub
	
	''' <summary>
	''' Supplier ID shared across the form: written by the constructor and LieferantenLeave, read by
	''' the listing's preselection, VerifyClick and GetIDSConnectID.
	''' </summary>
	Public m_IDSConnectID as String
	
	Public Sub GetIDSConnectListing
		Dim l_URLs(2) as String
		l_URLs(0) = GetDirectoryURL(1) & "/AllgemeineAuskuenfte"
		l_URLs(1) = GetDirectoryURL(2) & "/AllgemeineAuskuenfte"
		
		Dim l_counter as Integer
		' The loop stops at upper bound minus one, so it visits only indices 0 and 1, one pass per
		' directory server.
		For l_counter = 0 to l_URLs.GetUpperBound(0) -1
			Dim l_AA As New shkgh20.GetAllgemeineAuskunft
			Dim l_allgemeineAuskuenfteService As New shkgh20.allgemeineAuskuenfteService(l_URLs(l_counter))
			Dim l_AllgemeineAuskunft As New shkgh20.GetAllgemeineAuskunftResponse
			
			Dim l_BrancheIDs(1) As String
			l_BrancheIDs(0) = "1001"
			l_BrancheIDs(1) = "1002"
			
			' Each server is asked once per branch ID, and each returned company is appended as
			' "Name (ID=n)", the format LieferantenLeave parses; a company returned by several
			' requests appears several times.
			for Each l_BrancheID as String in l_BrancheIDs
				With l_AA
					.BrancheID = l_BrancheID
					.Schnittstellenversion = "2.0"
					.Softwarename = "<SOFTWARE_NAME>"
					.Softwarepasswort = "<SOFTWARE_PASSWORD>"
				End With
				
				Try
					l_AllgemeineAuskunft = l_allgemeineAuskuenfteService.GetAllgemeineAuskunft(l_AA)
					Dim i As Integer
					Dim l_MaxIndex = l_AllgemeineAuskunft.Unternehmen.GetUpperBound(0)
					for i = 0 to l_MaxIndex
						Dim l_unternehmen as shkgh20.Unternehmen = l_AllgemeineAuskunft.Unternehmen.GetValue(i)
						Lieferanten.Items.Add(l_unternehmen.Name+" (ID="+l_unternehmen.ID.ToString+")")
					Next
					' Matching is by substring, so every entry containing the ID text matches and
					' the last one found stays selected.
					If Not m_IDSConnectID.Length =0 Then
						Dim l_count as Integer
						For l_count = 0 To Lieferanten.Items.Count -1
							If InStr(Lieferanten.Items(l_count).ToString,m_IDSConnectID) >0 Then
								Lieferanten.SelectedIndex = l_count
							End If
						Next
					End If
					
				Catch l_exception as exception
					' A failed request is shown and logged, then the loops go on with the next
					' branch and server.
					MessageBox.Show("Fehler: " & vbCrLf  & l_exception.Message, "Fehler", MessageBoxButtons.OK,MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
					Common.LogMessage ("ERROR at Function 'AlleLieferantenMenutItemClick': " & l_exception.Message & vbCrLf & l_exception.StackTrace,"")
				End Try
			Next
		Next
	End Sub
	
	''' <summary>
	''' Basis-Adresse der Verzeichnis-Server 1 und 2 (Einstellung "System\IDS-Connect", "Verzeichnis1"/"Verzeichnis2").
	''' </summary>
	Public Shared Function GetDirectoryURL(p_Server As Integer) As String
		' The value name is "Verzeichnis" plus the server number, so 2 reads "Verzeichnis2";
		' server 1 has its own built-in default and any other number gets the second one.
		Return Common.GetRegKeyValue("System\IDS-Connect", "Verzeichnis" & p_Server, IIf(p_Server = 1, "https://shkgh20.shk-connect.de/services", "https://o-connect.de/services"))
	End Function
	
	Public Function GetUserID as String
		Return m_UserID.Text
	End Function
	
	Public Function GetUserName as String
		Return m_UserName.Text
	End Function
	
	Public Function GetPassword as String
		Return m_Password.Text
	End Function
	
	Public Function GetIDSConnectID() As String
		Return m_IDSConnectID
	End Function
	
	Public Function GetURL as String
		Return m_URL.Text
	End Function
	
	Public Function GetIDSConnectURL(p_IDSConnectID as String, p_UserID As String, p_UserName As String, p_Password As String, p_DefaultURL As String) As String
		' An empty or non-numeric ID never reaches the service; the caller's default is returned
		' instead.
		If p_IDSConnectID.Length =0 Then Return p_DefaultURL
		Dim l_IDSConnectID as Integer
		If Not Integer.TryParse(p_IDSConnectID, l_IDSConnectID) Then Return p_DefaultURL
		
		Dim l_URLs(2) as String
		l_URLs(0) = GetDirectoryURL(1) & "/AnwenderIndividuelleAuskuenfte"
		l_URLs(1) = GetDirectoryURL(2) & "/AnwenderIndividuelleAuskuenfte"
		
		Dim l_Versionliste(2) as String
		l_Versionliste(0) = "1.3"
		l_Versionliste(1) = "2.0"
		
		Dim l_versioncounter as Integer
		' The outer loop is over interface versions and the inner loop over the two servers;
		' within one version, the second server is tried only after status 3 or an exception on
		' the first.
		For l_versioncounter = 0 to l_Versionliste.GetUpperBound(0) -1
			Dim l_URLcounter as Integer
			For l_URLcounter = 0 to l_URLs.GetUpperBound(0)-1
				Dim l_AIA As New shkgh20AIA.GetIndividuelleAuskunft
				Dim l_AnwenderIndividuelleAuskuenfteService As New shkgh20AIA.anwenderIndividuelleAuskuenfteService(l_URLs(l_URLcounter))
				Dim l_IndividuelleAuskunft As New shkgh20AIA.GetIndividuelleAuskunftResponse
				With l_AIA
					.Schnittstellenversion = "2.0"
					.Softwarename = "<SOFTWARE_NAME>"
					.Softwarepasswort = "<SOFTWARE_PASSWORD>"
					' The ID must be all digits. It is parsed at the start of the function.
					.UnternehmensID = l_IDSConnectID
					.Prozesscode = "SHA"
					.Version = l_Versionliste(l_versioncounter)
					' Customer number and user name are sent only when entered, while the password
					' is always set.
					If p_UserID.Length > 0 Then .Kundennummer = p_UserID
					If p_UserName.Length > 0 Then .Benutzername = p_UserName
					.Passwort = p_Password
				End With
				
				Try
					' The timeout option is in seconds, so the default "10" gives 10000 ms; a
					' non-numeric value throws and is handled by the Catch below.
					l_AnwenderIndividuelleAuskuenfteService.Timeout  = convert.ToInt32(Common.GetRegKeyValue("Options","Timeout","10")) * 1000

					l_IndividuelleAuskunft = l_AnwenderIndividuelleAuskuenfteService.GetIndividuelleAuskunft(l_AIA)
					With l_IndividuelleAuskunft
						' On status "3" from the first server the loop moves on to the second
						' server; any other non-zero status returns the default URL.
						If Not .Status.Code = "0" Then
							If .Status.Code = "3" And l_URLcounter = 0 Then
								'Versuche den Anderen Server....
								Continue for
							Else
								Return p_DefaultURL
							End If
						End If
						
						Dim i As Integer
						Dim l_MaxIndex = .Prozessliste.GetUpperBound(0)
						' The first process whose code is "SHA" supplies the result; if none
						' matches, the default is returned after the loop.
						for i = 0 to l_MaxIndex
							Dim l_prozess as shkgh20AIA.Prozess = .Prozessliste.GetValue(i)
							If l_prozess.Prozesscode = "SHA" then
								Return l_prozess.URL
							End If
						Next
					End With
					Return p_DefaultURL
				Catch l_exception as exception
					' An error on the first server is silent and falls through to the second; only
					' an error on the second is shown.
					If l_URLcounter = 0 Then Continue For
					MessageBox.Show("Fehler: " & vbCrLf & l_exception.Message, "Fehler", MessageBoxButtons.OK,MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
					Return p_DefaultURL
				End Try
			Next
		Next
	End Function
	
	Public Sub VerifyClick(sender As Object, e As EventArgs)
		' A missing customer number or user name can be overridden by answering Yes, whereas a
		' missing password or supplier ID always stops here.
		If m_UserID.Text.Length = 0 Then
			If MsgBox("Kundennummer fehlt." & vbNewLine & "Trotzdem fortfahren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo,"Hinweis") = MsgBoxResult.No then
				m_UserID.Focus()
				Exit Sub
			End If
		End If
		If m_UserName.Text.Length = 0 Then
			If MsgBox("Benutzername fehlt." & vbNewLine & "Trotzdem fortfahren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo,"Hinweis") = MsgBoxResult.No then
				m_UserName.Focus()
				Exit Sub
			End If
			
		End If
		If m_Password.Text.Length = 0 Then
			MessageBox.Show("Passwort fehlt.","Fehler",MessageBoxButtons.OK,MessageBoxIcon.Warning)
			m_Password.Focus
			Exit Sub
		End If
		If m_IDSConnectID.Length = 0 Then
			MessageBox.Show("Eingabe bei Lieferanten fehlt!.","Fehler",MessageBoxButtons.OK,MessageBoxIcon.Warning)
			Lieferanten.Focus
			Exit Sub
		End If
		' An empty default is passed, so any failure leaves m_URL empty and OK disabled.
		m_URL.Text = GetIDSConnectURL(m_IDSConnectID,m_UserID.Text,m_UserName.Text,m_Password.Text,"")
		OK.Enabled = (m_URL.Text.Length > 0)
	End Sub
	
	Public Sub LieferantenLeave(sender As Object, e as EventArgs)
		Dim l_cb as ComboBox = sender
		Try
			' Empty text leaves the previously stored ID unchanged.
			If l_cb.Text.Length > 0 Then
				' Takes the characters between "(ID=" and the next ")", so an entry such as "Name
				' (ID=123456)" gives "123456".
				Dim l_start as Integer = InStr(l_cb.Text,"(ID=")
				Dim l_end as Integer = 0
				If l_start > 0 Then l_end = InStr(l_start,l_cb.Text,")")
				' Requiring ")" beyond position l_start + 4 rejects a missing or empty "(ID=)"
				' part, which clears the stored ID; searching from "(ID=" ignores brackets earlier
				' in the name.
				If l_end > l_start + 4 Then
					m_IDSConnectID  = Mid(l_cb.Text,l_start+4,l_end-l_start-4)
				Else
					m_IDSConnectID  = ""
				End If
			End If
		Catch l_exception as exception
		End Try
	End Sub
	
End Class
End Namespace
