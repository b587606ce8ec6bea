Option Strict Off
Option Explicit On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form




    Public Sub mouse_down_cach_suppr()
        Dim courant_point As Point_Figure
        Dim i As Integer
        Dim next_point As Point_Figure
        If WhatMessage = "ThisPoint" Then

            ' Item(1) is the first entry of a one-based collection, so ThisPoint needs at least
            ' one close point.
            courant_point = close_points.points.Item(1)   ' c 'est le seul qu on peut cacher ou selectionner
            If MDIParent1.type_d_operation = "cacher_montrer" Then 'CACH/SUPPR
                For i = 1 To myfigure.points.Count

                    next_point = myfigure.points(i)
                    ' Matching by order toggles every entry sharing the clicked point's order, not
                    ' just one.
                    If next_point.order = courant_point.order Then

                        myfigure.points(i).visible = Not (myfigure.points(i).visible)

                    End If

                Next
                PictureBox1.Refresh()
                ' Refresh clears the picture first, so the redraw paints over a clean surface.
                Redraw_Figure(True, "", False) 'redraw uniquement les objets parents
            Else
                Selectionner_Appliquer() ' takes the point's own construction objet, as Sélectionner does
            End If

        ElseIf WhatMessage = "WhatPoint" Then

            Show_Pannel_Point(close_points.points.Item(1)) 'CACH/SUPPR 
            Release_Label_Message()
        ElseIf WhatMessage = "ThisObject" Then
            Dim courant_objet As Object
            Dim j As Integer
            Dim nombre_segment As Integer
            courant_objet = close_objects.objets.Item(1)
            ' A child object stands for its parent, so hiding or deleting acts on the whole parent
            ' figure.
            If Not courant_objet.type_parent = Nothing Then
                courant_objet = myfigure.objets.Item(courant_objet.ordre_parent)
            End If

            If MDIParent1.type_d_operation = "cacher_montrer" Then 'CACH/SUPPR
                For j = courant_objet.point_debut To courant_objet.point_fin

                    If myfigure.objets.Item(courant_objet.order).visible = False Then
                        myfigure.points.Item(j).visible = True
                    Else

                        myfigure.points.Item(j).visible = False

                    End If
                Next j


                ' The object is toggled only after the point loop, so that loop reads the old
                ' visibility and gives its points the new state. Swapping the order would leave
                ' points opposite to their object.
                myfigure.objets.Item(courant_objet.order).visible = Not (myfigure.objets.Item(courant_objet.order).visible)

                ''''  On gere le cas des triangles, polygones réguliers et polygones  :on les cache en entier
                If courant_objet.type = "triangle" Then
                    ' The three objects stored just before the triangle are toggled with it.
                    For j = 1 To 3
                        myfigure.objets.Item(courant_objet.order - j).visible = Not (myfigure.objets.Item(courant_objet.order - j).visible)
                    Next
                    ' A triangle's points are read three places past its own range. They copy the
                    ' triangle's visibility as just toggled.
                    For j = courant_objet.point_debut + 3 To courant_objet.point_fin + 3 'dans ce cas les points sont les suivants
                        If myfigure.objets.Item(courant_objet.order).visible = True Then
                            myfigure.points.Item(j).visible = True
                        Else
                            myfigure.points.Item(j).visible = False
                        End If
                    Next j

                ElseIf courant_objet.type = "polygone" Then

                    ' A polygon's point range holds two entries per side, so the segment count is
                    ' half its length. Example: point_debut 1, point_fin 10 gives (10-1+1)/2 = 5
                    ' sides, toggled at order-1 to order-5.
                    nombre_segment = (courant_objet.point_fin - courant_objet.point_debut + 1) / 2
                    For j = 1 To nombre_segment
                        myfigure.objets.Item(courant_objet.order - j).visible = Not (myfigure.objets.Item(courant_objet.order - j).visible)
                    Next j


                ElseIf courant_objet.type = "polygone_r" Then
                    ' Example: point_debut 1, point_fin 11 gives (11-1)/2+1 = 6 objects before the
                    ' polygon, toggled at order-1 to order-6.
                    nombre_segment = (courant_objet.point_fin - courant_objet.point_debut) / 2 + 1
                    For j = 1 To nombre_segment '= le nombre de cotes du polygone puisqu on rajoute un rayon (exple pentagone=5segments+1rayon=6objets
                        myfigure.objets.Item(courant_objet.order - j).visible = Not (myfigure.objets.Item(courant_objet.order - j).visible)
                    Next j
                End If

                PictureBox1.Refresh() 'CACH/SUPPR
                Redraw_Figure(True, "", False) 'redraw uniquement les objets parents
            Else
                Select_Object(courant_objet)
                delete_objects()
            End If


        ElseIf WhatMessage = "WhatObject" Then

            Show_Pannel_Object(point_courant)
            Release_Label_Message()


        ElseIf PannelPointIsDisplayed = True Then
            ' A click elsewhere closes an open panel and stops its blinking timer.
            PannelPointIsDisplayed = False
            mypannelpoint.Dispose()
            Me.Timer_Clignotant_p.Enabled = False
            Me.Refresh()
            PictureBox1.Refresh() 'CACH/SUPPR
        ElseIf PannelObjectIsDisplayed = True Then 'CACH/SUPPR
            PannelObjectIsDisplayed = False
            mypannelobject.Dispose()
            Me.Timer_Clignotant_o.Enabled = False
            PictureBox1.Refresh()
        Else
            PictureBox1.Refresh()

        End If

    End Sub
    Public Sub mouse_down_n_t_e()

        ' A second click finishes the construction unless it was cancelled. Cancelling clears the
        ' first point and the cancel flag.
        If HaveFirstPoint = True Then
            If MDIParent1.operation_cancelled = False Then
                Finalise_Draw()
                ' The entry is taken, so its box goes, as with Enter.
                mySaisie.Dispose()
                SaisieEtiquetteIsDisplayed = False
            Else
                HaveFirstPoint = False
                MDIParent1.operation_cancelled = False
                ' The position is saved before Focus and put back after it, because focusing a
                ' child of a scrollable form can scroll it into view.
                get_position_form1()
                PictureBox1.Focus()
                put_position_form1()
            End If

        ElseIf HaveFirstPoint = False Then

            If WhatMessage = "ThisPoint" Then '  (construction d'un segment par exemple)


                HaveFirstPoint = True

                point_courant_2 = close_points.points.Item(1)   'c est le seul 
                'et il porte le premier doigt et il donne son x et y par defaut aux autres doigts

                Release_Label_Message()
                Show_Saisie_Etiquette(point_courant_2, "")

            ElseIf WhatMessage = "WhatPoint" Then ' (construction d'un angle)
                HaveFirstPoint = True


                point_courant_2 = close_points.points.Item(1) 'c est le seul

                Release_Label_Message()
                Show_Pannel_Point(point_courant_2)


            ElseIf SaisieEtiquetteIsDisplayed = False And MDIParent1.type_d_operation <> "draw_etiquette" Then
                'attention draw_etiquette fait appel a un panel et non a la saisie d'etiquette
                HaveFirstPoint = True

                ' With no point near the click, the current position serves as the first point.
                point_courant_2 = point_courant

                Show_Saisie_Etiquette(point_courant, "")


            Else
                Finalise_Draw()

            End If

        End If


    End Sub

    Sub modify_param_transform(ByVal indice As Integer)

        Dim courant_objet As Objet
        Dim courant_point As Point_Figure
        Dim j As Integer


        For j = 1 To myfigure.objets.Count


            courant_objet = myfigure.objets.Item(j)

            ' Only points with exactly three transform entries are checked. The third entry is the
            ' transformation compared with indice.
            If courant_objet.type = "point" And courant_objet.transform.objets.Count = 3 Then
                If courant_objet.transform.objets.Item(3).order = indice Then
                    'il faut trouver les points dont la transfoemation a l'order indice
                    'c'est a dire  le ou ou translation ou symetrie etc 

                    'donc tous les points qui ont ces transfos doivent bouger

                    courant_point = myfigure.points.Item(courant_objet.point_debut) 'on sait que ce point devra bougé 
                    points_to_move.Add_Objet(courant_point)
                End If
            End If

            Move_Selected_Objects()

        Next j

    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Scroll is restored one axis per paint: horizontal on the first, vertical on the second.
        ' Then 0 ends loading, and later paints change nothing here.
        If form1_is_loading = 1 Then
            HorizontalScroll.Value = Hscroll_initial
            ' This keeps the parent's saved position in step with the restored scroll.
            MDIParent1.position_form1.X = Hscroll_initial 'remet le fonctionnement normal du ctn+q
            form1_is_loading = form1_is_loading + 1

        ElseIf form1_is_loading = 2 Then
            VerticalScroll.Value = Vscroll_initial
            MDIParent1.position_form1.Y = Vscroll_initial
            form1_is_loading = 0
            label_message.Text = "loading"
            label_message.Visible = False

        End If

    End Sub


    Private Sub PictureBox1_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.LocationChanged

        ' And binds tighter than Or, so this tests for (12,9) or (0,0). Those positions come from
        ' resize or open and are not saved.
        If PictureBox1.Location.X = 12 And PictureBox1.Location.Y = 9 Or PictureBox1.Location.X = 0 And PictureBox1.Location.Y = 0 Then ' lors du resize ou du open => pas de sauvegarde

            ' The flag also skips the next location change, which is cleared below without saving.
            form1_is_moving = 1 'sinon on a un souci au prochain appel de get position_form1 car on se fait avoir par this.location
            Exit Sub

        ElseIf form1_is_moving = 1 Then
            form1_is_moving = 0
            Exit Sub
        ElseIf form1_is_loading = 1 Then
            ' Before its first paint a new figure's scroll bars read 0: that is not saved, Form1_Paint
            ' sets the position with them.
            Exit Sub
        End If
        'sinon on est en train de faire un ctrl-q ou on est en train de selectionner une case a la souris ou on a fait un scroll ou un multiscroll ou qq chose du style
        get_position_form1()

    End Sub

    ''' <summary>
    ''' Under Mono a wheel scroll moves the picture box before AutoScrollPosition follows, so
    ''' PictureBox1_LocationChanged saves the position from before the turn: it is saved again here,
    ''' once the wheel has scrolled.
    ''' </summary>
    Private Sub Form1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        get_position_form1()
    End Sub

    Private Sub Label_etiquette_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_etiquette.GotFocus

        Exit Sub

    End Sub


    Private Sub Label_etiquette_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label_etiquette.MouseEnter
        Exit Sub


    End Sub

End Class
