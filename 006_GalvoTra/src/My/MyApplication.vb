' Startup hooks that force TLS 1.2 and run the setup assistant before the main form is assigned; a
' repeated launch only re-shows the existing main form.
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization

Namespace My
    Partial Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Dim d As Setup_Assistant_Dialog
            ' Set first so every connection opened afterwards uses TLS 1.2.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            d = New Setup_Assistant_Dialog
            d.RunSetupAssistant(False)
            MainForm = My.Forms.MainForm
        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            ' The new instance's arguments in e are ignored.
            Me.MainForm.Show()
        End Sub

        Private Sub MitetorFunctionTest()

        End Sub

    End Class
End Namespace
