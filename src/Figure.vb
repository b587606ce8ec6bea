' Figure stores a geometric figure in three 1-based Collections: points, objets that refer to
' points by position ranges, and etiquettes that hold parameters such as numeric ratios or angles.
' Add_Objet(Point_Figure) appends a "point" objet and then calls Add_Point, which links the new
' point to the last objet, so that call order is required. The homothety and rotation routines
' compute an image point from a source point, a center and a numeric etiquette. They append the
' image as a new point objet and attach to it an Objet_S holding the center objet, the source
' point and the etiquette. The (objet index, center) homothety overloads map a whole shape: they
' transform its defining points one by one and rebuild the shape from the points appended last.
Partial Public Class Figure
    Public name As String
    ''' <summary>
    ''' Point_Figure items; objets refer to them by position through point_debut and point_fin, and
    ''' a new point's order is set to its position.
    ''' </summary>
    Public points As New Collection
    Public objets As New Collection
    ''' <summary>
    ''' Indexed by the param argument of the transform methods; each label's order equals its
    ''' position.
    ''' </summary>
    Public etiquettes As New Collection

    Public Sub Add_Etiquette(ByVal e As Etiquette)
        ' Order is taken before the Add, so a third label gets order 3, matching its index.
        e.order = etiquettes.Count + 1
        etiquettes.Add(e)
    End Sub

    Public Sub Add_Point(ByVal p As Point_Figure)

        ' The order and old coordinates below are set on this new Point_Figure built from p, not
        ' on p.
        Dim q As New Point_Figure(p)

        ' Both 0 and -1 mean no order yet; with 4 points stored the new one gets order 5, and its
        ' current coordinates become its old ones.
        If (q.order = 0 Or q.order = -1) Then
            q.order = points.Count + 1
            q.old_xx = q.xx
            q.old_yy = q.yy
        Else
            recherche_order(q)
        End If

        ' Links the point to the objet added just before it; the Collection is 1-based, so an
        ' empty objets makes objets(0) raise an error.
        q.o = objets(objets.Count)
        points.Add(q)
        ' Runs after the Add because attributes are applied by the new point's position.
        appliquer_attributs_point(points.Count)

    End Sub


    ''' <summary>
    ''' Follows a chain of orders: if q.order is 3 and points(5).order is 3, q.order becomes 5. The
    ''' next pass then looks for order 5 only at positions above 5, and so on until a pass finds
    ''' nothing.
    ''' </summary>
    Public Sub recherche_order(ByVal q As Point_Figure)
        Dim continuer As Boolean = True
        Dim existe As Boolean = False
        Dim jj As Integer = 1, y As Integer

        y = q.order

        While continuer

            Dim pt As Point_Figure

            ' Scans downward, so when several points carry y the highest position wins; jj keeps
            ' each later pass above the last match.
            For i As Integer = points.Count To jj Step -1

                pt = points(i)
                If y = pt.order Then
                    existe = True
                    q.order = i
                    y = i
                    jj = i + 1
                    Exit For
                End If

            Next
            ' If the first pass finds nothing, q.order keeps the value passed in.
            If existe = False Then
                continuer = False
            Else
                existe = False
            End If
        End While
    End Sub

    Public Sub Add_Objet(ByVal s As String)
        ' Only "point" creates an objet; any other string adds nothing, and no point range is set
        ' here.
        If s = "point" Then
            Dim o As New Objet
            o.type = "point"
            o.visible = True
            o.order = objets.Count + 1
            objets.Add(o)
        End If
    End Sub

    Public Sub Add_Objet(ByVal p As Point_Figure)
        Dim o As New Objet
        o.type = "point"
        o.visible = True
        o.order = objets.Count + 1
        ' Predicts the position Add_Point will give a point without an order, so the objet's
        ' one-point range names the point added next.
        If (p.order = 0 Or p.order = -1) Then
            o.point_debut = points.Count + 1
            o.point_fin = o.point_debut
        Else
            o.point_debut = p.order
            o.point_fin = p.order
        End If
        ' Must precede Add_Point, which links the point to the last objet.
        objets.Add(o)

        Add_Point(p)

    End Sub
    ''' <summary>
    ''' Maps q by the homothety with center p and ratio etiquettes(param).nombre. The call is
    ''' skipped when the label is not "nombre", or when q and p have the same positive order and s
    ''' is empty.
    ''' </summary>
    Public Sub Add_Homothetie(ByVal q As Point_Figure, ByVal p As Point_Figure, ByVal param As Integer, Optional ByVal s As String = "")
        Dim continuer_ As Boolean = True
        Dim nb_t As Double
        Dim indice As Integer = 0
        Dim o, o_s As Objet
        Dim p_s As Point_Figure
        Dim p_h As New Point_Figure
        Dim p_1 As New Point_Figure(p)
        Dim t_S As New Objet_S

        If etiquettes(param).type = "nombre" And (q.order <= 0 Or p.order <= 0 Or (q.order > 0 And p.order > 0 And (q.order <> p.order Or s <> ""))) Then
            nb_t = etiquettes(param).nombre

            ' When the center's own objet is not a point objet, the first point objet whose range
            ' starts at the center's order is used instead.
            If p.o.type <> "point" Then

                For j As Integer = 1 To objets.Count

                    If continuer_ Then

                        o = objets(j)
                        If o.type = "point" And o.point_debut = p.order Then

                            continuer_ = False

                            indice = j

                        End If

                    End If

                Next

                'tester si le point d'homotetie est un objet si oui
                If continuer_ Then
                    ' With no such objet, the center is added as a new point objet, and that objet
                    ' is used.
                    Add_Objet(p)
                    appliquer_attributs_objet()

                    o_s = objets(objets.Count)
                    o_s = New Objet(o_s)
                Else

                    o_s = objets(indice)
                    o_s = New Objet(o_s)

                End If

            Else
                o_s = p_1.o
                o_s = New Objet(o_s)
            End If
            ' Only the copy becomes "homothetie"; the figure's objet keeps its type.
            o_s.type = "homothetie"
            ' The transform record holds, in this order, the center objet, the source point and
            ' the ratio label.
            t_S.Add_Objet(o_s)

            ' A source with order -1 is stored first, and the stored point is recorded so that it
            ' carries its assigned order.
            If q.order = -1 Then

                Add_Objet(q)
                appliquer_attributs_objet()

                p_s = points(points.Count)
                p_s = New Point_Figure(p_s)

            Else

                p_s = New Point_Figure(q)

            End If

            t_S.Add_Objet(p_s)

            t_S.Add_Objet(etiquettes(param))

            p_1 = New Point_Figure(p)

            ' Image = center + k·(source − center): center (0,0), source (2,3) and k = 2 give
            ' (4,6); k = −1 gives the point reflection (−2,−3).
            p_h.xx = p_1.xx + nb_t * (p_s.xx - p_1.xx)
            p_h.yy = p_1.yy + nb_t * (p_s.yy - p_1.yy)

            p_h.old_xx = p_h.xx
            p_h.old_yy = p_h.yy

            ' Coincidence happens when k is 1 or the source equals the center; the image is then
            ' flagged as a construction point.
            If p_h.xx = p_s.xx And p_h.yy = p_s.yy Then
                p_h.construction = True
            End If

            p_h = New Point_Figure(p_h)
            Add_Objet(p_h)
            ' The last objet is the point objet just created for p_h, so the record travels with
            ' the image.
            objets(objets.Count).transform = t_S
            appliquer_attributs_objet()

        End If

    End Sub

    ''' <summary>
    ''' n is a position in points; out-of-range n does nothing, and the center is built from
    ''' points(n).
    ''' </summary>
    Public Sub Add_Homothetie(ByVal q As Point_Figure, ByVal n As Integer, ByVal param As Integer, Optional ByVal s As String = "")
        If n > 0 And n <= points.Count Then
            Dim p As Point_Figure
            p = points(n)
            p = New Point_Figure(p)
            Add_Homothetie(q, p, param, s)

        End If
    End Sub

    ''' <summary>
    ''' An ordered center is used by its order; otherwise it is added first and referred to by the
    ''' last position.
    ''' </summary>
    Public Sub Add_Homothetie(ByVal n As Integer, ByVal p As Point_Figure, ByVal param As Integer)
        If p.order > 0 Then
            Add_Homothetie(n, p.order, param)
        Else
            Add_Objet(p)
            appliquer_attributs_objet()
            Add_Homothetie(n, points.Count, param)
        End If
    End Sub

    ''' <summary>
    ''' Maps objet n about the point at position point. Each per-point call appends the image last,
    ''' which is why points(points.Count) is read right after it. The "figure" argument lets a
    ''' vertex that is the center still produce an image, which keeps these counts in step. Types
    ''' with no Case add nothing.
    ''' </summary>
    Public Sub Add_Homothetie(ByVal n As Integer, ByVal point As Integer, ByVal param As Integer)
        If (n > 0 And n <= objets.Count) Then
            Dim i As Integer
            Dim j As Integer

            Dim o As Objet = objets(n)

            Select Case o.type

                Case "polygone"

                    Dim a As Point_Figure

                    Dim L As New Point_Figure_S

                    ' Vertices sit at every other position from point_debut: range 1..8 gives
                    ' (8)/2 = 4 vertices at 1, 3, 5 and 7.
                    i = (o.point_fin - o.point_debut + 1) / 2
                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    L.Add_Point(points(points.Count))
                    a = points(points.Count)
                    For j = 1 To i - 1
                        Add_Homothetie(points(o.point_debut + 2 * j), point, param, "figure")
                        L.Add_Point(points(points.Count))
                    Next
                    ' The first image is appended again to close the outline.
                    L.Add_Point(a)

                    Add_Objet("polygone", L, Nothing)
                    appliquer_attributs_objet()

                Case "polygone_r"

                    Dim a As Point_Figure

                    Dim L As New Point_Figure_S

                    ' Range 1..7 gives i = 3, covering vertices 1, 3 and 5; point_fin is mapped
                    ' separately below and passed as the third argument.
                    i = (o.point_fin - o.point_debut) / 2
                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    L.Add_Point(points(points.Count))
                    a = points(points.Count)
                    For j = 1 To i - 1
                        Add_Homothetie(points(o.point_debut + 2 * j), point, param, "figure")
                        L.Add_Point(points(points.Count))
                    Next
                    Add_Homothetie(points(o.point_fin), point, param, "figure")
                    L.Add_Point(a)

                    Add_Objet("polygone_r", L, points(points.Count))
                    appliquer_attributs_objet()

                Case "triangle"
                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    Add_Homothetie(points(o.point_debut + 1), point, param, "figure")
                    Add_Homothetie(points(o.point_debut + 2), point, param, "figure")

                    ' The three images are the last three points.
                    Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")

                    appliquer_attributs_objet()

                ' No s here, so a point that is the center itself gets no image.
                Case "point"
                    Add_Homothetie(points(o.point_debut), point, param)
                    appliquer_attributs_objet()

                Case "milieu"
                    ' Only the point at point_fin is mapped.
                    Add_Homothetie(points(o.point_fin), point, param)
                    appliquer_attributs_objet()

                Case "segment", "vecteur"
                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    Add_Homothetie(points(o.point_fin), point, param, "figure")

                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    appliquer_attributs_objet()

                Case "droite"
                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    ' Images of a line's two points are flagged as construction points, and the
                    ' last two points are flagged again after the objet is built.
                    points(points.Count).construction = True

                    Add_Homothetie(points(o.point_fin), point, param, "figure")
                    points(points.Count).construction = True


                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")
                    points(points.Count - 1).construction = True
                    points(points.Count).construction = True

                    appliquer_attributs_objet()

                Case "demi_droite", "cercle"

                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    Add_Homothetie(points(o.point_fin), point, param, "figure")
                    points(points.Count).construction = True

                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")

                    points(points.Count).construction = True

                    appliquer_attributs_objet()

                Case "mediatrice"

                    ' Maps the two points ending at point_fin, then flags points at Count−3,
                    ' Count−1 and Count once the objet exists.
                    Add_Homothetie(points(o.point_fin - 1), point, param, "figure")
                    points(points.Count).construction = True
                    Add_Homothetie(points(o.point_fin), point, param, "figure")
                    points(points.Count).construction = True

                    Add_Objet(o.type, points.Count - 1, points.Count, 0, "")

                    points(points.Count - 3).construction = True
                    points(points.Count - 1).construction = True
                    points(points.Count).construction = True

                    appliquer_attributs_objet()

                Case "parallele", "perpendiculaire", "bissectrice"

                    ' Maps the points at offsets 0, 2 and 3 from point_debut; offset 1 is skipped.
                    Add_Homothetie(points(o.point_debut), point, param, "figure")
                    points(points.Count).construction = True
                    Add_Homothetie(points(o.point_debut + 2), point, param, "figure")
                    points(points.Count).construction = True

                    Add_Homothetie(points(o.point_debut + 3), point, param, "figure")
                    points(points.Count).construction = True

                    Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")

                    points(points.Count - 3).construction = True
                    points(points.Count - 1).construction = True
                    points(points.Count).construction = True

                    appliquer_attributs_objet()

                Case "cercle_3_points"
                    ' Maps the points at offsets 1 to 3 from point_debut.
                    Add_Homothetie(points(o.point_debut + 1), point, param, "figure")
                    points(points.Count).construction = True
                    Add_Homothetie(points(o.point_debut + 2), point, param, "figure")
                    points(points.Count).construction = True

                    Add_Homothetie(points(o.point_debut + 3), point, param, "figure")
                    points(points.Count).construction = True

                    Add_Objet(o.type, points.Count - 2, points.Count - 1, points.Count, "")

                    points(points.Count - 2).construction = True
                    points(points.Count - 1).construction = True
                    points(points.Count).construction = True

                    appliquer_attributs_objet()

            End Select
        End If

    End Sub


    ''' <summary>
    ''' Same flow as the point homothety, but etiquettes(param).nombre is an angle in degrees and
    ''' the record's first entry is typed "rotation".
    ''' </summary>
    Public Sub Add_Rotation(ByVal q As Point_Figure, ByVal p As Point_Figure, ByVal param As Integer, Optional ByVal s As String = "")
        Dim Distance_ As Double
        Dim angle_ As Double
        Dim continuer_ As Boolean = True
        Dim nb_a As Double
        Dim indice As Integer = 0
        Dim o, o_s As Objet
        Dim p_s As Point_Figure
        Dim p_r As New Point_Figure
        Dim p_1 As New Point_Figure(p)
        Dim t_S As New Objet_S

        If etiquettes(param).type = "nombre" And (q.order <= 0 Or p.order <= 0 Or (q.order > 0 And p.order > 0 And (q.order <> p.order Or s <> ""))) Then

            nb_a = etiquettes(param).nombre

            If p.o.type <> "point" Then

                For j As Integer = 1 To objets.Count

                    If continuer_ Then

                        o = objets(j)
                        If o.type = "point" And o.point_debut = p.order Then

                            continuer_ = False

                            indice = j

                        End If

                    End If

                Next

                'tester si le point d'homotetie est un objet si oui
                If continuer_ Then
                    Add_Objet(p)
                    appliquer_attributs_objet()

                    o_s = objets(objets.Count)
                    o_s = New Objet(o_s)
                Else

                    o_s = objets(indice)
                    o_s = New Objet(o_s)

                End If

            Else

                o_s = p_1.o
                o_s = New Objet(o_s)

            End If
            o_s.type = "rotation"
            t_S.Add_Objet(o_s)

            If q.order = -1 Then

                Add_Objet(q)
                appliquer_attributs_objet()

                p_s = points(points.Count)
                p_s = New Point_Figure(p_s)

            Else

                p_s = New Point_Figure(q)

            End If

            t_S.Add_Objet(p_s)

            t_S.Add_Objet(etiquettes(param))

            p_1 = New Point_Figure(p)

            Distance_ = Distance(p_1, p_s)
            angle_ = angle(p_1, p_s)

            ' A zero angle copies the source exactly, avoiding cosine/sine rounding, so the
            ' coincidence test below holds exactly.
            If nb_a = 0 Then

                p_r.xx = p_s.xx
                p_r.yy = p_s.yy

                p_r.old_xx = p_r.xx
                p_r.old_yy = p_r.yy
            Else
                ' The image keeps the source's distance from the center with nb_a degrees
                ' subtracted from angle_: for 90°, angle_ − π/2 is used, and cos(θ − π/2) equals
                ' sin θ.
                p_r.xx = p_1.xx + Distance_ * Math.Cos(angle_ - nb_a * Math.PI / 180)
                p_r.yy = p_1.yy + Distance_ * Math.Sin(angle_ - nb_a * Math.PI / 180)
                p_r.old_xx = p_r.xx
                p_r.old_yy = p_r.yy

            End If

            If p_r.xx = p_s.xx And p_r.yy = p_s.yy Then
                p_r.construction = True
            End If

            p_r = New Point_Figure(p_r)
            Add_Objet(p_r)
            ' Attaches the record to the image's new point objet, the last one added.
            objets(objets.Count).transform = t_S
            appliquer_attributs_objet()

        End If

    End Sub

    ''' <summary>
    ''' n is a position in points; out-of-range n does nothing.
    ''' </summary>
    Public Sub Add_Rotation(ByVal q As Point_Figure, ByVal n As Integer, ByVal param As Integer, Optional ByVal s As String = "")
        If n > 0 And n <= points.Count Then
            Dim p As Point_Figure
            p = points(n)
            p = New Point_Figure(p)
            Add_Rotation(q, p, param, s)

        End If
    End Sub


    ''' <summary>
    ''' An ordered center is used by its order; otherwise it is added first and referred to by the
    ''' last position.
    ''' </summary>
    Public Sub Add_Rotation(ByVal n As Integer, ByVal p As Point_Figure, ByVal param As Integer)
        If p.order > 0 Then

            Add_Rotation(n, p.order, param)

        Else
            Add_Objet(p)
            appliquer_attributs_objet()
            Add_Rotation(n, points.Count, param)
        End If
    End Sub


End Class
