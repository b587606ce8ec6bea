' Recomputes the figure points that depend on point k after k has been dragged, and records which
' ones changed in each point's moved flag. For a regular polygon, moving a vertex turns and scales
' the polygon about its fixed center, and moving the center either shifts the outline or rebuilds
' it around the new center. Any other dependent point is rebuilt from its defining points using
' the formula for its construction type. Points link back to earlier points through their order
' field, and each recomputed point's chain of later links is given the same position. The code
' reads old_xx/old_yy as the position before the drag, syncs them for every point it writes, and
' adds polygon updates to the shared n_points_moved counter; Cos, Sin and PI come from the
' System.Math import.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' k is an index into myfigure.points, and that point's xx/yy and old_xx/old_yy must already
    ''' hold the new and previous positions, because the polygon path derives the drag from them. If
    ''' p.o.type matches no listed case, nothing is written.
    ''' </summary>
    Public Sub Move_Point_Dependant(ByVal k As Integer)
        Dim p As Point_Figure = myfigure.points(k)
        ' Only regular polygons with no transform objects take this path; a polygon that holds
        ' transforms falls through to the Select Case on p.o.type below.
        If p.o.type_parent = "polygone_r" And p.o.transform.objets.Count = 0 Then 'parent is r-polygone
            ' This is the drag vector since old_xx/old_yy were last synced. A zero length means k
            ' has not moved, so nothing is recomputed.
            Dim vitesse As New Vecteur((p.xx - p.old_xx), (p.yy - p.old_yy))
            Dim vlen As Double = norme(vitesse)
            If vlen > 0 Then
                ' op is the polygon object itself, looked up through p.o.ordre_parent rather than
                ' p.o.
                Dim op As Objet = myfigure.objets(p.o.ordre_parent)
                ' Layout: point_debut is vertex 0, vertex i sits at point_debut + 2i - 1, and
                ' point_fin is the center. p_vertex is k's vertex number. For example, with
                ' point_debut 10, k = 13 gives (13-10+1)/2 = 2, and k = 10 gives 0.5, which the
                ' Integer conversion rounds to 0.
                Dim p_vertex As Integer = (k - op.point_debut + 1) / 2
                ' With point_debut 10 and point_fin 20 there are 5 vertices; the last one, vertex
                ' 4, sits at 17. Point 19 (point_fin - 1) is kept at vertex 0's position to close
                ' the outline.
                Dim n_vertex As Integer = (op.point_fin - op.point_debut) / 2 'nombre de sommets
                Dim prime As Point_Figure = myfigure.points(op.point_fin)
                Dim first As Point_Figure = myfigure.points(op.point_debut)
                Dim p_last As Integer
                ' A vertex was dragged. The center stays fixed, and the other vertices are placed
                ' so the polygon turns and scales to follow k.
                If k <> op.point_fin Then
                    Dim vP_prime As New Vecteur(p.xx - prime.xx, p.yy - prime.yy)
                    Dim a_prime = angle(vP_prime)
                    ' a_prime and r_prime are the dragged vertex's polar angle and distance around
                    ' the center. Every other vertex i goes to the same distance, at angle a_prime
                    ' + 2(i - p_vertex)π/n_vertex.
                    Dim r_prime = norme(vP_prime)

                        ' Adds 2 for each of the other n_vertex - 1 vertices. Chain copies found
                        ' further on are counted separately below.
                        n_points_moved = n_points_moved + 2 * (n_vertex - 1)

                        ' Syncing k's old position makes its drag vector zero, so a repeat call at
                        ' the same position does nothing.
                        myfigure.points(k).old_xx = myfigure.points(k).xx
                        myfigure.points(k).old_yy = myfigure.points(k).yy
                        ' Vertex 0 is repositioned unless it shares k's order link, which is the
                        ' case when it is the dragged vertex. Example: center (0,0), n_vertex 4,
                        ' and k is vertex 1 at (10,0). Then a_prime is 0 and r_prime is 10, so
                        ' vertex 0 goes to angle -π/2, which is (0,-10).
                        If myfigure.points(op.point_debut).order <> myfigure.points(k).order Then
                            myfigure.points(op.point_debut).xx = prime.xx + r_prime * Cos(a_prime - (p_vertex * 2) * PI / n_vertex)
                            myfigure.points(op.point_debut).yy = prime.yy + r_prime * Sin(a_prime - (p_vertex * 2) * PI / n_vertex)
                            myfigure.points(op.point_debut).old_xx = myfigure.points(op.point_debut).xx
                            myfigure.points(op.point_debut).old_yy = myfigure.points(op.point_debut).yy
                            myfigure.points(op.point_debut).moved = True
                        Else 'derniere frontiere intérieure
                            ' When vertex 0 itself was dragged, the closing point point_fin - 1
                            ' takes its new position directly, so the outline stays closed.
                            myfigure.points(op.point_fin - 1).old_xx = myfigure.points(op.point_debut).xx
                            myfigure.points(op.point_fin - 1).xx = myfigure.points(op.point_debut).xx
                            myfigure.points(op.point_fin - 1).old_yy = myfigure.points(op.point_debut).yy
                            myfigure.points(op.point_fin - 1).yy = myfigure.points(op.point_debut).yy
                        End If

                        ' In the same example, vertex 2 lands at angle +π/2, which is (0,10), and
                        ' vertex 3 at π, which is (-10,0). A vertex sharing k's order link is the
                        ' dragged one and is not overwritten.
                        For n_vertex_count = 1 To n_vertex - 1
                            If myfigure.points(op.point_debut + 2 * n_vertex_count - 1).order <> myfigure.points(k).order Then
                                myfigure.points(op.point_debut + 2 * n_vertex_count - 1).xx = prime.xx + r_prime * Cos(a_prime + (2 * (n_vertex_count - p_vertex)) * PI / n_vertex)
                                myfigure.points(op.point_debut + 2 * n_vertex_count - 1).yy = prime.yy + r_prime * Sin(a_prime + (2 * (n_vertex_count - p_vertex)) * PI / n_vertex)
                                myfigure.points(op.point_debut + 2 * n_vertex_count - 1).old_xx = myfigure.points(op.point_debut + 2 * n_vertex_count - 1).xx
                                myfigure.points(op.point_debut + 2 * n_vertex_count - 1).old_yy = myfigure.points(op.point_debut + 2 * n_vertex_count - 1).yy
                                myfigure.points(op.point_debut + 2 * n_vertex_count - 1).moved = True
                            End If
                        Next

                        ' Walks the order chain starting from the index stored in vertex 0's
                        ' order, scanning from point_fin - 1 to the end of the list. Each link
                        ' found takes the position of the previous link and becomes the next one
                        ' to match. Only links after point_fin add to the counter.
                        Dim point_before_r_polygon_vertexes As Integer = myfigure.points(op.point_debut).order
                        For i_point = op.point_fin - 1 To myfigure.points.Count
                        If myfigure.points(i_point).order = point_before_r_polygon_vertexes Then
                            myfigure.points(i_point).xx = myfigure.points(point_before_r_polygon_vertexes).xx
                            myfigure.points(i_point).yy = myfigure.points(point_before_r_polygon_vertexes).yy
                            myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                            myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                            myfigure.points(i_point).moved = True
                            If i_point > op.point_fin Then
                                n_points_moved = n_points_moved + 1
                            End If
                            point_before_r_polygon_vertexes = i_point
                        End If
                        Next

                    ' For each of vertices 1 to n_vertex - 1, follows its chain of later copies
                    ' and gives each copy the vertex's new position and its moved flag. A link
                    ' lying directly after the previous link is not counted; any further ones are.
                    For vertexe_number1 = op.point_debut + 1 To op.point_debut + 2 * n_vertex - 3 Step 2
                        p_last = vertexe_number1
                        ' The scan runs to points.Count inclusive, so the list is indexed from 1.
                        ' Because p_last advances to each link found, a single forward pass
                        ' collects a whole chain, as long as each copy lies after the point it
                        ' copies.
                        For i_point_w_last = (p_last + 1) To myfigure.points.Count
                            If myfigure.points(i_point_w_last).order = p_last Then
                                myfigure.points(i_point_w_last).xx = myfigure.points(p_last).xx
                                myfigure.points(i_point_w_last).yy = myfigure.points(p_last).yy
                                myfigure.points(i_point_w_last).old_xx = myfigure.points(i_point_w_last).xx
                                myfigure.points(i_point_w_last).old_yy = myfigure.points(i_point_w_last).yy
                                myfigure.points(i_point_w_last).moved = myfigure.points(p_last).moved
                                If i_point_w_last > p_last + 1 Then
                                    n_points_moved = n_points_moved + 1
                                End If
                                p_last = i_point_w_last
                            End If
                        Next
                    Next

                ElseIf k = op.point_fin Then 'frontière extérieure
                    ' The center was dragged. All 2*n_vertex polygon points are counted, and the
                    ' center's old position is synced so the next call sees no drag.
                    n_points_moved = n_points_moved + 2 * n_vertex
                    myfigure.points(op.point_fin).old_xx = myfigure.points(op.point_fin).xx
                    myfigure.points(op.point_fin).old_yy = myfigure.points(op.point_fin).yy

                    'decalage points simples et texte :
                    Dim pf As New Point_Figure
                    ' pf stays a fresh Point_Figure unless vertex 0's order refers to a point
                    ' before the polygon. In that case pf is that earlier point.
                    If first.order < op.point_debut Then
                        pf = myfigure.points(first.order)
                    End If
                    ' When neither vertex 0's o1 nor that earlier point has a type set, the whole
                    ' outline moves rigidly with the center. Otherwise vertex 0 stays where it is
                    ' and the other vertices are rebuilt around the new center.
                    If first.o1.type = Nothing And pf.o.type = Nothing Then 'frontiere ext avec un point simple dans le polygone
                        ' Each outline point from point_debut to point_fin - 1 is shifted by the
                        ' drag; for example, a drag of (3,-1) moves (10,0) to (13,-1). Copies
                        ' after point_fin get the same shift, and their old position is set to the
                        ' shifted source point's position.
                        For i_point = op.point_debut To op.point_fin - 1
                            myfigure.points(i_point).xx += vitesse.xx
                            myfigure.points(i_point).yy += vitesse.yy
                            myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                            myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                            myfigure.points(i_point).moved = True
                            p_last = i_point
                            For i_point_w_last = (op.point_fin + 1) To myfigure.points.Count
                                If myfigure.points(i_point_w_last).order = p_last Then
                                    myfigure.points(i_point_w_last).xx += vitesse.xx
                                    myfigure.points(i_point_w_last).yy += vitesse.yy
                                    myfigure.points(i_point_w_last).old_xx = myfigure.points(i_point).xx
                                    myfigure.points(i_point_w_last).old_yy = myfigure.points(i_point).yy
                                    myfigure.points(i_point_w_last).moved = True
                                    n_points_moved = n_points_moved + 1
                                    p_last = i_point_w_last
                                End If
                            Next
                        Next
                    Else
                        ' Rebuild case: the radius and base angle come from vertex 0 as seen from
                        ' the new center, and vertex i goes to angle a_fea + 2iπ/n_vertex.
                        ' Example: center (0,0), vertex 0 at (5,0), n_vertex 4 places vertices 1
                        ' to 3 at (0,5), (-5,0) and (0,-5).
                        Dim vfea As New Vecteur(first.xx - prime.xx, first.yy - prime.yy)
                        Dim a_fea = angle(vfea)
                        Dim r_fea = norme(vfea)
                        ' k_f steps over the odd offsets up to point_fin - 3, which are vertices 1
                        ' to n_vertex - 1, so vertex_index is an exact integer here. Vertex 0 and
                        ' the closing point are not written in this branch.
                        For k_f = op.point_debut + 1 To op.point_fin - 3 Step 2
                            Dim vertex_index As Integer = (k_f - op.point_debut + 1) / 2
                            myfigure.points(k_f).xx = prime.xx + r_fea * Cos(a_fea + (vertex_index * 2) * PI / n_vertex)
                            myfigure.points(k_f).yy = prime.yy + r_fea * Sin(a_fea + (vertex_index * 2) * PI / n_vertex)
                            myfigure.points(k_f).old_xx = myfigure.points(k_f).xx
                            myfigure.points(k_f).old_yy = myfigure.points(k_f).yy
                            myfigure.points(k_f).moved = True
                            p_last = k_f
                            ' Each rebuilt vertex's chain of later copies takes its position, and
                            ' every link found is counted.
                            For i_point_w_last = (k_f + 1) To myfigure.points.Count
                                If myfigure.points(i_point_w_last).order = p_last Then
                                    myfigure.points(i_point_w_last).xx = myfigure.points(k_f).xx
                                    myfigure.points(i_point_w_last).yy = myfigure.points(k_f).yy
                                    myfigure.points(i_point_w_last).old_xx = myfigure.points(k_f).xx
                                    myfigure.points(i_point_w_last).old_yy = myfigure.points(k_f).yy
                                    myfigure.points(i_point_w_last).moved = True
                                    n_points_moved = n_points_moved + 1
                                    p_last = i_point_w_last
                                End If
                            Next
                        Next
                    End If

                End If
            End If

        Else
            ' Each remaining case recomputes the constructed point from its defining points, sets
            ' moved by comparing it with its old position, and then updates the order chain.
            Select Case p.o.type
                Case "point"
                    ' transform.objets(1) is the transform itself: its point_debut is the center
                    ' or first defining point. transform.objets(2).order indexes the source point
                    ' that is transformed.
                    Dim from_point_w_transform As String = p.o.transform.objets(1).type
                    Dim previous_point_debut As Point_Figure
                    Dim previous_sym_p As Point_Figure
                    Dim previous_translation As Point_Figure

                    Select Case from_point_w_transform

                        ' Point symmetry, homothety and rotation all use a center C (the
                        ' transform's point_debut) and the source P. Syncing old_xx/old_yy first
                        ' lets the check after the Select detect whether the result changed.
                        Case "sym_p", "homothetie", "rotation"
                            previous_sym_p = myfigure.points(p.o.transform.objets(2).order)
                            previous_point_debut = myfigure.points(p.o.transform.objets(1).point_debut)
                            myfigure.points(k).old_xx = myfigure.points(k).xx
                            myfigure.points(k).old_yy = myfigure.points(k).yy
                            Select Case from_point_w_transform
                                Case "sym_p"
                                    ' Point reflection gives 2C - P; for example, C (1,1) and P
                                    ' (3,2) give (-1,0).
                                    myfigure.points(k).xx = 2 * previous_point_debut.xx - previous_sym_p.xx
                                    myfigure.points(k).yy = 2 * previous_point_debut.yy - previous_sym_p.yy

                                Case "homothetie"
                                    ' objets(3).nombre is the ratio, and the result is C + ratio(P
                                    ' - C). Ratio 2 with C (0,0) and P (1,3) gives (2,6); a
                                    ' negative ratio lands on the far side of C.
                                    Dim nombre_homothetie As Double = p.o.transform.objets(3).nombre
                                    myfigure.points(k).xx = previous_point_debut.xx + nombre_homothetie * (previous_sym_p.xx - previous_point_debut.xx)
                                    myfigure.points(k).yy = previous_point_debut.yy + nombre_homothetie * (previous_sym_p.yy - previous_point_debut.yy)

                                Case "rotation"
                                    Dim dist_P_C = Distance(previous_point_debut, previous_sym_p)
                                    Dim angle_rotation = angle(previous_point_debut, previous_sym_p)
                                    ' As a check, nombre 180 moves P half a turn at the same
                                    ' distance, which gives 2C - P, the same result as sym_p.
                                    Dim nombre_degre_rotation As Double = p.o.transform.objets(3).nombre
                                    ' nombre is in degrees. The point keeps its distance from C,
                                    ' and its angle shrinks by that amount, as when it was made.
                                    myfigure.points(k).xx = previous_point_debut.xx + (dist_P_C * Cos(angle_rotation - nombre_degre_rotation * PI / 180))
                                    myfigure.points(k).yy = previous_point_debut.yy + (dist_P_C * Sin(angle_rotation - nombre_degre_rotation * PI / 180))
                            End Select

                        ' Translation and line reflection use the source point S (objets(2).order)
                        ' and the transform's two defining points, A = point_debut and B =
                        ' point_debut + 1.
                        Case "translation", "sym_d"
                            previous_translation = myfigure.points(p.o.transform.objets(2).order)
                            previous_point_debut = myfigure.points(p.o.transform.objets(1).point_debut)
                            Dim previous_point_debut_plus_1 As Point_Figure = myfigure.points(p.o.transform.objets(1).point_debut + 1)
                            myfigure.points(k).old_xx = myfigure.points(k).xx
                            myfigure.points(k).old_yy = myfigure.points(k).yy

                            Select Case from_point_w_transform
                                Case "translation"
                                    ' S is shifted by the vector AB; for example, A (0,0), B (2,1)
                                    ' and S (5,5) give (7,6).
                                    myfigure.points(k).xx = previous_translation.xx + previous_point_debut_plus_1.xx - previous_point_debut.xx
                                    myfigure.points(k).yy = previous_translation.yy + previous_point_debut_plus_1.yy - previous_point_debut.yy

                                Case "sym_d"
                                    Dim v_F_A As New Vecteur(previous_point_debut, previous_translation)
                                    Dim v_F_B As New Vecteur(previous_point_debut, previous_point_debut_plus_1)

                                    Dim Previous_point_H_P As New Point_Figure
                                    ' H is the foot of the perpendicular from S onto line AB. scal
                                    ' is the signed length of AS along AB, H = A + AB·scal/|AB|,
                                    ' and the image is 2H - S. Example: A (0,0), B (4,0), S (1,3)
                                    ' give scal 1, H (1,0) and image (1,-3).
                                    Dim longueur_F_B = Distance(previous_point_debut, previous_point_debut_plus_1)
                                    Dim scal_F_A_F_B As Double
                                    ' When A and B coincide, the point keeps its position, so the
                                    ' check below reads it as not moved.
                                    If longueur_F_B > 0 Then
                                        scal_F_A_F_B = Scalaire(v_F_A, v_F_B) / longueur_F_B

                                        Previous_point_H_P.xx = previous_point_debut.xx + (previous_point_debut_plus_1.xx - previous_point_debut.xx) * scal_F_A_F_B / longueur_F_B
                                        Previous_point_H_P.yy = previous_point_debut.yy + (previous_point_debut_plus_1.yy - previous_point_debut.yy) * scal_F_A_F_B / longueur_F_B

                                        myfigure.points(k).xx = 2 * Previous_point_H_P.xx - previous_translation.xx
                                        myfigure.points(k).yy = 2 * Previous_point_H_P.yy - previous_translation.yy

                                    End If
                            End Select


                    End Select
                    ' If either coordinate changed, the point is marked moved, and the chain of
                    ' later points starting from p.order takes k's new position. Otherwise that
                    ' same chain is marked not moved.
                    If myfigure.points(k).xx <> myfigure.points(k).old_xx Or myfigure.points(k).yy <> myfigure.points(k).old_yy Then
                        myfigure.points(k).moved = True
                        Dim old_order = p.order
                        For i_point = k + 1 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                                myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                                myfigure.points(i_point).xx = myfigure.points(k).xx
                                myfigure.points(i_point).yy = myfigure.points(k).yy
                                myfigure.points(i_point).moved = True
                                old_order = i_point
                            End If
                        Next
                    Else
                        myfigure.points(k).moved = False
                        Dim old_order = p.order
                        For i_point = k + 1 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                myfigure.points(i_point).moved = False
                                old_order = i_point
                            End If
                        Next
                    End If
                ' Circle through three points: the center is stored at point_debut and the three
                ' points at point_debut + 1 to + 3. The center is recomputed from those three
                ' points.
                Case "cercle_3_points"
                    Dim o = p.o
                    Dim C_ As Point_Figure = myfigure.points(o.point_debut)
                    Dim first_point As Point_Figure = myfigure.points(o.point_debut + 1)
                    Dim second_point As Point_Figure = myfigure.points(o.point_debut + 2)
                    Dim third_point As Point_Figure = myfigure.points(o.point_debut + 3)
                    Dim Pcercle As Point_Figure = myfigure.Get_Circle_Center(first_point, second_point, third_point)
                    Pcercle = New Point_Figure(Pcercle)
                    Dim CP_ As New Vecteur(C_, Pcercle)

                    ' Work is done when the new center differs from the stored one, or when it is
                    ' flagged infinite. An infinite center keeps its old coordinates and only gets
                    ' the infinite flag, both on itself and along its chain.
                    If norme(CP_) > 0 Or Pcercle.infinite Then
                        If Pcercle.infinite = False Then
                            myfigure.points(o.point_debut).old_xx = myfigure.points(o.point_debut).xx
                            myfigure.points(o.point_debut).old_yy = myfigure.points(o.point_debut).yy
                            myfigure.points(o.point_debut).xx = Pcercle.xx
                            myfigure.points(o.point_debut).yy = Pcercle.yy
                            myfigure.points(o.point_debut).moved = True
                            myfigure.points(o.point_debut).infinite = False
                        Else
                            myfigure.points(o.point_debut).infinite = True
                        End If

                        ' The chain scan starts from the index held in the center's order and runs
                        ' from point_debut + 4, past the circle's own four points.
                        Dim old_order = C_.order
                        For i_point = o.point_debut + 4 To myfigure.points.Count
                            Dim point As Point_Figure = myfigure.points(i_point)
                            If point.order = old_order Then
                                If Pcercle.infinite = False Then
                                    myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                                    myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                                    myfigure.points(i_point).xx = Pcercle.xx
                                    myfigure.points(i_point).yy = Pcercle.yy
                                    myfigure.points(i_point).moved = True
                                    myfigure.points(i_point).infinite = False
                                Else
                                    myfigure.points(i_point).infinite = True
                                End If
                                old_order = i_point
                            End If
                        Next
                    Else
                        ' Nothing changed, so the chains starting from the center's order and from
                        ' p's order are both marked not moved, scanning the whole list.
                        Dim old_order = C_.order
                        For i_point = 1 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                myfigure.points(i_point).moved = False
                                old_order = i_point
                            End If
                        Next
                        old_order = p.order
                        For i_point = 1 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                myfigure.points(i_point).moved = False
                                old_order = i_point
                            End If
                        Next
                    End If


                ' last_p is the constructed point. The through-point sits at last_p - 1, and the
                ' two direction points at last_p + 1 and last_p + 2. Which of the object's points
                ' p matches fixes the offset: with point_debut 20 and point_fin 23, k 23, k 22 and
                ' k 20 all give last_p 21. If p matches none, last_p stays 0 and nothing is done.
                Case "perpendiculaire", "parallele"
                    Dim last_p As Integer
                    If p.order = myfigure.points(p.o.point_fin).order Then
                        If k - 2 > p.o.point_debut Then
                            last_p = k - 2
                        Else
                            last_p = k + 1
                        End If
                    ElseIf p.order = myfigure.points(p.o.point_fin - 1).order Then
                        If k - 1 > p.o.point_debut Then
                            last_p = k - 1
                        Else
                            last_p = k + 1
                        End If
                    ElseIf p.order = myfigure.points(p.o.point_debut).order Then
                        last_p = k + 1
                    End If

                    If last_p <> 0 Then
                        Dim before_point As Point_Figure = myfigure.points(last_p - 1)
                        Dim after_point As Point_Figure = myfigure.points(last_p + 1)
                        Dim oriented_point As Point_Figure = myfigure.points(last_p + 2)
                        myfigure.points(last_p).old_xx = myfigure.points(last_p).xx
                        myfigure.points(last_p).old_yy = myfigure.points(last_p).yy
                        If p.o.type = "perpendiculaire" Then

                            ' The result is the through-point plus the vector from after_point to
                            ' oriented_point turned a quarter turn. With the through-point at
                            ' (0,0), after (0,0) and oriented (1,0), the result is (0,1).
                            myfigure.points(last_p).xx = before_point.xx - oriented_point.yy + after_point.yy
                            myfigure.points(last_p).yy = before_point.yy + oriented_point.xx - after_point.xx

                        ElseIf p.o.type = "parallele" Then
                            ' Parallel: the through-point plus the same vector, unturned. For
                            ' example, through (2,2), after (0,0) and oriented (1,3) give (3,5).
                            myfigure.points(last_p).xx = before_point.xx + oriented_point.xx - after_point.xx
                            myfigure.points(last_p).yy = before_point.yy + oriented_point.yy - after_point.yy

                        End If

                        If myfigure.points(last_p).xx <> myfigure.points(last_p).old_xx Or myfigure.points(last_p).yy <> myfigure.points(last_p).old_yy Then
                            myfigure.points(last_p).moved = True
                        Else
                            myfigure.points(last_p).moved = False

                        End If
                        ' If the constructed point kept its position, p's chain from k onward is
                        ' marked not moved.
                        If myfigure.points(last_p).moved = False Then
                            Dim new_order = p.order
                            For i_point = k To myfigure.points.Count
                                If myfigure.points(i_point).order = new_order Then
                                    myfigure.points(i_point).moved = False
                                    new_order = i_point
                                End If
                            Next
                        End If
                    End If
                ' Perpendicular bisector of A (last_p + 2) and B (last_p + 3): last_p holds the
                ' midpoint and last_p + 1 a second point on the bisector. p matching point_fin
                ' gives last_p = k - 3, and matching point_fin - 1 gives k - 2. Otherwise last_p
                ' stays 0 and nothing happens.
                Case "mediatrice"
                    Dim last_p As Integer
                    If p.order = myfigure.points(p.o.point_fin).order Then
                        last_p = k - 3
                    ElseIf p.order = myfigure.points(p.o.point_fin - 1).order Then
                        last_p = k - 2
                    End If
                    If last_p <> 0 Then
                        Dim A_point As Point_Figure = myfigure.points(last_p + 2)
                        Dim B_point As Point_Figure = myfigure.points(last_p + 3)
                        myfigure.points(last_p).old_xx = myfigure.points(last_p).xx
                        myfigure.points(last_p).old_yy = myfigure.points(last_p).yy
                        ' Example: A (0,0) and B (4,2) give the midpoint (2,1).
                        myfigure.points(last_p).xx = (A_point.xx + B_point.xx) / 2
                        myfigure.points(last_p).yy = (A_point.yy + B_point.yy) / 2
                        If myfigure.points(last_p).xx <> myfigure.points(last_p).old_xx Or myfigure.points(last_p).yy <> myfigure.points(last_p).old_yy Then
                            myfigure.points(last_p).moved = True
                        Else
                            myfigure.points(last_p).moved = False
                        End If
                        myfigure.points(last_p + 1).old_xx = myfigure.points(last_p + 1).xx
                        myfigure.points(last_p + 1).old_yy = myfigure.points(last_p + 1).yy
                        ' The second point is the midpoint plus AB turned a quarter turn. In the
                        ' same example that is (2 - 2 + 0, 1 + 4 - 0) = (0,5), so the two points
                        ' span the bisector.
                        myfigure.points(last_p + 1).xx = myfigure.points(last_p).xx - B_point.yy + A_point.yy
                        myfigure.points(last_p + 1).yy = myfigure.points(last_p).yy + B_point.xx - A_point.xx
                        If myfigure.points(last_p + 1).xx <> myfigure.points(last_p + 1).old_xx Or myfigure.points(last_p + 1).yy <> myfigure.points(last_p + 1).old_yy Then
                            myfigure.points(last_p + 1).moved = True
                        Else
                            myfigure.points(last_p + 1).moved = False
                        End If


                        ' Copies of the midpoint, and then of the second point, are updated along
                        ' their order chains. Positions are copied only when the source moved, but
                        ' the moved flag is always copied.
                        Dim old_order As Integer = last_p
                        For i_point = last_p + 2 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                If myfigure.points(last_p).moved = True Then

                                    myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                                    myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                                    myfigure.points(i_point).xx = myfigure.points(old_order).xx
                                    myfigure.points(i_point).yy = myfigure.points(old_order).yy
                                End If
                                myfigure.points(i_point).moved = myfigure.points(last_p).moved
                                old_order = i_point
                            End If
                        Next
                        old_order = last_p + 1
                        For i_point = last_p + 2 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                If myfigure.points(last_p + 1).moved = True Then

                                    myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                                    myfigure.points(i_point).old_yy = myfigure.points(i_point).yy

                                    myfigure.points(i_point).xx = myfigure.points(old_order).xx
                                    myfigure.points(i_point).yy = myfigure.points(old_order).yy
                                End If
                                myfigure.points(i_point).moved = myfigure.points(last_p + 1).moved
                                old_order = i_point
                            End If
                        Next

                        ' When neither constructed point moved, p's own chain from k onward is
                        ' marked not moved.
                        If myfigure.points(last_p).moved = False And myfigure.points(last_p + 1).moved = False Then
                            Dim new_order = p.order
                            For i_point = k To myfigure.points.Count
                                If myfigure.points(i_point).order = new_order Then
                                    myfigure.points(i_point).moved = False
                                    new_order = i_point
                                End If
                            Next
                        End If
                    End If
                ' Angle bisector at vertex A = last_p - 1, between the rays to B = last_p + 1 and
                ' C = last_p + 2. last_p comes from which of the object's points p matches, and
                ' stays 0 (no work) when it matches none.
                Case "bissectrice"
                    Dim last_p As Integer
                    If p.order = myfigure.points(p.o.point_debut).order Then
                        last_p = k + 1
                    ElseIf p.order = myfigure.points(p.o.point_fin).order Then
                        last_p = k - 2
                    ElseIf p.order = myfigure.points(p.o.point_fin - 1).order Then
                        last_p = k - 1
                    End If
                    If last_p <> 0 Then
                        Dim before_point As Point_Figure = myfigure.points(last_p - 1)
                        Dim after_point As Point_Figure = myfigure.points(last_p + 1)
                        Dim oriented_point As Point_Figure = myfigure.points(last_p + 2)
                        myfigure.points(last_p).old_xx = myfigure.points(last_p).xx
                        myfigure.points(last_p).old_yy = myfigure.points(last_p).yy
                    Dim longueur_ab = Distance(after_point, before_point)
                    Dim longueur_ac = Distance(oriented_point, before_point)
                    If longueur_ab > 0 And longueur_ac > 0 Then
                        ' Adding AC to AB scaled to AC's length gives the diagonal of a rhombus,
                        ' which lies along the bisector. Example: A (0,0), B (2,0), C (0,5) give
                        ' (0,5) + (2,0)·5/2 = (5,5).
                        myfigure.points(last_p).xx = before_point.xx + ((oriented_point.xx - before_point.xx) + (after_point.xx - before_point.xx) * longueur_ac / longueur_ab)
                        myfigure.points(last_p).yy = before_point.yy + ((oriented_point.yy - before_point.yy) + (after_point.yy - before_point.yy) * longueur_ac / longueur_ab)

                        ' The direction is then rescaled to length 100 from A, so (5,5) becomes
                        ' about (70.7,70.7). If the sum is zero, B and C lie on opposite rays, and
                        ' AC turned a quarter turn is used instead; for example, C (-5,0) gives
                        ' (0,100).
                        Dim longueur_ah As Double = Distance(myfigure.points(last_p), before_point)
                        If longueur_ah > 0 Then
                            myfigure.points(last_p).xx = before_point.xx + (myfigure.points(last_p).xx - before_point.xx) * 100 / longueur_ah
                            myfigure.points(last_p).yy = before_point.yy + (myfigure.points(last_p).yy - before_point.yy) * 100 / longueur_ah
                        Else
                            myfigure.points(last_p).xx = before_point.xx + (oriented_point.yy - before_point.yy) * 100 / longueur_ac
                            myfigure.points(last_p).yy = before_point.yy - (oriented_point.xx - before_point.xx) * 100 / longueur_ac
                        End If

                    Else
                        ' A zero-length ray leaves no direction, so the point collapses onto A.
                        myfigure.points(last_p).xx = before_point.xx
                        myfigure.points(last_p).yy = before_point.yy
                    End If
                    If myfigure.points(last_p).xx <> myfigure.points(last_p).old_xx Or myfigure.points(last_p).yy <> myfigure.points(last_p).old_yy Then
                            myfigure.points(last_p).moved = True
                        Else
                            myfigure.points(last_p).moved = False

                        End If

                        ' The bisector point's chain takes its position when it moved and always
                        ' takes its moved flag. If the point did not move, p's chain across the
                        ' whole list is marked not moved.
                        Dim old_order = last_p
                        For i_point = last_p + 1 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                If myfigure.points(last_p).moved = True Then
                                    myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                                    myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                                    myfigure.points(i_point).xx = myfigure.points(old_order).xx
                                    myfigure.points(i_point).yy = myfigure.points(old_order).yy

                                End If
                                myfigure.points(i_point).moved = myfigure.points(old_order).moved
                                old_order = i_point
                            End If
                        Next
                        old_order = p.order
                        If myfigure.points(last_p).moved = False Then
                            For i_point = 1 To myfigure.points.Count
                                If myfigure.points(i_point).order = old_order Then
                                    myfigure.points(i_point).moved = False
                                    old_order = i_point
                                End If
                            Next
                        End If
                    End If
                ' Midpoint of the points at last_p - 2 and last_p - 1, stored at last_p. p
                ' matching point_debut gives k + 2, and matching point_debut + 1 gives k + 1;
                ' otherwise nothing is done.
                Case "milieu"
                    Dim last_p As Integer = 0
                    If p.order = myfigure.points(p.o.point_debut).order Then
                        last_p = k + 2
                    ElseIf p.order = myfigure.points(p.o.point_debut + 1).order Then
                        last_p = k + 1
                    End If

                    If last_p <> 0 Then

                        myfigure.points(last_p).old_xx = myfigure.points(last_p).xx
                        myfigure.points(last_p).old_yy = myfigure.points(last_p).yy
                        ' Example: (1,1) and (5,3) give (3,2).
                        myfigure.points(last_p).xx = (myfigure.points(last_p - 1).xx + myfigure.points(last_p - 2).xx) / 2
                        myfigure.points(last_p).yy = (myfigure.points(last_p - 1).yy + myfigure.points(last_p - 2).yy) / 2
                        If myfigure.points(last_p).xx <> myfigure.points(last_p).old_xx Or myfigure.points(last_p).yy <> myfigure.points(last_p).old_yy Then
                            myfigure.points(last_p).moved = True
                        Else
                            myfigure.points(last_p).moved = False

                        End If
                        ' Copies of the midpoint take its position when it moved and always take
                        ' its moved flag. If it did not move, p's chain is marked not moved.
                        Dim old_order = last_p
                        For i_point = last_p + 1 To myfigure.points.Count
                            If myfigure.points(i_point).order = old_order Then
                                If myfigure.points(last_p).moved = True Then
                                    myfigure.points(i_point).old_xx = myfigure.points(i_point).xx
                                    myfigure.points(i_point).old_yy = myfigure.points(i_point).yy
                                    myfigure.points(i_point).xx = myfigure.points(last_p).xx
                                    myfigure.points(i_point).yy = myfigure.points(last_p).yy
                                End If
                                myfigure.points(i_point).moved = myfigure.points(last_p).moved
                                old_order = i_point
                            End If
                        Next
                        old_order = p.order
                        If myfigure.points(last_p).moved = False Then
                            For i_point = 1 To myfigure.points.Count
                                If myfigure.points(i_point).order = old_order Then
                                    myfigure.points(i_point).moved = False
                                    old_order = i_point
                                End If
                            Next
                        End If
                    End If


            End Select
        End If
    End Sub

End Class
