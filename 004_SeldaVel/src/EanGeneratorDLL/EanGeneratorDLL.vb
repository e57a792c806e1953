' Declares an empty COM-visible class with a fixed GUID and an auto-dual class interface.
Imports System.Runtime.InteropServices

Namespace EanGeneratorDLL
<Guid("6F0B12D5-2C70-46EE-A760-8B5FF6EEBED1"), _
ComVisible(True), _
ClassInterface(ClassInterfaceType.AutoDual)> _
Public Class EanGeneratorDLL

    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
