Namespace GalvoTra
Public Partial Class UpdateInfo 'Formular UpdateInfo festlegen
    ''' <summary>
    ''' Address of the update file, taken from the second entry of the version array; the download
    ''' handler reads it and the constructor stores it as link data.
    ''' </summary>
    Private m_downloadURL As String
    ''' <summary>
    ''' Address of the version notes, taken from the third entry of the version array and opened in
    ''' the Advertise dialog.
    ''' </summary>
    Private m_infoURL As String
    ''' <summary>
    ''' Product name shown in the description text; the download handler also compares it to decide
    ''' whether the application ends after the launch.
    ''' </summary>
    Private m_ProductName As String
    Private m_CountDown As System.Windows.Forms.Timer
    
    Public Sub InfoURLLinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) 'Funktion für den Link 1, beim anklicken von Link 1 in dieser Funktion folgendes machen

        ' Opens the notes address in a modal Advertise window with a fixed German title, and the
        ' handler waits here until that window is closed.
        Dim advertiseForm As New Advertise(m_infoURL, "Versionshinweis")
        advertiseForm.ShowDialog()
    End Sub


    Public Sub UpdateURLLinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) 'Funktion für den Link 2, beim anklicken von Link 2 in dieser Funktion folgendes machen
		' Starts as the system temp folder and is passed to Common.DownloadFile as the target. Its
		' return value then replaces it and is used as the path of the downloaded file.
		Dim LokalerPfad As String = System.IO.Path.GetTempPath
		Try
			LokalerPfad = Common.DownloadFile(m_downloadURL, LokalerPfad, statusBar)
			' Process.Start on a file path opens it with the program the shell associates with
			' that file type, so a downloaded setup file would run.
			System.Diagnostics.Process.Start(LokalerPfad)
			' For every product name except this one literal, the whole application process ends
			' right after the launch with exit code 0. For that name the form stays open.
			If Not m_ProductName = "MelroTra" Then
				System.Environment.Exit(0)
			End If
		Catch ex As Exception
			' A failure in the download, the launch or the exit lands here. The description is
			' replaced in red with the exception message and the error is logged, and the link
			' stays usable, so the user can try again.
			Description.Text = "Download fehlgeschlagen!" & vbNewLine & _
								vbNewLine & _
								"Fehler: " & ex.Message & _
								vbNewLine & vbNewLine & _
								"Bitte versuchen Sie es zu einem späteren Zeitpunkt..."
			Description.Text += vbNewLine & vbNewLine & _
								"...oder kontaktieren Sie die Hotline: 0123/ 4 56 78 90"
			Description.ForeColor = Color.Red
			Common.LogMessage("ERROR at Function 'UpdateURLLinkClicked': " & ex.Message, "")
		End Try
    End Sub

    ''' <summary>
    ''' strVersion is read at indexes 0 to 3 (version text, download address, notes address, flag),
    ''' so the array needs at least four entries.
    ''' </summary>
    Public Sub New(strProduct As String, strVersion() As String)
		' The InitializeComponent() call is required for windows forms designer support
		InitializeComponent()
        Dim blnWartung As Boolean
		' Only the exact text "Ja" turns the flag on; any other value, including different letter
		' case, takes the branch without the update link.
		If strVersion(3) = "Ja" Then blnWartung = true Else blnWartung = false
		m_ProductName = strProduct
        m_downloadURL = strVersion(1)
        m_infoURL = strVersion(2)

        'neuen Link anlegen
        InfoURL.Links.Clear()
        ' The link covers characters 0 to 28 of the label text and carries the address as
        ' LinkData. The click handlers read the fields, not this data.
        InfoURL.Links.Add(0, 29).LinkData = m_infoURL
        UpdateURL.Links.Clear()
        If blnWartung Then
            UpdateURL.Links.Add(0, 29).LinkData = m_downloadURL
            Description.Text = m_ProductName & " Version " & strVersion(0) & " verfügbar!" & vbNewLine
            Description.Text &= vbNewLine & "Für nähere Informationen klicken Sie auf 'Informationen über das Update'." & vbNewLine
            Description.Text &= vbNewLine & "Ein Klick auf 'Update installieren' aktualisiert Ihre Software."
        Else
            ' Without the flag the download link is hidden, so UpdateURLLinkClicked cannot be
            ' reached from this form.
            UpdateURL.Visible = False
            Description.Text = m_ProductName & " Version " & strVersion(0) & " verfügbar!" & vbNewLine
            Description.Text &= vbNewLine & "Für nähere Informationen klicken Sie auf 'Informationen über das Update'." & vbNewLine
            Description.Text &= vbNewLine & "Leider haben Sie KEINEN Wartungsvertrag mit der Musterfirma GmbH."
            Description.Text &= vbNewLine & vbNewLine & "Um das Update zu erhalten, kontaktieren"
            Description.Text &= vbNewLine & "Sie uns über Tel: (+49) 0123 4 56 78 90!"
        End If
    End Sub
    
    Public Sub OKClick(sender As Object, e As EventArgs)
		' Closes only this form; the application keeps running.
		Me.Close
    End Sub

End Class
End Namespace
