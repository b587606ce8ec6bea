' Hover and click handlers for the figure's drawing tools, for area measurement, for filling and
' for selection. Each hover handler searches for points, objects and intersections near
' point_souris and stores them in shared fields such as close_points, close_objects,
' close_intersections, point_courant, point_courant_2 and objet_s_courant. It then shows one
' prompt through Display_Label_Message, or clears the prompt through Release_Label_Message. The
' click handlers (mouse_down_aire, mouse_down_c_remp) read WhatMessage and the first entry of
' close_objects, so they depend on a hover having filled those fields first. The area path runs
' affiche_aire, then calcul_aire (which uses polygone_croise for free polygons), then
' Finalise_Object, and the result is placed on the figure as a label.
Imports System

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'essaie de forme geometrique

    Public Sub mouse_move_draw_sym_p()

        'déterminer les élements proches

        If PannelPointIsDisplayed = False And PannelObjectIsDisplayed = False And select_intersection = False Then

            'determiner les elements proches
            If HaveFirstPoint = False Then

                ' Until a first point is fixed, the cursor is both point_courant and FirstPoint,
                ' and the nearby lists are rebuilt around it. The prompts below only read these
                ' shared fields.
                point_courant = New Point_Figure(point_souris)
                FirstPoint = point_souris

                close_points = Close_To_Existing_Points(point_souris)
                close_objects = Close_To_Existing_Objets(point_souris)

            Else
                ' Once a first point exists, only point_courant_2 and SecondPoint follow the
                ' cursor. point_courant keeps the first point, so the comparison below can tell it
                ' apart from the hovered point.
                point_courant_2 = New Point_Figure(point_souris)
                SecondPoint = point_souris
                close_points = Close_To_Existing_Points(SecondPoint)
                close_objects = Close_To_Existing_Objets(SecondPoint)


            End If

        End If

        'message
        If close_points.points.Count = 1 And PannelPointIsDisplayed = False Then

            ' These tests use close_points and close_objects as last filled. While a panel is open
            ' or an intersection is being chosen, the lists are not refreshed, so they still
            ' describe the position from before. Points are checked before objects, so a nearby
            ' point always takes priority.
            If HaveFirstPoint = False Then

                ' The collections are read from index 1, as the loops over Count in this class do,
                ' so Item(1) is the first match.
                Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "De ce point ?")
            Else

                ' During the second click, a prompt appears only when the single hovered point has
                ' different coordinates from point_courant. This way the point already chosen
                ' first is not offered again as the reference point.
                Dim this_point As Point_Figure = CType(close_points.points.Item(1), Point_Figure)
                If this_point.xx <> point_courant.xx Or this_point.yy <> point_courant.yy Then
                    Display_Label_Message(this_point, "Par rapport à ce point ?")
                End If

            End If

        ElseIf close_points.points.Count > 1 And PannelPointIsDisplayed = False Then
            If HaveFirstPoint = False Then
                ' With several nearby points, the label is anchored on the first one, and the
                ' question asks the user to choose among them.
                Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Quel point ?")
            Else
                Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Par rapport à quel point ?")
            End If

        ElseIf close_objects.objets.Count = 1 And PannelObjectIsDisplayed = False Then

            ' With exactly one nearby object, the label sits at the point of that object nearest
            ' to the cursor position in use for the current click.
            Dim this_object As Objet = CType(close_objects.objets.Item(1), Objet)
            Dim a_point As Point_Figure
            If HaveFirstPoint = False Then

                a_point = Nearest_Point(this_object, point_courant)
                ' Before the first point, an object of type "cote" is labelled with its
                ' type_parent instead of its own type. After the first point, type is always
                ' shown.
                If close_objects.objets.Item(1).type = "cote" Then

                    Display_Label_Message(a_point, this_object.type_parent)
                Else
                    Display_Label_Message(a_point, this_object.type)
                End If

            Else

                a_point = Nearest_Point(this_object, point_courant_2)
                Display_Label_Message(a_point, this_object.type)


            End If


        ElseIf close_objects.objets.Count > 1 And PannelObjectIsDisplayed = False Then
            ' Several nearby objects mean they may cross near the cursor, so their intersections
            ' are searched around the point being placed.
            If select_intersection = False Then

                If HaveFirstPoint = False Then
                    close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)
                Else
                    close_intersections = Close_To_Existing_Intersections(close_objects, point_courant_2)
                End If
                ' Zero intersections gives an object question. Exactly two gives "A cette
                ' intersection ?". Any other count, including one or three, falls to the last
                ' branch, "A l'intersection de ?". In the last two cases the first intersection is
                ' kept in objet_s_courant for the click.
                If close_intersections.objets_s.Count = 0 Then

                    If HaveFirstPoint = False Then
                        Display_Label_Message(point_courant, "De quel objet ?")
                    Else
                        Display_Label_Message(point_courant_2, "Sur quel objet ?")
                    End If
                ElseIf close_intersections.objets_s.Count = 2 Then

                    ' objet_s_courant is the intersection the following click will use when the
                    ' user accepts this prompt.
                    objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                    If HaveFirstPoint = False Then
                        Display_Label_Message(point_courant, "A cette intersection ?")
                    Else
                        Display_Label_Message(point_courant_2, "A cette intersection ?")
                    End If
                Else

                    objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                    If HaveFirstPoint = False Then
                        Display_Label_Message(point_courant, "A l'intersection de ?")

                    Else
                        Display_Label_Message(point_courant_2, "A l'intersection de ?")
                    End If

                End If

            ElseIf select_intersection = True Then
                ' While select_intersection is set, the nearby lists above are frozen, and the
                ' object panel is shown at the current point instead of a label.
                If HaveFirstPoint = False Then
                    Show_Pannel_Object(point_courant)
                Else
                    Show_Pannel_Object(point_courant_2)
                End If

            End If

        Else
            ' Nothing is near the cursor, or the matching panel is open, so any previous prompt is
            ' removed.
            Call Release_Label_Message()
        End If

    End Sub
    ''' <summary>
    ''' Hover handler for the parallel and perpendicular tools. Nearby points, objects and lines are
    ''' always searched around point_souris. Points are offered only before a first point is fixed
    ''' or when objet_courant has a nonzero order. A line is asked for when every nearby object is a
    ''' line.
    ''' </summary>
    Public Sub mouse_move_draw_per_par()

        'points proches
        If Me.PannelPointIsDisplayed = False And _
           Me.PannelObjectIsDisplayed = False And _
           Me.select_intersection = False Then


            ' close_lines is filled alongside close_objects so the two counts can be compared
            ' below.
            close_points = Close_To_Existing_Points(point_souris)
            close_objects = Close_To_Existing_Objets(point_souris)
            close_lines = Close_To_Existing_Lines(point_souris)

            ' point_courant follows the cursor at every refresh, whether or not a first point has
            ' been chosen.
            point_courant = New Point_Figure(point_souris)


        End If

        ' Unlike the refresh block, this block also runs while select_intersection is set, so the
        ' intersection panel can still be reached below.
        If Me.PannelPointIsDisplayed = False And _
           Me.PannelObjectIsDisplayed = False Then

            ' The point prompts are skipped when a first point exists and objet_courant.order is
            ' 0. Hovering then falls through to the object prompts.
            If close_points.points.Count = 1 And (Me.HaveFirstPoint = False Or Me.objet_courant.order <> 0) Then

                Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Par ce point ?")

            ElseIf close_points.points.Count > 1 And (Me.HaveFirstPoint = False Or Me.objet_courant.order <> 0) Then

                Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Par quel point ?")

            ElseIf close_objects.objets.Count = 1 Then

                ' A single nearby object is labelled with its own type, at its point nearest the
                ' cursor.
                Dim this_object As Objet = CType(close_objects.objets.Item(1), Objet)
                Dim a_point As Point_Figure = Nearest_Point(this_object, point_courant)
                Call Display_Label_Message(a_point, this_object.type)

            ElseIf close_objects.objets.Count > 1 Then

                If select_intersection = False Then

                    close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)

                    ' Equal counts mean every object near the cursor was also found as a line.
                    ' Only then can the hovered objects serve as the reference line.
                    If close_lines.objets.Count = close_objects.objets.Count Then
                        If close_intersections.objets_s.Count = 0 Then

                            ' With no intersection among the lines, the label is anchored at the
                            ' first line's point nearest the cursor.
                            Dim this_object As Objet = CType(close_objects.objets.Item(1), Objet)
                            Dim a_point As Point_Figure = Nearest_Point(this_object, point_courant)

                            ' When objet_courant.order is 0, the reference line is still being
                            ' asked for. The question depends on MDIParent1.type_d_operation:
                            ' "draw_parallele" asks for a parallel, and any other value asks for a
                            ' perpendicular.
                            If objet_courant.order = 0 Then

                                If MDIParent1.type_d_operation = "draw_parallele" Then
                                    Call Display_Label_Message(a_point, "Parallèle à quelle ligne ?")
                                Else
                                    Call Display_Label_Message(a_point, "Perpendiculaire à quelle ligne ?")
                                End If
                            Else
                                Call Display_Label_Message(a_point, "Sur quel objet ?")
                            End If
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count = 2 And point_courant_0.order = 0 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            Call Display_Label_Message(point_courant, "A cette intersection ?")
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count > 2 And point_courant_0.order = 0 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            Call Display_Label_Message(point_courant, "A l'intersection de ?")
                            Exit Sub

                        End If
                    Else
                        ' Mixed nearby objects, not all of them lines, go through the same
                        ' intersection counts. Each case again requires point_courant_0.order to
                        ' be 0.
                        If close_intersections.objets_s.Count = 0 And point_courant_0.order = 0 Then
                            Call Display_Label_Message(point_courant, "Sur quel objet ?")
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count = 2 And point_courant_0.order = 0 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            Call Display_Label_Message(point_courant, "A cette intersection ?")
                            Exit Sub


                        ElseIf close_intersections.objets_s.Count > 2 And point_courant_0.order = 0 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            ' Only this case looks at HaveFirstPoint. After a first point, the
                            ' label is anchored at point_courant_2 as last stored, because this
                            ' method never updates point_courant_2.
                            If HaveFirstPoint = False Then
                                Call Display_Label_Message(point_courant, "A l'intersection de ?")
                            Else
                                Display_Label_Message(point_courant_2, "A l'intersection de ?")

                            End If
                            Exit Sub


                        End If

                    End If

                ElseIf select_intersection = True Then

                    ' The object panel opens at point_courant, the only position this tool tracks.
                    Show_Pannel_Object(point_courant)

                End If

            Else

               ' Reached when no point or object is near, and neither panel is open.
               Call Release_Label_Message()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Hover handler that tracks point_courant before the first point and point_courant_2 after it.
    ''' It also searches nearby segments, so it can tell when the first click lands on a segment
    ''' only.
    ''' </summary>
    Public Sub mouse_move_draw_mil_med()

        'points proches
        If Me.PannelPointIsDisplayed = False And _
            Me.PannelObjectIsDisplayed = False And _
            Me.select_intersection = False Then


            ' close_segments is collected so its count can be compared with close_objects in the
            ' segment-only case below.
            close_points = Close_To_Existing_Points(point_souris)
            close_segments = Close_To_Existing_Segments(point_souris)
            close_objects = Close_To_Existing_Objets(point_souris)

            If Me.HaveFirstPoint = False Then
                point_courant = New Point_Figure(point_souris)
            Else
                point_courant_2 = New Point_Figure(point_souris)
            End If

        End If

        If Me.PannelPointIsDisplayed = False And _
           Me.PannelObjectIsDisplayed = False Then

            ' Unlike the other tools, the point prompts here do not depend on HaveFirstPoint.
            If close_points.points.Count = 1 Then

                Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Ce point ?")

            ElseIf close_points.points.Count > 1 Then

                Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Quel point ?")

            ElseIf close_objects.objets.Count = 1 Then

                Dim this_object As Objet = CType(close_objects.objets.Item(1), Objet)
                Dim a_point As Point_Figure

                ' The nearest point on the single object is taken relative to whichever point is
                ' currently being placed.
                If HaveFirstPoint = False Then
                    a_point = Nearest_Point(this_object, point_courant)
                    Call Display_Label_Message(a_point, this_object.type)
                Else
                    a_point = Nearest_Point(this_object, point_courant_2)
                    Call Display_Label_Message(a_point, this_object.type)

                End If


            ElseIf close_objects.objets.Count > 1 Then

                If select_intersection = False Then

                    '==== cas où le premier clic est sur le segment à partager ====
                    If Me.HaveFirstPoint = False And close_segments.objets.Count = close_objects.objets.Count Then

                        ' This branch runs only before the first point, with every nearby object
                        ' being a segment. It asks "De quel objet ?", whereas the general branch
                        ' below asks "Sur quel objet ?".
                        close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)

                        If close_intersections.objets_s.Count = 0 Then

                            Dim this_object As Objet = CType(close_objects.objets.Item(1), Objet)
                            Dim a_point As Point_Figure = Nearest_Point(this_object, point_courant)

                            ' The label is placed on the first segment at its point closest to the
                            ' cursor.
                            Call Display_Label_Message(a_point, "De quel objet ?")
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count = 2 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            Call Display_Label_Message(point_courant, "A cette intersection ?")
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count > 2 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            Call Display_Label_Message(point_courant, "A l'intersection de ?")
                            Exit Sub

                        End If

                    Else

                        ' In every other case, intersections are searched around the point
                        ' currently being placed, so the second click is matched against its own
                        ' position.
                        If HaveFirstPoint = False Then
                            close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)
                        Else
                            close_intersections = Close_To_Existing_Intersections(close_objects, point_courant_2)
                        End If

                        If close_intersections.objets_s.Count = 0 Then

                            If HaveFirstPoint = False Then
                                Call Display_Label_Message(point_courant, "Sur quel objet ?")
                            Else
                                Display_Label_Message(point_courant_2, "Sur quel objet ?")

                            End If
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count = 2 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            If HaveFirstPoint = False Then
                                Call Display_Label_Message(point_courant, "A cette intersection ?")
                            Else
                                Display_Label_Message(point_courant_2, "A cette intersection ?")
                            End If
                            Exit Sub

                        ElseIf close_intersections.objets_s.Count > 2 Then

                            objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                            If HaveFirstPoint = False Then
                                Call Display_Label_Message(point_courant, "A l'intersection de ?")
                            Else
                                Display_Label_Message(point_courant_2, "A l'intersection de ?")
                            End If
                            Exit Sub

                        End If
                    End If

                ElseIf select_intersection = True Then

                    ' The object panel is anchored at the point being placed, as in the other
                    ' handlers.
                    If HaveFirstPoint = False Then
                        Call Show_Pannel_Object(point_courant)
                    Else
                        Call Show_Pannel_Object(point_courant_2)
                    End If

                End If

            Else
                ' No nearby point or object was found, so the prompt is cleared.
                Release_Label_Message()
            End If
        End If

    End Sub
    ''' <summary>
    ''' General hover handler for the remaining drawing tools. It tracks up to three clicks through
    ''' ZeroPoint, FirstPoint and SecondPoint, and draws a preview with Draw_Temporary_Object. Once
    ''' the first point is fixed, the nearby lists come from SecondPoint rather than from the cursor
    ''' directly.
    ''' </summary>
    Public Sub mouse_move_draw_etc()

        ' The positions and the nearby lists are updated only when no panel is open and no
        ' intersection is being chosen.
        If Me.PannelPointIsDisplayed = False And _
           Me.PannelObjectIsDisplayed = False And _
           select_intersection = False Then

            'premier clic ?
            If Me.HaveZeroPoint = False Then

                ' Until the zero point is fixed, point_courant_0 and ZeroPoint follow the cursor.
                point_courant_0 = New Point_Figure(point_souris)
                ZeroPoint = point_souris

            End If

            ' For the four tools listed ("draw_cercle_3_points", "draw_triangle",
            ' "draw_polygone_r", "draw_polygone"), FirstPoint follows the cursor after the zero
            ' point is fixed. The picture is repainted and then the preview is drawn, so the
            ' preview appears over the freshly painted picture.
            If HaveZeroPoint = True And HaveFirstPoint = False And (MDIParent1.type_d_operation = "draw_cercle_3_points" Or MDIParent1.type_d_operation = "draw_triangle" Or MDIParent1.type_d_operation = "draw_polygone_r" Or MDIParent1.type_d_operation = "draw_polygone") Then

                Me.PictureBox1.Refresh()

                point_courant = New Point_Figure(point_souris)
                FirstPoint = point_souris

                Call Draw_Temporary_Object()

            Else

                ' For other tools, or before the zero point, FirstPoint simply follows the cursor
                ' until the first click fixes it.
                If Me.HaveFirstPoint = False Then

                    point_courant = New Point_Figure(point_souris)
                    FirstPoint = point_souris

                End If

            End If

            ' After the first point, SecondPoint follows the cursor. The preview is redrawn from
            ' the repainted picture, and the nearby lists are searched around SecondPoint.
            If Me.HaveFirstPoint Then

                Me.PictureBox1.Refresh()

                point_courant_2 = New Point_Figure(point_souris)
                SecondPoint = point_souris

                Call Draw_Temporary_Object()
                close_points = Close_To_Existing_Points(SecondPoint)
                close_objects = Close_To_Existing_Objets(SecondPoint)

            Else

                ' Before the first point, point_courant is rebuilt from the cursor, and the nearby
                ' lists are searched there.
                point_courant = New Point_Figure(point_souris)

                close_points = Close_To_Existing_Points(point_souris)
                close_objects = Close_To_Existing_Objets(point_souris)

            End If

        End If

        ' For "draw_polygone_r", no prompt is shown after the first point. The empty branch at the
        ' end leaves the label as it was.
        If MDIParent1.type_d_operation <> "draw_polygone_r" Or Not HaveFirstPoint Then

            ' "draw_point_sur_objet" skips the point prompts, so hovering near a point still leads
            ' to the object prompts.
            If close_points.points.Count = 1 And _
               PannelPointIsDisplayed = False And _
               MDIParent1.type_d_operation <> "draw_point_sur_objet" Then
                Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Ce point ?")

            ElseIf close_points.points.Count > 1 And _
                   PannelPointIsDisplayed = False And _
                   MDIParent1.type_d_operation <> "draw_point_sur_objet" Then
                Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Quel point ?")

            ElseIf close_objects.objets.Count = 1 And _
                   PannelObjectIsDisplayed = False Then

                ' The nearest point is taken relative to point_courant or point_courant_2,
                ' depending on which click is pending.
                Dim this_object As Objet = CType(close_objects.objets.Item(1), Objet)
                Dim a_point As Point_Figure
                If HaveFirstPoint = False Then
                    a_point = Nearest_Point(this_object, point_courant)
                Else
                    a_point = Nearest_Point(this_object, point_courant_2)
                End If
                Call Display_Label_Message(a_point, this_object.type)

            ElseIf close_objects.objets.Count > 1 And _
                   PannelObjectIsDisplayed = False Then
                ' The intersection counts follow the same rule as the other handlers. Zero asks
                ' for an object, two gives a single intersection, and any other count asks which
                ' intersection.
                If select_intersection = False Then
                    If HaveFirstPoint = False Then
                        close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)
                    Else
                        close_intersections = Close_To_Existing_Intersections(close_objects, point_courant_2)

                    End If
                    If close_intersections.objets_s.Count = 0 Then

                        If HaveFirstPoint = False Then
                            Call Display_Label_Message(point_courant, "Sur quel objet ?")
                        Else
                            Call Display_Label_Message(point_courant_2, "Sur quel objet ?")
                        End If
                    ElseIf close_intersections.objets_s.Count = 2 Then

                        ' The first intersection is kept in objet_s_courant for the next click.
                        objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                        If HaveFirstPoint = False Then
                            Display_Label_Message(point_courant, "A cette intersection ?")
                        Else
                            Display_Label_Message(point_courant_2, "A cette intersection ?")
                        End If
                    Else

                        objet_s_courant = CType(close_intersections.objets_s.Item(1), Objet_S)
                        If HaveFirstPoint = False Then
                            Display_Label_Message(point_courant, "A l'intersection de ?")
                        Else
                            Display_Label_Message(point_courant_2, "A l'intersection de ?")
                        End If

                    End If

                ElseIf select_intersection = True Then

                    ' While an intersection is being chosen, the object panel opens at the point
                    ' being placed.
                    If HaveFirstPoint = False Then
                        Show_Pannel_Object(point_courant)
                    Else
                        Show_Pannel_Object(point_courant_2)
                    End If

                End If

            Else
                ' Nothing is near, or the matching panel is open, so the prompt is cleared.
                Call Release_Label_Message()

            End If

        ElseIf MDIParent1.type_d_operation = "draw_polygone_r" And _
               HaveFirstPoint Then

            'Cote de polygone régulier
        End If

    End Sub
#Region "draw angle ou distance"


#End Region
#Region "calcul et affichage de l'aire d'un objet"
    ''' <summary>
    ''' Hover handler for area measurement and filling. It only considers objects returned by
    ''' close_to_existing_areas. A single match is labelled with its type_parent when one is set,
    ''' and with its type otherwise.
    ''' </summary>
    Sub mouse_move_c_remp_aire()

        If PannelObjectIsDisplayed = False Then

            'récupérer les objet pointés et vérifier si leur aire est mesurable
            close_objects = close_to_existing_areas(point_souris)
            ' point_courant is rebuilt at every move, and mouse_down_aire later uses it to anchor
            ' the object panel.
            point_courant = New Point_Figure(point_souris)
            ' One match gives its name, several matches give "Quel objet ?", and none clears the
            ' label.
            If close_objects.objets.Count = 1 Then

                If close_objects.objets.Item(1).type_parent <> Nothing Then

                    Call Display_Label_Message(point_courant, CStr(close_objects.objets.Item(1).type_parent))
                Else
                    Call Display_Label_Message(point_courant, CStr(close_objects.objets.Item(1).type))
                End If

            ElseIf close_objects.objets.Count <> 0 Then
                ' message labels
                Call Display_Label_Message(point_courant, "Quel objet ?")

            Else
                Release_Label_Message()
            End If
        Else
            ' While the object panel is open, no hover prompt is shown.
            Release_Label_Message()
        End If

    End Sub
    ''' <summary>
    ''' Click handler for area measurement. It acts on WhatMessage, which the last hover prompt left
    ''' set. It also reads the first entry of close_objects, so it must follow a hover that filled
    ''' that list.
    ''' </summary>
    Sub mouse_down_aire()

        ' "ThisObject" means a single object was proposed, so its area is displayed directly.
        If WhatMessage = "ThisObject" Then

            Dim courant_objet As Objet = CType(close_objects.objets.Item(1), Objet)

            affiche_aire(courant_objet)
            PictureBox1.Refresh()

            '=================
        ElseIf WhatMessage = "WhatObject" Then

            ' "WhatObject" means several objects matched, so the panel opens for the user to
            ' choose, and the hover label is removed.
            Show_Pannel_Object(point_courant)
            Release_Label_Message()
        ElseIf PannelObjectIsDisplayed Then
            PannelObjectIsDisplayed = False
            mypannelobject.Dispose()
            Timer_Clignotant_o.Enabled = False
            PictureBox1.Refresh()

        Else
            PictureBox1.Refresh()

        End If

    End Sub
    ''' <summary>
    ''' Returns the area of myfigure.objets(rang) in units of unite_de_longueur squared. The result
    ''' is 0 for other types and for crossed polygons when alerte is empty. With a non-empty alerte,
    ''' a crossed polygon instead shows a message and returns 99999999999.0, which affiche_aire
    ''' rejects.
    ''' </summary>
    Function calcul_aire(ByVal rang As Integer, Optional ByVal alerte As String = "") As Double

        ' This 0 is the result for any type not handled below.
        calcul_aire = 0
        ' Each object's geometry is read from myfigure.points, starting at its point_debut index.
        Dim oaire As Objet = CType(myfigure.objets(rang), Objet)

        ' For circles, the first two points give the radius. For example, a distance of 50 with
        ' unite_de_longueur 25 gives a radius of 2, so the area is π·4 ≈ 12.566.
        If oaire.type = "cercle" Or oaire.type = "cercle_3_points" Then
            Dim longueur_r_do2 As Double
            Dim pa As Point_Figure = CType(myfigure.points(oaire.point_debut), Point_Figure)
            Dim pb As Point_Figure = CType(myfigure.points(oaire.point_debut + 1), Point_Figure)
            longueur_r_do2 = Distance(pa, pb)
            'unite de longueur to calculer la longueur avec échelle 1
            calcul_aire = Math.PI * (longueur_r_do2 / unite_de_longueur) ^ 2
        ElseIf oaire.type = "triangle" Then
            'calculer l'aire
            Dim pa As Point_Figure = CType(myfigure.points(oaire.point_debut), Point_Figure)
            ' The triangle's three vertices are stored at consecutive indexes from point_debut.
            Dim pb As Point_Figure = CType(myfigure.points(oaire.point_debut + 1), Point_Figure)
            Dim pc As Point_Figure = CType(myfigure.points(oaire.point_debut + 2), Point_Figure)

            ' Shoelace formula: half the absolute sum of cross products. For example, (0,0),
            ' (50,0), (0,50) gives |2500|/2 = 1250, and dividing by 25² gives 2 with
            ' unite_de_longueur 25.
            calcul_aire = Math.Abs(pa.xx * pb.yy - pa.yy * pb.xx + pb.xx * pc.yy - pb.yy * pc.xx + pc.xx * pa.yy - pc.yy * pa.xx) / 2
            calcul_aire = calcul_aire / (unite_de_longueur ^ 2)
        ElseIf oaire.type = "polygone_r" Then
            ' Each side is stored as a start and end point, two indexes per side. If point_fin −
            ' point_debut is 8, CInt gives 4 sides, read from point_debut to point_debut+7. CInt
            ' rounds halves to even, so a difference of 5 gives 2.
            Dim nbr_cotes_poly As Integer = CInt((oaire.point_fin - oaire.point_debut) / 2)
            For j = 0 To nbr_cotes_poly - 1
                Dim pa As Point_Figure = CType(myfigure.points(oaire.point_debut + 2 * j), Point_Figure)
                Dim pb As Point_Figure = CType(myfigure.points(oaire.point_debut + 2 * j + 1), Point_Figure)
                ' Adding the cross product of each side's two endpoints is the shoelace sum,
                ' because the sides form a closed chain.
                calcul_aire = calcul_aire + (pa.xx * pb.yy - pa.yy * pb.xx)
            Next
            ' The absolute value makes the result independent of the vertices' orientation.
            ' Dividing by the unit squared converts pixels² to units².
            calcul_aire = Math.Abs(calcul_aire) / 2
            calcul_aire = calcul_aire / (unite_de_longueur ^ 2)
        ElseIf oaire.type = "polygone" Then
            'déterminer si le polygone est croisé ou non
            If polygone_croise(oaire) = False Then

                ' Points are also paired per side here, with the count taken from point_fin −
                ' point_debut + 1. For example, 7 + 1 = 8 gives 4 sides.
                Dim nbr_points As Integer = CInt((oaire.point_fin - oaire.point_debut + 1) / 2)

                'ici on ne calcule que les aires des polygones non croisés
                For j = 0 To nbr_points - 1
                    Dim pa As Point_Figure = CType(myfigure.points(oaire.point_debut + 2 * j), Point_Figure)
                    Dim pb As Point_Figure = CType(myfigure.points(oaire.point_debut + 2 * j + 1), Point_Figure)
                    calcul_aire = calcul_aire + (pa.xx * pb.yy - pa.yy * pb.xx)
                Next
                calcul_aire = Math.Abs(calcul_aire) / 2
                calcul_aire = calcul_aire / (unite_de_longueur ^ 2)
            ElseIf alerte <> "" Then
                ' Only called with alerte set, as affiche_aire does. The large sentinel value lets
                ' the caller tell this case apart from a real area.
                MsgBox("Le calcul d'aire n'est pas prévu pour les polygones croisés !")
                calcul_aire = 99999999999.0
            End If

        End If

    End Function
    ''' <summary>
    ''' Adds an area label for the hovered object. A circle is measured itself, while any other
    ''' object is replaced by the object at its ordre_parent. The label is refused when one of type
    ''' "aire" is already attached to that object.
    ''' </summary>
    Sub affiche_aire(ByVal o As Objet)

        Dim l_aire As Double = 0
        Dim objet_mesure As Objet

        If o.type = "cercle" Or o.type = "cercle_3_points" Then
            objet_mesure = o
        Else
            ' Any other hovered object is replaced by the object at its ordre_parent, and that
            ' parent's area is measured.
            objet_mesure = CType(myfigure.objets.Item(o.ordre_parent), Objet)
        End If

        'voir si l'objet ne porte pas déjà son aire
        For i = 1 To myfigure.etiquettes.Count
            ' A label counts as a duplicate when its ordre_attache equals the measured object's
            ' order and its type is "aire".
            If myfigure.etiquettes(i).ordre_attache = objet_mesure.order And myfigure.etiquettes(i).type = "aire" Then
                MsgBox("La mesure d'aire de cet objet est déjà présente sur la figure")
                Exit Sub
            End If
        Next

        'unite de longueur to calculer la longueur avec échelle 1
        If unite_de_longueur > 0 Then
            ' The call passes "alerte", so a crossed polygon triggers the message and the sentinel
            ' instead of silently returning 0.
            l_aire = calcul_aire(objet_mesure.order, "alerte")

            ' A zero area, from an unsupported type or a flat shape, and the crossed-polygon
            ' sentinel both produce no label.
            If l_aire > 0 And l_aire <> 99999999999.0 Then

                'création de l'étiquette

                'contenu, ordre attache
                MDIParent1.contenu_etiquette = CStr(l_aire)
                ' The label text and the attachment order are passed through shared fields,
                ' MDIParent1.contenu_etiquette and point_courant_2.order, together with
                ' HaveFirstPoint. They must all be set before Finalise_Object runs.
                point_courant_2 = point_courant
                point_courant_2.order = objet_mesure.order
                HaveFirstPoint = True

                Call Finalise_Object()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Treats a free polygon as crossed when some other side's supporting line cuts side i within a
    ''' quarter of i's length around its midpoint. Sides are stored as point pairs as in
    ''' calcul_aire, and the angle from angle() is used as each side's direction.
    ''' </summary>
    Function polygone_croise(ByVal o As Objet) As Boolean

        Dim nbr_points As Integer = CInt((o.point_fin - o.point_debut + 1) / 2)
        Dim croise As Boolean = False
        For i = 0 To nbr_points - 1
            Dim pa As Point_Figure = CType(myfigure.points(o.point_debut + 2 * i), Point_Figure)
            Dim pb As Point_Figure = CType(myfigure.points(o.point_debut + 2 * i + 1), Point_Figure)
            Dim m1 As Double = angle(pa, pb)
            Dim pm As New Point_Figure
            pm.xx = (pa.xx + pb.xx) / 2
            pm.yy = (pa.yy + pb.yy) / 2
            ' k1 is half the distance from an endpoint to the midpoint, a quarter of the side's
            ' length. A neighbouring side meets side i at a shared vertex, half a length from pm,
            ' so that meeting point is never counted. For example, on (0,0)–(100,0), pm = (50,0)
            ' and k1 = 25: a crossing at (60,0) is 10 away and counts, while the vertex (100,0) is
            ' 50 away and does not.
            Dim k1 As Double = Distance(pa, pm) / 2

            ' j starts at i, so each pair is tested once. For the side paired with itself, det is
            ' sin(0) = 0 and the pair is skipped.
            For j = i To nbr_points - 1
                Dim pc As Point_Figure = CType(myfigure.points(o.point_debut + 2 * j), Point_Figure)
                Dim pd As Point_Figure = CType(myfigure.points(o.point_debut + 2 * j + 1), Point_Figure)
                Dim m2 As Double = angle(pc, pd)
                'vérifier si les segments ne sont pas parallèles
                Dim det As Double = Math.Sin(m2 - m1)
                ' A zero determinant means parallel directions, which leave no single intersection
                ' point to test.
                If det <> 0 Then

                    ' Each side's line is written as sin(m)·x − cos(m)·y = p through its first
                    ' point. The system is solved by Cramer's rule, with determinant sin(m2 − m1).
                    Dim p1 As Double = Math.Sin(m1) * pa.xx - Math.Cos(m1) * pa.yy
                    Dim p2 As Double = Math.Sin(m2) * pc.xx - Math.Cos(m2) * pc.yy
                    'déterminer le point d'intersection entre les deux segments

                    Dim intersection_trouvee As Boolean = False
                    Dim P As New Point_Figure
                    Try
                        P.xx = (Math.Cos(m1) * p2 - Math.Cos(m2) * p1) / det
                        P.yy = (Math.Sin(m1) * p2 - Math.Sin(m2) * p1) / det
                        intersection_trouvee = True
                    Catch ex As Exception

                    End Try

                    If intersection_trouvee Then

                        ' Only the distance to side i's midpoint is measured, so the test is about
                        ' where the lines meet along side i.
                        Dim k2 As Double = Distance(P, pm)
                        If k2 < k1 Then
                            Return True
                        End If
                    End If

                End If
            Next

        Next

        Return False

    End Function


#End Region
    ''' <summary>
    ''' Click handler for filling. It applies MDIParent1.couleur_remplissage to the hovered object's
    ''' parent when ordre_parent is nonzero, otherwise to the object itself, then redraws the
    ''' figure. It needs close_objects and WhatMessage from the last hover.
    ''' </summary>
    Sub mouse_down_c_remp()

        If WhatMessage = "ThisObject" Then

            Dim courant_objet As Objet = CType(close_objects.objets.Item(1), Objet)

            ' A nonzero ordre_parent means the object belongs to a larger shape, so the whole
            ' parent shape is filled rather than the part under the cursor.
            If courant_objet.ordre_parent <> 0 Then
                myfigure.objets.Item(courant_objet.ordre_parent).couleur_remplissage = MDIParent1.couleur_remplissage
            Else
                myfigure.objets.Item(courant_objet.order).couleur_remplissage = MDIParent1.couleur_remplissage

            End If
            Call Redraw_Figure(True, "", False)

            '=================
        ElseIf WhatMessage = "WhatObject" Then

            ' Several objects matched, so the panel opens for the user to choose, and the hover
            ' label is removed.
            Show_Pannel_Object(point_courant)
            Release_Label_Message()
        ElseIf PannelObjectIsDisplayed Then
            ' A click while the panel is open closes it, stops its blinking timer and redraws the
            ' figure.
            PannelObjectIsDisplayed = False
            mypannelobject.Dispose()
            Timer_Clignotant_o.Enabled = False
            Call Redraw_Figure(True, "", False)

        End If

    End Sub

    ''' <summary>
    ''' Hover handler for the selection, hide, show and delete tools. With the button held over a
    ''' non-empty selection, it moves the selected objects. Otherwise it shows the same point and
    ''' object prompts as the other tools.
    ''' </summary>
    Sub mouse_move_sel_cach_app_suppr()

        ' SecondPoint follows the cursor on every move, whichever branch runs next.
        SecondPoint = point_souris

        'traitement de selection
        If b_mousedown = True And objects_selected.objets.Count > 0 Then
            'traitement de selection
            Timer_Clignotant_p.Enabled = False
            ' During a drag, point blinking and the hover label are stopped so they do not show
            ' over the moving objects.
            Release_Label_Message()
            ' Calcul_points_to_move collects the points that belong to the selected objects.
            ' Nothing is moved when it returns none.
            points_to_move = Calcul_points_to_move(objects_selected)

            If points_to_move.objets.Count > 0 Then
                ' With MDIParent1.trace_on off, the objects move before the repaint. With it on,
                ' the repaint comes first, and Redraw_Figure receives different arguments.
                If MDIParent1.trace_on = False Then

                    Call Move_Selected_Objects()
                    Me.PictureBox1.Refresh()
                    Call Redraw_Figure(True, "", False)
                Else
                    Me.PictureBox1.Refresh()
                    Call Move_Selected_Objects()
                    Call Redraw_Figure(False, "", True)
                End If
            End If

        ElseIf b_mousedown_aire_angle_distance Then

        Else

            ' The nearby lists are left as they were while a panel is open or while
            ' b_mousedown_etiquette is set.
            If PannelPointIsDisplayed = False And PannelObjectIsDisplayed = False And b_mousedown_etiquette = False Then

                ''déterminer les points et objets proches'
                close_points = Close_To_Existing_Points(point_souris)
                close_objects = Close_To_Existing_Objets(point_souris)

                point_courant = New Point_Figure(point_souris)

            End If

            If PannelPointIsDisplayed = False And PannelObjectIsDisplayed = False Then

                ' Points are checked before objects. Any count other than 0 or 1 gives "Quel point
                ' ?", anchored at the first match.
                If close_points.points.Count = 1 Then

                    Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Ce point ?")

                ElseIf close_points.points.Count <> 0 Then
                    Call Display_Label_Message(CType(close_points.points.Item(1), Point_Figure), "Quel point ?")

                ElseIf close_objects.objets.Count = 1 Then
                    ' An object of type "cote" is labelled with its type_parent, and any other
                    ' single object with its own type.
                    If close_objects.objets.Item(1).type = "cote" Then


                        Call Display_Label_Message(point_courant, CType(close_objects.objets.Item(1).type_parent, String))
                    Else

                        Call Display_Label_Message(point_courant, CType(close_objects.objets.Item(1).type, String))
                    End If

                ElseIf close_objects.objets.Count <> 0 Then

                    Call Display_Label_Message(point_courant, "Quel objet ?")
                Else

                    Call Release_Label_Message()
                End If
            Else

                ' While either panel is open, no hover prompt is shown.
                Call Release_Label_Message()
            End If

        End If

    End Sub


End Class
