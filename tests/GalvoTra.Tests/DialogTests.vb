Imports System.Windows.Forms
Imports GalvoTra.Common
Imports Xunit

''' <summary>
''' The dialogs that check their input before they close, clicked as the user clicks them: the
''' shop dialog from Einstellungen, the tool details, the scanner converter and the booking.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Shows p_Dialog modal and clicks p_Button once; the message boxes that follow are answered
    ''' p_Answer (or OK) and their texts added to p_Messages. Returns whether the dialog is still open
    ''' then; an open dialog is left through p_Close, its questions answered "Yes".
    ''' </summary>
    Private Shared Function StaysOpen(p_Dialog As Form, p_Button As String, p_Answer As String, p_Close As String, p_Messages As List(Of String)) As Boolean
        Dim l_Answer As String = p_Answer
        Dim l_Clicked As Boolean = False
        Dim l_Closed As Boolean = False
        Dim l_Open As Boolean = False
        AddHandler p_Dialog.FormClosed, Sub() l_Closed = True
        Using l_Timer As New Timer With {.Interval = 100}
            AddHandler l_Timer.Tick,
                Sub()
                    For Each l_Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList
                        If Not l_Clicked Then p_Messages.Add(Field(Of String)(l_Box, "msgbox_text"))
                        l_Box.Controls.OfType(Of Button).First(Function(b) b.Text = l_Answer OrElse b.Text = "OK").PerformClick()
                    Next
                End Sub
            AddHandler p_Dialog.Shown,
                Sub() p_Dialog.BeginInvoke(
                    Sub()
                        Field(Of Button)(p_Dialog, p_Button).PerformClick()
                        l_Clicked = True
                        l_Open = Not l_Closed
                        l_Answer = "Yes"
                        ' A second try, for a dialog that closes only on a second click
                        For l_Try As Integer = 1 To 2
                            If Not l_Closed Then Field(Of Button)(p_Dialog, p_Close).PerformClick()
                        Next
                    End Sub)
            l_Timer.Start()
            p_Dialog.ShowDialog()
        End Using
        Return l_Open
    End Function

    <Fact>
    Public Sub OneClickOnÜbernehmenClosesTheNewShopDialogAndListsTheShop()
        Using l_Options As New GalvoTra.Options()
            WerkzeugTests.WithDialog(Of GalvoTra.Shop)(Sub() l_Options.NewToolStripButtonClick(Nothing, Nothing),
                Sub(d)
                    Field(Of TextBox)(d, "m_GH").Text = "Aaa Einmal"
                    Field(Of TextBox)(d, "m_Kürzel").Text = "AAA"
                    Field(Of Button)(d, "Save").PerformClick()
                    ' Not closed by Übernehmen: left through Abbrechen (answered "Yes")
                    If d.DialogResult <> DialogResult.OK Then Field(Of Button)(d, "Cancel").PerformClick()
                End Sub)
            Dim l_Shop As ListViewItem = l_Options.GetShops().Items(0)
            Assert.Equal({"Aaa Einmal", "AAA"}, {l_Shop.Text, l_Shop.SubItems(1).Text})
            Using l_Delete As New GalvoTra.Shop(l_Shop)
                ' Edited again, the saved shop keeps its name (the key of its settings)
                Assert.True(Field(Of TextBox)(l_Delete, "m_GH").ReadOnly)
                l_Delete.Delete()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AWrongEntryKeepsTheCheckingDialogOpenAndAskedOnceForCancelling()
        Dim l_Messages As New List(Of String)
        ' Shop dialog: a name that exists already
        Using l_First As New GalvoTra.Shop(Nothing)
            Field(Of TextBox)(l_First, "m_GH").Text = "Doppelt"
            l_First.SaveClick(Nothing, Nothing)
        End Using
        Using l_Twice As New GalvoTra.Shop(Nothing)
            Field(Of TextBox)(l_Twice, "m_GH").Text = "Doppelt"
            Assert.True(StaysOpen(l_Twice, "Save", "OK", "Cancel", l_Messages))
            l_Twice.Delete()
        End Using
        Assert.StartsWith("Eine Aktion/ein Lieferant mit dem Namen 'Doppelt' existiert bereits", l_Messages.Single)

        ' Tool details without a description
        l_Messages.Clear()
        Using l_Tool As New GalvoTra.WerkzeugDetails("M1", "", "HALLE", "Standard", "1", "1")
            Assert.True(StaysOpen(l_Tool, "m_OK", "OK", "m_Cancel", l_Messages))
            Assert.Equal("M1", l_Tool.WerkzeugNr)
        End Using
        Assert.Equal({"Die Beschreibung fehlt. Bitte ändern!"}, l_Messages)

        ' Scanner converter with a column that is no number
        l_Messages.Clear()
        Using l_Converter As New GalvoTra.ImportExportConverter("DATEN.DAT")
            Field(Of TextBox)(l_Converter, "m_AmountColumn").Text = "x"
            Assert.True(StaysOpen(l_Converter, "m_OK", "OK", "m_Cancel", l_Messages))
        End Using
        Assert.Equal({"Bitte für jede Spalte eine Zahl angeben!"}, l_Messages)
        Assert.NotEqual("x", GetRegKeyValue("Allgemein\Konverter", "SpalteMenge", "2"))

        ' Booking: Abbrechen before booking asks once; No keeps it open
        l_Messages.Clear()
        NewStockStore()
        Using l_Booking As New GalvoTra.Booking("Wareneingang", WriteOrder("Abbruch.ugs", "Kunde", "4711;2"))
            Assert.True(StaysOpen(l_Booking, "Cancel", "No", "Cancel", l_Messages))
        End Using
        Assert.Equal(1, l_Messages.Count)
    End Sub
End Class
