' Maps the kind of object under the pointer to a short French question that the form shows as a
' label, or to an empty string when that kind gets no prompt. The answer depends on shared form
' state: WhatMessage picks the prompt family, MDIParent1.type_d_operation picks the tool, and
' HaveFirstPoint, objet_courant.order and select_intersection pick the wording within it. Some
' branches also overwrite WhatMessage with "ThisLine" or "ThisSegment", so a call is not a pure
' lookup. Once that happens, later calls no longer reach the per-tool prompts and get the
' intersection prompt or an empty string.
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' s is a kind name such as "segment", "cercle" or "polygone_r". Every path ends in a Return,
    ''' so an unknown kind, tool or WhatMessage value yields "" rather than Nothing. Several kinds
    ''' share one answer throughout: droite, mediatrice, bissectrice, parallele and perpendiculaire
    ''' all read as a straight line, and cercle_3_points reads as cercle.
    ''' </summary>
    Public Function Get_Label_Text(ByVal s As String) As String
        ' "ThisObject" is the only value that reaches the per-tool prompts. It is tested before
        ' the other WhatMessage values and before select_intersection, so it wins even when
        ' select_intersection is True.
        If WhatMessage = "ThisObject" Then

            ' Each Case names one tool, or a group of tools that share identical wording. A tool
            ' that is not listed returns "" at the final Case Else.
            Select Case MDIParent1.type_d_operation
                Case "draw_parallele"
                    ' With objet_courant.order at 0, a line-like object is offered as the
                    ' direction to copy, and the call switches WhatMessage to "ThisLine". With any
                    ' other order, the same objects are only offered as places to put a point, and
                    ' WhatMessage is left alone.
                    If objet_courant.order = 0 Then
                        Select Case s
                            Case "cote"
                                ' Example: WhatMessage is "ThisObject", the tool is
                                ' draw_parallele, order is 0 and s is "cote". WhatMessage becomes
                                ' "ThisLine" and the label reads "Parallèle à ce côté ?". A second
                                ' call with the same arguments no longer matches "ThisObject", so
                                ' with select_intersection False it returns "".
                                WhatMessage = "ThisLine" : Return "Parallèle à ce côté ?"
                            Case "segment"
                                WhatMessage = "ThisLine" : Return "Parallèle à ce segment ?"
                            Case "demi_droite"
                                WhatMessage = "ThisLine" : Return "Parallèle à cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                WhatMessage = "ThisLine" : Return "Parallèle à cette droite ?"

                            Case "vecteur"
                                WhatMessage = "ThisLine" : Return "Parallèle à ce vecteur ?"
                            ' Circles give no direction, so even at order 0 they are offered only
                            ' as a place for a point, and WhatMessage is not changed.
                            Case "cercle", "cercle_3_points"
                                Return "Sur ce cercle ?"

                            ' Triangles, polygons and measures land here, so they get no prompt
                            ' while a parallel is being drawn.
                            Case Else
                                Return ""
                        End Select
                    Else
                        ' Past order 0, every listed kind is offered as a support for a point,
                        ' worded with "Sur".
                        Select Case s
                            Case "cote"
                                Return "Sur ce côté ?"
                            Case "segment"
                                Return "Sur ce segment ?"
                            Case "demi_droite"
                                Return "Sur cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                Return "Sur cette droite ?"

                            Case "vecteur"
                                Return "Sur ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "Sur ce cercle ?"

                            Case Else
                                Return ""
                        End Select
                    End If

                ' This branch mirrors the parallel branch case for case, with "Perpendiculaire" in
                ' place of "Parallèle". The two blocks must be edited together if both tools are
                ' to keep the same kind lists.
                Case "draw_perpendiculaire"
                    If objet_courant.order = 0 Then
                        Select Case s
                            Case "cote"
                                WhatMessage = "ThisLine" : Return "Perpendiculaire à ce côté ?"
                            Case "segment"
                                WhatMessage = "ThisLine" : Return "Perpendiculaire à ce segment ?"
                            Case "demi_droite"
                                WhatMessage = "ThisLine" : Return "Perpendiculaire à cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                WhatMessage = "ThisLine" : Return "Perpendiculaire à cette droite ?"

                            Case "vecteur"
                                WhatMessage = "ThisLine" : Return "Perpendiculaire à ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "Sur ce cercle ?"

                            Case Else
                                Return ""
                        End Select
                    Else
                        ' This is the same point-support list as the parallel tool uses past order
                        ' 0.
                        Select Case s
                            Case "cote"
                                Return "Sur ce côté ?"
                            Case "segment"
                                Return "Sur ce segment ?"
                            Case "demi_droite"
                                Return "Sur cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                Return "Sur cette droite ?"

                            Case "vecteur"
                                Return "Sur ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "Sur ce cercle ?"

                            Case Else
                                Return ""
                        End Select

                    End If

                ' Midpoint, perpendicular bisector, distance and unit all start from a two-ended
                ' shape. Before the first point, a side, segment or vector can be picked whole, and
                ' WhatMessage changes to "ThisSegment". After the first point, the same shapes are
                ' offered only as places for a point.
                Case "draw_milieu", "draw_mediatrice", "mesure_de_distance", "unite"
                    Select Case s

                        Case "cote"
                            If HaveFirstPoint = False Then
                                WhatMessage = "ThisSegment"
                                Return "De ce côté ?"
                            Else
                                Return "Sur ce côté ?"
                            End If

                        Case "segment"
                            If HaveFirstPoint = False Then
                                WhatMessage = "ThisSegment"
                                Return "De ce segment ?"
                            Else
                                Return "Sur ce segment ?"
                            End If

                        Case "vecteur"
                            If HaveFirstPoint = False Then
                                WhatMessage = "ThisSegment"
                                Return "De ce vecteur ?"
                            Else
                                Return "Sur ce vecteur ?"
                            End If

                        ' A half-line has only one end, so it is never picked whole here, whatever
                        ' HaveFirstPoint says, and WhatMessage stays as it is.
                        Case "demi_droite"
                            Return "Sur cette demi droite ?"

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            Return "Sur cette droite ?"

                        Case "cercle", "cercle_3_points"
                            Return "Sur ce cercle ?"

                        Case Else
                            Return ""
                    End Select

                ' These tools only need points. Every line-like kind and every circle is a place
                ' to put one, worded with "Sur", and nothing here changes WhatMessage. Triangles
                ' and polygons are not listed, so hovering one returns "", but a single side
                ' ("cote") still gets a prompt.
                Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle", "draw_cercle_3_points", "draw_point_sur_objet", "draw_bissectrice", "draw_triangle", "draw_polygone", "draw_polygone_r"
                    Select Case s
                        Case "cote"
                            Return "Sur ce côté ?"
                        Case "segment"
                            Return "Sur ce segment ?"
                        Case "demi_droite"
                            Return "Sur cette demi droite ?"

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            Return "Sur cette droite ?"

                        Case "vecteur"
                            Return "Sur ce vecteur ?"
                        Case "cercle", "cercle_3_points"
                            Return "Sur ce cercle ?"

                        Case Else
                            Return ""
                    End Select

                ' Homothety and rotation first take the figure to transform ("De ..."). Once
                ' HaveFirstPoint is True, they offer objects only as supports for a point ("Sur
                ' ..."). Neither phase touches WhatMessage. Unlike the point-only tools, "cote" is
                ' not listed, so a lone side returns "" in both phases, while whole triangles and
                ' polygons are accepted.
                Case "draw_homothetie", "draw_rotation"
                    If HaveFirstPoint = False Then
                        Select Case s
                            Case "polygone_r"
                                Return "De ce polygone régulier ?"
                            Case "polygone"
                                Return "De ce polygone ?"
                            Case "triangle"
                                Return "De ce triangle ?"
                            Case "segment"
                                Return "De ce segment ?"
                            Case "demi_droite"
                                Return "De cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                Return "De cette droite ?"

                            Case "vecteur"
                                Return "De ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "De ce cercle ?"

                            Case Else
                                Return ""
                        End Select
                    Else
                        Select Case s
                            Case "polygone_r"
                                Return "Sur ce polygone régulier ?"
                            Case "polygone"
                                Return "Sur ce polygone ?"
                            Case "triangle"
                                Return "Sur ce triangle ?"
                            Case "segment"
                                Return "Sur ce segment ?"
                            Case "demi_droite"
                                Return "Sur cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                Return "Sur cette droite ?"

                            Case "vecteur"
                                Return "Sur ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "Sur ce cercle ?"

                            Case Else
                                Return ""
                        End Select
                    End If

                ' Point symmetry uses exactly the same two lists as homothety and rotation.
                ' Because it is a separate branch, any edit to those lists must be repeated here.
                Case "draw_sym_p"
                    If HaveFirstPoint = False Then
                        Select Case s
                            Case "polygone_r"
                                Return "De ce polygone régulier ?"
                            Case "polygone"
                                Return "De ce polygone ?"
                            Case "triangle"
                                Return "De ce triangle ?"
                            Case "segment"
                                Return "De ce segment ?"
                            Case "demi_droite"
                                Return "De cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                Return "De cette droite ?"

                            Case "vecteur"
                                Return "De ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "De ce cercle ?"

                            Case Else
                                Return ""
                        End Select
                    Else
                        Select Case s
                            Case "polygone_r"
                                Return "Sur ce polygone régulier ?"
                            Case "polygone"
                                Return "Sur ce polygone ?"
                            Case "triangle"
                                Return "Sur ce triangle ?"
                            Case "segment"
                                Return "Sur ce segment ?"
                            Case "demi_droite"
                                Return "Sur cette demi droite ?"

                            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                                Return "Sur cette droite ?"

                            Case "vecteur"
                                Return "Sur ce vecteur ?"
                            Case "cercle", "cercle_3_points"
                                Return "Sur ce cercle ?"

                            Case Else
                                Return ""
                        End Select
                    End If

                ' Line symmetry splits by kind first and by phase second. Before the first point,
                ' any shape is offered as the figure to reflect. After it, line-like kinds become
                ' the mirror axis and WhatMessage switches to "ThisLine".
                Case "draw_sym_d"
                    Select Case s
                        ' For closed shapes, the second phase asks about a side. Unlike the "cote"
                        ' case below, it does not set WhatMessage, so the next call still uses the
                        ' tool prompts.
                        Case "polygone_r"
                            If HaveFirstPoint = False Then
                                Return "De ce polygone régulier ?"
                            Else
                                Return "Par rapport à ce côté ?"
                            End If
                        Case "polygone"
                            If HaveFirstPoint = False Then
                                Return "De ce polygone ?"
                            Else
                                Return "Par rapport à ce côté ?"
                            End If
                        Case "triangle"
                            If HaveFirstPoint = False Then
                                Return "De ce triangle ?"
                            Else
                                Return "Par rapport à ce côté ?"
                            End If
                        ' A lone side cannot be the figure to reflect: it returns "" before the
                        ' first point and only counts as an axis after it.
                        Case "cote"
                            If HaveFirstPoint = True Then
                                WhatMessage = "ThisLine" : Return "Par rapport à ce côté ?"
                            Else
                                Return ""
                            End If

                        Case "segment"
                            If HaveFirstPoint = False Then
                                Return "De ce segment ?"
                            Else
                                WhatMessage = "ThisLine" : Return "Par rapport à ce segment ?"
                            End If

                        Case "demi_droite"
                            If HaveFirstPoint = False Then
                                Return "De cette demi droite ?"
                            Else
                                WhatMessage = "ThisLine" : Return "Par rapport à cette demi droite ?"
                            End If

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            If HaveFirstPoint = False Then
                                Return "De cette droite ?"
                            Else
                                WhatMessage = "ThisLine" : Return "Par rapport à cette droite ?"
                            End If

                        Case "vecteur"
                            If HaveFirstPoint = False Then
                                Return "De ce vecteur ?"
                            Else
                                WhatMessage = "ThisLine" : Return "Par rapport à ce vecteur ?"
                            End If
                        ' Circles are offered as the figure in both phases and never as an axis.
                        Case "cercle", "cercle_3_points"
                            Return "De ce cercle ?"
                        Case Else
                            Return ""
                    End Select

                ' Translation follows the same figure-then-reference pattern as line symmetry,
                ' with the differences noted on the cases below.
                Case "draw_translation"
                    Select Case s
                        ' Regular and plain polygons get "De ..." in both phases, with no
                        ' HaveFirstPoint test. A triangle, by contrast, gets no prompt once the
                        ' first point exists.
                        Case "polygone_r"
                            Return "De ce polygone régulier ?"
                        Case "polygone"
                            Return "De ce polygone ?"
                        Case "triangle"
                            If HaveFirstPoint = False Then
                                Return "De ce triangle ?"
                            Else
                                Return ""
                            End If
                        ' After the first point, a side, segment, half-line, line or vector is
                        ' offered as the reference, and WhatMessage becomes "ThisLine". Before the
                        ' first point, a lone side gets no prompt.
                        Case "cote"
                            If HaveFirstPoint = True Then
                                WhatMessage = "ThisLine"
                                Return "Par rapport à ce côté ?"
                            Else
                                Return ""
                            End If
                        Case "segment"
                            If HaveFirstPoint = False Then
                                Return "De ce segment ?"
                            Else
                                WhatMessage = "ThisLine"
                                Return "Par rapport à ce segment ?"
                            End If
                        Case "demi_droite"
                            If HaveFirstPoint = False Then
                                Return "De cette demi droite ?"
                            Else
                                WhatMessage = "ThisLine"
                                Return "Par rapport à cette demi droite ?"
                            End If
                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            If HaveFirstPoint = False Then
                                Return "De cette droite ?"
                            Else
                                WhatMessage = "ThisLine"
                                Return "Par rapport à cette droite ?"
                            End If
                        Case "vecteur"
                            If HaveFirstPoint = False Then
                                Return "De ce vecteur ?"
                            Else
                                WhatMessage = "ThisLine"
                                Return "Par rapport à ce vecteur ?"
                            End If
                        ' Circles answer "De ce cercle ?" whatever the phase, and they never
                        ' change WhatMessage.
                        Case "cercle", "cercle_3_points"
                            Return "De ce cercle ?"
                        Case Else
                            Return ""
                    End Select

                ' Trace and the visibility and styling tools below name the object itself, with no
                ' preposition and no change to WhatMessage. A side ("cote") is not listed in any
                ' of them, so it returns "".
                Case "trace"
                    Select Case s
                        Case "triangle"
                            Return "Ce triangle ?"
                        Case "polygone"
                            Return "Ce polygone ?"
                        Case "polygone_r"
                            Return "Ce polygone régulier ?"
                        Case "segment"
                            Return "Ce segment ?"
                        Case "demi_droite"
                            Return "Cette demi droite ?"

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            Return "Cette droite ?"

                        Case "vecteur"
                            Return "Ce vecteur ?"
                        Case "cercle", "cercle_3_points"
                            Return "Ce cercle ?"
                        Case Else
                            Return ""
                    End Select

                ' Selection and deletion accept the widest set of kinds, adding area, angle and
                ' distance measures, numbers, text and labels to the geometric shapes.
                Case "selectionner", "supprimer"
                    Select Case s
                        Case "aire"
                            Return "Cette mesure d'aire ?"
                        Case "angle"
                            Return "Cette mesure d'angle ?"
                        Case "distance"
                            Return "Cette mesure de distance ?"
                        Case "triangle"
                            Return "Ce triangle ?"
                        Case "polygone"
                            Return "Ce polygone ?"
                        Case "polygone_r"
                            Return "Ce polygone régulier ?"
                        Case "nombre"
                            Return "Ce nombre ?"
                        Case "texte"
                            Return "Ce texte ?"
                        Case "etiquette"
                            Return "Cette étiquette ?"
                        Case "segment"
                            Return "Ce segment ?"
                        Case "demi_droite"
                            Return "Cette demi droite ?"

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            Return "Cette droite ?"

                        Case "vecteur"
                            Return "Ce vecteur ?"
                        Case "cercle", "cercle_3_points"
                            Return "Ce cercle ?"
                        Case Else
                            Return ""
                    End Select

                ' This uses the same list and wording as trace.
                Case "cacher_montrer"
                    Select Case s
                        Case "triangle"
                            Return "Ce triangle ?"
                        Case "polygone"
                            Return "Ce polygone ?"
                        Case "polygone_r"
                            Return "Ce polygone régulier ?"
                        Case "segment"
                            Return "Ce segment ?"
                        Case "demi_droite"
                            Return "Cette demi droite ?"

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            Return "Cette droite ?"

                        Case "vecteur"
                            Return "Ce vecteur ?"
                        Case "cercle", "cercle_3_points"
                            Return "Ce cercle ?"
                        Case Else
                            Return ""
                    End Select

                ' Line style, thickness and colour apply to the same kinds as trace and
                ' cacher_montrer.
                Case "appliquer_type_trait", "appliquer_epaisseur_trait", "appliquer_couleur_trait"
                    Select Case s
                        Case "triangle"
                            Return "Ce triangle ?"
                        Case "polygone"
                            Return "Ce polygone ?"
                        Case "polygone_r"
                            Return "Ce polygone régulier ?"
                        Case "segment"
                            Return "Ce segment ?"
                        Case "demi_droite"
                            Return "Cette demi droite ?"

                        Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                            Return "Cette droite ?"

                        Case "vecteur"
                            Return "Ce vecteur ?"
                        Case "cercle", "cercle_3_points"
                            Return "Ce cercle ?"

                        Case Else
                            Return ""
                    End Select

                ' Fill colour and area measurement prompt only for closed shapes, so only
                ' triangles, polygons and circles get a question. Open lines and sides return "".
                Case "appliquer_couleur_remplissage", "mesure_d_aire"
                    Select Case s
                        Case "triangle"
                            Return "Ce triangle ?"
                        Case "polygone"
                            Return "Ce polygone ?"
                        Case "polygone_r"
                            Return "Ce polygone régulier ?"
                        Case "cercle", "cercle_3_points"
                            Return "Ce cercle ?"
                        Case Else
                            Return ""
                    End Select

                ' Any tool not named above, including an empty type_d_operation, gets no prompt.
                Case Else
                    Return ""
            End Select


        ElseIf WhatMessage = "WhatIntersection" Or WhatMessage = "WhatObject" Or WhatMessage = "WhatSegment" Or WhatMessage = "WhatLine" Then
            ' These four WhatMessage states ask the user to pick one object outright, so the label
            ' names it with "Ce" or "Cette" and, unlike the tool branch, includes a lone side.
            ' WhatMessage is not changed here. "ThisLine" and "ThisSegment" do not match this
            ' test, so after the tool branch switches to one of them, the code continues to the
            ' select_intersection test.
            Select Case s
                Case "triangle"
                    Return "Ce triangle ?"
                Case "polygone"
                    Return "Ce polygone ?"
                Case "polygone_r"
                    Return "Ce polygone régulier ?"
                Case "cote"
                    Return "Ce côté ?"
                Case "segment"
                    Return "Ce segment ?"
                Case "vecteur"
                    Return "Ce vecteur ?"
                Case "demi_droite"
                    Return "Cette demi droite ?"

                Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                    Return "Cette droite ?"

                Case "cercle", "cercle_3_points"
                    Return "Ce cercle ?"

                Case Else
                    Return ""
            End Select

        ElseIf select_intersection = True Then
            ' This is reached only when WhatMessage matches none of the five values above and
            ' select_intersection is True. The label asks for the second object of an
            ' intersection, worded with "Avec". Measures, text and similar kinds fall to Case
            ' Else.
            Select Case s
                Case "triangle"
                    Return "Avec ce triangle ?"
                Case "polygone"
                    Return "Avec ce polygone ?"
                Case "polygone_r"
                    Return "Avec ce polygone régulier ?"
                Case "cote"
                    Return "Avec ce côté ?"
                Case "vecteur"
                    Return "Avec ce vecteur ?"
                Case "segment"
                    Return "Avec ce segment ?"
                Case "demi_droite"
                    Return "Avec cette demi droite ?"

                Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                    Return "Avec cette droite ?"

                Case "cercle", "cercle_3_points"
                    Return "Avec ce cercle ?"

                Case Else
                    Return ""
            End Select
        Else
            ' No prompt state is active, so nothing is offered whatever s is.
            Return ""
        End If
    End Function
End Class
