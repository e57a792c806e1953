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
End Class
