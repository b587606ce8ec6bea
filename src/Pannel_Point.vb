''' <summary>
''' A small panel placed on a Form1 offers six labels, Point_1 to Point_6, tied to entries 1 to 6 of
''' the form's close_points, plus an Aucun label meaning none. Hovering a label frames it alone and
''' draws a red preview of the current tool on the form's picture box, with the candidate point
''' blinking; the tool is chosen by the string MDIParent1.type_d_operation. Clicking a point stores
''' it in Form1's state (point_courant_0, point_courant and point_courant_2, tracked by
''' HaveZeroPoint and HaveFirstPoint), or applies an action to the figure. Both click paths clear
''' PannelPointIsDisplayed and dispose the panel, and the Disposed handler then hands focus back to
''' the active child's picture box. Every handler reads its Form1 from Parent, so the panel must be
''' hosted directly on that form.
''' </summary>
Public Class Pannel_Point

#Region " Si sélection du chiffre"

    ''' <summary>
    ''' Clicking Aucun closes the panel without taking any point, so the tool's state on Form1 is
    ''' left exactly as it was.
    ''' </summary>
    Private Sub Aucun_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Aucun.MouseDown
        'on supprime le Pannel_Point de la pannel1
        Dim f As Form1 = CType(Me.Parent, Form1)
        ' f is read from Parent before Dispose, because disposing a control removes it from its
        ' parent's controls; the flag is cleared so Form1 knows the panel is gone.
        f.PannelPointIsDisplayed = False
        Me.Dispose()
        f.Timer_Clignotant_p.Enabled = False
    End Sub

    ''' <summary>
    ''' Previews the tool from the points Form1 already holds, with no listed point, since Aucun
    ''' adds none.
    ''' </summary>
    Private Sub Aucun_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Aucun.MouseHover

        ' Reset_Labels clears every frame first, so exactly one label is framed at a time; a
        ' repeated hover on the framed label skips this.
        If Not Aucun.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Aucun.BorderStyle = BorderStyle.FixedSingle
        End If
        Dim f As Form1 = CType(Me.Parent, Form1)
        ' Blinking stops and the form is refreshed, which repaints the picture box and wipes the
        ' earlier preview drawn through CreateGraphics, because such drawings do not persist.
        f.Timer_Clignotant_p.Enabled = False
        f.Refresh()

        Dim g As Graphics
        With MDIParent1.type_d_operation
            Select Case .ToString

                ' Two-point tools are previewed only once a first point exists, from FirstPoint to
                ' the stored SecondPoint rather than to any listed point.
                Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle"
                    If f.HaveFirstPoint Then
                        g = f.PictureBox1.CreateGraphics
                        ' Each Graphics in this file is passed through reglage_graphics before
                        ' anything is drawn with it.
                        f.reglage_graphics(g)

                        Select Case MDIParent1.type_d_operation
                            Case "draw_segment"
                                f.Draw_Point(f.point_courant, False)
                                g.DrawLine(Pens.Red, f.FirstPoint, f.SecondPoint)

                            Case "draw_demi_droite"
                                f.Draw_Point(f.point_courant, False)
                                g.DrawLine(Pens.Red, f.FirstPoint, f.Get_Bound1(f.FirstPoint, f.SecondPoint))

                            Case "draw_droite"
                                f.Draw_Point(f.point_courant, False)
                                g.DrawLine(Pens.Red, f.Get_Bound1(f.FirstPoint, f.SecondPoint), f.Get_Bound2(f.FirstPoint, f.SecondPoint))

                            Case "draw_vecteur"
                                f.Draw_Point(f.point_courant, False)
                                f.draw_fleche_vecteur(Pens.Red, f.FirstPoint, f.SecondPoint, 0)

                            Case "draw_cercle"
                                f.Draw_Point(f.point_courant, False)
                                g.DrawEllipse(Pens.Red, f.Get_Square_Circle(f.FirstPoint, f.SecondPoint))

                        End Select
                        ' The Graphics came from CreateGraphics, so it is disposed here once the
                        ' preview is drawn.
                        g.Dispose()
                    End If

                ' After one pick, a circle is drawn through ZeroPoint and FirstPoint with the
                ' two-point overload; after two picks, the three-point circumscribed circle is
                ' drawn.
                Case "draw_cercle_3_points"
                    If f.HaveZeroPoint And Not f.HaveFirstPoint Then
                        f.Draw_Point(f.point_courant_0, False)
                        f.Draw_Cercle_Circonscrit(Pens.Red, f.ZeroPoint, f.FirstPoint)
                    End If
                    If f.HaveFirstPoint Then
                        f.Draw_Point(f.point_courant_0, False)
                        f.Draw_Point(f.point_courant, False)
                        f.Draw_Cercle_Circonscrit(Pens.Red, f.ZeroPoint, f.FirstPoint, f.SecondPoint)
                    End If

                ' Selection, bisector and all other tools draw no preview for Aucun.
                Case "selectionner"

                Case "draw_bissectrice"

                Case Else

            End Select
        End With
    End Sub

#End Region

#Region " Si sélection du point 1"

    ''' <summary>
    ''' Each Point_n label matches entry n of f.close_points.points, and the handlers for 1 to 6
    ''' differ only in that index: hovering previews it and a mouse-down commits it.
    ''' </summary>
    Private Sub Point_1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Point_1.MouseHover
        If Not Point_1.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Point_1.BorderStyle = BorderStyle.FixedSingle
        End If
        Call Me.Close_Point_i_Mouse_Hover(1)
    End Sub

    ''' <summary>
    ''' The mouse-down commits at once, without waiting for the button to be released.
    ''' </summary>
    Private Sub Point_1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Point_1.MouseDown
        Call Me.Close_Point_i_Mouse_Click(1)
    End Sub

