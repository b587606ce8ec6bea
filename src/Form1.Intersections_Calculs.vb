' Geometry helpers for the form. They find where the figure's lines and circles cross near a given
' point, project a point onto a line or circle, and supply distances, cross and dot products,
' parametric points and angles. Close_To_Existing_Intersections walks every ordered pair of
' objects and solves the line–line, line–circle or circle–circle case with Delta, Scalaire, Param
' and Distance. It groups each object with the objects it meets and the meeting points. Each line
' or circle handled here is read from two consecutive entries of the shared myfigure.points list,
' at point_debut and point_debut + 1. The angle helpers return values in (−π, π], the same range
' modulo_2_pi produces.
Option Strict Off
Option Explicit On 
Imports System.Drawing.Drawing2D
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns one group for each object obj1 that meets another object within
    ''' limit_size_intersection of p. A group holds obj1 first, then for each crossing the other
    ''' object followed by a new Point_Figure built from the crossing point and both objects. A
    ''' line-like object is written pr + t·(p1 − pr), and the parameter decides whether a segment,
    ''' vecteur, cote or demi_droite really reaches the crossing. For some drawing operations,
    ''' groups whose first point coincides with a point already placed are dropped.
    ''' </summary>
    Public Function Close_To_Existing_Intersections(ByVal o As Objet_S, ByVal p As Point_Figure) As Objet_S_S
        Dim new_s_os_intercept As Objet_S_S
        Dim new_os_intercept As Objet_S
        Dim exist As Boolean
        Dim i, j As Integer
        Dim obj1, obj2 As Objet
        Dim intersect As Boolean
        Dim t1, t2, t3, d As Double
        Dim p1, p2, p3, p4, pr As Point_Figure
        Dim p_inter1, p_inter2 As Point_Figure
        Dim u1, u2 As Double
        Dim k As Integer
        new_s_os_intercept = New Objet_S_S
        ' o.objets is indexed from 1; a fresh candidate group is built for each obj1.
        For i = 1 To o.objets.Count
            obj1 = CType(o.objets(i), Objet)
            new_os_intercept = New Objet_S
            ' exist lets obj1 enter the group only once, before its first partner. Later crossings
            ' add just the partner and the point, which keeps the layout obj1, obj2, point, obj2,
            ' point…
            exist = False
            For j = 1 To o.objets.Count
                obj2 = CType(o.objets(j), Objet)
                intersect = False
                ' Pairs with equal order are skipped, so an object is never tested against itself,
                ' and absent objects are ignored. Each pair is tried in both roles, which gives
                ' each object its own group.
                If obj1.order <> obj2.order And Not is_absent(obj1) And Not is_absent(obj2) Then

                    If obj1.type = "segment" Or obj1.type = "vecteur" Or obj1.type = "demi_droite" Or obj1.type = "droite" Or obj1.type = "mediatrice" Or obj1.type = "bissectrice" Or obj1.type = "parallele" Or obj1.type = "perpendiculaire" Or obj1.type = "cote" Then
                        ' obj1 is a line
                        If obj2.type = "segment" Or obj2.type = "vecteur" Or obj2.type = "demi_droite" Or obj2.type = "droite" Or obj2.type = "mediatrice" Or obj2.type = "bissectrice" Or obj2.type = "parallele" Or obj2.type = "perpendiculaire" Or obj2.type = "cote" Then
                            ' obj1 runs pr → p1 and obj2 runs p2 → p3.
                            pr = CType(Me.myfigure.points(obj1.point_debut), Point_Figure)
                            p1 = CType(Me.myfigure.points(obj1.point_debut + 1), Point_Figure)
                            p2 = CType(Me.myfigure.points(obj2.point_debut), Point_Figure)
                            p3 = CType(Me.myfigure.points(obj2.point_debut + 1), Point_Figure)
                            ' d is the cross product of the two direction vectors. Zero means they
                            ' are parallel or one has no length, so there is no single crossing
                            ' and the pair is skipped.
                            d = Delta(New Vecteur(p2, p3), New Vecteur(pr, p1))
                            If d <> 0 Then
                                ' Solving pr + s·(p1 − pr) = p2 + r·(p3 − p2) by Cramer's rule
                                ' gives t2 as the parameter along obj1 and t1 as the parameter
                                ' along obj2. Example: obj1 (0,0)→(2,0) and obj2 (1,−1)→(1,1) give
                                ' d = −4, t2 = −2/−4 = 0.5, t1 = 0.5 and p4 = (1,0).
                                t2 = Delta(New Vecteur(p2, p3), New Vecteur(pr, p2)) / d
                                t1 = Delta(New Vecteur(pr, p1), New Vecteur(pr, p2)) / d
                                p4 = Param(pr, t2, New Vecteur(pr, p1))
                                If Me.Distance(p4, p) < Me.limit_size_intersection Then
                                    ' An object with its line flag set accepts any parameter. A
                                    ' demi_droite needs its own parameter ≥ 0, and a segment,
                                    ' vecteur or cote needs it in [0, 1]. Each branch tests t2 for
                                    ' obj1 and t1 for obj2.
                                    If obj1.line And obj2.line Then
                                        intersect = True
                                    ElseIf obj1.line And obj2.type = "demi_droite" And t1 >= 0 Then
                                        intersect = True
                                    ElseIf obj1.type = "demi_droite" And obj2.line And t2 >= 0 Then
                                        intersect = True
                                    ElseIf obj1.line And t1 >= 0 And t1 <= 1 And (obj2.type = "segment" Or obj2.type = "vecteur" Or obj2.type = "cote") Then
                                        intersect = True
                                    ElseIf (obj1.type = "segment" Or obj1.type = "vecteur" Or obj1.type = "cote") And obj2.line And t2 >= 0 And t2 <= 1 Then
                                        intersect = True
                                    ElseIf obj1.type = "demi_droite" And obj2.type = "demi_droite" And t2 >= 0 And t1 >= 0 Then
                                        intersect = True
                                    ElseIf obj1.type = "demi_droite" And t2 >= 0 And t1 >= 0 And t1 <= 1 And (obj2.type = "segment" Or obj2.type = "vecteur" Or obj2.type = "cote") Then
                                        intersect = True
                                    ElseIf (obj1.type = "segment" Or obj1.type = "vecteur" Or obj1.type = "cote") And obj2.type = "demi_droite" And t2 >= 0 And t2 <= 1 And t1 >= 0 Then
                                        intersect = True
                                    ElseIf (obj1.type = "segment" Or obj1.type = "vecteur" Or obj1.type = "cote") And (obj2.type = "segment" Or obj2.type = "vecteur" Or obj2.type = "cote") And t2 >= 0 And t2 <= 1 And t1 >= 0 And t1 <= 1 Then
                                        intersect = True
                                    End If
                                End If
                                ' Entry counts run 3, 5, 7…, so the test stops a group from
                                ' growing once it holds 13 entries.
                                If intersect And new_os_intercept.objets.Count <= 11 Then
                                    If Not exist Then
                                        new_os_intercept.Add_Objet(obj1)
                                        exist = True
                                    End If
                                    new_os_intercept.Add_Objet(obj2)
                                    ' The crossing point is rewrapped with both objects so a
                                    ' caller can tell which pair produced it.
                                    p4 = New Point_Figure(p4, obj1, obj2)
                                    new_os_intercept.Add_Objet(p4)
                                End If
                            End If
                        ElseIf obj2.type = "cercle" Or obj2.type = "cercle_3_points" Then
                            ' obj1 is the line pr → p1. The circle's first point p2 serves as
                            ' centre, and its distance to the second point p3 serves as radius.
                            pr = CType(Me.myfigure.points(obj1.point_debut), Point_Figure)
                            p1 = CType(Me.myfigure.points(obj1.point_debut + 1), Point_Figure)
                            p2 = CType(Me.myfigure.points(obj2.point_debut), Point_Figure)
                            p3 = CType(Me.myfigure.points(obj2.point_debut + 1), Point_Figure)
                            u2 = Me.Distance(pr, p1) ^ 2
                            u1 = Scalaire(New Vecteur(pr, p2), New Vecteur(pr, p1))
                            ' Substituting pr + t·v into |X − p2|² = r² gives u2·t² − 2·u1·t + |p2
                            ' − pr|² − r² = 0, where u2 = |v|² and u1 = (p2 − pr)·v; d is a
                            ' quarter of its discriminant. Example: line (0,0)→(1,0), centre (3,0)
                            ' and radius 1 give u2 = 1, u1 = 3 and d = 9 + (1 − 9) = 1, so t = 2
                            ' and 4, at points (2,0) and (4,0).
                            d = u1 ^ 2 + (Me.Distance(p2, p3) ^ 2 - Me.Distance(pr, p2) ^ 2) * u2
                            ' A zero-length line or a negative d, where the line misses the
                            ' circle, gives no crossing. A tangent line with d = 0 yields the same
                            ' point twice.
                            If u2 <> 0 And d >= 0 Then
                                d = Math.Sqrt(d)
                                t1 = (u1 - d) / u2
                                t2 = (u1 + d) / u2
                                p4 = Param(pr, t1, New Vecteur(pr, p1))
                                p2 = Param(pr, t2, New Vecteur(pr, p1))
                                ' Only the root nearer p is kept, with t3 as its parameter so the
                                ' segment and half-line bounds can be checked below.
                                If Me.Distance(p4, p) < Me.Distance(p2, p) Then
                                    p3 = p4
                                    t3 = t1
                                Else
                                    p3 = p2
                                    t3 = t2
                                End If
                                ' A line whose flag-free type is droite, mediatrice, bissectrice,
                                ' parallele or perpendiculaire accepts any t3. A demi_droite needs
                                ' t3 ≥ 0, and a segment, vecteur or cote needs t3 in [0, 1].
                                If Me.Distance(p3, p) < Me.limit_size_intersection Then
                                    If obj1.type = "droite" Or obj1.type = "mediatrice" Or obj1.type = "bissectrice" Or obj1.type = "parallele" Or obj1.type = "perpendiculaire" Then
                                        intersect = True
                                    ElseIf obj1.type = "demi_droite" Then
                                        If t3 >= 0 Then
                                            intersect = True
                                        End If
                                    ElseIf obj1.type = "segment" Or obj1.type = "vecteur" Or obj1.type = "cote" Then
                                        If t3 >= 0 And t3 <= 1 Then
                                            intersect = True
                                        End If
                                    End If
                                End If
                                If intersect And new_os_intercept.objets.Count <= 11 Then
                                    If Not exist Then
                                        new_os_intercept.Add_Objet(obj1)
                                        exist = True
                                    End If
                                    new_os_intercept.Add_Objet(obj2)
                                    p3 = New Point_Figure(p3, obj1, obj2)
                                    new_os_intercept.Add_Objet(p3)

                                End If
                            End If
                        End If
                    ElseIf obj1.type = "cercle" Or obj1.type = "cercle_3_points" Then
                        If obj2.type = "segment" Or obj2.type = "vecteur" Or obj2.type = "demi_droite" Or obj2.type = "droite" Or obj2.type = "mediatrice" Or obj2.type = "bissectrice" Or obj2.type = "parallele" Or obj2.type = "perpendiculaire" Or obj2.type = "cote" Then
                            ' Mirror of the line–circle case with roles swapped: obj1 is the
                            ' circle (centre p2, radius |p2p3|) and obj2 is the line pr → p1. The
                            ' bounds below therefore test obj2's type, while the group still lists
                            ' the circle first.
                            p2 = CType(Me.myfigure.points(obj1.point_debut), Point_Figure)
                            p3 = CType(Me.myfigure.points(obj1.point_debut + 1), Point_Figure)
                            pr = CType(Me.myfigure.points(obj2.point_debut), Point_Figure)
                            p1 = CType(Me.myfigure.points(obj2.point_debut + 1), Point_Figure)
                            u2 = Me.Distance(pr, p1) ^ 2
                            u1 = Scalaire(New Vecteur(pr, p2), New Vecteur(pr, p1))
                            d = u1 ^ 2 + (Me.Distance(p2, p3) ^ 2 - Me.Distance(pr, p2) ^ 2) * u2
                            If u2 <> 0 And d >= 0 Then
                                d = Math.Sqrt(d)
                                t1 = (u1 - d) / u2
                                t2 = (u1 + d) / u2
                                p4 = Param(pr, t1, New Vecteur(pr, p1))
                                p2 = Param(pr, t2, New Vecteur(pr, p1))
                                If Me.Distance(p4, p) < Me.Distance(p2, p) Then
                                    p3 = p4
                                    t3 = t1
                                Else
                                    p3 = p2
                                    t3 = t2
                                End If
                                If Me.Distance(p3, p) < Me.limit_size_intersection Then
                                    If obj2.type = "droite" Or obj2.type = "mediatrice" Or obj2.type = "bissectrice" Or obj2.type = "parallele" Or obj2.type = "perpendiculaire" Then
                                        intersect = True
                                    ElseIf obj2.type = "demi_droite" Then
                                        If t3 >= 0 Then
                                            intersect = True
                                        End If
                                    ElseIf obj2.type = "segment" Or obj2.type = "vecteur" Or obj2.type = "cote" Then
                                        If t3 >= 0 And t3 <= 1 Then
                                            intersect = True
                                        End If
                                    End If
                                End If
                                If intersect And new_os_intercept.objets.Count <= 11 Then
                                    If Not exist Then
                                        new_os_intercept.Add_Objet(obj1)
                                        exist = True
                                    End If
                                    new_os_intercept.Add_Objet(obj2)
                                    p3 = New Point_Figure(p3, obj1, obj2)
                                    new_os_intercept.Add_Objet(p3)
                                End If
                            End If
                        ElseIf obj2.type = "cercle" Or obj2.type = "cercle_3_points" Then

                            ' Circle obj1 has centre p1 and radius |p1p2|; circle obj2 has centre
                            ' p3 and radius |p3p4|.
                            p1 = CType(Me.myfigure.points(obj1.point_debut), Point_Figure)
                            p2 = CType(Me.myfigure.points(obj1.point_debut + 1), Point_Figure)
                            p3 = CType(Me.myfigure.points(obj2.point_debut), Point_Figure)
                            p4 = CType(Me.myfigure.points(obj2.point_debut + 1), Point_Figure)
                            p_inter1 = New Point_Figure
                            p_inter2 = New Point_Figure
                            pr = New Point_Figure
                            ' Subtracting the two circle equations leaves the line through both
                            ' crossings, x·(x3 − x1) + y·(y3 − y1) = d, where d is half the
                            ' right-hand side.
                            d = (p3.xx ^ 2 + p3.yy ^ 2 - p1.xx ^ 2 - p1.yy ^ 2 + Distance(p1, p2) ^ 2 - Distance(p3, p4) ^ 2) / 2
                            ' With both centres at the same height that line is vertical, x =
                            ' d/(x3 − x1), and y follows from circle obj1. Example: centres (0,0)
                            ' and (2,0), both with radius 2, give d = 2, x = 1 and y = ±√3.
                            ' Circles sharing a centre fall through with no crossing.
                            If p1.yy = p3.yy Then
                                If p1.xx <> p3.xx Then
                                    p_inter1.xx = d / (p3.xx - p1.xx)
                                    p_inter2.xx = p_inter1.xx
                                    t2 = Distance(p1, p2) ^ 2 - (p_inter1.xx - p1.xx) ^ 2
                                    If t2 >= 0 Then
                                        t2 = Math.Sqrt(t2)
                                        p_inter1.yy = p1.yy - t2
                                        p_inter2.yy = p1.yy + t2
                                        If Me.Distance(p_inter1, p) < Me.Distance(p_inter2, p) Then
                                            pr = p_inter1
                                        Else
                                            pr = p_inter2
                                        End If
                                        If Me.Distance(pr, p) < Me.limit_size_intersection Then
                                            intersect = True
                                        End If
                                    End If
                                End If
                            Else
                                ' Otherwise y is written from x through the radical line and
                                ' substituted into circle obj1. This gives a quadratic in x whose
                                ' leading coefficient u2 is the squared centre distance. t1 = u1²
                                ' − u2·t2 acts as its discriminant, and a negative value means the
                                ' circles do not meet.
                                u2 = Me.Distance(p1, p3) ^ 2
                                If u2 <> 0 Then
                                    u1 = (p3.xx - p1.xx) * d + (p3.yy - p1.yy) * (p1.xx * p3.yy - p1.yy * p3.xx)
                                    t2 = (d - p1.yy * (p3.yy - p1.yy)) ^ 2 + (p1.xx ^ 2 - Distance(p1, p2) ^ 2) * (p3.yy - p1.yy) ^ 2
                                    t1 = u1 ^ 2 - u2 * t2
                                    If t1 >= 0 Then
                                        t1 = Math.Sqrt(t1)
                                        p_inter1.xx = (u1 - t1) / u2
                                        p_inter2.xx = (u1 + t1) / u2
                                        ' Each y comes back from the radical line; the division by
                                        ' y3 − y1 is possible because this branch has y1 ≠ y3.
                                        p_inter1.yy = (d - p_inter1.xx * (p3.xx - p1.xx)) / (p3.yy - p1.yy)
                                        p_inter2.yy = (d - p_inter2.xx * (p3.xx - p1.xx)) / (p3.yy - p1.yy)
                                        If Me.Distance(p_inter1, p) < Me.Distance(p_inter2, p) Then
                                            pr = p_inter1
                                        Else
                                            pr = p_inter2
                                        End If
                                        If Me.Distance(pr, p) < Me.limit_size_intersection Then
                                            intersect = True
                                        End If
                                    End If
                                End If
                            End If
                            ' Circle–circle crossings carry no parameter, so any crossing near p
                            ' is kept whatever the circle types.
                            If intersect And new_os_intercept.objets.Count <= 11 Then
                                If Not exist Then
                                    new_os_intercept.Add_Objet(obj1)
                                    exist = True
                                End If
                                new_os_intercept.Add_Objet(obj2)
                                pr = New Point_Figure(pr, obj1, obj2)
                                new_os_intercept.Add_Objet(pr)
                            End If
                        End If
                    End If
                End If
            Next j

            ' A group is kept only if it found a crossing and the result holds at most 5 groups so
            ' far, so the result never exceeds 6 groups.
            If new_os_intercept.objets.Count > 0 And new_s_os_intercept.objets_s.Count <= 5 Then

                intersect = True
                ' Entry 3 is the first crossing point, after obj1 and its first partner; only that
                ' point is checked below.
                pr = CType(new_os_intercept.objets(3), Point_Figure)

                ' For these operations, a crossing exactly equal to point_courant_0 is rejected,
                ' and once HaveFirstPoint is set so is one equal to point_courant. This stops an
                ' already placed point from being proposed again. The comparison is exact on
                ' coordinates.
                Select Case MDIParent1.type_d_operation
                    Case "draw_bissectrice", "draw_triangle", "draw_cercle_3_points", "draw_polygone_r"
                        If Not Me.HaveFirstPoint Then
                            If pr.xx = Me.point_courant_0.xx And pr.yy = Me.point_courant_0.yy Then
                                intersect = False
                            End If
                        Else
                            If (pr.xx = Me.point_courant.xx And pr.yy = Me.point_courant.yy) Or (pr.xx = Me.point_courant_0.xx And pr.yy = Me.point_courant_0.yy) Then
                                intersect = False
                            End If
                        End If
                    Case "draw_polygone_r"
                        If Not Me.HaveFirstPoint Then
                            If pr.xx = Me.point_courant_0.xx And pr.yy = Me.point_courant_0.yy Then
                                intersect = False
                            End If
                        ElseIf Me.HaveFirstPoint And Me.points_polygone.points.Count = 2 Then
                            If (pr.xx = Me.point_courant.xx And pr.yy = Me.point_courant.yy) Or (pr.xx = Me.point_courant_0.xx And pr.yy = Me.point_courant_0.yy) Then
                                intersect = False
                            End If
                        ElseIf Me.HaveFirstPoint And Me.points_polygone.points.Count > 2 Then
                            For k = 2 To Me.points_polygone.points.Count
                                If pr.xx = Me.points_polygone.points(k).xx And pr.yy = Me.points_polygone.points(k).yy Then
                                    intersect = False
                                End If
                            Next k
                        End If
                End Select

                If intersect Then
                    new_s_os_intercept.Add_Objet_S(new_os_intercept)
                End If
            End If


        Next i
        ' Groups appear in the order of o.objets; an empty result means no crossing lies within
        ' the limit.
        Return new_s_os_intercept
    End Function

    ''' <summary>
    ''' Projects p onto object o and returns a Point_Figure tied to o along with its position on it:
    ''' a line parameter for line-like types, an angle for circles. Types not listed return Nothing.
    ''' </summary>
    Public Function Nearest_Point(ByVal o As Objet, ByVal p As Point_Figure) As Point_Figure
        Dim p1, p2, pn As Point_Figure
        Dim l, sc As Double
        l = 0
        sc = 0
        Dim alpha As Double
        Select Case o.type
            Case "segment", "demi_droite", "droite", "mediatrice", "bissectrice", "vecteur", "parallele", "perpendiculaire", "cote"
                p1 = CType(Me.myfigure.points(o.point_debut), Point_Figure)
                p2 = CType(Me.myfigure.points(o.point_debut + 1), Point_Figure)
                l = Distance(p1, p2)
                alpha = 0
                ' alpha is the cross product of p1→p2 and p1→p divided by l², so p + alpha·(dy,
                ' −dx) drops p perpendicularly onto the line. Example: p1 (0,0), p2 (2,0) and p
                ' (1,3) give alpha = 6/4 = 1.5 and the foot (1, 3 − 3) = (1,0).
                alpha = Delta(New Vecteur(p1, p2), New Vecteur(p1, p)) / (l ^ 2)
                pn = (New Point_Figure(p.xx + alpha * (p2.yy - p1.yy), p.yy - alpha * (p2.xx - p1.xx)))
                ' get_position_droite turns the foot into a parameter sc along p1 → p2, and the
                ' point is rebuilt from that parameter. The returned position is therefore
                ' wherever sc places it, and sc is stored with the point.
                sc = get_position_droite(pn, p1, p2)
                pn = (New Point_Figure(p1.xx + sc * (p2.xx - p1.xx), p1.yy + sc * (p2.yy - p1.yy)))
                pn = (New Point_Figure(pn, o, sc))
                Return pn
            Case "cercle", "cercle_3_points"

                p1 = CType(Me.myfigure.points(o.point_debut), Point_Figure)
                p2 = CType(Me.myfigure.points(o.point_debut + 1), Point_Figure)
                ' When p is the centre no direction exists, so the point opposite p2 is returned,
                ' with angle(p1, p2) + π as its angle.
                If p.xx - p1.xx = 0 And p.yy - p1.yy = 0 Then
                    pn = New Point_Figure(2 * p1.xx - p2.xx, 2 * p1.yy - p2.yy)
                    sc = Me.angle(p1, p2) + Math.PI
                    pn = (New Point_Figure(pn, o, sc))
                    Return pn
                End If
                l = Me.Distance(p1, p2)
                ' Otherwise the result is the point at radius |p1p2| in the direction from the
                ' centre to p, and sc keeps that angle.
                sc = Me.angle(p1, p)
                pn = New Point_Figure(p1.xx + l * Math.Cos(sc), p1.yy + l * Math.Sin(sc))
                pn = (New Point_Figure(pn, o, sc))
                Return pn
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Converts the screen point to a Point_Figure and delegates to the other overload.
    ''' </summary>
    Public Function Nearest_Point(ByVal o As Objet, ByVal p As Drawing.Point) As Point_Figure
        Dim p_f As Point_Figure
        p_f = New Point_Figure(p)
        p_f = Nearest_Point(o, p_f)
        Return p_f
    End Function

    Public Function Distance(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure) As Double
        Dim d As Double
        d = Math.Sqrt((p1.xx - p2.xx) ^ 2 + (p1.yy - p2.yy) ^ 2)
        Return d
    End Function

    ''' <summary>
    ''' Same as Distance, but measured on old_xx and old_yy instead of xx and yy.
    ''' </summary>
    Public Function Old_Distance(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure) As Double
        Dim d As Double
        d = Math.Sqrt((p1.old_xx - p2.old_xx) ^ 2 + (p1.old_yy - p2.old_yy) ^ 2)
        Return d
    End Function

    Public Function Distance(ByVal p1 As System.Drawing.Point, ByVal p2 As System.Drawing.Point) As Double
        Dim d As Double
        d = Math.Sqrt((p1.X - p2.X) ^ 2 + (p1.Y - p2.Y) ^ 2)
        Return d
    End Function

    Public Function norme(ByVal u As Vecteur) As Double
        Return Math.Sqrt(u.xx ^ 2 + u.yy ^ 2)
    End Function

    ''' <summary>
    ''' 2D cross product (determinant). It is zero when the vectors are parallel, and its sign tells
    ''' which side of v1 the vector v2 lies on.
    ''' </summary>
    Public Function Delta(ByVal v1 As Vecteur, ByVal v2 As Vecteur) As Double
        Return v1.xx * v2.yy - v1.yy * v2.xx
    End Function

    ''' <summary>
    ''' Dot product; the line–circle case uses it for the projection term u1.
    ''' </summary>
    Public Function Scalaire(ByVal v1 As Vecteur, ByVal v2 As Vecteur) As Double
        Return v1.xx * v2.xx + v1.yy * v2.yy
    End Function

    ''' <summary>
    ''' Point p + a·v, used to place a point on a line from its parameter.
    ''' </summary>
    Public Function Param(ByVal p As Point_Figure, ByVal a As Double, ByVal v As Vecteur) As Point_Figure
        Dim new_p As Point_Figure = New Point_Figure()
        new_p.xx = p.xx + a * v.xx
        new_p.yy = p.yy + a * v.yy
        Return new_p
    End Function

    Public Function combin(ByVal k As Double, ByVal u As Vecteur) As Vecteur
        Return New Vecteur(k * u.xx, k * u.yy)
    End Function

    ''' <summary>
    ''' Linear combination k1·u1 + k2·u2; the single-vector overload above scales u by k.
    ''' </summary>
    Public Function combin(ByVal k1 As Double, ByVal u1 As Vecteur, ByVal k2 As Double, ByVal u2 As Vecteur) As Vecteur
        Return New Vecteur(k1 * u1.xx + k2 * u2.xx, k1 * u1.yy + k2 * u2.yy)
    End Function

    Public Function angle(ByVal v As Vecteur) As Double
        Return Me.angle(v.xx, v.yy)
    End Function

    ''' <summary>
    ''' Quadrant-corrected arctangent with its result in (−π, π], and 0 for the zero vector. For x
    ''' &lt; 0 it shifts Atan by ±π. Example: (−1, 1) gives Atan(−1) + π = 3π/4.
    ''' </summary>
    Public Function angle(ByVal x As Double, ByVal y As Double) As Double
        If x = 0 And y = 0 Then
            Return 0
        ElseIf x = 0 And y > 0 Then
            Return Math.PI / 2
        ElseIf x = 0 And y < 0 Then
            Return -Math.PI / 2
        ElseIf x > 0 Then
            Return Math.Atan(y / x)
        ElseIf y = 0 Then
            Return Math.PI
        ElseIf y > 0 Then
            Return Math.Atan(y / x) + Math.PI
        Else
            Return Math.Atan(y / x) - Math.PI
        End If
    End Function

    ''' <summary>
    ''' Same angle rule applied to the vector p1 → p2 through coordinate differences; equal points
    ''' give 0.
    ''' </summary>
    Public Function angle(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure) As Double
        If p2.xx = p1.xx And p2.yy = p1.yy Then
            Return 0
        ElseIf p2.xx = p1.xx And p2.yy > p1.yy Then
            Return Math.PI / 2
        ElseIf p2.xx = p1.xx And p2.yy < p1.yy Then
            Return -Math.PI / 2
        ElseIf p2.xx > p1.xx Then
            Return Math.Atan((p2.yy - p1.yy) / (p2.xx - p1.xx))
        ElseIf p2.yy = p1.yy Then
            Return Math.PI
        ElseIf p2.yy > p1.yy Then
            Return Math.Atan((p2.yy - p1.yy) / (p2.xx - p1.xx)) + Math.PI
        Else
            Return Math.Atan((p2.yy - p1.yy) / (p2.xx - p1.xx)) - Math.PI
        End If
    End Function

    ''' <summary>
    ''' Screen-point version of the same rule; VB's / returns a Double, so the integer differences
    ''' are not truncated.
    ''' </summary>
    Public Function angle(ByVal p1 As System.Drawing.Point, ByVal p2 As System.Drawing.Point) As Double
        If p2.X = p1.X And p2.Y = p1.Y Then
            Return 0
        ElseIf p2.X = p1.X And p2.Y > p1.Y Then
            Return Math.PI / 2
        ElseIf p2.X = p1.X And p2.Y < p1.Y Then
            Return -Math.PI / 2
        ElseIf p2.X > p1.X Then
            Return Math.Atan((p2.Y - p1.Y) / (p2.X - p1.X))
        ElseIf p2.Y = p1.Y Then
            Return Math.PI
        ElseIf p2.Y > p1.Y Then
            Return Math.Atan((p2.Y - p1.Y) / (p2.X - p1.X)) + Math.PI
        Else
            Return Math.Atan((p2.Y - p1.Y) / (p2.X - p1.X)) - Math.PI
        End If
    End Function

    ''' <summary>
    ''' Reduces an angle into (−π, π]. Int rounds down, so m lies in [0, 2π) before values above π
    ''' are shifted down by 2π. Example: −π/2 gives Int(−0.25) = −1, m = 3π/2, and the result −π/2.
    ''' </summary>
    Public Function modulo_2_pi(ByVal a As Double) As Double
        Dim m As Double
        m = a - Int(a / (2 * Math.PI)) * 2 * Math.PI
        If m <= Math.PI Then
            Return m
        Else
            Return m - 2 * Math.PI
        End If
    End Function

End Class
