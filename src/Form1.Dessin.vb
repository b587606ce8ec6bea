Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Under Mono every layout scrolls the active control into view, where Windows Forms does so
    ''' only when the focus moves. The picture box, focused after each label, is larger than the
    ''' window, so the view would jump to its corner at each prompt: during a layout it is not
    ''' taken for the active control.
    ''' </summary>
    Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
        Dim actif As System.Reflection.FieldInfo = GetType(ContainerControl).GetField("active_control", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
        If actif Is Nothing OrElse actif.GetValue(Me) IsNot PictureBox1 Then
            MyBase.OnLayout(levent)
        Else
            actif.SetValue(Me, Nothing)
            MyBase.OnLayout(levent)
            actif.SetValue(Me, PictureBox1)
        End If
    End Sub

#Region "Sélection et clignotement"

    ''' <summary>
    ''' Adds o (an objet or a label) to the selection, without copying it, and starts the
    ''' selection blink.
    ''' </summary>
    Public Sub Select_Object(ByVal o As Object)
        objects_selected.Add_Objet(o)
        Timer_Select.Interval = time_select
        Timer_Select.Enabled = True
    End Sub

    Public Sub Draw_Blinking_Point(ByVal p As Point_Figure)
        point_clignotant = p
        clignotant_p = False
        Timer_Clignotant_p.Interval = time_clignotant
        Timer_Clignotant_p.Enabled = True
    End Sub

    Public Sub Draw_Blinking_Point(ByVal p As System.Drawing.Point)
        Draw_Blinking_Point(New Point_Figure(p))
    End Sub

    Public Sub Draw_Blinking_Object(ByVal o As Objet)
        objet_clignotant = o
        clignotant_o = False
        Timer_Clignotant_o.Interval = time_clignotant
        Timer_Clignotant_o.Enabled = True
    End Sub

#End Region

#Region "Tracé des objets"

    ''' <summary>
    ''' Draws one objet on the image when sur_image is set, otherwise on screen only. An empty
    ''' couleur draws with the objet's own pen, "rouge" or "bleu" in that highlight colour. remplir
    ''' fills the closed shapes with their couleur_remplissage first.
    ''' </summary>
    Public Sub Draw_Object(ByVal o As Objet, ByVal sur_image As Boolean, ByVal couleur As String, ByVal remplir As Boolean)
        Dim g As Graphics
        Dim crayon As Pen = Get_Pen(o)
        Dim a, b As Point
        Dim sommets() As Point
        Dim n, i As Integer

        If couleur <> "" Then crayon.Color = Get_Couleur(couleur)
        If sur_image Then
            g = mygrafic
        Else
            g = PictureBox1.CreateGraphics
            reglage_graphics(g)
        End If

        a = myfigure.points(o.point_debut).To_Point
        Select Case o.type
            Case "segment", "cote"
                g.DrawLine(crayon, a, myfigure.points(o.point_debut + 1).To_Point)
            Case "vecteur"
                draw_fleche_vecteur(crayon, a, myfigure.points(o.point_debut + 1).To_Point, sur_image)
            Case "demi_droite"
                g.DrawLine(crayon, a, Get_Bound1(a, myfigure.points(o.point_debut + 1).To_Point))
            Case "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire"
                b = myfigure.points(o.point_debut + 1).To_Point
                g.DrawLine(crayon, Get_Bound1(a, b), Get_Bound2(a, b))
            Case "cercle", "cercle_3_points"
                If myfigure.points(o.point_debut).infinite Then Exit Select
                Dim carre As Rectangle = Get_Square_Circle(a, myfigure.points(o.point_debut + 1).To_Point)
                If remplir And o.couleur_remplissage <> "" Then
                    g.FillEllipse(New SolidBrush(Get_Couleur(o.couleur_remplissage)), carre)
                End If
                g.DrawEllipse(crayon, carre)
            Case "triangle", "polygone", "polygone_r"
                ' The vertices sit every second point from point_debut, except for the triangle;
                ' the centre of a regular polygon is its last point.
                If o.type = "triangle" Then
                    n = 3
                ElseIf o.type = "polygone" Then
                    n = (o.point_fin - o.point_debut + 1) \ 2
                Else
                    n = (o.point_fin - o.point_debut) \ 2
                End If
                If n < 2 Then Exit Select
                ReDim sommets(n - 1)
                For i = 0 To n - 1
                    If o.type = "triangle" Then
                        sommets(i) = myfigure.points(o.point_debut + i).To_Point
                    Else
                        sommets(i) = myfigure.points(o.point_debut + 2 * i).To_Point
                    End If
                Next
                If remplir And o.couleur_remplissage <> "" Then
                    g.FillPolygon(New SolidBrush(Get_Couleur(o.couleur_remplissage)), sommets)
                End If
                g.DrawPolygon(crayon, sommets)
        End Select

        If Not sur_image Then g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the last objet added, with its points, onto the image and shows it.
    ''' </summary>
    Public Sub Draw_Object_image(ByVal o As Objet)
        Dim p As Point_Figure
        Draw_Object(o, True, "", True)
        For j As Integer = o.point_debut To o.point_fin
            p = myfigure.points(j)
            If p.visible And Not p.construction And Not p.infinite And Not p.absent Then
                Draw_Point(p, True)
            End If
        Next
        PictureBox1.Image = myimage
    End Sub

    Public Sub Draw_Point(ByVal p As Point_Figure, Optional ByVal sur_image As Boolean = False)
        Draw_Point_Normal(Get_Brush(New Objet(p)), p, sur_image)
    End Sub

    ''' <summary>
    ''' The cross that marks a hidden point while hidden objects are shown.
    ''' </summary>
    Public Sub Draw_Croix(ByVal p As Point_Figure, Optional ByVal sur_image As Boolean = False)
        Dim g As Graphics
        Dim crayon As New Pen(Get_Brush(New Objet(p)))
        If sur_image Then
            g = mygrafic
        Else
            g = PictureBox1.CreateGraphics
            reglage_graphics(g)
        End If
        g.DrawLine(crayon, New Point(p.xx - blinking_size_p, p.yy), New Point(p.xx + blinking_size_p, p.yy))
        g.DrawLine(crayon, New Point(p.xx, p.yy - blinking_size_p), New Point(p.xx, p.yy + blinking_size_p))
        If Not sur_image Then g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the vector a→b: its shaft and its arrowhead at b.
    ''' </summary>
    Public Sub draw_fleche_vecteur(ByVal crayon As Pen, ByVal a As Point, ByVal b As Point, Optional ByVal sur_image As Boolean = False)
        Dim g As Graphics
        If sur_image Then
            g = mygrafic
        Else
            g = PictureBox1.CreateGraphics
            reglage_graphics(g)
        End If
        g.DrawLine(crayon, a, b)
        g.FillPolygon(New SolidBrush(crayon.Color), Get_Fleche(a, b, 10))
        If Not sur_image Then g.Dispose()
    End Sub

    ''' <summary>
    ''' Paints the arrowhead at b with br. A non-empty blanc paints it twice as large, to erase.
    ''' </summary>
    Public Sub draw_fleche_vecteur(ByVal br As Brush, ByVal a As Point, ByVal b As Point, Optional ByVal blanc As String = "")
        Dim g As Graphics = PictureBox1.CreateGraphics
        reglage_graphics(g)
        If blanc = "" Then
            g.FillPolygon(br, Get_Fleche(a, b, 10))
        Else
            g.FillPolygon(br, Get_Fleche(a, b, 20))
        End If
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The three corners of an arrowhead of length l at b, pointing along a→b.
    ''' </summary>
    Private Function Get_Fleche(ByVal a As Point, ByVal b As Point, ByVal l As Double) As Point()
        Dim theta As Double = angle(a, b)
        Return New Point() {b, _
            New Point(CInt(b.X - l * Cos(theta - PI / 8)), CInt(b.Y - l * Sin(theta - PI / 8))), _
            New Point(CInt(b.X - l * Cos(theta + PI / 8)), CInt(b.Y - l * Sin(theta + PI / 8)))}
    End Function

    ''' <summary>
    ''' Circle through the three screen points; nothing when they are aligned.
    ''' </summary>
    Public Sub Draw_Cercle_Circonscrit(ByVal crayon As Pen, ByVal p0 As Point, ByVal p1 As Point, ByVal p2 As Point)
        Dim centre As Point_Figure = myfigure.Get_Circle_Center(New Point_Figure(p0), New Point_Figure(p1), New Point_Figure(p2))
        If Not centre.infinite Then
            Dim g As Graphics = PictureBox1.CreateGraphics
            reglage_graphics(g)
            g.DrawEllipse(crayon, Get_Square_Circle(centre.To_Point, p0))
            g.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' While the third point is not known: the circle of diameter p0 p1.
    ''' </summary>
    Public Sub Draw_Cercle_Circonscrit(ByVal crayon As Pen, ByVal p0 As Point, ByVal p1 As Point)
        Dim g As Graphics = PictureBox1.CreateGraphics
        reglage_graphics(g)
        g.DrawEllipse(crayon, Get_Square_Circle(New Point((p0.X + p1.X) \ 2, (p0.Y + p1.Y) \ 2), p0))
        g.Dispose()
    End Sub

    ''' <summary>
    ''' The square around the circle of centre c through p.
    ''' </summary>
    Public Function Get_Square_Circle(ByVal c As Point, ByVal p As Point) As Rectangle
        Dim r As Integer = CInt(Distance(c, p))
        Return New Rectangle(c.X - r, c.Y - r, 2 * r, 2 * r)
    End Function

    ''' <summary>
    ''' Where the ray from a through b leaves the drawing area; a itself when a = b.
    ''' </summary>
    Public Function Get_Bound1(ByVal a As Point, ByVal b As Point) As Point
        Dim dx As Double = b.X - a.X
        Dim dy As Double = b.Y - a.Y
        Dim t As Double = Double.MaxValue
        If dx > 0 Then t = Min(t, (bound_width - bound_margin - a.X) / dx)
        If dx < 0 Then t = Min(t, (bound_margin - a.X) / dx)
        If dy > 0 Then t = Min(t, (bound_height - bound_margin - a.Y) / dy)
        If dy < 0 Then t = Min(t, (bound_margin - a.Y) / dy)
        If t = Double.MaxValue Then Return a
        Return New Point(CInt(a.X + t * dx), CInt(a.Y + t * dy))
    End Function

    ''' <summary>
    ''' The same in the other direction, from b through a.
    ''' </summary>
    Public Function Get_Bound2(ByVal a As Point, ByVal b As Point) As Point
        Return Get_Bound1(b, a)
    End Function

    ''' <summary>
    ''' The pen of the objet's own colour, dash and thickness. Without a known colour, the colour of
    ''' its type.
    ''' </summary>
    Public Function Get_Pen(ByVal o As Objet) As Pen
        Dim crayon As New Pen(Get_Couleur(o.couleur_trait))
        Select Case o.type_trait
            Case "court"
                crayon.DashPattern = New Single() {4.0F, 3.0F}
            Case "long"
                crayon.DashPattern = New Single() {12.0F, 2.0F}
        End Select
        Select Case o.epaisseur_trait
            Case "gras"
                crayon.Width = 2
            Case "epais"
                crayon.Width = 3
        End Select
        If crayon.Color = Color.Empty Then
            Select Case o.type
                Case "cercle", "cercle_3_points", "vecteur"
                    crayon.Color = Color.DarkBlue
                Case "cote", "triangle", "polygone", "polygone_r"
                    crayon.Color = Color.Purple
                Case Else
                    crayon.Color = Color.Black
            End Select
        End If
        Return crayon
    End Function

    ''' <summary>
    ''' The brush of the objet's colour; red when the colour is unknown.
    ''' </summary>
    Public Function Get_Brush(ByVal o As Objet) As Brush
        Dim c As Color = Get_Couleur(o.couleur_trait)
        If c = Color.Empty Then c = Color.Red
        Return New SolidBrush(c)
    End Function

    ''' <summary>
    ''' The colour of a name of the Couleur menu, or of the highlight "bleu"; Color.Empty for any
    ''' other name.
    ''' </summary>
    Private Function Get_Couleur(ByVal s As String) As Color
        Select Case s
            Case "noir"
                Return Color.Black
            Case "gris"
                Return Color.Gray
            Case "rouge"
                Return Color.Red
            Case "brun"
                Return Color.Sienna
            Case "violet"
                Return Color.Purple
            Case "bleu_clair"
                Return Color.Cyan
            Case "bleu_fonce"
                Return Color.DarkBlue
            Case "vert_clair"
                Return Color.GreenYellow
            Case "vert_fonce"
                Return Color.Green
            Case "jaune"
                Return Color.Yellow
            Case "blanc"
                Return Color.White
            Case "bleu"
                Return Color.Blue
        End Select
        Return Color.Empty
    End Function

#End Region

#Region "Recherche des points et objets proches"

    ''' <summary>
    ''' The figure's points within limit_size_point of p, at most 6, hidden ones only while hidden
    ''' objects are shown. Each point is taken once, at the index equal to its order.
    ''' </summary>
    Public Function Close_To_Existing_Points(ByVal p As Point) As Point_Figure_S
        Dim proches As New Point_Figure_S
        Dim q As Point_Figure
        For i As Integer = 1 To myfigure.points.Count
            q = myfigure.points(i)
            If q.order = i And Not q.construction And Not q.infinite And Not q.absent And (q.visible Or display_hidden_objects) _
                And Distance(q, New Point_Figure(p)) < limit_size_point And proches.points.Count < 6 Then
                proches.Add_Point(q)
            End If
        Next
        Return proches
    End Function

    ''' <summary>
    ''' The objets near p, and in selection, deletion, or for the parameter of a homothétie or
    ''' rotation, the labels near p.
    ''' </summary>
    Public Function Close_To_Existing_Objets(ByVal p As Point) As Objet_S
        Dim proches As New Objet_S
        Dim operation As String = MDIParent1.type_d_operation
        Dim parametre As Boolean = (operation = "draw_homothetie" Or operation = "draw_rotation") And HaveSecondPoint
        If Not parametre Then
            proches = Close_To_Objets(p, New String() {"segment", "vecteur", "demi_droite", "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "cote", "cercle", "cercle_3_points"})
        End If
        If operation = "selectionner" Or operation = "supprimer" Or parametre Then
            Dim e As Etiquette
            Dim cadre As Rectangle
            For i As Integer = 1 To myfigure.etiquettes.Count
                e = myfigure.etiquettes(i)
                cadre = etiquettes(i).Bounds
                cadre.Inflate(limit_size_object, limit_size_object)
                If cadre.Contains(p) And (e.type = "nombre" Or Not parametre) And proches.objets.Count < 6 Then
                    proches.Add_Objet(e)
                End If
            Next
        End If
        Return proches
    End Function

    Public Function Close_To_Existing_Lines(ByVal p As Point) As Objet_S
        Return Close_To_Objets(p, New String() {"segment", "vecteur", "demi_droite", "droite", "mediatrice", "bissectrice", "parallele", "perpendiculaire", "cote"})
    End Function

    Public Function Close_To_Existing_Segments(ByVal p As Point) As Objet_S
        Return Close_To_Objets(p, New String() {"segment", "vecteur", "cote"})
    End Function

    Public Function Close_To_Existing_Vecteurs(ByVal p As Point) As Objet_S
        Return Close_To_Objets(p, New String() {"vecteur"})
    End Function

    ''' <summary>
    ''' The circles near p and the sides of triangles and polygons, whose parent has the area.
    ''' </summary>
    Public Function close_to_existing_areas(ByVal p As Point) As Objet_S
        Dim proches As New Objet_S
        Dim o As Objet
        Dim candidats As Objet_S = Close_To_Objets(p, New String() {"cercle", "cercle_3_points", "cote"})
        For i As Integer = 1 To candidats.objets.Count
            o = candidats.objets(i)
            If o.type <> "cote" Or o.type_parent = "triangle" Or o.type_parent = "polygone" Or o.type_parent = "polygone_r" Then
                proches.Add_Objet(o)
            End If
        Next
        Return proches
    End Function

    ''' <summary>
    ''' The figure's objets of the given types whose nearest point lies within limit_size_object of
    ''' p, inside the ends of segments and rays; at most 6, hidden ones only while hidden objects
    ''' are shown.
    ''' </summary>
    Private Function Close_To_Objets(ByVal p As Point, ByVal types() As String) As Objet_S
        Dim proches As New Objet_S
        Dim o As Objet
        Dim pn As Point_Figure
        For i As Integer = 1 To myfigure.objets.Count
            o = myfigure.objets(i)
            If o.order > 0 And Array.IndexOf(types, o.type) >= 0 And (o.visible Or display_hidden_objects) And Not is_absent(o) And proches.objets.Count < 6 Then
                pn = Nearest_Point(o, p)
                If Distance(pn, New Point_Figure(p)) < limit_size_object Then
                    Select Case o.type
                        Case "segment", "vecteur", "cote"
                            If pn.o1.position >= 0 And pn.o1.position <= 1 Then proches.Add_Objet(o)
                        Case "demi_droite"
                            If pn.o1.position >= 0 Then proches.Add_Objet(o)
                        Case Else
                            proches.Add_Objet(o)
                    End Select
                End If
            End If
        Next
        Return proches
    End Function

    ''' <summary>
    ''' True when the objet or one of its points is absent.
    ''' </summary>
    Public Function is_absent(ByVal o As Objet) As Boolean
        If o.absent Then Return True
        For j As Integer = Max(o.point_debut, 1) To Min(o.point_fin, myfigure.points.Count)
            If myfigure.points(j).absent Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The parameter t of pn = p1 + t (p2 - p1), pn lying on the line p1 p2.
    ''' </summary>
    Public Function get_position_droite(ByVal pn As Point_Figure, ByVal p1 As Point_Figure, ByVal p2 As Point_Figure) As Double
        Return Scalaire(New Vecteur(p1, pn), New Vecteur(p1, p2)) / Distance(p1, p2) ^ 2
    End Function

#End Region

End Class
