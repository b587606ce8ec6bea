''' <summary>
''' A point of the figure. order 0 or -1 marks a point not yet in the figure, -2 a point marked
''' for deletion. o is the owning objet, o1 the carrier objet (its position is the point's
''' parameter) or the first objet of an intersection, o2 the second objet of an intersection.
''' </summary>
Public Class Point_Figure
    Public xx As Double
    Public yy As Double
    Public old_xx As Double
    Public old_yy As Double
    Public order As Integer = 0
    Public o As New Objet
    Public o1 As New Objet
    Public o2 As New Objet
    Public visible As Boolean = True
    Public construction As Boolean = False
    Public infinite As Boolean = False
    Public absent As Boolean = False
    Public moved As Boolean = False
    Public trace As Boolean = False
    Public couleur_trait As String = ""
    Public type_trait As String = "normal"
    Public epaisseur_trait As String = "normal"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies every field; o, o1 and o2 stay shared with p.
    ''' </summary>
    Public Sub New(ByVal p As Point_Figure)
        xx = p.xx
        yy = p.yy
        old_xx = p.old_xx
        old_yy = p.old_yy
        order = p.order
        o = p.o
        o1 = p.o1
        o2 = p.o2
        visible = p.visible
        construction = p.construction
        infinite = p.infinite
        absent = p.absent
        moved = p.moved
        trace = p.trace
        couleur_trait = p.couleur_trait
        type_trait = p.type_trait
        epaisseur_trait = p.epaisseur_trait
    End Sub

    Public Sub New(ByVal p As System.Drawing.Point)
        xx = p.X
        yy = p.Y
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double)
        xx = x
        yy = y
    End Sub

    ''' <summary>
    ''' The intersection point of ob1 and ob2 found at p.
    ''' </summary>
    Public Sub New(ByVal p As Point_Figure, ByVal ob1 As Objet, ByVal ob2 As Objet)
        Me.New(p)
        o1 = ob1
        o2 = ob2
    End Sub

    ''' <summary>
    ''' The point p on objet ob. o1 is a copy of ob of its own, so that its position belongs to
    ''' this point alone: the parameter along a line, or an angle in radians on a circle.
    ''' </summary>
    Public Sub New(ByVal p As Point_Figure, ByVal ob As Objet, ByVal position As Double)
        Me.New(p)
        o1 = New Objet(ob)
        o1.position = position
    End Sub

    Public Function To_Point() As System.Drawing.Point
        Return New System.Drawing.Point(CInt(xx), CInt(yy))
    End Function
End Class
