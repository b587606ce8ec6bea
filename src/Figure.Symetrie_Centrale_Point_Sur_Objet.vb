' Builds the centrally symmetric image of a figure object about a centre point, and places new
' points on existing objects. Add_Sym_p branches on the object's type string and mirrors each
' defining point through the point-level Add_Sym_p overloads, reading every image back as the last
' entry of the shared, 1-based points list. It then registers a new object of the same type over
' those newest entries and calls appliquer_attributs_objet. Because new objects are located by
' offsets from points.Count, the calls must run in the order written, with nothing else appending
' points between them. The Add_Objet overloads here turn point indices, or a distance along an
' object, into calls to the point-based Add_Objet overloads.
Imports System.Math

Partial Public Class Figure

    ''' <summary>
    ''' Mirrors object n about p and does nothing when n is outside 1..objets.Count. When p.order is
    ''' 0, only the first mirroring uses p directly. Later ones use the point stored just before the
    ''' first image, reached through an index offset that grows in step with points.Count.
    ''' </summary>
    Sub Add_Sym_p(ByVal n As Integer, ByVal p As Point_Figure)
        If n > 0 And n <= objets.Count Then
            Dim o As Objet = objets.Item(n)
            Select Case o.type
                Case "polygone"
                    Dim p_S As Point_Figure_S = New Point_Figure_S, p_f As Point_Figure, n1, n_p As Integer
                    ' Vertices sit at every second index from point_debut, so n_p counts them. For
                    ' example, point_debut 10 and point_fin 15 give 6/2 = 3 vertices at 10, 12 and
                    ' 14. The / yields a Double that VB rounds to Integer on assignment.
                    n_p = (o.point_fin - o.point_debut + 1) / 2
                    Add_Sym_p(points.Item(o.point_debut), p, "figure")
                    p_S.Add_Point(points.Item(points.Count))
                    ' The first image is kept so the outline can be closed by repeating it after
                    ' the loop.
                    p_f = points.Item(points.Count)
                    For n1 = 1 To n_p - 1
                        If p.order = 0 Then
                            ' Each pass appends one image, so Count - n1 names the same index
                            ' every time. If the first image landed at C, pass 1 reads C-1; with
                            ' Count now C+1, pass 2 reads C+1-2 = C-1 again.
                            Add_Sym_p(points.Item(o.point_debut + 2 * n1), points.Item(points.Count - n1), "figure")
                        Else
                            Add_Sym_p(points.Item(o.point_debut + 2 * n1), p, "figure")
                        End If
                        p_S.Add_Point(points.Item(points.Count))
                    Next
                    ' Repeating the first image closes the point list of the new polygon.
                    p_S.Add_Point(p_f)
                    Add_Objet("polygone", p_S, Nothing)
                    appliquer_attributs_objet()
                Case "polygone_r"
                    Dim p_S As Point_Figure_S = New Point_Figure_S, p_f As Point_Figure, n1, n_p As Integer
                    ' Here point_fin is an extra point mirrored after the loop, so it is left out
                    ' of the count. For example, 10 to 16 gives 6/2 = 3 vertices at 10, 12 and 14,
                    ' plus point 16.
                    n_p = (o.point_fin - o.point_debut) / 2
                    Add_Sym_p(points.Item(o.point_debut), p, "figure")
                    p_S.Add_Point(points.Item(points.Count))
                    p_f = points.Item(points.Count)
                    For n1 = 1 To n_p - 1
                        If p.order = 0 Then
                            Add_Sym_p(points.Item(o.point_debut + 2 * n1), points.Item(points.Count - n1), "figure")
                        Else
                            Add_Sym_p(points.Item(o.point_debut + 2 * n1), p, "figure")
                        End If
                        p_S.Add_Point(points.Item(points.Count))
                    Next
                    If p.order = 0 Then
                        ' After n_p - 1 loop additions, Count - n_p again reaches the index just
                        ' before the first image.
                        Add_Sym_p(points.Item(o.point_fin), points.Item(points.Count - n_p), "figure")
                    Else
                        Add_Sym_p(points.Item(o.point_fin), p, "figure")
                    End If
                    p_S.Add_Point(p_f)
                    ' The image of point_fin, now the newest point, is passed separately as the
                    ' third argument.
                    Add_Objet("polygone_r", p_S, points.Item(points.Count))
                    appliquer_attributs_objet()
                Case "triangle"
                    Add_Sym_p(points.Item(o.point_debut), p, "figure")
                    If p.order = 0 Then
                        ' Count-1 after one image and Count-2 after two images both reach the same
                        ' index, just before the first image.
                        Add_Sym_p(points.Item(o.point_debut + 1), points.Item(points.Count - 1), "figure")
                        Add_Sym_p(points.Item(o.point_debut + 2), points.Item(points.Count - 2), "figure")
                    Else
                        Add_Sym_p(points.Item(o.point_debut + 1), p, "figure")
                        Add_Sym_p(points.Item(o.point_debut + 2), p, "figure")
                    End If
                    ' The three newest points are the images of the three vertices, in their
                    ' original order.
                    Add_Objet("triangle", points.Count - 2, points.Count - 1, points.Count, "")
                    appliquer_attributs_objet()
                Case "point"
                    ' A single point is mirrored through the two-argument overload, with no
                    ' "figure" tag and no new object built here.
                    Add_Sym_p(points.Item(o.point_debut), p)
                    appliquer_attributs_objet()
                Case "milieu"
                    ' For this type only point_fin is mirrored.
                    Add_Sym_p(points.Item(o.point_fin), p)
                    appliquer_attributs_objet()
                Case "segment", "vecteur"
                    ' The new object reuses o.type, so a vector stays a vector; its two images are
                    ' the newest two points.
                    Add_Sym_p(points.Item(o.point_debut), p, "figure")
                    If p.order = 0 Then
                        Add_Sym_p(points.Item(o.point_fin), points.Item(points.Count - 1), "figure")
                    Else
                        Add_Sym_p(points.Item(o.point_fin), p, "figure")
                    End If
                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    appliquer_attributs_objet()
                Case "droite"
                    ' Skipped when p is attached to object n through o, o1 or o2. And evaluates
                    ' every operand, so p.o, p.o1 and p.o2 are all read on each call.
                    If p.o.order <> n And p.o1.order <> n And p.o2.order <> n Then
                        Add_Sym_p(points.Item(o.point_debut), p, "figure")
                        ' The defining images of a line are flagged as construction points, as are
                        ' the two newest points again after the object is added.
                        points.Item(points.Count).construction = True
                        If p.order = 0 Then
                            Add_Sym_p(points.Item(o.point_fin), points.Item(points.Count - 1), "figure")
                        Else
                            Add_Sym_p(points.Item(o.point_fin), p, "figure")
                        End If
                        points.Item(points.Count).construction = True
                        Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                        points.Item(points.Count).construction = True
                        points.Item(points.Count - 1).construction = True
                        appliquer_attributs_objet()
                    End If
                Case "demi_droite"
                    Add_Sym_p(points.Item(o.point_debut), p, "figure")
                    If p.order = 0 Then
                        Add_Sym_p(points.Item(o.point_fin), points.Item(points.Count - 1), "figure")
                    Else
                        Add_Sym_p(points.Item(o.point_fin), p, "figure")
                    End If
                    ' For a ray, only the second defining image is flagged; its starting point is
                    ' left as is.
                    points.Item(points.Count).construction = True
                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    points.Item(points.Count).construction = True
                    appliquer_attributs_objet()
                Case "cercle"
                    ' Skipped when p.order equals the index of the circle's first point.
                    If p.order <> o.point_debut Then
                        Add_Sym_p(points.Item(o.point_debut), p, "figure")
                        If p.order = 0 Then
                            Add_Sym_p(points.Item(o.point_fin), points.Item(points.Count - 1), "figure")
                        Else
                            Add_Sym_p(points.Item(o.point_fin), p, "figure")
                        End If
                        points.Item(points.Count).construction = True
                        Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                        points.Item(points.Count).construction = True
                        appliquer_attributs_objet()
                    End If
                Case "mediatrice"
                    If p.o.order <> n And p.o1.order <> n And p.o2.order <> n Then
                        ' A perpendicular bisector is rebuilt from its last two points, point_fin
                        ' - 1 and point_fin, not from point_debut.
                        Add_Sym_p(points.Item(o.point_fin - 1), p, "figure")
                        points.Item(points.Count).construction = True
                        If p.order = 0 Then
                            Add_Sym_p(points.Item(o.point_fin), points.Item(points.Count - 1), "figure")
                        Else
                            Add_Sym_p(points.Item(o.point_fin), p, "figure")
                        End If
                        points.Item(points.Count).construction = True
                        Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                        points.Item(points.Count - 3).construction = True
                        points.Item(points.Count - 1).construction = True
                        points.Item(points.Count).construction = True
                        appliquer_attributs_objet()
                    End If
                Case "parallele", "perpendiculaire"
                    ' Besides the guard used for droite, the mirror is skipped when p has the same
                    ' order as the object's first point.
                    If p.o.order <> n And p.o1.order <> n And p.o2.order <> n And p.order <> points.Item(o.point_debut).order Then
                        Dim p1 As Point_Figure
                        Add_Sym_p(points.Item(o.point_debut), p, "figure")
                        points.Item(points.Count).construction = True
                        If p.order = 0 Then
                            p1 = points.Item(points.Count - 1)
                            ' The centre for the remaining images becomes a new Point_Figure built
                            ' from the entry just before the first image.
                            p1 = New Point_Figure(p1)
                        Else
                            p1 = p
                        End If
                        ' Offsets 0, 2 and 3 are mirrored; point_debut + 1 is not used.
                        Add_Sym_p(points.Item(o.point_debut + 2), p1, "figure")
                        points.Item(points.Count).construction = True
                        Add_Sym_p(points.Item(o.point_debut + 3), p1, "figure")
                        points.Item(points.Count).construction = True
                        ' Count-2 is the image of point_debut, followed by the images of offsets 2
                        ' and 3.
                        Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")
                        points.Item(points.Count - 3).construction = True
                        points.Item(points.Count - 1).construction = True
                        points.Item(points.Count).construction = True
                        appliquer_attributs_objet()
                    End If
                Case "bissectrice"
                    ' And binds tighter than Or, so two cases let the mirror run. In the first, p
                    ' is attached to none of o, o1 or o2. In the second, p.o is object n. Both
                    ' cases also require p's order to differ from the first point's.
                    If p.o.order <> n And p.o1.order <> n And p.o2.order <> n And p.order <> points.Item(o.point_debut).order Or p.o.order = n And p.order <> points.Item(o.point_debut).order Then
                        Dim p1 As Point_Figure
                        Add_Sym_p(points.Item(o.point_debut), p, "figure")
                        points.Item(points.Count).construction = True
                        If p.order = 0 Then
                            p1 = points.Item(points.Count - 1)
                            p1 = New Point_Figure(p1)
                        Else
                            p1 = p
                        End If
                        Add_Sym_p(points.Item(o.point_debut + 2), p1, "figure")
                        points.Item(points.Count).construction = True
                        Add_Sym_p(points.Item(o.point_debut + 3), p1, "figure")
                        points.Item(points.Count).construction = True
                        Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")
                        points.Item(points.Count - 3).construction = True
                        points.Item(points.Count - 1).construction = True
                        points.Item(points.Count).construction = True
                        appliquer_attributs_objet()
                    End If
                Case "cercle_3_points"
                    ' Same guard as for cercle.
                    If p.order <> o.point_debut Then
                        Dim p1 As Point_Figure
                        ' Offsets 1, 2 and 3 are mirrored; point_debut itself is not.
                        Add_Sym_p(points.Item(o.point_debut + 1), p, "figure")
                        points.Item(points.Count).construction = True
                        If p.order = 0 Then
                            p1 = points.Item(points.Count - 1)
                            p1 = New Point_Figure(p1)
                        Else
                            p1 = p
                        End If
                        Add_Sym_p(points.Item(o.point_debut + 2), p1, "figure")
                        points.Item(points.Count).construction = True
                        Add_Sym_p(points.Item(o.point_debut + 3), p1, "figure")
                        points.Item(points.Count).construction = True
                        Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")
                        points.Item(points.Count - 2).construction = True
                        points.Item(points.Count - 1).construction = True
                        points.Item(points.Count).construction = True
                        appliquer_attributs_objet()
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Places a new point on an object at distance a from its first point, toward its second, or at
    ''' angle a in degrees on a circle. The object is chosen by index n, or else by label text s.
    ''' When several labels match, the last one wins and a new Objet built from it is used. With
    ''' relatif, a is already a fraction of the first-to-second distance.
    ''' </summary>
    Sub Add_Objet(ByVal a As Double, Optional ByVal n As Integer = 0, Optional ByVal s As String = "", Optional ByVal relatif As Boolean = False)
        Dim o As New Objet, n1 As Integer, bras, val As Double, p As Point_Figure, p1, p2 As Point_Figure
        Dim b As Objet
        If n <> 0 Then
            o = objets.Item(n)
        ElseIf s <> "" Then
            For n1 = 1 To objets.Count
                b = objets.Item(n1)
                If b.label.texte = s Then
                    o = New Objet(b)
                End If
            Next
        End If
        ' Nothing is added unless the resolved object has a nonzero order and its first two points
        ' are apart (bras > 0).
        If o.order <> 0 Then
            p = New Point_Figure
            p1 = points.Item(o.point_debut) : p2 = points.Item(o.point_debut + 1)
            bras = Distance(p1, p2)
            If bras > 0 Then
                If relatif = False Then
                    ' For example, a = 3 with bras = 6 gives position 0.5, the midpoint of the two
                    ' defining points.
                    o.position = a / bras
                Else
                    o.position = a
                End If
                Select Case o.type
                    Case "segment", "vecteur"
                        ' Segments and vectors accept only positions between the endpoints; rays
                        ' reject only negative ones; lines take any value.
                        If o.position >= 0 And o.position <= 1 Then
                            p.xx = p1.xx + o.position * (p2.xx - p1.xx)
                            p.yy = p1.yy + o.position * (p2.yy - p1.yy)
                            ' The stored previous coordinates start equal to the new ones.
                            p.old_xx = p.xx
                            p.old_yy = p.yy
                            ' o1 links the new point to the object it lies on.
                            p.o1 = o
                            p = New Point_Figure(p)
                            Add_Objet(p)
                        End If
                    Case "demi_droite"
                        If o.position >= 0 Then
                            p.xx = p1.xx + o.position * (p2.xx - p1.xx)
                            p.yy = p1.yy + o.position * (p2.yy - p1.yy)
                            p.old_xx = p.xx
                            p.old_yy = p.yy
                            p.o1 = o
                            p = New Point_Figure(p)
                            Add_Objet(p)
                        End If
                    Case "droite", "parallele", "perpendiculaire", "mediatrice", "bissectrice"
                        p.xx = p1.xx + o.position * (p2.xx - p1.xx)
                        p.yy = p1.yy + o.position * (p2.yy - p1.yy)
                        p.old_xx = p.xx
                        p.old_yy = p.yy
                        p.o1 = o
                        p = New Point_Figure(p)
                        Add_Objet(p)
                    Case "cercle", "cercle_3_points"
                        ' Circles ignore the fraction. Here a is read as degrees, position is
                        ' overwritten with radians, and bras serves as the radius.
                        If p1.infinite = False Then
                            val = a * PI / 180
                            o.position = val
                            p.xx = p1.xx + bras * Cos(val)
                            ' The sine term is subtracted, so a = 90 gives val = PI/2 and the
                            ' point (p1.xx, p1.yy - bras).
                            p.yy = p1.yy - bras * Sin(val)
                            p.old_xx = p.xx
                            p.old_yy = p.yy
                            p.o1 = o
                            p = New Point_Figure(p)
                            Add_Objet(p)
                        End If
                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index-based form: n1 and n2 must be in 1..points.Count. n3 = 0 builds a two-point object;
    ''' otherwise n3 must also be in range. A non-empty trans copies the transform of the previous
    ''' object onto the newest one.
    ''' </summary>
    Sub Add_Objet(ByVal s As String, ByVal n1 As Integer, ByVal n2 As Integer, Optional ByVal n3 As Integer = 0, Optional ByVal trans As String = "")
        If n1 > 0 And n2 > 0 And n1 <= points.Count And n2 <= points.Count Then
            If n3 = 0 Then
                Add_Objet(s, points.Item(n1), points.Item(n2))
            ElseIf n3 > 0 And n3 <= points.Count Then
                Dim p1, p2, p3 As Point_Figure
                p1 = points.Item(n1) : p2 = points.Item(n2) : p3 = points.Item(n3)
                Add_Objet(s, p1, p2, p3)
            End If
            If trans <> "" Then
                objets.Item(objets.Count).transform = objets.Item(objets.Count - 1).transform
            End If
        End If
    End Sub

    ''' <summary>
    ''' Point p comes first, then indices: a valid n3 gives a three-point object, and n3 = 0 gives a
    ''' two-point one.
    ''' </summary>
    Sub Add_Objet(ByVal s As String, ByVal p As Point_Figure, ByVal n2 As Integer, Optional ByVal n3 As Integer = 0)
        If n3 > 0 And n2 > 0 And n2 <= points.Count And n3 <= points.Count Then
            Add_Objet(s, p, points.Item(n2), points.Item(n3))
        ElseIf n3 = 0 And n2 > 0 And n2 <= points.Count And n3 <= points.Count Then
            Add_Objet(s, p, points.Item(n2))
        End If
    End Sub

    ''' <summary>
    ''' Same as above, with the given point in last position; both indices must be in
    ''' 1..points.Count.
    ''' </summary>
    Sub Add_Objet(ByVal s As String, ByVal n2 As Integer, ByVal n3 As Integer, ByVal p As Point_Figure)
        If n2 > 0 And n3 > 0 And n2 <= points.Count And n3 <= points.Count Then
            Add_Objet(s, points.Item(n2), points.Item(n3), p)
        End If
    End Sub

End Class
