' Manages the list of warehouse staff stored in the registry and gives each member a set of
' transfer folders under the UGS home directory. The constructor loads the member count from
' TotalStuffMembers and then the names stored under the keys "1" to N. When a member is added,
' both keys are updated and the four folders are created. The choice is recorded only when the
' form is closed with OK, and GetSelected and GetDirectory report it afterwards.
Namespace GalvoTra
Public Partial Class Mitarbeiterverwaltung
	Private m_TotalStuffMembers As Integer
	Private m_SelectedMember As String
	Private m_UGSDirectory As String
	
	Public sub New()
		'
		' The InitializeComponent() call is required for Windows Forms designer support.
		'
		InitializeComponent()
		
		m_SelectedMember = ""
		' The count comes back as a string with the default "0", so an empty registry yields an
		' empty list.
		m_TotalStuffMembers = Convert.ToUInt32(Common.GetRegKeyValue("Mitarbeiterverwaltung", "TotalStuffMembers", "0"))
		
		For I As Integer = 1 To m_TotalStuffMembers
			m_StuffMember.Items.Add(Common.GetRegKeyValue("Mitarbeiterverwaltung", I.ToString, ""))
			m_StuffMember.SelectedIndex = 0
		Next
		m_UGSDirectory = Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
	End Sub
	
	Public Function GetSelected() As String
		Return m_SelectedMember
	End Function
	
	''' <summary>
	''' The process code picks the subfolder. For example, with UGSHome "C:\UGS", member "MK" and
	''' code "E", the result is "C:\UGS\MK\Eingang". The result is "" when no member was chosen, and
	''' also for an unknown code after the error message.
	''' </summary>
	Public Function GetDirectory(ByVal p_Process As String) As String
		Dim l_Directory As String = ""
		
		If m_SelectedMember.Length = 0
			Return ""
		End If
		
		Select Case p_Process
			Case "A"
				l_Directory = m_UGSDirectory & "\" & m_SelectedMember & "\Ausgang"
				
			Case "E"
				l_Directory = m_UGSDirectory & "\" & m_SelectedMember & "\Eingang"

			Case "U"
				l_Directory = m_UGSDirectory & "\" & m_SelectedMember & "\Umlagerung"
				
			Case "I"
				l_Directory = m_UGSDirectory & "\" & m_SelectedMember & "\Inventur"
			
			Case Else
				MsgBox("Unbekannter Lagerprozess '" & p_Process & "'. Bitte Lagerprozess ändern.", MsgBoxStyle.Critical)
				
		End Select
		
		Return l_Directory
	End Function
	
	Public Sub M_NewClick(sender As Object, e As EventArgs)
		Dim l_NewMember As String
		Dim l_NewValue As Integer = m_TotalStuffMembers + 1
		
		l_NewMember = InputBox("Name oder Kürzel des Mitarbeiters...",
		                       "Mitarbeiter Nr. " & l_NewValue.ToString & " anlegen...")
		' InputBox returns an empty string both for Cancel and for empty input, so neither changes
		' the registry.
		If l_NewMember.Length = 0 Then
			Return
		End if
		
		m_TotalStuffMembers = l_NewValue
		Common.SetRegKeyValue("Mitarbeiterverwaltung", l_NewValue.ToString(), l_NewMember)
		Common.SetRegKeyValue("Mitarbeiterverwaltung", "TotalStuffMembers", m_TotalStuffMembers.ToString)
		' Add returns the new item's index, so the new member becomes the selection.
		m_StuffMember.SelectedIndex = m_StuffMember.Items.Add(l_NewMember)
		
		'* Neue Ordner anlegen:
		Dim l_MemberDirectory As String = m_UGSDirectory & "\" & l_NewMember
		Dim l_NewDirectory As String
		' These are the same four subfolders that GetDirectory builds paths for; folders that
		' already exist are left untouched.
		For I As Integer = 0 To 3
			Select Case I
				Case 0
					l_NewDirectory = l_MemberDirectory & "\Eingang"
				Case 1
					l_NewDirectory = l_MemberDirectory & "\Ausgang"
				Case 2
					l_NewDirectory = l_MemberDirectory & "\Inventur"
				Case 3
					l_NewDirectory = l_MemberDirectory & "\Umlagerung"
			End Select
			
			If Not IO.Directory.Exists(l_NewDirectory) Then
				IO.Directory.CreateDirectory(l_NewDirectory)
			End If
			
		Next
	End Sub
	
	Public Sub M_OKClick(sender As Object, e As EventArgs)
		
		If m_StuffMember.Items.Count = 0 Then
			m_SelectedMember = ""
		Else
			m_SelectedMember = CType(m_StuffMember.SelectedItem, String)
		End If
		
		Me.Close()
	End Sub
	
	Public Sub M_CancelClick(sender As Object, e As EventArgs)
		' Cancel clears any earlier choice, so GetSelected returns "" afterwards.
		m_SelectedMember = ""
		Me.Close()
	End Sub
	
End Class
End Namespace
