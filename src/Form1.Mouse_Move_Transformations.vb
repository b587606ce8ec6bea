Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on each mouse move during number, text or label placement. After a cancel it restores
    ''' the label editors once, then clears the cancel flag so the restore does not repeat on later
    ''' moves.
    ''' </summary>
    Public Sub mouse_move_draw_n_t_e()
        If MDIParent1.operation_cancelled Then
            ' etiquettes is a 1-based Collection. Each item must hold at least two controls,
            ' because index 0 and index 1 are both read.
            For i = 1 To etiquettes.Count
                Select Case MDIParent1.type_d_operation
                    Case Is = "draw_nombre"
                        ' The control at index 0 is shown only when its name matches the current
                        ' operation. Otherwise it is hidden and the control at index 1 is shown,
                        ' so exactly one of the two is visible and enabled afterwards.
                        If etiquettes.Item(i).controls.item(0).name = "nombre" Then
                            etiquettes.Item(i).controls.item(1).enabled = False
                            etiquettes.Item(i).controls.item(1).visible = False
                            etiquettes.Item(i).controls.item(0).enabled = True
                            etiquettes.Item(i).controls.item(0).visible = True
                        Else
                            etiquettes.Item(i).controls.item(0).enabled = False
                            etiquettes.Item(i).controls.item(0).visible = False
                            etiquettes.Item(i).controls.item(1).enabled = True
                            etiquettes.Item(i).controls.item(1).visible = True
                        End If
                    Case Is = "draw_texte"
                        If etiquettes.Item(i).controls.item(0).name = "texte" Then
                            etiquettes.Item(i).controls.item(1).enabled = False
                            etiquettes.Item(i).controls.item(1).visible = False
                            etiquettes.Item(i).controls.item(0).enabled = True
                            etiquettes.Item(i).controls.item(0).visible = True
                        Else
                            etiquettes.Item(i).controls.item(0).enabled = False
                            etiquettes.Item(i).controls.item(0).visible = False
                            etiquettes.Item(i).controls.item(1).enabled = True
                            etiquettes.Item(i).controls.item(1).visible = True
                        End If
                    Case Is = "draw_etiquette"
                        If etiquettes.Item(i).controls.item(0).name = "etiquette" Then
                            etiquettes.Item(i).controls.item(1).enabled = False
                            etiquettes.Item(i).controls.item(1).visible = False
                            etiquettes.Item(i).controls.item(0).enabled = True
                            etiquettes.Item(i).controls.item(0).visible = True
                        Else
                            etiquettes.Item(i).controls.item(0).enabled = False
                            etiquettes.Item(i).controls.item(0).visible = False
                            etiquettes.Item(i).controls.item(1).enabled = True
                            etiquettes.Item(i).controls.item(1).visible = True
                        End If
                End Select
            Next
            ' Clearing HaveFirstPoint makes the next operation start again from the first point.
            HaveFirstPoint = False
            MDIParent1.operation_cancelled = False
            ' The focus change sits between get_position_form1 and put_position_form1; keep it
            ' between the two calls.
            get_position_form1()
            Me.PictureBox1.Focus() ' Donne le focus au PictureBox1 pour le rendre actif
            put_position_form1()
        ElseIf MDIParent1.type_d_operation = "draw_etiquette" And HaveFirstPoint = False Then
            close_points = Close_To_Existing_Points(point_souris)
            ' cette procédure créée un ensemble de points proches
            If close_points.points.Count = 1 Then
                ' The prompt is anchored on point_courant, which this method does not update.
                Display_Label_Message(point_courant, "Fixée en ce point ?")
            ElseIf close_points.points.Count > 1 Then
                Display_Label_Message(point_courant, "Fixée en quel point ?")
            Else
                Release_Label_Message()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on each mouse move during homothety or rotation. The steps are the first point, then
    ''' the second point, then the ratio or angle.
    ''' </summary>
    Public Sub mouse_move_draw_h_r()
        ' cette procédure est appelée lorsque l'utilisateur survole la figure avec la 
        ' sourie

        ' ces deux sous-procédures seront exécutées tant que le premier point 
        ' ou le deuxième point de la transformation n' est pas saisi
        ' A ce stade: 1°) le curseur se déplace sans nécessairement
        ' renseigner un point r et toutes ses coordonnées sont variables
        ' 2°) il peut aussi se fixer à un point existant
        If PannelPointIsDisplayed = False And PannelObjectIsDisplayed = False And select_intersection = False Then
            If HaveFirstPoint = False Then
                ' A new Point_Figure is made on every move, so the candidate point follows the
                ' cursor until a click fixes it.
                point_courant = New Point_Figure(point_souris)
                FirstPoint = point_souris
                close_points = Close_To_Existing_Points(point_souris)
                close_objects = Close_To_Existing_Objets(point_souris)
            ElseIf HaveSecondPoint = False Then
                point_courant_2 = New Point_Figure(point_souris)
                SecondPoint = point_souris
                close_points = Close_To_Existing_Points(point_souris)
                close_objects = Close_To_Existing_Objets(point_souris)
            ElseIf MDIParent1.type_d_operation = "draw_homothetie" Then
                ' Le deuxieme point est entré, le curseur peut maintenant se déplacer 
                ' sans avoir à renseigner la valeur du rapport (point r 3eme valeur)
                point_courant_0 = New Point_Figure(point_souris)
                Display_Label_Message(point_courant_0, "Dans quel rapport ?")
                close_objects = Close_To_Existing_Objets(point_souris)
            ElseIf MDIParent1.type_d_operation = "draw_rotation" Then
                ' Le deuxieme point est entré, le curseur peut maintenant se déplacer 
                ' sans avoir à renseigner la valeur de l' angle (point r 3eme valeur)
                point_courant_0 = New Point_Figure(point_souris)
                Display_Label_Message(point_courant_0, "Avec quel angle ?")
                close_objects = Close_To_Existing_Objets(point_souris)
            End If
        End If

        ' ces sous-procédures seront facultativement exécutées si le premier point
        ' et/ou le deuxième point n' est pas encore entré

        If HaveSecondPoint = False Then
            ' Point checks come before object checks in this chain, so a nearby existing point
            ' always takes the prompt over nearby objects.
            If close_points.points.Count = 1 And PannelPointIsDisplayed = False And HaveFirstPoint = False Then
                ' si close_point compte un seul point et que pannel_point n' est pas
                ' affiché et que le premier point n' est pas encore affecté et que le deuxième point
                ' n' est pas entré, une invite peut être donnée en fonction de 3 conditions

                ' 3 conditions possibles: 
                ' soit le deuxième point n' est pas défini alors 
                ' l' utilisateur risque potentiellement de fixer le deuxième point sur ce point
                ' existant gràce au treeview. En fait, il peut aussi simplement cliquer sur le point pour le 
                ' désigner comme deuxième point de la transformation.
                Display_Label_Message(close_points.points.Item(1), "De ce point ?")
            ElseIf close_points.points.Count = 1 And PannelPointIsDisplayed = False And HaveFirstPoint = True Then
                ' soit le deuxième point est défini 
                ' Dans ce cas, le deuxième point n' est pas correctement défini si le point proche en est un 
                ' Ce cas risque de se produire si l' utilisateur effectue plusieurs transformations successives 
                ' Après chaque transformation chaque point défini previament par le premier point
                ' risque d' être trop proche de leur homologue transformés par le
                ' point r. Il y a donc deux points qui sont confondus : 
                Dim this_point As Point_Figure
                this_point = close_points.points.Item(1)
                ' Coordinates are compared exactly, so the prompt is skipped only when the single
                ' close point sits at the very same position as the first point; a point that is
                ' merely near it still gets the prompt.
                If this_point.xx <> point_courant.xx Or this_point.yy <> point_courant.yy Then
                    ' Dans ce cas, le deuxième point est défini en cliquant sur le point 
                    Display_Label_Message(this_point, "Par rapport à ce point ?")
                End If
            ElseIf close_points.points.Count > 1 And PannelPointIsDisplayed = False And HaveFirstPoint = False Then
                ' S' il y a plus de deux points, et si le pannel de points n' est pas affiché et que le premier point ne l' est pas encore 
                ' et si le deuxième point n' est pas encore entré 
                ' L' utilisateur risque de choisir le deuxième point sur la page d' affichage par un clic
                Display_Label_Message(close_points.points.Item(1), "Quel point ?")
            ElseIf close_points.points.Count > 1 And PannelPointIsDisplayed = False And HaveFirstPoint = True Then
                ' S' il y a plus de deux points, et si le pannel de points n' est pas affiché et que le premier point l' est 
                ' et que le deuxieme point n' est pas entré
                ' L' utilisateur risque de choisir le deuxième point sur la page d' affichage par un clic
                ' et que le deuxieme point n' existe pas
                Display_Label_Message(close_points.points.Item(1), "Par rapport à quel point ?")
            ElseIf close_objects.objets.Count = 1 And PannelObjectIsDisplayed = False Then
                Dim this_object As Objet
                this_object = close_objects.objets.Item(1)
                Dim a_point As Point_Figure
                ' The nearest point is measured from the cursor copy of the point currently being
                ' entered: the first point before it is fixed, the second one after.
                If HaveFirstPoint = False Then
                    a_point = Nearest_Point(this_object, point_courant)
                Else
                    a_point = Nearest_Point(this_object, point_courant_2)
                End If
                ' A "cote" object is announced by its parent type, not by its own type.
                If this_object.type <> "cote" Then
                    Display_Label_Message(a_point, this_object.type)
                Else
                    Display_Label_Message(a_point, this_object.type_parent)
                End If
                ' S'il y a un seule objet proche et que le pannel n'est pas affiché
                ' l'utilisateur peut sélectionner cet objet
            ElseIf close_objects.objets.Count > 1 And PannelObjectIsDisplayed = False And HaveFirstPoint = False Then
                ' S'il y a pluieurs objet proches et que le pannel n'est pas affiché
                ' l'utilisateur peut avoir l'intention de sélectionner un  objet seul  ou de trouver une 
                ' intersection. Pour lever cette ambiguité, il suffit d'afficher le message
                ' de rappel.
                ' Si elle est intéressante on affichera le pannel d'objet avec le protagoniste de cette intersection 
                ' Il y a deux problèmes à résoudre: - d'abord , effectuer un passage systematique sur chaque 
                '                                       objet proche afin de construire l'ensemble des intersections possibles
                '                                       (2 objets proches distinct = une intersection) 
                '                                       En fonction de l'analyse de cet ensemble, un message peut être donné
                '                                       alors à l'utilisateur
                '                  - ensuite, provoquer l'affichage du pannel-object 
                If select_intersection = False Then
                    ' c'est la première étape
                    close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)
                    ' Exactly two entries give the single-intersection prompt. Any other non-zero
                    ' count, one included, gives the multiple-intersection prompt.
                    If close_intersections.objets_s.Count = 0 And HaveFirstPoint = False Then
                        Display_Label_Message(point_courant, "De quel objet ?")
                        ' si aucun objet proches et que le premier point est pas encore affecté 
                        ' on affiche un message  invitant à sélectionner un objet puisque c'est le premier point
                    ElseIf close_intersections.objets_s.Count = 0 And HaveFirstPoint = True Then
                        Display_Label_Message(point_courant, "Sur quel objet ?")
                        ' si aucun objet proches et que le premier point est défini 
                        ' on affiche un message  invitant à sélectionner un objet
                    ElseIf close_intersections.objets_s.Count = 2 Then
                        ' Only the first intersection is kept in objet_s_courant, for use when the
                        ' object panel is shown.
                        objet_s_courant = close_intersections.objets_s.Item(1)
                        Display_Label_Message(point_courant, "A cette intersection ?")
                    Else
                        ' il n'existe pas une seule intersection mais plusieurs
                        objet_s_courant = close_intersections.objets_s.Item(1)
                        Display_Label_Message(point_courant, "A l'intersection de ?")
                    End If
                ElseIf select_intersection = True Then
                    ' c'est la deuxième étape
                    Show_Pannel_Object(point_courant)
                End If
            Else
                Release_Label_Message()
            End If
            ' si le deuxième point est défini
        Else
            ' Si le deuxième point est défini alors on n'effectue  pas la détection d'intersections
            ' car il n'existe pas de droite.
            ' On détecte donc simplement un objet proche.
            close_objects = Close_To_Existing_Objets(point_souris)
            ' Only exactly one close object changes the prompt. With zero or several objects, no
            ' Release_Label_Message call is made here, so whatever label is already displayed
            ' stays.
            If close_objects.objets.Count = 1 Then

                If MDIParent1.type_d_operation = "draw_homothetie" Then
                    Display_Label_Message(point_courant_0, "Selon ce rapport ?")
                    ' A partir de cet instant, le troisième point est totalement défini de manière statique
                Else
                    Display_Label_Message(point_courant_0, "Selon cet angle ?")
                    ' A partir de cet instant, le troisième point est totalement défini de manière statique
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' cette procédure intervient entre la sélection du premier point jusqu'à la fin de l'operation par le double-clic
    ''' si symétrie axiale : le premier point (variables propres: point_courant) 
    '''                       le deuxième point (variables propres: point_courant_2)
    ''' si symétrie centrale : le deuxième point est cherché sur un vecteur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub mouse_move_draw_sym_d_t()
        ' Cette procédure est appelée à chaque mouvement de souris pendant l' opération
        ' de manière à procurer un maximum d' informations à l' utilisateur et éviter qu' il ne choississe
        ' un point et qu' il n' en soit pas satisfait.
        ' point_courant si pas de mouvement de souris pendant que le bouton était enfoncé ( Click en fait)
        If PannelPointIsDisplayed = False And PannelObjectIsDisplayed = False And select_intersection = False Then
            If HaveFirstPoint = False Then
                ' le premier point est défini avec la souris 
                point_courant = New Point_Figure(point_souris)
                FirstPoint = point_souris
                close_points = Close_To_Existing_Points(point_souris)
                close_objects = Close_To_Existing_Objets(point_souris)
            Else
                ' le deuxième point est défini si le point est sur un objet
                point_courant_2 = New Point_Figure(point_souris)
                SecondPoint = point_souris
                ' The search uses SecondPoint, which holds the same position as point_souris at
                ' this moment.
                close_points = Close_To_Existing_Points(SecondPoint)
                ' la limitation de la recherche des points proches à la cote est désactivée
                ' seule la limitation à une ligne est activée
                ' la pb est relatif à la détection de la droite candidate
                If MDIParent1.type_d_operation = "draw_sym_d" Then
                    close_objects = Close_To_Existing_Lines(SecondPoint)
                Else
                    ' dans le cas d'un symétrique centrale, le point ne peut être sur une droite
                    ' Ce deuxième point est défini dès le mouvement de la souris
                    close_objects = Close_To_Existing_Vecteurs(SecondPoint)
                End If
            End If
        End If

        ' Existing points are offered only before the first point is fixed. After that, nearby
        ' points never produce a prompt here.
        If close_points.points.Count = 1 And PannelPointIsDisplayed = False And HaveFirstPoint = False Then
            ' si close_point compte un seul point et que pannel_point n' est pas
            ' affiché et que le premier point n' est pas encore affecté
            ' alors l'utilisateur risque potentiellement de placer le point sur ce point
            ' existant gràce au treeview
            Display_Label_Message(close_points.points.Item(1), "De ce point ?")
        ElseIf close_points.points.Count > 1 And PannelPointIsDisplayed = False And HaveFirstPoint = False Then
            ' S' il y a plus de deux points, et si le pannel de points n' est pas affiché et que le premier point ne l' est pas encore affiché
            ' L' utilisateur risque de choisir le point sur la page d' affichage par un clic
            Display_Label_Message(close_points.points.Item(1), "Quel point ?")
        ElseIf close_objects.objets.Count = 1 And PannelObjectIsDisplayed = False Then
            Dim this_object As Objet
            this_object = close_objects.objets.Item(1)
            Dim a_point As Point_Figure
            If HaveFirstPoint = False Then
                a_point = Nearest_Point(this_object, point_courant)
                If this_object.type = "cote" Then
                    Display_Label_Message(a_point, this_object.type_parent)
                Else
                    Display_Label_Message(a_point, this_object.type)
                End If
            Else
                ' After the first point is fixed, the object's own type is shown, even for a
                ' "cote".
                a_point = Nearest_Point(this_object, point_courant_2)
                Display_Label_Message(a_point, this_object.type)
            End If
            ' S'il y a un seul objet et que le pannel n'est pas affiché
            ' l'utilisateur peut cliquer pour sélectionner cet objet
        ElseIf close_objects.objets.Count > 1 And PannelObjectIsDisplayed = False And HaveFirstPoint = False Then
            ' S'il y a pluieurs objet proches et que le pannel n'est pas affiché
            ' l'utilisateur peut avoir deux intentions: 
            ' - sélectionner un objet simple
            ' - sélectionner une intersection
            ' Pour lever cette ambiguité, il suffit d'afficher le message
            ' de rappel.
            ' Si une intersection est intéressante on affichera le pannel d'objet avec le protagoniste de cette intersection 
            ' Il y a deux problèmes à résoudre: - d'abord , effectuer un passage systematique sur chaque 
            '                                       objet proche afin de construire l'ensemble des intersections possibles
            '                                       (2 objets proches distinct = une intersection) 
            '                                       En fonction de l'analyse de cet ensemble, un message peut être donné
            '                                       alors à l'utilisateur
            '                  - ensuite, provoquer l'affichage du pannel-object 
            If select_intersection = False Then
                ' c'est la première étape
                close_intersections = Close_To_Existing_Intersections(close_objects, point_courant)
                ' With no intersection among several nearby objects, the user is asked to choose
                ' one object.
                If close_intersections.objets_s.Count = 0 Then
                    Display_Label_Message(point_courant, "De quel objet ?")
                ElseIf close_intersections.objets_s.Count = 2 Then
                    objet_s_courant = close_intersections.objets_s.Item(1)
                    Display_Label_Message(point_courant, "A cette intersection ?")
                Else
                    objet_s_courant = close_intersections.objets_s.Item(1)
                    Display_Label_Message(point_courant, "A l'intersection de ?")
                End If
            ElseIf select_intersection = True Then
                ' c'est la deuxième étape
                Show_Pannel_Object(point_courant)
            End If
        ElseIf close_objects.objets.Count > 1 And PannelObjectIsDisplayed = False And HaveFirstPoint = True Then
            If MDIParent1.type_d_operation = "draw_sym_d" Then
                Display_Label_Message(point_courant_2, "Par rapport à quelle ligne ?")
            Else
                Display_Label_Message(point_courant_2, "Par rapport à quel vecteur ?")
            End If
        Else
            Release_Label_Message()
        End If
    End Sub

End Class
