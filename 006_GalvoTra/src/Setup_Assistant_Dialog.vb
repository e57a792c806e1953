' Runs a multi-page setup wizard whose page is picked by m_SetupStep. RunSetupAssistant hides the
' form, lets ManageSteps lay out the current page and shows it modally. The button and checkbox
' handlers then move m_SetupStep, record the page left in m_PreviousStep and call ManageSteps
' again. A value typed on one page is taken over on the next page only when m_PreviousStep shows
' it was reached by moving forward. Step 6 writes the collected paths and LeiLa flags to the
' registry, step 7 closes, and FormClosing forces the step to -1 so the loop ends.
Namespace GalvoTra
Public Class Setup_Assistant_Dialog
    Private m_SetupStep As Integer
    Private m_PreviousStep As Integer
    Private m_UseSetupAssistent As Boolean
    Private m_LeiLa As MitetorLeiLa.LeiLa
    Private m_UseLeiLa As Boolean
    Private m_UGSDirectory As String
    Private m_LeiLaLocation As String

    ''' <summary>
    ''' Lagerfuchs-Setup durchlaufen
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_SetupStep = 0
        m_PreviousStep = m_SetupStep
        ' Any stored value other than "Ja" turns the wizard off, and RunSetupAssistant then shows
        ' no page unless forced.
        m_UseSetupAssistent = (GetRegKeyValue("System", "UseSetupAssistent", "Ja") = "Ja")
        m_UseLeiLa = False
        ' An empty location makes step 2 switch LeiLa off without showing its input.
        m_LeiLaLocation = GetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", "")
        m_UGSDirectory = GetRegKeyValue("Allgemein", "UGSHome", "C:\UGS")
    End Sub

    Public Sub RunSetupAssistant(Optional p_ForceUseSetupAssistent As Boolean = False)

        ' Answering Yes restores the registry from an existing installation and returns before the
        ' wizard runs or the flag is written.
        If Not IsMitetorProductInstalled("LicenseManager") Then
            Dim l_Message As String = String.Format("Soll einen bestehende Installation übernommen werden?")
            If MsgBox(l_Message, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "GalvoTra - Setup") = MsgBoxResult.Yes Then
                RegistryRestore("")
                Exit Sub
            End If
        End If

        ' Forcing can only switch the wizard on; False keeps the value read from the registry.
        If p_ForceUseSetupAssistent Then
            m_UseSetupAssistent = p_ForceUseSetupAssistent
        End If
        ' The loop runs while the step is 0 to 6. Hide is needed because ShowDialog cannot be
        ' called on a form that is already visible. Since FormClosing sets the step to -1, the
        ' loop stops once the dialog has closed.
        Do Until (m_SetupStep < 0) Or (m_SetupStep > 6)
            If Not m_UseSetupAssistent Then
                Exit Do
            End If
            Hide()
            ManageSteps()
            ShowDialog()
        Loop
        ' A forced run leaves the stored setting as it was; otherwise the outcome is written back,
        ' e.g. "Nein" after an abort.
        If Not p_ForceUseSetupAssistent Then
            SetRegKeyValue("System", "UseSetupAssistent", IIf(m_UseSetupAssistent, "Ja", "Nein"))
        End If
    End Sub

    Private Sub InfoMessage(p_CommentLabel As String, p_Comment As String)
        m_CommentLabel.Text = p_CommentLabel
        m_CommentLabel.Visible = True
        m_Comment.Visible = True
        m_Comment.Text = p_Comment
    End Sub
    Private Sub VerifyUGS(p_CommentLabel As String, p_Comment As String)
        InfoMessage(p_CommentLabel, p_Comment)
        m_InputText.Visible = True
        ' The pre-filled directory is read back into m_UGSDirectory by step 2 when that step is
        ' reached from step 1.
        m_InputText.Text = m_UGSDirectory
        m_ChangeButton.Visible = True
    End Sub
    Private Sub VerifyLeiLa(p_CommentLabel As String, p_Comment As String)
        Dim l_LeilaDLL As MitetorLeiLa.LeiLa = New MitetorLeiLa.LeiLa("", False)
        InfoMessage(p_CommentLabel, p_Comment)
        m_InputText.Visible = True
        m_InputText.Text = m_LeiLaLocation
        m_ChangeButton.Visible = True
    End Sub