#End Region

#Region " Si sélection du point 2"

    Private Sub Point_2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Point_2.MouseHover
        If Not Point_2.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Point_2.BorderStyle = BorderStyle.FixedSingle
        End If
        Call Me.Close_Point_i_Mouse_Hover(2)
    End Sub

    Private Sub Point_2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Point_2.MouseDown
        Call Me.Close_Point_i_Mouse_Click(2)
    End Sub

#End Region

#Region " Si sélection du point 3"

    Private Sub Point_3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Point_3.MouseHover
        If Not Point_3.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Point_3.BorderStyle = BorderStyle.FixedSingle
        End If
        Call Me.Close_Point_i_Mouse_Hover(3)
    End Sub

    Private Sub Point_3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Point_3.MouseDown
        Call Me.Close_Point_i_Mouse_Click(3)
    End Sub

#End Region

#Region " Si sélection du point 4"

    Private Sub Point_4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Point_4.MouseHover
        If Not Point_4.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Point_4.BorderStyle = BorderStyle.FixedSingle
        End If
        Call Me.Close_Point_i_Mouse_Hover(4)
    End Sub

    Private Sub Point_4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Point_4.MouseDown
        Call Me.Close_Point_i_Mouse_Click(4)
    End Sub

#End Region

#Region " Si sélection du point 5"

    Private Sub Point_5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Point_5.MouseHover
        If Not Point_5.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Point_5.BorderStyle = BorderStyle.FixedSingle
        End If
        Call Me.Close_Point_i_Mouse_Hover(5)
    End Sub

    Private Sub Point_5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Point_5.MouseDown
        Call Me.Close_Point_i_Mouse_Click(5)
    End Sub

#End Region

#Region " Si sélection du point 6"

    Private Sub Point_6_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Point_6.MouseHover
        If Not Point_6.BorderStyle = BorderStyle.FixedSingle Then
            Call Me.Reset_Labels()
            Point_6.BorderStyle = BorderStyle.FixedSingle
        End If
        Call Me.Close_Point_i_Mouse_Hover(6)
    End Sub

    Private Sub Point_6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Point_6.MouseDown
        Call Me.Close_Point_i_Mouse_Click(6)
    End Sub

#End Region

