''' <summary>
''' A list of Objet_S, indexed from 1, such as the intersection groups near the mouse.
''' </summary>
Public Class Objet_S_S
    Public objets_s As New Collection

    Public Sub Add_Objet_S(ByVal s As Objet_S)
        objets_s.Add(s)
    End Sub
End Class
