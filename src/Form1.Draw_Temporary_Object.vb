' Draws red rubber-band previews of the shape being built straight onto PictureBox1, paints over
' them again in white, resets the drawing state, and moves selected points along with the points
' that depend on them. Draw_Temporary_Object and Draw_Blank_Object both branch on
' MDIParent1.type_d_operation and on the HaveZeroPoint/HaveFirstPoint flags. Both read ZeroPoint,
' FirstPoint and SecondPoint, so each white case retraces the matching red case. draw_polygone_r
' rebuilds the shared points_polygone as it draws, and fill_polygone_r later reads that list back.
' reinitialise_variables clears this shared state and reapplies the scroll offset kept in
' MDIParent1.position_form1. Move_Selected_Objects shifts the points in points_to_move, then keeps
' recomputing dependent points in a loop.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub reinitialise_variables()
        WhatSelect = ""
        ' The close lists are emptied below, so no prompt on them may stay pending.
        WhatMessage = ""
        ' The three timers are switched off before any state is replaced, and nothing in this
        ' method turns them back on.
        With Timer_Clignotant_o
            .Enabled = False
        End With
        With Timer_Clignotant_p
            .Enabled = False
        End With
        With Timer_Select
            .Enabled = False
        End With
        points_polygone = New Point_Figure_S
        point_souris = New Point()
        objects_selected = New Objet_S
        etiquette_courante = New Etiquette
        MDIParent1.contenu_etiquette = ""
        close_points = New Point_Figure_S
        close_objects = New Objet_S
        close_intersections = New Objet_S_S
        objet_courant_0 = New Objet
        objet_courant = New Objet
        MDIParent1.objet_courant_F = New Objet
        point_courant_0 = New Point_Figure
        point_courant = New Point_Figure
        point_courant_2 = New Point_Figure
        HaveZeroPoint = False
        HaveFirstPoint = False
        HaveSecondPoint = False
        modify_etiquette = False
        points_polygone = New Point_Figure_S
        ' The scroll offset stored in MDIParent1.position_form1 is reapplied, so the view keeps
        ' its place across the reset. The Refresh that follows repaints the picture box, which
        ' removes anything that was drawn directly through CreateGraphics.
        put_position_form1()
        PictureBox1.Refresh()
    End Sub
    Public Sub get_position_form1()
        ' AutoScrollPosition reads back as negative values but must be assigned as positive ones,
        ' so the offset is stored negated. For example, after scrolling 120 px down it reads Y =
        ' -120, and 120 is stored, which is the form put_position_form1 assigns.
        Dim AutoScrollPosition1 As System.Drawing.Point = Me.AutoScrollPosition
        MDIParent1.position_form1.X = -AutoScrollPosition1.X
        MDIParent1.position_form1.Y = -AutoScrollPosition1.Y
    End Sub
    Public Sub put_position_form1()
        Dim AutoScrollPosition1 As New System.Drawing.Point(MDIParent1.position_form1.X, MDIParent1.position_form1.Y)
        Me.AutoScrollPosition = AutoScrollPosition1
    End Sub
    Public Sub Draw_Temporary_Object()
        Dim g As Graphics = PictureBox1.CreateGraphics
        reglage_graphics(g)

        ' Each case paints straight onto the control's surface, so the preview lasts only until
        ' the next repaint or until Draw_Blank_Object paints over it. The two-point cases first
        ' mark point_courant, then rebuild point_courant_2 from SecondPoint and mark it before
        ' drawing the red shape.
        Select Case MDIParent1.type_d_operation
            Case "draw_segment" ' les opérations de dessin libre

                Draw_Point(point_courant, False)
                point_courant_2 = New Point_Figure(SecondPoint)
                Draw_Point(point_courant_2, False)
                g.DrawLine(Pens.Red, FirstPoint, SecondPoint)
            Case "draw_demi_droite"

                Draw_Point(point_courant, False)
                point_courant_2 = New Point_Figure(SecondPoint)
                Draw_Point(point_courant_2, False)
                g.DrawLine(Pens.Red, FirstPoint, Get_Bound1(FirstPoint, SecondPoint))
            Case "draw_droite"

                Draw_Point(point_courant, False)
                point_courant_2 = New Point_Figure(SecondPoint)
                Draw_Point(point_courant_2, False)
                g.DrawLine(Pens.Red, Get_Bound1(FirstPoint, SecondPoint), Get_Bound2(FirstPoint, SecondPoint))
            Case "draw_vecteur"

                Draw_Point(point_courant, False)
                point_courant_2 = New Point_Figure(SecondPoint)
                Draw_Point(point_courant_2, False)
                draw_fleche_vecteur(Pens.Red, FirstPoint, SecondPoint, False)
            Case "draw_cercle"

                Draw_Point(point_courant, False)
                point_courant_2 = New Point_Figure(SecondPoint)
                Draw_Point(point_courant_2, False)
                g.DrawEllipse(Pens.Red, Get_Square_Circle(FirstPoint, SecondPoint))
            Case "draw_cercle_3_points"

                Draw_Point(point_courant_0, False)
                Draw_Point(point_courant, False)

                ' In VB, And binds tighter than Or, so this reads (WhatSelect = "Object" And not
                ' HaveFirstPoint) Or (HaveZeroPoint And not HaveFirstPoint). While the second
                ' point is not fixed, only the two-point circle is previewed, and SecondPoint is
                ' then left unmarked.
                If WhatSelect = "Object" And HaveFirstPoint = False Or HaveZeroPoint = True And HaveFirstPoint = False Then
                    Draw_Cercle_Circonscrit(Pens.Red, ZeroPoint, FirstPoint)
                Else
                    Draw_Cercle_Circonscrit(Pens.Red, ZeroPoint, FirstPoint, SecondPoint)
                    point_courant_2 = New Point_Figure(SecondPoint)
                    Draw_Point(point_courant_2, False)
                End If
            Case "draw_triangle"

                Draw_Point(point_courant_0, False)
                Draw_Point(point_courant, False)

                ' Same grouping as in the circle case: until the second vertex is fixed, only the
                ' side ZeroPoint–FirstPoint is shown.
                If WhatSelect = "Object" And HaveFirstPoint = False Or HaveZeroPoint = True And HaveFirstPoint = False Then
                    g.DrawLine(Pens.Red, ZeroPoint, FirstPoint)
                Else
                    ' The three sides are added to a single path so one DrawPath call outlines the
                    ' closed triangle ZeroPoint, FirstPoint, SecondPoint.
                    Dim PF1, PF2, PF3 As New PointF
                    Dim gP As System.Drawing.Drawing2D.GraphicsPath
                    gP = New Drawing2D.GraphicsPath()
                    gP.FillMode = Drawing2D.FillMode.Alternate

                    PF1.X = ZeroPoint.X
                    PF1.Y = ZeroPoint.Y
                    PF2.X = FirstPoint.X
                    PF2.Y = FirstPoint.Y
                    PF3.X = SecondPoint.X
                    PF3.Y = SecondPoint.Y
                    gP.AddLine(PF1, PF2)
                    gP.AddLine(PF2, PF3)
                    gP.AddLine(PF3, PF1)
                    g.DrawPath(Pens.Red, gP)
                    point_courant_2 = New Point_Figure(SecondPoint)
                    Draw_Point(point_courant_2, False)
                End If
            Case "draw_polygone_r"

                ' Before the first vertex is fixed, a dashed circle from
                ' Get_Square_Circle(ZeroPoint, FirstPoint) is shown. Once both points are fixed,
                ' SecondPoint decides how many sides draw_polygone_r gives the polygon. With no
                ' zero point set, nothing is drawn.
                If HaveZeroPoint = True And HaveFirstPoint = False Then
                    Dim myPen As New Pen(Color.Red)
                    myPen.DashStyle = Drawing2D.DashStyle.Dash
                    g.DrawEllipse(myPen, Get_Square_Circle(ZeroPoint, FirstPoint))
                    myPen.Dispose()
                ElseIf HaveZeroPoint = True And HaveFirstPoint = True Then

                    draw_polygone_r(point_courant_0, point_courant, SecondPoint)
                End If
            Case "draw_polygone"

                ' Until a first point exists only one side is previewed. After that, the outline
                ' closes the stored vertices through the cursor position SecondPoint.
                If HaveZeroPoint = True And HaveFirstPoint = False Then
                    g.DrawLine(Pens.Red, ZeroPoint, FirstPoint)
                Else

                    draw_polygone(points_polygone, SecondPoint)
                End If
        End Select
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Joins the points of pS in index order starting at 1, then the last point to p, then p back
    ''' to point 1. For example, points A, B, C and cursor p give the lines A–B, B–C, C–p and p–A.
    ''' pS must hold at least one point, because pS.points(pS.points.Count) is read unconditionally.
    ''' </summary>
    Public Sub draw_polygone(ByVal pS As Point_Figure_S, ByVal p As Point, Optional ByVal blank As String = "")
        Dim g As Graphics = PictureBox1.CreateGraphics
        reglage_graphics(g)
        Dim p1, p2 As Point_Figure
        Dim reglage_tracé As Pen
        ' An empty blank uses the shared red pen, which must not be disposed. Any other value
        ' creates a 6 px white pen that is disposed at the end.
        If blank = "" Then
            reglage_tracé = Pens.Red
        Else
            reglage_tracé = New Pen(Color.White, 6)
        End If
        For i = 1 To pS.points.Count - 1
            p1 = pS.points(i)
            p2 = pS.points(i + 1)
            g.DrawLine(reglage_tracé, p1.To_Point, p2.To_Point)
        Next
        p1 = pS.points(pS.points.Count)
        p2 = New Point_Figure(p)
        g.DrawLine(reglage_tracé, p1.To_Point, p2.To_Point)

        p1 = New Point_Figure(p)
        p2 = pS.points(1)
        g.DrawLine(reglage_tracé, p1.To_Point, p2.To_Point)
        If blank <> "" Then reglage_tracé.Dispose()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the same closed outline as draw_polygone, but as a GraphicsPath filled with br. Under
    ''' FillMode.Alternate (even-odd), areas where a self-crossing outline overlaps itself are left
    ''' unfilled. pS needs at least one point.
    ''' </summary>
    Public Sub fill_polygone(ByVal pS As Point_Figure_S, ByVal p As Point, ByVal br As Brush)
        Dim g As Graphics
        Dim gP As System.Drawing.Drawing2D.GraphicsPath
        gP = New Drawing2D.GraphicsPath()
        gP.FillMode = Drawing2D.FillMode.Alternate
        Dim PF1, PF2 As New PointF

        For i = 1 To pS.points.Count - 1
            PF1.X = pS.points(i).xx
            PF1.Y = pS.points(i).yy
            PF2.X = pS.points(i + 1).xx
            PF2.Y = pS.points(i + 1).yy
            gP.AddLine(PF1, PF2)
        Next

        PF1.X = pS.points(pS.points.Count).xx
        PF1.Y = pS.points(pS.points.Count).yy
        PF2.X = p.X
        PF2.Y = p.Y
        gP.AddLine(PF1, PF2)

        PF1.X = p.X
        PF1.Y = p.Y
        PF2.X = pS.points(1).xx
        PF2.Y = pS.points(1).yy
        gP.AddLine(PF1, PF2)

        g = PictureBox1.CreateGraphics
        reglage_graphics(g)

        g.FillPath(br, gP)

        g.Dispose()
    End Sub
    ''' <summary>
    ''' p1 is the centre, p2 the first vertex and p3 the cursor. The side count comes from the angle
    ''' the cursor sweeps away from the first vertex: n = Int(27·|theta|/π) + 3, capped at 30. For
    ''' example, theta = 0 gives 3 sides, theta = π/2 gives Int(13.5) + 3 = 16, and any |theta| of
    ''' about 3π/2 or more gives 30.
    ''' </summary>
    Public Sub draw_polygone_r(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure, ByVal p3 As Point, _
                               Optional ByVal blank As String = "")
        Dim theta0 As Double        'angle du premier cotégu polygone
        theta0 = angle(p1, p2)
        Dim theta As Double
        theta = angle(p1.To_Point, p3) - theta0
        Dim nombre_de_points As Integer
        nombre_de_points = Int(27 * Math.Abs(theta) / Math.PI) + 3
        If nombre_de_points > 30 Then nombre_de_points = 30
        Dim rayon As Double
        Dim p0 As New Point_Figure(p2)

        rayon = Distance(p1, p2)
        ' With a radius of zero, nothing is drawn or shown, and points_polygone keeps its previous
        ' content.
        If rayon > 0 Then
            Dim p01 As Point_Figure
            Display_Label_Message(p2, "Polygone régulier à " & nombre_de_points & " côtés ?")

            ' points_polygone is replaced here, with p2 first. After the loop it holds n + 1
            ' points, because step i = n lands at theta0 + 2π, back on p2's position.
            ' fill_polygone_r depends on that layout.
            points_polygone = New Point_Figure_S
            points_polygone.Add_Point(p0)

            Dim g As Graphics = PictureBox1.CreateGraphics
            reglage_graphics(g)

            Dim reglage_tracé As Pen
            If blank = "" Then
                reglage_tracé = Pens.Red
            Else
                reglage_tracé = New Pen(Color.White, 6)
            End If
            For i = 1 To nombre_de_points
                ' Each side runs from the vertex added in the previous step to the next vertex.
                ' The new vertex lies at distance rayon from p1, at angle theta0 + 2πi/n.
                p0 = points_polygone.points(i)
                p0 = New Point_Figure(p0)
                p01 = New Point_Figure
                p01.xx = p1.xx + rayon * Math.Cos(theta0 + 2 * i * Math.PI / nombre_de_points)
                p01.yy = p1.yy + rayon * Math.Sin(theta0 + 2 * i * Math.PI / nombre_de_points)
                p01 = New Point_Figure(p01)
                points_polygone.Add_Point(p01)
                g.DrawLine(reglage_tracé, p0.To_Point, p01.To_Point)
            Next
            If blank <> "" Then reglage_tracé.Dispose()
            g.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Uses the list left by the latest draw_polygone_r call. Every point except the last goes into
    ''' pS2, and the last is passed as the closing point p, matching fill_polygone's signature.
    ''' points_polygone needs at least two points, otherwise pS2 is empty and fill_polygone fails.
    ''' </summary>
    Public Sub fill_polygone_r(ByVal br As Brush)
        Dim p01 As Point_Figure = points_polygone.points(points_polygone.points.Count)
        Dim pS2 As New Point_Figure_S
        For i = 1 To points_polygone.points.Count - 1
            pS2.points.Add(points_polygone.points(i))
        Next
        fill_polygone(pS2, p01.To_Point, br)
    End Sub
    ''' <summary>
    ''' Paints white over the same shapes Draw_Temporary_Object draws: a 4 px white pen here (6 px
    ''' inside the polygon helpers) and white dots for the marked points. To cover a red preview
    ''' exactly, it needs the same points and flags that were set when that preview was drawn.
    ''' </summary>
    Public Sub Draw_Blank_Object()
        Dim g As Graphics = PictureBox1.CreateGraphics
        reglage_graphics(g)
        Dim myPen As New Pen(Color.White, 4)
        Select Case MDIParent1.type_d_operation
            Case "draw_polygone_r"
                If HaveZeroPoint = True And HaveFirstPoint = False Then
                    g.DrawEllipse(myPen, Get_Square_Circle(ZeroPoint, FirstPoint))
                ElseIf HaveZeroPoint = True And HaveFirstPoint = True Then

                    ' Passing "blank" selects the white pen, but draw_polygone_r also rebuilds
                    ' points_polygone from the current SecondPoint.
                    draw_polygone_r(point_courant_0, point_courant, SecondPoint, "blank")
                End If

            Case "draw_polygone"
                If HaveZeroPoint = True And HaveFirstPoint = False Then
                    g.DrawLine(myPen, ZeroPoint, FirstPoint)
                Else

                    draw_polygone(points_polygone, SecondPoint, "blank")
                End If

            Case "draw_triangle"
                Draw_Point(Brushes.White, ZeroPoint, "blanc", False)
                Draw_Point(Brushes.White, FirstPoint, "blanc", False)

                If WhatSelect = "Object" And HaveFirstPoint = False Or HaveZeroPoint = True And HaveFirstPoint = False Then
                    g.DrawLine(myPen, ZeroPoint, FirstPoint)
                Else
                    Dim PF1, PF2, PF3 As New PointF
                    Dim gP As System.Drawing.Drawing2D.GraphicsPath
                    gP = New Drawing2D.GraphicsPath()
                    gP.FillMode = Drawing2D.FillMode.Alternate

                    PF1.X = ZeroPoint.X
                    PF1.Y = ZeroPoint.Y
                    PF2.X = FirstPoint.X
                    PF2.Y = FirstPoint.Y
                    PF3.X = SecondPoint.X
                    PF3.Y = SecondPoint.Y
                    gP.AddLine(PF1, PF2)
                    gP.AddLine(PF2, PF3)
                    gP.AddLine(PF3, PF1)
                    g.DrawPath(myPen, gP)

                    Draw_Point(Brushes.White, SecondPoint, "blanc", False)
                End If
            Case "draw_segment"
                g.DrawLine(myPen, FirstPoint, SecondPoint)
                Draw_Point(Brushes.White, SecondPoint, "blanc", False)
            Case "draw_demi_droite"
                g.DrawLine(myPen, FirstPoint, Get_Bound1(FirstPoint, SecondPoint))
                Draw_Point(Brushes.White, SecondPoint, "blanc", False)
            Case "draw_droite"
                g.DrawLine(myPen, Get_Bound1(FirstPoint, SecondPoint), Get_Bound2(FirstPoint, SecondPoint))
                Draw_Point(Brushes.White, SecondPoint, "blanc", False)
            Case "draw_vecteur"
                g.DrawLine(myPen, FirstPoint, SecondPoint)
                draw_fleche_vecteur(Brushes.White, FirstPoint, SecondPoint, "blanc")
                Draw_Point(Brushes.White, SecondPoint, "blanc", False)
            Case "draw_cercle"
                g.DrawEllipse(myPen, Get_Square_Circle(FirstPoint, SecondPoint))
                Draw_Point(Brushes.White, SecondPoint, "blanc", False)
            Case "draw_cercle_3_points"
                ' Both the two-point and the three-point circle are painted over, whichever one
                ' the preview showed.
                Draw_Cercle_Circonscrit(myPen, ZeroPoint, FirstPoint)
                Draw_Point(Brushes.White, FirstPoint, "blanc", False)
                Draw_Point(Brushes.White, SecondPoint, "blanc", False)
                Draw_Cercle_Circonscrit(myPen, ZeroPoint, FirstPoint, SecondPoint)
        End Select
        myPen.Dispose()
        g.Dispose()
    End Sub
    'déplacement des objets multiples sélectionnés
    Public Sub Move_Selected_Objects()
        Dim vecteur_deplacement As Vecteur
        Dim test As Boolean
        Dim next_point As Boolean
        Dim point_parent_moved As Boolean

        Dim lst_point_parent As New Collection
        test = True
        next_point = True
        point_parent_moved = True
        ' n_points_moved counts only the points shifted in this first loop: the selected points
        ' and the chains that follow them.
        n_points_moved = 0
        For i1 = 1 To points_to_move.objets.Count
            n_points_moved = n_points_moved + 1
            Dim point_selected As Point_Figure
            point_selected = points_to_move.objets(i1)
            ' The previous coordinates are saved in old_xx/old_yy before the displacement returned
            ' by Calcul_Deplacement is added, and the point is flagged as moved.
            vecteur_deplacement = Calcul_Deplacement(point_selected)
            Dim i2, j1, j2 As Integer
            myfigure.points(point_selected.order).old_xx = myfigure.points(point_selected.order).xx
            myfigure.points(point_selected.order).old_yy = myfigure.points(point_selected.order).yy

            myfigure.points(point_selected.order).xx = myfigure.points(point_selected.order).xx + vecteur_deplacement.xx
            myfigure.points(point_selected.order).yy = myfigure.points(point_selected.order).yy + vecteur_deplacement.yy
            myfigure.points(point_selected.order).moved = True

            ' When another selected point, later in the list, belongs to the same regular polygon,
            ' that polygon's ordre_parent is added to lst_point_parent once (duplicates are
            ' skipped). Points of these polygons are then left out of the Move_Point_Dependant
            ' pass below, since they have already been moved directly.
            If point_selected.o.type_parent = "polygone_r" And i1 < points_to_move.objets.Count Then
                For i2 = i1 + 1 To points_to_move.objets.Count
                    Dim point_polygone As Point_Figure
                    point_polygone = points_to_move.objets(i2)
                    If point_polygone.o.type_parent = "polygone_r" And point_selected.o.ordre_parent = point_polygone.o.ordre_parent Then
                        next_point = True
                        For Each j1 In lst_point_parent
                            If point_polygone.o.ordre_parent = j1 Then next_point = False
                        Next
                        If next_point = True Then
                            lst_point_parent.Add(point_polygone.o.ordre_parent)
                        End If
                    End If
                Next
            End If

            ' Follows a forward chain of linked points. A later point whose order equals the last
            ' matched index is shifted by the same vector and becomes the new link. For example,
            ' if the selected point has order 5, point 8 with order 5 is moved, then point 11 with
            ' order 8 is moved. Only indices after the selected one are found.
            j2 = point_selected.order
            For i3 = point_selected.order + 1 To myfigure.points.Count
                If myfigure.points(i3).order = j2 Then
                    j2 = i3
                    myfigure.points(i3).old_xx = myfigure.points(i3).xx
                    myfigure.points(i3).old_yy = myfigure.points(i3).yy

                    myfigure.points(i3).xx = myfigure.points(i3).xx + vecteur_deplacement.xx
                    myfigure.points(i3).yy = myfigure.points(i3).yy + vecteur_deplacement.yy
                    myfigure.points(i3).moved = True
                    n_points_moved = n_points_moved + 1
                End If
            Next
        Next
        Dim n_points_flagged As Integer
        Dim point_a_deplacer As Point_Figure
        ' Every pass recomputes all dependent points. The loop ends only when the number of points
        ' flagged as moved is no greater than n_points_moved. The moved flags are cleared only on
        ' exit, so they build up across passes.
        While test = True  ' on répète le processus tant qu'il reste des points a déplacer

            For i4 = 1 To myfigure.points.Count ' on vérifie tous les points de la figure 
                point_a_deplacer = myfigure.points(i4)

                ' A plain point with two or more transform entries is treated as dependent and
                ' recomputed.
                If point_a_deplacer.o.type = "point" And point_a_deplacer.o.transform.objets.Count >= 2 Then
                    Move_Point_Dependant(i4)
                End If
                ' on effectue le déplacement pour les points de la figure
                ' entrant dans la définition d'une intersection
                If point_a_deplacer.o.type = "milieu" Or _
                point_a_deplacer.o.type = "parallele" Or _
                point_a_deplacer.o.type = "perpendiculaire" Or _
                point_a_deplacer.o.type = "mediatrice" Or _
                point_a_deplacer.o.type = "bissectrice" Or _
                point_a_deplacer.o.type = "cercle_3_points" Then

                    Move_Point_Dependant(i4)
                End If

                ' In VB, comparing a String with Nothing treats Nothing as "". So o1.type <>
                ' Nothing means o1 has a non-empty type. A point defined by o1 alone goes to
                ' Move_Point, and one defined by both o1 and o2 goes to Move_Intersection.
                If point_a_deplacer.o1.type <> Nothing And _
                point_a_deplacer.o2.type = Nothing Then

                    Move_Point(i4)
                End If
                If point_a_deplacer.o1.type <> Nothing And _
                   point_a_deplacer.o2.type <> Nothing Then

                    Move_Intersection(i4)
                End If
                'on n'effectue pas le déplacement s'il s'agit d'un point d'un polygone régulier définit 
                'par un autre point ou un autre polygone régulier
                If point_a_deplacer.o.type_parent = "polygone_r" Then
                    ' A regular-polygon point is recomputed unless its ordre_parent is in
                    ' lst_point_parent.
                    point_parent_moved = True
                    For Each j1 As Integer In lst_point_parent
                        If point_a_deplacer.o.ordre_parent = j1 Then point_parent_moved = False
                    Next
                    If point_parent_moved = True Then
                        Move_Point_Dependant(i4)
                    End If
                End If
            Next
            n_points_flagged = 0
            For i4 = 1 To myfigure.points.Count
                If myfigure.points(i4).moved = True Then n_points_flagged = n_points_flagged + 1
            Next
            If n_points_flagged <= n_points_moved Then
                test = False
                For i4 = 1 To myfigure.points.Count
                    myfigure.points(i4).moved = False
                Next
            End If
        End While

        FirstPoint = SecondPoint
        n_points_moved = 0
    End Sub
End Class