#Region " Fonction"

    ''' <summary>
    ''' Removes the frame from all seven labels, so the caller can then frame only the one under the
    ''' mouse.
    ''' </summary>
    Private Sub Reset_Labels()
        Me.Aucun.BorderStyle = BorderStyle.None
        Me.Point_1.BorderStyle = BorderStyle.None
        Me.Point_2.BorderStyle = BorderStyle.None
        Me.Point_3.BorderStyle = BorderStyle.None
        Me.Point_4.BorderStyle = BorderStyle.None
        Me.Point_5.BorderStyle = BorderStyle.None
        Me.Point_6.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Commits listed point i to the current tool and then closes the panel; f is captured before
    ''' the first Dispose, and the rest of the method works only through f.
    ''' </summary>
    Private Sub Close_Point_i_Mouse_Click(ByVal i As Integer)

        Dim f As Form1 = CType(Me.Parent, Form1)
        ' The refresh wipes any hover preview before the committed state is drawn.
        f.Refresh()

        f.PannelPointIsDisplayed = False
        Me.Dispose()

        Dim point_du_point_fin As Point_Figure
        ' objet_du_point_fin and objet_du_point_deb both start as an Objet built from p; the loop
        ' below may replace the first one with the figure objet that made the point.
        Dim p As Point_Figure = f.close_points.points(i)
        Dim objet_du_point_fin As New Objet(p)
        Dim objet_du_point_deb As New Objet(p)
        Dim du_point_fin_ai_je_trouve = False

        ' Collections of myfigure are indexed from 1 to Count throughout this file.
        For j As Integer = 1 To f.myfigure.objets.Count Step 1
            Dim ob As Objet
            ob = f.myfigure.objets(j)
            ' Only "milieu" and "point" objets are checked; the first one whose point_fin point
            ' has the same order as p is taken, and the loop stops there.
            If ob.type = "milieu" Or ob.type = "point" Then
                point_du_point_fin = f.myfigure.points(ob.point_fin)
                If p.order = point_du_point_fin.order Then
                    objet_du_point_fin = ob
                    du_point_fin_ai_je_trouve = True
                    Exit For
                End If
            End If
        Next j

        Select Case MDIParent1.type_d_operation
            ' In trace mode, a chain of points is marked trace = True, starting from an order
            ' value A: each later point whose order equals A is marked and A becomes its index.
            ' For example, A = 3, points(5).order = 3 and points(8).order = 5 marks points 5 and
            ' 8.
            Case "trace"
                If du_point_fin_ai_je_trouve = False Then
                    Dim A As Integer = objet_du_point_fin.order
                    f.Draw_Blinking_Point(f.myfigure.points(objet_du_point_fin.point_fin))
                    For j As Integer = 1 To f.myfigure.points.Count Step 1
                        If f.myfigure.points(j).order = A Then
                            f.myfigure.points(j).trace = True
                            A = j
                        End If
                    Next j
                Else
                    ' Here A comes from the objet built directly from p, and the scan starts at
                    ' index A rather than at 1, so only indices from A upward can be reached.
                    Dim A As Integer = objet_du_point_deb.order
                    f.Draw_Blinking_Point(f.myfigure.points(objet_du_point_deb.order))
                    For j As Integer = A To f.myfigure.points.Count Step 1
                        If f.myfigure.points(j).order = A Then
                            f.myfigure.points(j).trace = True
                            A = j
                        End If
                    Next j
                End If

            ' A label is placed at the picked point; the entry box opens with empty text, and
            ' HaveFirstPoint marks the point as taken.
            Case "draw_etiquette"
                f.Timer_Clignotant_p.Enabled = False
                f.HaveFirstPoint = True
                f.point_courant_2 = f.close_points.points(i)
                f.Release_Label_Message()
                f.Show_Saisie_Etiquette(f.point_courant_2, "")

            Case "draw_homothetie", "draw_rotation"
                ' The first pick fills point_courant and the second fills point_courant_2 and
                ' sets HaveSecondPoint. This tool is not finalised here.
                If f.HaveFirstPoint = False Then
                    f.point_courant = f.close_points.points(i)
                    f.Select_Object(New Objet(f.point_courant))
                    f.HaveFirstPoint = True
                Else
                    f.point_courant_2 = f.close_points.points(i)
                    f.Select_Object(New Objet(f.point_courant_2))
                    f.HaveSecondPoint = True
                End If

            ' Point symmetry takes two picks: the first is stored and selected, and the second
            ' fills point_courant_2 and finalises the object.
            Case "draw_sym_p"
                If f.HaveFirstPoint = False Then
                    f.point_courant = f.close_points.points(i)
                    f.Select_Object(New Objet(f.point_courant))
                    f.HaveFirstPoint = True
                Else
                    f.point_courant_2 = f.close_points.points(i)
                    f.Finalise_Object()
                End If

            ' One pick only: the point is stored and blinks, and nothing is finalised here.
            Case "draw_sym_d", "draw_translation"
                f.point_courant = f.close_points.points(i)
                f.Draw_Blinking_Point(f.point_courant)
                f.HaveFirstPoint = True


            ' Both picks land in point_courant_0; the second overwrites the first and then
            ' finalises.
            Case "draw_parallele", "draw_perpendiculaire"
                If f.HaveFirstPoint = False Then
                    f.point_courant_0 = f.close_points.points(i)
                    f.Draw_Blinking_Point(f.point_courant_0)
                    f.HaveFirstPoint = True
                Else
                    f.point_courant_0 = f.close_points.points(i)
                    f.Finalise_Object()
                End If

            ' On the first pick, FirstPoint and SecondPoint are set to the same spot, so any
            ' preview starts at zero length; the second pick moves SecondPoint and finishes the
            ' tool.
            Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle", "draw_milieu", "draw_mediatrice", "mesure_de_distance", "unite"
                If f.HaveFirstPoint = False Then
                    f.point_courant = f.close_points.points(i)
                    f.FirstPoint = f.point_courant.To_Point
                    f.SecondPoint = f.FirstPoint
                    f.HaveFirstPoint = True
                Else
                    f.point_courant_2 = f.close_points.points(i)
                    f.SecondPoint = f.point_courant_2.To_Point
                    With MDIParent1.type_d_operation
                        Select Case .ToString
                            Case "mesure_de_distance"
                                Dim p_1 As Point_Figure = f.point_courant
                                Dim p_2 As Point_Figure = f.point_courant_2
                                ' Add_Objet returning False is reported as a measure already on
                                ' the figure, and the tool state is then reset instead of
                                ' finalised.
                                If f.myfigure.Add_Objet("mesure_de_distance", p_1, p_2) Then
                                    MDIParent1.contenu_etiquette = CType(f.Distance(p_1, p_2), String)
                                    ' The text anchor sits one third of the way from p_2 toward
                                    ' p_1, at (2·p_2 + p_1)/3; for example, p_1.xx = 0 and p_2.xx
                                    ' = 30 give 20.
                                    f.point_courant_2 = New Point_Figure(f.point_courant_2)
                                    f.point_courant_2.xx = (2 * p_2.xx + p_1.xx) / 3
                                    f.point_courant_2.yy = (2 * p_2.yy + p_1.yy) / 3
                                    ' The anchor's order is set to the objet count at this moment,
                                    ' after Add_Objet has run.
                                    f.point_courant_2.order = f.myfigure.objets.Count
                                    f.Finalise_Object()
                                Else
                                    MsgBox("Cette mesure de distance est déjà présente sur la figure")
                                    f.reinitialise_variables()
                                End If
                            Case "unite"
                                Dim p_1 As Point_Figure = f.point_courant
                                Dim p_2 As Point_Figure = f.point_courant_2
                                If f.myfigure.Add_Objet("unite", p_1, p_2) Then
                                    ' The distance between the two picks becomes the figure's unit
                                    ' of length, used for later measures.
                                    f.unite_de_longueur = f.Distance(p_1, p_2)
                                    MsgBox("Nouvelle unité de longueur fixée")
                                    f.Finalise_Object()
                                Else
                                    f.reinitialise_variables()
                                End If

                            Case Else
                                f.Finalise_Object()
                        End Select
                    End With

                End If

            ' Three-pick tools fill point_courant_0, then point_courant, then point_courant_2;
            ' HaveZeroPoint and HaveFirstPoint tell which stage has been reached.
            Case "draw_cercle_3_points", "draw_bissectrice", "draw_triangle", "mesure_d_angle", "draw_polygone", "draw_polygone_r"

                If f.HaveZeroPoint = False Then
                    f.point_courant_0 = f.close_points.points(i)
                    With MDIParent1.type_d_operation
                        Select Case .ToString
                            Case "draw_polygone"
                                ' For a polygon, each pick is also appended to points_polygone as
                                ' a vertex and selected.
                                f.points_polygone.Add_Point(f.point_courant_0)
                                f.Select_Object(New Objet(f.point_courant_0))
                        End Select
                    End With
                    ' ZeroPoint, FirstPoint and SecondPoint all start on the first pick, so the
                    ' first previews are degenerate.
                    f.ZeroPoint = f.point_courant_0.To_Point
                    f.FirstPoint = f.ZeroPoint
                    f.SecondPoint = f.ZeroPoint
                    f.HaveZeroPoint = True
                Else
                    If f.HaveFirstPoint = False Then
                        f.point_courant = f.close_points.points(i)
                        With MDIParent1.type_d_operation
                            Select Case .ToString
                                Case "draw_polygone"
                                    f.points_polygone.Add_Point(f.point_courant)
                                    f.Select_Object(New Objet(f.point_courant))
                            End Select
                        End With

                        ' Paints the previous red preview (circle and triangle sides) again in
                        ' white using the old coordinates; this must run before FirstPoint and
                        ' SecondPoint are moved below.
                        f.Draw_Cercle_Circonscrit(Pens.White, f.ZeroPoint, f.FirstPoint, f.SecondPoint)
                        Dim g As Graphics
                        g = f.PictureBox1.CreateGraphics()
                        f.reglage_graphics(g)
                        g.DrawLine(Pens.White, f.ZeroPoint, f.FirstPoint)
                        g.DrawLine(Pens.White, f.ZeroPoint, f.SecondPoint)
                        g.DrawLine(Pens.White, f.SecondPoint, f.FirstPoint)
                        f.FirstPoint = f.point_courant.To_Point()
                        f.SecondPoint = f.FirstPoint
                        g.Dispose()
                        f.HaveFirstPoint = True
                    Else
                        f.point_courant_2 = f.close_points.points(i)
                        f.SecondPoint = f.point_courant_2.To_Point

                        'Cas mesure_d_angle'
                        If MDIParent1.type_d_operation = "mesure_d_angle" Then

                            ' point_debut and point_fin are computed from the point count before
                            ' the three Add_Point calls; with 10 points they are 11 and 13, in the
                            ' order point_courant_0, vertex point_courant, point_courant_2.
                            Dim angle_ As New Objet
                            angle_.type = "mesure_d_angle"
                            angle_.visible = 1
                            angle_.order = f.myfigure.objets.Count + 1
                            angle_.point_debut = f.myfigure.points.Count + 1
                            angle_.point_fin = angle_.point_debut + 2
                            f.myfigure.objets.Add(angle_)
                            f.myfigure.Add_Point(f.point_courant_0)
                            f.myfigure.Add_Point(f.point_courant)
                            f.myfigure.Add_Point(f.point_courant_2)
                            ' The angle at vertex point_courant is |modulo_2_pi(direction to
                            ' point_courant_2 − direction to point_courant_0)| in degrees; for
                            ' example, directions of π/2 and 0 give π/2, which is 90.
                            MDIParent1.contenu_etiquette = CType(Math.Abs(f.modulo_2_pi(f.angle(f.point_courant, f.point_courant_2) - f.angle(f.point_courant, f.point_courant_0))) * 180 / Math.PI, String)
                            f.point_courant_2 = New Point_Figure(f.point_courant_2)
                            ' The label anchor is moved one third of the way from point_courant_2
                            ' toward the vertex.
                            f.point_courant_2.xx = (2 * f.point_courant_2.xx + f.point_courant.xx) / 3
                            f.point_courant_2.yy = (2 * f.point_courant_2.yy + f.point_courant.yy) / 3
                            f.point_courant_2.order = f.myfigure.objets.Count
                        End If

                        ' Every tool except polygon finalises on this pick. A polygon finalises
                        ' only when the pick lands on its first vertex; otherwise the vertex is
                        ' appended and later picks come back here, since HaveFirstPoint stays set.
                        ' OrElse keeps points_polygone from being read for other tools.
                        If MDIParent1.type_d_operation <> "draw_polygone" OrElse (f.point_courant_2.xx = f.points_polygone.points.Item(1).xx And f.point_courant_2.yy = f.points_polygone.points.Item(1).yy) Then
                            f.Finalise_Object()
                        Else
                            f.points_polygone.Add_Point(f.point_courant_2)
                            f.Select_Object(New Objet(f.point_courant_2))
                        End If
                    End If
                End If

            Case "selectionner"
                Dim point_a_selectionner As Point_Figure = f.close_points.points(i)
                f.Select_Object(New Objet(point_a_selectionner))

            Case "supprimer"
                ' delete_objects then works on whatever Select_Object has just selected.
                f.Select_Object(objet_du_point_fin) ' the point's own construction objet, as Sélectionner + Delete takes it
                f.delete_objects()

            ' j is reassigned to point_ind.order, which already equals j, so j keeps the picked
            ' point's order value; each point after index j whose order equals that value has its
            ' visibility flipped.
            Case "cacher_montrer"
                Dim p_deb As Point_Figure = f.close_points.points(i)
                Dim point_ind As Point_Figure
                Dim j As Integer = p_deb.order
                For k = j + 1 To f.myfigure.points.Count Step 1
                    point_ind = f.myfigure.points(k)
                    If point_ind.order = j Then
                        f.myfigure.points(k).visible = Not (f.myfigure.points(k).visible)
                        j = point_ind.order
                    End If
                Next k

                ' The whole figure is redrawn, so visibility changes show at once and no blinking
                ' remains.
                f.Timer_Clignotant_p.Enabled = False
                f.Redraw_Figure(True, "", False)

            ' Follows a chain: each point whose order equals j takes the current line type, and j
            ' becomes its index. For example, j = 4, points(6).order = 4 and points(9).order = 6
            ' changes points 6 and 9; the scan starts at index j.
            Case "appliquer_type_trait"
                Dim point_a_selectionner As Point_Figure = f.close_points.points(i)
                Dim j As Integer = point_a_selectionner.order
                For k = j To f.myfigure.points.Count Step 1
                    If f.myfigure.points(k).order = j Then
                        f.myfigure.points(k).type_trait = MDIParent1.type_trait
                        j = k
                    End If
                Next k

                f.Timer_Clignotant_p.Enabled = False
                f.Redraw_Figure(True, "", False)

            ' Same chain rule as for line type, but the scan starts at index 1, so earlier points
            ' can match too.
            Case "appliquer_epaisseur_trait"
                Dim point_a_selectionner As Point_Figure = f.close_points.points(i)
                Dim j As Integer = point_a_selectionner.order
                For k = 1 To f.myfigure.points.Count Step 1
                    If f.myfigure.points(k).order = j Then
                        f.myfigure.points(k).epaisseur_trait = MDIParent1.epaisseur_trait
                        j = k
                    End If
                Next k

                f.Timer_Clignotant_p.Enabled = False
                f.Redraw_Figure(True, "", False)

            ' Same chain rule, applying MDIParent1.couleur_trait and scanning from index 1.
            Case "appliquer_couleur_trait"
                Dim point_a_selectionner As Point_Figure = f.close_points.points(i)
                Dim j As Integer = point_a_selectionner.order
                For k = 1 To f.myfigure.points.Count Step 1
                    If f.myfigure.points(k).order = j Then
                        f.myfigure.points(k).couleur_trait = MDIParent1.couleur_trait
                        j = k
                    End If
                Next k

                f.Timer_Clignotant_p.Enabled = False
                f.Redraw_Figure(True, "", False)

        End Select

        ' Reached by every branch, so the panel is closed however the tool has used the point.
        f.PannelPointIsDisplayed = False
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Previews the effect of choosing listed point i: the refresh wipes the previous preview, then
    ''' the tool's shape is drawn with p as the candidate point, and p blinks.
    ''' </summary>
    Private Sub Close_Point_i_Mouse_Hover(ByVal i As Integer)
        Dim f As Form1 = CType(Me.Parent, Form1)
        f.Refresh()
        Dim p As Point_Figure = f.close_points.points(i)

        Select Case MDIParent1.type_d_operation

            ' These tools show only the blinking candidate and no shape.
            Case "draw_translation", "draw_etiquette", "mesure_de_distance", "draw_polygone", "draw_polygone_r"
                f.Draw_Blinking_Point(p.To_Point)

            ' Rubber-band preview from the fixed FirstPoint to the candidate; before the first
            ' pick, only the blink is shown.
            Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle"

                If f.HaveFirstPoint Then
                    f.Draw_Point(f.point_courant, False)
                    Dim g As Graphics
                    g = f.PictureBox1.CreateGraphics
                    f.reglage_graphics(g)
                    Select Case MDIParent1.type_d_operation
                        Case "draw_segment"
                            g.DrawLine(Pens.Red, f.FirstPoint, p.To_Point)
                        Case "draw_demi_droite"
                            g.DrawLine(Pens.Red, f.FirstPoint, f.Get_Bound1(f.FirstPoint, p.To_Point))
                        Case "draw_droite"
                            g.DrawLine(Pens.Red, f.Get_Bound1(f.FirstPoint, p.To_Point), f.Get_Bound2(f.FirstPoint, p.To_Point))
                        Case "draw_vecteur"
                            g.DrawLine(Pens.Red, f.FirstPoint, p.To_Point)
                            f.draw_fleche_vecteur(Pens.Red, f.FirstPoint, p.To_Point, 0)
                        Case "draw_cercle"
                            g.DrawEllipse(Pens.Red, f.Get_Square_Circle(f.FirstPoint, p.To_Point))
                    End Select
                    g.Dispose()
                End If
                f.Draw_Blinking_Point(p.To_Point())

            ' The circle through ZeroPoint and the candidate is drawn after one pick, and the
            ' three-point circle through ZeroPoint, FirstPoint and the candidate after two picks.
            Case "draw_cercle_3_points"
                If f.HaveZeroPoint And Not f.HaveFirstPoint Then
                    f.Draw_Point(f.point_courant_0, False)
                    f.Draw_Cercle_Circonscrit(Pens.Red, f.ZeroPoint, p.To_Point())
                End If
                If f.HaveZeroPoint And f.HaveFirstPoint Then
                    f.Draw_Point(f.point_courant_0, False)
                    f.Draw_Point(f.point_courant, False)
                    f.Draw_Cercle_Circonscrit(Pens.Red, f.ZeroPoint, f.FirstPoint, p.To_Point())
                End If
                f.Draw_Blinking_Point(p.To_Point())

            ' After one pick, the side from ZeroPoint to the candidate is drawn; after two picks,
            ' the full triangle closing on the candidate.
            Case "draw_triangle"
                'gestion du type et de l'épaisseur du trait'
                Dim g As Graphics
                g = f.PictureBox1.CreateGraphics
                f.reglage_graphics(g)
                If f.HaveZeroPoint And Not f.HaveFirstPoint Then
                    f.Draw_Point(f.point_courant_0, False)
                    g.DrawLine(Pens.Red, f.ZeroPoint, p.To_Point())
                End If
                If f.HaveZeroPoint And f.HaveFirstPoint Then
                    f.Draw_Point(f.point_courant_0, False)
                    f.Draw_Point(f.point_courant, False)
                    g.DrawLine(Pens.Red, f.ZeroPoint, f.FirstPoint)
                    g.DrawLine(Pens.Red, f.ZeroPoint, p.To_Point)
                    g.DrawLine(Pens.Red, f.FirstPoint, p.To_Point)
                End If
                g.Dispose()
                f.Draw_Blinking_Point(p.To_Point())


            ' These tools only blink the candidate.
            Case "selectionner", "trace", "appliquer_type_trait", "appliquer_couleur_trait", "appliquer_epaisseur_trait", "draw_bissectrice", "draw_sym_p", "draw_sym_d", "draw_homothetie", "draw_rotation", "draw_milieu", "draw_mediatrice"
                f.Draw_Blinking_Point(p.To_Point)

            ' Hovering flips the visible flag of the listed point object each time the event
            ' fires, then blinks it through the Point_Figure overload.
            Case "cacher_montrer"
                p.visible = Not p.visible
                f.Draw_Blinking_Point(p)

            Case Else

        End Select
    End Sub


#End Region

    ''' <summary>
    ''' Repositions the active MDI child once the panel is gone and gives its picture box the focus
    ''' the panel took, so that the keys reach the figure. Any exception, such as no active child or
    ''' one that is not a Form1, is swallowed.
    ''' </summary>
    Private Sub Pannel_Point_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Dim f As Form1
        Try
            f = CType(MDIParent1.ActiveMdiChild, Form1)
            f.PictureBox1.Focus()
            f.put_position_form1()
        Catch x As Exception
        End Try


    End Sub
End Class
