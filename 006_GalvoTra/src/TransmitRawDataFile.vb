Namespace GalvoTra
''' <summary>
''' Form with no controls or behaviour beyond its designer setup.
''' </summary>
Public Class TransmitRawDataFile

  Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

End Class
End Namespace
