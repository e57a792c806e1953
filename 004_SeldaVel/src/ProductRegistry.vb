''' <summary>
''' Einstellungen unter HKCU\SOFTWARE\BelreRio\&lt;Produkt&gt;\&lt;Schlüssel&gt;, wie im Lagerfuchs.
''' </summary>
Module ProductRegistry

    ''' <summary>
    ''' Opens the per-product key under the current user read-only. A missing key or value, an empty
    ''' value or the text "False" all give p_Default. A non-text value is returned as its ToString
    ''' text.
    ''' </summary>
    Function GetProductRegKeyValue(p_Product As String, p_Key As String, p_Name As String, Optional p_Default As String = "") As String
        Dim l_Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\BelreRio\" & p_Product & "\" & p_Key)
        If l_Key Is Nothing Then Return p_Default
        Dim l_Value As String = l_Key.GetValue(p_Name, p_Default).ToString
        l_Key.Close()
        ' A stored "False" counts as unset: with p_Default "Nein" it returns "Nein". An empty
        ' string does the same.
        If l_Value.Length = 0 Or l_Value = "False" Then Return p_Default
        Return l_Value
    End Function

    Sub SetProductRegKeyValue(p_Product As String, p_Key As String, p_Name As String, p_Value As String)
        ' CreateSubKey creates any missing part of the path, so writing also works on a fresh
        ' profile.
        Using l_Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\BelreRio\" & p_Product & "\" & p_Key)
            l_Key.SetValue(p_Name, p_Value)
        End Using
    End Sub

End Module
