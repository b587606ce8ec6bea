' Builds image objects inside the figure: Add_Translation copies objet n by translating its
' defining points through the point-level Add_Translation overloads and registering the result
' with Add_Objet, while Add_Sym_d reflects point q across the line held by objet n. Both read each
' new point as the last entry of points, so every index such as points.Count - 1 is only valid
' right after the points it names were appended. Add_Sym_d attaches to the image a transform
' record whose entry 1 is the axis typed sym_d and entry 2 the source point. image_order scans
' records of that shape, walking copy chains with racine. check_duplicate builds on it so
' Add_Translation skips an object whose translated image already exists.
Option Explicit On
Imports System.Math

Partial Public Class Figure

    ''' <summary>
    ''' Adds the image of objet n by vecteur unless check_duplicate finds that image already built;
    ''' each case picks which stored points of the object are translated and which images get the
    ''' construction flag.
    ''' </summary>
    Public Sub Add_Translation(ByVal n As Integer, ByVal vecteur As Integer)
        Dim objet As Objet

        Dim check As Boolean

        ' Looks for an objet of the same type whose points are the recorded translation images,
        ' with order vecteur, of n's points; False means nothing is added.
        check = check_duplicate(n, vecteur, "translation")

        If (n > 0 And n <= objets.Count) And check Then
            objet = objets(n)

            Dim m, i2, k As Integer
            Dim p, p2 As Point_Figure
            Dim pS, p2S As Point_Figure_S

            With objet
                Select Case .type
                    Case "polygone"
                        ' Vertices sit at every second point from point_debut, so with point_debut
                        ' 1 and point_fin 8, m = 8 / 2 = 4 and offsets 0, 2, 4, 6 are translated;
                        ' the Double quotient is rounded when stored in the Integer m.
                        pS = New Point_Figure_S
                        'translation de tous les sommets
                        'm = nb de sommets
                        m = (.point_fin - .point_debut + 1) / 2
                        'translation du premier sommet
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        ' The translated point is read as the last entry of points, so the
                        ' point-level call must append it; p keeps the first image to close the
                        ' outline.
                        pS.Add_Point(points(points.Count))
                        p = points(points.Count)
                        ' Starts at 1 because offset 0 is done above; with m = 1 the loop does not
                        ' run and the outline is the first vertex closed on itself.
                        For i2 = 1 To m - 1
                            'sommets de position paire
                            Add_Translation(points(.point_debut + 2 * i2), vecteur, "figure")
                            pS.Add_Point(points(points.Count))
                        Next
                        'pour fermer le polygone, le premier et le dernier
                        'point doivent correspondre
                        pS.Add_Point(p)
                        Add_Objet("polygone", pS, Nothing)
                        appliquer_attributs_objet()

                    Case "polygone_r"
                        ' k uses point_fin - point_debut, one less than the polygone formula,
                        ' because point_fin holds an extra point: with 1 and 9, k = 4, vertices at
                        ' offsets 0, 2, 4, 6 and point 9 translated separately.
                        p2S = New Point_Figure_S
                        'translation de tous les sommets
                        'k = nb de sommets
                        k = (.point_fin - .point_debut) / 2
                        'translation du premier sommet
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        p2S.Add_Point(points(points.Count))
                        p2 = points(points.Count)
                        For k2 = 1 To k - 1
                            'sommets de position paire
                            Add_Translation(points(.point_debut + 2 * k2), vecteur, "figure")
                            p2S.Add_Point(points(points.Count))
                        Next
                        'pour fermer le polygone, le premier et le dernier
                        'point doivent correspondre
                        Add_Translation(points(.point_fin), vecteur, "figure")
                        p2S.Add_Point(p2)
                        ' The outline is closed with p2 first, and the translated point_fin,
                        ' appended last, goes in the third argument, where polygone passes
                        ' Nothing.
                        Add_Objet("polygone_r", p2S, points(points.Count))
                        appliquer_attributs_objet()

                    Case "triangle"
                        'translation de tous les sommets
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        Add_Translation(points(.point_debut + 1), vecteur, "figure")
                        Add_Translation(points(.point_debut + 2), vecteur, "figure")
                        ' The three images are the last three entries of points, in the order of
                        ' the source vertices.
                        Add_Objet("triangle", points.Count - 2,
                                  points.Count - 1, points.Count, "translation")
                        appliquer_attributs_objet()
                    Case "point"
                        ' Uses the two-argument overload and no Add_Objet follows, so the lone
                        ' point image is left to that overload.
                        Add_Translation(points(.point_debut), vecteur)
                        appliquer_attributs_objet()
                    Case "milieu"
                        ' Only the last point of a milieu object is translated, handled like the
                        ' point case.
                        Add_Translation(points(.point_fin), vecteur)
                        appliquer_attributs_objet()
                    Case "segment", "vecteur"
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        Add_Translation(points(.point_fin), vecteur, "figure")
                        ' 0 fills the third point slot that two-point objects do not use.
                        Add_Objet(.type, points.Count - 1, points.Count, 0, "translation")
                        appliquer_attributs_objet()
                    Case "droite"
                        'translation des sommets de la droite
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        ' Both images are flagged as soon as they are appended.
                        points(points.Count).construction = True
                        Add_Translation(points(.point_fin), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Objet(.type, points.Count - 1, points.Count, 0, "translation")
                        ' Flags are set again after Add_Objet on the last two entries of points as
                        ' they stand once it returns.
                        points(points.Count - 1).construction = True
                        points(points.Count).construction = True
                        appliquer_attributs_objet()
                    Case "demi_droite", "cercle"
                        'translation des sommets de la demi-droite
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        Add_Translation(points(.point_fin), vecteur, "figure")
                        ' Only the second image is flagged; the first point's image is left
                        ' unmarked.
                        points(points.Count).construction = True
                        Add_Objet(.type, points.Count - 1, points.Count, 0, "translation")
                        points(points.Count).construction = True
                        appliquer_attributs_objet()


                    Case "mediatrice"
                        'translation des sommets de la mediatrice
                        Add_Translation(points(.point_fin - 1), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Translation(points(.point_fin), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Objet(.type, points.Count - 1, points.Count, 0, "translation")
                        ' The flags after Add_Objet skip points.Count - 2, so that entry keeps
                        ' what it had.
                        points(points.Count - 3).construction = True
                        points(points.Count - 1).construction = True
                        points(points.Count).construction = True
                        appliquer_attributs_objet()

                    Case "parallele", "perpendiculaire", "bissectrice"
                        ' Offsets 0, 2 and 3 are translated and offset 1 is skipped; the three
                        ' images fill Add_Objet's three point slots.
                        Add_Translation(points(.point_debut), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Translation(points(.point_debut + 2), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Translation(points(.point_debut + 3), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Objet(.type, points.Count - 2, points.Count - 1, points.Count, "translation")
                        points(points.Count - 3).construction = True
                        points(points.Count - 1).construction = True
                        points(points.Count).construction = True
                        appliquer_attributs_objet()

                    Case "cercle_3_points"
                        ' Offsets 1, 2 and 3 are used and point_debut itself is skipped.
                        Add_Translation(points(.point_debut + 1), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Translation(points(.point_debut + 2), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Translation(points(.point_debut + 3), vecteur, "figure")
                        points(points.Count).construction = True
                        Add_Objet(.type, points.Count - 2, points.Count - 1, points.Count, "translation")
                        points(points.Count - 2).construction = True
                        points(points.Count - 1).construction = True
                        points(points.Count).construction = True
                        appliquer_attributs_objet()
                End Select

            End With
        End If
    End Sub

    ''' <summary>
    ''' Adds the reflection of q across the line of objet n with a record so the same reflection is
    ''' not added twice; a non-empty s lets q be an axis point and forces a fresh copy of q.
    ''' </summary>
    Public Sub Add_Sym_d(ByVal q As Point_Figure, ByVal n As Integer,
                         Optional ByVal s As String = "")
        'similaire a Add_Translation
        Dim m, G As Point_Figure
        Dim nn As Integer
        Dim p As Objet
        Dim c1 As Boolean
        Dim a, b, d As Point_Figure

        Dim o As New Point_Figure

        ' d receives the foot of the perpendicular, G is the point being reflected and o its
        ' image.
        d = New Point_Figure
        G = New Point_Figure

        Dim t As Objet
        ' t_S becomes the image's record: entry 1 the axis typed sym_d, entry 2 the source point,
        ' the order the search loop below reads.
        Dim t_S As New Objet_S

        ' c1 stays True while no existing image of q across n has been found; nn keeps the index
        ' of a found one.
        c1 = True
        nn = 0


        If (n > 0 And n <= objets.Count) Then

            Dim objet As Objet = objets(n)


            ' Working on a copy lets type become sym_d below without touching the object in
            ' objets.
            objet = New Objet(objet)

            ' Only line-like types qualify, and q must differ by order from the first two points
            ' of the axis unless s is non-empty.
            If ((objet.type = "segment" Or objet.type = "vecteur" Or
                    objet.type = "droite" Or objet.type = "demi_droite" Or
                    objet.type = "parallele" Or objet.type = "perpendiculaire" Or
                    objet.type = "mediatrice" Or objet.type = "bissectrice" Or
                    objet.type = "cote") And ((q.order <> points(objet.point_debut).order And
                    q.order <> points(objet.point_debut + 1).order) Or
                    s <> "")) Then
                'si le param !=point cliqué

                a = points(objet.point_debut)
                b = points(objet.point_debut + 1)

                'construction de l'objet image par copie
                a = New Point_Figure(a)
                b = New Point_Figure(b)
                objet.type = "sym_d"
                t_S.Add_Objet(objet)

                Dim ab_q, vec_AB As Vecteur
                Dim dist As Double

                ab_q = New Vecteur(a, q)
                vec_AB = New Vecteur(a, b)

                ' A zero distance would divide by zero in lambda, so a degenerate axis adds
                ' nothing.
                dist = Distance(a, b)

                If dist > 0 Then

                    ' Order -1 marks a point not yet in the figure; it is added first so G is the
                    ' stored entry.
                    If q.order = -1 Then
                        'si le point est cree par le drag
                        Add_Objet(q)
                        appliquer_attributs_objet()
                        G = points(points.Count)

                    Else

                        'les attributs du point sont ok de base

                        For i = 1 To objets.Count
                            'si le point qui symetrise le pointeur
                            'existe deja on considere que c'est le bon
                            If (c1) Then
                                p = objets(i)
                                ' A match needs a point object with a record whose source has q's
                                ' order and whose transformation is sym_d with order n.
                                If ((p.transform.objets.Count <> 0) And _
                                     p.type = "point") Then
                                    t = p.transform.objets(1)
                                    m = p.transform.objets(2)
                                    If (m.order = q.order And t.order = n And
                                         t.type = "sym_d") Then

                                        c1 = False
                                        nn = i

                                    End If
                                End If
                            End If
                        Next

                        ' With s non-empty a fresh copy of q is taken even after a match, but c1
                        ' False still stops anything being added.
                        If c1 Or s <> "" Then
                            G = New Point_Figure(q)
                        End If

                    End If

                    If c1 Then

                        G = New Point_Figure(G)
                        t_S.Add_Objet(G)
                        Dim lambda As Double

                        ' lambda is Scalaire(AQ, AB) over dist, and d = a + (b - a) * lambda /
                        ' dist; if Scalaire is the dot product, d is the foot of the
                        ' perpendicular: a = (0,0), b = (4,0), q = (1,3) give lambda = 1, d =
                        ' (1,0) and o = (1,-3).
                        lambda = Scalaire(ab_q, vec_AB) / dist

                        'point du pied de la perpendiculaire..
                        d.xx = a.xx + (b.xx - a.xx) * lambda / dist
                        d.yy = a.yy + (b.yy - a.yy) * lambda / dist

                        'construction du point image..
                        o.xx = 2 * d.xx - G.xx
                        o.yy = 2 * d.yy - G.yy
                        ' The previous position starts equal to the new one.
                        o.old_xx = o.xx
                        o.old_yy = o.yy
                        o = New Point_Figure(o)

                        ' An image equal to G means G lies on the axis, so it is flagged
                        ' construction.
                        If (o.xx = G.xx And o.yy = G.yy) Then
                            o.construction = True
                        End If
                        Add_Objet(o)
                        'association de la transformation a l'image
                        objets(objets.Count).transform = t_S
                        appliquer_attributs_objet()
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' False when objet n already has an image by transformation s of parameter param: an objet
    ''' of its type whose points are, one by one, the image points recorded for n's points. True
    ''' otherwise, n out of range included.
    ''' </summary>
    Private Function check_duplicate(ByVal n As Integer, ByVal param As Integer, ByVal s As String) As Boolean
        If n < 1 Or n > objets.Count Then Return True
        Dim o As Objet = objets(n)
        Dim m As Objet
        Dim meme As Boolean
        For i As Integer = 1 To objets.Count
            m = objets(i)
            ' Candidates share o's type and point span, so offsets 0 to point_fin - point_debut
            ' line up one by one.
            If i <> n And m.type = o.type And m.point_fin - m.point_debut = o.point_fin - o.point_debut Then
                meme = True
                For k As Integer = 0 To o.point_fin - o.point_debut
                    ' Comparing through racine lets any copy in a chain stand for its first point;
                    ' image_order gives 0 when n's point has no recorded image.
                    If meme AndAlso image_order(racine(o.point_debut + k), param, s) <> racine(m.point_debut + k) Then meme = False
                Next
                If meme Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The first point of the chain holding the recorded image, by transformation s of parameter
    ''' param, of the chain whose first point is source; 0 when there is none.
    ''' </summary>
    Private Function image_order(ByVal source As Integer, ByVal param As Integer, ByVal s As String) As Integer
        Dim t As Objet
        For i As Integer = 1 To objets.Count
            t = objets(i)
            ' At least two entries are needed because entry 1 is the transformation and entry 2
            ' the source point.
            If t.type = "point" And t.transform.objets.Count >= 2 Then
                If t.transform.objets(1).type = s And t.transform.objets(1).order = param And racine(t.transform.objets(2).order) = source Then
                    ' The first matching point in objets wins.
                    Return racine(t.point_debut)
                End If
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The first point of the chain of copies that point i belongs to: each copy's order is the
    ''' index of the link before it, and the first point's order is its own index.
    ''' </summary>
    Private Function racine(ByVal i As Integer) As Integer
        ' i strictly decreases at each step, so the loop ends: with points(7).order = 4,
        ' points(4).order = 2 and points(2).order = 2, racine(7) returns 2.
        While points(i).order < i
            i = points(i).order
        End While
        Return i
    End Function

End Class
