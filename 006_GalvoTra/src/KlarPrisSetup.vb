Imports System.ComponentModel
Imports System.IO

Namespace GalvoTra
Partial Public Class KlarPrisSetup
  Public Sub InfoURLLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
    LaunchFile("http://www.suprice.de")
  End Sub

  ''' <summary>
  ''' Appends a new shop entry each time it runs. It reads TotalShops (default "0"), adds one, and
  ''' uses the result as the new shop's index. For example, a stored "2" becomes 3, and entry "3" is
  ''' set to "KlarPris". It then writes the fixed connection settings and the typed credentials
  ''' under the KlarPris section. A non-numeric TotalShops makes Convert.ToInt32 throw before
  ''' anything is written.
  ''' </summary>
  Public Sub SaveKlarPrisSetupClick(ByVal sender As Object, ByVal e As EventArgs)
    Dim lMainPricingTemplateName As String
    Dim lShopIndex As Integer, lTempVariant As String
    Dim lTempZahl As Integer

    'Die ganzen Werte in die Registry erlegen.
    lTempVariant = Common.GetRegKeyValue("Shops", "TotalShops", "0")
    lTempZahl = Convert.ToInt32(lTempVariant)
    lTempZahl += 1
    lShopIndex = lTempZahl
    Common.SetRegKeyValue("Shops", "TotalShops", lShopIndex.ToString)

    Common.SetRegKeyValue("Shops", lShopIndex.ToString, "KlarPris")
    Common.SetRegKeyValue("KlarPris", "HKZ", "KlarPris")
    Common.SetRegKeyValue("KlarPris", "Datenformat", "IDS")
    ' The login text is stored twice, as both the online ID and the user name.
    Common.SetRegKeyValue("KlarPris", "OnlineID", m_Login.Text)
    Common.SetRegKeyValue("KlarPris", "UserName", m_Login.Text)
    Common.SetRegKeyValue("KlarPris", "OnlinePW", m_Password.Text)
    Common.SetRegKeyValue("KlarPris", "ShopURL", "https://api.suprice.de/api/idsconnect")
    ' Main pricing template..
    lMainPricingTemplateName = Path.Combine(Windows.Forms.Application.StartupPath, "Templates\IDS-ConnectTemplate.html")
    Common.SetRegKeyValue("KlarPris", "ShopTemplate", lMainPricingTemplateName)
    Common.SetRegKeyValue("KlarPris", "UmwandlungsTyp", "IDS-Connect")
    ' Setting OK lets the caller tell a save from a cancel, which closes without setting a result.
    DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Public Sub CancelKlarPrisSetupClick(ByVal sender As Object, ByVal e As EventArgs)
    Me.Close()
  End Sub

  ''' <summary>
  ''' The regex is not anchored, so any text that contains an email-shaped substring passes. The
  ''' field is coloured by the result, and the save button is enabled only while both validation
  ''' flags are true.
  ''' </summary>
  Public Sub ValidateLogin(ByVal sender As Object, ByVal e As CancelEventArgs)
    Dim lMailRegex As New System.Text.RegularExpressions.Regex("([\w-+]+(?:\.[\w-+]+)*@(?:[\w-]+\.)+[a-zA-Z]{2,7})")
    If lMailRegex.IsMatch(m_Login.Text) Then
      m_Login.BackColor = Color.LightBlue
      m_LoginValidated = True
    Else
      m_LoginValidated = False
      m_Login.BackColor = Color.Yellow
    End If
    ' Both validators recompute the button state, so the fields can be validated in either order.
    If (m_LoginValidated And m_PasswordValidated) Then
      btn_SaveKlarPrisSetup.Enabled = True
    Else
      btn_SaveKlarPrisSetup.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Any non-empty password passes, including one made only of spaces.
  ''' </summary>
  Public Sub ValidatePassword(ByVal sender As Object, ByVal e As CancelEventArgs)
    If (m_Password.Text.Length > 0) Then
      m_PasswordValidated = True
      m_Password.BackColor = Color.LightBlue
    Else
      m_PasswordValidated = False
      m_Password.BackColor = Color.Yellow
    End If
    If (m_LoginValidated And m_PasswordValidated) Then
      btn_SaveKlarPrisSetup.Enabled = True
    Else
      btn_SaveKlarPrisSetup.Enabled = False
    End If
  End Sub

  Public Sub LoginFocused(ByVal sender As Object, ByVal e As EventArgs)
    m_ToolStripErrorStatus.Text = "Ihre E-Mail Adresse..."
  End Sub

  Public Sub PasswordFocus(ByVal sender As Object, ByVal e As EventArgs)
    m_ToolStripErrorStatus.Text = "Ihr KlarPris - Passwort..."
  End Sub

  Public Sub New()
    MyBase.New()

    '
    ' Jetzt können Sie den Konstruktor-Code hinter der 
    ' Zeile InitializeComponent hinzufügen.
    '

    InitializeComponent

    ' Both flags start false, so neither validator can enable saving until both fields have passed
    ' once.
    m_LoginValidated = False
    m_PasswordValidated = False

  End Sub
  Private m_LoginValidated As Boolean
  Private m_PasswordValidated As Boolean
End Class
End Namespace