#Region "Schrittverarbeitung"
    Private Sub ManageSteps()
        Dim l_Result As Boolean = False

        ' Every page starts from hidden controls, so each case shows only what it needs.
        DisableControls()
        Select Case m_SetupStep
            Case 0
                m_InputCheckBox.Text = "Setup-Assistenten überspringen."
                m_InputCheckBox.Checked = Not m_UseSetupAssistent
                m_InputCheckBox.Visible = True
                InfoMessage("Willkommen beim GalvoTra Installations-Assistent:", "Dieser Assistent hilft Ihnen, die wichtigsten Einstellungen im GalvoTra vorzunehmen." & vbCrLf & vbCrLf & "Sie können die hier vorgenommenen Parameter jederzeit im Dialog 'Einstellungen' ändern." & vbCrLf & vbCrLf & "Klicken Sie auf 'Start', um den Installations-Assistenten zu starten!")
            Case 1
                VerifyUGS("UGS/DIGIS-Verzeichnis:", "Hier stellen Sie ein, in welchem Verzeichnis UGS-Dateien (z.B. von der Branchen-Software oder ggfs. von vorhandenen Barcode-Scanner z.B. Lager Light, GC-Easy Lager, etc.) gespeichert werden." & vbCrLf & vbCrLf & "Das UGS/DIGIS-Verzeichnis (Standard: C:\UGS) benötigt der GalvoTra, um die bereitgestellten Aufträge zur verarbeiten." & vbCrLf & vbCrLf & "Klicken Sie auf 'Ändern', um das Verzeichnis für UGS-Dateien zu ändern!")
            Case 2
                ' Only a forward move from step 1 copies the text box; coming back from step 3 it
                ' could hold the LeiLa location instead.
                If m_PreviousStep = 1 Then
                    m_UGSDirectory = m_InputText.Text
                End If
                If m_LeiLaLocation.Length = 0 Then
                    m_UseLeiLa = False
                Else
                    VerifyLeiLa("Einstellungen für Artikel-Datenbank (MITETOR-LeiLa):", "Hier stellen Sie ein, an welcher Stelle die LeiLa-Datenbank installiert wurde.I. d. R. ist dies die vorgegebene Datenbank." & vbCrLf & vbCrLf & "MITETOR-LeiLa wird vom GalvoTra benötigt, um Artikel, Preise und vergleichbare Artikel zu identifizieren." & vbCrLf & vbCrLf & "Klicken Sie auf 'Ändern', um den Speicherort für MITETOR-LeiLa zu ändern!")
                    m_UseLeiLa = True
                    ' At this point the text box still shows the stored location; an edit made on
                    ' this page is picked up by step 3.
                    m_LeiLaLocation = m_InputText.Text
                End If
            Case 3
                ' The typed location is taken over only when arriving from step 2 and that page
                ' showed the input.
                If m_PreviousStep = 2 AndAlso m_UseLeiLa Then
                    m_LeiLaLocation = m_InputText.Text
                End If
                ' Clicking this box moves m_SetupStep without redrawing. Checked sets it to 4, so
                ' Next lands on step 5 and skips the shop dialog; unchecked sets it to 2, so Next
                ' returns to this page.
                m_InputCheckBox.Text = "Diesen Schritt überspringen (Online-Shops und Verfahren sind schon eingerichtet)."
                m_InputCheckBox.Checked = False
                m_InputCheckBox.Visible = True
                InfoMessage("Einstellungen für Online-Shops und das Bestell-Verfahren", "Im nächsten Schritt können Sie die Verbindung zu mehreren verschiedenen Online-Shops einrichten und/oder die Verfahren festlegen, wie der GalvoTra die Auftragsdaten verarbeiten soll." & vbCrLf & vbCrLf & "Klicken Sie auf 'Weiter', um die Verbindung mit Online-Shops herzustellen!")
            Case 4
                Dim l_Shop As New ShopAssistent
                ' The shop dialog is modal; after it closes, the simulated Next click moves on to
                ' step 5 within this same call.
                l_Shop.ShowDialog()
                M_NextButtonClick(Nothing, Nothing)
            Case 5
                InfoMessage("Abschluß der Installation", "Alle Parameter für den Einsatz des GalvoTraes wurden von Ihnen vorgenommen." & vbCrLf & vbCrLf & "Klicken Sie auf 'Übernehmen', um die Einstellungen zu übernehmen!")
            Case 6
                m_InputCheckBox.Text = "Setup-Assistenten bei jedem Start erneut aufrufen (Nicht empfohlen)."
                m_InputCheckBox.Checked = False
                m_InputCheckBox.Visible = True
                ' Paths and LeiLa settings are saved only here, so aborting earlier leaves them
                ' unchanged; the two LeiLa flags are always set to opposite values.
                SetRegKeyValue("Allgemein", "UGSHome", m_UGSDirectory)
                If m_UseLeiLa Then
                    SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", m_LeiLaLocation)
                    SetRegKeyValue("Allgemein", "MITETOR-LeiLaOnlineVerwenden", "Nein")
                    SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Ja")
                Else
                    SetRegKeyValue("Allgemein", "MITETOR-LeiLaOnlineVerwenden", "Ja")
                    SetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")
                End If
                InfoMessage("Installation abgeschlossen", "Ihre Einstellungen wurden erfolgreich übernommen." & vbCrLf & vbCrLf & "Klicken Sie auf 'Fertig', um dieses Fenster zu schließen!")
            Case 7
                ' Only Fertig on step 6 turns the checkbox into the flag. Step 7 reached from the
                ' abort page keeps the old value, which FormClosing then clears.
                If m_PreviousStep = 6 Then
                    m_UseSetupAssistent = m_InputCheckBox.Checked
                End If
                Close()
            Case Else
                ' Reached with step -1 after Abbrechen; its Next button leads to step 7 and closes
                ' without saving.
                InfoMessage("Abbruch", "Der Setup-Assisten wird abgebrochen. Es werden KEINE Änderungen gespeichert" & vbCrLf & vbCrLf & "Klicken Sie auf 'Beenden', um dieses Fenster zu schließen!")
        End Select

    End Sub
