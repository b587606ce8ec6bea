' Repaints the geometry figure held in myfigure and animates highlighting on PictureBox1.
' Redraw_Figure paints fills, then outlines, then points through Draw_Object, Draw_Point and
' Draw_Croix, either onto the image graphics mygrafic or directly. It then recomputes the length
' unit and refreshes the values and positions of the attached labels. Two timer handlers draw
' straight onto the control surface on each tick, toggling clignotant_p or clignotant_s. This
' makes one point flash red and white, and makes the selected objects alternate between red and
' blue.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.text
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sur_image routes drawing to the image, a non-empty couleur selects the single-colour path,
    ''' and no_clear skips both the initial clear and the final publication of myimage.
    ''' </summary>
    Public Sub Redraw_Figure(ByVal Optional sur_image As Boolean = False, ByVal Optional couleur As String = "", ByVal Optional no_clear As Boolean = False)

        get_position_form1()

        ' Clearing happens only when drawing onto the image and the caller did not ask to keep it;
        ' the same condition governs the assignment to PictureBox1.Image at the end, so a no_clear
        ' call layers onto existing content without publishing it.
        If sur_image And Not no_clear Then
            mygrafic.Clear(color.white)
        End If
        Dim pp As Point_Figure
        Dim i, j As Int32
        Dim v As Point_Figure
        Dim l As Int32
        Dim a As Objet
        Dim index As Int32
        Dim type_etiquette As String
        Dim mon_angle As Double
        Dim pp_debut, pp_fin, pp_u As Point_Figure
        Dim mon_label As Label
        Dim mon_objet As Objet
        Dim d1, d2 As Point_Figure
        Dim ma_distance As Double
        Dim label_distance As Label
        Dim o As Objet
        Dim aire As Double
        Dim label_aire As Label
        Dim p As Point_Figure

        If couleur = "" Then
            For i = 1 To myfigure.objets.Count
                a = myfigure.objets.Item(i)
                ' The first pass draws only closed shapes that have a fill colour, passing True as
                ' the last argument, so fills are laid down before the outlines and points of
                ' later passes. Objects need order > 0, and hidden ones qualify only while
                ' display_hidden_objects is set.
                If a.order > 0 And (a.visible Or display_hidden_objects) And Not is_absent(a) And a.couleur_remplissage <> "" And (a.type = "triangle" Or a.type = "polygone" Or a.type = "polygone_r" Or a.type = "cercle" Or a.type = "cercle_3_points") Then
                    ' Traced objects are always drawn with the image flag True, whatever sur_image
                    ' is.
                    If Not a.trace Then
                        Draw_Object(a, sur_image, "", True)
                    Else
                        Draw_Object(a, True, "", True)
                    End If
                End If
            Next
            ' The second pass covers every object type except "cote" with False, so filled shapes
            ' are drawn again here after their fill.
            For i = 1 To myfigure.objets.Count
                a = myfigure.objets.Item(i)
                If a.order > 0 And (a.visible Or display_hidden_objects) And Not is_absent(a) And a.type <> "cote" Then
                    If Not a.trace Then
                        Draw_Object(a, sur_image, couleur, False)
                    Else
                        Draw_Object(a, True, "", False)
                    End If
                End If
            Next

            ' maintenant sur les points desqu'ils sont vissibles
            For i = 1 To myfigure.points.Count
                pp = myfigure.points.Item(i)
                ' Infinite, construction and absent points are never drawn.
                If Not pp.infinite And Not pp.construction And Not pp.absent Then
                    If pp.visible Then
                        Draw_Point(pp, sur_image)
                    Else
                        ' A hidden point gets a cross only when its order equals its position i in
                        ' the collection; the coloured branch below crosses every hidden point.
                        If display_hidden_objects And pp.order = i Then
                            Draw_Croix(pp, sur_image)
                        End If
                    End If
                End If
            Next
        Else ' tracé en gris
            ' In the coloured branch there is no fill pass: traced objects are drawn first onto
            ' the image in the requested colour, then untraced ones.
            For i = 1 To myfigure.objets.Count
                a = myfigure.objets.Item(i)
                If a.order > 0 And (a.visible Or display_hidden_objects) And Not is_absent(a) And a.type <> "cote" And a.trace Then
                    Draw_Object(a, True, couleur, False)
                End If
            Next
            For i = 1 To myfigure.objets.Count
                a = myfigure.objets.Item(i)
                If a.order > 0 And (a.visible Or display_hidden_objects) And Not is_absent(a) And a.type <> "cote" And Not a.trace Then
                    Draw_Object(a, sur_image, couleur, False)
                End If
            Next

            ' maintenant les points pas en trace
            For i = 1 To myfigure.points.Count
                v = myfigure.points.Item(i)
                If Not v.infinite And Not v.construction And Not v.absent And Not v.trace Then
                    If v.visible Then
                        ' Visible untraced points use the brush Get_Brush builds from a new Objet
                        ' wrapping the point, with "blanc" rather than couleur.
                        Draw_Point(Get_Brush(New Objet(v)), v.To_Point(), "blanc", False)
                    Else
                        If display_hidden_objects Then
                            Draw_Croix(v, sur_image)
                        End If
                    End If
                End If
            Next
            ' Traced points come last and always go through the image flag True.
            For i = 1 To myfigure.points.Count
                v = myfigure.points.Item(i)
                If Not v.infinite And Not v.construction And Not v.absent And v.trace Then
                    If v.visible Then
                        Draw_Point(v, True)
                    Else
                        If display_hidden_objects Then
                            Draw_Croix(v, sur_image)
                        End If
                    End If
                End If
            Next
        End If

        ' determination de l'unité
        For j = myfigure.objets.Count To 1 Step -1
            ' The search runs from the end, so the last "unite" object wins; its point and the
            ' next point define the unit length in pixels.
            If myfigure.objets.Item(j).type = "unite" Then
                pp_debut = myfigure.points.Item(myfigure.objets.Item(j).point_debut)
                pp_fin = myfigure.points.Item(myfigure.objets.Item(j).point_debut + 1)
                unite_de_longueur = Distance(pp_debut, pp_fin)
                Exit For
            End If
            ' This runs on every non-matching element, so the unit ends as 1 when no "unite"
            ' object exists; with an empty object collection the loop body never runs and the
            ' previous value stays.
            unite_de_longueur = 1

        Next

        For l = 1 To myfigure.etiquettes.Count
            index = myfigure.etiquettes.Item(l).ordre_attache
            type_etiquette = myfigure.etiquettes.Item(l).type
            ' An ordre_attache of 0 means the label is unattached and is skipped; for angle,
            ' distance and aire it indexes objets, for etiquette it indexes points.
            If index <> 0 Then
                Select Case type_etiquette

                    Case "angle"
                        mon_objet = myfigure.objets.Item(index)
                        pp_debut = myfigure.points.Item(mon_objet.point_debut)
                        pp_u = myfigure.points.Item(mon_objet.point_debut + 1)
                        pp_fin = myfigure.points.Item(mon_objet.point_debut + 2)
                        ' The vertex is point_debut + 1. For example, with angle(pp_u, pp_fin) =
                        ' π/2 and angle(pp_u, pp_debut) = 0, and if modulo_2_pi leaves π/2
                        ' unchanged, the label reads 90 °.
                        mon_angle = Abs(modulo_2_pi(angle(pp_u, pp_fin) - angle(pp_u, pp_debut))) * 180 / PI
                        myfigure.etiquettes.Item(l).nombre = mon_angle
                        myfigure.etiquettes.Item(l).texte = mon_angle & " " & "°"
                        ' Both child controls receive the same text, and the container is then
                        ' resized to the dimensions of child 1.
                        etiquettes.Item(l).controls.item(1).text = mon_angle & " " & "°"
                        etiquettes.Item(l).controls.item(0).text = mon_angle & " " & "°"

                        mon_label = etiquettes.Item(l).controls.item(1)
                        etiquettes.Item(l).width = mon_label.Width
                        etiquettes.Item(l).height = mon_label.Height

                    Case "distance"
                        o = myfigure.objets.Item(index)
                        d1 = myfigure.points.Item(o.point_debut)
                        d2 = myfigure.points.Item(o.point_debut + 1)
                        ' Pixels are converted to units: two points 150 px apart with a 50 px unit
                        ' give 3 UL. The value is concatenated without rounding.
                        ma_distance = Distance(d1, d2) / unite_de_longueur
                        myfigure.etiquettes.Item(l).nombre = ma_distance
                        myfigure.etiquettes.Item(l).texte = ma_distance & " " & "UL"
                        etiquettes.Item(l).controls.item(1).text = ma_distance & " " & "UL"
                        etiquettes.Item(l).controls.item(0).text = ma_distance & " " & "UL"

                        label_distance = etiquettes.Item(l).controls.item(1)
                        etiquettes.Item(l).width = label_distance.Width
                        etiquettes.Item(l).height = label_distance.Height

                    Case "aire"
                        ' The area comes from calcul_aire for the attached object and is shown in
                        ' UA without rounding.
                        aire = calcul_aire(index, "")
                        myfigure.etiquettes.Item(l).nombre = aire
                        myfigure.etiquettes.Item(l).texte = aire & " " & "UA"
                        etiquettes.Item(l).controls.item(1).text = aire & " " & "UA"
                        etiquettes.Item(l).controls.item(0).text = aire & " " & "UA"

                        label_aire = etiquettes.Item(l).controls.item(1)
                        etiquettes.Item(l).width = label_aire.Width
                        etiquettes.Item(l).height = label_aire.Height

                    Case "etiquette"
                        ' A plain label follows its point, updating both the stored coordinates
                        ' and the control position.
                        p = myfigure.points.Item(index)
                        myfigure.etiquettes.Item(l).xx = p.xx
                        myfigure.etiquettes.Item(l).yy = p.yy
                        etiquettes.Item(l).left = p.xx
                        etiquettes.Item(l).top = p.yy

                End Select
            End If
        Next


        If sur_image And Not no_clear Then
            ' The off-screen image becomes visible only at this point, after all drawing and label
            ' updates.
            PictureBox1.Image = myimage

        End If

    End Sub

    ''' <summary>
    ''' Each tick either paints or erases the marker of point_clignotant with a Graphics obtained
    ''' from the control, so the marker is not stored in myimage.
    ''' </summary>
    Private Sub Timer_Clignotant_p_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_Clignotant_p.Tick
        Dim myg As System.Drawing.Graphics
        Dim myrect As Drawing.Rectangle
        ' Square of side 2·blinking_size_p centred on the point: at (100, 80) with size 3 it spans
        ' (97, 77) to (103, 83).
        myrect = New Drawing.Rectangle(New Point(point_clignotant.xx - blinking_size_p, point_clignotant.yy - blinking_size_p), New Drawing.Size(2 * blinking_size_p, 2 * blinking_size_p))
        myg = PictureBox1.CreateGraphics
        reglage_graphics(myg)
        If Not clignotant_p Then
            ' A filled square is used when exactly one of visible and display_hidden_objects is
            ' true. A cross is used when both are true. When neither is true, nothing is drawn.
            If (point_clignotant.visible And Not display_hidden_objects) Or (Not point_clignotant.visible And display_hidden_objects) Then
                myg.FillRectangle(Brushes.Red, myrect)
            Else
                If point_clignotant.visible And display_hidden_objects Then
                    myg.DrawLine(Pens.Red, New Point(point_clignotant.xx - blinking_size_p, point_clignotant.yy), New Point(point_clignotant.xx + blinking_size_p, point_clignotant.yy))
                    myg.DrawLine(Pens.Red, New Point(point_clignotant.xx, point_clignotant.yy - blinking_size_p), New Point(point_clignotant.xx, point_clignotant.yy + blinking_size_p))
                End If
            End If
        Else
            If (point_clignotant.visible And Not display_hidden_objects) Or (Not point_clignotant.visible And display_hidden_objects) Then
                myg.FillRectangle(Brushes.White, myrect)
            Else
                If point_clignotant.visible And display_hidden_objects Then
                    myg.DrawLine(Pens.White, New Point(point_clignotant.xx - blinking_size_p, point_clignotant.yy), New Point(point_clignotant.xx + blinking_size_p, point_clignotant.yy))
                    myg.DrawLine(Pens.White, New Point(point_clignotant.xx, point_clignotant.yy - blinking_size_p), New Point(point_clignotant.xx, point_clignotant.yy + blinking_size_p))
                End If
            End If
        End If

        ' Toggling here makes successive ticks alternate between red and white, and white paints
        ' over the previous marker.
        clignotant_p = Not clignotant_p
        myg.Dispose()

    End Sub

    ''' <summary>
    ''' Alternates the colour of every selected object on each tick. Points and midpoints get a
    ''' filled square, the listed line and shape types are redrawn through Draw_Object, and other
    ''' types are ignored.
    ''' </summary>
    Private Sub Timer_Select_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_Select.Tick
        Dim a As Object
        Dim myg As System.Drawing.Graphics
        myg = PictureBox1.CreateGraphics
        reglage_graphics(myg)
        If Not clignotant_s Then
            For i = 1 To objects_selected.objets.Count
                a = objects_selected.objets.Item(i)
                Select Case a.type
                    Case "point"
                        Dim p As New Point_Figure
                        ' A point_debut of 0 means the selection holds free coordinates rather
                        ' than a reference into myfigure.points.
                        If a.point_debut > 0 Then
                            p = myfigure.points.Item(a.point_debut)
                        Else
                            p.xx = a.xx : p.yy = a.yy
                        End If
                        Dim myrect As New Drawing.Rectangle(New Point(p.xx - blinking_size_p, p.yy - blinking_size_p), New Drawing.Size(2 * blinking_size_p, 2 * blinking_size_p))
                        myg.FillRectangle(System.Drawing.Brushes.Red, myrect)
                    Case "milieu"
                        ' A midpoint's marker sits on the third point of its group, point_debut +
                        ' 2.
                        Dim p As Point_Figure = myfigure.points.Item(a.point_debut + 2)
                        Dim myrect As New Drawing.Rectangle(New Point(p.xx - blinking_size_p, p.yy - blinking_size_p), New Drawing.Size(2 * blinking_size_p, 2 * blinking_size_p))
                        myg.FillRectangle(System.Drawing.Brushes.Red, myrect)
                    Case "segment", "vecteur", "droite", "demi_droite", "cercle", "cercle_3_points", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "triangle", "polygone", "polygone_r"
                        ' The image flag is False here, so the highlight is drawn only on screen
                        ' and disappears at the next redraw.
                        Draw_Object(a, False, "rouge", True)
                End Select
            Next
        Else
            For i = 1 To objects_selected.objets.Count
                a = objects_selected.objets.Item(i)
                Select Case a.type
                    Case "point"
                        Dim p As New Point_Figure
                        If a.point_debut > 0 Then
                            p = myfigure.points.Item(a.point_debut)
                        Else
                            p.xx = a.xx : p.yy = a.yy
                        End If
                        Dim myrect As New Drawing.Rectangle(New Point(p.xx - blinking_size_p, p.yy - blinking_size_p), New Drawing.Size(2 * blinking_size_p, 2 * blinking_size_p))
                        myg.FillRectangle(System.Drawing.Brushes.Blue, myrect)
                    Case "milieu"
                        Dim p As Point_Figure = myfigure.points.Item(a.point_debut + 2)
                        Dim myrect As New Drawing.Rectangle(New Point(p.xx - blinking_size_p, p.yy - blinking_size_p), New Drawing.Size(2 * blinking_size_p, 2 * blinking_size_p))
                        myg.FillRectangle(System.Drawing.Brushes.Blue, myrect)
                    Case "segment", "vecteur", "droite", "demi_droite", "cercle", "cercle_3_points", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "triangle", "polygone", "polygone_r"
                        Draw_Object(a, False, "bleu", True)
                End Select
            Next
        End If


        ' The flag flips after drawing, so the next tick uses the other colour.
        clignotant_s = Not clignotant_s
        myg.Dispose()
    End Sub

End Class
