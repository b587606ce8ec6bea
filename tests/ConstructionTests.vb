Imports System.Reflection
Imports GDL

''' <summary>
''' Builds each figure through menu clicks and simulated mouse clicks, then checks both the figure's
''' collections and the pixels drawn on screen.
''' </summary>
Public Class ConstructionTests

    Private Function Pt(ByVal w As Fenetre, ByVal n As Integer) As Point_Figure
        ' A point by its 1-based index in the figure's points.
        Return w.f.myfigure.points(n)
    End Function

    Private Function Ob(ByVal w As Fenetre, ByVal n As Integer) As Objet
        Return w.f.myfigure.objets(n)
    End Function

    ''' <summary>
    ''' The same darkness test as in the attribute tests: HSL lightness below 0.5.
    ''' </summary>
    Private Function Sombre(ByVal w As Fenetre, ByVal x As Integer, ByVal y As Integer) As Boolean
        Return w.Pixel(x, y).GetBrightness() < 0.5
    End Function

    ''' <summary>
    ''' Raises a mouse event on an entry of the panel of type T the window shows.
    ''' </summary>
    Private Sub Choisir(Of T As Form)(ByVal w As Fenetre, ByVal entree As String, ByVal evenement As String)
        ' The figure can still list panels that were closed earlier, so the first one that is not
        ' disposed is the panel on screen.
        Dim panneau As T = w.f.Controls.OfType(Of T)().First(Function(c) Not c.IsDisposed)
        ' OnMouseDown and OnMouseClick are protected members of Control, so they are reached by
        ' reflection with NonPublic and Instance.
        Dim m As MethodInfo = GetType(Control).GetMethod(evenement, BindingFlags.NonPublic Or BindingFlags.Instance)
        ' Sends a single left click at (2,2) inside the named entry, with no wheel delta.
        m.Invoke(panneau.Controls(entree), New Object() {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
        ' Lets queued window messages run before the test goes on to check state.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Nouveau_puis_segment()
        Using w As New Fenetre
            ' A new window opens with one figure, named "Figure 1".
            Assert.Equal("Figure 1", w.f.Text)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 200)
            Dim s As Objet = w.f.myfigure.objets(w.f.myfigure.objets.Count)
            Assert.Equal("segment", s.type)
            Assert.Equal(100.0, w.f.myfigure.points(s.point_debut).xx)
            ' The segment's two points follow each other in points, so point_debut + 1 is its end.
            Assert.Equal(300.0, w.f.myfigure.points(s.point_debut + 1).xx)
            ' (200,150) is the middle of the segment from (100,100) to (300,200).
            Assert.True(w.Pixel(200, 150).GetBrightness() < 0.5)
        End Using
    End Sub

    <Fact>
    Public Sub Point_libre_sans_aimantation()
        Using w As New Fenetre
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            ' A click 4 px from an existing free point still adds a new point at x=104, without
            ' snapping to x=100.
            w.Clic(104, 100)
            Assert.Equal(2, w.f.myfigure.objets.Count)
            Assert.Equal("point", Ob(w, 2).type)
            Assert.Equal(104.0, Pt(w, Ob(w, 2).point_debut).xx)
        End Using
    End Sub

    <Fact>
    Public Sub Point_sur_objet_puis_intersection_et_rien_dans_le_vide()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            ' The two diagonals cross at (200,200).
            w.Clic(100, 100) : w.Clic(300, 300)
            w.Clic(100, 300) : w.Clic(300, 100)
            w.main.PointSurObjetToolStripMenuItem.PerformClick()
            ' (150,150) is on the diagonal from (100,100) to (300,300), 50 of 200 units along, so
            ' its position is 0.25.
            w.Clic(150, 150)
            Dim p As Point_Figure = Pt(w, w.f.myfigure.points.Count)
            Assert.Equal("segment", p.o1.type)
            Assert.Equal(0.25, p.o1.position, 3)
            ' A click on the crossing gives an intersection point: o2 is set to the second
            ' segment.
            w.Clic(200, 200)
            p = Pt(w, w.f.myfigure.points.Count)
            Assert.Equal(200.0, p.xx, 3)
            Assert.Equal("segment", p.o2.type)
            Dim n As Integer = w.f.myfigure.objets.Count
            ' A click far from any objet adds nothing.
            w.Clic(500, 500)
            Assert.Equal(n, w.f.myfigure.objets.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Segment_accroche_un_point_existant()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 200)
            ' (302,202) is 2 px from the first segment's end, so the second segment starts on that
            ' point. Its point has the same order and sits at x=300, not at x=302.
            w.Clic(302, 202) : w.Clic(300, 350)
            Dim s As Objet = Ob(w, 2)
            Assert.Equal(Pt(w, 2).order, Pt(w, s.point_debut).order)
            Assert.Equal(300.0, Pt(w, s.point_debut).xx)
        End Using
    End Sub

    <Fact>
    Public Sub Demi_droite_part_du_premier_point()
        Using w As New Fenetre
            w.main.DemidroiteToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(200, 100)
            Assert.Equal("demi_droite", Ob(w, 1).type)
            ' A half-line is drawn past its second point (x=400) but not before its first point
            ' (x=50).
            Assert.True(Sombre(w, 400, 100))
            Assert.False(Sombre(w, 50, 100))
        End Using
    End Sub

    <Fact>
    Public Sub Droite_des_deux_cotes()
        Using w As New Fenetre
            w.main.DroiteToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(200, 100)
            Assert.Equal("droite", Ob(w, 1).type)
            Assert.True(Sombre(w, 400, 100))
            Assert.True(Sombre(w, 50, 100))
        End Using
    End Sub

    <Fact>
    Public Sub Vecteur_avec_sa_fleche()
        Using w As New Fenetre
            w.main.VecteurToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(200, 100)
            Assert.Equal("vecteur", Ob(w, 1).type)
            Assert.True(Sombre(w, 150, 100))
            ' The arrowhead near the tip darkens a pixel just above or just below the line; the
            ' shaft ends at x=200.
            Assert.True(Sombre(w, 192, 98) Or Sombre(w, 192, 102))
            Assert.False(Sombre(w, 250, 100))
        End Using
    End Sub

    <Fact>
    Public Sub Cercle_centre_et_point()
        Using w As New Fenetre
            w.main.CercleToolStripMenuItem.PerformClick()
            w.Clic(200, 200) : w.Clic(260, 200)
            Assert.Equal("cercle", Ob(w, 1).type)
            ' The radius is 60, so the top of the circle is at (200,140), and (200,150), inside
            ' it, stays light.
            Assert.True(Sombre(w, 200, 140))
            Assert.False(Sombre(w, 200, 150))
        End Using
    End Sub

    <Fact>
    Public Sub Cercle_par_trois_points_trouve_son_centre()
        Using w As New Fenetre
            w.main.Cercle3PointsToolStripMenuItem.PerformClick()
            ' All three points lie 100 from (200,200), so the centre (point 1) is found there and
            ' (100,200) is on the circle.
            w.Clic(200, 100) : w.Clic(300, 200) : w.Clic(200, 300)
            Assert.Equal("cercle_3_points", Ob(w, 1).type)
            Assert.Equal(200.0, Pt(w, 1).xx, 3)
            Assert.Equal(200.0, Pt(w, 1).yy, 3)
            Assert.True(Sombre(w, 100, 200))
        End Using
        Using w As New Fenetre
            w.main.Cercle3PointsToolStripMenuItem.PerformClick()
            ' Three points on one line have no finite centre. The centre is flagged infinite, and
            ' nothing is drawn at x=200..249 near the top.
            w.Clic(100, 200) : w.Clic(200, 200) : w.Clic(300, 200)
            Assert.Equal("cercle_3_points", Ob(w, 1).type)
            Assert.True(Pt(w, 1).infinite)
            Assert.False(Enumerable.Range(200, 50).Any(Function(x) Sombre(w, x, 10)))
        End Using
    End Sub

    <Fact>
    Public Sub Triangle_et_ses_trois_cotes()
        Using w As New Fenetre
            w.main.TriangleToolStripMenuItem1.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100) : w.Clic(150, 250)
            Assert.Equal(4, w.f.myfigure.objets.Count)
            Assert.Equal("cote", Ob(w, 3).type)
            Assert.Equal("triangle", Ob(w, 4).type)
            Assert.True(Sombre(w, 200, 100))
            ' (225,175) is the middle of the side from (300,100) to (150,250).
            Assert.True(Sombre(w, 225, 175))
        End Using
    End Sub

    <Fact>
    Public Sub Polygone_ferme_sur_son_premier_sommet()
        Using w As New Fenetre
            w.main.PolygoneToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100) : w.Clic(300, 250) : w.Clic(120, 260)
            ' Before the polygon is closed, only one objet exists.
            Assert.Equal(1, w.f.myfigure.objets.Count)
            w.Clic(100, 100)
            ' The click on the first vertex closes the polygon: four sides at 1 to 4, then the
            ' polygon at 5.
            Assert.Equal(5, w.f.myfigure.objets.Count)
            Assert.Equal("polygone", Ob(w, 5).type)
            Assert.Equal("cote", Ob(w, 1).type)
            ' (300,200) is on the side from (300,100) to (300,250).
            Assert.True(Sombre(w, 300, 200))
        End Using
    End Sub

    <Fact>
    Public Sub Echap_retire_le_premier_sommet_du_polygone()
        Using w As New Fenetre
            w.main.PolygoneToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(200, 100)
            ' Escape is sent through the form's KeyDown handler. After two vertices it leaves no
            ' objet and no point.
            w.f.Form1_KeyDown(w.f, New KeyEventArgs(Keys.Escape))
            Assert.Equal(0, w.f.myfigure.objets.Count)
            Assert.Equal(0, w.f.myfigure.points.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Polygone_regulier_nombre_de_cotes_selon_le_balayage()
        Using w As New Fenetre
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            w.Clic(300, 300)
            ' The centre blinks as a point; it does not join the selection.
            Assert.True(w.f.Timer_Clignotant_p.Enabled)
            Assert.Equal(0, w.f.objects_selected.objets.Count)
            ' The radius is 100, with the first vertex at (300,200). The small sweep gives a
            ' square, so the next vertex is (400,300), and 4 sides plus the centre plus the
            ' polygon make the 6 objets.
            w.Clic(300, 200) : w.Clic(317, 202)
            Assert.Equal("polygone_r", Ob(w, 6).type)
            Assert.Equal(400.0, Pt(w, 2).xx, 3)
            Assert.Equal(300.0, Pt(w, 2).yy, 3)
            ' (350,250) is the middle of the side from (300,200) to (400,300).
            Assert.True(Sombre(w, 350, 250))
        End Using
        Using w As New Fenetre
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            ' A quarter-turn sweep gives more sides. Counted as in the first case, 18 objets means
            ' 16 sides.
            w.Clic(300, 300) : w.Clic(300, 200) : w.Clic(400, 300)
            Assert.Equal("polygone_r", Ob(w, 18).type)
        End Using
        Using w As New Fenetre
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            ' The first vertex is put on the centre (zero radius), and the tool still ends with a
            ' polygon.
            w.Clic(300, 300) : w.Clic(300, 300) : w.Clic(400, 300)
            Assert.Equal("polygone_r", Ob(w, w.f.myfigure.objets.Count).type)
        End Using
    End Sub

    <Fact>
    Public Sub Parallele_droite_puis_point()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 200)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(200, 300)
            w.main.ParallèleToolStripMenuItem.PerformClick()
            ' The segment has direction (200,100). Through (200,300), the parallel's second point
            ' is (200,300) + (200,100) = (400,400).
            w.Clic(200, 150) : w.Clic(200, 300)
            Assert.Equal("parallele", Ob(w, 3).type)
            Assert.Equal(400.0, Pt(w, Ob(w, 3).point_debut + 1).xx, 3)
            Assert.Equal(400.0, Pt(w, Ob(w, 3).point_debut + 1).yy, 3)
            ' (500,450) = (200,300) + 1.5·(200,100), further along the parallel.
            Assert.True(Sombre(w, 500, 450))
        End Using
    End Sub

    <Fact>
    Public Sub Perpendiculaire_point_puis_droite()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 200)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(200, 300)
            w.main.PerpendiculaireToolStripMenuItem.PerformClick()
            ' (260,180) is on the segment: y = 100 + 160/2. The perpendicular direction is
            ' (-100,200), so the second point is (200,300) + (-100,200) = (100,500).
            w.Clic(200, 300) : w.Clic(260, 180)
            Assert.Equal("perpendiculaire", Ob(w, 3).type)
            Assert.Equal(100.0, Pt(w, Ob(w, 3).point_debut + 1).xx, 3)
            Assert.Equal(500.0, Pt(w, Ob(w, 3).point_debut + 1).yy, 3)
            ' Half a step back, (200,300) - 0.5·(-100,200) = (250,200), is also on the line.
            Assert.True(Sombre(w, 250, 200))
        End Using
    End Sub

    <Fact>
    Public Sub Milieu_de_deux_points_ou_d_un_segment()
        Using w As New Fenetre
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 200)
            Assert.Equal("milieu", Ob(w, 1).type)
            ' The midpoint of (100,100) and (300,200) is stored at point_fin and has x=200.
            Assert.Equal(200.0, Pt(w, Ob(w, 1).point_fin).xx, 3)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 400) : w.Clic(300, 400)
            w.main.MilieuToolStripMenuItem.PerformClick()
            ' A single click on a segment gives its midpoint, (200,400), as objet 3.
            w.Clic(150, 400)
            Assert.Equal("milieu", Ob(w, 3).type)
            Assert.Equal(200.0, Pt(w, Ob(w, 3).point_fin).xx, 3)
            Assert.Equal(400.0, Pt(w, Ob(w, 3).point_fin).yy, 3)
        End Using
    End Sub

    <Fact>
    Public Sub Mediatrice_de_deux_points()
        Using w As New Fenetre
            w.main.MédiatriceToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 300)
            Assert.Equal("mediatrice", Ob(w, 1).type)
            Assert.Equal(200.0, Pt(w, 1).xx, 3)
            Assert.Equal(200.0, Pt(w, 1).yy, 3)
            ' The bisector passes through the midpoint (200,200) with direction (1,-1), so it
            ' passes through (100,300).
            Assert.True(Sombre(w, 100, 300))
            ' Clicking the same two points again adds no second bisector.
            w.Clic(100, 100) : w.Clic(300, 300)
            Assert.Equal(1, w.f.myfigure.objets.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Mediatrice_apres_une_perpendiculaire_aux_memes_points()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.main.PerpendiculaireToolStripMenuItem.PerformClick()
            w.Clic(200, 300) : w.Clic(250, 100)
            ' The last objet is a free point, with a single point.
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(500, 500)
            w.main.MédiatriceToolStripMenuItem.PerformClick()
            ' These clicks are on the first segment's two ends.
            w.Clic(100, 100) : w.Clic(300, 100)
            Assert.Equal("mediatrice", Ob(w, w.f.myfigure.objets.Count).type)
        End Using
    End Sub

    <Fact>
    Public Sub Bissectrice_sommet_au_deuxieme_clic()
        Using w As New Fenetre
            w.main.BissectriceToolStripMenuItem.PerformClick()
            ' The sides run from the vertex (200,200) to (100,100) and to (300,100), so the
            ' bisector is the vertical x=200 and reaches (200,50).
            w.Clic(100, 100) : w.Clic(200, 200) : w.Clic(300, 100)
            Assert.Equal("bissectrice", Ob(w, 1).type)
            Assert.Equal(200.0, Pt(w, 1).xx, 3)
            Assert.Equal(200.0, Pt(w, 2).xx, 3)
            Assert.True(Sombre(w, 200, 50))
        End Using
        ' A straight angle away from the origin: the bisector is perpendicular at the vertex.
        Using w As New Fenetre
            w.main.BissectriceToolStripMenuItem.PerformClick()
            w.Clic(100, 300) : w.Clic(200, 300) : w.Clic(300, 300)
            ' For the straight angle at (200,300), the second point is put 100 above the vertex,
            ' at (200,200).
            Assert.Equal(200.0, Pt(w, 2).xx, 3)
            Assert.Equal(200.0, Pt(w, 2).yy, 3)
            Assert.True(Sombre(w, 200, 100))
        End Using
    End Sub

    <Fact>
    Public Sub Panneau_points_choix_puis_aucun()
        Using w As New Fenetre
            w.main.PointLibreToolStripMenuItem.PerformClick()
            ' Two free points 5 px apart; the click at (402,400) is close to both, so the point
            ' panel opens.
            w.Clic(400, 400) : w.Clic(405, 400)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(402, 400)
            Dim pan As Pannel_Point = w.f.Controls.OfType(Of Pannel_Point)().First()
            ' The panel is tall enough to show its Point_2 entry whole.
            Assert.True(pan.ClientSize.Height >= pan.Controls("Point_2").Bottom)
            Dim deuxieme As Double = w.f.close_points.points(2).xx
            Choisir(Of Pannel_Point)(w, "Point_2", "OnMouseDown")
            Assert.False(w.f.PannelPointIsDisplayed)
            w.Clic(500, 500)
            Dim s As Objet = Ob(w, 3)
            Assert.Equal("segment", s.type)
            Assert.Equal(deuxieme, Pt(w, s.point_debut).xx)
            ' The same spot opens the panel again; Aucun closes it without building anything, so
            ' the count stays at 3.
            w.Clic(402, 400)
            Assert.True(w.f.PannelPointIsDisplayed)
            Choisir(Of Pannel_Point)(w, "Aucun", "OnMouseDown")
            Assert.False(w.f.PannelPointIsDisplayed)
            Assert.Equal(3, w.f.myfigure.objets.Count)
        End Using
    End Sub

    ' Supprimer on a midpoint picked in the panel takes its construction, so Milieu builds it again.
    <Fact>
    Public Sub Panneau_points_supprimer_un_milieu()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 100)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(204, 100)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            ' (202,100) is near both the midpoint at (200,100) and the free point at (204,100), so
            ' the point panel asks which one to delete.
            w.Clic(202, 100)
            Choisir(Of Pannel_Point)(w, "Point_1", "OnMouseDown")
            ' Three points remain after the deletion.
            Assert.Equal(3, w.f.myfigure.points.Count)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 100)
            Assert.Equal("milieu", Ob(w, w.f.myfigure.objets.Count).type)
        End Using
    End Sub

    <Fact>
    Public Sub Panneau_points_choix_puis_autre_figure_et_retour()
        Using w As New Fenetre
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(400, 400) : w.Clic(408, 400)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(404, 400)
            Choisir(Of Pannel_Point)(w, "Point_2", "OnMouseDown")
            ' The keys (Delete, Escape) reach the figure only while its picture box holds the focus.
            Assert.True(w.f.PictureBox1.Focused)
            ' This click ends the segment on the point picked in the panel.
            w.Clic(600, 550)
            ' A panel still listed in the figure after its pick makes Mono loop for ever when the
            ' figure is activated again.
            Assert.Empty(w.f.Controls.OfType(Of Pannel_Point)())
            w.main.NewToolStripMenuItem.PerformClick()
            ' Returns to the first figure after a new one has been opened; its segment is still
            ' objet 3.
            w.Fenetres("Figure 1")
            Assert.Same(w.f, w.main.ActiveMdiChild)
            Assert.Equal("segment", Ob(w, 3).type)
        End Using
    End Sub

    <Fact>
    Public Sub Panneau_points_trace_le_point_choisi_et_ses_copies()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 200)
            ' The second segment starts on the end (300,200), so point 3 is a copy with the same
            ' order as point 2. Points 5 and 6 belong to the third segment, and point 7 is the
            ' free point at (305,200).
            w.Clic(300, 200) : w.Clic(300, 350)
            w.Clic(100, 100) : w.Clic(100, 350)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(305, 200)
            w.main.TraceToolStripMenuItem.PerformClick()
            w.Clic(302, 200)
            ' Near (302,200) the panel lists the shared point of order 2 first.
            Assert.Equal(2, w.f.close_points.points(1).order)
            Choisir(Of Pannel_Point)(w, "Point_1", "OnMouseDown")
            ' Tracing the picked point also traces its copy, point 3. The first segment's start
            ' copy (point 5) and the nearby free point (point 7) are not traced.
            Assert.True(Pt(w, 2).trace And Pt(w, 3).trace)
            Assert.False(Pt(w, 5).trace Or Pt(w, 7).trace)
        End Using
    End Sub

    ' A triangle on two existing points ends on a third vertex picked in the panel.
    <Fact>
    Public Sub Panneau_points_troisieme_sommet_d_un_triangle()
        Using w As New Fenetre
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.Clic(400, 400) : w.Clic(405, 400)
            w.main.TriangleToolStripMenuItem1.PerformClick()
            ' The first two clicks snap to points 1 and 2. The click at (402,400) is near points 3
            ' and 4, so the triangle waits for a pick in the panel.
            w.Clic(102, 100) : w.Clic(302, 100) : w.Clic(402, 400)
            Choisir(Of Pannel_Point)(w, "Point_2", "OnMouseDown")
            Assert.Equal("triangle", Ob(w, w.f.myfigure.objets.Count).type)
        End Using
    End Sub

    <Fact>
    Public Sub Panneau_objets_point_sur_le_choisi()
        Using w As New Fenetre
            w.main.CercleToolStripMenuItem.PerformClick()
            ' The circle has centre (200,290) and radius 100, so its top is at y=190. The segment
            ' below runs at y=195.
            w.Clic(200, 290) : w.Clic(300, 290)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 195) : w.Clic(300, 195)
            w.main.PointSurObjetToolStripMenuItem.PerformClick()
            ' (200,192) is near both the circle and the segment, so the objet panel opens.
            w.Clic(200, 192)
            Dim pan As Pannel_Object = w.f.Controls.OfType(Of Pannel_Object)().First()
            Assert.True(pan.ClientSize.Height >= pan.Controls("Label2").Bottom)
            ' Label2 lists the segment: the new point is put on it, at y=195.
            Choisir(Of Pannel_Object)(w, "Label2", "OnMouseClick")
            Assert.True(w.f.PictureBox1.Focused)
            Dim p As Point_Figure = Pt(w, w.f.myfigure.points.Count)
            Assert.Equal("segment", p.o1.type)
            Assert.Equal(195.0, p.yy, 3)
            w.main.SegmentToolStripMenuItem.PerformClick()
            ' (180,193) is again near both objets. Label1 lists the circle, which becomes the
            ' carrier of the segment's end.
            w.Clic(500, 500) : w.Clic(180, 193)
            Choisir(Of Pannel_Object)(w, "Label1", "OnMouseClick")
            Dim s As Objet = Ob(w, w.f.myfigure.objets.Count)
            Assert.Equal("segment", s.type)
            Assert.Equal("cercle", Pt(w, s.point_debut + 1).o1.type)
        End Using
    End Sub

    ' A segment can end at a crossing of three lines picked in the panel, line then partner.
    <Fact>
    Public Sub Panneau_objets_segment_jusqu_a_une_intersection()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 300)
            w.Clic(100, 300) : w.Clic(300, 100)
            w.Clic(100, 200) : w.Clic(300, 200)
            ' Three segments cross at (200,200), and (202,201) is near all three.
            w.Clic(500, 500) : w.Clic(202, 201)
            Choisir(Of Pannel_Object)(w, "Label1", "OnMouseClick")
            w.Evenement("OnMouseMove", 202, 201)
            ' The first pick chose one line, and this pick, after a move over the same spot,
            ' chooses its partner.
            Choisir(Of Pannel_Object)(w, "Label1", "OnMouseClick")
            Dim s As Objet = Ob(w, w.f.myfigure.objets.Count)
            Assert.Equal(4, w.f.myfigure.objets.Count)
            Assert.Equal(200.0, Pt(w, s.point_debut + 1).xx, 3)
            ' The end lands exactly on the crossing, not at the click (202,201), and only this one
            ' segment is added.
            Assert.Equal(200.0, Pt(w, s.point_debut + 1).yy, 3)
        End Using
    End Sub

End Class
