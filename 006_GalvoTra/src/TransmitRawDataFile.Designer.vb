Namespace GalvoTra
Partial Class TransmitRawDataFile
  Inherits System.Windows.Forms.Form

#Region "Designer-Editor"
  ''' <summary>
  ''' Clean up any resources being used.
  ''' </summary>
  Protected Overrides Sub Dispose( _
      ByVal disposing As Boolean _
      )
    If disposing AndAlso (Not (components Is Nothing)) Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  ''' <summary>
  ''' Komponente im Designer-Editor verstecken
  ''' </summary>
  Private components As System.ComponentModel.IContainer = Nothing
  Private Sub InitializeComponent()
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Name = "TransmitRawDataFile"
    Me.Text = "TransmitRawDataFile"

  End Sub

#End Region
End Class
End Namespace
