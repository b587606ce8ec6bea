' Adds two-point constructions to the figure, such as segments, lines, rays, vectors, circles,
' dimension and measure objects, midpoints and perpendicular bisectors, unless an equivalent
' object already exists. Each new Objet describes a contiguous range point_debut..point_fin in the
' shared points collection. Its indices are therefore computed from points.Count before Add_Point
' appends its points, and the points are appended in the order that range expects. Duplicates are
' detected by comparing point orders, or coordinates when the incoming first point has order 0; a
' matching existing object is made visible again rather than recreated. The midpoint and bisector
' cases check each other and perpendiculars through a midpoint, so either construction can reuse
' the other.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32.Registry

Partial Public Class Figure

    ''' <summary>
    ''' Looks up the first endpoint by its 1-based index n2 in points and forwards it to the
    ''' function overload. An index of zero or beyond points.Count does nothing, and the Boolean
    ''' result is discarded.
    ''' </summary>
    Public Sub Add_Objet(ByVal s As String, ByVal n2 As Integer, ByVal p As Point_Figure)
        If n2 > 0 And n2 <= points.Count Then Add_Objet(s, points.Item(n2), p)
    End Sub
    ''' <summary>
    ''' Returns True only when a new object and its points were appended. A duplicate, a bisector of
    ''' two coincident points or an unrecognised type adds nothing, and reaching End Function yields
    ''' the default False.
    ''' </summary>
    Public Function Add_Objet(ByVal s As String, ByVal point_1 As Point_Figure, ByVal point_2 As Point_Figure) As Boolean
        'point_1 et point_2 ne sont pas forcément ajoutés à la figure. 
        'Si il n'existe pas (même sens, même point de départ) alors add_objet retourne VRAI et point_1 et point_2 sont ajoutés à la figure

        'Il résulte de cette façon que ce n'est pas obligatoirement le point_1 saisi par le clavier qu'on retrouve dans la figure mais un autre point de même ORDER, 
        'en cas de modif il faudra tenir compte de ça.
        Select Case s
            ' "cote" matches neither search branch below, so b stays True and a cote is always
            ' created.
            Case "segment", "demi_droite", "droite", "vecteur", "cercle", "cote", "mesure_de_distance", "unite"
                Dim b As Boolean
                Dim obj As Objet
                Dim i As Integer
                b = True
                Dim a As Point_Figure
                Dim c As Point_Figure
                ' These types are undirected: an existing object of the same type matches if its
                ' first two points equal the arguments in either order, by order number, or by
                ' coordinates when point_1 has order 0.
                If s = "segment" Or s = "droite" Or s = "mesure_de_distance" Or s = "unite" Then
                    For i = 1 To objets.Count
                        obj = objets.Item(i)
                        ' Only objects spanning at least two points are compared; a and c are
                        ' their first two points.
                        If obj.point_fin - obj.point_debut > 0 Then
                            a = points.Item(obj.point_debut)
                            c = points.Item(obj.point_debut + 1)
                            If obj.type = s And b Then
                                If (point_1.order = 0 And ((point_1.xx = a.xx And point_1.yy = a.yy And point_2.xx = c.xx And point_2.yy = c.yy) Or _
                                    (point_1.xx = c.xx And point_1.yy = c.yy And point_2.xx = a.xx And point_2.yy = a.yy))) Or _
                                        (point_1.order = a.order And point_2.order = c.order) Or _
                                        (point_1.order = c.order And point_2.order = a.order) Then b = False
                            End If
                        End If
                    Next
                ElseIf s = "demi_droite" Or s = "vecteur" Or s = "cercle" Then
                    ' Rays, vectors and circles are directed (origin or centre first), so only the
                    ' same orientation counts as a duplicate; vector AB does not block vector BA.
                    For i = 1 To objets.Count
                        obj = objets.Item(i)
                        If obj.point_fin - obj.point_debut > 0 Then
                            a = points.Item(obj.point_debut)
                            c = points.Item(obj.point_debut + 1)
                            If obj.type = s And b Then
                                If (point_1.order = 0 And (point_1.xx = a.xx And point_1.yy = a.yy And point_2.xx = c.xx And point_2.yy = c.yy)) Or _
                                                (point_1.order = a.order And point_2.order = c.order) Then b = False
                            End If
                        End If
                    Next
                End If
                ' b stays True only if no object of this type with the same pair was found.
                If b Then
                    'création de l'objet
                    obj = New Objet
                    obj.type = s
                    obj.visible = True
                    ' The order is the object's position in objets. point_debut is read before
                    ' Add_Point runs, so the range points at the two points appended just below;
                    ' appending anything in between would shift it.
                    obj.order = objets.Count + 1
                    obj.point_debut = points.Count + 1
                    obj.point_fin = obj.point_debut + 1
                    ' Among these types, only droite is flagged as an infinite line.
                    If obj.type = "droite" Then obj.line = True
                    objets.Add(obj)
                    'attributs de l'objet
                    appliquer_attributs_objet(objets.Count)
                    'création des points
                    Add_Point(point_1)
                    Add_Point(point_2)
                    Return True
                Else
                    Return False
                End If

            Case "milieu"
                Dim obj As Objet
                Dim i As Integer
                Dim pt, point2, point3, point4, point5 As Point_Figure
                Dim b As Boolean

                Dim point_a, point_b As Point_Figure
                point_a = point_1

                point_b = point_2

                b = True

                Dim objet_milieu As Objet


                For i = 1 To objets.Count
                    obj = objets.Item(i)
                    pt = points.Item(obj.point_debut)



                    ' An existing midpoint of the same pair, in either order and compared by order
                    ' number, is only made visible again.
                    If obj.type = "milieu" And b Then
                        point2 = points.Item(obj.point_debut)
                        point3 = points.Item(obj.point_debut + 1)
                        If (point2.order = point_a.order And point3.order = point_b.order) Or _
                            (point2.order = point_b.order And point3.order = point_a.order) Then
                            b = False

                            objets.Item(i).visible = True

                        End If
                    End If



                    ' A bisector stores its base points at point_debut+2 and +3 and its midpoint
                    ' at point_debut. If it spans the same pair, that midpoint is shown instead of
                    ' creating a milieu.
                    If obj.type = "mediatrice" And b Then

                        point4 = points.Item(obj.point_debut + 2)
                        point5 = points.Item(obj.point_debut + 3)
                        If (point4.order = point_a.order And point5.order = point_b.order) Or _
                            (point4.order = point_b.order And point5.order = point_a.order) Then
                            b = False
                            points.Item(obj.point_debut).visible = True


                        End If

                    End If
                Next


                If b Then
                    'création de l'objet
                    objet_milieu = New Objet
                    objet_milieu.type = s
                    objet_milieu.visible = True
                    objet_milieu.order = objets.Count + 1
                    objet_milieu.point_debut = points.Count + 1
                    ' Three points in the order A, B, then the computed midpoint at point_fin.
                    objet_milieu.point_fin = objet_milieu.point_debut + 2
                    objets.Add(objet_milieu)

                    'attributs de l'objet
                    appliquer_attributs_objet(objets.Count)

                    'création des points
                    Add_Point(point_a) 'A
                    Add_Point(point_b) 'B
                    Add_Point(New Point_Figure)
                    Dim n_1 As Integer
                    n_1 = points.Count
                    ' For example, A(0,0) and B(4,2) give (2,1); old_xx and old_yy start equal to
                    ' the new position.
                    points(n_1).xx = (point_a.xx + point_b.xx) / 2
                    points(n_1).yy = (point_a.yy + point_b.yy) / 2
                    points(n_1).old_xx = points(n_1).xx
                    points(n_1).old_yy = points(n_1).yy
                    Return True

                Else

                    Return False

                End If

            Case "mediatrice"
                Dim obj As Objet
                Dim i, n, n2, x As Integer 'n compteur de boucle; n2: order de pointDeConstruction; 14/3/07
                Dim point_a, point_b, point_retour As Point_Figure
                Dim pt, point2, point3, point4, point5 As Point_Figure
                Dim pointDeConstruction As Point_Figure
                Dim new_pointDeConstruction As New Point_Figure
                Dim o As Objet
                Dim b As Boolean

                point_a = point_1
                point_b = point_2

                Dim d As Double
                d = Distance(point_a, point_b)

                ' Coincident points have no bisector; d = 0 skips everything, and the function
                ' ends returning False.
                If d > 0 Then  'vérifier si les deux points d'arg. sont distincts
                    'déterminer si la médiatrice existe déjà

                    b = True
                    For n = 1 To objets.Count
                        o = objets.Item(n)
                        ' An existing bisector over the same pair in either order is shown along
                        ' with its last point (point_fin).
                        If o.type = "mediatrice" And b Then
                            point2 = points.Item(o.point_debut + 2)
                            point3 = points.Item(o.point_debut + 3)

                            If (point2.order = point_a.order And point3.order = point_b.order) Or _
                                (point2.order = point_b.order And point3.order = point_a.order) Then
                                b = False

                                objets.Item(n).visible = True
                                points.Item(o.point_fin).visible = True

                            End If
                        End If


                        ' A perpendicular whose base pair (points +2 and +3) is A,B is already the
                        ' bisector when its first point is the third point of a milieu of A,B. In
                        ' that case the perpendicular, that milieu and its midpoint are shown.
                        If o.type = "perpendiculaire" And b Then
                            point2 = points.Item(o.point_debut) 'point de de construction perpendiculaire
                            point3 = points.Item(o.point_debut + 2) '1er pt endroit d'origine de la perpendiculaire
                            point4 = points.Item(o.point_debut + 3) '2eme pt endroit d'origine de la perpendiculaire
                            If (point3.order = point_a.order And point4.order = point_b.order) Or _
                                (point3.order = point_b.order And point4.order = point_a.order) Then
                                'recherche milieu du/des 2 pt d'origine de la perpendiculaire
                                For x = 1 To objets.Count
                                    obj = objets.Item(x) 'parcours des objets
                                    If obj.type = "milieu" Then
                                        pt = points.Item(obj.point_debut)
                                        point5 = points.Item(obj.point_debut + 1)
                                        point3 = points.Item(obj.point_debut + 2)
                                        If obj.type = "milieu" And ((pt.order = point_a.order And point5.order = point_b.order) Or _
                                            (pt.order = point_b.order) And point5.order = point_a.order) And (point3.order = point2.order) Then

                                            b = False
                                            objets.Item(n).visible = True
                                            objets.Item(x).visible = True
                                            points.Item(obj.point_fin).visible = True
                                        End If
                                    End If

                                Next x

                            End If


                        End If
                    Next n

                    ' Reuses an existing midpoint of A,B if there is one. n2 keeps the order of
                    ' that milieu's last point and is later used directly as an index into points;
                    ' 0 means none was found.
                    If b Then 'pour le calcul du pt de construction
                        n2 = 0
                        For i = 1 To objets.Count
                            o = objets.Item(i)
                            If o.type = "milieu" And n2 = 0 Then
                                point2 = points.Item(o.point_debut) 'Pt de construction du milieu
                                point3 = points.Item(o.point_debut + 1)
                                If (point2.order = point_a.order And point3.order = point_b.order) Or _
                                    (point2.order = point_b.order) And point3.order = point_a.order Then
                                    n2 = points.Item(o.point_fin).order
                                    objets.Item(i).visible = True
                                    points.Item(o.point_fin).visible = True


                                End If
                            End If
                        Next i

                        'création de l'objet
                        obj = New Objet
                        obj.type = s
                        obj.visible = True
                        obj.order = objets.Count + 1
                        obj.point_debut = points.Count + 1
                        ' Four points: midpoint, construction helper, A, B. This is the layout
                        ' that the searches above and the milieu case read at +2 and +3.
                        obj.point_fin = obj.point_debut + 3

                        obj.line = True
                        objets.Add(obj)
                        'attributs de l'objet
                        appliquer_attributs_objet(objets.Count)

                        ' With no milieu, a fresh point at the midpoint of A and B is appended as
                        ' the bisector's first point.
                        If n2 = 0 Then
                            Add_Point(New Point_Figure)
                            Dim n_1 As Integer
                            n_1 = points.Count
                            points(n_1).xx = (point_a.xx + point_b.xx) / 2
                            points(n_1).yy = (point_a.yy + point_b.yy) / 2
                            points(n_1).old_xx = points(n_1).xx
                            points(n_1).old_yy = points(n_1).yy

                            ' The helper is the midpoint shifted by AB rotated a quarter turn,
                            ' (-(yB-yA), xB-xA). With A(0,0) and B(4,2): M(2,1) and helper (0,5);
                            ' (0,5)-(2,1)=(-2,4) is perpendicular to (4,2).
                            new_pointDeConstruction.xx = points(n_1).xx - point_b.yy + point_a.yy
                            new_pointDeConstruction.yy = points(n_1).yy + point_b.xx - point_a.xx


                            point_retour = New Point_Figure(new_pointDeConstruction)
                        Else


                            ' The existing milieu's midpoint is appended again as the first point,
                            ' so the bisector follows the same position.
                            pointDeConstruction = points.Item(n2)

                            Add_Point(pointDeConstruction)
                            new_pointDeConstruction.xx = points(n2).xx - point_b.yy + point_a.yy
                            new_pointDeConstruction.yy = points(n2).yy + point_b.xx - point_a.xx

                            point_retour = New Point_Figure(new_pointDeConstruction)

                        End If
                        'point lié à la médiatrice (point_construction; Helper)
                        point_retour.construction = True
                        ' The helper is flagged as a construction point and appended second,
                        ' before A and B.
                        Add_Point(point_retour)

                        'création des points
                        Add_Point(point_a) 'A
                        Add_Point(point_b) 'B
                        Return True
                    End If

                End If
            ' Any other type falls through, and the function returns the default False.
            Case Else

        End Select

    End Function




End Class
