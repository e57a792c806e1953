' Loads a grouped list of shop templates from an online address, lets the user turn a template
' into their own supplier by filling in angle-bracket placeholders, and then opens a Shop dialog
' for each chosen supplier. The constructor fills the list. LieferantSelect and M_OKClick find the
' user's suppliers by the group header "100) Meine Lieferanten", so that text ties selection to
' confirmation. Each list item holds 14 entries, and LieferantSelect addresses them by position.
Imports System.IO
Imports System.Data.Sql
Imports System.Text.RegularExpressions

Namespace GalvoTra
Public Class ShopAssistent


    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.WindowState = FormWindowState.Maximized

        ' The search address is the online-help base for the setup assistant, then the setup page,
        ' with the registry setting MITETOR-LeiLaVerwenden as the SucheInklLeiLa query value.
        Dim myLicenseDll As New BraroLor.MyLicenseDLL.MyLicenseDLL("LeiLa-Online", Nothing)
        Dim cstrOnlineHelp As String = myLicenseDll.OnlineHelp("Lagerfuchs-Setup-Assistent")
        Dim strSearchSting As String = cstrOnlineHelp + "/Lagerfuchs_Setup.php?SucheInklLeiLa=" + GetRegKeyValue("Allgemein", "MITETOR-LeiLaVerwenden", "Nein")


        Try


            Dim objListViewItem As ListViewItem
            Dim strValue As String

            ' The response is read in blocks of 15 lines per shop: the name, the group header,
            ' then 13 sub-item values. Each line keeps only the text after its first "::=". If a
            ' line has no "::=", InStr gives 0 and Mid starts at 3, so only its first two
            ' characters are dropped.
            Dim dataStream As Stream = mitetorHttpWebRequest(strSearchSting)
            Using reader As New StreamReader(dataStream)

            strValue = reader.ReadLine
            ' The first line of a block is read before the test and the next block's first line is
            ' read at the end of the body, so the loop ends when a block start is missing.
            While Not IsNothing(strValue)
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem = New ListViewItem(strValue)


                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                ' GetGroup returns the index of the group with this header, creating the group if
                ' needed; an empty header goes to the default template group.
                objListViewItem.Group = Me.m_Shops.Groups(GetGroup(strValue))

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)


                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                ' Mid from position 2 for 9 characters checks for one leading separator followed
                ' by "Templates", e.g. "\Templates\a.txt". Such paths get the application's start
                ' folder put in front.
                Dim strtemp As String = Mid(strValue, 2, "Templates".Length)
                If StrComp(strtemp, "Templates") = 0 Then
                    strValue = Application.StartupPath + strValue
                End If
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                strValue = reader.ReadLine
                strValue = Mid(strValue, InStr(strValue, "::=") + 3)
                objListViewItem.SubItems.Add(strValue)

                ' Items are added one at a time inside the Try, so shops parsed before an
                ' exception stay in the list.
                Me.m_Shops.Items.Add(objListViewItem)
                strValue = reader.ReadLine()
            End While
            End Using

        Catch ex As Exception
            MsgBox(ex.Message + ": " & ex.StackTrace)
        End Try


        'fit col-width to content
        For intCol As Integer = 0 To Me.m_Shops.Columns.Count - 1
            ' A width of -2 auto-sizes the column to its heading.
            Me.m_Shops.Columns.Item(intCol).Width = -2
        Next
        ' These columns are shrunk to zero after auto-sizing, so their values stay in the items
        ' for LieferantSelect and M_OKClick but are hidden.
        m_Kürzel.Width = 0
        m_FileType.Width = 0
        m_URL.Width = 0
        m_Template.Width = 0
        m_FileFormat.Width = 0
        m_UGLBestellNr.Width = 0
        m_UGLKundenNr.Width = 0
        m_UGLRequestType.Width = 0
        m_IDSConnectID.Width = 0

    End Sub

    ''' <summary>
    ''' Each entry of the focused template that contains a bracketed placeholder is prompted for. A
    ''' placeholder at index 0 starts a new item; otherwise the template itself is edited in place.
    ''' An empty answer, which InputBox also returns on Cancel, exits at once: a half-built new item
    ''' is dropped, but in-place edits already made remain.
    ''' </summary>
    Sub LieferantSelect(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objSelected As ListViewItem = Me.m_Shops.FocusedItem
        Dim strShop As String = objSelected.SubItems(0).Text
        Dim intIndex As Integer
        Dim objMatch As Match
        ' The pattern is greedy, spanning from the first "<" to the last ">", so "a<x>b<y>"
        ' matches "<x>b<y>" and one prompt replaces both.
        Dim strPattern As String = "\<.*\>"
        intIndex = 0
        Dim objNewItem As ListViewItem = Nothing
        Dim strInput As String = Nothing

        For Each objSubItem As Object In objSelected.SubItems
            objMatch = Regex.Match(objSubItem.text, strPattern)
            If objMatch.Success Then
                Select Case intIndex
                    Case 0
                        strInput = InputBox("Name des Lieferanten", "Bitte geben Sie ein...", "<Lieferanten-Bezeichnung>")
                        If strInput.Length = 0 Then
                            Exit Sub
                        End If
                        ' Later prompts and the status note show the entered name in front of the
                        ' template name, e.g. "Müller - X".
                        strShop = strInput + " - " + strShop
                        objNewItem = New ListViewItem(strInput)
                        objNewItem.Group = Me.m_Shops.Groups(GetGroup("100) Meine Lieferanten"))
                    Case 1
                        If Not IsNothing(objNewItem) Then
                            ' The abbreviation is the first three characters of the name in upper
                            ' case, or the whole name if it is shorter: "Müller" gives "<MÜL>" and
                            ' "Ab" gives "<AB>".
                            Dim strShort As String = Mid(strInput, 1, IIf(strInput.Length < 3, strInput.Length, 3)).ToUpper()
                            strShort = Replace(objSubItem.text, objMatch.Value, "<" + strShort + ">")
                            objNewItem.SubItems.Add(strShort)
                        End If
                    ' Index 13, the last entry, gets a note that the supplier is new and unchecked
                    ' instead of a prompt.
                    Case 13
                        If Not IsNothing(objNewItem) Then
                            objNewItem.SubItems.Add("Neuer Lieferant '" + strShop + "' angelegt (ungeprueft).")
                        End If
                    Case Else
                        strInput = InputBox(strShop + vbCrLf + vbCrLf + " - erforderlicher Parameter", "Bitte geben Sie ein...", objMatch.Value)
                        If strInput.Length = 0 Then
                            Exit Sub
                        End If
                        ' The answer stays inside angle brackets, so the entry still matches the
                        ' pattern on a later selection; M_OKClick removes the brackets. An
                        ' unchanged answer is copied as it is.
                        If strInput <> objMatch.Value Then
                            If IsNothing(objNewItem) Then
                                objSubItem.text = Replace(objSubItem.text, objMatch.Value, "<" + strInput + ">")
                            Else
                                objNewItem.SubItems.Add(Replace(objSubItem.text, objMatch.Value, "<" + strInput + ">"))
                            End If
                        ElseIf Not IsNothing(objNewItem) Then
                            objNewItem.SubItems.Add(objSubItem.text)
                        End If
                End Select
            Else
                ' Copying entries that have no placeholder keeps the new item at the same 14
                ' positions as its template.
                If Not IsNothing(objNewItem) Then
                    objNewItem.SubItems.Add(objSubItem.Text)
                End If
            End If
            intIndex += 1
        Next

        If Not IsNothing(objNewItem) Then
            Me.m_Shops.Items.Add(objNewItem)
            objNewItem.Focused = True
            objNewItem.Selected = True
            objNewItem.EnsureVisible()
        Else
            ' With no new item, the template, already edited in place, moves into the user's
            ' group.
            objSelected.Group = Me.m_Shops.Groups(GetGroup("100) Meine Lieferanten"))
            objSelected.Focused = True
            objSelected.Selected = True
            objSelected.EnsureVisible()
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns the index of the first group whose header equals the name, or adds a group with that
    ''' name as both key and header. An empty name maps to "Vorlagen für Online-Shops".
    ''' </summary>
    Public Function GetGroup(ByVal p_GroupName As String) As Integer
        If p_GroupName.Length = 0 Then
            p_GroupName = "Vorlagen für Online-Shops"
        End If
        Dim objGroup As ListViewGroup
        Dim intGroupIndex As Integer
        For intIndex As Integer = 0 To Me.m_Shops.Groups.Count - 1
            If Me.m_Shops.Groups(intIndex).Header = p_GroupName Then
                Return intIndex
            End If
        Next
        objGroup = New ListViewGroup(p_GroupName, p_GroupName)
        intGroupIndex = Me.m_Shops.Groups.IndexOf(objGroup)
        If intGroupIndex = -1 Then
            intGroupIndex = Me.m_Shops.Groups.Add(objGroup)
        End If
        Return intGroupIndex
    End Function

    Sub VerifyIDSClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Sub M_AbortClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

    ''' <summary>
    ''' If no item is in the user's group, the user is offered to close anyway. On Yes, each chosen
    ''' item is copied with every "&lt;" and "&gt;" removed from all entries after the first, and
    ''' handed to a modal Shop dialog, one after another, before the form closes. No or Cancel keeps
    ''' the form open.
    ''' </summary>
    Sub M_OKClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objShopItem As ListViewItem = Nothing
        Dim strList As String
        Dim strMessage As String = "Folgende Anbindungen haben Sie gewählt:"
        strList = ""
        For Each objItem As ListViewItem In Me.m_Shops.Items
            If objItem.Group.Header = "100) Meine Lieferanten" Then
                strList = strList + vbCrLf + "- " + objItem.SubItems(0).Text
            End If
        Next
        If strList.Length = 0 Then
            Dim objResult As DialogResult = MsgBox("Sie haben keine Lieferanten gewählt. Wollen Sie trotzdem beenden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.SystemModal)
            If objResult <> DialogResult.Yes Then
                Exit Sub
            End If
            Close()
            Exit Sub
        End If
        strMessage = strMessage + strList + vbCrLf + vbCrLf + "Wollen Sie diese Einstellungen übernehmen?"
        If MsgBox(strMessage, MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
            For Each objItem As ListViewItem In Me.m_Shops.Items
                If objItem.Group.Header = "100) Meine Lieferanten" Then
                    Dim objShop As Shop
                    For Each objSubItem As Object In objItem.SubItems
                        Dim strText As String
                        strText = objSubItem.Text
                        If IsNothing(objShopItem) Then
                            objShopItem = New ListViewItem(strText)
                        Else
                            strText = Replace(strText, "<", "")
                            strText = Replace(strText, ">", "")
                            objShopItem.SubItems.Add(strText)
                        End If
                    Next
                    objShop = New Shop(objShopItem)
                    objShop.ShowDialog()
                    ' Resetting to Nothing lets the next item's first entry start a fresh copy,
                    ' because the inner loop uses Nothing to tell the first entry from the rest.
                    objShopItem = Nothing
                End If
            Next
            Close()
        End If
    End Sub
End Class
End Namespace
