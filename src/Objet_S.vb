''' <summary>
''' A list of objets, points or labels, indexed from 1. It stores references, not copies.
''' </summary>
Public Class Objet_S
    Public objets As New Collection

    Public Sub Add_Objet(ByVal x As Object)
        objets.Add(x)
    End Sub
End Class
