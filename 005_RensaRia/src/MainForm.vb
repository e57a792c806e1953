' A notification popup: the constructor reads -url, -title and -timeout from the command line and
' lays out a title above a web browser. On load the form moves to the bottom-right of the working
' area, loads the page and starts the fade timer, which raises opacity until the form is opaque.
' It then starts the timeout timer, if a timeout was given. When that timer fires, it restarts the
' fade timer, whose step is now negative, so the form fades out and closes.
Imports System.Threading
Imports System.Drawing
Imports System.Windows.Forms

Public Partial Class MainForm
	Private m_Url As String
	Private m_Timeout As Integer

	Public Sub New()
		'
		' The InitializeComponent() call is required for Windows Forms designer support.
		'
		Me.InitializeComponent()
		
		Me.m_Title.Text = "Contoso-Lagerfuchs - Hinweis"

        Dim l_Args As String() = Environment.GetCommandLineArgs()
        Dim i As Integer
        ' Stops one short of the last index so l_Args(i + 1) always exists; a flag given as the last
        ' argument is ignored.
        For i = 0 To (l_Args.GetUpperBound(0) - 1)
            Dim parameter As String = l_Args(i)
            If parameter = "-url" Then
                m_Url = l_Args(i + 1)
            Else If parameter = "-title" Then
                m_Title.Text = l_Args(i + 1)
            Else If parameter = "-timeout" Then
                ' A non-numeric value makes the conversion throw, and the form is not created.
                m_Timeout = Convert.ToInt64(l_Args(i + 1))
            End If
        Next

        Dim iWidth = 360
        Dim iHeight = 360
        Dim iBorder = 5

        Me.Width = iWidth
        Me.Height = iHeight

        Dim r = New Rectangle(iBorder, iBorder, Me.Width - 2 * iBorder, Me.Height - 2 * iBorder)

        m_Title.Width = r.Width
        ' With 360×360 and a border of 5, r is 350×350, so the title is 350×35. The browser below
        ' it is 350×310 at (5,45).
        m_Title.Height = r.Height / 10
        m_Title.Location = New Point(iBorder, iBorder)

        m_WebBrowser.Width = r.Width
        m_WebBrowser.Height = r.Height - m_Title.Height - iBorder
        m_WebBrowser.Location = New Point(iBorder, iBorder * 2 + m_Title.Height)

        If m_Timeout = 0 Then
            m_Timer.Enabled = False
        Else
            m_Timer.Enabled = True
            ' The timeout is in tens of milliseconds: -timeout 300 gives 3000 ms.
            m_Timer.Interval = m_Timeout * 10
        End If

    End Sub
	
	Sub MainFormLoad(sender As Object, e As EventArgs)
		
	End Sub
	
	Sub CloseMeClick(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	
	Sub OnTimer(sender As Object, e As EventArgs)
		m_Timer.Stop()
		m_SmoothTimer.Start()
	End Sub
	
	Sub OnLoad(sender As Object, e As EventArgs)
        Dim rectScreen = SystemInformation.WorkingArea
        Dim left = rectScreen.Left + rectScreen.Width - Me.Width
        Dim top = rectScreen.Top + rectScreen.Height - Me.Height
        Me.Location = New Point(left, top)
        m_SmoothTimer.Interval = 25
        m_WebBrowser.Navigate(m_Url, False)
        Application.DoEvents()
        m_SmoothTimer.Start()
    End Sub

	Sub OnShown(sender As Object, e As EventArgs)
        If m_Timeout > 0 Then m_Timer.Start()
    End Sub

	Sub OnSmoothTimer(sender As Object, e As EventArgs)
		' Static keeps the step between ticks, and its sign chooses fade-in or fade-out. At 25 ms
		' a tick, a full fade of 100 steps takes about 2.5 s.
		Static m_Opacity As Double = 0.01
		If m_Opacity > 0 Then
			If Me.Opacity < 1 Then
				Me.Opacity += m_Opacity
			Else
				'Hält den Benutzer einmal auf, Start
				m_Opacity = - 0.01
				m_SmoothTimer.Stop()
				If m_Timeout > 0 Then
					m_Timer.Start()
				End If
			End If
		Else
			If Me.Opacity > 0 Then
				Me.Opacity += m_Opacity
			Else
				m_SmoothTimer.Stop()
				Me.Close()
			End If
		End If
	End Sub
	
	Sub ShowContextMenu(sender As Object, e As EventArgs)
		m_ContextMenu.Show(Me.Location.X, Me.Location.Y)
	End Sub
	
	Sub M_CloseClick(sender As Object, e As EventArgs)
		' This fades out only after the fade-in has finished; starting the timer while it already
		' runs changes nothing.
		m_SmoothTimer.Start()
	End Sub
	
	Sub ReadMoreClick(sender As Object, e As EventArgs)
		' Unter Linux (Mono) öffnet xdg-open die Adresse im Standard-Browser.
		If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", m_Url) Else Process.Start(m_Url)
	End Sub

    Public Sub GotoNewWebLocation(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs)
        ' The first load and loads of m_Url itself pass through. Any other link is cancelled; http
        ' and https links open externally, and the popup then fades out.
        If (Not m_WebBrowser.Url.ToString().Length = 0) And (Not m_Url = e.Url.ToString) Then
            If e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps Then
                Process.Start(e.Url.ToString)
                M_CloseClick(Nothing, Nothing)
            End If
            e.Cancel = True
        End If
    End Sub
End Class