#End Region

#Region "Schaltflächen"
    Private Sub DisableControls()
        ' Hides every control on the form, then restores the logo and the three navigation buttons
        ' with default captions before the step-specific changes.
        For Each l_Control As Control In Controls
            l_Control.Visible = False
        Next
        m_Logo.Visible = True

        m_PreviousButton.Text = "Zurück"
        m_NextButton.Text = "Weiter"
        m_AbortButton.Text = "Abbrechen"

        m_PreviousButton.Visible = True
        m_NextButton.Visible = True
        m_AbortButton.Visible = True
        ' Steps -1, 0 and 6 hide buttons so the user can only move on; the Else branch repeats the
        ' defaults.
        Select Case m_SetupStep
            Case -1
                m_PreviousButton.Visible = False
                m_AbortButton.Visible = False

                m_NextButton.Text = "Beenden"
            Case 0
                m_PreviousButton.Visible = False

                m_NextButton.Text = "&Start"
                m_AbortButton.Visible = False
            Case 5
                m_NextButton.Text = "Übernehmen"
            Case 6
                m_PreviousButton.Visible = False
                m_AbortButton.Visible = False

                m_NextButton.Text = "Fertig"
            Case Else
                m_PreviousButton.Visible = True
                m_NextButton.Visible = True
                m_AbortButton.Visible = True
        End Select
    End Sub
    Public Sub M_PreviousButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Button für die vorherige Seite des Setup-Assistenten
        m_PreviousStep = m_SetupStep
        If m_SetupStep > 0 Then
            ' Going back from 5 skips step 4, which would otherwise reopen the shop dialog and
            ' jump forward again at once.
            If m_SetupStep = 5 Then
                m_SetupStep = 3
            Else
                m_SetupStep = m_SetupStep - 1
            End If
        Else
            ' At step 0 or below the button is hidden, but a call here moves to step 1.
            m_SetupStep = 1
        End If
        ManageSteps()
    End Sub
    Public Sub M_NextButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Button für die nächste Seite des Setup-Assistenten
        m_PreviousStep = m_SetupStep
        If m_SetupStep = -1 Then
            ' From the abort page, Next jumps to 7 so the dialog closes.
            m_SetupStep = 7
        Else
            m_SetupStep = m_SetupStep + 1
        End If
        ManageSteps()
    End Sub
    Public Sub M_AbortButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Button für das Ende des Setup-Assistenten
        m_SetupStep = -1
        ManageSteps()
    End Sub

    Public Sub M_ChangeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Button zum Aufruf der Verzeichnis- und Dateiauswahl
        Select Case m_SetupStep
            Case 1
                If m_InputDirectory.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    m_InputText.Text = m_InputDirectory.SelectedPath
                End If
            Case 2
                ' Cancelling either picker leaves the text box unchanged; the file picker offers
                ' only *.MDE files and a default name.
                m_InputFile.Filter = "LeiLa-Datenbank |*.MDE"
                m_InputFile.FileName = "BC-Leser.mde"
                If m_InputFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    m_InputText.Text = m_InputFile.FileName
                End If
        End Select
    End Sub

    Public Sub M_InputCheckBoxClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'CheckBox zum Setzen eines Status
        m_PreviousStep = m_SetupStep
        Select Case m_SetupStep
            Case 0
                ' Ticking skip on the first page leaves only Abbrechen, whose abort page then
                ' closes the wizard; unticking brings Next back.
                If m_InputCheckBox.Checked Then
                    m_PreviousButton.Visible = False
                    m_NextButton.Visible = False
                    m_AbortButton.Visible = True
                Else
                    m_NextButton.Visible = True
                    m_AbortButton.Visible = False
                End If
            Case 3
                If m_InputCheckBox.Checked Then
                    ' No redraw follows; the page stays until Next is clicked.
                    m_SetupStep = 4
                Else
                    m_SetupStep = 2
                End If
            Case 6
                ' Writes the choice at once; when not forced, RunSetupAssistant writes the flag
                ' again after the loop.
                SetRegKeyValue("System", "UseSetupAssistent", IIf(m_InputCheckBox.Checked, "Ja", "Nein"))
        End Select
    End Sub

    ''' <summary>
    ''' Any close, including Close() at step 7, sets the step to -1, so RunSetupAssistant makes
    ''' no further pass. Every close except Fertig on the final page also clears the flag.
    ''' </summary>
    Public Sub Setup_Assistant_DialogFormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' For example, closing the window at step 3 leaves step 3, so the flag is cleared and,
        ' without forcing, "Nein" is stored.
        If Not (m_SetupStep = 7 AndAlso m_PreviousStep = 6) Then
            m_UseSetupAssistent = False
        End If
        m_SetupStep = -1
    End Sub

#End Region

End Class
End Namespace
