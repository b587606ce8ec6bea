''' <summary>
''' A plane vector. Built from two points, it runs from a to b.
''' </summary>
Public Class Vecteur
    Public xx As Double
    Public yy As Double

    Public Sub New()
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double)
        xx = x
        yy = y
    End Sub

    Public Sub New(ByVal a As Point_Figure, ByVal b As Point_Figure)
        xx = b.xx - a.xx
        yy = b.yy - a.yy
    End Sub

    Public Sub New(ByVal a As System.Drawing.Point, ByVal b As System.Drawing.Point)
        xx = b.X - a.X
        yy = b.Y - a.Y
    End Sub
End Class
