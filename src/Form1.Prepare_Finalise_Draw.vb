Imports System.Math
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Mode clignotant en cours de figure"

    Private Sub Timer_Clignotant_o_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Clignotant_o.Tick
        ' The colour changes on every tick: red, then blue. The flag is flipped after drawing, so
        ' the first tick draws red.
        If Not clignotant_o Then
            Me.Draw_Object(objet_clignotant, False, "rouge", True)
        Else
            Me.Draw_Object(objet_clignotant, False, "bleu", True)
        End If
        clignotant_o = Not clignotant_o
    End Sub

#End Region

#Region "Draw Steps in Creation Process"

#Region "Prepare & Finalise Draw"

    ''' <summary>
    ''' This sets up the first step of the current operation from the clicked coordinates. When
    ''' WhatMessage or WhatSelect is non-empty, it hands over to Show_Release_Pannels and creates
    ''' nothing.
    ''' </summary>
    Public Sub Prepare_Draw()                                    'procedure generique d'initialisation d'un objet

        Select Case MDIParent1.type_d_operation

            Case "draw_nombre", "draw_texte", "draw_etiquette"

            Case "draw_segment", "draw_demi_droite", "draw_droite", "draw_vecteur", "draw_cercle", "unite", "mesure_de_distance"
                If (WhatMessage = "" And WhatSelect = "") Then
                    point_courant = New Point_Figure(FirstPoint)
                    Me.Draw_Blinking_Point(point_courant)
                    ' SecondPoint starts equal to FirstPoint, so the second step has a defined
                    ' value before the next click updates it.
                    SecondPoint = FirstPoint
                    HaveFirstPoint = True
                Else : Me.Show_Release_Pannels(point_courant)
                End If

            Case "draw_sym_p", "draw_sym_d", "draw_translation"
                If (WhatMessage = "" And WhatSelect = "") Then
                    point_courant = New Point_Figure(FirstPoint)  'premier point du vecteur de trans ou d'homo
                    ' The -1 order marks the first point of the transformation vector, the same
                    ' marker used for the temporary point of perpendicular and parallel lines.
                    point_courant.order = -1
                    Me.Draw_Blinking_Point(point_courant)         'affichage direct du premier point car pas de comportement caracteristique
                    SecondPoint = FirstPoint
                    HaveFirstPoint = True
                Else : Me.Show_Release_Pannels(point_courant)       'comportement automatique autre
                End If

            Case "draw_homothetie", "draw_rotation"                 'type de la premiere étape sur !!!
                If (WhatMessage = "" And WhatSelect = "") Then
                    point_courant = New Point_Figure(FirstPoint)  'premier point du vecteur de trans ou d'homo
                    point_courant.order = -1
                    Select_Object(New Objet(point_courant))       'affichage original car creation du point et de tous les objets de controle
                    SecondPoint = FirstPoint
                    HaveFirstPoint = True
                Else : Me.Show_Release_Pannels(point_courant)       'comportement automatique autre
                End If

            Case "draw_cercle_3_points", "draw_bissectrice", "draw_triangle", "draw_polygone", "draw_polygone_r", "mesure_d_angle"
                ' These operations need a first click stored in ZeroPoint before FirstPoint is
                ' used. The branch below runs on that first click.
                If HaveZeroPoint Then
                    If (WhatMessage = "" And WhatSelect = "") Then
                        point_courant = New Point_Figure(FirstPoint)
                        points_polygone.Add_Point(point_courant)
                        SecondPoint = FirstPoint
                        Me.Select_Object(New Objet(point_courant))
                        HaveFirstPoint = True
                    Else
                        Me.Show_Release_Pannels(point_courant)
                    End If
                Else
                    If (WhatMessage = "" And WhatSelect = "") Then        'on prend comme coord du premier point en main celles du curseur
                        point_courant_0 = New Point_Figure(ZeroPoint)
                        points_polygone.Add_Point(point_courant_0)
                        ' FirstPoint is overwritten with the first vertex, so later steps start
                        ' from it and not from the earlier cursor position.
                        FirstPoint = ZeroPoint                      'FirstPoint memorise le premier point du polygone
                        SecondPoint = ZeroPoint
                        HaveZeroPoint = True
                        ' Only a plain polygon stores its first vertex in the figure at once.
                        ' Other operations keep it in points_polygone only.
                        If MDIParent1.type_d_operation = "draw_polygone" Then myfigure.Add_Objet(point_courant_0)
                        If MDIParent1.type_d_operation = "draw_polygone_r" Then
                            Me.Draw_Blinking_Point(point_courant_0)
                        Else
                            Me.Select_Object(New Objet(point_courant_0))

                        End If
                    Else
                        Me.Show_Release_Pannels(point_courant_0)
                    End If
                End If

        End Select

    End Sub

    ''' <summary>
    ''' This runs the later step of the current operation. Operations not listed here fall through
    ''' and do nothing.
    ''' </summary>
    Public Sub Finalise_Draw()                                    'procedure generique de finalisation d'un objet

        Select Case MDIParent1.type_d_operation

            Case "draw_nombre", "draw_texte", "draw_etiquette"        'meme sortie rapide pour tous
                Me.Finalise_Object()

            Case "draw_perpendiculaire", "draw_parallele"
                If (WhatMessage = "" And WhatSelect = "") Then
                    ' The first pass only marks the line with a blinking point. The second pass,
                    ' with HaveFirstPoint set, creates the object.
                    If Not HaveFirstPoint Then 'deuxième étape (premier clic sur la droite, doit la marquer en rouge sans créer d'objet)
                        point_courant_0 = New Point_Figure(point_courant)
                        ' This is the same -1 marker given to the first point of transformations
                        ' in Prepare_Draw.
                        point_courant_0.order = -1                 '-1 identifie un objet clignotant qui ne doit pas etre enregistrer dans la figure !!!
                        Me.Draw_Blinking_Point(point_courant_0)    'affichage dtoe
                        HaveFirstPoint = True
                    Else
                        ' Objects with order 0 are ignored, so this click does nothing.
                        If objet_courant.order <> 0 Then 'l'objet courant est donc valide (ne doit pas etre marqué en rouge, si c'est le cas, l'ignorer)
                            'le premier objet est la droite (ordre = 1 ou -1) et le second le clic sur celle ci que l'utilisateur veut magnétiser sur le milieu
                            point_courant_0 = New Point_Figure(point_courant)      'on stocke le point d'ordonné 2 comme point_courant_0 (assignation obligatoire)
                            Me.Finalise_Object()                                   'on l'envoi à Finalise_object qui va contrôler qu'il s'agit d'une droite et si tel est le cas la rendre interactive
                        End If
                    End If
                Else
                    Me.Show_Release_Pannels(point_courant)            'comportement automatique autre point libre comme point de retour
                End If

            Case "draw_milieu", "draw_mediatrice", "mesure_de_distance", "unite"
                If (WhatMessage = "" And WhatSelect = "") Then
                    If Not HaveFirstPoint Then       'premier passage
                        Me.Draw_Blinking_Point(point_courant)
                        HaveFirstPoint = True

                    Else                             'second passage

                        If (MDIParent1.type_d_operation = "mesure_de_distance") Then
                            Dim pp1 As Point_Figure 'premier point de la mesure
                            Dim pp2 As Point_Figure 'second point de la mesure

                            ' A nonzero order means an existing object was clicked, so its end
                            ' points are used. Otherwise the two clicked points are used.
                            If objet_courant.order <> 0 Then
                                pp1 = myfigure.points(objet_courant.point_debut)
                                pp2 = myfigure.points(objet_courant.point_fin)
                            Else
                                pp1 = point_courant
                                pp2 = point_courant_2
                            End If

                            ' When Add_Objet returns False, nothing is drawn and the click state
                            ' is reset.
                            If myfigure.Add_Objet("mesure_de_distance", pp1, pp2) Then
                                point_courant_2 = New Point_Figure(point_courant_2) 'on intervertit les deux points pour que le label soit entre le point final et le point initial et pas sur le point final uniquement
                                ' The label sits two thirds of the way from pp1 to pp2. With pp1 =
                                ' (0,0) and pp2 = (9,3), it goes to (6,2).
                                point_courant_2.xx = (2 * pp2.xx + pp1.xx) / 3
                                point_courant_2.yy = (2 * pp2.yy + pp1.yy) / 3
                                ' Add_Objet has already run here, so the label point takes the
                                ' current object count as its order.
                                point_courant_2.order = myfigure.objets.Count  'il faut que le numero d'ordre du point soit celui de l'objet suivant (le point est créé avant l'objet)
                                ' The value is expressed in the current length unit. A distance of
                                ' 150 with a unit of 50 shows 3.
                                MDIParent1.contenu_etiquette = Distance(pp1, pp2) / unite_de_longueur
                                Me.Finalise_Object()
                                Me.Redraw_Figure(True, "", False)
                            Else
                                MsgBox("Cette mesure de distance est déjà présente sur la figure")
                                Me.reinitialise_variables()
                            End If
                        ElseIf (MDIParent1.type_d_operation = "unite") Then
                            Dim pp1 As Point_Figure 'premier point de la mesure
                            Dim pp2 As Point_Figure 'second point de la mesure

                            If objet_courant.order <> 0 Then
                                pp1 = myfigure.points(objet_courant.point_debut)
                                pp2 = myfigure.points(objet_courant.point_fin)
                            Else
                                pp1 = point_courant
                                pp2 = point_courant_2
                            End If

                            If myfigure.Add_Objet("unite", pp1, pp2) Then
                                ' Later distance labels are divided by this value, so a segment of
                                ' this same length then measures 1.
                                Me.unite_de_longueur = Distance(pp1, pp2)
                                MsgBox("Nouvelle unité de longueur fixée")
                                Me.Finalise_Object()
                            Else
                                Me.reinitialise_variables()
                            End If
                        Else
                            Me.Finalise_Object()
                        End If

                    End If

                Else
                    If Not HaveFirstPoint Then
                        Me.Show_Release_Pannels(point_courant)
                    Else
                        Me.Show_Release_Pannels(point_courant_2)

                    End If

                End If

            Case "draw_point_sur_objet"
                ' This branch runs only on the first click, when WhatMessage is set to something
                ' other than "WhatIntersection" and WhatSelect is empty. Both branches show the
                ' same panels, and only this one sets HaveFirstPoint.
                If Not (WhatMessage = "WhatIntersection") And Not (WhatMessage = "") And Not (HaveFirstPoint) And WhatSelect = "" Then
                    HaveFirstPoint = True
                    Me.Show_Release_Pannels(point_courant)            'comportement automatique autre clic sur intersection
                Else
                    Me.Show_Release_Pannels(point_courant)            'comportement automatique autre point libre comme point de retour
                End If

            Case "draw_point_libre"
                HaveFirstPoint = True
                Me.Finalise_Object()

            Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle", "draw_cercle_3_points", "draw_bissectrice", "draw_sym_p", "draw_triangle", "mesure_d_angle"
                If (WhatMessage = "" And WhatSelect = "") Then
                    point_courant_2 = New Point_Figure(SecondPoint)
                    If MDIParent1.type_d_operation = "mesure_d_angle" Then      'invention d'un objet spécial mesure d'angle en explicitant les points crees mais pas le quatrieme implicite par les trois premiers
                        Dim objet_spe = New Objet
                        objet_spe.type = "mesure_d_angle"
                        objet_spe.visible = True
                        ' The new object's order and point indices are computed before anything is
                        ' added. Its points are numbered point_debut, point_debut + 1 and
                        ' point_fin = point_debut + 2. Exactly three Add_Point calls must follow
                        ' straight away, in this order, or the indices point at the wrong points.
                        objet_spe.order = myfigure.objets.Count + 1
                        objet_spe.point_debut = myfigure.points.Count + 1
                        objet_spe.point_fin = objet_spe.point_debut + 2
                        myfigure.objets.Add(objet_spe) 'on rajoute manuellement l'objet mesure d'angle en creant la topologie qui lui est attachée 
                        ' The order is first arm, then vertex, then second arm. The fourth point
                        ' needed to draw the angle is never added.
                        myfigure.Add_Point(point_courant_0) ' on ajoute les trois points à la main afin de garder notre figure synchronisée
                        myfigure.Add_Point(point_courant)
                        myfigure.Add_Point(point_courant_2)
                        ' This is the angle at point_courant between the rays to point_courant_0
                        ' and point_courant_2, turned into degrees. A difference of pi/2 radians
                        ' gives 90.
                        MDIParent1.contenu_etiquette = Math.Abs(modulo_2_pi(angle(point_courant, point_courant_2) - angle(point_courant, point_courant_0))) * 180 / Math.PI
                        'on modifie ici le point d'insertion de l'etiquette cachée mais liée au dernier point de la mesure d'angle
                        point_courant_2 = New Point_Figure(point_courant_2)
                        ' The label moves two thirds of the way from the vertex toward the last
                        ' point. With the vertex at (0,0) and the last point at (30,0), the label
                        ' sits at (20,0).
                        point_courant_2.xx = (2 * point_courant_2.xx + point_courant.xx) / 3
                        point_courant_2.yy = (2 * point_courant_2.yy + point_courant.yy) / 3
                        ' After objet_spe has been added, objets.Count equals objet_spe.order, so
                        ' the label gets the measure's order.
                        point_courant_2.order = myfigure.objets.Count
                    End If
                    Me.Finalise_Object()
                Else
                    Me.Show_Release_Pannels(point_courant_2)
                End If

            Case "draw_polygone_r"
                point_courant_2 = New Point_Figure(SecondPoint)
                ' The intermediate free point is released before the regular polygon is finalised.
                Me.Release_Label_Message()          'on libère le point libre intermédiaire qu'on vient de créer
                Me.Finalise_Object()
            Case "draw_polygone"
                Dim point_a_rajouter As Point_Figure = New Point_Figure(SecondPoint)
                Dim premier_point As Point_Figure = points_polygone.points(1) 'le premier point dans l'ensemble du polygone est le double clic

                ' Vertices keep being added while WhatMessage is empty. A non-empty WhatMessage
                ' ends the polygon.
                If WhatMessage = "" Then                               'tant que le sceau de fin de polygone "Whatmessage" reste vide; ajouter les points

                    points_polygone.Add_Point(point_a_rajouter)        'ajoute le point courant dans le polygone deja debute
                    Me.Select_Object(New Objet(point_a_rajouter))      'affichage des pannels adequats
                Else

                    Me.Show_Release_Pannels(point_courant_2)          'affichage du pannel a la fin
                End If

            Case "draw_homothetie", "draw_rotation"                    'appui sur le point de centration de l'homothétie (setup = second point appuyé)
                ' Only the first pass acts. Once HaveSecondPoint is set, later calls for these
                ' operations do nothing here.
                If Not HaveSecondPoint Then                            'premier passage de l'utilisateur: double utilisation
                    If (WhatMessage = "") Then                         'WhatMessage definit le type du point 
                        point_courant_2 = New Point_Figure(SecondPoint)
                        Me.Select_Object(New Objet(point_courant_2))  'appeler directement select object à ce stade pour plus de facilité
                        HaveSecondPoint = True
                    Else                                               'pas le centre, ou sortie de point libre
                        Me.Show_Release_Pannels(point_courant_2)              'interface liberer les point
                    End If
                End If

            Case "draw_sym_d", "draw_translation"                       'point d'arrivee du vecteur du vecteur de translation ou d'homothétie
                If WhatMessage = "" Then
                    'interaction avec le pannel backward uniquement a priori
                Else
                    Me.Show_Release_Pannels(point_courant_2)
                End If

        End Select

    End Sub


#End Region

#End Region

End Class
