Namespace GalvoTra
''' <summary>
''' The program's icon, shown by its windows; kept in the GalvoTra resources.
''' </summary>
Friend Class LaFu
    Friend Shared ReadOnly Property Lagerfuchs() As System.Drawing.Icon
        Get
            Return CType(GalvoTra.ResourceManager.GetObject("Lagerfuchs"), System.Drawing.Icon)
        End Get
    End Property
End Class
End Namespace
