' Builds mirror images of figure objects under two transformations: reflection in a line
' (Add_Sym_d) and central symmetry about a point (Add_Sym_p). Add_Sym_d chooses a case by object
' type. It reflects each defining point through the point overload of Add_Sym_d, which leaves each
' image as the newest entry of points. It then rebuilds an object of the same type from those
' newest indices. Add_Sym_p computes 2·center − q and records the center and source point in the
' new object's transform, so a later request for the same pair is skipped.
Imports System.Math

Partial Public Class Figure

    ''' <summary>
    ''' n is the index of the object to reflect and line the index of the mirror line.
    ''' check_duplicate must agree and n must differ from line, otherwise nothing is added. Types
    ''' with no matching Case are ignored.
    ''' </summary>
    Public Sub Add_Sym_d(ByVal n As Integer, ByVal line As Integer)
        Dim v As Boolean
        v = check_duplicate(n, line, "sym_d")
        ' And does not short-circuit, so check_duplicate has already run before the range test on
        ' n.
        If n > 0 And n <= objets.Count And n <> line And v Then
            Dim o As Objet
            o = objets.Item(n)

            Select Case o.type

                Case "polygone"
                    Dim nb As Integer
                    Dim ff As Point_Figure
                    Dim o_s As Point_Figure_S
                    o_s = New Point_Figure_S()
                    ' Vertices are read at every second point from point_debut. For example, with
                    ' point_debut 10 and point_fin 17, nb is 8/2 = 4, so points 10, 12, 14 and 16
                    ' are reflected.
                    nb = (o.point_fin - o.point_debut + 1) / 2
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    ' Each call to the point overload appends its image, so
                    ' points.Item(points.Count) is always the image just made.
                    o_s.Add_Point(points.Item(points.Count))
                    ff = points.Item(points.Count)
                    For i As Integer = 1 To nb - 1
                        Add_Sym_d(points.Item(o.point_debut + 2 * i), line, "figure")
                        o_s.Add_Point(points.Item(points.Count))
                    Next
                    ' The first image is appended again to close the outline.
                    o_s.Add_Point(ff)
                    Add_Objet("polygone", o_s, Nothing)

                Case "polygone_r"
                    Dim nb As Integer
                    Dim ff As Point_Figure
                    Dim o_s As Point_Figure_S
                    Dim p As Point_Figure
                    o_s = New Point_Figure_S()
                    ' Here point_fin is not a vertex, so nb leaves it out. With point_debut 10 and
                    ' point_fin 18, nb is 4, giving vertices 10, 12, 14 and 16.
                    nb = (o.point_fin - o.point_debut) / 2
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    o_s.Add_Point(points.Item(points.Count))
                    ff = points.Item(points.Count)
                    p = New Point_Figure(ff)
                    For i As Integer = 1 To nb - 1
                        Add_Sym_d(points.Item(o.point_debut + 2 * i), line, "figure")
                        o_s.Add_Point(points.Item(points.Count))
                    Next
                    ' The image of point_fin is kept out of the vertex list and passed to
                    ' Add_Objet as the object's extra point, while the outline is closed with a
                    ' point built from the first image.
                    Add_Sym_d(points.Item(o.point_fin), line, "figure")
                    o_s.Add_Point(p)
                    Add_Objet("polygone_r", o_s, points.Item(points.Count))

                Case "triangle"
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    Add_Sym_d(points.Item(o.point_debut + 1), line, "figure")
                    Add_Sym_d(points.Item(o.point_debut + 2), line, "figure")
                    ' The three images are the last three points, hence Count-2 to Count.
                    Add_Objet("triangle", points.Count - 2, points.Count - 1, points.Count, "")

                Case "point"
                    ' Only this case and milieu call the overload without the "figure" argument.
                    Add_Sym_d(points.Item(o.point_debut), line)
                    appliquer_attributs_objet()

                Case "milieu"
                    ' For a midpoint, only point_fin is reflected.
                    Add_Sym_d(points.Item(o.point_fin), line)
                    appliquer_attributs_objet()

                Case "segment", "vecteur"
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    Add_Sym_d(points.Item(o.point_fin), line, "figure")
                    ' The two newest points are the images of the start and end points, in that
                    ' order.
                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    appliquer_attributs_objet()

                Case "droite"
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Sym_d(points.Item(o.point_fin), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    ' The flags are set again on whatever are now the last two points, after
                    ' Add_Objet has run.
                    points.Item(points.Count - 1).construction = True
                    points.Item(points.Count).construction = True
                    appliquer_attributs_objet()

                Case "demi_droite", "cercle"
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    Add_Sym_d(points.Item(o.point_fin), line, "figure")
                    ' Only the image of the second point is flagged as a construction point; the
                    ' image of the first point stays visible.
                    points.Item(points.Count).construction = True
                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    points.Item(points.Count).construction = True
                    appliquer_attributs_objet()

                Case "mediatrice"
                    Add_Sym_d(points.Item(o.point_fin - 1), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Sym_d(points.Item(o.point_fin), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    ' After Add_Objet, Count-3, Count-1 and Count are flagged, so Add_Objet is
                    ' expected to have appended points for this type.
                    points.Item(points.Count - 3).construction = True
                    points.Item(points.Count - 1).construction = True
                    points.Item(points.Count).construction = True
                    appliquer_attributs_objet()

                Case "parallele", "perpendiculaire", "bissectrice"
                    Add_Sym_d(points.Item(o.point_debut), line, "figure")
                    points.Item(points.Count).construction = True
                    ' Point point_debut + 1 is skipped; only offsets 0, 2 and 3 are reflected.
                    Add_Sym_d(points.Item(o.point_debut + 2), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Sym_d(points.Item(o.point_debut + 3), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")
                    points.Item(points.Count - 3).construction = True
                    points.Item(points.Count - 1).construction = True
                    points.Item(points.Count).construction = True
                    appliquer_attributs_objet()

                Case "cercle_3_points"
                    ' The points at offsets 1 to 3 are reflected, not point_debut itself.
                    Add_Sym_d(points.Item(o.point_debut + 1), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Sym_d(points.Item(o.point_debut + 2), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Sym_d(points.Item(o.point_debut + 3), line, "figure")
                    points.Item(points.Count).construction = True
                    Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")
                    points.Item(points.Count - 2).construction = True
                    points.Item(points.Count - 1).construction = True
                    points.Item(points.Count).construction = True
                    appliquer_attributs_objet()

            End Select

        End If
    End Sub

    ''' <summary>
    ''' q is the point to map and p the center. s, when not empty, lets q and p be the same point.
    ''' </summary>
    Public Sub Add_Sym_p(ByVal q As Point_Figure, ByVal p As Point_Figure, Optional ByVal s As String = "")
        'On ajoute d'abord une image de p par p (p'). Si l'image est déjà présente, c'est p' qui est récupéré. Sinon, p' est ajouté à la figure.

        'Définition de la variable de n° de l'image p (variable locale)
        Dim num_pi As Integer
        num_pi = 0

        'Préparation des éléments de l'objet courant (q') de type "sym_p"
        Dim pi As Objet

        'Préparation des éléments de l'objet courant (q')
        Dim objet_q_p As Objet
        ' b2 stays True until an existing image of q about p is found; b1 stays True until a point
        ' object built on p is found.
        Dim b1 As Boolean = True
        Dim b2 As Boolean = True
        Dim pi_ As New Point_Figure(p)

        Dim q_ As Point_Figure
        Dim p_objet As Objet
        Dim pi_po As New Objet_S
        Dim pi_pp As Point_Figure

        'Vérification que l'image de q par p n'existe pas déjà
        For i = 1 To objets.Count
            ' A match is an existing point whose transform holds a "sym_p" item on p as its first
            ' entry and q as its second entry, which is exactly what this method stores at its
            ' end.
            If b2 Then
                pi = objets.Item(i)
                If pi.transform.objets.Count <> 0 And pi.type = "point" Then
                    p_objet = pi.transform.objets.Item(1)
                    pi_pp = pi.transform.objets.Item(2)
                    If pi_pp.order = q.order And p_objet.type = "sym_p" And p_objet.point_debut = p.order Then b2 = False
                End If
            End If
        Next

        'Si q et p sont distincts et que l'image n'existe pas encore
        If (q.order <= 0 Or p.order <= 0 Or (q.order > 0 And p.order > 0 And (q.order <> p.order Or s <> ""))) And b2 Then

            ' This is reached only when no image exists yet, and either q or p is not yet in the
            ' figure, the two differ, or s is non-empty. When p's owning object is not a plain
            ' point, a point object on p is reused or created to stand for the center.
            If p.o.type <> "point" Then
                'Vérification que l'image par p de l'objet original p existe, repérée par b1, et récupération du numéro de l'image par p
                For i = 1 To objets.Count
                    If b1 Then
                        pi = objets.Item(i)
                        If pi.type = "point" And pi.point_debut = p.order Then b1 = False : num_pi = i
                    End If
                Next

                'Si l'objet n'existe pas encore
                If b1 Then
                    ' Add_Objet appends, so the last item of objets is the new center object.
                    Me.Add_Objet(p)
                    appliquer_attributs_objet()
                    objet_q_p = objets.Item(objets.Count)
                    objet_q_p = New Objet(objet_q_p)
                    'Sinon
                Else
                    objet_q_p = objets.Item(num_pi)
                    objet_q_p = New Objet(objet_q_p)

                End If
            Else
                ' When p already belongs to a point object, that object is used directly.
                objet_q_p = pi_.o
                objet_q_p = New Objet(objet_q_p)
            End If
            ' The type is set on the Objet that was just built from the center object, not on the
            ' object in the figure.
            objet_q_p.type = "sym_p"
            pi_po.Add_Objet(objet_q_p)

            'Si le point q n'est pas encore dans la figure (q.order = -1), on l'ajoute
            If q.order = -1 Then
                Me.Add_Objet(q)
                Me.appliquer_attributs_objet()
                ' After q is added, it becomes the newest point, and that entry is used as the
                ' source.
                q_ = points.Item(points.Count)
                q_ = New Point_Figure(q_)
                pi_po.Add_Objet(q_)
            Else
                ' Already in the figure, so q's own fields are used.
                q_ = New Point_Figure(q)
                pi_po.Add_Objet(q_)
            End If

            'Calcul de l'image de q par symétrie centrale de centre p
            Dim p_ As New Point_Figure
            ' This is central symmetry, image = 2·center − q. For example, center (3, 1) and q (5,
            ' 4) give (1, −2).
            p_.xx = 2 * pi_.xx - q_.xx
            p_.yy = 2 * pi_.yy - q_.yy
            p_.old_xx = p_.xx
            p_.old_yy = p_.yy
            p_ = New Point_Figure(p_)
            'Si l'image est confondue avec q, c'est un point de construction
            If p_.xx = q_.xx And p_.yy = q_.yy Then p_.construction = True

            'Ajout de q' dans Figure
            Me.Add_Objet(p_)
            ' Storing the center and source point here is what the duplicate scan above reads
            ' back.
            Me.objets.Item(objets.Count).transform = pi_po

            Me.appliquer_attributs_objet()
        End If
    End Sub

    Public Sub Add_Sym_p(ByVal n As Integer, ByVal p As Integer)
        ' Only p is range-checked; n is passed on unchecked.
        If p > 0 And p <= points.Count And n <> p Then
            Dim pp As Point_Figure
            pp = points.Item(p)
            pp = New Point_Figure(pp)

            ' This hands off to the overload that takes a point index and a center point.
            Me.Add_Sym_p(n, pp)

        End If

    End Sub

End Class
