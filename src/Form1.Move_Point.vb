' Computes where points that are attached to lines, segments or circles should sit, and how a
' mouse drag should move such points. Move_Point rebuilds point k from the parameter stored in its
' o1 link: a fraction along two defining points for straight objects, and an angle for circles.
' Calcul_Deplacement turns the drag from FirstPoint to SecondPoint into a displacement that keeps
' the point on its object, and it updates that same parameter. The point list in myfigure is
' shared by both, so the position written by Calcul_Deplacement is what Move_Point reads back
' later.
Partial Public Class Form1
    Inherits Form

    Public Sub Move_Point(ByVal k As Integer)

        With myfigure
            Dim p As Point_Figure = .points.item(k)
            Select Case p.o1.type

                Case "segment", "vecteur", "demi_droite", "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "cote"

                    ' The two defining points sit at point_debut and point_debut + 1. The position
                    ' is a fraction between them: with position 0.25, p1 (0,0) and p2 (8,4), the
                    ' point lands at (2,1).
                    Dim p1 As Point_Figure = .points.item(p.o1.point_debut)
                    Dim p2 As Point_Figure = .points.item(p.o1.point_debut + 1)
                    .points.item(k).old_xx = p.xx
                    .points.item(k).old_yy = p.yy
                    .points.item(k).xx = p1.xx + p.o1.position * (p2.xx - p1.xx)
                    .points.item(k).yy = p1.yy + p.o1.position * (p2.yy - p1.yy)
                    ' Moved is set only when the new coordinates differ from the ones saved just
                    ' above, so recomputing an unchanged point leaves moved False.
                    If .points.item(k).xx <> .points.item(k).old_xx Or .points.item(k).yy <> .points.item(k).old_yy Then

                        .points.item(k).moved = True
                        If .points.item(k).o.type_parent = "polygone_r" Then
                            Dim c As Objet = .objets.item(.points.item(k).o.ordre_parent)
                            ' The count rises by two only when k is the first point of its regular
                            ' polygon's parent object.
                            If k = c.point_debut Then
                                n_points_moved += 2
                            End If
                        End If

                    Else

                        .points.item(k).moved = False

                    End If

                Case "cercle", "cercle_3_points"

                    Dim p1 As Point_Figure = .points.item(p.o1.point_debut)
                    Dim p2 As Point_Figure = .points.item(p.o1.point_debut + 1)
                    ' For circles, p1 is the center, the radius is the distance from p1 to p2, and
                    ' the position is an angle: angle 0 places the point at (p1.xx + r, p1.yy).
                    Dim r As Double = Distance(p1, p2)
                    Dim t As Double = p.o1.position
                    .points.item(k).old_xx = .points.item(k).xx
                    .points.item(k).old_yy = .points.item(k).yy
                    ' When the center is infinite the coordinates are kept, so the comparison
                    ' below reports the point as not moved.
                    If Not p1.infinite Then
                        .points.item(k).xx = p1.xx + r * Math.Cos(t)
                        .points.item(k).yy = p1.yy + r * Math.Sin(t)
                    End If
                    If .points.item(k).xx <> .points.item(k).old_xx Or .points.item(k).yy <> .points.item(k).old_yy Then
                        .points.item(k).moved = True
                    Else
                        .points.item(k).moved = False
                    End If

            End Select

            Select Case p.o1.type
                ' This list has no "cote", so points on polygon sides do not propagate to a chain.
                Case "segment", "vecteur", "demi_droite", "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "cercle", "cercle_3_points"
                    Dim parent_ As Integer = k
                    ' Follows a chain of later points. Each point whose order equals the current
                    ' link copies k's coordinates and moved flag, then becomes the next link. Its
                    ' old_xx and old_yy are set to the copied values, so a later comparison does
                    ' not see the copy as a change of its own.
                    For j As Integer = k + 1 To .points.Count
                        If .points.item(j).order = parent_ Then
                            If .points.item(k).moved = True Then
                                .points.item(j).xx = .points.item(k).xx
                                .points.item(j).yy = .points.item(k).yy
                                .points.item(j).old_xx = .points.item(j).xx
                                .points.item(j).old_yy = .points.item(j).yy
                            End If
                            .points.item(j).moved = .points.item(k).moved
                            parent_ = j
                        End If
                    Next
            End Select

        End With

    End Sub

    Public Function Calcul_Deplacement(ByVal p As Point_Figure) As Vecteur

        Dim T1 As New Vecteur(FirstPoint, SecondPoint)
        Dim t As Vecteur = T1
        ' On a side of a regular polygon, only the polygon's first point pa1 may be dragged. Every
        ' other point of that polygon gets a zero-weighted drag.
        If p.o.type = "cote" AndAlso p.o.type_parent = "polygone_r" Then
            Dim c As Objet = myfigure.objets.item(p.o.ordre_parent)
            Dim pa1 As Point_Figure = myfigure.points.item(c.point_debut)
            If Not pa1.o1.order = 0 Then
                If pa1.o1.type = "cercle" Or pa1.o1.type = "cercle_3_points" Then
                    Dim p1 As Point_Figure = myfigure.points.item(pa1.o1.point_debut)
                    Dim p2 As Point_Figure = myfigure.points.item(c.point_fin)
                    ' The circle rule applies only when the circle's center sits at the same spot
                    ' as the polygon's point_fin.
                    If p1.xx = p2.xx And p1.yy = p2.yy Then
                        Dim ps1 As Point_Figure = myfigure.points.item(pa1.o1.point_debut)
                        Dim ps2 As Point_Figure = myfigure.points.item(pa1.o1.point_debut + 1)
                        Dim r As Double = Distance(ps1, ps2)
                        Dim t2 As New Vecteur(ps1, p)
                        t2 = combin(1, t2, 1, T1)
                        If norme(t2) = 0 Then
                            t = combin(0, T1)
                        Else
                            ' Scales the dragged offset from the center to length r, then
                            ' subtracts the offset of p. Adding the result to p therefore lands
                            ' exactly on the circle.
                            t = combin(r / norme(t2), t2, 1, New Vecteur(p, ps1))
                            If pa1.xx = p.xx And pa1.yy = p.yy Then
                                Dim x_p As New Point_Figure(p)
                                x_p.xx += t.xx
                                x_p.yy += t.yy
                                myfigure.points.item(c.point_debut).o1.position = angle(ps1, x_p)
                            Else
                                t = combin(0, T1)
                            End If
                        End If
                        Return t
                    Else
                        If p.order <> pa1.order Then
                            t = combin(0, t)
                            Return t
                        End If

                    End If

                Else

                    If p.order <> pa1.order Then
                        t = combin(0, t)
                        Return t
                    End If

                End If
            End If

        End If

        ' Only points held by exactly one object are constrained. Any other point keeps the raw
        ' drag T1.
        If Not p.o1.order = 0 And p.o2.order = 0 Then
            Dim a As Point_Figure = myfigure.points.item(p.o1.point_debut)
            Dim b As Point_Figure = myfigure.points.item(p.o1.point_debut + 1)
            Select Case p.o1.type
                Case "segment", "vecteur", "droite", "demi_droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "cote"

                    Dim dir_ab As New Vecteur(a, b)
                    ' Divided by |ab|² below, this gives the drag as a fraction of ab. For
                    ' example, a (0,0), b (10,0) and a drag of (3,4) give 30/100 = 0.3, so t
                    ' becomes (3,0).
                    Dim scal As Double = Scalaire(T1, dir_ab)
                    Dim dist As Double = Distance(a, b)
                    ' If a and b coincide, the fraction is forced to zero so the division is
                    ' avoided.
                    If dist = 0 Then
                        scal = 0
                    Else
                        scal /= Math.Pow(dist, 2)
                    End If
                    t = combin(scal, dir_ab)

                    Select Case p.o1.type
                        Case "segment", "vecteur", "cote"
                            ' Clamps to end a when the drag would pass it. The test compares the
                            ' drag's projection on ab with the distance to a.
                            If scal < 0 And norme(t) > norme(New Vecteur(p, a)) Then
                                t = New Vecteur(p, a)
                                myfigure.points.item(p.order).o1.position = 0
                            ElseIf scal > 0 And norme(t) > norme(New Vecteur(p, b)) Then

                                t = New Vecteur(p, b)
                                myfigure.points.item(p.order).o1.position = 1
                            Else

                                ' Adding the fraction keeps the stored position consistent with
                                ' the formula Move_Point uses.
                                myfigure.points.item(p.order).o1.position += scal
                            End If

                        Case "demi_droite"

                            If scal < 0 And norme(t) > norme(New Vecteur(p, a)) Then
                                t = New Vecteur(p, a)
                                myfigure.points.item(p.order).o1.position = 0

                            Else
                                myfigure.points.item(p.order).o1.position += scal
                            End If

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"

                            ' Unbounded lines have no clamp, so the fraction simply accumulates.
                            p.o1.position += scal

                    End Select

                Case "cercle", "cercle_3_points"

                    Dim r As Double = Distance(a, b)
                    Dim t2 As New Vecteur(a, p)
                    ' This is the same circle projection as for the polygon. For example, with
                    ' center (0,0), r = 5, p at (5,0) and a drag of (0,5), t2 is (5,5) and t is
                    ' about (-1.46,3.54), which moves p to about (3.54,3.54) on the circle.
                    t2 = combin(1, t2, 1, T1)
                    If norme(t2) = 0 Then
                        t = combin(0, T1)
                    Else
                        t = combin(r / norme(t2), t2, 1, New Vecteur(p, a))
                        Dim x_p As New Point_Figure(p)
                        x_p.xx += t.xx
                        x_p.yy += t.yy
                        ' The new angle is taken from the projected spot, not from the raw mouse
                        ' position.
                        myfigure.points.item(p.order).o1.position = angle(a, x_p)
                    End If

            End Select

        End If
        ' If none of the constraints above applies, t is still T1, the unconstrained drag.
        Return t

    End Function

End Class
