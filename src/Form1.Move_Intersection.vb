' Recomputes the position of an intersection point after the figure has changed. Move_Intersection
' reads the point's two parent objects and solves a line/line, line/circle or circle/circle
' intersection from each object's two defining points at point_debut and point_debut + 1. A result
' is kept only if it lies within the bounds of segments and half-lines. Where two solutions exist,
' the one nearer the point's current position wins. On success the coordinates are written and
' passed down a chain of linked points. On failure the point, and any parent polygon or triangle,
' is marked absent.
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class Form1
    Inherits Form


#Region "Geometrie_experte"
    ''' <summary>
    ''' k is the index of the point in myfigure.points. The method works only through that
    ''' collection and myfigure.objets.
    ''' </summary>
    Sub Move_Intersection(ByVal k As Integer)
        ' ok starts False, and only a branch that finds an acceptable intersection sets it.
        ' Parallel lines, circles that do not meet and unhandled type pairs all fall through to
        ' the absent branch.
        Dim ok As Boolean
        Dim p As Point_Figure
        Dim P1, P2 As Objet
        Dim u, uu As Double
        Dim i1, i2, p1d, p2d, p1f, p2f, p_X1 As Point_Figure
        Dim d, d1, d2, d3, b, bb, R, det, X1, X2 As Double
        Dim ord, k2, k1 As Integer
        Dim objett As Objet

        Dim p_fin, p_centre, pr As Point_Figure

        Dim p_fin1, p_centre1, pr1 As Point_Figure

        ' pF holds the point's current position, which is used to choose the nearer of two
        ' candidate solutions.
        Dim pF As Point_Figure = myfigure.points(k)
        P1 = pF.o1
        P2 = pF.o2
        p = New Point_Figure

        'Intersection droite/droite, segment/segment.. ou bien droite/segment
        If P1.type = "segment" Or P1.type = "vecteur" Or P1.type = "demi_droite" Or P1.type = "droite" Or P1.type = "mediatrice" Or P1.type = "bissectrice" Or P1.type = "parallele" Or P1.type = "perpendiculaire" Or P1.type = "cote" Then
            If P2.type = "segment" Or P2.type = "vecteur" Or P2.type = "demi_droite" Or P2.type = "droite" Or P2.type = "mediatrice" Or P2.type = "bissectrice" Or P2.type = "parallele" Or P2.type = "perpendiculaire" Or P2.type = "cote" Then


                ' Each linear object is given by its two consecutive points from point_debut. The
                ' parameter u runs along P1 from p1d (0) to p2d (1), and uu runs along P2 from p1f
                ' (0) to p2f (1).
                p1d = myfigure.points(P1.point_debut)
                p2d = myfigure.points(P1.point_debut + 1)
                p1f = myfigure.points(P2.point_debut)
                p2f = myfigure.points(P2.point_debut + 1)

                det = Delta(New Vecteur(p1f, p2f), New Vecteur(p1d, p2d))
                ' A zero determinant leaves ok False, so parallel or coincident lines give no
                ' point.
                If det <> 0 Then
                    ' Each parameter is a ratio of Delta values over det. Only u is used to build
                    ' p; uu serves for the bounds test on P2.
                    u = Delta(New Vecteur(p1f, p2f), New Vecteur(p1d, p1f)) / det
                    uu = Delta(New Vecteur(p1d, p2d), New Vecteur(p1d, p1f)) / det

                    p = Param(p1d, u, New Vecteur(p1d, p2d))
                    ' The tests accept the point according to each object's bounds: the line flag
                    ' means no limit, demi_droite needs a parameter of at least 0, and segment,
                    ' vecteur and cote need 0 to 1. For example, two segments crossing at u = 0.5
                    ' and uu = 1.2 fail, since the crossing lies beyond p2f.
                    If P1.line = True And P2.line = True Then
                        ok = True
                    ElseIf P1.line = True And P2.type = "demi_droite" And uu >= 0 Then
                        ok = True
                    ElseIf P1.type = "demi_droite" And P2.line = True And u >= 0 Then
                        ok = True
                    ElseIf P1.line = True And uu >= 0 And uu <= 1 And (P2.type = "segment" Or P2.type = "vecteur" Or P2.type = "cote") Then
                        ok = True

                    ElseIf (P1.type = "segment" Or P1.type = "vecteur" Or P1.type = "cote") And P2.line = True And u >= 0 And u <= 1 Then
                        ok = True
                    ElseIf P1.type = "demi_droite" And P2.type = "demi_droite" And u >= 0 And uu >= 0 Then
                        ok = True
                    ElseIf P1.type = "demi_droite" And u >= 0 And uu >= 0 And uu <= 1 And (P2.type = "segment" Or P2.type = "vecteur" Or P2.type = "cote") Then
                        ok = True

                    ElseIf (P1.type = "segment" Or P1.type = "vecteur" Or P1.type = "cote") And P2.type = "demi_droite" And u >= 0 And u <= 1 And uu >= 0 Then
                        ok = True
                    ElseIf (P1.type = "segment" Or P1.type = "vecteur" Or P1.type = "cote") And (P2.type = "segment" Or P2.type = "vecteur" Or P2.type = "cote") And u >= 0 And u <= 1 And uu >= 0 And uu <= 1 Then
                        ok = True
                    End If

                End If
                'Intersection droite/cercle
            ElseIf P2.type = "cercle" Or P2.type = "cercle_3_points" Then
                i1 = myfigure.points(P1.point_debut)
                i2 = myfigure.points(P1.point_debut + 1)
                p1d = myfigure.points(P2.point_debut)
                p2d = myfigure.points(P2.point_debut + 1)
                ' Putting i1 + t(i2 - i1) into the circle with centre p1d and radius Distance(p1d,
                ' p2d) gives d2 t² - 2 d t + (|i1p1d|² - r²) = 0, whose roots are (d ± sqrt(bb)) /
                ' d2.
                d2 = Distance(i1, i2) ^ 2
                d = Scalaire(New Vecteur(i1, p1d), New Vecteur(i1, i2))
                bb = d ^ 2 + (Distance(p1d, p2d) ^ 2 - Distance(i1, p1d) ^ 2) * d2
                ' d2 = 0 means the line's two points coincide, and bb < 0 means the line misses
                ' the circle.
                If d2 <> 0 And bb >= 0 Then
                    bb = Sqrt(bb)
                    ' Example: i1 = (0,0), i2 = (1,0), centre (2,0) and radius 1 give d2 = 1, d =
                    ' 2 and bb = 1. So X1 = 1 and X2 = 3, which are the points (1,0) and (3,0).
                    X1 = (d - bb) / d2
                    X2 = (d + bb) / d2
                    p_X1 = Param(i1, X1, New Vecteur(i1, i2))
                    pr = Param(i1, X2, New Vecteur(i1, i2))
                    ' Keeping the root nearer the current position stops the point jumping to the
                    ' other crossing as the figure moves. R keeps that root's parameter for the
                    ' bounds test.
                    If Distance(p_X1, pF) < Distance(pr, pF) Then
                        p = p_X1
                        R = X1
                    Else
                        p = pr
                        R = X2
                    End If

                    ' In the example above, a segment accepts X1 = 1 but would reject X2 = 3.
                    Select Case P1.type
                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            ok = True
                        Case "demi_droite"
                            If R >= 0 Then
                                ok = True
                            End If
                        Case "segment", "vecteur", "cote"
                            If R >= 0 And R <= 1 Then
                                ok = True
                            End If
                    End Select
                End If

            End If
        ElseIf P1.type = "cercle" Or P1.type = "cercle_3_points" Then
            If P2.type = "segment" Or P2.type = "vecteur" Or P2.type = "demi_droite" Or P2.type = "droite" Or P2.type = "mediatrice" Or P2.type = "bissectrice" Or P2.type = "parallele" Or P2.type = "perpendiculaire" Or P2.type = "cote" Then
                ' Same computation as the line/circle case, with the roles of P1 and P2 swapped.
                i1 = myfigure.points(P2.point_debut)
                i2 = myfigure.points(P2.point_debut + 1)
                p1d = myfigure.points(P1.point_debut)
                p2d = myfigure.points(P1.point_debut + 1)
                d2 = Distance(i1, i2) ^ 2
                d = Scalaire(New Vecteur(i1, p1d), New Vecteur(i1, i2))
                bb = d ^ 2 + (Distance(p1d, p2d) ^ 2 - Distance(i1, p1d) ^ 2) * d2
                If d2 <> 0 And bb >= 0 Then
                    bb = Sqrt(bb)
                    X1 = (d - bb) / d2
                    X2 = (d + bb) / d2
                    p_X1 = Param(i1, X1, New Vecteur(i1, i2))
                    pr = Param(i1, X2, New Vecteur(i1, i2))
                    If Distance(p_X1, pF) < Distance(pr, pF) Then
                        p = p_X1
                        R = X1
                    Else
                        p = pr
                        R = X2
                    End If

                    Select Case P2.type
                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            ok = True
                        Case "demi_droite"
                            If R >= 0 Then
                                ok = True
                            End If
                        Case "segment", "vecteur", "cote"
                            If R >= 0 And R <= 1 Then
                                ok = True
                            End If
                    End Select
                End If

                'Intersection cercle/cercle
            ElseIf P2.type = "cercle" Or P2.type = "cercle_3_points" Then
                p_centre = myfigure.points(P1.point_debut)
                p_fin = myfigure.points(P1.point_debut + 1)
                p_centre1 = myfigure.points(P2.point_debut)
                p_fin1 = myfigure.points(P2.point_debut + 1)
                pr = New Point_Figure
                pr1 = New Point_Figure

                ' Subtracting the two circle equations gives the radical line (x1 - x0) x + (y1 -
                ' y0) y = b, where b is half of x1² + y1² - x0² - y0² + r0² - r1². Both crossings
                ' lie on this line.
                b = (p_centre1.xx ^ 2 + p_centre1.yy ^ 2 - p_centre.xx ^ 2 - p_centre.yy ^ 2 + Distance(p_centre, p_fin) ^ 2 - Distance(p_centre1, p_fin1) ^ 2) / 2
                ' With equal y the radical line is vertical: x = b / (x1 - x0) and y = y0 ±
                ' sqrt(r0² - (x - x0)²). Example: centres (0,0) and (6,0) with radii 5 and 5 give
                ' b = 18, x = 3 and y = ±4.
                If p_centre.yy = p_centre1.yy Then
                    ' Equal centres are concentric circles, which leave ok False.
                    If p_centre.xx <> p_centre1.xx Then
                        pr.xx = b / (p_centre1.xx - p_centre.xx)
                        pr1.xx = pr.xx
                        d = Distance(p_centre, p_fin) ^ 2 - (pr.xx - p_centre.xx) ^ 2
                        If d >= 0 Then
                            d = Sqrt(d)
                            pr.yy = p_centre.yy - d
                            pr1.yy = p_centre.yy + d

                            If Distance(pr, pF) < Distance(pr1, pF) Then
                                p = pr
                            Else
                                p = pr1
                            End If
                            ok = True
                        End If
                    End If
                Else
                    ' Here y is eliminated through the radical line, which leaves a quadratic in x
                    ' with discriminant R = d2² - d1·d3. Example: centres (0,0) and (0,6) with
                    ' radii 5 give b = 18, d1 = 36, d2 = 0, d3 = -576 and R = 20736, so x = ±4 and
                    ' y = 3.
                    d1 = Distance(p_centre, p_centre1) ^ 2
                    If d1 <> 0 Then
                        d2 = (p_centre1.xx - p_centre.xx) * b + (p_centre1.yy - p_centre.yy) * (p_centre.xx * p_centre1.yy - p_centre.yy * p_centre1.xx)
                        d = b - p_centre.yy * (p_centre1.yy - p_centre.yy)
                        d3 = d ^ 2 + (p_centre.xx ^ 2 - Distance(p_centre, p_fin) ^ 2) * (p_centre1.yy - p_centre.yy) ^ 2
                        R = d2 ^ 2 - d1 * d3
                        If R >= 0 Then
                            R = Sqrt(R)
                            pr.xx = (d2 - R) / d1
                            pr1.xx = (d2 + R) / d1
                            ' Each y is recovered from the radical line. The divisor is nonzero
                            ' because this branch has different centre y values.
                            pr.yy = (b - pr.xx * (p_centre1.xx - p_centre.xx)) / (p_centre1.yy - p_centre.yy)
                            pr1.yy = (b - pr1.xx * (p_centre1.xx - p_centre.xx)) / (p_centre1.yy - p_centre.yy)

                            If Distance(pr, pF) < Distance(pr1, pF) Then
                                p = pr
                            Else
                                p = pr1
                            End If
                            ok = True
                        End If
                    End If

                End If
            End If

        End If
        'Affectation des coordonnees du point d'intersection
        If ok Then
            ' The previous coordinates are saved so that the moved flag can be set below.
            myfigure.points(k).old_xx = myfigure.points(k).xx
            myfigure.points(k).old_yy = myfigure.points(k).yy
            myfigure.points(k).absent = False
            ' A point whose parent is a polygon or polygone_r makes every point of that parent,
            ' from point_debut to point_fin, present again. A triangle parent covers the six
            ' points starting at point_debut.
            If myfigure.points(k).o.type_parent = "polygone_r" Or myfigure.points(k).o.type_parent = "polygone" Then
                objett = myfigure.objets.Item(myfigure.points(k).o.ordre_parent)
                For k2 = objett.point_debut To objett.point_fin
                    myfigure.points(k2).absent = False
                Next
            ElseIf myfigure.points(k).o.type_parent = "triangle" Then
                objett = myfigure.objets.Item(myfigure.points(k).o.ordre_parent)
                myfigure.points(objett.point_debut).absent = False
                myfigure.points(objett.point_debut + 1).absent = False
                myfigure.points(objett.point_debut + 2).absent = False
                myfigure.points(objett.point_debut + 3).absent = False
                myfigure.points(objett.point_debut + 4).absent = False
                myfigure.points(objett.point_debut + 5).absent = False

            End If
            myfigure.points(k).xx = p.xx
            myfigure.points(k).yy = p.yy
            ' moved is True only when a coordinate actually changed.
            If myfigure.points(k).old_xx <> myfigure.points(k).xx Or myfigure.points(k).old_yy <> myfigure.points(k).yy Then
                myfigure.points(k).moved = True
            Else
                myfigure.points(k).moved = False
            End If
            ' Linked points form a chain through their order field. The first later point whose
            ' order equals k follows k, the next one whose order equals that point's index follows
            ' it, and so on. Each link takes k's moved flag, and copies its coordinates only when
            ' k moved.
            ord = k
            For k1 = k + 1 To myfigure.points.Count
                If myfigure.points(k1).order = ord Then

                    If myfigure.points(k).moved = True Then
                        myfigure.points(k1).old_xx = myfigure.points(k1).xx
                        myfigure.points(k1).old_yy = myfigure.points(k1).yy
                        myfigure.points(k1).xx = myfigure.points(k).xx
                        myfigure.points(k1).yy = myfigure.points(k).yy

                    End If
                    myfigure.points(k1).moved = myfigure.points(k).moved
                    ord = k1
                End If
            Next
        Else
            ' With no acceptable intersection, the point and its whole parent polygon or triangle
            ' are marked absent. Its coordinates are left as they were, and linked points are not
            ' updated.
            myfigure.points(k).absent = True

            If myfigure.points(k).o.type_parent = "polygone_r" Or myfigure.points(k).o.type_parent = "polygone" Then
                objett = myfigure.objets.Item(myfigure.points(k).o.ordre_parent)
                For k2 = objett.point_debut To objett.point_fin
                    myfigure.points(k2).absent = True
                Next
            ElseIf myfigure.points(k).o.type_parent = "triangle" Then

                objett = myfigure.objets.Item(myfigure.points(k).o.ordre_parent)
                myfigure.points(objett.point_debut).absent = True
                myfigure.points(objett.point_debut + 1).absent = True
                myfigure.points(objett.point_debut + 2).absent = True
                myfigure.points(objett.point_debut + 3).absent = True
                myfigure.points(objett.point_debut + 4).absent = True
                myfigure.points(objett.point_debut + 5).absent = True
            End If
        End If
    End Sub
#End Region


End Class
