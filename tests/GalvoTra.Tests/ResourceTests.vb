Imports Xunit

' The tests share one registry (Mono: $HOME/.mono/registry), so they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's images and texts come from its embedded resources.
''' </summary>
Public Class ResourceTests

    <Fact>
    Public Sub StartWindowFindsItsResources()
        Assert.NotNull(GalvoTra.GalvoTra.klarpris)
        Assert.NotNull(GalvoTra.LaFu.Lagerfuchs)
        Using l_Dialog As New GalvoTra.Setup_Assistant_Dialog
            Assert.NotNull(l_Dialog.Icon)
        End Using
    End Sub

End Class
