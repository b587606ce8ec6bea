''' <summary>
''' A list of points, indexed from 1. It stores references, not copies.
''' </summary>
Public Class Point_Figure_S
    Public points As New Collection

    Public Sub Add_Point(ByVal p As Point_Figure)
        points.Add(p)
    End Sub
End Class
