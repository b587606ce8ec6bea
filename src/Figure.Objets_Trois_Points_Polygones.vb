Partial Public Class Figure

    ''' <summary>
    ''' Dispatches on s; for triangle, circle and bisector s is also stored as the new object's
    ''' type, and a value matching no case does nothing.
    ''' </summary>
    Sub Add_Objet(ByVal s As String,
                            ByVal point_1 As Point_Figure,
                            ByVal point_2 As Point_Figure,
                            ByVal point_3 As Point_Figure)
        Select Case s
            Case "triangle"
                Dim objet_t As Objet
                ' The three copies supply the order values compared in the scan and become the
                ' points of the sides.
                Dim point_t_1 As New Point_Figure(point_1)
                Dim point_t_2 As New Point_Figure(point_2)
                Dim point_t_3 As New Point_Figure(point_3)
                Dim point_i_1 As Point_Figure
                Dim point_i_2 As Point_Figure
                Dim point_i_3 As Point_Figure
                Dim a As Boolean
                Dim i As Integer
                Dim obj As Objet
                ' a stays True until the first matching triangle is found; later iterations skip
                ' all work, so only that first match is made visible.
                a = True
                For i = 1 To Me.objets.Count
                    If a Then
                        obj = Me.objets(i)
                        If obj.type = "triangle" Then
                            ' A triangle's point_debut is its first side's first point, so
                            ' point_debut to point_debut + 2 are its vertices t1, t2, t3.
                            point_i_1 = Me.points.Item(obj.point_debut)
                            point_i_2 = Me.points.Item(obj.point_debut + 1)
                            point_i_3 = Me.points.Item(obj.point_debut + 2)
                            ' The six groups are the six permutations of the new vertices, so the
                            ' same three order values in any sequence count as the same triangle:
                            ' existing (5, 9, 7) matches new (7, 5, 9).
                            If (point_i_2.order = point_t_2.order And point_i_3.order = point_t_3.order And _
                                point_i_1.order = point_t_1.order) Or (point_i_2.order = point_t_2.order And _
                                point_i_3.order = point_t_1.order And point_i_1.order = point_t_3.order) Or _
                                (point_i_2.order = point_t_3.order And point_i_3.order = point_t_1.order And _
                                point_i_1.order = point_t_2.order) Or (point_i_2.order = point_t_3.order And _
                                point_i_3.order = point_t_2.order And point_i_1.order = point_t_1.order) Or _
                                (point_i_2.order = point_t_1.order And point_i_3.order = point_t_3.order And _
                                point_i_1.order = point_t_2.order) Or (point_i_2.order = point_t_1.order And _
                                point_i_3.order = point_t_2.order And point_i_1.order = point_t_3.order) Then
                                Me.objets(i).visible = True
                                a = False
                            End If
                        End If
                    End If
                Next i
                ' Nothing matched, so the triangle is built from three sides and then a parent
                ' object that owns their points.
                If a = True Then
                    ' The two-point overload appends a side object and its two points; the second
                    ' side runs t3 to t2, which gives the point sequence the order links below
                    ' rely on.
                    Add_Objet("cote", point_t_1, point_t_2)
                    Add_Objet("cote", point_t_3, point_t_2)
                    ' After the second side the points end t1, t2, t3, t2. The repeated t2 takes
                    ' the first t2's index as its order, the next link of that vertex's chain.
                    Me.points.Item(Me.points.Count).order = Me.points.Count - 2
                    Add_Objet("cote", point_t_3, point_t_1)
                    ' After the third side the last six points are t1, t2, t3, t2, t3, t1 (Count -
                    ' 5 to Count). The repeated t3 and t1 take the indices of their first copies.
                    Me.points.Item(Me.points.Count - 1).order = Me.points.Count - 3
                    Me.points.Item(Me.points.Count).order = Me.points.Count - 5
                    objet_t = New Objet()
                    objet_t.type = s
                    objet_t.visible = True
                    ' Set before Add, so it equals the position the triangle will take in objets.
                    objet_t.order = Me.objets.Count + 1
                    ' With 10 points before the sides, the six side points are 11 to 16, so
                    ' point_debut is 11 (t1), 12 is t2 and point_fin 13 is t3.
                    objet_t.point_debut = Me.points.Count - 5
                    objet_t.point_fin = objet_t.point_debut + 2
                    Me.objets.Add(objet_t)
                    ' Attributes are applied to the triangle, now the last object.
                    appliquer_attributs_objet(Me.objets.Count)
                    ' Counting back one, two and three from the triangle reaches the three sides
                    ' appended above, which this indexing takes to be one object per call.
                    Me.objets.Item(Me.objets.Count - 1).type_parent = "triangle"
                    Me.objets.Item(Me.objets.Count - 2).type_parent = "triangle"
                    Me.objets.Item(Me.objets.Count - 3).type_parent = "triangle"
                    ' Each side's ordre_parent is the triangle's position, Count after the Add.
                    Me.objets.Item(Me.objets.Count - 1).ordre_parent = Me.objets.Count
                    Me.objets.Item(Me.objets.Count - 2).ordre_parent = Me.objets.Count
                    Me.objets.Item(Me.objets.Count - 3).ordre_parent = Me.objets.Count
                End If

            Case "cercle_3_points"
                Dim objet_cercle As Objet
                ' The centre is computed from the three points and stored first, before the three
                ' points themselves.
                Dim point_centre As New Point_Figure(Get_Circle_Center(point_1, point_2, point_3))
                Dim point_cercle_1 As New Point_Figure(point_1)
                Dim point_cercle_2 As New Point_Figure(point_2)
                Dim point_cercle_3 As New Point_Figure(point_3)
                Dim point_courant_1 As Point_Figure
                Dim point_courant_2 As Point_Figure
                Dim point_courant_3 As Point_Figure
                Dim s2 As Boolean
                Dim h As Integer
                Dim obj1 As Objet

                s2 = True
                For h = 1 To Me.objets.Count
                    If s2 = True Then
                        obj1 = Me.objets.Item(h)
                        If obj1.type = "cercle_3_points" Then
                            ' A circle's points are centre, p1, p2, p3 from point_debut on, so the
                            ' comparison reads from point_debut + 1 and skips the centre.
                            point_courant_1 = Me.points.Item(obj1.point_debut + 1)
                            point_courant_2 = Me.points.Item(obj1.point_debut + 2)
                            point_courant_3 = Me.points.Item(obj1.point_debut + 3)

                            ' All six permutations are tested, so any ordering of the same three
                            ' defining points matches an existing circle.
                            If (point_courant_1.order = point_cercle_1.order And _
                                point_courant_2.order = point_cercle_2.order And _
                                point_courant_3.order = point_cercle_3.order) Or _
                               (point_courant_1.order = point_cercle_1.order And _
                                point_courant_2.order = point_cercle_3.order And _
                                point_courant_3.order = point_cercle_2.order) Or _
                               (point_courant_1.order = point_cercle_2.order And _
                                point_courant_2.order = point_cercle_3.order And _
                                point_courant_3.order = point_cercle_1.order) Or _
                               (point_courant_1.order = point_cercle_2.order And _
                                point_courant_2.order = point_cercle_1.order And _
                                point_courant_3.order = point_cercle_3.order) Or _
                               (point_courant_1.order = point_cercle_3.order And _
                                point_courant_2.order = point_cercle_2.order And _
                                point_courant_3.order = point_cercle_1.order) Or _
                               (point_courant_1.order = point_cercle_3.order And _
                                point_courant_2.order = point_cercle_1.order And _
                                point_courant_3.order = point_cercle_2.order) Then

                                Me.objets(h).visible = True
                                ' The centre point at point_debut is made visible along with the
                                ' circle.
                                Me.points.Item(obj1.point_debut).visible = True
                                s2 = False
                            End If
                        End If
                    End If
                Next h
                If s2 = True Then
                    objet_cercle = New Objet()
                    objet_cercle.type = s
                    objet_cercle.visible = True
                    objet_cercle.order = Me.objets.Count + 1
                    ' point_debut is Count + 1 before any point is added, so the four Add_Point
                    ' calls below fill point_debut to point_debut + 3: with 20 points they are 21
                    ' to 24.
                    objet_cercle.point_debut = Me.points.Count + 1
                    objet_cercle.point_fin = objet_cercle.point_debut + 3
                    Me.objets.Add(objet_cercle)
                    ' Attributes are applied before the points are appended; point_debut already
                    ' reserves their positions.
                    appliquer_attributs_objet(Me.objets.Count)
                    Me.Add_Point(point_centre)
                    Me.Add_Point(point_cercle_1)
                    Me.Add_Point(point_cercle_2)
                    Me.Add_Point(point_cercle_3)
                End If


            Case "bissectrice"
                Dim objet_b As Objet
                Dim point_b_1 As New Point_Figure(point_1)
                ' The fourth point comes from get_quatrieme_point with s = "bissectrice" and is
                ' flagged as a construction point below.
                Dim point_b_4 As New Point_Figure(get_quatrieme_point(s, point_1, point_2, point_3))
                Dim point_b_2 As New Point_Figure(point_2)
                Dim point_b_3 As New Point_Figure(point_3)
                Dim point_dem_1 As Point_Figure
                Dim point_dem_2 As Point_Figure
                Dim point_dem_3 As Point_Figure
                Dim ss As Boolean
                Dim k As Integer
                Dim obj2 As Objet

                point_b_4.construction = True
                ss = True
                For k = 1 To Me.objets.Count
                    If ss Then
                        obj2 = Me.objets(k)
                        If obj2.type = "bissectrice" Then
                            ' Stored order is b1, b4, b2, b3, so point_debut, + 2 and + 3 are the
                            ' three given points and the constructed point is skipped.
                            point_dem_1 = Me.points.Item(obj2.point_debut)
                            point_dem_2 = Me.points.Item(obj2.point_debut + 2)
                            point_dem_3 = Me.points.Item(obj2.point_debut + 3)
                            ' The first point must match exactly while the other two may swap:
                            ' existing (A, B, C) matches new (A, C, B) but not (B, A, C).
                            If (point_dem_1.order = point_b_1.order And point_dem_2.order = point_b_2.order And _
                                point_dem_3.order = point_b_3.order) Or (point_dem_1.order = point_b_1.order And _
                                point_dem_2.order = point_b_3.order And point_dem_3.order = point_b_2.order) Then
                                Me.objets(k).visible = True
                                Me.points.Item(obj2.point_debut).visible = True
                                ss = False
                            End If
                        End If
                    End If
                Next k
                If ss = True Then
                    objet_b = New Objet()
                    objet_b.type = s
                    objet_b.visible = True
                    objet_b.order = Me.objets.Count + 1
                    ' Four points follow in the order b1, b4, b2, b3, so point_fin is point_debut
                    ' + 3.
                    objet_b.point_debut = Me.points.Count + 1
                    objet_b.point_fin = objet_b.point_debut + 3
                    objet_b.line = True
                    Me.objets.Add(objet_b)
                    appliquer_attributs_objet(Me.objets.Count)
                    Me.Add_Point(point_b_1)
                    Me.Add_Point(point_b_4)
                    Me.Add_Point(point_b_2)
                    Me.Add_Point(point_b_3)
                End If

            Case "parallele"
                '--------------------------------------------------------------
                ' Les parametres d'entree : 
                ' - Le point par lequel doit passer la parallele
                ' - Un point qui appartient a la droite a laquelle la parallele
                ' doit etre parallele
                ' - Un point qui apparatient a la droite a laquelle la parallele
                ' doit etre parallele
                '--------------------------------------------------------------
                Dim point_parallele_1 As Point_Figure = point_1
                Dim point_parallele_4 As Point_Figure = point_2
                Dim point_parallele_2 As Point_Figure = point_3

                ' point_2 and point_3 are copied to form the reference pair the parallel is taken
                ' to; point_1 is the through point.
                point_parallele_4 = New Point_Figure(point_parallele_4)
                point_parallele_2 = New Point_Figure(point_parallele_2)
                Dim longueur As Double
                Dim point_courant_0 As Point_Figure
                Dim point_courant_4 As Point_Figure
                Dim point_courant_2 As Point_Figure
                Dim so As Boolean
                Dim k As Integer
                Dim obj As Objet
                ' A reference pair at zero distance gives no direction, so nothing is shown or
                ' added.
                longueur = Distance(point_parallele_4, point_parallele_2)
                If longueur > 0 Then
                    so = True
                    ' so stays True until the first match; later iterations skip all work.
                    For k = 1 To Me.objets.Count
                        If so Then
                            obj = Me.objets(k)
                            If obj.type = "parallele" Then
                                point_courant_0 = Me.points.Item(obj.point_debut)
                                point_courant_4 = Me.points.Item(obj.point_debut + 2)
                                point_courant_2 = Me.points.Item(obj.point_debut + 3)
                                ' Same layout as the bisector: through point at point_debut,
                                ' reference pair at + 2 and + 3; the through point must match and
                                ' the pair may be in either order.
                                If (point_courant_0.order = point_parallele_1.order And point_courant_4.order = point_parallele_4.order And point_courant_2.order = point_parallele_2.order) Or _
                                (point_courant_0.order = point_parallele_1.order And point_courant_4.order = point_parallele_2.order And point_courant_2.order = point_parallele_4.order) Then
                                    Me.objets(k).visible = True
                                    Me.points.Item(obj.point_debut).visible = True
                                    so = False
                                End If
                                'Si la parallele a tracer a ses deux parties parallele a la
                                '  meme droite et que les 2 droites auxquelles elles doivent 
                                ' etre paralleles sont les memes 
                            ElseIf (obj.type = "mediatrice" Or obj.type = "perpendiculaire") And MDIParent1.objet_courant_F.type = "perpendiculaire" Then
                                point_courant_0 = Me.points.Item(obj.point_debut)
                                point_courant_4 = Me.points.Item(obj.point_debut + 2)
                                point_courant_2 = Me.points.Item(obj.point_debut + 3)
                                Dim point_objet_c_0, point_objet_c_1 As Point_Figure
                                point_objet_c_0 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 2), Point_Figure)
                                point_objet_c_1 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 3), Point_Figure)
                                If (point_courant_0.order = point_parallele_1.order And point_objet_c_0.order = point_courant_4.order And point_objet_c_1.order = point_courant_2.order) Or _
                                (point_courant_0.order = point_parallele_1.order And point_objet_c_1.order = point_courant_4.order And point_objet_c_0.order = point_courant_2.order) Then
                                    Me.objets(k).visible = True
                                    Me.points.Item(obj.point_debut).visible = True
                                    so = False
                                End If

                            End If
                        End If
                    Next k
                    If so Then
                        ' When MDIParent1.objet_courant_F is one of the three line kinds, the new
                        ' line is built relative to that object and not from point_2 and point_3.
                        If MDIParent1.objet_courant_F.type = "perpendiculaire" Or MDIParent1.objet_courant_F.type = "mediatrice" Or MDIParent1.objet_courant_F.type = "parallele" Then
                            point_courant_0 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut), Point_Figure)
                            Dim point_courant_1 As Point_Figure
                            point_courant_1 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 1), Point_Figure)
                            point_courant_4 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 2), Point_Figure)
                            point_courant_2 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 3), Point_Figure)
                            point_courant_4 = New Point_Figure(point_courant_4)
                            point_courant_2 = New Point_Figure(point_courant_2)
                            ' The constructed point is taken parallel to objet_courant_F's own
                            ' first two points, through point_1.
                            Dim point_parallele_3 As New Point_Figure(get_quatrieme_point("parallele", point_parallele_1, _
                                                                                    point_courant_0, point_courant_1))
                            ' The new point and the copies of objet_courant_F's reference pair are
                            ' flagged as construction points.
                            point_parallele_3.construction = True
                            point_courant_4.construction = True
                            point_courant_2.construction = True
                            Dim objet_parallele As Objet

                            ' A line parallel to one perpendicular to the reference pair is itself
                            ' perpendicular to that pair, so the object is typed "perpendiculaire"
                            ' and keeps objet_courant_F's pair; a parallel to a parallel stays
                            ' "parallele" with the same pair.
                            If MDIParent1.objet_courant_F.type = "perpendiculaire" Or MDIParent1.objet_courant_F.type = "mediatrice" Then
                                objet_parallele = New Objet()
                                objet_parallele.type = "perpendiculaire"
                                objet_parallele.visible = True
                                objet_parallele.order = Me.objets.Count + 1
                                objet_parallele.point_debut = Me.points.Count + 1
                                objet_parallele.point_fin = objet_parallele.point_debut + 3
                                objet_parallele.line = True
                                Me.objets.Add(objet_parallele)
                                appliquer_attributs_objet(Me.objets.Count)
                            ElseIf MDIParent1.objet_courant_F.type = "parallele" Then
                                Dim objet_parallele_0 As New Objet()
                                objet_parallele_0.type = "parallele"
                                objet_parallele_0.visible = True
                                objet_parallele_0.order = Me.objets.Count + 1
                                objet_parallele_0.point_debut = Me.points.Count + 1
                                objet_parallele_0.point_fin = objet_parallele_0.point_debut + 3
                                objet_parallele_0.line = True
                                Me.objets.Add(objet_parallele_0)
                                appliquer_attributs_objet(Me.objets.Count)
                            End If
                            ' Appended after the object in the order through point, constructed
                            ' point, reference pair, matching point_debut = Count + 1 set above.
                            Me.Add_Point(point_parallele_1)
                            Me.Add_Point(point_parallele_3)
                            Me.Add_Point(point_courant_4)
                            Me.Add_Point(point_courant_2)
                        Else
                            ' With no line kind current, the parallel is built from point_2 and
                            ' point_3 directly, in the same four-point layout.
                            Dim point_parallele_3 As New Point_Figure(get_quatrieme_point("parallele", point_parallele_1, _
                                                                                    point_parallele_4, point_parallele_2))
                            point_parallele_3.construction = True
                            point_parallele_4.construction = True
                            point_parallele_2.construction = True
                            Dim objet_parallele_0 As New Objet()
                            objet_parallele_0.type = "parallele"
                            objet_parallele_0.visible = True
                            objet_parallele_0.order = Me.objets.Count + 1
                            objet_parallele_0.point_debut = Me.points.Count + 1
                            objet_parallele_0.point_fin = objet_parallele_0.point_debut + 3
                            objet_parallele_0.line = True
                            Me.objets.Add(objet_parallele_0)
                            appliquer_attributs_objet(Me.objets.Count)
                            Me.Add_Point(point_parallele_1)
                            Me.Add_Point(point_parallele_3)
                            Me.Add_Point(point_parallele_4)
                            Me.Add_Point(point_parallele_2)
                        End If
                    End If
                End If

            Case "perpendiculaire"
                Dim point_perpendiculaire_1 As Point_Figure = point_1
                Dim point_perpendiculaire_4 As Point_Figure = point_2
                Dim point_perpendiculaire_2 As Point_Figure = point_3
                ' Placeholder; each branch below replaces it before it is used.
                Dim point_perpendiculaire_3 As New Point_Figure()
                ' All three inputs are copied, so the appended points are new Point_Figure
                ' objects.
                point_perpendiculaire_1 = New Point_Figure(point_perpendiculaire_1)
                point_perpendiculaire_4 = New Point_Figure(point_perpendiculaire_4)
                point_perpendiculaire_2 = New Point_Figure(point_perpendiculaire_2)
                Dim point_courant_0 As Point_Figure
                Dim point_courant_4 As Point_Figure
                Dim point_courant_2 As Point_Figure
                Dim valeur As Boolean
                Dim i As Integer
                Dim obj As Objet
                Dim longueur As Double
                ' A reference pair at zero distance gives no direction, so nothing is shown or
                ' added.
                longueur = Distance(point_perpendiculaire_4, point_perpendiculaire_2)
                If longueur > 0 Then
                    valeur = True
                    ' This loop has no early-exit flag: every matching object is made visible, and
                    ' valeur only records that at least one matched.
                    For i = 1 To Me.objets.Count
                        obj = Me.objets(i)
                        ' Perpendicular and mediatrice objects share the layout and the
                        ' comparison: through point fixed, reference pair in either order.
                        If obj.type = "perpendiculaire" Or obj.type = "mediatrice" Then
                            point_courant_0 = Me.points.Item(obj.point_debut)
                            point_courant_4 = Me.points.Item(obj.point_debut + 2)
                            point_courant_2 = Me.points.Item(obj.point_debut + 3)
                            If (point_courant_0.order = point_perpendiculaire_1.order And point_courant_4.order = point_perpendiculaire_4.order And _
                                point_courant_2.order = point_perpendiculaire_2.order) Or (point_courant_0.order = point_perpendiculaire_1.order And _
                                point_courant_4.order = point_perpendiculaire_2.order And point_courant_2.order = point_perpendiculaire_4.order) Then
                                Me.objets(i).visible = True
                                Me.points.Item(obj.point_debut).visible = True
                                valeur = False
                            End If
                            'Si la parallele a tracer a ses deux parties parallele a la
                            '  meme droite et que les 2 droites auxquelles elles doivent 
                            ' etre paralleles sont les memes 
                        ElseIf obj.type = "parallele" And MDIParent1.objet_courant_F.type = "perpendiculaire" Then
                            point_courant_0 = Me.points.Item(obj.point_debut)
                            point_courant_4 = Me.points.Item(obj.point_debut + 2)
                            point_courant_2 = Me.points.Item(obj.point_debut + 3)
                            Dim point_objet_c_0, point_objet_c_1 As Point_Figure
                            point_objet_c_0 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 2), Point_Figure)
                            point_objet_c_1 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 3), Point_Figure)
                            If (point_courant_0.order = point_perpendiculaire_1.order And point_objet_c_0.order = point_courant_4.order And _
                                point_objet_c_1.order = point_courant_2.order) Or (point_courant_0.order = point_perpendiculaire_1.order And _
                                point_objet_c_1.order = point_courant_4.order And point_objet_c_0.order = point_courant_2.order) Then
                                Me.objets(i).visible = True
                                Me.points.Item(obj.point_debut).visible = True
                                valeur = False
                            End If
                        End If

                    Next i
                    If valeur Then
                        If MDIParent1.objet_courant_F.type = "perpendiculaire" Or _
                            MDIParent1.objet_courant_F.type = "mediatrice" Or _
                            MDIParent1.objet_courant_F.type = "parallele" Then

                            ' objet_courant_F's reference pair at point_debut + 2 and + 3 is
                            ' copied and becomes the new object's pair.
                            point_courant_0 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut), Point_Figure)
                            point_courant_4 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 2), Point_Figure)
                            point_courant_2 = CType(Me.points.Item(MDIParent1.objet_courant_F.point_debut + 3), Point_Figure)
                            point_courant_4 = New Point_Figure(point_courant_4)
                            point_courant_2 = New Point_Figure(point_courant_2)
                            If MDIParent1.objet_courant_F.type = "perpendiculaire" Or _
                                MDIParent1.objet_courant_F.type = "mediatrice" Then

                                ' A perpendicular to a line already perpendicular to the reference
                                ' pair is parallel to that pair, so the point is built as a
                                ' parallel and the object is typed "parallele".
                                point_perpendiculaire_3 = New Point_Figure(get_quatrieme_point("parallele", _
                                        point_perpendiculaire_1, point_courant_4, point_courant_2))
                                Dim objet_parallele_p As New Objet()
                                objet_parallele_p.type = "parallele"
                                objet_parallele_p.visible = True
                                objet_parallele_p.order = Me.objets.Count + 1
                                objet_parallele_p.point_debut = Me.points.Count + 1
                                objet_parallele_p.point_fin = objet_parallele_p.point_debut + 3
                                objet_parallele_p.line = True
                                Me.objets.Add(objet_parallele_p)
                                appliquer_attributs_objet(Me.objets.Count)

                            ElseIf MDIParent1.objet_courant_F.type = "parallele" Then
                                ' A perpendicular to a line parallel to the reference pair is
                                ' perpendicular to that pair, so it is built and typed as a
                                ' perpendicular to the same pair.
                                point_perpendiculaire_3 = New Point_Figure(get_quatrieme_point("perpendiculaire", _
                                        point_perpendiculaire_1, point_courant_4, point_courant_2))
                                Dim objet_perpendiculaire As New Objet()
                                objet_perpendiculaire.type = "perpendiculaire"
                                objet_perpendiculaire.visible = True
                                objet_perpendiculaire.order = Me.objets.Count + 1
                                objet_perpendiculaire.point_debut = Me.points.Count + 1
                                objet_perpendiculaire.point_fin = objet_perpendiculaire.point_debut + 3
                                objet_perpendiculaire.line = True
                                Me.objets.Add(objet_perpendiculaire)
                                appliquer_attributs_objet(Me.objets.Count)
                            End If
                            ' The constructed point is copied before being flagged, and the
                            ' reference copies are flagged too.
                            Dim point_construit As New Point_Figure(point_perpendiculaire_3)
                            point_construit.construction = True
                            point_courant_4.construction = True
                            point_courant_2.construction = True
                            ' Appended in the shared layout: through point, constructed point,
                            ' reference pair.
                            Me.Add_Point(point_perpendiculaire_1)
                            Me.Add_Point(point_construit)
                            Me.Add_Point(point_courant_4)
                            Me.Add_Point(point_courant_2)
                        Else
                            ' With no line kind current, the perpendicular is built from point_2
                            ' and point_3 directly.
                            point_perpendiculaire_3 = New Point_Figure(get_quatrieme_point("perpendiculaire", _
                                                        point_perpendiculaire_1, point_perpendiculaire_4, point_perpendiculaire_2))
                            Dim point_construit As New Point_Figure(point_perpendiculaire_3)
                            point_construit.construction = True
                            point_perpendiculaire_4.construction = True
                            point_perpendiculaire_2.construction = True
                            Dim objet_perpendiculaire As New Objet()
                            objet_perpendiculaire.type = "perpendiculaire"
                            objet_perpendiculaire.visible = True
                            objet_perpendiculaire.order = Me.objets.Count + 1
                            objet_perpendiculaire.point_debut = Me.points.Count + 1
                            objet_perpendiculaire.point_fin = objet_perpendiculaire.point_debut + 3
                            objet_perpendiculaire.line = True
                            Me.objets.Add(objet_perpendiculaire)
                            appliquer_attributs_objet(Me.objets.Count)
                            Me.Add_Point(point_perpendiculaire_1)
                            Me.Add_Point(point_construit)
                            Me.Add_Point(point_perpendiculaire_4)
                            Me.Add_Point(point_perpendiculaire_2)
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Builds polygons from the points held in pS; p0 is used only by "polygone_r".
    ''' </summary>
    Sub Add_Objet(ByVal s As String,
                            ByVal pS As Point_Figure_S,
                            Optional ByVal p0 As Point_Figure = Nothing)

        Dim pt_courant1 As Point_Figure
        Dim pt_courant2 As Point_Figure
        Select Case s
            Case "polygone_r"
                ' n sides come from n + 1 points, side i joining point i and point i + 1.
                Dim n As Integer = (pS.points.Count - 1)
                For i = 1 To n
                    pt_courant1 = pS.points(i)
                    pt_courant2 = pS.points(i + 1)
                    ' Copies are passed, so the side points added are new Point_Figure objects.
                    pt_courant1 = New Point_Figure(pt_courant1)
                    pt_courant2 = New Point_Figure(pt_courant2)
                    Me.Add_Objet("cote", pt_courant1, pt_courant2)
                    Me.objets(Me.objets.Count).type_parent = "polygone_r"
                    ' With C0 objects before the loop, Count is C0 + i after side i, so every side
                    ' gets C0 + n + 2: for C0 = 4 and n = 3, sides at 5 to 7, p0's object at 8 and
                    ' the polygon at 9.
                    Me.objets(Me.objets.Count).ordre_parent = Me.objets.Count + n + 2 - i
                    If i > 1 Then
                        ' The first point of this side takes the previous side's last point's index
                        ' as its order, the next link of that vertex's chain.
                        Me.points.Item(Me.points.Count - 1).order = Me.points.Count - 2
                    End If

                Next i

                ' This closes the polygon: the last point takes the index of the first side point,
                ' Count - 2n + 1. For n = 3 the six side points span Count - 5 to Count. It must
                ' run before p0 is added, since it indexes the side points from the end.
                Me.points.Item(Me.points.Count).order = Me.points.Count - 2 * n + 1

                ' p0 is passed to the one-argument overload, and the object it appends last is
                ' tagged as part of the polygon.
                Me.Add_Objet(p0)
                Me.objets(Me.objets.Count).type_parent = "polygone_r"
                ' Count + 1 is the position the polygon object takes when appended below.
                Me.objets(Me.objets.Count).ordre_parent = Me.objets.Count + 1

                Dim objet_pol_r As New Objet()
                objet_pol_r.type = s
                objet_pol_r.visible = True
                objet_pol_r.order = Me.objets.Count + 1
                ' The range is taken after p0's object was added and spans Count - 2n to Count:
                ' for n = 3 and 20 points, 14 to 20.
                objet_pol_r.point_debut = Me.points.Count - 2 * n
                objet_pol_r.point_fin = Me.points.Count
                Me.objets.Add(objet_pol_r)
                ' Attributes are applied to the polygon, now the last object.
                appliquer_attributs_objet(Me.objets.Count)

            Case "polygone"
                Dim n As Integer = (pS.points.Count - 1)

                For i = 1 To n
                    pt_courant1 = pS.points(i)
                    pt_courant2 = pS.points(i + 1)
                    pt_courant1 = New Point_Figure(pt_courant1)
                    pt_courant2 = New Point_Figure(pt_courant2)
                    Me.Add_Objet("cote", pt_courant1, pt_courant2)
                    Me.objets(Me.objets.Count).type_parent = "polygone"
                    ' Count is C0 + i after side i, so every side gets C0 + n + 1, the polygon's
                    ' position: for C0 = 4 and n = 3, sides 5 to 7 and polygon 8.
                    Me.objets(Me.objets.Count).ordre_parent = Me.objets.Count + n - i + 1
                    If i > 1 Then
                        ' The first point of this side takes the previous side's last point's index
                        ' as its order, the next link of that vertex's chain.
                        Me.points.Item(Me.points.Count - 1).order = Me.points.Count - 2
                    End If


                Next i

                ' This closes the polygon: the last point takes the index of the first side point.
                Me.points.Item(Me.points.Count).order = Me.points.Count - 2 * n + 1


                Dim objet_pol As New Objet()
                objet_pol.type = s
                objet_pol.visible = True
                objet_pol.order = Me.objets.Count + 1
                ' The range covers exactly the 2n side points: for n = 3 and 12 points, 7 to 12.
                objet_pol.point_debut = Me.points.Count - 2 * n + 1
                objet_pol.point_fin = Me.points.Count
                Me.objets.Add(objet_pol)
                appliquer_attributs_objet(Me.objets.Count)

        End Select

    End Sub

End Class
