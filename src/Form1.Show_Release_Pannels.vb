' Handles the mouse-release step of every construction tool, advancing a multi-click selection
' according to the current operation and the kind of item under the cursor. The operation name in
' MDIParent1.type_d_operation picks the branch, and WhatMessage picks the source of the picked
' item: close_points for points, close_objects for objects, lines and segments, and
' objet_s_courant for intersections. Progress through a construction is kept in form-level flags
' (HaveZeroPoint, HaveFirstPoint, HaveSecondPoint) and in the point_courant_0, point_courant and
' point_courant_2 fields, which later calls and Finalise_Object read. Messages starting with
' "What" open an information panel instead, and any other message closes whichever panel is open.
Imports System.Math
Imports System.Drawing.Drawing2D
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The parameter p is only used by the "What" messages, which pass it to the panel routines;
    ''' the construction branches work from the form-level selection state.
    ''' </summary>
    Public Sub Show_Release_Pannels(ByVal p As Point_Figure)
        ' The "This" messages are the only ones that feed a construction. The Select Case below
        ' reads whichever collection matches the message, so an operation not listed there does
        ' nothing on release.
        If WhatMessage = "ThisPoint" Or WhatMessage = "ThisObject" Or WhatMessage = "ThisSegment" Or WhatMessage = "ThisLine" Or WhatMessage = "ThisIntersection" Then
            ' Each Case is a small state machine: the first release stores a point or object and
            ' sets a flag, and a later release fills in the rest and calls Finalise_Object.
            Select Case MDIParent1.type_d_operation
                Case "draw_sym_d", "draw_translation"
                    ' Second click for symmetry or translation: a first element is already stored,
                    ' so this release completes the construction.
                    If HaveFirstPoint Then ' On vient de finir de selectionner le premier point 
                        ' Only a picked line replaces objet_courant here. Picked points or objects
                        ' on this second click leave the stored selection as it is before
                        ' Finalise_Object runs.
                        If WhatMessage = "ThisLine" Then objet_courant = close_objects.objets(1)
                        Finalise_Object()
                        Release_Label_Message()
                        HaveFirstPoint = False
                    Else
                        If WhatMessage = "ThisPoint" Then
                            point_courant = close_points.points(1)
                            Draw_Blinking_Point(point_courant)
                        ElseIf WhatMessage = "ThisIntersection" Then
                            ' Intersections are taken from the third entry of objet_s_courant and
                            ' get order -1, unlike points from close_points, which keep their own
                            ' order.
                            point_courant = objet_s_courant.objets(3)
                            point_courant.order = -1
                            Draw_Blinking_Point(point_courant)
                        ElseIf WhatMessage = "ThisObject" Then
                            ' A picked "cote" is swapped for its parent object, looked up in
                            ' myfigure.objets by ordre_parent, so the whole parent is the one that
                            ' blinks and is stored.
                            If close_objects.objets(1).type = "cote" Then
                                objet_courant_0 = myfigure.objets(close_objects.objets(1).ordre_parent)
                            Else
                                objet_courant_0 = close_objects.objets(1)
                            End If
                            Draw_Blinking_Object(objet_courant_0)
                        End If
                        Release_Label_Message()
                        HaveFirstPoint = True
                    End If

                ' Point symmetry: the first release stores the item to transform and the second
                ' one stores the centre in point_courant_2.
                Case "draw_sym_p"
                    If HaveFirstPoint Then ' On vient de finir de selectionner le premier point 
                        If WhatMessage = "ThisPoint" Then
                            point_courant_2 = close_points.points(1)
                        ElseIf WhatMessage = "ThisIntersection" Then
                            point_courant_2 = objet_s_courant.objets(3)
                        ElseIf WhatMessage = "ThisObject" Then
                            ' When an object is picked as the centre, the point on it nearest to
                            ' the previous point_courant_2 is used.
                            point_courant_2 = Nearest_Point(close_objects.objets(1), point_courant_2)
                        End If
                        Finalise_Object()
                        Release_Label_Message()
                        HaveFirstPoint = False
                    Else
                        If WhatMessage = "ThisPoint" Then
                            point_courant = close_points.points(1)
                            If MDIParent1.type_d_operation = "draw_homothetie" Or MDIParent1.type_d_operation = "draw_rotation" Then
                                Select_Object(New Objet(point_courant))
                            Else
                                Draw_Blinking_Point(point_courant)
                            End If
                        ElseIf WhatMessage = "ThisIntersection" Then
                            point_courant = objet_s_courant.objets(3)
                            point_courant.order = -1
                            Draw_Blinking_Point(point_courant)
                        ElseIf WhatMessage = "ThisObject" Then
                            If close_objects.objets(1).type = "cote" Then
                                objet_courant = myfigure.objets(close_objects.objets(1).ordre_parent)
                            Else
                                objet_courant = close_objects.objets(1)
                            End If
                            Draw_Blinking_Object(objet_courant)
                        End If
                        Release_Label_Message()
                        HaveFirstPoint = True
                    End If

                ' Homothety and rotation need two points before the last step, so HaveSecondPoint
                ' marks the second one. Once both flags are set, a further release matches neither
                ' branch and does nothing here.
                Case "draw_homothetie", "draw_rotation"
                    If HaveFirstPoint And Not (HaveSecondPoint) Then ' On vient de finir de selectionner le deuxieme point 
                        If WhatMessage = "ThisPoint" Then
                            point_courant_2 = close_points.points(1)
                        ElseIf WhatMessage = "ThisIntersection" Then
                            point_courant_2 = objet_s_courant.objets(3)
                        ElseIf WhatMessage = "ThisObject" Then
                            ' The object is projected using point_courant, the first picked point,
                            ' as the reference for Nearest_Point.
                            point_courant_2 = Nearest_Point(close_objects.objets(1), point_courant)
                        End If
                        Draw_Blinking_Point(point_courant_2)
                        HaveSecondPoint = True
                        Release_Label_Message()
                    ElseIf Not (HaveFirstPoint) Then ' Cas d'un nouveau point/objet fléché 
                        If WhatMessage = "ThisPoint" Then
                            point_courant = close_points.points(1)
                            ' Points picked first are wrapped in a new Objet and passed to
                            ' Select_Object, not made to blink as in the symmetry cases.
                            Select_Object(New Objet(point_courant))
                        ElseIf WhatMessage = "ThisIntersection" Then
                            point_courant = objet_s_courant.objets(3)
                            point_courant.order = -1
                            Select_Object(New Objet(point_courant))
                        ElseIf WhatMessage = "ThisObject" Then
                            If close_objects.objets(1).type = "cote" Then
                                objet_courant = myfigure.objets(close_objects.objets(1).ordre_parent)
                            Else
                                objet_courant = close_objects.objets(1)
                            End If
                            Draw_Blinking_Object(objet_courant)

                        End If
                        Release_Label_Message()
                        HaveFirstPoint = True
                    End If

                ' For parallels and perpendiculars, the picks can come in either order: the line
                ' goes into objet_courant and the point goes into point_courant_0. The first
                ' release sets HaveFirstPoint and the second one finalises.
                Case "draw_perpendiculaire", "draw_parallele"
                    If WhatMessage = "ThisLine" Then
                        objet_courant = close_objects.objets(1)
                        Release_Label_Message()
                        ' In a single-line If, everything after Else, including the part after the
                        ' colon, belongs to the Else. So HaveFirstPoint becomes True only when
                        ' nothing was finalised.
                        If HaveFirstPoint Then Finalise_Object() Else Draw_Blinking_Object(objet_courant) : HaveFirstPoint = True
                    ElseIf WhatMessage = "ThisObject" Then
                        ' A point on a general object is its nearest point to point_courant. It
                        ' gets order -1, as intersection points do.
                        point_courant_0 = Nearest_Point(close_objects.objets(1), point_courant)
                        Release_Label_Message()
                        point_courant_0.order = -1
                        If HaveFirstPoint Then Finalise_Object() Else Draw_Blinking_Point(point_courant_0) : HaveFirstPoint = True
                    ElseIf WhatMessage = "ThisPoint" Then
                        point_courant_0 = close_points.points(1)
                        If HaveFirstPoint Then Finalise_Object() Else Draw_Blinking_Point(point_courant_0) : HaveFirstPoint = True

                    Else
                        ' Any other accepted message, meaning an intersection or a segment, reads
                        ' the third entry of objet_s_courant.
                        point_courant_0 = objet_s_courant.objets(3)
                        point_courant_0.order = -1
                        If HaveFirstPoint Then Finalise_Object() Else Draw_Blinking_Point(point_courant_0) : HaveFirstPoint = True
                    End If

                ' Midpoint, perpendicular bisector, distance measure and unit setting all take
                ' either one segment or two points. The segment path finishes in a single release.
                Case "draw_milieu", "draw_mediatrice", "mesure_de_distance", "unite"

                    ' The segment shortcut applies only when nothing is picked yet. A
                    ' "ThisSegment" arriving after a first pick falls through to the final Else
                    ' below.
                    If WhatMessage = "ThisSegment" And Not (HaveFirstPoint) Then ' Cas milieu de segment
                        objet_courant = close_objects.objets(1)
                        HaveFirstPoint = True
                        If MDIParent1.type_d_operation = "mesure_de_distance" Then
                            Dim ip, jp As Point_Figure
                            ' The segment's endpoints are found through its point_debut and
                            ' point_fin indexes into myfigure.points.
                            ip = myfigure.points(objet_courant.point_debut) : jp = myfigure.points(objet_courant.point_fin)
                            ' Add_Objet returning False is treated as a duplicate: the user is
                            ' told and the selection state is reset via reinitialise_variables.
                            If myfigure.Add_Objet("mesure_de_distance", ip, jp) Then
                                ' The label is the length in current units. For example, a length
                                ' of 100 with unite_de_longueur 40 gives "2.5".
                                MDIParent1.contenu_etiquette = CStr(Distance(ip, jp) / unite_de_longueur)
                                point_courant_2 = New Point_Figure(point_courant_2)
                                ' The label anchor sits two thirds of the way from ip to jp. With
                                ' ip=(0,0) and jp=(3,6), xx=(6+0)/3=2 and yy=(12+0)/3=4.
                                point_courant_2.xx = ((2 * jp.xx) + ip.xx) / 3
                                point_courant_2.yy = ((2 * jp.yy) + ip.yy) / 3
                                ' The label position takes the count of objects after Add_Objet as
                                ' its order, tying it to the measure just added.
                                point_courant_2.order = myfigure.objets.Count
                                Finalise_Object()
                                Release_Label_Message()
                            Else
                                MsgBox("Cette mesure de distance est déjà présente sur la figure")
                                reinitialise_variables()
                            End If
                        ElseIf MDIParent1.type_d_operation = "unite" Then
                            Dim ip, jp As Point_Figure
                            ip = myfigure.points(objet_courant.point_debut) : jp = myfigure.points(objet_courant.point_fin)
                            If myfigure.Add_Objet("unite", ip, jp) Then
                                ' Later distance labels divide by this value, so the chosen
                                ' segment becomes length 1.
                                unite_de_longueur = Distance(ip, jp)
                                MsgBox("Nouvelle unité de longueur fixée")
                                Finalise_Object()
                                Release_Label_Message()
                            Else : reinitialise_variables()
                            End If
                        Else
                            ' Midpoint and perpendicular bisector from a segment need no extra
                            ' data beyond objet_courant.
                            Finalise_Object()
                            Release_Label_Message()
                        End If
                    ElseIf WhatMessage = "ThisObject" Then
                        ' Picking a general object projects onto it. The first click uses the
                        ' previous point_courant as the reference, and the second one uses the
                        ' previous point_courant_2.
                        If Not (HaveFirstPoint) Then
                            objet_courant_0 = close_objects.objets(1)
                            point_courant = Nearest_Point(objet_courant_0, point_courant)
                            Draw_Blinking_Point(point_courant)
                            Release_Label_Message()
                            HaveFirstPoint = True
                        Else
                            objet_courant_0 = close_objects.objets(1)
                            point_courant_2 = Nearest_Point(objet_courant_0, point_courant_2)
                            If MDIParent1.type_d_operation = "mesure_de_distance" Then
                                Dim ip, jp As Point_Figure
                                ' Measure between two projected points: ip is the first pick and
                                ' jp the second, so the two-thirds anchor lies toward the second
                                ' pick.
                                ip = point_courant : jp = point_courant_2
                                If myfigure.Add_Objet("mesure_de_distance", ip, jp) Then
                                    MDIParent1.contenu_etiquette = CStr(Distance(ip, jp) / unite_de_longueur)
                                    point_courant_2 = New Point_Figure(point_courant_2)
                                    point_courant_2.xx = ((2 * jp.xx) + ip.xx) / 3
                                    point_courant_2.yy = ((2 * jp.yy) + ip.yy) / 3
                                    point_courant_2.order = myfigure.objets.Count
                                    Finalise_Object()
                                Else
                                    MsgBox("Cette mesure de distance est déjà présente sur la figure")
                                    reinitialise_variables()
                                End If
                            Else
                                If MDIParent1.type_d_operation = "unite" Then
                                    Dim ip, jp As Point_Figure
                                    ip = point_courant : jp = point_courant_2
                                    If myfigure.Add_Objet("unite", ip, jp) Then
                                        unite_de_longueur = Distance(ip, jp)
                                        MsgBox("Nouvelle unité de longueur fixée")
                                        Finalise_Object()
                                    Else : reinitialise_variables()
                                    End If
                                Else
                                    Finalise_Object()
                                End If
                            End If
                            ' The message label is released on this path whether or not Add_Objet
                            ' succeeded, unlike the segment path above.
                            Release_Label_Message()
                        End If
                    Else
                        ' Free points or intersections: the first release stores point_courant,
                        ' and the second stores point_courant_2 and builds the result.
                        If Not (HaveFirstPoint) Then
                            If WhatMessage = "ThisPoint" Then
                                point_courant = close_points.points(1)
                            Else
                                point_courant = objet_s_courant.objets(3)
                            End If

                            Draw_Blinking_Point(point_courant)
                            Release_Label_Message()
                            HaveFirstPoint = True
                        Else
                            If WhatMessage = "ThisPoint" Then
                                point_courant_2 = close_points.points(1)
                            Else
                                point_courant_2 = objet_s_courant.objets(3)
                            End If
                            If MDIParent1.type_d_operation = "mesure_de_distance" Then
                                ' The endpoints passed to Add_Objet are new Point_Figure instances
                                ' built from the picked points.
                                Dim ip As New Point_Figure(point_courant), jp As New Point_Figure(point_courant_2)
                                If myfigure.Add_Objet("mesure_de_distance", ip, jp) Then
                                    MDIParent1.contenu_etiquette = CStr(Distance(ip, jp) / unite_de_longueur)
                                    point_courant_2 = New Point_Figure(point_courant_2)
                                    point_courant_2.xx = ((2 * jp.xx) + ip.xx) / 3
                                    point_courant_2.yy = ((2 * jp.yy) + ip.yy) / 3
                                    point_courant_2.order = myfigure.objets.Count
                                    Finalise_Object()
                                    Release_Label_Message()
                                    ' This path clears HaveFirstPoint itself after finalising, so
                                    ' the next release starts a fresh pair.
                                    HaveFirstPoint = False
                                Else
                                    MsgBox("Cette mesure de distance est déjà présente sur la figure")
                                    reinitialise_variables()
                                End If
                            Else
                                If MDIParent1.type_d_operation = "unite" Then
                                    Dim ip As New Point_Figure(point_courant), jp As New Point_Figure(point_courant_2)
                                    If myfigure.Add_Objet("unite", ip, jp) Then
                                        unite_de_longueur = Distance(ip, jp)
                                        MsgBox("Nouvelle unité de longueur fixée")
                                        Finalise_Object()
                                        Release_Label_Message()
                                        HaveFirstPoint = False
                                    Else : reinitialise_variables()
                                    End If
                                Else
                                    Finalise_Object()
                                    Release_Label_Message()
                                    HaveFirstPoint = False
                                End If
                            End If
                        End If
                    End If

                ' Two-point constructions: the first release records FirstPoint in screen
                ' coordinates, and the second decides where point_courant_2 lies.
                Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle", "draw_point_sur_objet"
                    If HaveFirstPoint Then ' On vient de finir de selectionner le premier point 
                        If WhatMessage = "ThisPoint" Then
                            point_courant_2 = close_points.points(1)
                            ' With point-on-object, the picked point is also added to the figure
                            ' as a point object before Finalise_Object runs.
                            If MDIParent1.type_d_operation = "draw_point_sur_objet" Then
                                myfigure.Add_Objet(point_courant_2)
                            End If
                        ElseIf WhatMessage = "ThisObject" Then
                            ' A picked object gives its nearest point to SecondPoint.
                            ' Point-on-object instead projects FirstPoint, the screen point stored
                            ' at the first release.
                            point_courant_2 = Nearest_Point(close_objects.objets(1), SecondPoint)
                            If MDIParent1.type_d_operation = "draw_point_sur_objet" Then
                                point_courant_2 = Nearest_Point(close_objects.objets(1), FirstPoint)
                                myfigure.Add_Objet(point_courant_2)
                            End If
                        Else
                            point_courant_2 = objet_s_courant.objets(3)
                            If MDIParent1.type_d_operation = "draw_point_sur_objet" Then
                                myfigure.Add_Objet(point_courant_2)
                            End If
                        End If
                        Finalise_Object()
                        Release_Label_Message()
                    Else ' Cas d'un nouveau point 
                        If WhatMessage = "ThisPoint" Then ' Cas d'un point , prendre point 
                            point_courant = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then ' Cas d'un objet , prendre le point de l'objet le plus proche 
                            point_courant = Nearest_Point(close_objects.objets(1), point_courant)
                        Else ' Cas d'une intersection 
                            point_courant = objet_s_courant.objets(3)
                        End If
                        ' FirstPoint and SecondPoint both start at the first pick's screen
                        ' position.
                        FirstPoint = point_courant.To_Point() : SecondPoint = FirstPoint
                        Release_Label_Message()
                        HaveFirstPoint = True
                    End If

                ' Three-click tools (circle through three points, bisector, regular polygon,
                ' polygon, angle measure) build points_polygone as vertices are picked.
                ' HaveZeroPoint marks the first vertex and HaveFirstPoint the second.
                Case "draw_cercle_3_points", "draw_bissectrice", "draw_polygone_r", "draw_polygone", "mesure_d_angle"
                    If HaveZeroPoint And HaveFirstPoint Then ' On vient de finir de selectionner le 3eme point 
                        If WhatMessage = "ThisPoint" Then
                            point_courant_2 = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then
                            point_courant_2 = Nearest_Point(close_objects.objets(1), SecondPoint)
                        Else
                            point_courant_2 = objet_s_courant.objets(3)
                        End If
                        ' Every vertex after the second is appended to points_polygone and
                        ' highlighted, including a closing vertex that repeats the first.
                        points_polygone.Add_Point(point_courant_2) : Select_Object(New Objet(point_courant_2))
                        ' Tools other than draw_polygone finish on the third vertex. A polygon
                        ' finishes only when the picked point has the same coordinates as the
                        ' first vertex in points_polygone; otherwise both flags stay set and each
                        ' further release adds another vertex.
                        If (MDIParent1.type_d_operation <> "draw_polygone") Or (point_courant_2.xx = points_polygone.points(1).xx And point_courant_2.yy = points_polygone.points(1).yy) Then
                            If MDIParent1.type_d_operation = "mesure_d_angle" Then ' Cas particulier 
                                ' The angle measure is built by hand: an Objet of type
                                ' "mesure_d_angle" whose point_debut and point_fin span three
                                ' points added right after it.
                                Dim new_obj As New Objet : new_obj.type = "mesure_d_angle" : new_obj.visible = True
                                ' If the figure holds 7 points, point_debut is 8 and point_fin is
                                ' 10, matching the three Add_Point calls below when each one
                                ' appends a single point.
                                new_obj.order = myfigure.objets.Count + 1 : new_obj.point_debut = myfigure.points.Count + 1
                                new_obj.point_fin = new_obj.point_debut + 2
                                myfigure.objets.Add(new_obj)
                                ' The points are stored in pick order: first point, vertex
                                ' (point_courant), last point.
                                myfigure.Add_Point(point_courant_0) : myfigure.Add_Point(point_courant) : myfigure.Add_Point(point_courant_2)
                                ' The angle at the vertex is the difference of the directions
                                ' toward the last and first points, passed through modulo_2_pi,
                                ' made positive and turned into degrees. A difference of PI/2 that
                                ' modulo_2_pi leaves unchanged gives "90".
                                MDIParent1.contenu_etiquette = CStr(Abs(modulo_2_pi(angle(point_courant, point_courant_2) - angle(point_courant, point_courant_0))) * 180 / PI)
                                point_courant_2 = New Point_Figure(point_courant_2)
                                ' The label is placed two thirds of the way from the vertex toward
                                ' the last point. With a vertex at (0,0) and a last point at
                                ' (6,3), it goes to (4,2).
                                point_courant_2.xx = ((2 * point_courant_2.xx) + point_courant.xx) / 3
                                point_courant_2.yy = ((2 * point_courant_2.yy) + point_courant.yy) / 3
                                point_courant_2.order = myfigure.objets.Count
                            End If
                            Finalise_Object()
                            Release_Label_Message()
                        End If
                    ElseIf (HaveZeroPoint And Not (HaveFirstPoint)) Then ' Cas d'un 2ème point 
                        ' The circle through ZeroPoint and the old FirstPoint is drawn with
                        ' Pens.White before FirstPoint moves to the new pick.
                        Draw_Cercle_Circonscrit(Pens.White, ZeroPoint, FirstPoint)
                        If WhatMessage = "ThisPoint" Then ' Cas d'un point , prendre point 
                            point_courant = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then
                            ' Passing a Collection item, typed As Object, relies on late binding, so
                            ' this compiles only with Option Strict Off.
                            point_courant = Nearest_Point(close_objects.objets(1), point_courant)
                        ElseIf WhatMessage = "ThisIntersection" Then
                            point_courant = objet_s_courant.objets(3)
                        End If
                        points_polygone.Add_Point(point_courant) : Select_Object(New Objet(point_courant))
                        Release_Label_Message()
                        ' FirstPoint now holds the second vertex, and SecondPoint restarts from it
                        ' for the next pick.
                        FirstPoint = point_courant.To_Point()
                        Draw_Point(point_courant_0, False) : Draw_Point(point_courant, False)
                        SecondPoint = FirstPoint : HaveFirstPoint = True
                    ElseIf HaveZeroPoint = False And HaveFirstPoint = False Then
                        If WhatMessage = "ThisPoint" Then ' Cas d'un point , prendre point 
                            point_courant_0 = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then
                            ' With no earlier pick, the projection reference is whatever
                            ' point_courant_0 held before.
                            point_courant_0 = Nearest_Point(close_objects.objets(1), point_courant_0)
                        ElseIf WhatMessage = "ThisIntersection" Then
                            point_courant_0 = objet_s_courant.objets(3)
                        End If
                        ZeroPoint = point_courant_0.To_Point() : Draw_Point(point_courant_0, False)
                        FirstPoint = ZeroPoint : SecondPoint = ZeroPoint : HaveZeroPoint = True
                        ' For a general polygon, the first vertex is added to the figure as a
                        ' point object at once. The other tools only track it in points_polygone.
                        If MDIParent1.type_d_operation = "draw_polygone" Then myfigure.Add_Objet(point_courant_0)
                        points_polygone.Add_Point(point_courant_0) : Select_Object(New Objet(point_courant_0))
                    End If

                ' The triangle follows the same three-click sequence as the tools above, without
                ' points_polygone. The third release finalises right away.
                Case "draw_triangle"
                    If HaveZeroPoint And HaveFirstPoint Then ' On vient de finir de selectionner le 3eme point 
                        If WhatMessage = "ThisPoint" Then
                            point_courant_2 = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then
                            point_courant_2 = Nearest_Point(close_objects.objets(1), SecondPoint)
                        Else
                            point_courant_2 = objet_s_courant.objets(3)
                        End If
                        Finalise_Object()
                        Release_Label_Message()
                    ElseIf (HaveZeroPoint And Not (HaveFirstPoint)) Then ' Cas d'un 2ème point 
                        If WhatMessage = "ThisPoint" Then ' Cas d'un point , prendre point 
                            point_courant = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then
                            point_courant = Nearest_Point(close_objects.objets(1), point_courant)
                        Else
                            point_courant = objet_s_courant.objets(3)
                        End If
                        Release_Label_Message()
                        FirstPoint = point_courant.To_Point() : Draw_Point(point_courant_0, False) : Draw_Point(point_courant, False)
                        SecondPoint = FirstPoint : HaveFirstPoint = True : Select_Object(New Objet(point_courant))
                    ElseIf HaveZeroPoint = False And HaveFirstPoint = False Then
                        If WhatMessage = "ThisPoint" Then ' Cas d'un point , prendre point 
                            point_courant_0 = close_points.points(1)
                        ElseIf WhatMessage = "ThisObject" Then
                            point_courant_0 = Nearest_Point(close_objects.objets(1), point_courant_0)
                        Else
                            point_courant_0 = objet_s_courant.objets(3)
                        End If
                        ZeroPoint = point_courant_0.To_Point() : Draw_Point(point_courant_0, False)
                        FirstPoint = ZeroPoint : SecondPoint = ZeroPoint : HaveZeroPoint = True
                        Select_Object(New Objet(point_courant_0))
                    End If
            End Select

        ElseIf WhatMessage = "WhatPoint" Then
            ' Messages starting with "What" ask for information about the item under the cursor: a
            ' point opens the point panel at p.
            Show_Pannel_Point(p)
            Release_Label_Message()
        ElseIf WhatMessage = "WhatSegment" Then
            Show_Pannel_Object(p)
            Release_Label_Message()
            ' WhatSelect records which kind of item the object panel was opened for; it is cleared
            ' again when the panel is closed below.
            WhatSelect = "Segment"
        ElseIf WhatMessage = "WhatLine" Then
            Show_Pannel_Object(p)
            Release_Label_Message()
            WhatSelect = "Line"
        ElseIf WhatMessage = "WhatObject" Then
            Show_Pannel_Object(p)
            Release_Label_Message()
            WhatSelect = "Object"
        ElseIf WhatMessage = "WhatNombre" Then
            Show_Pannel_Object(p)
            Release_Label_Message()
            WhatSelect = "Nombre"
        ElseIf WhatMessage = "WhatTexte" Then
            Show_Pannel_Object(p)
            Release_Label_Message()
            WhatSelect = "Texte"
        ElseIf WhatMessage = "WhatIntersection" Then
            Show_Pannel_Object(p)
            Release_Label_Message()
            WhatSelect = "Intersection"
        Else
            ' Any other message closes at most one panel per release, the point panel first. If
            ' both are flagged, the object panel stays until the next release.
            If PannelPointIsDisplayed Then ' On a clique dans une zone blanche , et le menu est affiche , il faut l'effacer , ne rien faire d'autre 
                PannelPointIsDisplayed = False
                ' The panel is disposed and its blinking timer is stopped, so the figure is
                ' redrawn without the highlight.
                mypannelpoint.Dispose()
                Timer_Clignotant_p.Enabled = False
                WhatSelect = ""
                Redraw_Figure(False, "", False)
            ElseIf PannelObjectIsDisplayed Then
                PannelObjectIsDisplayed = False
                mypannelobject.Dispose()
                ' Closing the object panel also clears intersection selection and stops the
                ' selection timer, not just the blink timer.
                select_intersection = False
                Timer_Select.Enabled = False
                Timer_Clignotant_o.Enabled = False
                WhatSelect = ""
                Redraw_Figure(False, "", False)
            End If
        End If

    End Sub


End Class
