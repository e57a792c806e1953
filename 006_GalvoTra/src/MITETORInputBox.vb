' Windows Forms dialog that shows a prompt with one or two labelled text fields; after OK or
' Cancel closes it, the caller reads the entries by index through GetValue, uppercased unless told
' otherwise.
Namespace GalvoTra
Public Class MITETORInputBox

    Sub New(p_Prompt As String, p_Title As String, p_FirstLabel As String, Optional p_FirstDefaultValue As String = "",
            Optional p_SecondLabel As String = "", Optional p_SecondDefaultValue As String = "", Optional p_PasswordDlg As Boolean = False)
        ' This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_Prompt.Text = p_Prompt
        Me.Text = p_Title

        m_LabelParameter1.Text = p_FirstLabel & ":"
        m_InputParameter1.Text = p_FirstDefaultValue

        ' soll Extraparameter2 angezeigt werden ?
        If p_SecondLabel.Length = 0 Then
            m_LabelParameter2.Visible = False
            m_InputParameter2.Visible = False
        Else
            m_LabelParameter2.Text = p_SecondLabel & ":"
            m_InputParameter2.Text = p_SecondDefaultValue
        End If

        ' Masking applies only to the second field, even when that field is hidden.
        If p_PasswordDlg Then
            m_InputParameter2.PasswordChar = "*"c
        End If
    End Sub

    Function GetValue(p_Ndx As Integer, Optional p_UpperCase As Boolean = True) As String
        Dim Txt As String = ""
        ' Any index other than 1 or 2 leaves Txt empty, so the result is an empty string.
        Select Case p_Ndx
            Case 1
                Txt = m_InputParameter1.Text
            Case 2
                Txt = m_InputParameter2.Text
        End Select
        If p_UpperCase Then
            Return Txt.ToUpper
        End If
        Return Txt
    End Function

    Sub OKClick(sender As Object, e As EventArgs)
        ' Setting DialogResult before Close lets the caller of ShowDialog tell which button ended
        ' the dialog.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Sub CancelClick(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
