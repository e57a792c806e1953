' Generates sequential 13-digit codes: a leading 2, a five-digit base number, a six-digit serial
' and a check digit. The saved base number and last code are loaded into the two text fields when
' the form starts, and written back when it closes. Once a valid base is entered, the field is
' locked and CreateEAN builds a code, which is copied to the clipboard. CreateNext and GetEan each
' advance from the code currently in m_EAN. PrintMessage reports every outcome in the status
' label.
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.Convert

Public Class EAN_Generator
    ''' <summary>
    ''' If a base number was saved, the field is locked and only the change button reopens it;
    ''' otherwise it stays editable.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Me.Text = "MITETOR-EAN-Generator " & "Ver. " _
            & Me.GetType.Assembly.GetName.Version.ToString
        Me.m_BaseNo.Text = GetProductRegKeyValue("MITETOR-EAN-Generator", _
            "Optionen", "Basisnummer", "")
        Me.m_EAN.Text = GetProductRegKeyValue("MITETOR-EAN-Generator", _
            "Optionen", "LastEAN", "")
        If Me.m_BaseNo.Text.Length <> 0 Then
            Me.m_BaseNo.Enabled = False
            Me.m_ChangeBaseNo.Visible = True
        Else
            Me.m_BaseNo.Enabled = True
        End If

    End Sub

    Public Sub ValidateBaseNo(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim oMatch As Match
        ' A locked field holds an already accepted base, so it is not checked again.
        If Not m_BaseNo.Enabled Then Exit Sub
        oMatch = Regex.Match(Me.m_BaseNo.Text, "^\d{5,5}$")
        If oMatch.Success Then
            ' Der Regex-Match war erfolgreich, daher wird das Eingabefeld bis auf weiteres
            ' gesperrt.
            SetProductRegKeyValue("MITETOR-EAN-Generator", "Optionen", "Basisnummer", Me.m_BaseNo.Text)
            Me.m_BaseNo.Enabled = False
            Me.m_ChangeBaseNo.Visible = True

            ' m_EAN may hold the last saved code or be empty after ChangeBaseNo; empty makes
            ' CreateEAN start the serial at 000001.
            Me.m_EAN.Text = CreateEAN(Me.m_BaseNo.Text, Me.m_EAN.Text)
            ' Der neu erstellte EAN wird gleich in die Zwischenablage kopiert.
            Clipboard.SetText(Me.m_EAN.Text)
        Else
            ' Der Vergleich war nicht erfolgreich, daher wird ein Hinweistext mit Warnstufe
            ' "Critical" angezeigt und die Eingabe zurückgewiesen.
            PrintMessage("Fehler: Bitte eine 5-stellige Zahl eingeben!", _
                EAN_Generator.MsgSeverity.Critical)
            ' Cancelling keeps the focus in the base field until five digits are entered; an empty
            ' field may be left, e.g. to exit.
            If Me.m_BaseNo.Text.Length <> 0 Then e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' Both branches produce a 12-digit body, and the check digit is appended. If the body has
    ''' fewer than 12 characters, the Catch branch returns p_EAN unchanged.
    ''' </summary>
    Public Function CreateEAN(ByVal p_BaseNo As String, Optional ByVal p_EAN As String = "") As String
        Dim l_EanCheckDigit As Integer
        Dim l_Sum As Integer
        Dim l_EANWork As String
        Dim l_EanDigit As Integer

        ' Example: base 12345 gives the body 212345000001.
        If p_EAN.Length = 0 Then
            l_EANWork = String.Format("2{0}000001", p_BaseNo)
        Else
            Dim l_Regex As String
            Dim l_EanUnique As String
            Dim l_EanMitetor As String
            Dim l_RawNum As UInt64
            ' Characters 7 to 12 of the previous code are its serial. 2123450000012 yields 000001,
            ' which becomes 000002.
            l_Regex = "^\d{6,6}(\d{6,6}).$"
            l_EanUnique = Regex.Replace(p_EAN, l_Regex, "$1")
            l_RawNum = ToUInt64(l_EanUnique) + 1
            l_EanUnique = l_RawNum.ToString.PadLeft(6, "0")
            ' The base is taken from the previous code, not from p_BaseNo, so p_BaseNo only
            ' matters when p_EAN is empty.
            l_Regex = "^2(\d{5,5})\d+$"
            l_EanMitetor = Regex.Replace(p_EAN, l_Regex, "$1")
            l_EANWork = String.Format("2{0}{1}", l_EanMitetor, l_EanUnique)
        End If
        l_Sum = 0
        Try
            ' Digits at odd positions count once and digits at even positions count three times.
            ' For 212345000001: 8 + 3 × 10 = 38.
            For i As Integer = 1 To 12
                l_EanDigit = Val(GetChar(l_EANWork, i))
                If (i Mod 2 = 0) Then
                    l_Sum += (l_EanDigit * 3)
                Else
                    l_Sum += l_EanDigit
                End If
            Next
        Catch ex As Exception
            PrintMessage("EAN konnte nicht generiert werden!", EAN_Generator.MsgSeverity.Critical)
            Return p_EAN
        End Try

        If l_Sum > 100 Then
            l_Sum = l_Sum - 100
        End If

        l_Sum = l_Sum Mod 10
        ' The check digit brings the weighted sum up to a multiple of ten: 38 mod 10 = 8, so the
        ' digit is 2. A remainder of 0 maps to 0, not 10.
        l_EanCheckDigit = 10 - l_Sum
        If l_EanCheckDigit = 10 Then
            l_EanCheckDigit = 0
        End If

        l_EANWork = String.Format("{0}{1}", l_EANWork, l_EanCheckDigit.ToString)

        ' Ausgabe für Debugging
        PrintMessage(String.Format("'{0}': wurde in die Zwischenablage kopiert.", _
            l_EANWork), EAN_Generator.MsgSeverity.Info)
        Return l_EANWork
    End Function
    Public Sub PrintMessage(ByVal p_Msg As String, _
        Optional ByVal l_Severity As MsgSeverity = MsgSeverity.Info)
        ' Any value outside these four cases leaves the previous colour in place.
        Select Case l_Severity
            Case MsgSeverity.Info
                m_StatusMsg.ForeColor = Drawing.Color.Black
            Case MsgSeverity.Warning
                m_StatusMsg.ForeColor = Drawing.Color.Blue
            Case MsgSeverity.Critical
                m_StatusMsg.ForeColor = Drawing.Color.Red
            Case MsgSeverity.Important
                m_StatusMsg.ForeColor = Drawing.Color.Yellow
        End Select
        m_StatusMsg.Text = p_Msg
    End Sub

    Public Sub CreateNext(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim l_LastEAN As String = Me.m_EAN.Text
        Me.m_EAN.Text = CreateEAN(Me.m_BaseNo.Text, l_LastEAN)
        ' CreateEAN gives the last EAN back when it cannot make a new one; its message stays.
        If Me.m_EAN.Text = l_LastEAN Then Exit Sub
        ' Die neue EAN wird gleich in die Zwischenablage übernommen.
        Clipboard.SetText(Me.m_EAN.Text)
        ' Das Ergebnis wird in der Statusbar dargestellt.
        PrintMessage(String.Format("'{0}': wurde in die Zwischenablage kopiert.", _
                Me.m_EAN.Text), MsgSeverity.Info)

    End Sub
    Public Sub CloseAndExit(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clearing m_EAN makes the next code restart at serial 000001 under the new base.
    ''' </summary>
    Public Sub ChangeBaseNo(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.m_BaseNo.Enabled = True
        Me.m_BaseNo.Focus()
        Me.m_EAN.Text = ""
    End Sub

    Public Sub GeneratorLoading(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Text = "MITETOR-EAN-Generator " & "Ver. " _
            & Me.GetType.Assembly.GetName.Version.ToString
        Me.m_BaseNo.Text = GetProductRegKeyValue("MITETOR-EAN-Generator", _
            "Optionen", "Basisnummer", "")
        Me.m_EAN.Text = GetProductRegKeyValue("MITETOR-EAN-Generator", _
            "Optionen", "LastEAN", "")
        If Me.m_BaseNo.Text.Length <> 0 Then
            Me.m_BaseNo.Enabled = False
            Me.m_ChangeBaseNo.Visible = True
        Else
            Me.m_BaseNo.Enabled = True
        End If
    End Sub

    Public Sub GeneratorFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Only texts of the expected lengths are saved, so a half-typed base or an empty code
        ' keeps the stored value.
        If Me.m_BaseNo.Text.Length = 5 Then
            SetProductRegKeyValue("MITETOR-EAN-Generator", "Optionen", "Basisnummer", Me.m_BaseNo.Text)
        End If
        If Me.m_EAN.Text.Length = 13 Then
            SetProductRegKeyValue("MITETOR-EAN-Generator", "Optionen", "LastEAN", Me.m_EAN.Text)
        End If
    End Sub
    ''' <summary>
    ''' Without a base number, the form is shown modally and the user's resulting code is returned.
    ''' With a base number, the next code is built without showing the form. In both cases the
    ''' returned text is saved as LastEAN.
    ''' </summary>
    Public Function GetEan() As String
        Dim l_EAN As String = ""
        If Me.m_BaseNo.Text.Length = 0 Then
            ShowDialog()
            l_EAN = Me.m_EAN.Text
        Else
            Hide()
            Me.m_EAN.Text = CreateEAN(Me.m_BaseNo.Text, Me.m_EAN.Text)
            l_EAN = Me.m_EAN.Text
        End If
        SetProductRegKeyValue("MITETOR-EAN-Generator", "Optionen", "LastEAN", l_EAN)
        Return l_EAN

    End Function
    Public Enum MsgSeverity
        Warning = 0
        Info = 1
        Critical = 2
        Important = 3
    End Enum
End Class
