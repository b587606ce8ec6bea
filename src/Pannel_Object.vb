''' <summary>
''' A popup on its parent Form1 that lets the user pick one of several nearby candidates, shown as
''' Label1 to Label6, plus an Aucun entry that dismisses it. Hovering an entry outlines it and makes
''' candidate i blink on the form. A click sends i, chosen by the MDIParent1.type_d_operation
''' string, to a handler that writes the pick into Form1's shared state (objet_courant,
''' point_courant, point_courant_0/2, HaveZeroPoint/HaveFirstPoint, WhatSelect) and may call
''' Finalise_Object. An intersection takes two clicks: the first stores an Objet_S and sets
''' select_intersection, and the second reads one of its points at index 2*i+1. The handlers clear
''' PannelObjectIsDisplayed and dispose the panel.
''' </summary>
Public Class Pannel_Object

    ''' <summary>
    ''' Clears the border of all seven entries. Each hover handler calls it before outlining its own
    ''' label, so at most one entry shows the FixedSingle border, and that entry is the one hovered
    ''' last.
    ''' </summary>
    Private Sub Reset_Labels()
        Aucun.BorderStyle = BorderStyle.None
        Label1.BorderStyle = BorderStyle.None
        Label2.BorderStyle = BorderStyle.None
        Label3.BorderStyle = BorderStyle.None
        Label4.BorderStyle = BorderStyle.None
        Label5.BorderStyle = BorderStyle.None
        Label6.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Dismisses the panel without a pick. The steps after Dispose stop the blink, repaint, and
    ''' reset WhatSelect and select_intersection, so the next click on the form starts a new pick
    ''' rather than a second intersection stage.
    ''' </summary>
    Private Sub Aucun_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Aucun.MouseClick
        ' The cast works only when Parent is a Form1. Any other control type makes CType throw.
        Dim form_courante As Form1 = CType(Parent(), Form1)
        form_courante.PannelObjectIsDisplayed = False
        ' form_courante was read from Parent before this call, so the steps below still reach the
        ' form after the panel is disposed.
        Dispose()

        ' Timer_Clignotant_o is stopped before Refresh so that the repaint leaves no candidate
        ' highlighted.
        form_courante.Timer_Clignotant_o.Enabled = False
        form_courante.Refresh()
        form_courante.WhatSelect = ""
        form_courante.select_intersection = False

    End Sub


    ''' <summary>
    ''' The border check skips Reset_Labels when this entry is already outlined. Hovering Aucun
    ''' blinks nothing: it only stops the blink, repaints and restores the construction preview.
    ''' </summary>
    Private Sub Aucun_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aucun.MouseHover
        If Aucun.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Aucun.BorderStyle = BorderStyle.FixedSingle
        End If

        Dim form_courante As Form1 = CType(Parent(), Form1)
        form_courante.Timer_Clignotant_o.Enabled = False
        form_courante.Refresh()

        ' Refresh erased the temporary object, so it is drawn again while a construction is under
        ' way: after the first point, or already once the zero point exists for
        ' draw_cercle_3_points. Or and And do not short-circuit, so HaveZeroPoint is read for
        ' every operation, but it counts only for that one.
        If (form_courante.HaveFirstPoint) Or (MDIParent1.type_d_operation = "draw_cercle_3_points" And form_courante.HaveZeroPoint) Then form_courante.Draw_Temporary_Object()

    End Sub

    ''' <summary>
    ''' Label k stands for candidate k: this handler passes 1, and Label2 to Label6 pass 2 to 6. The
    ''' number indexes close_objects, close_intersections or, in a second intersection stage, the
    ''' pairs held in objet_s_courant.
    ''' </summary>
    Private Sub Label1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseClick
        Close_Objet_i_Mouse_Click(1)
    End Sub

    ''' <summary>
    ''' Outlines this entry, then blinks candidate 1 on the form. The hover handlers for Label2 to
    ''' Label6 follow the same pattern with their own index.
    ''' </summary>
    Private Sub Label1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseHover
        If Label1.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Label1.BorderStyle = BorderStyle.FixedSingle
        End If

        Close_Object_i_Mouse_Hover(1)

    End Sub

    Private Sub Label2_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseClick
        Close_Objet_i_Mouse_Click(2)
    End Sub

    Private Sub Label2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseHover
        If Label2.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Label2.BorderStyle = BorderStyle.FixedSingle
        End If

        Close_Object_i_Mouse_Hover(2)

    End Sub

    Private Sub Label3_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseClick
        Close_Objet_i_Mouse_Click(3)
    End Sub

    Private Sub Label3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseHover
        If Label3.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Label3.BorderStyle = BorderStyle.FixedSingle
        End If

        Close_Object_i_Mouse_Hover(3)

    End Sub

    Private Sub Label4_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseClick
        Close_Objet_i_Mouse_Click(4)
    End Sub

    Private Sub Label4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseHover
        If Label4.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Label4.BorderStyle = BorderStyle.FixedSingle
        End If

        Close_Object_i_Mouse_Hover(4)

    End Sub

    Private Sub Label5_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseClick
        Close_Objet_i_Mouse_Click(5)
    End Sub

    Private Sub Label5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.MouseHover
        If Label5.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Label5.BorderStyle = BorderStyle.FixedSingle
        End If

        Close_Object_i_Mouse_Hover(5)

    End Sub

    ''' <summary>
    ''' Label6 is the last entry, so a pick made through this panel never goes past index 6.
    ''' </summary>
    Private Sub Label6_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseClick
        Close_Objet_i_Mouse_Click(6)
    End Sub

    Private Sub Label6_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.MouseHover
        If Label6.BorderStyle <> BorderStyle.FixedSingle Then
            Reset_Labels()
            Label6.BorderStyle = BorderStyle.FixedSingle
        End If

        Close_Object_i_Mouse_Hover(6)

    End Sub

    ''' <summary>
    ''' Sends a click on entry i to the handler for the current operation. Operations in the same
    ''' Case share a pick sequence. An operation named in no Case leaves the panel open and the form
    ''' state unchanged.
    ''' </summary>
    Private Sub Close_Objet_i_Mouse_Click(ByVal i As Integer)

        Select Case MDIParent1.type_d_operation
            ' Both operations go through click_draw_sym_d_t, which keeps the first pick in
            ' objet_courant_0 and finishes on the second. It accepts a Line as well as an Object.
            Case "draw_sym_d", "draw_translation"
                click_draw_sym_d_t(i)
            ' These two put the second pick in point_courant_2 without finalising. draw_sym_p,
            ' just below, finalises on that same pick.
            Case "draw_homothetie", "draw_rotation"
                click_draw_h_r(i)
            Case "draw_sym_p"
                click_draw_sym_p(i)
            ' draw_parallele and draw_perpendiculaire combine a Line pick with a point taken from
            ' an Object or from an intersection.
            Case "draw_parallele", "draw_perpendiculaire"
                click_draw_par_per(i)
            ' These four accept either a whole Segment, whose two endpoints serve at once, or two
            ' separate point picks.
            Case "draw_milieu", "draw_mediatrice", "mesure_de_distance", "unite"
                click_draw_mil_med(i)
            Case "draw_point_sur_objet"
                click_draw_p_o(i)
            ' These operations build from successive snapped points. click_draw_etc decides from
            ' the operation whether a zero point has to come first.
            Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle", "draw_cercle_3_points", "draw_bissectrice", "draw_triangle", "mesure_d_angle", "draw_polygone", "draw_polygone_r"
                click_draw_etc(i)
            ' These act at once on the single object clicked, with no multi-step state.
            Case "selectionner", "appliquer_type_trait", "supprimer", "appliquer_epaisseur_trait", "appliquer_couleur_trait", "trace"
                click_sel_app(i)
            ' The last three cases also act on one object and close the panel right away.
            Case "cacher_montrer"
                click_cach(i)
            Case "appliquer_couleur_remplissage"
                click_c_remp(i)
            Case "mesure_d_aire"
                click_aire(i)
        End Select
    End Sub

    ''' <summary>
    ''' Previews candidate i by blinking it. The blink timer is stopped and the form repainted
    ''' first, so the highlight of the previous candidate is gone before the new one is drawn.
    ''' </summary>
    Private Sub Close_Object_i_Mouse_Hover(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        form_courante.Timer_Clignotant_o.Enabled = False
        form_courante.Refresh()

        If (form_courante.HaveFirstPoint) Then form_courante.Draw_Temporary_Object()

        ' In the object modes, and when WhatSelect is empty, candidate i comes from close_objects.
        ' A WhatSelect value outside these four and Intersection blinks nothing.
        If form_courante.WhatSelect = "" Or form_courante.WhatSelect = "Object" Or form_courante.WhatSelect = "Line" Or form_courante.WhatSelect = "Segment" Then
            Dim l_objet As Objet
            l_objet = form_courante.close_objects.objets(i)
            ' An object with a non-empty type_parent is replaced by the entry at
            ' myfigure.objets(ordre_parent), so hovering a part blinks the whole construction it
            ' belongs to.
            If l_objet.type_parent <> "" Then
                l_objet = form_courante.myfigure.objets(l_objet.ordre_parent)
            End If
            form_courante.Draw_Blinking_Object(l_objet)
        ElseIf form_courante.WhatSelect = "Intersection" Then
            If Not form_courante.select_intersection Then
                Dim l_objet As Objet
                l_objet = form_courante.close_objects.objets(i)
                If l_objet.type_parent <> "" Then
                    l_objet = form_courante.myfigure.objets(l_objet.ordre_parent)
                End If
                form_courante.Draw_Blinking_Object(l_objet)
            Else
                Dim l_objet As Objet
                ' objet_s_courant holds pairs: the object for entry i is at index 2*i and its
                ' point at 2*i+1. For entry 3 the hover reads objets(6), while a click reads the
                ' point at objets(7).
                l_objet = form_courante.objet_s_courant.objets(2 * i)
                If l_objet.type_parent <> "" Then
                    l_objet = form_courante.myfigure.objets(l_objet.ordre_parent)
                End If
                form_courante.Draw_Blinking_Object(l_objet)
            End If
        End If

        ' Runs after Draw_Blinking_Object so the construction in progress is painted again after
        ' the repaint. It uses the same condition as the Aucun hover.
        If (form_courante.HaveFirstPoint) Or (MDIParent1.type_d_operation = "draw_cercle_3_points" And form_courante.HaveZeroPoint) Then form_courante.Draw_Temporary_Object()

    End Sub

    ''' <summary>
    ''' Pick sequence for draw_sym_d and draw_translation. For an Object or Line pick, the first
    ''' click keeps the object in objet_courant_0 and the second click finishes. For intersections,
    ''' stage one stores the Objet_S and stage two takes one of its points as the first point.
    ''' </summary>
    Private Sub click_draw_sym_d_t(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)

        If form_courante.WhatSelect = "Object" Or form_courante.WhatSelect = "Line" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()

            Dim l_objet As Objet = CType(form_courante.close_objects.objets(i), Objet)
            ' HaveFirstPoint tells the two clicks apart: False means this is the first pick.
            If form_courante.HaveFirstPoint Then
                ' The second pick goes to Finalise_Object as a new Objet built from l_objet and
                ' put in objet_courant. objet_courant_0 still holds the first pick.
                form_courante.objet_courant = New Objet(l_objet)
                form_courante.Finalise_Object()
                ' Clearing both flags after Finalise_Object makes the next click start a new
                ' construction.
                form_courante.HaveZeroPoint = False
                form_courante.HaveFirstPoint = False
            Else
                form_courante.objet_courant_0 = l_objet
                form_courante.Draw_Blinking_Object(form_courante.objet_courant_0)
                ' FirstPoint and SecondPoint both start at point_courant, so the temporary object
                ' begins with zero length.
                form_courante.FirstPoint = form_courante.point_courant.To_Point()
                form_courante.SecondPoint = form_courante.FirstPoint
                form_courante.HaveFirstPoint = True
            End If
            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then
            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant = CType(l_objet_s.objets(1), Objet)

            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant)
            form_courante.Timer_Select.Enabled = True
            Dispose()

            If form_courante.HaveFirstPoint Then form_courante.Draw_Temporary_Object()
            ' Assigned again after Dispose and the preview redraw, so the flag is True when this
            ' handler returns.
            form_courante.select_intersection = True
        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            form_courante.point_courant = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
            form_courante.point_courant.order = -1
            form_courante.Draw_Blinking_Point(form_courante.point_courant)
            form_courante.FirstPoint = form_courante.point_courant.To_Point()
            form_courante.SecondPoint = form_courante.FirstPoint
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Timer_Select.Enabled = False
            form_courante.HaveFirstPoint = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            Dispose()
            form_courante.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Here a second pick only snaps point_courant_2 and sets HaveSecondPoint. Unlike
    ''' click_draw_sym_p, it does not call Finalise_Object.
    ''' </summary>
    Private Sub click_draw_h_r(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        ' Only WhatSelect Object is accepted here, not Line as in click_draw_sym_d_t.
        If form_courante.WhatSelect = "Object" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()

            Dim l_objet As Objet = CType(form_courante.close_objects.objets(i), Objet)
            If form_courante.HaveFirstPoint Then
                ' point_courant_2 is replaced by the point of l_objet that Nearest_Point returns
                ' for it, so the second point lies on the clicked object.
                form_courante.point_courant_2 = form_courante.Nearest_Point(l_objet, form_courante.point_courant_2)
                form_courante.HaveSecondPoint = True
            Else
                ' On the first pick the object goes to objet_courant, not objet_courant_0. It
                ' blinks, and point_courant anchors the temporary object.
                form_courante.objet_courant = l_objet
                form_courante.Draw_Blinking_Object(form_courante.objet_courant)
                form_courante.FirstPoint = form_courante.point_courant.To_Point()
                form_courante.SecondPoint = form_courante.FirstPoint
                form_courante.HaveFirstPoint = True
            End If
            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then
            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant = CType(l_objet_s.objets(1), Objet)
            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant)
            form_courante.Timer_Select.Enabled = True
            Dispose()
            form_courante.select_intersection = True
        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            ' Stage two with a first point already set: the intersection point becomes
            ' point_courant_2 and SecondPoint. HaveSecondPoint is raised, and HaveZeroPoint and
            ' HaveFirstPoint are cleared.
            If form_courante.HaveFirstPoint Then
                form_courante.point_courant_2 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.SecondPoint = form_courante.point_courant_2.To_Point()
                form_courante.HaveSecondPoint = True
                form_courante.Timer_Clignotant_o.Enabled = False
                form_courante.Timer_Select.Enabled = False
                form_courante.HaveZeroPoint = False
                form_courante.HaveFirstPoint = False
            Else
                form_courante.point_courant = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.point_courant.order = -1
                form_courante.Draw_Blinking_Point(form_courante.point_courant)
                form_courante.FirstPoint = form_courante.point_courant.To_Point()
                form_courante.SecondPoint = form_courante.FirstPoint
                form_courante.Timer_Clignotant_o.Enabled = False
                form_courante.Timer_Select.Enabled = False
                form_courante.HaveFirstPoint = True
            End If
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            Dispose()
            form_courante.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pick sequence as click_draw_h_r, except that the second pick, whether from
    ''' an object or an intersection, goes straight to Finalise_Object.
    ''' </summary>
    Private Sub click_draw_sym_p(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        If form_courante.WhatSelect = "Object" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()

            Dim l_objet As Objet = CType(form_courante.close_objects.objets(i), Objet)
            If form_courante.HaveFirstPoint Then
                ' The snapped point_courant_2 is the second point that Finalise_Object reads.
                form_courante.point_courant_2 = form_courante.Nearest_Point(l_objet, form_courante.point_courant_2)
                form_courante.Finalise_Object()
            Else
                form_courante.objet_courant = l_objet
                form_courante.Draw_Blinking_Object(form_courante.objet_courant)
                form_courante.FirstPoint = form_courante.point_courant.To_Point()
                form_courante.SecondPoint = form_courante.FirstPoint
                form_courante.HaveFirstPoint = True
            End If
            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then
            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant = CType(l_objet_s.objets(1), Objet)
            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant)
            form_courante.Timer_Select.Enabled = True
            Dispose()
            form_courante.select_intersection = True
        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            ' SecondPoint is updated before Finalise_Object, and the flags are cleared only
            ' afterwards.
            If form_courante.HaveFirstPoint Then
                form_courante.point_courant_2 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.SecondPoint = form_courante.point_courant_2.To_Point()
                form_courante.Finalise_Object()
                form_courante.Timer_Clignotant_o.Enabled = False
                form_courante.Timer_Select.Enabled = False
                form_courante.HaveZeroPoint = False
                form_courante.HaveFirstPoint = False
            Else
                form_courante.point_courant = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.point_courant.order = -1
                form_courante.Draw_Blinking_Point(form_courante.point_courant)
                form_courante.FirstPoint = form_courante.point_courant.To_Point()
                form_courante.SecondPoint = form_courante.FirstPoint
                form_courante.Timer_Clignotant_o.Enabled = False
                form_courante.Timer_Select.Enabled = False
                form_courante.HaveFirstPoint = True
            End If
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            Dispose()
            form_courante.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Combines a Line pick, stored in objet_courant, with a point pick, stored in point_courant_0,
    ''' and calls Finalise_Object once both are present. The Line branch uses HaveFirstPoint to see
    ''' whether a point came first. The Object branch looks at objet_courant.order instead.
    ''' </summary>
    Private Sub click_draw_par_per(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        ' Line pick: if HaveFirstPoint was already set by an intersection point, the construction
        ' finishes. Otherwise the line blinks and HaveFirstPoint records that one part is in.
        If form_courante.WhatSelect = "Line" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()

            form_courante.objet_courant = CType(form_courante.close_objects.objets(i), Objet)
            If form_courante.HaveFirstPoint Then
                form_courante.Finalise_Object()
            Else
                form_courante.Draw_Blinking_Object(form_courante.objet_courant)
                form_courante.HaveFirstPoint = True
            End If
            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Object" Then
            ' Object pick: the click is snapped onto object i as point_courant_0. A non-zero order
            ' in objet_courant is taken to mean a line was picked before, so the construction
            ' finishes. With order 0 the point is only shown.
            form_courante.point_courant_0 = form_courante.Nearest_Point(form_courante.close_objects.objets(i), form_courante.point_courant)
            If form_courante.objet_courant.order <> 0 Then
                form_courante.Finalise_Object()
            Else
                form_courante.Draw_Blinking_Point(form_courante.point_courant_0)
            End If
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()
            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then
            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant_0 = CType(l_objet_s.objets(1), Objet)
            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant_0)
            form_courante.Timer_Select.Enabled = True
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            ' Stage two stores the paired point in point_courant_0 in both cases. HaveFirstPoint
            ' decides between finishing and waiting for the line.
            If form_courante.HaveFirstPoint Then
                form_courante.point_courant_0 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.Finalise_Object()
            Else
                form_courante.point_courant_0 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.Draw_Blinking_Point(form_courante.point_courant_0)
                form_courante.HaveFirstPoint = True
            End If
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            form_courante.Timer_Select.Enabled = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Picks two points for draw_milieu, draw_mediatrice, mesure_de_distance and unite. A Segment
    ''' gives both endpoints in one click. Otherwise point_courant comes from the first pick and
    ''' point_courant_2 from the second. For mesure_de_distance and unite, Add_Objet is tried first.
    ''' If it returns False, the handler shows a message for the distance case or just calls
    ''' reinitialise_variables, and it does not finalise.
    ''' </summary>
    Private Sub click_draw_mil_med(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        If form_courante.WhatSelect = "Segment" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            ' Segments come from close_segments, not close_objects. Their point_debut and
            ' point_fin index myfigure.points.
            form_courante.objet_courant = CType(form_courante.close_segments.objets(i), Objet)

            If MDIParent1.type_d_operation = "mesure_de_distance" Then
                Dim P As Point_Figure, Q As Point_Figure
                P = CType(form_courante.myfigure.points(form_courante.objet_courant.point_debut), Point_Figure)
                Q = CType(form_courante.myfigure.points(form_courante.objet_courant.point_fin), Point_Figure)
                ' A False result from Add_Objet means this measure is already on the figure. The
                ' MsgBox says so, and the pick is dropped.
                If form_courante.myfigure.Add_Objet("mesure_de_distance", P, Q) Then
                    ' The distance text is put in MDIParent1.contenu_etiquette before
                    ' Finalise_Object runs.
                    MDIParent1.contenu_etiquette = CStr(form_courante.Distance(P, Q))
                    ' A new instance replaces point_courant_2 before its coordinates change, so
                    ' the object it held before is not moved. The new point sits a third of the
                    ' way from Q to P, at (2Q+P)/3: with P=(0,0) and Q=(3,6) it lands at (2,4).
                    form_courante.point_courant_2 = New Point_Figure(form_courante.point_courant_2)
                    form_courante.point_courant_2.xx = (2 * Q.xx + P.xx) / 3
                    form_courante.point_courant_2.yy = (2 * Q.yy + P.yy) / 3
                    ' order is objets.Count, read after Add_Objet has succeeded.
                    form_courante.point_courant_2.order = form_courante.myfigure.objets.Count
                    ' The Segment supplied both points at once, so HaveFirstPoint is set here
                    ' before Finalise_Object.
                    form_courante.HaveFirstPoint = True
                    form_courante.Finalise_Object()
                Else
                    MsgBox("Cette mesure de distance est déjà présente sur la figure")
                    form_courante.reinitialise_variables()
                End If
            ElseIf MDIParent1.type_d_operation = "unite" Then
                Dim A As Point_Figure, B As Point_Figure
                A = CType(form_courante.myfigure.points(form_courante.objet_courant.point_debut), Point_Figure)
                B = CType(form_courante.myfigure.points(form_courante.objet_courant.point_fin), Point_Figure)
                If form_courante.myfigure.Add_Objet("unite", A, B) Then
                    form_courante.unite_de_longueur = form_courante.Distance(A, B)
                    MsgBox("Nouvelle unité de longueur fixée")
                    form_courante.HaveFirstPoint = True
                    form_courante.Finalise_Object()
                Else
                    form_courante.reinitialise_variables()
                End If
            Else
                form_courante.HaveFirstPoint = True
                form_courante.Finalise_Object()
            End If

            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Object" Then
            If form_courante.HaveFirstPoint = False Then
                form_courante.Timer_Clignotant_o.Enabled = False
                form_courante.PannelObjectIsDisplayed = False
                form_courante.Refresh()
                form_courante.point_courant = form_courante.Nearest_Point(form_courante.close_objects.objets(i), form_courante.point_courant)
                form_courante.Draw_Blinking_Point(form_courante.point_courant)
                form_courante.HaveFirstPoint = True
            Else
                form_courante.Timer_Clignotant_o.Enabled = False
                form_courante.PannelObjectIsDisplayed = False
                form_courante.point_courant_2 = form_courante.Nearest_Point(form_courante.close_objects.objets(i), form_courante.point_courant_2)
                If MDIParent1.type_d_operation = "mesure_de_distance" Then
                    Dim P As Point_Figure, Q As Point_Figure
                    P = form_courante.point_courant
                    ' Q holds the old point_courant_2 instance. point_courant_2 is replaced by a
                    ' new instance before its coordinates change, so Q keeps the measured
                    ' position.
                    Q = form_courante.point_courant_2
                    If form_courante.myfigure.Add_Objet("mesure_de_distance", P, Q) Then
                        MDIParent1.contenu_etiquette = CStr(form_courante.Distance(P, Q))
                        form_courante.point_courant_2 = New Point_Figure(form_courante.point_courant_2)
                        form_courante.point_courant_2.xx = (2 * Q.xx + P.xx) / 3 'fait avant de finalise pour pouvoir finalise tout de meme le segment.
                        form_courante.point_courant_2.yy = (2 * Q.yy + P.yy) / 3
                        form_courante.point_courant_2.order = form_courante.myfigure.objets.Count
                        form_courante.Finalise_Object()
                    Else
                        MsgBox("Cette mesure de distance est déjà présente sur la figure")
                        form_courante.reinitialise_variables()
                    End If
                ElseIf MDIParent1.type_d_operation = "unite" Then
                    Dim A As Point_Figure, B As Point_Figure
                    A = form_courante.point_courant
                    ' Unlike the Segment branch, HaveFirstPoint is already True here, set by the
                    ' first click.
                    B = form_courante.point_courant_2
                    If form_courante.myfigure.Add_Objet("unite", A, B) Then
                        form_courante.unite_de_longueur = form_courante.Distance(A, B)
                        MsgBox("Nouvelle unité de longueur fixée")
                        form_courante.Finalise_Object()
                    Else
                        form_courante.reinitialise_variables()
                    End If
                Else
                    form_courante.Finalise_Object()
                End If
            End If

            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then
            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant_0 = CType(l_objet_s.objets(1), Objet)
            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant_0)
            form_courante.Timer_Select.Enabled = True
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            ' Stage two repeats the point-by-point logic, with the intersection point at 2*i+1
            ' used in place of a snapped point.
            If form_courante.HaveFirstPoint Then
                form_courante.point_courant_2 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                If MDIParent1.type_d_operation = "mesure_de_distance" Then
                    Dim P As Point_Figure, Q As Point_Figure
                    P = form_courante.point_courant
                    Q = form_courante.point_courant_2
                    If form_courante.myfigure.Add_Objet("mesure_de_distance", P, Q) Then
                        MDIParent1.contenu_etiquette = CStr(form_courante.Distance(P, Q))
                        form_courante.point_courant_2 = New Point_Figure(form_courante.point_courant_2)
                        form_courante.point_courant_2.xx = (2 * Q.xx + P.xx) / 3 'fait avant de finalise pour pouvoir finalise tout de meme le segment.
                        form_courante.point_courant_2.yy = (2 * Q.yy + P.yy) / 3
                        form_courante.point_courant_2.order = form_courante.myfigure.objets.Count
                        form_courante.Finalise_Object()
                    Else
                        MsgBox("Cette mesure de distance est déjà présente sur la figure")
                        form_courante.reinitialise_variables()
                    End If
                ElseIf MDIParent1.type_d_operation = "unite" Then
                    Dim A As Point_Figure, B As Point_Figure
                    A = form_courante.point_courant
                    B = form_courante.point_courant_2
                    If form_courante.myfigure.Add_Objet("unite", A, B) Then
                        form_courante.unite_de_longueur = form_courante.Distance(A, B)
                        MsgBox("Nouvelle unité de longueur fixée")
                        form_courante.Finalise_Object()
                    Else
                        form_courante.reinitialise_variables()
                    End If
                Else
                    form_courante.Finalise_Object()
                End If
            Else
                ' Without a first point, the intersection point becomes point_courant and waits
                ' for the second pick.
                form_courante.point_courant = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.Draw_Blinking_Point(form_courante.point_courant)
                form_courante.HaveFirstPoint = True
            End If
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Timer_Select.Enabled = False
            form_courante.Refresh()
            Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Adds one point on an object or at an intersection. Unlike the construction handlers, it adds
    ''' the point through myfigure.Add_Objet itself, then resets the form's variables and redraws
    ''' the whole figure.
    ''' </summary>
    Private Sub click_draw_p_o(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        If form_courante.WhatSelect = "Object" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False

            Dim l_objet As Objet = CType(form_courante.close_objects.objets(i), Objet)
            ' The click is snapped onto object i, and the snapped point is the one added.
            form_courante.point_courant = form_courante.Nearest_Point(l_objet, form_courante.point_courant)
            form_courante.myfigure.Add_Objet(form_courante.point_courant)
            form_courante.reinitialise_variables()
            form_courante.Redraw_Figure(True, "", False)
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then
            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant = CType(l_objet_s.objets(1), Objet)
            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant)
            form_courante.Timer_Select.Enabled = True
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            ' Stage two adds the intersection point at 2*i+1 directly, with no snapping.
            form_courante.point_courant = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
            form_courante.myfigure.Add_Objet(form_courante.point_courant)
            form_courante.Redraw_Figure(True, "", False)
            form_courante.reinitialise_variables()
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Timer_Select.Enabled = False
            Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Shared pick sequence for the operations in the dispatcher's draw_segment case. Six of them
    ''' (draw_cercle_3_points, draw_bissectrice, draw_triangle, mesure_d_angle, draw_polygone,
    ''' draw_polygone_r) take a zero point, then a first point, then a final point. The others start
    ''' at the first point. Each pick is either snapped onto the chosen object or taken from an
    ''' intersection.
    ''' </summary>
    Private Sub click_draw_etc(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        If form_courante.WhatSelect = "Object" Then
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Refresh()

            Dim l_objet As Objet = CType(form_courante.close_objects.objets(i), Objet)
            ' A first point already exists, so this pick is the last one, or the next vertex for
            ' draw_polygone.
            If form_courante.HaveFirstPoint Then
                form_courante.point_courant_2 = form_courante.Nearest_Point(l_objet, form_courante.point_courant_2)

                ' mesure_d_angle records the measure before finalising. It adds a new Objet whose
                ' point range covers the three points added right after it: the zero point, the
                ' vertex point_courant, and point_courant_2.
                If MDIParent1.type_d_operation = "mesure_d_angle" Then
                    Dim A As New Objet
                    A.type = "mesure_d_angle"
                    A.visible = True
                    A.order = form_courante.myfigure.objets.Count + 1
                    ' The range is computed from points.Count before the three Add_Point calls:
                    ' with 5 points stored, point_debut is 6 and point_fin is 8.
                    A.point_debut = form_courante.myfigure.points.Count + 1
                    A.point_fin = A.point_debut + 2
                    form_courante.myfigure.objets.Add(A)
                    form_courante.myfigure.Add_Point(form_courante.point_courant_0)
                    form_courante.myfigure.Add_Point(form_courante.point_courant)
                    form_courante.myfigure.Add_Point(form_courante.point_courant_2)
                    ' The label value comes from the directions from point_courant to
                    ' point_courant_2 and to point_courant_0. Their difference is wrapped by
                    ' modulo_2_pi, taken in absolute value and scaled by 180/π, so a wrapped
                    ' difference of π/2 gives 90.
                    MDIParent1.contenu_etiquette = CStr(Math.Abs(form_courante.modulo_2_pi(form_courante.angle(form_courante.point_courant, form_courante.point_courant_2) - form_courante.angle(form_courante.point_courant, form_courante.point_courant_0))) * 180 / Math.PI)
                    ' The label anchor is a new instance two thirds of the way from the vertex V
                    ' to point_courant_2 (P2), at (2·P2+V)/3: with V=(0,0) and P2=(3,0) it is
                    ' (2,0).
                    form_courante.point_courant_2 = New Point_Figure(form_courante.point_courant_2)
                    form_courante.point_courant_2.xx = (2 * form_courante.point_courant_2.xx + form_courante.point_courant.xx) / 3
                    form_courante.point_courant_2.yy = (2 * form_courante.point_courant_2.yy + form_courante.point_courant.yy) / 3
                    form_courante.point_courant_2.order = form_courante.myfigure.objets.Count
                End If
                ' OrElse reads points_polygone.points(1) for draw_polygone alone; the other
                ' operations may leave it empty. A
                ' polygon closes only when the clicked point equals its first vertex exactly in
                ' both xx and yy. Any other click adds a vertex and keeps the shape open.
                If MDIParent1.type_d_operation <> "draw_polygone" OrElse (form_courante.point_courant_2.xx = form_courante.points_polygone.points(1).xx And form_courante.point_courant_2.yy = form_courante.points_polygone.points(1).yy) Then
                    'le deuxieme test est fait que si c'est on travres de polygone . Si c'est le cas, alors si on REclique sur le premier point, on doit construire le polygone.
                    form_courante.Finalise_Object()
                    ' Clearing both flags ends the construction. On the add-vertex path they stay
                    ' set, so the next pick comes back to this branch.
                    form_courante.HaveZeroPoint = False
                    form_courante.HaveFirstPoint = False
                Else
                    ' The new vertex is appended to points_polygone and highlighted, and
                    ' HaveFirstPoint stays True.
                    form_courante.points_polygone.Add_Point(form_courante.point_courant_2)
                    form_courante.Select_Object(New Objet(form_courante.point_courant_2))
                End If
            Else
                ' In VB, Or binds more loosely than And. So this branch runs when a zero point
                ' exists, or when the operation is not one of the six three-pick ones and there is
                ' no first point yet. For draw_triangle, the first click falls to the ElseIf below
                ' and sets the zero point, the second lands here, and the third reaches the branch
                ' above.
                If form_courante.HaveZeroPoint Or (MDIParent1.type_d_operation <> "draw_cercle_3_points") And (MDIParent1.type_d_operation <> "draw_bissectrice") And (MDIParent1.type_d_operation <> "draw_triangle") And (MDIParent1.type_d_operation <> "mesure_d_angle") And (MDIParent1.type_d_operation <> "draw_polygone") And (MDIParent1.type_d_operation <> "draw_polygone_r") And Not form_courante.HaveFirstPoint Then
                    form_courante.point_courant = form_courante.Nearest_Point(l_objet, form_courante.point_courant)
                    ' draw_polygone is among the six, so it reaches this line only once
                    ' HaveZeroPoint is set. The point added here becomes the second vertex.
                    If MDIParent1.type_d_operation = "draw_polygone" Then
                        form_courante.points_polygone.Add_Point(form_courante.point_courant)
                        form_courante.Select_Object(New Objet(form_courante.point_courant))
                    End If
                    form_courante.FirstPoint = form_courante.point_courant.To_Point()
                    form_courante.SecondPoint = form_courante.FirstPoint
                    form_courante.HaveFirstPoint = True
                ElseIf MDIParent1.type_d_operation = "draw_cercle_3_points" Or MDIParent1.type_d_operation = "draw_bissectrice" Or MDIParent1.type_d_operation = "draw_triangle" Or MDIParent1.type_d_operation = "mesure_d_angle" Or MDIParent1.type_d_operation = "draw_polygone" Or MDIParent1.type_d_operation = "draw_polygone_r" Then
                    form_courante.point_courant_0 = form_courante.Nearest_Point(l_objet, form_courante.point_courant_0)
                    form_courante.Draw_Point(form_courante.point_courant_0, False)

                    If MDIParent1.type_d_operation = "draw_polygone" Then
                        form_courante.myfigure.Add_Objet(form_courante.point_courant_0)
                        form_courante.points_polygone.Add_Point(form_courante.point_courant_0)
                        form_courante.Select_Object(New Objet(form_courante.point_courant_0))
                    End If

                    ' ZeroPoint, FirstPoint and SecondPoint all start at the same spot, and only
                    ' HaveZeroPoint is set, so the next pick goes to the first-point branch above.
                    form_courante.ZeroPoint = form_courante.point_courant_0.To_Point()
                    form_courante.FirstPoint = form_courante.ZeroPoint
                    form_courante.SecondPoint = form_courante.ZeroPoint
                    form_courante.HaveZeroPoint = True

                End If
            End If
            form_courante.WhatSelect = ""
            Dispose()
        ElseIf form_courante.WhatSelect = "Intersection" And Not form_courante.select_intersection Then

            Dim l_objet_s As Objet_S
            l_objet_s = CType(form_courante.close_intersections.objets_s(i), Objet_S)
            form_courante.objet_s_courant = l_objet_s
            form_courante.objet_courant = CType(l_objet_s.objets(1), Objet)
            form_courante.select_intersection = True
            form_courante.PannelObjectIsDisplayed = False
            form_courante.Timer_Clignotant_o.Enabled = False
            form_courante.Refresh()
            form_courante.Select_Object(form_courante.objet_courant)
            form_courante.Timer_Select.Enabled = True
            Dispose()

            If form_courante.HaveFirstPoint Then form_courante.Draw_Temporary_Object()

        ElseIf form_courante.WhatSelect = "Intersection" And form_courante.select_intersection Then
            ' Stage two with a first point: the paired point at 2*i+1 becomes point_courant_2, and
            ' the same angle and polygon logic as the object branch follows.
            If form_courante.HaveFirstPoint Then
                form_courante.point_courant_2 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                form_courante.SecondPoint = form_courante.point_courant_2.To_Point()

                If MDIParent1.type_d_operation = "mesure_d_angle" Then
                    Dim A As New Objet
                    A.type = "mesure_d_angle"
                    A.visible = True
                    A.order = form_courante.myfigure.objets.Count + 1
                    A.point_debut = form_courante.myfigure.points.Count + 1
                    A.point_fin = A.point_debut + 2
                    form_courante.myfigure.objets.Add(A)
                    form_courante.myfigure.Add_Point(form_courante.point_courant_0)
                    form_courante.myfigure.Add_Point(form_courante.point_courant)
                    form_courante.myfigure.Add_Point(form_courante.point_courant_2)
                    MDIParent1.contenu_etiquette = CStr(Math.Abs(form_courante.modulo_2_pi(form_courante.angle(form_courante.point_courant, form_courante.point_courant_2) - form_courante.angle(form_courante.point_courant, form_courante.point_courant_0))) * 180 / Math.PI)
                    form_courante.point_courant_2 = New Point_Figure(form_courante.point_courant_2)
                    form_courante.point_courant_2.xx = (2 * form_courante.point_courant_2.xx + form_courante.point_courant.xx) / 3
                    form_courante.point_courant_2.yy = (2 * form_courante.point_courant_2.yy + form_courante.point_courant.yy) / 3
                    form_courante.point_courant_2.order = form_courante.myfigure.objets.Count
                End If
                ' As in the object branch, OrElse reads points_polygone.points(1) for
                ' draw_polygone alone. Exact coordinate equality with the first vertex closes the
                ' polygon.
                If MDIParent1.type_d_operation <> "draw_polygone" OrElse (form_courante.point_courant_2.xx = form_courante.points_polygone.points(1).xx And form_courante.point_courant_2.yy = form_courante.points_polygone.points(1).yy) Then
                    form_courante.Finalise_Object()
                    form_courante.HaveZeroPoint = False
                    form_courante.HaveFirstPoint = False
                    ' Timer_Select is stopped only when the construction finishes. On the
                    ' add-vertex path it keeps running.
                    form_courante.Timer_Select.Enabled = False
                Else
                    ' The last entry of objects_selected is removed before the new vertex is added
                    ' and selected.
                    form_courante.objects_selected.objets.Remove(form_courante.objects_selected.objets.Count) ' corrige un bug
                    form_courante.points_polygone.Add_Point(form_courante.point_courant_2)
                    form_courante.Select_Object(New Objet(form_courante.point_courant_2))
                End If
                form_courante.Timer_Clignotant_o.Enabled = False
            Else
                ' Same grouping as in the object branch, with the intersection point used in place
                ' of a snapped one.
                If form_courante.HaveZeroPoint Or (MDIParent1.type_d_operation <> "draw_cercle_3_points") And (MDIParent1.type_d_operation <> "draw_bissectrice") And (MDIParent1.type_d_operation <> "draw_triangle") And (MDIParent1.type_d_operation <> "mesure_d_angle") And (MDIParent1.type_d_operation <> "draw_polygone") And (MDIParent1.type_d_operation <> "draw_polygone_r") And Not form_courante.HaveFirstPoint Then
                    form_courante.point_courant = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)

                    If MDIParent1.type_d_operation = "draw_polygone" Then
                        form_courante.objects_selected.objets.Remove(form_courante.objects_selected.objets.Count) ' corrige un bug
                        form_courante.points_polygone.Add_Point(form_courante.point_courant)
                        form_courante.Select_Object(New Objet(form_courante.point_courant))
                    End If

                    form_courante.FirstPoint = form_courante.point_courant.To_Point()
                    form_courante.SecondPoint = form_courante.FirstPoint
                    form_courante.Timer_Clignotant_o.Enabled = False
                    form_courante.HaveFirstPoint = True
                ElseIf MDIParent1.type_d_operation = "draw_cercle_3_points" Or MDIParent1.type_d_operation = "draw_bissectrice" Or MDIParent1.type_d_operation = "draw_triangle" Or MDIParent1.type_d_operation = "mesure_d_angle" Or MDIParent1.type_d_operation = "draw_polygone" Or MDIParent1.type_d_operation = "draw_polygone_r" Then
                    ' For a three-pick operation the intersection point becomes the zero point and
                    ' is selected. Only draw_polygone also records it in points_polygone.
                    form_courante.point_courant_0 = CType(form_courante.objet_s_courant.objets(2 * i + 1), Point_Figure)
                    form_courante.objects_selected.objets.Remove(form_courante.objects_selected.objets.Count) ' corrige un bug

                    If MDIParent1.type_d_operation = "draw_polygone" Then
                        form_courante.points_polygone.Add_Point(form_courante.point_courant_0)
                    End If

                    form_courante.Select_Object(New Objet(form_courante.point_courant_0))
                    form_courante.ZeroPoint = form_courante.point_courant_0.To_Point()
                    form_courante.FirstPoint = form_courante.ZeroPoint
                    form_courante.SecondPoint = form_courante.ZeroPoint
                    form_courante.Timer_Clignotant_o.Enabled = False
                    form_courante.HaveZeroPoint = True
                End If
            End If
            form_courante.PannelObjectIsDisplayed = False
            form_courante.WhatSelect = ""
            form_courante.select_intersection = False
            Dispose()
            form_courante.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Applies the current operation to the single object picked, then closes the panel. A part
    ''' with a non-zero ordre_parent is redirected to the myfigure.objets entry at that index.
    ''' Otherwise l_objet itself is used. trace and selectionner only refresh the form, while
    ''' supprimer and the restyling cases redraw the figure.
    ''' </summary>
    Private Sub click_sel_app(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)

        form_courante.Timer_Clignotant_o.Enabled = False
        Dim l_objet As Objet = CType(form_courante.close_objects.objets(i), Objet)

        Select Case MDIParent1.type_d_operation

            Case "trace"
                If l_objet.ordre_parent <> 0 Then
                    ' The target is selected and then marked with trace = True.
                    Dim index As Integer = l_objet.ordre_parent
                    form_courante.Select_Object(CType(form_courante.myfigure.objets.Item(index), Objet))
                    form_courante.myfigure.objets.Item(index).trace = True
                Else
                    form_courante.Select_Object(l_objet)
                    l_objet.trace = True
                End If
                form_courante.Refresh()

            Case "selectionner"
                If l_objet.ordre_parent <> 0 Then
                    form_courante.Select_Object(CType(form_courante.myfigure.objets.Item(l_objet.ordre_parent), Objet))
                Else
                    form_courante.Select_Object(l_objet)
                End If
                form_courante.Refresh()

            ' The target is selected first, and delete_objects is called right after without any
            ' argument naming it.
            Case "supprimer"
                If l_objet.ordre_parent <> 0 Then
                    form_courante.Select_Object(CType(form_courante.myfigure.objets.Item(l_objet.ordre_parent), Objet))
                    form_courante.delete_objects()
                Else
                    form_courante.Select_Object(l_objet)
                    form_courante.delete_objects()
                End If
                form_courante.Redraw_Figure(True, "", False)

            ' Each styling case copies the matching MDIParent1 setting (type_trait,
            ' epaisseur_trait or couleur_trait) onto the target.
            Case "appliquer_type_trait"
                If l_objet.ordre_parent <> 0 Then
                    form_courante.myfigure.objets.Item(l_objet.ordre_parent).type_trait = MDIParent1.type_trait
                Else
                    l_objet.type_trait = MDIParent1.type_trait
                End If
                form_courante.Redraw_Figure(True, "", False)

            Case "appliquer_epaisseur_trait"
                If l_objet.ordre_parent <> 0 Then
                    form_courante.myfigure.objets.Item(l_objet.ordre_parent).epaisseur_trait = MDIParent1.epaisseur_trait
                Else
                    l_objet.epaisseur_trait = MDIParent1.epaisseur_trait
                End If
                form_courante.Redraw_Figure(True, "", False)

            Case "appliquer_couleur_trait"
                If l_objet.ordre_parent <> 0 Then
                    form_courante.myfigure.objets.Item(l_objet.ordre_parent).couleur_trait = MDIParent1.couleur_trait
                Else
                    l_objet.couleur_trait = MDIParent1.couleur_trait
                End If
                form_courante.Redraw_Figure(True, "", False)
        End Select

        ' Runs after every case, so the panel closes whichever operation was applied.
        form_courante.PannelObjectIsDisplayed = False
        Dispose()

    End Sub

    ''' <summary>
    ''' Copies MDIParent1.couleur_remplissage onto the parent entry when ordre_parent is non-zero.
    ''' Otherwise it writes to the entry of myfigure.objets at l_objet.order. It then closes the
    ''' panel and redraws.
    ''' </summary>
    Private Sub click_c_remp(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        Dim l_objet As Objet
        form_courante.Timer_Clignotant_o.Enabled = False
        l_objet = CType(form_courante.close_objects.objets(i), Objet)

        If l_objet.ordre_parent <> 0 Then
            form_courante.myfigure.objets.Item(l_objet.ordre_parent).couleur_remplissage = MDIParent1.couleur_remplissage
        Else
            ' The value is written through myfigure.objets.Item(order) rather than through
            ' l_objet, so the figure's entry is addressed by the object's own order.
            form_courante.myfigure.objets.Item(l_objet.order).couleur_remplissage = MDIParent1.couleur_remplissage
        End If
        form_courante.PannelObjectIsDisplayed = False
        Dispose()
        form_courante.Redraw_Figure(True, "", False)

    End Sub

    ''' <summary>
    ''' Toggles the visibility of the picked object, or of its parent when type_parent is set,
    ''' together with the points in its point_debut to point_fin range. Triangles and polygons also
    ''' flip the objects stored just before them.
    ''' </summary>
    Private Sub click_cach(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        Dim index As Integer
        Dim l_objet As Objet
        form_courante.Timer_Clignotant_o.Enabled = False
        l_objet = CType(form_courante.close_objects.objets(i), Objet)
        If l_objet.type_parent <> Nothing Then l_objet = CType(form_courante.myfigure.objets(l_objet.ordre_parent), Objet)

        ' The points take the opposite of the object's visibility before the flip. For a visible
        ' object with points 4 to 5, both points are hidden, and the object is hidden at the next
        ' step.
        For index = l_objet.point_debut To l_objet.point_fin

            If form_courante.myfigure.objets.Item(l_objet.order).visible = False Then
                form_courante.myfigure.points.Item(index).visible = True
            Else
                form_courante.myfigure.points.Item(index).visible = False
            End If
        Next index

        ' The object is flipped only after the loop, because the loop reads its old value.
        form_courante.myfigure.objets.Item(l_objet.order).visible = Not (form_courante.myfigure.objets.Item(l_objet.order).visible)

        ' A triangle also flips the three objects at order-1 to order-3. Its points point_debut+3
        ' to point_fin+3 follow the object's new visibility: with point_debut 10 and point_fin 12,
        ' those are points 13 to 15.
        If l_objet.type = "triangle" Then
            For index = 1 To 3
                form_courante.myfigure.objets.Item(l_objet.order - index).visible = Not (form_courante.myfigure.objets.Item(l_objet.order - index).visible)
            Next index
            For index = l_objet.point_debut + 3 To l_objet.point_fin + 3
                If form_courante.myfigure.objets.Item(l_objet.order).visible = True Then
                    form_courante.myfigure.points.Item(index).visible = True
                Else
                    form_courante.myfigure.points.Item(index).visible = False
                End If
            Next index
        ElseIf l_objet.type = "polygone" Then
            ' Flips (point_fin - point_debut + 1)/2 objects before this one: points 1 to 8 give 4.
            ' CInt rounds halves to even, so a span of 7 points gives 3.5, which rounds to 4.
            Dim longueur As Integer = CInt((l_objet.point_fin - l_objet.point_debut + 1) / 2)
            For index = 1 To longueur
                form_courante.myfigure.objets.Item(l_objet.order - index).visible = Not (form_courante.myfigure.objets.Item(l_objet.order - index).visible)
            Next index
        ElseIf l_objet.type = "polygone_r" Then
            ' For polygone_r the count is (point_fin - point_debut)/2 + 1: points 1 to 9 give 5.
            Dim longueur As Integer = CInt((l_objet.point_fin - l_objet.point_debut) / 2 + 1)
            For index = 1 To longueur
                form_courante.myfigure.objets.Item(l_objet.order - index).visible = Not (form_courante.myfigure.objets.Item(l_objet.order - index).visible)
            Next index
        End If

        form_courante.PannelObjectIsDisplayed = False
        Dispose()
        form_courante.Redraw_Figure(True, "", False)


    End Sub

    ''' <summary>
    ''' Passes the picked object to affiche_aire without redirecting it to a parent, then closes the
    ''' panel. The redraw passes False as Redraw_Figure's first argument, unlike the other handlers
    ''' here.
    ''' </summary>
    Private Sub click_aire(ByVal i As Integer)

        Dim form_courante As Form1 = CType(Parent(), Form1)
        Dim l_objet As Objet
        form_courante.Timer_Clignotant_o.Enabled = False
        l_objet = CType(form_courante.close_objects.objets(i), Objet)

        form_courante.affiche_aire(l_objet)
        form_courante.PannelObjectIsDisplayed = False
        Dispose()
        form_courante.Redraw_Figure(False, "", False) 'true ou false , ca depend pour redessiner les poitns en plus.

    End Sub

    ''' <summary>
    ''' Disposing removes the popup from its parent, so the active MDI child stands in for Parent.
    ''' If there is no child, or it is not a Form1, the cast or the call fails and the exception is
    ''' swallowed. Its picture box gets back the focus the panel took, so that the keys reach it.
    ''' </summary>
    Private Sub Pannel_Object_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Dim form_courante As Form1
        Try
            form_courante = CType(MDIParent1.ActiveMdiChild, Form1) ' on prend la form active et non la form qui contient le pannel
            form_courante.PictureBox1.Focus()
            ' put_position_form1 is reached only when the cast and the Focus call have succeeded.
            form_courante.put_position_form1()
        Catch ex As Exception
        End Try
    End Sub
End Class
