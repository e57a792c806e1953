Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The LoLa catalogue: its database comes up from the LeiLa store (empty or filled) and its views
''' open on it.
''' </summary>
Public Class LoLaTests
    Implements IDisposable

    Private ReadOnly m_UGSHome As String = Path.Combine(Path.GetTempPath(), "LoLaTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_UGSHome)
        GalvoTra.Common.SetRegKeyValue("Allgemein", "UGSHome", m_UGSHome)
        GalvoTra.Common.SetProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB", Path.Combine(m_UGSHome, "LeiLa", "BC-Leser.mde"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GalvoTra.Common.DeleteProductRegKeyValue("MITETOR-LeiLa", "LoLa", "PathToLoLa")
        GalvoTra.Common.DeleteProductRegKeyValue("MITETOR-LeiLa", "System", "GalvoTra-DB")
    End Sub

    <Fact>
    Public Sub WithoutLeiLaStoreTheFirstStartEndsReadyAndTheCatalogueOpens()
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Catalogue)
            Assert.True(l_LoLa.CanUse)
            l_LoLa.Show()
            Application.DoEvents()
        End Using
    End Sub

    <Fact>
    Public Sub FilledLeiLaStoreIsMigratedWithPricesAndFractionalStock()
        Dim l_LeiLa As New MitetorLeiLa.LeiLa("", True)
        For Each l_Sql As String In {"INSERT INTO Lieferanten (ID, Name, Kürzel) VALUES (1, 'Elektro Nord', 'ELE');",
                                     "INSERT INTO ArtikelBasis (Nr, Lieferant, Bezeichnung, Mengeneinheit, Preis, Rab) VALUES ('4711', 1, 'Kabel NYM 3x1,5', 'm', 12.5, 'R1');",
                                     "INSERT INTO Rabattgruppen (HKZ, RabNr, Rabatt, Beschreibung) VALUES (1, 'R1', 20, 'Kabel');",
                                     "INSERT INTO Lagerorte (LONr, Lagerort) VALUES (1, 'Halle');",
                                     "INSERT INTO Bestaende (LONr, ArtikelNr, Menge, Lagerplatz, GHNr) VALUES (1, '4711', 2.5, 'A1', 1);"}
            Assert.True(l_LeiLa.RunSQL(l_Sql), l_Sql)
        Next
        Using l_LoLa As New GalvoTra.LoLa(GalvoTra.LoLa.LoLaView.Invisible)
            Assert.True(l_LoLa.CanUse)
            Dim l_Price As DataRow = l_LoLa.ExecuteQuery("SELECT Name, Netto FROM Pricelist WHERE anr='4711';").Rows(0)
            Assert.Equal("Elektro Nord", l_Price("Name"))
            Assert.Equal(10.0, CDbl(l_Price("Netto")), 3)
            Assert.Equal(2.5, CDbl(l_LoLa.ExecuteQuery("SELECT Bestand FROM Inventur WHERE Nr='4711';").Rows(0)(0)), 3)
        End Using
    End Sub
End Class
