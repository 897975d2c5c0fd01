' A private constructor blocks outside instantiation; the class holds only a module tag.
Namespace ProSimUtils
Public Class KmlFormat
    Private Sub New()

    End Sub

    Private _module As String = "KML"


End Class
End Namespace
