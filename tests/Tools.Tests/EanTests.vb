Imports Xunit

Public Class EanTests
    <Fact>
    Public Sub FirstEanOfBaseCarriesCheckDigit()
        Dim l_Generator As New SeldaVel.EAN_Generator()
        Assert.Equal("2123450000012", l_Generator.CreateEAN("12345"))
    End Sub
End Class
