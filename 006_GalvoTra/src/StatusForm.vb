' Shows a progress bar running from zero to a given total and lets callers set its value or
' advance it, optionally retitling the window.
Namespace GalvoTra
Public Class StatusForm

    Public Sub New(ByVal p_Total As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ProgressStatus.Value = 0
        m_ProgressStatus.Minimum = 0
        m_ProgressStatus.Maximum = p_Total
    End Sub

    Public Sub New( _
        ByVal p_Title As String, _
        Optional ByVal p_Total As Integer = 100 _
        )
        Me.New(p_Total)
        Text = p_Title
    End Sub

  Property Value() As Integer
    Get
      Return m_ProgressStatus.Value
    End Get
    Set(ByVal value As Integer)
      m_ProgressStatus.Value = value
    End Set
  End Property

  Sub PerformStep( _
    Optional ByVal p_Title As String = "", _
    Optional ByVal p_Step As Integer = 1 _
    )
    If p_Title.Length > 0 Then Text = p_Title
    ' Steps forward, back, then forward again, so the net change is one p_Step: a value of 4 with
    ' step 1 goes 5, 4, 5.
    m_ProgressStatus.Step = p_Step
    m_ProgressStatus.PerformStep()
    m_ProgressStatus.Step = -p_Step
    m_ProgressStatus.PerformStep()
    m_ProgressStatus.Step = p_Step
    m_ProgressStatus.PerformStep()
  End Sub
End Class
End Namespace
