' Maintains suppliers and imports Datanorm files into LeiLa for the supplier selected in the
' m_Lieferanten grid. The constructor opens the LeiLa object, which every other method uses for
' queries and imports, then fills the grid. The grid's current row supplies the supplier ID (cell
' 0) and name (cell 1) to the import and delete handlers, and adding or deleting a supplier
' reloads the grid. An import compresses LeiLa first, then runs three fixed passes over the
' selected files: main data, then discounts, then price updates.
Namespace GalvoTra
''' <summary>
''' Datanorm-Fenster in LeiLa
''' </summary>
Public Partial Class LeiLaDatanorm

    '   Im LeiLa-Hauptformular instanziiertes LeiLa-Objekt
    Private m_LeiLa As MitetorLeiLa.LeiLa

    ''' <summary>
    ''' Konstruktor des Datanorm-LeiLa-Fensters
    ''' </summary>
    Public Sub New()

        '   Der InitializeComponent()-Aufruf ist für Windows Forms-Designer erforderlich.
        InitializeComponent()

        '   DB-Verbindung öffnen
        m_LeiLa = New MitetorLeiLa.LeiLa("", False)

        '   Lieferanteinträge instanziieren
        Me.InitLieferanten()

        '   Datanorm Download Manager installiert?
        If (Common.IsMitetorProductInstalled("DatanormDownloadManager") = False) Then
            ' The three controls are hidden together; m_UpdateDate supplies the date passed to
            ' RunAutoDatanormUpdate in DatanormDownloadManagerUpdateClick.
            Me.m_UpdateDate.Visible = False
            Me.m_DatanormDownloadManagerUpdate.Visible = False
            Me.m_UpdateLabel.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Laden der Lieferanteneinträge
    ''' </summary>
    Public Sub InitLieferanten()

        ' The column order matters: the other handlers read the ID from cell 0 and the name from
        ' cell 1 of the current row.
        Me.m_Lieferanten.DataSource = m_LeiLa.RunQuery("SELECT ID, Name, Kürzel FROM Lieferanten;")

    End Sub

    ''' <summary>
    ''' Datanorm importieren
    ''' </summary>
    Public Sub ImportDatanorm(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' If the file dialog is cancelled, control falls through to the end, where the progress
        ' bar and status text are hidden.
        If m_OpenDatanormDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim rowLieferant As New DataGridViewRow
            Dim meldung_importieren As String
            Dim lieferant_name As String
            Dim lieferant_id As String
            Dim dateien As Integer

            ' The ID is kept as a string and is passed unchanged to every import call below.
            lieferant_name = CStr(m_Lieferanten.CurrentRow.Cells(1).Value)
            lieferant_id = CStr(m_Lieferanten.CurrentRow.Cells(0).Value)
            meldung_importieren = "Die Daten werden in folgenden Lieferanten eingepflegt:" & vbNewLine & vbNewLine & "'" & lieferant_name & "'" & vbNewLine & vbNewLine & "Ist das richtig?"

            m_StatusText.Visible = True
            m_ProgressBar.Visible = False

            If MsgBox(meldung_importieren, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Datanorm einspielen") = MsgBoxResult.Yes Then

                m_StatusText.Text = "Zur Leistungssteigerung wird LeiLa komprimiert. Bitte warten..."

                ' Cancelling here returns before the form is hidden or LeiLa is compressed, so
                ' nothing is imported.
                If MsgBox("Die Datenübernahme erfolgt im Hintergrund. MITETOR-Lagerfuchs meldet sich, wenn die Daten eingespielt sind.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    m_ProgressBar.Visible = False
                    m_StatusText.Visible = False
                    Exit Sub
                End If

                '   Fenster verstecken (nicht schließen!!)
                Me.Hide()

                ' Compression runs once, before any file, and drives m_ProgressBar.
                m_LeiLa.CompressLeiLa(Me.m_ProgressBar, True)

                '   Schleife für Datanorm, Rabatte und Preise

                For dateien = 0 To 2

                    '   Schleife durchlaufen
                    For i As Integer = 0 To m_OpenDatanormDialog.SafeFileNames.GetUpperBound(0)

                        ' Each pass scans every selected file, so the kinds are imported in a
                        ' fixed order whatever the selection order. For example, selecting
                        ' DATANORM.PREIS1, DATANORM.RAB and DATANORM.001 imports .001 in pass 0,
                        ' .RAB in pass 1 and PREIS1 in pass 2.
                        Select Case dateien
                            Case 0
                                '   Datanorm
                                If m_OpenDatanormDialog.SafeFileNames(i).ToUpper = "DATANORM.RAB" Then
                                    Continue For
                                End If

                                ' With DATANORM.RAB skipped above and names containing PREIS left
                                ' for pass 2, every other selected file is treated as main
                                ' Datanorm data. The upper-case comparisons make the name checks
                                ' case-insensitive.
                                If InStr(m_OpenDatanormDialog.SafeFileNames(i).ToUpper, "PREIS") = 0 Then
                                    m_StatusText.Text = "Schritt " & (dateien + 1).ToString & "; " & m_OpenDatanormDialog.SafeFileNames(i) & " wird verarbeitet. Bitte warten..."
                                    m_ProgressBar.Value = 33
                                    ' Pending UI messages, such as the new status text, are
                                    ' processed before the blocking import call.
                                    Application.DoEvents()
                                    ' SafeFileNames holds only the name used for the checks;
                                    ' FileNames at the same index holds the full path that is
                                    ' imported.
                                    Me.m_LeiLa.ImportDatanorm(m_OpenDatanormDialog.FileNames(i).Normalize(), lieferant_id)
                                End If

                            Case 1
                                '   Rabatte
                                If m_OpenDatanormDialog.SafeFileNames(i).ToUpper <> "DATANORM.RAB" Then
                                    Continue For
                                End If

                                m_StatusText.Text = "Schritt " & (dateien + 1).ToString & "; " & m_OpenDatanormDialog.SafeFileNames(i) & " wird verarbeitet. Bitte warten..."
                                ' The progress values 33, 66 and 85 are fixed per pass, not per
                                ' file.
                                m_ProgressBar.Value = 66
                                Application.DoEvents()
                                Me.m_LeiLa.ImportDatanormRabatte(m_OpenDatanormDialog.FileNames(i).Normalize(), lieferant_id)

                            Case 2
                                '   Preisupdate
                                If InStr(m_OpenDatanormDialog.SafeFileNames(i).ToUpper, "PREIS") > 0 Then

                                    m_StatusText.Text = "Schritt " & (dateien + 1).ToString & "; " & m_OpenDatanormDialog.SafeFileNames(i) & " wird verarbeitet. Bitte warten..."
                                    ' A file name containing PREIS anywhere, in any case, is
                                    ' imported as a price update.
                                    m_ProgressBar.Value = 85
                                    Application.DoEvents()
                                    Me.m_LeiLa.ImportDatanormPreise(m_OpenDatanormDialog.FileNames(i).Normalize(), lieferant_id)
                                End If

                        End Select

                    Next

                Next

                ' The form is shown again only after all three passes have finished.
                Me.Show()
                MsgBox("Datanorm-Übernahme abgeschlossen.", MsgBoxStyle.Exclamation, "Datanorm einspielen")

                m_ProgressBar.Value = 100
                Common.SoundNotification("")

            End If

        End If

        ' This cleanup runs on every path that reaches the end, including a cancelled dialog or a
        ' No answer.
        m_ProgressBar.Visible = False
        m_StatusText.Visible = False

    End Sub

    ''' <summary>
    ''' Neuen Lieferanten anlegen
    ''' </summary>
    Public Sub LieferantNeu(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim name As String
        Dim k As String
        Dim meldung As String

        name = InputBox("Name des Lieferanten", "Lieferant anlegen")
        k = InputBox("Kürzel des Lieferanten", "Lieferant anlegen")
        meldung = "Der Lieferant '" & name & " (" & k & ")' wird neu angelegt." & vbNewLine & vbNewLine & "Wollen Sie fortfahren?"

        If MsgBox(meldung, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lieferant anlegen") = MsgBoxResult.Yes Then
            ' Doubling each single quote keeps a name or abbreviation that contains quotes as one
            ' string literal in the SQL.
            Dim sql As String = "INSERT INTO Lieferanten ( Name, Kürzel ) SELECT '" & name.Replace("'", "''") & "' AS n, '" & k.Replace("'", "''") & "' AS k;"
            Me.m_LeiLa.RunSQL(sql)
            Me.InitLieferanten()
        End If

    End Sub

    ''' <summary>
    ''' Lieferanten löschen
    ''' </summary>
    Public Sub LieferantLöschen(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim rowLieferant As New DataGridViewRow
        Dim meldung_löschen As String
        Dim lieferant_name As String
        Dim lieferant_id As String
        Dim sql As String

        lieferant_name = CStr(m_Lieferanten.CurrentRow.Cells(1).Value)
        lieferant_id = CStr(m_Lieferanten.CurrentRow.Cells(0).Value)
        meldung_löschen = "Der folgende Lieferant wird einschl. Daten in LeiLa gelöscht:" & vbNewLine & vbNewLine & "'" & lieferant_name & "'" & vbNewLine & vbNewLine & "Ist das richtig?"

        If MsgBox(meldung_löschen, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lieferant löschen") = MsgBoxResult.Yes Then

            ' The supplier ID is also the key in ArtikelBasis.Lieferant and Rabattgruppen.HKZ, so
            ' these three statements remove the supplier together with its articles and discount
            ' groups. Each statement is sent through its own RunSQL call.
            sql = "DELETE * FROM Lieferanten where ID=" & lieferant_id & ";"
            Me.m_LeiLa.RunSQL(sql)

            sql = "DELETE * FROM ArtikelBasis WHERE Lieferant=" & lieferant_id & ";"
            Me.m_LeiLa.RunSQL(sql)

            sql = "DELETE * FROM Rabattgruppen WHERE HKZ=" & lieferant_id & ";"
            Me.m_LeiLa.RunSQL(sql)

            Me.InitLieferanten()

        End If

    End Sub

    Public Sub M_CloseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Aktualisieren aller Datanorm-Kataloge, die im MITETOR Datanorm Download Manager hinterlegt sind.
    ''' </summary>
    Public Sub DatanormDownloadManagerUpdateClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '   Hinweis anzeigen
        MsgBox("Alle Kataloge, die im Datanorm Download Manager hinterlegt sind, werden jetzt aktualisiert." & vbNewLine & vbNewLine & "Dieser Dialog wird jetzt geschlossen (Die Verarbeitung erfolgt im Hintergrund).", MsgBoxStyle.Information)

        '   Update starten
        If (My.Forms.MainForm.RunAutoDatanormUpdate(Me.m_UpdateDate.Value) = False) Then
            ' A False result from RunAutoDatanormUpdate is reported as an update that is already
            ' running.
            MsgBox("Der automatisch Datanorm-Update läuft bereits.", MsgBoxStyle.Information)
        End If

        ' The form closes whether or not the update was started.
        Me.Close()

    End Sub

End Class
End Namespace
