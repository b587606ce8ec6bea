' Finishes the operation named by MDIParent1.type_d_operation after the last click, using the
' points, objects and label that earlier clicks left in fields such as point_courant,
' point_courant_2, objet_courant and etiquette_courante. Shapes and transformations go into
' myfigure through its Add_* methods. Text and measure labels each become a PictureBox holding a
' TextBox and a Label, kept in etiquettes at the same 1-based position as the matching entry of
' myfigure.etiquettes. The method then redraws the whole figure or only the newest object, and
' always ends with reinitialise_variables so the next operation starts clean.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub Finalise_Object()

        ' Set to True by the transformation branches and by a number edit. At the end it selects a
        ' full Redraw_Figure(True) instead of drawing only the last object.
        Dim ok As Boolean = False

        Dim objet_courant_ As Objet
        Dim PictureBox_ As PictureBox
        Dim new_textbox As TextBox
        Dim new_label As Label
        Dim pen_courant As Pen
        Dim etiquette_courante_0 As Etiquette
        Dim ee, e As Etiquette
        Dim ef As Etiquette
        Dim eg As Etiquette
        Dim eh As Etiquette
        Dim etiquettes_0, etiquettes_f As Collection
        Dim i, ord_etiquette As Integer
        Dim label_ As Label
        Dim n0 As Integer


        ' vidage du point affiché à la position du deuxième clic
        Draw_Point(Brushes.White, SecondPoint)

        ' Stopped before any branch runs, whatever the operation and even when no first point
        ' exists.
        Timer_Clignotant_p.Enabled = False

        ' Without a first point no branch runs, and only the final drawing step and
        ' reinitialise_variables still execute.
        If HaveFirstPoint Then

            Select Case MDIParent1.type_d_operation

                Case "unite"

                    ' Stops at Count - 1, so the last object in myfigure.objets is never examined.
                    ' With one object or none the loop body does not run and only the redraw
                    ' follows.
                    For n0 = 1 To myfigure.objets.Count - 1

                        objet_courant_ = myfigure.objets.Item(n0)

                        If objet_courant_.type = "unite" Then
                            ' The first matching object is wrapped in a fresh Objet_S, so
                            ' delete_objects is called with only that object in objects_selected.
                            ' Exit For stops after the first match.
                            objects_selected = New Objet_S
                            objects_selected.objets.Add(objet_courant_)
                            delete_objects()
                            Exit For
                        End If


                    Next

                    Redraw_Figure()

                Case "draw_nombre", "draw_texte", "draw_etiquette", "mesure_d_aire", "mesure_d_angle", "mesure_de_distance"

                    ' Three cases are told apart by contenu_etiquette and modify_etiquette.
                    ' Non-empty text without modification creates a new label, empty text while
                    ' modifying deletes the current label, and non-empty text while modifying
                    ' rewrites it. Empty text without modification matches none of them and adds
                    ' nothing.
                    If MDIParent1.contenu_etiquette <> "" And modify_etiquette = False Then

                        ' The box is a child of PictureBox1, so its Left and Top below are in
                        ' PictureBox1 coordinates. Its transparent background lets the parent show
                        ' around the text.
                        PictureBox_ = New PictureBox
                        PictureBox_.Parent = PictureBox1
                        PictureBox_.BackColor = Color.Transparent

                        new_textbox = New TextBox
                        new_textbox.Parent = PictureBox_
                        new_textbox.BackColor = Color.White
                        new_textbox.WordWrap = True

                        ' Besides being the read-only view of the label, this auto-sized Label
                        ' gives the measured text size that the TextBox is fitted to once Text has
                        ' been set.
                        new_label = New Label
                        new_label.Parent = PictureBox_
                        new_label.BackColor = Color.Transparent
                        new_label.AutoSize = True
                        new_label.Left = -1
                        new_label.Top = 2

                        ' Each kind builds an Etiquette at point_courant_2 from contenu_etiquette
                        ' and registers it in myfigure before its nombre or texte is read. The
                        ' three measures add the unit suffix " °", " UL" or " UA".
                        Select Case MDIParent1.type_d_operation

                            Case "mesure_d_angle"

                                etiquette_courante_0 = New Etiquette(point_courant_2, "angle", MDIParent1.contenu_etiquette)
                                myfigure.Add_Etiquette(etiquette_courante_0)
                                new_textbox.Text = etiquette_courante_0.nombre & " °"
                                new_textbox.Name = "angle"
                                new_textbox.MaxLength = 12
                                new_label.Text = etiquette_courante_0.nombre & " °"

                            Case "mesure_de_distance"

                                ee = New Etiquette(point_courant_2, "distance", MDIParent1.contenu_etiquette)
                                myfigure.Add_Etiquette(ee)
                                new_textbox.Text = ee.nombre & " UL"
                                new_textbox.Name = "distance"
                                new_textbox.MaxLength = 12
                                new_label.Text = ee.nombre & " UL"

                            Case "mesure_d_aire"

                                e = New Etiquette(point_courant_2, "aire", MDIParent1.contenu_etiquette)
                                myfigure.Add_Etiquette(e)
                                new_textbox.Text = e.nombre & " UA"
                                new_textbox.Name = "aire"
                                new_textbox.MaxLength = 12
                                new_label.Text = e.nombre & " UA"

                            Case "draw_nombre"

                                ef = New Etiquette(point_courant_2, "nombre", MDIParent1.contenu_etiquette)
                                myfigure.Add_Etiquette(ef)
                                new_textbox.Text = ef.nombre
                                new_textbox.Name = "nombre"
                                new_textbox.MaxLength = 12
                                new_label.Text = ef.nombre

                            Case "draw_texte"

                                eg = New Etiquette(point_courant_2, "texte", MDIParent1.contenu_etiquette)
                                myfigure.Add_Etiquette(eg)
                                new_textbox.Text = eg.texte
                                new_textbox.Name = "texte"
                                ' Free text accepts up to 50 characters, and every other kind is
                                ' limited to 12.
                                new_textbox.MaxLength = 50
                                new_label.Text = eg.texte

                            Case "draw_etiquette"

                                eh = New Etiquette(point_courant_2, "etiquette", MDIParent1.contenu_etiquette)
                                myfigure.Add_Etiquette(eh)
                                new_textbox.Text = eh.texte
                                new_textbox.Name = "etiquette"
                                new_textbox.MaxLength = 12
                                new_label.Text = eh.texte

                        End Select


                        new_textbox.Visible = False
                        new_textbox.Enabled = False

                        ' The TextBox takes the label's measured size and sits at (2, 2). For a
                        ' label 40 pixels wide, the TextBox is 40 wide and the box below is 44,
                        ' leaving 2 pixels on each side.
                        new_textbox.Size = new_label.Size


                        new_textbox.Left = 2
                        new_textbox.Top = 2
                        new_textbox.BorderStyle = BorderStyle.None

                        new_textbox.Visible = True
                        new_textbox.Enabled = True
                        ' BringToFront moves the TextBox to index 0 of the box's Controls and
                        ' leaves the Label at index 1. The edit and delete branches below address
                        ' the two controls by these indexes.
                        new_textbox.BringToFront()
                        new_textbox.Show()


                        ' The height follows the TextBox's own Height, which for a single-line
                        ' TextBox comes from its font rather than from the label.
                        PictureBox_.Height = new_textbox.Height + 4
                        PictureBox_.Width = new_textbox.Width + 4

                        ' The box's top-left corner goes to the pixel coordinates xx, yy of the
                        ' clicked point.
                        PictureBox_.Left = point_courant_2.xx
                        PictureBox_.Top = point_courant_2.yy

                        PictureBox_.BringToFront()
                        PictureBox_.Show()

                        ' The delete and edit branches index etiquettes and myfigure.etiquettes
                        ' with the same order value, so both collections must grow together.
                        etiquettes.Add(PictureBox_)

                        ' Focus moves to PictureBox1 between get_position_form1 and
                        ' put_position_form1, the same sequence each label branch ends with.
                        get_position_form1()
                        PictureBox1.Focus()
                        put_position_form1()

                    ElseIf MDIParent1.contenu_etiquette = "" And modify_etiquette = True Then

                        ' order is the label's 1-based position and is used as the index into both
                        ' etiquettes and myfigure.etiquettes.
                        ord_etiquette = etiquette_courante.order

                        ' Disposing takes the box off the screen but leaves it in the collection,
                        ' so etiquettes.Count below still includes it and the loop can skip it by
                        ' position.
                        etiquettes(ord_etiquette).dispose()

                        etiquettes_0 = New Collection
                        etiquettes_f = New Collection

                        ' Both collections are rebuilt without position ord_etiquette. With four
                        ' labels and ord_etiquette = 2, old entries 1, 3 and 4 become 1, 2 and 3,
                        ' and the orders of old entries 3 and 4 drop to 2 and 3 to match.
                        For i = 1 To etiquettes.Count

                            If i < ord_etiquette Then

                                etiquettes_0.Add(myfigure.etiquettes(i))
                                etiquettes_f.Add(etiquettes(i))

                                ' In the new collection an entry before the removed one keeps
                                ' index i, while one after it lands at i - 1. That is why the two
                                ' branches enable the TextBox, Controls(0), at different indexes.
                                etiquettes_f.Item(i).Controls.Item(0).enabled = True

                            ElseIf i > ord_etiquette Then

                                myfigure.etiquettes.Item(i).order = myfigure.etiquettes.Item(i).order - 1

                                etiquettes_0.Add(myfigure.etiquettes(i))
                                etiquettes_f.Add(etiquettes(i))

                                etiquettes_f.Item(i - 1).Controls.Item(0).enabled = True

                            End If

                        Next

                        ' Swapping in the rebuilt collections drops the disposed box and the
                        ' removed Etiquette from both lists at once.
                        myfigure.etiquettes = etiquettes_0
                        etiquettes = etiquettes_f

                        get_position_form1()
                        PictureBox1.Focus()
                        put_position_form1()

                    ElseIf MDIParent1.contenu_etiquette <> "" And modify_etiquette = True Then

                        ord_etiquette = etiquette_courante.order

                        ' A temporary auto-sized label, parented to the label's existing box,
                        ' measures the new text. The box and both of its controls are resized to
                        ' that measurement, and then the helper is disposed.
                        label_ = New Label
                        label_.AutoSize = True
                        label_.Parent = etiquettes.Item(ord_etiquette)

                        Select Case MDIParent1.type_d_operation

                            Case "draw_nombre"

                                ' get_nombre is called with the new text before nombre is read.
                                ' The value copied to the figure entry, the TextBox (index 0) and
                                ' the Label (index 1) is the one it leaves in
                                ' etiquette_courante.nombre.
                                etiquette_courante.get_nombre(MDIParent1.contenu_etiquette)

                                myfigure.etiquettes(ord_etiquette).nombre = etiquette_courante.nombre
                                etiquettes(ord_etiquette).Controls.Item(0).text = CStr(etiquette_courante.nombre)
                                etiquettes(ord_etiquette).Controls.Item(1).text = CStr(etiquette_courante.nombre)

                                label_.Text = etiquette_courante.nombre

                                modify_param_transform(ord_etiquette)
                                ' The moved images are drawn again in full, as after a transformation.
                                ok = True

                            Case "draw_texte", "draw_etiquette"

                                etiquette_courante.texte = MDIParent1.contenu_etiquette

                                myfigure.etiquettes(ord_etiquette).texte = etiquette_courante.texte
                                etiquettes(ord_etiquette).Controls.Item(0).text = MDIParent1.contenu_etiquette
                                etiquettes(ord_etiquette).Controls.Item(1).text = MDIParent1.contenu_etiquette

                                label_.Text = MDIParent1.contenu_etiquette

                        End Select

                        ' The box ends up 4 pixels wider and taller than the measured text, with
                        ' both controls at (2, 2). This is the same 2-pixel margin a newly created
                        ' label gets.
                        etiquettes(ord_etiquette).height = label_.Height + 4
                        etiquettes(ord_etiquette).width = label_.Width + 4
                        etiquettes(ord_etiquette).Controls.Item(0).size = label_.Size
                        etiquettes(ord_etiquette).Controls.Item(0).left = 2
                        etiquettes(ord_etiquette).Controls.Item(0).top = 2
                        etiquettes(ord_etiquette).Controls.Item(1).size = label_.Size
                        etiquettes(ord_etiquette).Controls.Item(1).left = 2
                        etiquettes(ord_etiquette).Controls.Item(1).top = 2
                        ' The measuring label is disposed only after its Size has been read for
                        ' every assignment above.
                        label_.Dispose()

                        Select Case MDIParent1.type_d_operation

                            Case "draw_nombre"

                                ' After an edit, only labels of the edited kind stay editable. In
                                ' each box whose TextBox is named after the current kind, the
                                ' TextBox is shown and enabled and the Label hidden; every other
                                ' box shows its Label and hides its TextBox.
                                For i = 1 To etiquettes.Count

                                    If etiquettes(i).Controls.Item(0).name = "nombre" Then

                                        etiquettes(i).Controls.Item(1).enabled = False
                                        etiquettes(i).Controls.Item(1).visible = False

                                        etiquettes(i).Controls.Item(0).enabled = True
                                        etiquettes(i).Controls.Item(0).visible = True

                                    Else

                                        etiquettes(i).Controls.Item(0).enabled = False
                                        etiquettes(i).Controls.Item(0).visible = False

                                        etiquettes(i).Controls.Item(1).enabled = True
                                        etiquettes(i).Controls.Item(1).visible = True

                                    End If

                                Next


                            Case "draw_texte"

                                For i = 1 To etiquettes.Count

                                    If etiquettes(i).Controls.Item(0).name = "texte" Then

                                        etiquettes(i).Controls.Item(1).enabled = False
                                        etiquettes(i).Controls.Item(1).visible = False

                                        etiquettes(i).Controls.Item(0).enabled = True
                                        etiquettes(i).Controls.Item(0).visible = True

                                    Else

                                        etiquettes(i).Controls.Item(0).enabled = False
                                        etiquettes(i).Controls.Item(0).visible = False

                                        etiquettes(i).Controls.Item(1).enabled = True
                                        etiquettes(i).Controls.Item(1).visible = True

                                    End If
                                Next

                            Case "draw_etiquette"

                                For i = 1 To etiquettes.Count

                                    If etiquettes(i).Controls.Item(0).name = "etiquette" Then

                                        etiquettes(i).Controls.Item(1).enabled = False
                                        etiquettes(i).Controls.Item(1).visible = False

                                        etiquettes(i).Controls.Item(0).enabled = True
                                        etiquettes(i).Controls.Item(0).visible = True

                                    Else

                                        etiquettes(i).Controls.Item(0).enabled = False
                                        etiquettes(i).Controls.Item(0).visible = False

                                        etiquettes(i).Controls.Item(1).enabled = True
                                        etiquettes(i).Controls.Item(1).visible = True

                                    End If
                                Next

                        End Select

                        get_position_form1()
                        PictureBox1.Focus()
                        put_position_form1()


                    End If

                Case "draw_rotation"

                    ' Because -1 is also non-zero, this test is true exactly when
                    ' point_courant.order is non-zero. In that case the clicked point itself is
                    ' the source.
                    If point_courant.order = -1 Or point_courant.order <> 0 Then
                        myfigure.Add_Rotation(point_courant, point_courant_2, etiquette_courante.order)

                        Redraw_Figure()
                    Else
                        ' When the point's order is 0, objet_courant's order is passed as the
                        ' source instead, with the same point_courant_2 and label order.
                        myfigure.Add_Rotation(objet_courant.order, point_courant_2, etiquette_courante.order)
                        Redraw_Figure()
                    End If

                    ' ok marks transformations. They add several objects, so the whole figure is
                    ' redrawn onto the image at the end instead of the partial drawing.
                    ok = True

                Case "draw_homothetie"

                    If point_courant.order = -1 Or point_courant.order <> 0 Then
                        myfigure.Add_Homothetie(point_courant, point_courant_2, etiquette_courante.order)

                        Redraw_Figure()
                    Else
                        myfigure.Add_Homothetie(objet_courant.order, point_courant_2, etiquette_courante.order)
                        Redraw_Figure()
                    End If

                    ok = True

                Case "draw_translation"

                    ' A translation needs objet_courant, which is passed by order as the second
                    ' argument. If its order is 0 nothing is added, yet ok is still set and the
                    ' full redraw still happens.
                    If objet_courant.order <> 0 Then

                        If point_courant.order = -1 Or point_courant.order <> 0 Then
                            myfigure.Add_Translation(point_courant, objet_courant.order)

                            Redraw_Figure()
                        Else

                            ' When point_courant has order 0, objet_courant_0 becomes the source,
                            ' and it too must have a non-zero order.
                            If objet_courant_0.order <> 0 Then
                                myfigure.Add_Translation(objet_courant_0.order, objet_courant.order)

                                Redraw_Figure()
                            End If

                        End If

                    End If

                    ok = True

                Case "draw_sym_p"

                    If point_courant.order = -1 Or point_courant.order <> 0 Then
                        myfigure.Add_Sym_p(point_courant, point_courant_2)

                        Redraw_Figure()
                    Else
                        myfigure.Add_Sym_p(objet_courant.order, point_courant_2)
                        Redraw_Figure()
                    End If

                    ok = True

                Case "draw_sym_d"

                    ' Same source rules as the translation, with objet_courant passed as the
                    ' second argument of Add_Sym_d.
                    If objet_courant.order <> 0 Then


                        If point_courant.order = -1 Or point_courant.order <> 0 Then
                            myfigure.Add_Sym_d(point_courant, objet_courant.order)

                            Redraw_Figure()
                        Else
                            If objet_courant_0.order <> 0 Then
                                myfigure.Add_Sym_d(objet_courant_0.order, objet_courant.order)

                                Redraw_Figure()
                            End If
                        End If

                    End If

                    ok = True

                Case "draw_parallele"

                    Dim pt_1, pt_2, pt_3 As Point_Figure

                    ' pt_2 and pt_3 are the entries at point_debut and point_debut + 1 of
                    ' myfigure.points, and new Point_Figure instances are built from them before
                    ' Add_Objet receives them.
                    pt_1 = point_courant_0
                    pt_2 = myfigure.points(objet_courant.point_debut)
                    pt_3 = myfigure.points(objet_courant.point_debut + 1)

                    pt_2 = New Point_Figure(pt_2)
                    pt_3 = New Point_Figure(pt_3)

                    ' objet_courant is stored in MDIParent1.objet_courant_F before the object is
                    ' added.
                    MDIParent1.objet_courant_F = objet_courant

                    myfigure.Add_Objet("parallele", pt_1, pt_2, pt_3)

                    Redraw_Figure()

                ' Built exactly like the parallel, differing only in the kind "perpendiculaire".
                Case "draw_perpendiculaire"

                    Dim pt_1, pt_2, pt_3 As Point_Figure

                    pt_1 = point_courant_0
                    pt_2 = myfigure.points(objet_courant.point_debut)
                    pt_3 = myfigure.points(objet_courant.point_debut + 1)

                    pt_2 = New Point_Figure(pt_2)
                    pt_3 = New Point_Figure(pt_3)

                    MDIParent1.objet_courant_F = objet_courant

                    myfigure.Add_Objet("perpendiculaire", pt_1, pt_2, pt_3)

                    Redraw_Figure()

                Case "draw_mediatrice"

                    Dim pt_1, pt_2 As Point_Figure

                    ' A selected object with non-zero order supplies the points at its point_debut
                    ' and point_fin. Otherwise the two clicked points are used.
                    If objet_courant.order <> 0 Then

                        pt_1 = myfigure.points(objet_courant.point_debut)
                        pt_2 = myfigure.points(objet_courant.point_fin)

                    Else

                        pt_1 = point_courant
                        pt_2 = point_courant_2

                    End If

                    myfigure.Add_Objet("mediatrice", pt_1, pt_2)

                    Redraw_Figure()

                Case "draw_bissectrice"

                    ' The three clicked points are passed with point_courant_0 in the middle
                    ' position.
                    myfigure.Add_Objet("bissectrice", point_courant, point_courant_0, point_courant_2)

                    Redraw_Figure()

                ' Chooses its two points by the same rule as the mediatrice branch.
                Case "draw_milieu"

                    Dim pt_1, pt_2 As Point_Figure

                    If objet_courant.order <> 0 Then

                        pt_1 = myfigure.points(objet_courant.point_debut)
                        pt_2 = myfigure.points(objet_courant.point_fin)

                    Else

                        pt_1 = point_courant
                        pt_2 = point_courant_2

                    End If

                    myfigure.Add_Objet("milieu", pt_1, pt_2)

                    Redraw_Figure()

                Case "draw_point_libre"

                    ' Only the clicked point is passed, through an Add_Objet call with no kind
                    ' name.
                    myfigure.Add_Objet(point_courant)
                    Redraw_Figure()


                Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle"

                    Dim my_graphics As Graphics

                    ' A Graphics on PictureBox1 draws the result straight away. reglage_graphics
                    ' is applied first, so the white erase and the final stroke use the same
                    ' settings.
                    my_graphics = PictureBox1.CreateGraphics()
                    reglage_graphics(my_graphics)

                    Select Case MDIParent1.type_d_operation

                        Case "draw_segment"

                            myfigure.Add_Objet("segment", point_courant, point_courant_2)
                            ' Get_Pen reads the object just appended, the last item of
                            ' myfigure.objets, so it has to follow Add_Objet.
                            pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))
                            ' The line last drawn to the old SecondPoint is painted over in white
                            ' before SecondPoint is replaced by point_courant_2, so the erase must
                            ' come first. The final line is then drawn with the object's pen.
                            my_graphics.DrawLine(Pens.White, FirstPoint, SecondPoint)
                            SecondPoint = point_courant_2.To_Point()
                            my_graphics.DrawLine(pen_courant, FirstPoint, SecondPoint)

                        Case "draw_vecteur"

                            myfigure.Add_Objet("vecteur", point_courant, point_courant_2)
                            pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))
                            my_graphics.DrawLine(Pens.White, FirstPoint, SecondPoint)
                            SecondPoint = point_courant_2.To_Point()
                            draw_fleche_vecteur(pen_courant, FirstPoint, SecondPoint, False)

                        Case "draw_demi_droite"

                            myfigure.Add_Objet("demi_droite", point_courant, point_courant_2)
                            pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))
                            ' A half-line runs from FirstPoint to the point Get_Bound1 returns for
                            ' FirstPoint and SecondPoint. It is erased and redrawn in the same
                            ' order as the segment.
                            my_graphics.DrawLine(Pens.White, FirstPoint, Get_Bound1(FirstPoint, SecondPoint))
                            SecondPoint = point_courant_2.To_Point()
                            my_graphics.DrawLine(pen_courant, FirstPoint, Get_Bound1(FirstPoint, SecondPoint))

                        Case "draw_droite"

                            myfigure.Add_Objet("droite", point_courant, point_courant_2)
                            pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))
                            ' A full line runs between the points Get_Bound1 and Get_Bound2 return
                            ' for the same pair.
                            my_graphics.DrawLine(Pens.White, Get_Bound1(FirstPoint, SecondPoint), Get_Bound2(FirstPoint, SecondPoint))
                            SecondPoint = point_courant_2.To_Point()
                            my_graphics.DrawLine(pen_courant, Get_Bound1(FirstPoint, SecondPoint), Get_Bound2(FirstPoint, SecondPoint))

                        Case "draw_cercle"

                            myfigure.Add_Objet("cercle", point_courant, point_courant_2)
                            pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))
                            ' The circle is drawn in the rectangle Get_Square_Circle returns for
                            ' FirstPoint and SecondPoint.
                            my_graphics.DrawEllipse(Pens.White, Get_Square_Circle(FirstPoint, SecondPoint))
                            SecondPoint = point_courant_2.To_Point()
                            my_graphics.DrawEllipse(pen_courant, Get_Square_Circle(FirstPoint, SecondPoint))

                    End Select

                    Redraw_Figure()

                    ' The Graphics is disposed only after Redraw_Figure, once all drawing with it
                    ' is done.
                    my_graphics.Dispose()

                Case "draw_cercle_3_points"

                    myfigure.Add_Objet("cercle_3_points", point_courant_0, point_courant, point_courant_2)

                    pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))

                    ' The circle through the three old screen points is painted white. It is drawn
                    ' again with the object's pen after SecondPoint moves to point_courant_2.
                    Draw_Cercle_Circonscrit(Pens.White, ZeroPoint, FirstPoint, SecondPoint)

                    SecondPoint = point_courant_2.To_Point()

                    Draw_Cercle_Circonscrit(pen_courant, ZeroPoint, FirstPoint, SecondPoint)

                    Redraw_Figure()

                Case "draw_triangle"

                    myfigure.Add_Objet("triangle", point_courant_0, point_courant, point_courant_2)

                    pen_courant = Get_Pen(myfigure.objets.Item(myfigure.objets.Count))

                    Dim my_graphics As Graphics

                    my_graphics = PictureBox1.CreateGraphics()
                    reglage_graphics(my_graphics)

                    ' All three sides drawn to the old SecondPoint are painted white, then redrawn
                    ' with the triangle's pen once SecondPoint is updated.
                    my_graphics.DrawLine(Pens.White, ZeroPoint, FirstPoint)
                    my_graphics.DrawLine(Pens.White, ZeroPoint, SecondPoint)
                    my_graphics.DrawLine(Pens.White, FirstPoint, SecondPoint)


                    SecondPoint = point_courant_2.To_Point()

                    my_graphics.DrawLine(pen_courant, ZeroPoint, FirstPoint)
                    my_graphics.DrawLine(pen_courant, ZeroPoint, SecondPoint)
                    my_graphics.DrawLine(pen_courant, FirstPoint, SecondPoint)

                    Redraw_Figure()

                    my_graphics.Dispose()

                Case "draw_polygone_r"

                    ' Built from points_polygone with point_courant_0 as the second argument,
                    ' where the plain polygon below passes Nothing.
                    myfigure.Add_Objet("polygone_r", points_polygone, point_courant_0)

                    Redraw_Figure()

                Case "draw_polygone"

                    ' Collection.Remove with an Integer removes by 1-based position. These calls
                    ' drop the most recent point and object from the figure before the polygon is
                    ' built from points_polygone.
                    myfigure.points.Remove(myfigure.points.Count)
                    myfigure.objets.Remove(myfigure.objets.Count)

                    myfigure.Add_Objet("polygone", points_polygone, Nothing)

                    Redraw_Figure()

            End Select

        End If

        ' When no transformation or number edit set ok and the figure is not empty, the method
        ' chooses between a full redraw and drawing only the newest object onto the image.
        If ok = False And myfigure.objets.Count > 0 Then

            ' With a single object, a full redraw is done.
            If myfigure.objets.Count = 1 Then

                Redraw_Figure(True)

            Else

                ' If the first object has a parent type, a full redraw is needed when its
                ' ordre_parent equals the object count or when the newest object has a fill
                ' colour. Otherwise, and whenever the first object has no parent type, only the
                ' newest object is drawn. For example, with 5 objects and objets(1).ordre_parent =
                ' 5, the figure is redrawn in full.
                If myfigure.objets.Item(1).type_parent <> Nothing Then

                    If myfigure.objets.Item(1).ordre_parent = myfigure.objets.Count Or myfigure.objets.Item(myfigure.objets.Count).couleur_remplissage <> Nothing Then

                        Redraw_Figure(True)

                    Else

                        Draw_Object_image(myfigure.objets(myfigure.objets.Count))

                    End If

                Else

                    Draw_Object_image(myfigure.objets(myfigure.objets.Count))

                End If

            End If

        ElseIf ok Then

            Redraw_Figure(True)

        End If

        ' Runs on every path, including when HaveFirstPoint is false, so each call closes the
        ' current operation.
        reinitialise_variables()


    End Sub

End Class
