' Before loading, the form checks that the current user's SOFTWARE\BelreRio registry key exists
' and exits if it does not; a checkbox gates the Clear button, which deletes that whole subtree.
Imports Microsoft.Win32

Public Partial Class MainForm
	Public Sub New()

		' The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()
	End Sub
	Sub M_CancelClick(sender As System.Object, e As System.EventArgs)
		Me.Close()
	End Sub
	Sub OnComitTermsOfUseClicked(sender As System.Object, e As System.EventArgs)
		' The Clear button stays usable only while the checkbox is ticked.
		m_Clear.Enabled = lbl_ComitTermsOfUse.Checked
	End Sub
	Sub M_ClearClick(sender As System.Object, e As System.EventArgs)
		Dim regSoftwareKey As Microsoft.Win32.RegistryKey
		Dim regName As String
		regName = "SOFTWARE\"
		' The parent key is opened writable because deleting a subtree needs write access on it.
		regSoftwareKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regName, True)
		Try
			' With the second argument True, a missing subkey raises an error, which is reported
			' before the sub returns; Finally still closes the parent key.
			regSoftwareKey.DeleteSubKeyTree("BelreRio", True)
		Catch ex As Exception
			MsgBox(String.Format("DeleteProductRegKey-Fehler: {0} ({1}) konnte nicht gelöscht werden!{2}{2} {3}", "BelreRio", "any executable", vbCrLf, ex.Message))
			Exit Sub
		Finally
			If regSoftwareKey IsNot Nothing Then
				regSoftwareKey.Close()
			End If
		End Try
		' After a successful delete, both controls are disabled so clearing cannot run twice.
		lbl_ComitTermsOfUse.Enabled = false
		m_Clear.Enabled = false
		m_Cancel.Text = "Close"
	End Sub
	Sub MainFormLoad(sender As Object, e As EventArgs)
		Dim regSoftwareKey As Microsoft.Win32.RegistryKey
		Dim regName As String
		regName = "SOFTWARE\BelreRio"
		' The key is opened only to test that it exists.
		regSoftwareKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regName, True)
		' is program already started and working as expected? If no - don't start this program
		If IsNothing(regSoftwareKey) Then
			MsgBox("No need to run this program - as according Registry key is missing!")
			Application.Exit()
		Else
			regSoftwareKey.Close()
		End If
	End Sub
End Class
