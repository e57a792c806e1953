' Runs a dialog that creates, edits, copies and deletes supplier or action records in the settings
' store. The constructor fills the input fields from a ListViewItem or with placeholder text, and
' GetDetails returns the fields in the same nine-column order. SaveClick writes one value per
' field under a key named after the supplier. It also keeps a shared "Shops" key with a TotalShops
' counter and numbered slots that hold the names. Closing is gated by m_ShopSaved: only SaveClick
' or a confirmed CancelClick set it, and Shop_FormClosing refuses every other close.
Namespace GalvoTra
Public Class Shop

    ''' <summary>
    ''' True when saving must check for a duplicate name, take the next numbered slot under "Shops"
    ''' and raise TotalShops; False when saving only overwrites values under the existing name.
    ''' </summary>
    Private m_IsNew As Boolean
    ''' <summary>
    ''' Checked by Shop_FormClosing; while False, every close is cancelled, including the window's
    ''' close box.
    ''' </summary>
    Private m_ShopSaved As Boolean
    ''' <summary>
    ''' Stays Nothing for a shop created with no item, so SaveClick then writes no IDS-Connect-ID
    ''' value. On edit it is read from the settings, and VerifyIDSClick replaces it.
    ''' </summary>
    Private m_IDSConnectID As String

    '
    '####################################################################################################
    '# Function to initialize the class
    '# ================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub New(Optional ByVal p_Shop As ListViewItem = Nothing)

        InitializeComponent()

        ' With no item the dialog starts blank. The placeholders are ordinary text, so saving
        ' without editing stores them as real values.
        If IsNothing(p_Shop) Then
            ' Initialize the input-fields with meaningful texts
            m_GH.Text = "<Lieferanten Name"
            m_Kürzel.Text = "<Lieferanten-Kürzel (3-stellig)>"
            m_FileType.Text = "<Datei-Typ>"
            m_UserID.Text = "<Benutzer-ID im Shop>"
            m_UserName.Text = "<Ggfs. Mitbenutzer-Kennung>"
            m_Password.Text = "<Kennwort>"
            m_URL.Text = "<Internet-Shop Adresse oder vollständiger Programmname inkl. Pfad>"
            m_Template.Text = "<Verwendete Vorlage>"
            m_TransferType.Text = "<Zu verwendendes Übertragungsverfahren>"

            m_IsNew = True
            m_ShopSaved = False

            Me.Text = "Aktion/Lieferant anlegen - Neuer Lieferant"
        Else
            ' Initizalize the input-fields with the current settings
            m_GH.Text = p_Shop.SubItems(0).Text
            ' SubItems indexes 0 to 8 must match the column order that GetDetails builds; a list
            ' item with fewer columns makes these lookups throw.
            m_Kürzel.Text = p_Shop.SubItems(1).Text
            m_FileType.Text = p_Shop.SubItems(2).Text
            m_UserID.Text = p_Shop.SubItems(3).Text
            m_UserName.Text = p_Shop.SubItems(4).Text
            m_Password.Text = p_Shop.SubItems(5).Text
            m_URL.Text = p_Shop.SubItems(6).Text
            m_Template.Text = p_Shop.SubItems(7).Text
            m_TransferType.Text = p_Shop.SubItems(8).Text

            ' Set the flags according to the selected Shop: one not saved yet (the Shop-Assistent's
            ' templates) is new, so saving lists it under its name as typed

            m_IsNew = Not Exists()
            ' Exists reads m_GH.Text, so it must run after the name field is filled at the line
            ' above; called earlier it would test the previous text.
            m_ShopSaved = False
            ' The name is the settings key and its slot entry, so a saved entry keeps it; a new
            ' name goes through Kopieren, which checks for duplicates.
            m_GH.ReadOnly = Not m_IsNew

            ' Reading with an empty default makes this field non-Nothing for every edited shop, so
            ' SaveClick always writes it back for edited shops.
            m_IDSConnectID = GetRegKeyValue(m_GH.Text, "IDS-Connect-ID", "")
            ' The verify button is shown only for a stored transfer type of exactly "IDS-Connect";
            ' M_TransferTypeSelectionChangeCommitted keeps it in step afterwards.
            If m_TransferType.Text = "IDS-Connect" Then
                VerifyIDS.Visible = True
            End If

            ' The caption shows the name that was loaded; later edits to a new shop's name do not
            ' update it.
            Me.Text = "Aktion/Lieferanten bearbeiten - " & m_GH.Text

        End If

        ' This runs for both branches. For a new shop the file type still holds the placeholder,
        ' which has no "UGL" in it, so the UGL options stay hidden. A loaded type such as "FTP
        ' (UGL)" contains "UGL" and shows them.
        If InStr(m_FileType.text, "UGL") > 0 Then
            m_UGL_KundenNr.Text = GetRegKeyValue(m_GH.Text, "UGL_KundenNr", "")
            ' A missing request type falls back to "AN", so "Anfrage" is checked; any other stored
            ' value checks "Bestellung". SaveClick writes the pair back as "AN" or "BE".
            If GetRegKeyValue(m_GH.Text, "UGL_Anfrageart", "AN") = "AN" Then
                m_UGL_Anfrage.Checked = True
                m_UGL_Bestellung.Checked = False
            Else
                m_UGL_Anfrage.Checked = False
                m_UGL_Bestellung.Checked = True
            End If
            m_UGLOptions.Visible = True
        End If

    End Sub

    '
    '####################################################################################################
    '# Function to return the details of a Shop
    '# ========================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Function GetDetails() As ListViewItem

        ' In VB the bound 8 gives nine elements, 0 to 8, in the same column order as the
        ' constructor, Copy and SaveClick.
        Dim l_Shop(8) As String
        l_Shop(0) = m_GH.Text
        l_Shop(1) = m_Kürzel.Text
        l_Shop(2) = m_FileType.Text
        l_Shop(3) = m_UserID.Text
        l_Shop(4) = m_UserName.Text
        l_Shop(5) = m_Password.Text
        l_Shop(6) = m_URL.Text
        l_Shop(7) = m_Template.Text
        l_Shop(8) = m_TransferType.Text

        ' The second argument sets image index 0 for the returned item.
        GetDetails = New ListViewItem(l_Shop, 0)

    End Function


    '
    '####################################################################################################
    '# Function to check if a Shop record exists already
    '# =================================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Function Exists() As Boolean
        ' The shop counts as saved when its HKZ value can be read. The lookup default is an odd
        ' marker string, and getting it back exactly means no HKZ is stored for that name. A
        ' stored HKZ equal to the marker would read as missing.
        If GetRegKeyValue(m_GH.Text, "HKZ", "##@#@##@#@@") = "##@#@##@#@@" Then
            Exists = False
        Else
            Exists = True
        End If
    End Function


    '
    '####################################################################################################
    '# Sub-routine to save a Shop
    '# ==========================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub SaveClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_ShopTotal As Integer
        Dim l_Result As MsgBoxResult

        ' A name that is already taken is refused only for new shops; an edited shop shares its
        ' own name with its stored record, so the check would always fail for it. The flag stays
        ' False and no DialogResult is set, so the dialog stays open for a new name.
        If Exists() And m_IsNew Then
            l_Result = MsgBox("Eine Aktion/ein Lieferant mit dem Namen '" & m_GH.Text & "' existiert bereits" & vbCrLf & "Bitte wählen Sie einen anderen Namen", MsgBoxStyle.Critical, "Fehler")
            m_ShopSaved = False
        Else
            ' TotalShops is parsed with Convert.ToInt32, so a stored value that is not a number
            ' throws here.
            l_ShopTotal = Convert.ToInt32(GetRegKeyValue("Shops", "TotalShops", "0"))

            If m_IsNew Then
                ' Slots are numbered from 1. For example, with TotalShops at "3", the new name
                ' goes into slot "4" and the counter becomes "4". The counter is written before
                ' the slot.
                l_ShopTotal += 1
                SetRegKeyValue("Shops", "TotalShops", l_ShopTotal.ToString)
                SetRegKeyValue("Shops", l_ShopTotal.ToString, m_GH.Text)
            End If

            ' The supplier name is the key for all values below. Editing an existing shop
            ' overwrites them in place, and the name field is read-only then, so the key cannot
            ' drift.
            SetRegKeyValue(m_GH.Text, "HKZ", m_Kürzel.Text)
            SetRegKeyValue(m_GH.Text, "Datenformat", m_FileType.Text)
            SetRegKeyValue(m_GH.Text, "OnlineID", m_UserID.Text)
            SetRegKeyValue(m_GH.Text, "UserName", m_UserName.Text)
            SetRegKeyValue(m_GH.Text, "OnlinePW", m_Password.Text)
            SetRegKeyValue(m_GH.Text, "ShopURL", m_URL.Text)
            SetRegKeyValue(m_GH.Text, "ShopTemplate", m_Template.Text)
            SetRegKeyValue(m_GH.Text, "UmwandlungsTyp", m_TransferType.Text)
            If Not IsNothing(m_IDSConnectID) Then SetRegKeyValue(m_GH.Text, "IDS-Connect-ID", m_IDSConnectID)

            ' The flag must be True before DialogResult is set further down, because setting
            ' DialogResult closes the dialog and Shop_FormClosing checks the flag during that
            ' close.
            m_ShopSaved = True

            If InStr(m_FileType.text, "UGL") > 0 Then
                ' IIf returns Object, so CStr turns the chosen code back into a string.
                SetRegKeyValue(m_GH.Text, "UGL_Anfrageart", CStr(IIf(m_UGL_Anfrage.Checked, "AN", "BE")))
                SetRegKeyValue(m_GH.Text, "UGL_KundenNr", m_UGL_KundenNr.Text)
                ' The order number is set to "0" only when none is stored yet, so saving again
                ' keeps an existing number.
                If GetRegKeyValue(m_GH.Text, "UGL_BestellNr", "").Length = 0 Then
                    SetRegKeyValue(m_GH.Text, "UGL_BestellNr", "0")
                End If
            End If

            ' Closes the dialog; its callers take the shop on OK.
            Me.DialogResult = DialogResult.OK
        End If

    End Sub


    '
    '####################################################################################################
    '# Function to copy a Shop record
    '# ===============================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub Copy(ByVal p_Shop As ListViewItem)

        ' Initizalize the input-fields with the current settings
        m_GH.Text = p_Shop.SubItems(0).Text
        ' The same nine columns are read as in the constructor, but the IDS-Connect ID and the UGL
        ' values are not read from the settings here.
        m_Kürzel.Text = p_Shop.SubItems(1).Text
        m_FileType.Text = p_Shop.SubItems(2).Text
        m_UserID.Text = p_Shop.SubItems(3).Text
        m_UserName.Text = p_Shop.SubItems(4).Text
        m_Password.Text = p_Shop.SubItems(5).Text
        m_URL.Text = p_Shop.SubItems(6).Text
        m_Template.Text = p_Shop.SubItems(7).Text
        m_TransferType.Text = p_Shop.SubItems(8).Text

        ' The prefix gives the copy a different name from its source. SaveClick still rejects the
        ' prefixed name if it exists already, since m_IsNew is forced True below.
        m_GH.Text = "Kopie von " & m_GH.Text

        ' Marking the copy as new makes SaveClick check the name and append a new slot instead of
        ' overwriting the source's values.
        m_IsNew = True

    End Sub


    '
    '####################################################################################################
    '# Sub-routine to delete a Shop record
    '# ====================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub Delete()
        Dim l_Shops As Integer

        ' The search starts at the highest slot number and works downward.
        l_Shops = Convert.ToInt32(GetRegKeyValue("Shops", "TotalShops", "0"))

        ' For example, with TotalShops at 5 and the name in slot 3, slots 5, 4 and 3 are checked
        ' and the loop stops at 3. If no slot holds the name, the loop runs down to 0.
        While GetRegKeyValue("Shops", l_Shops.ToString, "") <> m_GH.Text And l_Shops > 0
            l_Shops -= 1
        End While

        ' Zero means the name was not found, so nothing is deleted. Otherwise the shop's own key
        ' and its numbered slot under "Shops" are both removed.
        If l_Shops > 0 Then
            DeleteRegKey(m_GH.Text)
            DeleteRegKeyValue("Shops", l_Shops.ToString)
        End If

    End Sub


    '
    '####################################################################################################
    '# Function to handle clicks on the "Programm"-Button
    '# ==================================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub M_ProgrammToExecuteClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The picked program path goes into the URL field, which also holds web addresses.
        Dim l_strProgramm As String


        ' Call the common code to display a file-selection dialog

        l_strProgramm = DialogFileOpen(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, _
                                       "*.exe", "EXE", "Ausführbare Dateien (*.exe)|*.exe|Alle Dateien (*.*)|*.*")

        ' A returned path of length 0 leaves the field unchanged.
        If l_strProgramm.Length > 0 Then
            m_URL.Text = l_strProgramm
        End If

    End Sub

    '
    '####################################################################################################
    '# Function to handle clicks on the "Vorlage"-Button
    '# ==================================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub M_TemplateToLoadClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The file dialog opens in the templates folder under Program Files, and the filter
        ' matches .htm and .html files.
        Dim l_strVorlage As String


        ' Call the common code to display a file-selection dialog

        l_strVorlage = DialogFileOpen(My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\MITETOR GmbH\MITETOR-Lagerfuchs\Templates\", _
                                       "*.htm?", "HTML", "HTML Vorlagen(*.html)|*.htm?|Alle Dateien (*.*)|*.*")

        ' The template field changes only when a file path comes back.
        If l_strVorlage.Length > 0 Then
            m_Template.Text = l_strVorlage
        End If

    End Sub


    '
    '####################################################################################################
    '# Function to handle Form-Closing
    '# ================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Private Sub Shop_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Closing is allowed only after a successful save or a confirmed cancel. SaveClick and
        ' CancelClick close through the form's DialogResult only then, so a rejected duplicate
        ' name leaves m_ShopSaved False and keeps the dialog open.
        If m_ShopSaved Then
            ' SaveClick and a confirmed CancelClick set the flag to True before they close.
            e.Cancel = False
        Else
            ' Any close while the flag is False is undone, so unsaved changes cannot be thrown
            ' away without the question in CancelClick.
            e.Cancel = True
        End If

    End Sub


    '
    '####################################################################################################
    '# Sub-routine to close the Shop-Form
    '# ======================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub CancelClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' After a save the dialog has already closed, so in practice this question always appears.
        If Not m_ShopSaved Then
            If MessageBox.Show("Ihre Änderungen wurden noch nicht gespeichert." & vbCrLf & vbCrLf & _
                               "Trotzdem beenden?", _
                               "Hinweis", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' Unblocks closing and closes; nothing is written to the settings.
                m_ShopSaved = True
                ' Setting DialogResult on the modal form closes it, and Shop_FormClosing now lets
                ' the close through because the flag was just set.
                Me.DialogResult = DialogResult.Cancel

            Else
                ' Answering No keeps the dialog open with its edits, and every later close is
                ' still blocked.
                m_ShopSaved = False
            End If
        End If

    End Sub


    '
    '####################################################################################################
    '# Sub-routine if user changes the Data-Transfer-Type
    '# ===================================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub M_TransferTypeSelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_cbxTemp As ComboBox

        ' The handler assumes its sender is a ComboBox; CType throws for any other control.
        l_cbxTemp = CType(sender, ComboBox)

        ' The verify button is shown only for the "IDS-Connect" transfer type.
        If l_cbxTemp.SelectedItem.ToString = "IDS-Connect" Then
            VerifyIDS.Visible = True
        Else
            VerifyIDS.Visible = False
        End If

    End Sub


    '
    '####################################################################################################
    '# Sub-routine if user chooses to verify the IDS-Connection settings
    '# =================================================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub VerifyIDSClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_frmIDSConnect As IDS_Connect

        ' The dialog starts from the current field values and the stored ID, which is Nothing for
        ' a shop created with no item.
        l_frmIDSConnect = New IDS_Connect(m_UserID.Text, m_UserName.Text, m_Password.Text, m_IDSConnectID)

        ' Only OK copies the results back, and the URL field is overwritten too. Any other result
        ' leaves every field as it was.
        If l_frmIDSConnect.ShowDialog() = DialogResult.OK Then
            m_UserID.Text = l_frmIDSConnect.GetUserID
            m_UserName.Text = l_frmIDSConnect.GetUserName
            m_Password.Text = l_frmIDSConnect.GetPassword
            m_URL.Text = l_frmIDSConnect.GetURL
            m_IDSConnectID = l_frmIDSConnect.GetIDSConnectID
        End If

    End Sub


    '
    '####################################################################################################
    '# Sub-routine if user changes the File-Type
    '# ==========================================
    '#
    '#
    '# Input-Parameters:
    '#
    '#
    '# Output-Parameters:
    '#
    '####################################################################################################
    Sub M_FileTypeSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmNexmart As MailOrder

        ' Any file type containing "UGL" shows the UGL options, the same test that the constructor
        ' and SaveClick use.
        If InStr(m_FileType.text, "UGL") > 0 Then
            m_UGLOptions.Visible = True
        Else
            m_UGLOptions.Visible = False
        End If

        ' Clearing the list first means a change of file type discards the earlier choices; each
        ' case below then fills it again.
        m_TransferType.Items.Clear()

        Select Case m_FileType.Text

            Case "PDS"
                m_TransferType.Items.AddRange({"PDS (pdsmde.dat)"})

            Case "EXE"
                m_TransferType.Items.AddRange({"Programm ausführen"})

            Case "OCI"
                m_TransferType.Items.AddRange({"OCI"})

            Case "Softwedge"
                m_TransferType.Items.AddRange({"Tastatur-Steuerung"})

            Case "IDS"
                m_TransferType.Items.AddRange({"IDS-Connect"})

            Case "FTP (UGL)"
                m_TransferType.Items.AddRange({"FTP (Filetransfer)"})

            Case "FTP (UGS)"
                m_TransferType.Items.AddRange({"FTP (Filetransfer)"})

            Case "UGS"
                m_TransferType.Items.AddRange({"HTML (Standard)"})

            Case "FAX"
                m_TransferType.Items.AddRange({"FAX mit Preisen", "FAX ohne Preise", "Materialentnahme", "Preisanfrage"})

            Case "MoS"
                m_TransferType.Items.AddRange({"MoS"})

            Case "TIM"
                m_TransferType.Items.AddRange({"TAIFUN"})

            Case "KWP"
                m_TransferType.Items.AddRange({"KWP-Buchungsautomat"})

            Case "LabelWin"
                m_TransferType.Items.AddRange({"TEXT-Datei"})

            Case "NEXMART"
                m_TransferType.Items.AddRange({"CSV-Export", "E-Mail"})
                ' Every time "NEXMART" is chosen, this opens a separate non-modal MailOrder window
                ' with empty arguments.
                frmNexmart = New MailOrder("", "", "")
                frmNexmart.Show()

            Case "LeiLa"
                m_TransferType.Items.AddRange({"BI", "Weitere Lieferanten..."})

            ' An unknown file type, including the placeholder text, gets the full list of transfer
            ' types.
            Case Else
                m_TransferType.Items.AddRange({"CSV-Export", "E-Mail", "EASYSCAN", _
                                               "FAX mit Preisen", "FAX ohne Preise", _
                                               "FTP (Filetransfer)", "HTML (Standard)", "IDS-Connect", _
                                               "KWP-Buchungsautomat", "MoS", _
                                               "OCI", "PDS (pdsmde.dat)", "Programm ausführen", _
                                               "TAIFUN", "Tastatur-Steuerung", "TEXT-Datei", "UGS-Rücknahme"})

        End Select

        m_TransferType.SelectedItem = 0
        ' Every case adds at least one item, so Items(0) exists. The first entry becomes the shown
        ' transfer type, replacing whatever was there.
        m_TransferType.Text = CStr(m_TransferType.Items(0))
        ' The button is set to match the new text directly, because changing the text in code does
        ' not raise the selection-committed handler.
        VerifyIDS.Visible = (m_TransferType.Text = "IDS-Connect")

    End Sub

End Class
End Namespace
