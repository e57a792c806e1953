Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.IO
Imports System.Text

Namespace GalvoTra
Public Module Common

  ''' <summary>
  ''' This is the ANSI form of the Win32 call. It returns the number of characters copied into
  ''' lpReturnedString, not counting the terminating null.
  ''' </summary>
  Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (
    ByVal lpApplicationName As String,
    ByVal lpKeyName As String,
    ByVal lpDefault As String,
    ByVal lpReturnedString As System.Text.StringBuilder,
    ByVal nSize As Int32,
    ByVal lpFileName As String
  ) As Int32


#Region "Programm-Registry-Konfiguration"

  '#####################################################################
  '#################### Registry-Verwaltung ... ########################
  '#####################################################################
  Function GetProductRegKeyValue(p_Product As String, p_Key As String, p_Name As String, Optional p_Default As String = "") As String

    Dim rk As Microsoft.Win32.RegistryKey
    Dim rkstr As String

    rkstr = "SOFTWARE\BelreRio\" + p_Product + "\" + p_Key
    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkstr, True) 'lesend und schreibend öffnen
    If rk Is Nothing Then
      Return p_Default
    Else
      Dim value As String
      ' A missing value, an empty string and the text "False" all return p_Default, so a stored
      ' "False" can never be read back. Example: stored "False" with default "Ja" gives "Ja".
      value = rk.GetValue(p_Name, CType(p_Default, String)).ToString
      rk.Close()
      If value.Length = 0 Or value.ToString = "False" Then Return p_Default
      Return value
    End If

  End Function

  Sub SetProductRegKeyValue(p_Product As String, p_Key As String, p_Name As String, p_Value As String)

    Dim pCurrentRegKey, pCreateRegKey As String
    Dim rk As Microsoft.Win32.RegistryKey

    pCurrentRegKey = "SOFTWARE\BelreRio\" + p_Product + "\" + p_Key
    ' This path is relative to HKCU\SOFTWARE because CreateSubKey is called on the SOFTWARE key
    ' below. It creates all missing levels in one call.
    pCreateRegKey = "BelreRio\" + p_Product + "\" + p_Key
    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(pCurrentRegKey, True) 'lesend und schreibend öffnen
    If rk Is Nothing Then
      'unbekannter Pfad, hier Mitarbeiterverwaltung let./last./user
      rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", True) 'lesend und schreibend öffnen
      rk.CreateSubKey(pCreateRegKey)
      rk.Close()
    Else
      rk.Close()
    End If
    ' rk is closed in both cases, so the full path is opened again with write access
    ' before the value is set.
    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(pCurrentRegKey, True) 'erneut öffnen

    ' The value is always stored as a string.
    rk.SetValue(p_Name, p_Value)
    rk.Close()

  End Sub

  Sub DeleteProductRegKey(p_Product As String, p_Key As String)
    Dim rkstr As String
    Dim rk As Microsoft.Win32.RegistryKey

    rkstr = "SOFTWARE\BelreRio\" + p_Product
    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkstr, True) 'lesend und schreibend öffnen
    Try
      ' DeleteSubKey with True throws when the key is missing and also when it still has subkeys.
      ' A missing product key leaves rk as Nothing. All of these end in the log entry only.
      rk.DeleteSubKey(p_Key, True)
      rk.Close()
    Catch ex As Exception
      LogMessage(String.Format("DeleteProductRegKey-Fehler: {0} ({1}) konnte nicht gelöscht werden!", p_Key, p_Product))
    End Try
  End Sub

  Sub DeleteProductRegKeyValue(p_Product As String, p_Key As String, p_Name As String)
    Dim rkstr As String
    Dim rk As Microsoft.Win32.RegistryKey
    Dim value As String

    rkstr = "SOFTWARE\BelreRio\" + p_Product + "\" + p_Key
    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkstr, True) 'lesend und schreibend öffnen
    If Not IsNothing(rk) Then
      value = rk.GetValue(p_Name, "").ToString
      ' Only non-empty values are deleted. An existing value holding "" stays.
      If value.Length > 0 Then rk.DeleteValue(p_Name)
      rk.Close()
    End If

  End Sub

  Public Function IsMitetorProductInstalled(p_Product As String) As Boolean
    Dim rkstr As String
    Dim rk As Microsoft.Win32.RegistryKey

    rkstr = "SOFTWARE\BelreRio\" + p_Product
    ' The presence of the product key is the only test. Its values are not looked at.
    rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkstr) 'nur lesend öffnen
    If IsNothing(rk) Then
      Return False
    Else
      Return True
    End If

  End Function

  Public Function SetTrustedLocation(p_OfficeProduct As String, p_TrustedLocation As String) As Boolean
    ' Funktion setzt in der Regisry einen neuen vertrauenswürdigen Speicherort
    ' Aufruf: SetTrustedLocation("Excel", "C:\Test")
    ' oder   SetTrustedLocation("Word", "C:\Test")
    ' Bei erfolgreichem Eintragen -> True sonst False!

    Dim OfficeBasePath, RegPathOfficeLocations, key, keyTruLoc, keyTruLocPath As String
    Dim rkTrustedLocations, rkMainLevel, rkLocation As Microsoft.Win32.RegistryKey
    Dim IniValue As String
    Dim p_Return As Boolean = True
    Dim cLoc As Integer ' cLoc >> Counter der Einträge
    Dim lenLoc As String
    Dim oDrives() As DriveInfo
    Dim oDrive As DriveInfo
    Dim DriveName As String
    Dim bolExists As Boolean

    OfficeBasePath = "SOFTWARE\Microsoft\Office\"
    rkMainLevel = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(OfficeBasePath)
    ' Each subkey of the Office branch is tried. Those without Security\Trusted Locations for
    ' p_OfficeProduct give Nothing below and are skipped.
    For Each key In rkMainLevel.GetSubKeyNames
      RegPathOfficeLocations = OfficeBasePath & key & "\" & p_OfficeProduct & _
                   "\Security\Trusted Locations\"
      rkTrustedLocations = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegPathOfficeLocations, True) 'lesend und schreibend öffnen

      If Not IsNothing(rkTrustedLocations) Then ' open Office...
        ' With no existing entries cLoc stays -1 and the new subkey is named Location-1.
        cLoc = -1
        lenLoc = "Location"
        bolExists = False
        For Each keyTruLoc In rkTrustedLocations.GetSubKeyNames
          keyTruLocPath = RegPathOfficeLocations & keyTruLoc
          rkLocation = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyTruLocPath, False) 'nur lesend öffnen
          IniValue = rkLocation.GetValue("Path").ToString

          ' Exact, case-sensitive compare: "C:\Test" and "c:\test\" count as different locations.
          If IniValue = p_TrustedLocation Then 'schon vorhanden
            rkLocation.Close()
            bolExists = True
            Exit For
          Else ' Counter herausfinden
            rkLocation.Close()
            Dim Back As String
            ' Subkey names are "Location<n>" and the suffix after "Location" is parsed. cLoc is
            ' raised to n+1 whenever it is not above n, so Location0 and Location2 give 1, then 3, and
            ' the new entry becomes Location3. A non-numeric suffix makes Convert.ToInt64 throw,
            ' and this loop is outside the Try.
            Back = Mid(keyTruLoc, "Location".Length + 1)
            If cLoc <= Convert.ToInt64(Back) Then cLoc = Convert.ToInt64(Back) + 1 'falls ein Eintrag gelöscht wurde
          End If
        Next
        If Not bolExists Then
          Try
            'Herausfinden, ob es ein Netzwerk-Laufwerk ist
            DriveName = System.IO.Path.GetPathRoot(p_TrustedLocation).ToUpper()
            ' GetPathRoot gives "C:\" for "C:\Test", the same form as DriveInfo.Name. A UNC path
            ' has no drive to match, so AllowNetworkLocations is not set for it here.
            oDrives = System.IO.DriveInfo.GetDrives()
            For Each oDrive In oDrives
              If oDrive.Name = DriveName And oDrive.DriveType = DriveType.Network Then 'suchen nach dem Namen
                ' The flag goes on this Office version's Trusted Locations key, not on the new
                ' entry.
                rkTrustedLocations.SetValue("AllowNetworkLocations", 1, Microsoft.Win32.RegistryValueKind.DWord)
              End If
            Next

            ' neu eintragen .vertrauenswürdige Speicherorte
            lenLoc = "Location" & cLoc.ToString & "\"
            rkTrustedLocations.CreateSubKey(lenLoc)
            lenLoc = RegPathOfficeLocations & lenLoc
            rkLocation = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(lenLoc, True)
            rkLocation.SetValue("Path", p_TrustedLocation)
            ' Date and time are written in the current culture's short format.
            rkLocation.SetValue("Date", Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString)
            rkLocation.SetValue("Description", "MelroTra vertrauenswürdiger Speicherort")
            rkLocation.Close()
          Catch ex As Exception ' Es darf Netzwerk-Pfad beim schreiben nicht abgefragt werden!
            ' The loop carries on with the remaining Office versions. One failed version is enough
            ' for False.
            p_Return = False
            LogMessage("SetTrustedLocation: Vertrauenswürdiger Speicherort konnte für " & p_TrustedLocation & _
                "nicht in die Registry geschrieben werden" & ex.Message)
          End Try
        End If
      End If
      If Not IsNothing(rkTrustedLocations) Then rkTrustedLocations.Close()
    Next

    rkMainLevel.Close()
    Return p_Return
  End Function

  Public Sub RegistryBackup(Optional p_StartKey As String = "")
    ' erzeugt der in der Registry unter  > HKEY_CURRENT_USER\<p_StartKey> angegebenen  Verzweigung
    ' eine Sicherungsdatei
    Dim dlgSaveFile As OpenFileDialog
    Dim strMessage As String
    Dim strAllSettings As String
    Dim strStartKey As String
    Dim rkRegistry As Microsoft.Win32.RegistryKey

    ' An empty p_StartKey backs up the whole branch used by the Get/Set functions above. Otherwise
    ' it backs up HKCU\SOFTWARE\<p_StartKey>.
    strStartKey = IIf(p_StartKey.Length = 0, "SOFTWARE\BelreRio\", String.Format("SOFTWARE\{0}\", p_StartKey))
    ' Without the trailing backslash: Mono keeps it in the key's name, and the subkeys' names
    ' written below would get a double one that RegistryRestore cannot open.
    rkRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strStartKey.TrimEnd("\"c), True)
    strAllSettings = GetRecursiveRegistry(rkRegistry)
    rkRegistry.Close()

    LogMessage(String.Format("Registry-Values for '{0}':{1}{2}{1}", strStartKey, vbCrLf, strAllSettings))

    ' An OpenFileDialog serves as the save dialog, and CheckFileExists False lets a new name be
    ' typed. Cancel leaves FileName empty, which ends the backup.
    dlgSaveFile = New OpenFileDialog
    dlgSaveFile.Filter = "Registry-Datei|*.reg"
    dlgSaveFile.CheckFileExists = False
    dlgSaveFile.AddExtension = True
    dlgSaveFile.DefaultExt = ".reg"
    dlgSaveFile.Title = "Sicherungs-Dateiname..."
    dlgSaveFile.ShowDialog()
    If dlgSaveFile.FileName.Length = 0 Then Exit Sub

    Using sw As System.IO.StreamWriter = New StreamWriter(dlgSaveFile.FileName)
      ' This header line lets regedit import the file by double-click.
      sw.Write(String.Format("Windows Registry Editor Version 5.00{0}{0}{1}", vbCrLf, strAllSettings))
    End Using

    strMessage = String.Format("Die Einstellungen wurden gespeichert unter{1}{1}'{0}'.Einlesen der Optionen über Menü 'Extras'.{1}{1}" +
                               "Sie können diese Einstellungen mit einem Doppel-Klick im Datei-Explorer für einen anderen angemeldeten Benutzer{1}übernehmen.{1}{1}ACHTUNG:{1}{1}Hierzu muss die Datei auf der lokalen Festplatte gespeichert sein!", dlgSaveFile.FileName, vbCrLf)
    MsgBox(strMessage, MsgBoxStyle.Information)

  End Sub

  Public Function GetRecursiveRegistry(p_RegKey As Microsoft.Win32.RegistryKey) As String
    Dim thisName As String
    Dim thisKey As Microsoft.Win32.RegistryKey
    Dim fullRegKeyName As String
    Dim returnString As String

    ' RegistryKey.ToString gives the full name including HKEY_CURRENT_USER, so each section header
    ' has the form of a regedit key line.
    returnString = String.Format("[{0}]{1}", p_RegKey.ToString, vbCrLf)
    For Each thisName In p_RegKey.GetValueNames
      ' Every value is written as a quoted string whatever its registry type. A DWORD therefore
      ' comes back from RegistryRestore as a string value.
      returnString = String.Format("{0}""{1}""=""{2}""{3}", returnString, thisName, p_RegKey.GetValue(thisName), vbCrLf)
    Next

    If p_RegKey.SubKeyCount = 0 Then Return returnString

    For Each thisName In p_RegKey.GetSubKeyNames
      fullRegKeyName = String.Format("{0}\{1}", p_RegKey.Name, thisName)
      ' The hive prefix is cut off so the child can be opened relative to CurrentUser.
      fullRegKeyName = Replace(fullRegKeyName, String.Format("{0}\", Microsoft.Win32.Registry.CurrentUser.ToString), "")
      thisKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(fullRegKeyName)
      returnString = String.Format("{0}{1}{2}", returnString, GetRecursiveRegistry(thisKey), vbCrLf)
      thisKey.Close()
    Next

    Return returnString
  End Function

  Public Sub RegistryRestore(Optional p_Filename As String = "")

    Dim strMessage As String
    Dim dlgOpenFile As OpenFileDialog

    If p_Filename.Length = 0 Then
      dlgOpenFile = New OpenFileDialog
      dlgOpenFile.Filter = "Registry-Datei|*.reg"
      dlgOpenFile.CheckFileExists = True
      dlgOpenFile.AddExtension = True
      dlgOpenFile.DefaultExt = ".reg"
      dlgOpenFile.Title = "Rücksicherungs-Dateiname..."
      dlgOpenFile.ShowDialog()
      If dlgOpenFile.FileName.Length = 0 Then Exit Sub
      p_Filename = dlgOpenFile.FileName
    End If

    Dim thisKey As Microsoft.Win32.RegistryKey
    Dim currentRegKey As String

    ' Reads the format written by GetRecursiveRegistry line by line. Each value belongs to the
    ' last header read before it.
    Using sr As New System.IO.StreamReader(p_Filename)
      While sr.EndOfStream = False
        Dim slRead As String
        Dim rkTarget As String
        Dim strSplitted() As String
        Dim Cnt As Integer
        Dim rkCurrent As Microsoft.Win32.RegistryKey
        Dim strDelimitedByEqual() As String
        Dim strWithoutQuotationMarks As String

        slRead = sr.ReadLine

        'Key lesen Key != Subkey
        If InStr(slRead, "]") Then
          LogMessage(String.Format("Create Registry-Key '{0}'", slRead))
          rkTarget = Replace(Replace(slRead, "[", ""), "]", "")
          ' Only the HKEY_CURRENT_USER prefix is removed. A header naming another hive is created
          ' as a subkey of HKEY_CURRENT_USER.
          rkTarget = Replace(rkTarget, String.Format("{0}\", Microsoft.Win32.Registry.CurrentUser.ToString), "")
          strSplitted = Split(rkTarget, "\")
          rkTarget = ""
          ' Each level is opened or created in turn, e.g. SOFTWARE, then SOFTWARE\X, then
          ' SOFTWARE\X\Y, logging which ones were new.
          For Cnt = 0 To strSplitted.GetUpperBound(0)
            rkTarget = String.Format(IIf(rkTarget.Length <> 0, "{0}\{1}", "{0}{1}"), rkTarget, strSplitted(Cnt))
            rkCurrent = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkTarget)
            If IsNothing(rkCurrent) Then 'Wenn nicht vorhanden
              rkCurrent = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(rkTarget)
              LogMessage(String.Format("Create Sub-Key '{0}'", rkTarget))
            Else
              LogMessage(String.Format("Already exists Sub-Key '{0}'", rkTarget))
            End If
            rkCurrent.Close()
          Next

          currentRegKey = rkTarget
        End If

        If InStr(slRead, "=") Then
          ' All quotes are dropped and the line is split at every "=". Only the first two parts
          ' are used, so "Pfad"="a=b" is stored as Pfad = a.
          strWithoutQuotationMarks = Replace(slRead, """", "")
          strDelimitedByEqual = Split(strWithoutQuotationMarks, "=")
          If strDelimitedByEqual.GetUpperBound(0) = 0 Then Continue While 'Hier können einzelne Key-Values nachträglich überblättert werden!

          thisKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(currentRegKey, True)
          ' All values are restored as strings.
          thisKey.SetValue(strDelimitedByEqual(0), strDelimitedByEqual(1))
          LogMessage(String.Format("Creating '{0}'='{1}' at key '{2}'", strDelimitedByEqual(0), strDelimitedByEqual(1), thisKey.ToString))
          thisKey.Close()
        End If

      End While

    End Using

    strMessage = String.Format("Die Einstellungen aus {1}{1}'{0}' übernommen.{1}{1}Bitte den GalvoTra ggfs. erneut starten.{1}Damit die Einstellungen wirksam werden.", p_Filename, vbCrLf)
    MsgBox(strMessage, MsgBoxStyle.Information)

  End Sub

  ''' <summary>
  ''' Registry-Werte in der Registry speichern
  ''' </summary>
  ''' <param name="p_Key">Registry-Key - z.B. "Produkte"</param>
  ''' <param name="p_Name">Name des Parameters - z.B. "MelroTra"</param>
  ''' <param name="p_Value">zu Speichernder Parameters-Wert</param>
  ''' <remarks>
  '''  Die Aufruf-Funktion
  '''  SetProductRegKeyValue("GalvoTra", p_Key, p_Name, p_Value)
  ''' erzeugt in der Registry:
  ''' >> "HKEY_CURRENT_USER\Software\BelreRio\GalvoTra\<p_Key><p_Name>  with values = <p_Value>"
  ''' </remarks>
  Sub SetRegKeyValue(ByVal p_Key As String, ByVal p_Name As String, ByVal p_Value As String)
    SetProductRegKeyValue("GalvoTra", p_Key, p_Name, p_Value)
  End Sub

  ''' <summary>
  ''' Registry-Parameter mit Ihrem Wert aus der Registry auslesen
  ''' </summary>
  ''' <param name="p_Key">Registry-Key, z.B. "Produkte"</param>
  ''' <param name="p_Name">Registry-Wert, z.B. "GalvoTra"</param>
  ''' <param name="p_Default">Default-Wert, wenn der RegValue not exists</param>
  ''' <returns>Die Aufruf-Funktion 
  '''  GetProductRegKeyValue("GalvoTra", p_Key, p_Name, p_Default)
  ''' erzeugt in der Registry
  ''' >> "Key HKEY_CURRENT_USER\Software\BelreRio\GalvoTra\<p_Key>, Value <p_Name>"
  ''' </returns>
  Function GetRegKeyValue(ByVal p_Key As String, ByVal p_Name As String, Optional ByVal p_Default As String = "") As String
    Return GetProductRegKeyValue("GalvoTra", p_Key, p_Name, p_Default)
  End Function

  ''' <summary>
  ''' löscht einen Registry-Parameter
  ''' </summary>
  ''' <remarks>Die Aufruf-Funktion
  '''  DeleteProductRegKey("GalvoTra", p_Key)
  ''' löscht in der Registry
  ''' >> "HKEY_CURRENT_USER\Software\BelreRio\GalvoTra\<p_Key>"
  ''' warum an dieser Stelle, ich kann es mir nicht mehr erklären???</remarks>
  Sub DeleteRegKey(p_Key As String)
    DeleteProductRegKey("GalvoTra", p_Key)
  End Sub

  ''' <summary>
  ''' löscht einen Registry-Parameter
  ''' </summary>
  ''' <remarks>Die Aufruf-Funktion
  ''' DeleteProductRegKeyValue("GalvoTra", p_Key, p_Name)
  ''' löscht in der Registry
  ''' >> "HKEY_CURRENT_USER\Software\BelreRio\GalvoTra\<p_Key> <p_Name>"
  ''' warum an dieser Stelle, ich kann es mir nicht mehr erklären???</remarks>
  Sub DeleteRegKeyValue(p_Key As String, p_Name As String)
    DeleteProductRegKeyValue("GalvoTra", p_Key, p_Name)
  End Sub

  Sub ReorgShops()
    Dim rkRegistry As Microsoft.Win32.RegistryKey
    Dim rkstr As String
    Dim i As Integer
    Dim Name As String
    Dim string_Array() As String

    ' Mono's registry gives key names in lower case: they are mapped back to the names of the
    ' sections and of the shop list.
    Dim l_Names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    For Each Name In {"Allgemein", "Mitarbeiterverwaltung", "Shops", "System"}
      l_Names(Name) = Name
    Next
    For i = 1 To CInt(Val(GetRegKeyValue("Shops", "TotalShops", "0")))
      Name = GetRegKeyValue("Shops", i.ToString, "")
      If Name.Length > 0 Then l_Names(Name) = Name
    Next
    ' Shops is cleared and rebuilt from scratch on every call.
    DeleteRegKey("Shops")
    rkstr = "SOFTWARE\BelreRio\GalvoTra"
    rkRegistry = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkstr) 'nur lesend öffnen
    ' Any failure, including a missing application key, is swallowed.
    Try
      string_Array = rkRegistry.GetSubKeyNames()
      i = 0
      For Each Name In string_Array
        If l_Names.ContainsKey(Name) Then Name = l_Names(Name)
        ' Every subkey other than these four sections counts as a shop, numbered from 1 in
        ' GetSubKeyNames order. Example: Allgemein, Nord, Sued and System give Shops\1 = Nord,
        ' Shops\2 = Sued and TotalShops = 2.
        Select Case Name
          Case "Allgemein"
          Case "Mitarbeiterverwaltung"
          Case "Shops"
          Case "System"
          Case Else
            i += 1
            SetRegKeyValue("Shops", i.ToString, Name)
        End Select
      Next
      SetRegKeyValue("Shops", "TotalShops", i.ToString)
    Catch ex As Exception

    End Try
  End Sub

  Function LoadOnStartup(p_TrueOrFalse As Boolean) As Boolean
    Dim bolReturn As Boolean = True
    Try
      Dim key As String
      ' Writing under HKEY_LOCAL_MACHINE normally needs administrative rights. Any failure returns
      ' False.
      key = "HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Run"
      If p_TrueOrFalse = True Then
        My.Computer.Registry.SetValue(key, My.Application.Info.AssemblyName, My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
      Else
        ' Turning autostart off writes an empty value instead of removing it.
        My.Computer.Registry.SetValue(key, My.Application.Info.AssemblyName, "")
      End If
    Catch ex As Exception
      bolReturn = False
    End Try
    Return bolReturn
  End Function

#End Region

#Region "File-Dialogs und Dir-Auslesen ..."

  Function INIReader(ByVal INIFile As String, ByVal Section As String, ByVal Key As String, ByVal sDefault As String) As String
    Dim resultLength As Int32
    ' At most nSize - 1 characters are copied, so values longer than 255 are cut.
    Dim sb As New System.Text.StringBuilder(256)
    resultLength = GetPrivateProfileString(Section, _
                                           Key, _
                                           sDefault, _
                                           sb, _
                                           sb.Capacity, _
                                           INIFile)
    ' A missing key returns sDefault through the API, so String.Empty comes back only when the
    ' value or the default is empty.
    If resultLength > 0 Then
      Return sb.ToString.Substring(0, resultLength)
    Else
      Return String.Empty
    End If
  End Function

  Function DialogFileSaveAs( _
      Optional ByVal defaultPath As String = "", _
      Optional ByVal defaultFilename As String = "", _
      Optional ByVal defaultExt As String = ".UGS", _
      Optional ByVal defaultFilter As String = "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*", _
      Optional ByVal defaultAskToOverride As Boolean = True) As String

    Dim dlg As New SaveFileDialog
    Dim returnValue As DialogResult = DialogResult.Cancel

    dlg.InitialDirectory = defaultPath
    dlg.DefaultExt = defaultExt
    ' NormalizeFilename drops empty path segments before the name is shown.
    dlg.FileName = Common.NormalizeFilename(defaultFilename)
    dlg.Filter = defaultFilter
    dlg.OverwritePrompt = defaultAskToOverride

    returnValue = dlg.ShowDialog()
    ' Only Cancel maps to "". Any other result returns the chosen name.
    If returnValue = DialogResult.Cancel Then
      Return ""
    Else
      Return dlg.FileName
    End If

  End Function

  Function DialogFileOpen( _
      Optional ByVal defaultPath As String = "", _
      Optional ByVal defaultFilename As String = "", _
      Optional ByVal defaultExt As String = ".UGS", _
      Optional ByVal defaultFilter As String = "UGS Dateien (*.ugs)|*.ugs|Alle Dateien (*.*)|*.*") As String

    Dim dlg As New OpenFileDialog
    Dim returnValue As DialogResult = DialogResult.Cancel

    dlg.InitialDirectory = defaultPath
    dlg.DefaultExt = defaultExt
    dlg.FileName = defaultFilename
    dlg.Filter = defaultFilter

    returnValue = dlg.ShowDialog()
    If returnValue = DialogResult.Cancel Then
      Return ""
    Else
      Return dlg.FileName
    End If

  End Function

  Function GetDirectory(Optional ByVal defaultPath As String = "") As String
    Dim dlg As New FolderBrowserDialog
    Dim returnValue As DialogResult = DialogResult.Cancel

    dlg.SelectedPath = defaultPath
    returnValue = dlg.ShowDialog()
    ' Cancel returns defaultPath, so callers cannot tell cancel from choosing the same folder.
    If returnValue = DialogResult.Cancel Then
      Return defaultPath
    Else
      Return dlg.SelectedPath
    End If
  End Function

  Public Function FileLineCount(ByVal Filename As String) As Integer
    Dim rtv As Integer = 0
    Using stm As New FileStream(Filename, FileMode.Open, FileAccess.Read)
      Dim byf_length As Integer = 16384
      ' VB bounds are inclusive, so the array has byf_length + 1 bytes.
      Dim byf(byf_length) As Byte
      Dim act_read As Integer = 0
      Do
        act_read = stm.Read(byf, 0, byf_length)
        Dim loc As Integer = -1
        Do
          ' Only carriage-return bytes (13) are counted. A file with bare LF line ends gives 0,
          ' and a last line without CR is not counted.
          loc = Array.IndexOf(byf, CByte(13), loc + 1, act_read - loc - 1)
          If loc >= 0 Then rtv += 1
        Loop Until loc < 0
      Loop Until act_read = 0
      stm.Close()
    End Using
    Return rtv
  End Function

  Function FolderExists(ByVal FolderPath As String) As Boolean
    Dim mydir As DirectoryInfo = New DirectoryInfo(FolderPath)
    Return mydir.Exists()
  End Function

  Function FileExists(ByVal FileFullPath As String, _
                      Optional ByVal LastAccessDate As Date = #12:00:00 AM#) As Boolean

    Dim MyFile As FileInfo

    ' Verify that there is a file name.
    If FileFullPath.Length = 0 Then
      Return False
    End If

    ' Returns True only if the file exists and was written strictly after LastAccessDate.
    MyFile = New FileInfo(FileFullPath)

    ' If the user just wants to check if there
    ' is a filename.
    If IsNothing(LastAccessDate) Then
      Return MyFile.Exists
    End If

    ' If the file exists, check the user's 
    ' LastAccessDate value against the file's
    ' system reported LastWriteTime value.
    ' Otherwise, the file does not exist so 
    ' return a value of False.
    If MyFile.Exists Then
      ' If the file's LastWriteTime is more recent
      ' than the user's LastAccessDate
      ' then return True otherwise return False.
      If DateTime.Compare(MyFile.LastWriteTime, _
                          LastAccessDate) > 0 Then
        Return True
      Else
        Return False
      End If
    Else
      Return False
    End If

  End Function

  Public Function IsFileInUse(ByVal fullFilePath As String) As Boolean
    Dim intResult As Integer = FreeFile()

    ' Opening for ReadWrite with LockReadWrite fails while another process holds the file. Any
    ' failure, including missing rights, counts as in use. A missing file is not tested.
    If System.IO.File.Exists(fullFilePath) Then
      'Try open file for read, write
      Try
        'Open for Write access or Binary
        FileOpen(intResult, fullFilePath, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
      Catch
        'File is in use by someone else
        Return True
      Finally
        'Close it
        FileClose(intResult)
      End Try
    End If
  End Function

  Function ListDirectory(ByVal p_RootDirectory As String, Optional p_IncludeFiles As Boolean = False) As List(Of String)
    Dim Files() As String
    Dim Directories() As String
    Dim iDir As Integer
    Dim iFile As Integer
    Dim rootDir() As String
    Dim currDir As String
    Dim lsList As List(Of String)
    Dim l_RootDirectory As String

    ' The trailing backslash makes the split below end in an empty segment, which is skipped.
    l_RootDirectory = IIf(p_RootDirectory.EndsWith("\"), p_RootDirectory, p_RootDirectory & "\")
    lsList = New List(Of String)
    ' Both calls throw if the folder does not exist.
    Files = Directory.GetFiles(l_RootDirectory)
    Directories = Directory.GetDirectories(l_RootDirectory)
    rootDir = l_RootDirectory.Split(CType("\", Char()))
    currDir = ""

    ' The list starts with every ancestor of the root: "C:\UGS\Daten" gives "C:\", "C:\UGS\" and
    ' "C:\UGS\Daten\". The direct subfolders follow, then the files if asked. Nothing is
    ' recursive.
    For iDir = 0 To UBound(rootDir, 1)
      If rootDir(iDir).Length > 0 Then
        currDir = currDir & rootDir(iDir) & "\"
        lsList.Add(currDir)
      End If
    Next
    For iDir = 0 To UBound(Directories, 1)
      lsList.Add(Directories(iDir))
    Next
    If p_IncludeFiles = True Then
      For iFile = 0 To UBound(Files, 1)
        lsList.Add(Files(iFile))
      Next
    End If
    Return lsList
  End Function

  Function NormalizeFilename(p_Filename As String, Optional p_Extensions As String = "") As String
    Dim rv As String = "" 'Rückgabe-Wert
    Dim Drive As String = "" 'Laufwerk
    Dim Path() As String
    Dim DirName As String

    ' The text before the first ":", plus ":", is taken as the drive.
    Path = Split(p_Filename, ":")
    If Path.GetUpperBound(0) > 0 Then Drive = String.Format("{0}:", Path(0))
    ' Empty segments are dropped, so "C:\\Daten\\x.ugs" becomes "C:\Daten\x.ugs" and the leading
    ' backslashes of a UNC path are lost.
    Path = Split(p_Filename, "\")
    For Each DirName In Path
      If DirName.Length > 0 Then
        If Drive.Length > 0 Then
          rv = Drive
          Drive = ""
        ElseIf rv.Length = 0 Then
          rv = DirName
        Else
          rv = String.Format("{0}\{1}", rv, DirName)
        End If
      End If
    Next
    Return rv
  End Function

#End Region

  Public Sub MITETOR_ArtikelDeepLink()
    Dim _count As Long
    Dim _Str As String
    Dim sResponse As String
    Dim bytes() As Byte
    Dim postData As String
    Dim header As String
    Dim Rows() As String
    Dim sText As String

    Dim wb As System.Windows.Forms.WebBrowser
    Dim url As String

    wb = New System.Windows.Forms.WebBrowser()
    url = "https://www.gconlineplus.de/ids.aspx"
    _count = 0
    _Str = ""
    postData = "action=ADL&kndnr=KUNDE01&name_kunde=MUSTERKUNDE&version=1.3&pw_kunde=<PASSWORT>&ghnummer=4021598002364&hookurl=www.test.de"
    bytes = System.Text.Encoding.UTF8.GetBytes(postData)
    header = "Content-Type: application/x-www-form-urlencoded" & vbCrLf
    ' Post data together with this header is sent as a form POST.
    wb.Navigate(url, "", bytes, header)
    Do
      System.Windows.Forms.Application.DoEvents()
    Loop Until wb.ReadyState = System.Windows.Forms.WebBrowserReadyState.Complete
    sResponse = wb.Document.Body.InnerHtml
    Rows = sResponse.Split(CType(" ", Char()))
    For Each sText In Rows
      If sText = "Artikelnummer" Then System.Diagnostics.Debugger.Break()
    Next
  End Sub

  Sub ArtikelDeepLink() 'Absturz der Anwendung????
    ' http://www.java-forum.org/internet-netzwerk/95122-webrequest-post-request-erzeugen.html
    Dim webReq As System.Net.HttpWebRequest
    Dim resp As System.Net.HttpWebResponse
    Dim requestStream As System.IO.Stream
    Dim responseStream As System.IO.Stream
    Dim reader As System.IO.StreamReader
    Dim responseFromServer As String

    Dim post As String
    Dim postReqByte() As Byte
    Dim reqString As String
    Dim sUrl As String

    sUrl = "https://www.gconlineplus.de/ids.aspx"

    webReq = System.Net.HttpWebRequest.Create(sUrl)
    webReq.Method = "POST"
    webReq.ContentType = "application/x-www-form-urlencoded"

    post = String.Format("action={0}&kndnr={1}&name_kunde={2}&version={3}&pw_kunde={4}&ghnummer={5}&hookurl={6}",
                                    "ADL", "KUNDE01", "MUSTERKUNDE", "1.3", "<PASSWORT>", "PPB1545", "www.test.de")

    reqString = post
    postReqByte = System.Text.Encoding.UTF8.GetBytes(reqString)
    ' ContentLength has to be set before GetRequestStream. It is the byte count, so "ä" counts 2
    ' in UTF-8.
    webReq.ContentLength = postReqByte.Length
    requestStream = webReq.GetRequestStream
    requestStream.Write(postReqByte, 0, postReqByte.Length)
    requestStream.Close()
    resp = CType(webReq.GetResponse, System.Net.HttpWebResponse)
    responseStream = resp.GetResponseStream
    reader = New System.IO.StreamReader(responseStream)
    responseFromServer = reader.ReadToEnd
    reader.Close()
    responseStream.Close()
    resp.Close()
  End Sub

  Public Function DownloadFile(ByVal strURL As String, ByVal strFolder As String, Optional ByRef mitetorStatusBar As ProgressBar = Nothing) As String
    Dim buffer(32768) As Byte
    Dim size As Integer
    Dim fleLocalFile As IO.FileStream
    Dim binIn As IO.BinaryReader
    Dim binOut As IO.BinaryWriter
    Dim hwrFileRequest As Net.HttpWebRequest
    Dim hweResponse As Net.HttpWebResponse
    Dim strFile() As String
    Dim strLocalFullPath As String
    Dim intCounter As Integer

    If IsNothing(mitetorStatusBar) = False Then ' Ansteuerung eines ProgressBar -Control im Toolbar...
      mitetorStatusBar.Visible = True
      mitetorStatusBar.Value = 0
    End If

    'Webrequest erstellen
    hwrFileRequest = Net.HttpWebRequest.Create(strURL)
    hwrFileRequest.ProtocolVersion = Net.HttpVersion.Version10

    hweResponse = hwrFileRequest.GetResponse
    'Webantwort erstellen
    Try

    strFile = hweResponse.ResponseUri.ToString.Split(CChar("/"))
    'Dateinamen erhalten
    strLocalFullPath = strFolder + "\" + strFile(strFile.GetUpperBound(0))

    ' The file name is the last "/" segment of the final response URI after any redirects, so
    ' ".../files/data.csv" gives "data.csv". A URI ending in "/" gives no name. FileMode.Create
    ' overwrites an existing file.
    fleLocalFile = New IO.FileStream(strLocalFullPath, IO.FileMode.Create)
    'Lokal File erstellen
    binIn = New IO.BinaryReader(hweResponse.GetResponseStream)
    'Reader für Response vorbereiten
    binOut = New IO.BinaryWriter(fleLocalFile)
    'Writer vorbereiten
    intCounter = 1 ' ProgressBar-Control im Toolbar...
    Do 'Schleife um alle Daten zu speichern in KB-Rhythmus
      ' Read returns 0 only at the end of the stream, which ends the loop. The last Write of 0
      ' bytes does nothing.
      size = binIn.Read(buffer, 0, 32768)
      binOut.Write(buffer, 0, size)
      intCounter = intCounter + 1 ' ProgressBar-Control im Toolbar...

      If IsNothing(mitetorStatusBar) = False Then ' Ansteuerung eines ProgressBar -Control im Toolbar...
        ' intCounter counts chunks. Past the bar's Maximum the bar is held at 75.
        If intCounter > mitetorStatusBar.Maximum Then
          mitetorStatusBar.Value = 75
        Else
          mitetorStatusBar.Value = intCounter
        End If
        mitetorStatusBar.Update()
      End If
    Loop Until size = 0
    Finally
    'Reader und Writer schließen + File (IO.Stream) schließen
    If binOut IsNot Nothing Then binOut.Close()
    If binIn IsNot Nothing Then binIn.Close()
    If fleLocalFile IsNot Nothing Then fleLocalFile.Close()
    hweResponse.Close()
    End Try
    If IsNothing(mitetorStatusBar) = False Then ' Ansteuerung eines ProgressBar -Control im Toolbar...
      mitetorStatusBar.Visible = False
    End If
    Return strLocalFullPath
    'Für Prozess-Pipeline den Namen als Rückgabe
  End Function

  ''' <summary>
  ''' DEFINIEREN EINES EIGENEN CERTIFICATHANDLER UM HTTPS_REQUEST ZU VERHINDERN
  ''' </summary>
  Public Function KlarPrisRemoteCertificateValidationCallback(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
    ' Returns True only when the certificate passed validation with no policy errors.
    Return sslPolicyErrors = SslPolicyErrors.None
  End Function

  Public Function mitetorHttpWebRequest(ByVal strURL As String) As IO.Stream
    Dim bolIsOK As Boolean = False
    Dim mitetorWebReq As Net.HttpWebRequest
    Dim mitetorResponse As Net.HttpWebResponse
    Try
      If Left(strURL, 5).ToUpper = "HTTPS" Then
        ' ServicePointManager is process-wide, so after the first HTTPS call every later request
        ' in the process uses TLS 1.2 only.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
      End If
      mitetorWebReq = Net.WebRequest.CreateHttp(strURL)
      mitetorResponse = CType(mitetorWebReq.GetResponse, Net.HttpWebResponse)
    Catch ex As Net.WebException
      MsgBox("Internet-Verbindungsfehler (" & ex.Status.ToString & "): " & ex.Message)
      ' After a connection error callers get an empty stream, not Nothing.
      Return IO.Stream.Null
    End Try

    ' The response is not closed here. The caller owns the stream and must close it to free the
    ' connection.
    Return mitetorResponse.GetResponseStream()
  End Function

  Function IsOnlineConnectionAvailable() As Boolean
    Try
      ' Any response counts as online. Any exception, including an HTTP error status, counts as
      ' offline.
      Dim myRequest As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create("http://www.google.de"), System.Net.HttpWebRequest)
      Dim myResponse As System.Net.WebResponse = myRequest.GetResponse
      myResponse.Close()
      Return True
    Catch ex As Exception
      Try
        LogMessage("Online-Verbindungsfehler: " & ex.Message)
      Catch
      End Try
      Return False
    End Try
  End Function

  Public Function StringToDouble(ByVal p_String As String) As Double
    Dim nsStyles As System.Globalization.NumberStyles
    Dim ciCulture As System.Globalization.CultureInfo
    Dim dblResult As Double

    nsStyles = Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite Or Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowTrailingSign Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowThousands Or Globalization.NumberStyles.AllowCurrencySymbol
    ' German format: "1.234,56" gives 1234.56 and "1,5" gives 1.5. "1.5" is read with "." as
    ' thousands separator, giving 15.
    ciCulture = System.Globalization.CultureInfo.CreateSpecificCulture("de-DE")
    ' TryParse leaves 0 on failure, so unparsable text returns 0, the same as "0".
    Double.TryParse(p_String, nsStyles, ciCulture, dblResult)
    Return dblResult
  End Function

  Public Function SplitRawData(p_RawData As String) As List(Of String)
    Dim ls() As String
    Dim i As Integer
    Dim lsCompressedArray As List(Of String)
    Dim iTotal As Integer
    Dim iReturn As Integer = -1

    lsCompressedArray = New List(Of String)
    ' Only single spaces separate, and runs of spaces are squeezed out in place below. "a  b c"
    ' gives a, b, c. An empty or all-space string gives an empty list.
    ls = Split(p_RawData, " ")

    '  ' nur einzelne, durch leere Leerzeichen getrennte Elemente übernehmen
    For i = 0 To ls.Length() - 1
      If ls(i) <> "" Then
        iReturn += 1
        ls(iReturn) = ls(i)
      End If
    Next
    iTotal = iReturn
    ' With no items iTotal is -1, which ReDim turns into an empty array.
    ReDim Preserve ls(iTotal) '' neues Array mit enderer Länge definieren

    For i = 0 To ls.Length() - 1
      lsCompressedArray.Add(ls(i))
    Next
    Return lsCompressedArray
  End Function

  Public Function UmlauteNormalisieren(ByVal sText As String) As String

    If sText.Length = 0 Then Return sText

    ' sichtbare Umlaute
    sText = Replace(sText, "ä", "ae")
    sText = Replace(sText, "ö", "oe")
    sText = Replace(sText, "ü", "ue")

    sText = Replace(sText, "Ä", "Ae")
    sText = Replace(sText, "Ö", "Oe")
    sText = Replace(sText, "Ü", "Ue")
    sText = Replace(sText, "ß", "ss")

    '  ' Mögliche Darstellungen, nicht verwendeter Umlaute

    sText = Replace(sText, "Ã¤", "ae")
    sText = Replace(sText, "Ã¶", "oe")
    sText = Replace(sText, "Ã¼", "ue")

    sText = Replace(sText, "Ä", "Ae")
    sText = Replace(sText, "Ã–", "Oe")
    sText = Replace(sText, "Ãœ", "Ue")
    sText = Replace(sText, "ÃŸ", "ss")

    sText = Replace(sText, "õ", "ae")
    sText = Replace(sText, "÷", "oe")
    sText = Replace(sText, "³", "ue")

    sText = Replace(sText, "─", "Ae")
    sText = Replace(sText, "Í", "Oe")
    sText = Replace(sText, "▄", "Ue")
    sText = Replace(sText, "▀", "ss")

    ' Chr maps 128 to 255 through the system ANSI code page, so which characters these replace
    ' depends on the machine.
    sText = Replace(sText, Chr(132), "ae")
    sText = Replace(sText, Chr(148), "oe")
    sText = Replace(sText, Chr(129), "ue")

    sText = Replace(sText, Chr(153), "Oe")
    sText = Replace(sText, Chr(154), "Ue")

    sText = Replace(sText, "á", "ss") ' á statt ß (Chr 225)

    UmlauteNormalisieren = sText
  End Function

  Public Function IsEAN(p_Nr As String) As Boolean
    Dim Checksum As Integer = 0
    Dim bc As Integer = 0
    Dim i As Integer

    ' The length check and the regex together require 13 digits. \d also matches non-ASCII digits,
    ' which then make Convert throw and give False.
    If p_Nr.Length <> 13 Then Return False
    Dim ean13Matchpattern = System.Text.RegularExpressions.Regex.Match(p_Nr, "\d{13,13}")
    If Not ean13Matchpattern.Success Then Return False

    Try
      'Berechnung lt. DIN-Normung...
      Checksum = 0
      ' The first 12 digits get weight 1 at odd and 3 at even positions. Example 4006381333931: 20
      ' + 3 × 23 = 89, and 10 − 9 = 1 matches the last digit. A sum ending in 0 gives 10, which
      ' becomes 0.
      For i = 1 To (Len(p_Nr) - 1)
        bc = Convert.ToInt16(Mid(p_Nr, i, 1))
        If (i Mod 2) = 0 Then 'ungerade Zahlen...
          Checksum = Checksum + (bc * 3)
        Else
          Checksum = Checksum + bc
        End If
      Next
      Checksum = 10 - (Checksum Mod 10)
      ' Sonderfall normiert
      If Checksum = 10 Then Checksum = 0

      If Convert.ToInt16(Mid(p_Nr, 13, 1)) = Checksum Then
        Return True
      Else
        Return False
      End If
    Catch ex As Exception
      Return False
    End Try
  End Function

  Function mm2Pixel(p_Millimeter As Double) As Integer
    Dim i32Pixel As Integer
    Dim d64Return As Double

    ' PrinterUnit.Display is hundredths of an inch, so the result is 100 per inch regardless of
    ' screen DPI: 25.4 mm gives 100.
    d64Return = Drawing.Printing.PrinterUnitConvert.Convert(p_Millimeter * 100, Printing.PrinterUnit.HundredthsOfAMillimeter, Printing.PrinterUnit.Display)
    ' CType rounds to nearest, with .5 going to the even number.
    i32Pixel = CType(d64Return, Integer)
    Return i32Pixel
  End Function

  Function Pixel2mm(p_Pixel As Integer) As Double
    Dim d64ReturnMM As Double

    d64ReturnMM =
    Drawing.Printing.PrinterUnitConvert.Convert(p_Pixel / 100,
             Drawing.Printing.PrinterUnit.Display,
             Drawing.Printing.PrinterUnit.HundredthsOfAMillimeter)

    Return Math.Round(d64ReturnMM, 2)
  End Function

#Region "Logging-Modul"
  Public Sub LogMessage(Message As String, Optional LogFileName As String = "")
    ' Schreibt das Logfile, sofern "UseLogFile" in der Registry unter [Allgemein] nicht "Nein" ist
    If GetRegKeyValue("Allgemein", "UseLogFile", "Nein") = "Nein" Then Exit Sub 'Logging ausgeschaltet

    If LogFileName.Length = 0 Then LogFileName = GetRegKeyValue("Allgemein", "UseLogFileName", "C:\UGS\GalvoTra.log")

    Try
      ' AppendText creates a missing file but not its folder.
      Dim sw As System.IO.StreamWriter = System.IO.File.AppendText(LogFileName)
      sw.WriteLine(Now() & ": " & Message)
      sw.Close()
    Catch ex As System.Exception
      ' The exception is rethrown, so an unwritable log fails the caller. This includes registry
      ' backup and restore, which log every step.
      Throw
    End Try
  End Sub
#End Region

#Region "Debugging-Modul"

  Public Sub BreakPoint()
  End Sub

  Public Sub DebugTable(p_DataTable As DataTable)
  End Sub

  ''' <summary>
  ''' Überprüft, ob angegebener Prozess-Name bereits ausgeführt wird
  ''' </summary>
  ''' <param name="p_ProcessName">Prozess-Name</param>
  Public Function IsProcessRunning(p_ProcessName As String) As Boolean
    Dim Item As Process
    For Each Item In Process.GetProcesses()
      If p_ProcessName.ToUpper() = Item.ProcessName.ToUpper() Then
      End If
    Next
    Return False
  End Function
#End Region

#Region "Dialoge-Konfiguration"

  ''' <summary>
  ''' Kopie einer Listenzeile mit ihren Texten, Häkchen und Farben. Monos ListViewItem.Clone behält
  ''' die Unterelemente der Vorlage, deren Texte dann in keiner Zeile der neuen Liste erscheinen.
  ''' </summary>
  Public Function CopyListViewItem(p_Item As ListViewItem) As ListViewItem
    Dim l_Copy As New ListViewItem(p_Item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray, p_Item.ImageIndex)
    l_Copy.Checked = p_Item.Checked
    l_Copy.BackColor = p_Item.BackColor
    l_Copy.ForeColor = p_Item.ForeColor
    l_Copy.Tag = p_Item.Tag
    Return l_Copy
  End Function

  ''' <summary>
  ''' Startangaben, die eine Datei oder Adresse mit dem zugehörigen Programm öffnen; unter Linux
  ''' (Mono) über xdg-open, denn Monos Shell-Start öffnet weder Dokumente noch Adressen.
  ''' </summary>
  Public Function ShellStartInfo(p_Filename As String) As ProcessStartInfo
    If Environment.OSVersion.Platform = PlatformID.Unix Then Return New ProcessStartInfo("xdg-open", """" & p_Filename.Replace("\", "/") & """")
    Return New ProcessStartInfo(p_Filename)
  End Function

  Public Sub LaunchFile(p_Filename As String)
    'startet eine Datei mit dem zugehörigen Programm

    Try
      Dim prgLaunchFile As New Process()
      ' Übergeben der benötigten Startparameter
      Dim prgStartInfo As ProcessStartInfo = ShellStartInfo(p_Filename)
      ' normalen Ablauf definieren
      prgStartInfo.UseShellExecute = True
      prgStartInfo.WindowStyle = ProcessWindowStyle.Normal
      ' Anpassen der Prozess-Eigenschaften
      prgLaunchFile.StartInfo = prgStartInfo
      ' Starten des Prozesses
      prgLaunchFile.Start()
    Catch ex As System.Exception
      MsgBox("Bestellung '" & p_Filename & "' konnte nicht gestartet werden." & vbCrLf & vbCrLf & "Fehler: " & ex.Message, MsgBoxStyle.Critical, p_Filename)
      Exit Sub
    End Try
  End Sub

#End Region

#Region "Barcode-Modul"

  ''' <summary>
  ''' Only Code128 and CodeEAN13 have their own branch. Code39 falls to Case Else.
  ''' </summary>
  Enum BarcodeType
    Code128 = 0
    Code39
    CodeEAN13
  End Enum

  Function GetChrIndex(ByVal p_Char As String) As Integer
    'Berechnet den Index des angegebenen Zeichens in der Barcode-Font
    Dim Idx As Integer = 0
    Dim mStr As String
    Dim i As Integer

    ' For printable ASCII the index equals the character code minus 32, e.g. "A" gives 33. The
    ' extra characters after "~" take 95 to 102.
    mStr = " !""#$%&'()*+,-./" _
      & "0123456789:;<=>?@ABCDEF" _
      & "GHIJKLMNOPQRSTUVWXYZ[\]^_" _
      & "`abcdefghijklmnopqrstuvwxy" _
      & "z{|}~´äöüÄÖÜµ"

    ' z.Z. ASCII-Font
    For i = 1 To Len(mStr)
      Dim CurrChar As String = Mid(mStr, i, 1)

      ' Binary compare, so case matters.
      If StrComp(CurrChar, p_Char, CompareMethod.Binary) = 0 Then
        Return i - 1
      End If
    Next
    ' Characters not in the table give 0, the same as a space.
    Return Idx
  End Function

  Function GetChr(ByVal p_Index As Integer) As String
    Dim mStr As String

    ' Same order as in GetChrIndex, with "ß" at 0 in place of the space to match the substitution
    ' in CreateBarcode. The 103 characters cover every result of Mod 103.
    mStr = "ß!""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~´äöüÄÖÜµ"

    Return Mid(mStr, p_Index + 1, 1)
  End Function

  Function CreateBarcode(p_String As String, Optional p_Encoding As BarcodeType = BarcodeType.Code128) As String
    Dim c As Integer
    Dim Checksum As Integer
    Dim Barcode As String = ""

    Dim cnt As Integer
    Checksum = 104

    Select Case p_Encoding
      Case BarcodeType.Code128
        'Berechnet den Barcode im Code-128-Format der angegebenen Zahl oder des Textes
        'Checksum = Index des Start-Codes
        For cnt = 1 To Len(p_String)
          c = GetChrIndex(Mid(p_String, cnt, 1))
          ' Each character value is weighted by its position. Example "AB": 104 + 33 × 1 + 34 × 2
          ' = 205, and Mod 103 gives 102, coded as "µ".
          Checksum = Checksum + c * cnt
        Next
        Checksum = Checksum Mod 103
        Barcode = Chr(&HC1) & Replace(p_String, " ", "ß") & GetChr(Checksum) & Chr(&HC8)
        ' Hinzufügen von
        ' Start Code B:   Chr(&HC1)
        ' Text, Leerzeichen durch ß ersetzt, da Leerzeichen sonst herausgefiltert werden
        ' Checksum codiert
        ' Stop-Code 

      Case BarcodeType.CodeEAN13
        'Berechnet den Barcode im Code-CodeEAN13-Format der angegebenen Zahl oder des Textes
        Select Case Len(p_String)
          Case 12
            Checksum = 0
            For cnt = 1 To Len(p_String)
              ' Mid returns text, and the implicit conversion throws for a non-digit. Nothing here
              ' catches it.
              c = Mid(p_String, cnt, 1)
              If (cnt Mod 2) = 0 Then 'ungerade Zahlen...
                Checksum = Checksum + (c * 3)
              Else
                Checksum = Checksum + c
              End If
            Next
            Checksum = 10 - (Checksum Mod 10)
            ' Sonderfall normiert
            If Checksum = 10 Then Checksum = 0
            ' Returns the 12 digits plus the computed check digit, with no start or stop
            ' characters.
            Barcode = p_String & Checksum
          Case 13
            Checksum = 0
            For cnt = 1 To Len(p_String) - 1
              c = Mid(p_String, cnt, 1)
              If (cnt Mod 2) = 0 Then 'ungerade Zahlen...
                Checksum = Checksum + (c * 3)
              Else
                Checksum = Checksum + c
              End If
            Next
            Checksum = 10 - (Checksum Mod 10)
            ' Sonderfall normiert
            If Checksum = 10 Then Checksum = 0
            ' Ist die Prüfziffer identisch
            If CInt(Mid(p_String, 13, 1)) = Checksum Then Barcode = p_String
          ' A 13-digit string with a wrong check digit, or any other length, returns "".
          Case Else
        End Select

      Case Else '(auch CODE39)
        '= String wie angegeben mit *
        Barcode = String.Format("*{0}*", p_String)
    End Select

    Return Barcode
  End Function

  Function CreateBarcodeID(ByVal p_Source As String) As String
    ' erstellt eine BarcodeID, die den Anforderungen als Stichwort und Name als Font gerecht wird
    ' Name (= Interner Stichwortname der Informations-Datenbank:  nur A-Z 0..9
    Dim bcID As String
    ' Umlauts are converted before upper-casing, so "ß" ends up as "SS". Each run of other
    ' characters, spaces included, becomes one "-": "Müller & Söhne" gives "MUELLER-SOEHNE".
    bcID = Common.UmlauteNormalisieren(p_Source).ToUpper

    'Alle Zeichen außer 0..9 A-Z werden durch einfache "-" ersetzt
    Return System.Text.RegularExpressions.Regex.Replace(bcID, "[^a-z0-9]+", "-", Text.RegularExpressions.RegexOptions.IgnoreCase)
  End Function

#End Region

#Region "Sounds"

  ''' <summary>
  ''' spielt eine wav-Datei ab, je nach Toleranz-Regelung
  ''' </summary>
  ''' <param name="p_Sound">Name der Datei als wav</param>
  ''' <remarks>Als Parameter zu setzen: z.B. SoundNotification(Tolerance.minor)
  ''' Eine WAV-Datei Toleranz-Minor muss hierzu vorhanden sein...</remarks>
  Public Sub SoundNotification(Optional ByVal p_Sound As String = "")

    ' Off unless NotificationSoundActive holds something other than "Nein". Missing, empty and
    ' "False" all count as "Nein".
    If GetRegKeyValue("System", "NotificationSoundActive", "Nein") = "Nein" Then Exit Sub

    Dim sndDefault As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\BelreRio\GalvoTra\Templates\SoundNotification.wav"
    Dim toonName As String
    Dim sndplay As System.Media.SoundPlayer

    toonName = Common.GetRegKeyValue("System", "NotificationSound", sndDefault)
    ' An explicit p_Sound wins over the registry entry, which wins over the template file.
    If p_Sound.Length > 0 Then toonName = p_Sound

    Try
      sndplay = New System.Media.SoundPlayer()
      sndplay.SoundLocation = toonName
      ' Load reads the file synchronously, so a bad file fails inside the Try. Play then runs
      ' asynchronously.
      sndplay.Load()
      sndplay.Play()

    Catch ex As System.Exception
      MsgBox("Dieser Sound kann nicht wiedergegeben werden. Die Ton-Benachrichtigung wird deaktiviert." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Ton-Benachrichtung...")
      ' Any failure switches sound off in the registry, and it stays off until the value is set
      ' again.
      Common.SetRegKeyValue("System", "NotificationSoundActive", "Nein")
    End Try
  End Sub

#End Region

#Region "Drawing"

  Class SortByDate
    Implements IComparer

    Private m_Sort As SortOrder = SortOrder.None

    Public Sub New(ByVal Sort As SortOrder)
      Me.m_Sort = Sort
    End Sub

    Public Function Compare(
            ByVal x As Object,
            ByVal y As Object) As Integer Implements IComparer.Compare

      'We first need to cast first and second to a ListViewItem
      Dim FirstItem As ListViewItem = CType(x, ListViewItem)
      Dim SecondItem As ListViewItem = CType(y, ListViewItem)

      'Because the simplest way to sort a listview's items
      'by date is to convert each item's text to a datetime
      'variable, we'll do that using the DateTime.Parse
      'method

      Dim FirstDate As DateTime = DateTime.Parse(FirstItem.Text)
      ' DateTime.Parse uses the current culture and throws on text that is not a date. Only each
      ' item's first-column text is compared.
      Dim SecondDate As DateTime = DateTime.Parse(SecondItem.Text)

      'Now we return the compare of the first and the second
      'data based upon which sort direction it is. 'Note: If m_Sort is set to SortOrder.Descending,
      'the sort order will be reversed!
      If Me.m_Sort = SortOrder.Ascending Then
        Return FirstDate.CompareTo(SecondDate)

      Else
        ' Any order other than Ascending, None included, sorts descending.
        Return -FirstDate.CompareTo(SecondDate)

      End If

    End Function

  End Class

#End Region

#Region "System-Tray-Message"
  Class SysTrayNotification
    Private m_NotifyIcon As System.Windows.Forms.NotifyIcon

    Sub New(p_BalloonText As String, Optional p_BalloonTitle As String = "", Optional p_BallonIcon As ToolTipIcon = ToolTipIcon.None)

      m_NotifyIcon = New System.Windows.Forms.NotifyIcon()
      ' ExtractAssociatedIcon needs this file to exist.
      m_NotifyIcon.Icon = System.Drawing.Icon.ExtractAssociatedIcon("C:\ugs\lagerfuchs\galvotra.exe")
      m_NotifyIcon.Text = "The app is active."
      AddHandler m_NotifyIcon.MouseClick, AddressOf OnIconMouseClick
      m_NotifyIcon.Visible = True
      m_NotifyIcon.BalloonTipText = p_BalloonText

      If p_BallonIcon = ToolTipIcon.None Then
        m_NotifyIcon.BalloonTipIcon = ToolTipIcon.Info
      Else
        m_NotifyIcon.BalloonTipIcon = p_BallonIcon
      End If

      If p_BalloonTitle.Length = 0 Then
        m_NotifyIcon.BalloonTipTitle = "GalvoTra"
      Else
        m_NotifyIcon.BalloonTipTitle = p_BalloonTitle
      End If
      ' The balloon is shown as soon as the object is created.
      m_NotifyIcon.ShowBalloonTip(300)
    End Sub

    Public Sub Show(Optional p_Timeout As Integer = 3)
      Dim ToolTipTimeout As Integer
      ' Seconds to milliseconds: 3 gives 3000.
      ToolTipTimeout = p_Timeout * 1000
      m_NotifyIcon.ShowBalloonTip(ToolTipTimeout)
    End Sub

    ''' <summary>
    ''' The class does not implement IDisposable, so Using cannot call this. The owner must call
    ''' Dispose to take the icon off the tray.
    ''' </summary>
    Public Sub Dispose()
      'Den NotifyIcon anschließend von der Benachrichtigungsleiste
      'entfernen
      m_NotifyIcon.Visible = False
      m_NotifyIcon.Dispose()
    End Sub

    Private Sub OnIconMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
      Show(3)
    End Sub

  End Class

#End Region

End Module
End Namespace
