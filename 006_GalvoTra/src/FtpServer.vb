' Edits and stores the settings for downloading files, either from an FTP server or by copying
' from a local source directory. The constructor loads each value from the registry under
' System\Download into the form's controls through the properties, and Btn_OkClick writes the same
' keys back. InitCompleted checks that the required values are filled in. DownloadClick passes the
' current server and credentials to FTPFile and lists the names GetFiles returns. SetTransferMode
' switches which controls apply to the chosen mode.
Namespace GalvoTra
''' <summary>
''' Description of FTPServer.
''' </summary>
Public Partial Class FtpServer
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New
		
		'---------------------------------------------------------------
		' The Me.InitializeComponent call is required for Windows Forms 
		' designer support.
		'---------------------------------------------------------------
		Me.InitializeComponent
		
		Server = Common.GetRegKeyValue("System\Download", "Server", "")
		UserId = Common.GetRegKeyValue("System\Download", "UserId", "")
		Password = Common.GetRegKeyValue("System\Download", "Password", "")
        ' Without a stored destination, this falls back to the general UGSHome setting, and to
        ' C:\UGS if that is missing too.
        DestDirectory = Common.GetRegKeyValue("System\Download", "DestDirectory", Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"))
		TransferMode = Common.GetRegKeyValue("System\Download", "TransferMode", "FTP")
    End Sub

	Public Property Server() As String
		Get
			Return m_Server.Text
		End Get
		Set(value As String)
			m_Server.Text = value
		End Set
	End Property

	Public Property UserId() As String
		Get
			Return m_UserId.Text
		End Get
		Set(value As String)
			m_UserId.Text = value
		End Set
	End Property

	Public Property Password() As String
		Get
			Return m_Password.Text
		End Get
		Set(value As String)
			m_Password.Text = value
		End Set
	End Property

	Public Property DestDirectory() As String
		Get
			Return m_DestDirectory.Text
		End Get
		Set(value As String)
			m_DestDirectory.Text = value
		End Set
	End Property

	Public Property TransferMode() As String
		Get
			If m_FTP.Checked Then
				Return "FTP"
			Else
				Return "LocalCopy"
			End If
		End Get
		Set(value As String)
			' The comparison ignores case, so "ftp" selects FTP, while any other text, including
			' "LocalCopy" or an empty string, selects local copy. Both controls are set as a pair
			' so exactly one stays checked.
			If value.ToUpper.Equals("FTP") Then
				m_FTP.Checked = True
				m_LocalCopy.Checked = False
			Else
				m_FTP.Checked = False
				m_LocalCopy.Checked = True
			End If
		End Set
	End Property

	Public ReadOnly Property InitCompleted() As Boolean
		Get
			' User and password are required only in FTP mode. TransferMode always yields a
			' non-empty string.
			If Server.Length > 0 And (Not m_FTP.Checked Or (UserId.Length > 0 And Password.Length > 0)) And _
			    DestDirectory.Length > 0 And TransferMode.Length > 0 Then
				Return True
			End If
			Return False
		End Get
	End Property

	Public Sub DownloadClick(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim FtpFile As New FTPFile(Server, UserId, Password)
		Dim DownloadFiles As New List(Of String)
		Dim NewFileName As String
		Dim Message As String

		DownloadFiles = FtpFile.GetFiles()
		If DownloadFiles.Count = 0 Then
			Message = String.Format("Derzeit stehen keine Dateien zum Download zur Verfügung")
		Else
			' For two files a and b, the text is the count line, a blank line, then "- a" and "-
			' b", because the header ends with a line break and each entry adds another before
			' itself.
			Message = String.Format("{0} Dateien stehen zum Download zur Verfügung:{1}", DownloadFiles.Count, vbCrLf)
			For Each NewFileName In DownloadFiles
				Message = String.Format("{0}{1}- {2}", Message, vbCrLf, NewFileName)
			Next
		End If
		MsgBox(Message, MsgBoxStyle.Information, "FTP-Abfrageergebnis")
    End Sub

	Public Sub Btn_OkClick(ByVal sender As Object, ByVal e As System.EventArgs)
		' The stored TransferMode is always FTP or LocalCopy, and the setter maps both back to the
		' same selection when the form is next opened.
		Common.SetRegKeyValue("System\Download", "Server", Server)
		Common.SetRegKeyValue("System\Download", "UserId", UserId)
		Common.SetRegKeyValue("System\Download", "Password", Password)
		Common.SetRegKeyValue("System\Download", "DestDirectory", DestDirectory)
        Common.SetRegKeyValue("System\Download", "TransferMode", TransferMode)
    End Sub

    Public Sub SetTransferMode(ByVal sender As Object, ByVal e As EventArgs)
        ' In local-copy mode the Server field holds the source directory, which is why the
        ' source-folder picker writes its result into Server.
        lbl_Server.Text = IIf(m_FTP.Checked, "FTP-Server", "Quell-Verzeichnis")
		grp_ServerCredentials.Enabled = m_FTP.Checked
        btn_SelectSrcFolder.Enabled = Not m_FTP.Checked
	End Sub

    Public Sub Btn_SelectSrcFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Server = Common.GetDirectory(Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"))
    End Sub

    Public Sub Btn_SelectDestFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DestDirectory = Common.GetDirectory(Common.GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS"))
	End Sub

End Class
End Namespace
