Imports GDL

''' <summary>
''' Attributs menu (thickness, dash, line colour, fill) for new and existing objects, and the
''' traces of Outils > Trace and RAZ Trace.
''' </summary>
Public Class AttributsTests

    ''' <summary>
    ''' Picks the Segment tool and clicks both ends. It returns the objet with the highest 1-based
    ''' index, which is the objet that was just built, provided the segment is the last objet the
    ''' figure adds.
    ''' </summary>
    Private Function Segment(ByVal w As Fenetre, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Objet
        w.main.SegmentToolStripMenuItem.PerformClick()
        w.Clic(x1, y1)
        w.Clic(x2, y2)
        Return w.f.myfigure.objets(w.f.myfigure.objets.Count)
    End Function

    ''' <summary>
    ''' The triangle (400,100) (600,100) (500,250): its top side goes through (500,100), (500,150)
    ''' is inside.
    ''' </summary>
    Private Function Triangle(ByVal w As Fenetre) As Objet
        ' After three clicks the triangle objet comes last, behind its three sides, as
        ' Triangle_et_ses_trois_cotes shows with sides at 1 to 3 and the triangle at 4.
        w.main.TriangleToolStripMenuItem1.PerformClick()
        w.Clic(400, 100)
        w.Clic(600, 100)
        w.Clic(500, 250)
        Return w.f.myfigure.objets(w.f.myfigure.objets.Count)
    End Function

    ''' <summary>
    ''' GetBrightness is the HSL lightness, from 0 for black to 1 for white. Below 0.5 counts as a
    ''' drawn dark pixel, and the white background counts as not dark.
    ''' </summary>
    Private Function Fonce(ByVal c As Color) As Boolean
        Return c.GetBrightness() < 0.5
    End Function

    <Fact>
    Public Sub Epaisseur_des_nouveaux_objets()
        Using w As New Fenetre
            ' The attributes checked at start reach the first object.
            Dim s As Objet = Segment(w, 100, 100, 300, 100)
            ' No attribute menu has been touched yet, so these three values are the attributes
            ' checked when the window opens.
            Assert.Equal("normal", s.epaisseur_trait)
            Assert.Equal("normal", s.type_trait)
            Assert.Equal("noir", s.couleur_trait)
            ' A normal line drawn at y=100 leaves the row just below it light.
            Assert.False(Fonce(w.Pixel(200, 101)))
            w.main.EpaisToolStripMenuItem.PerformClick()
            ' The thickness items behave as one group: checking Epais unchecks Normal.
            Assert.False(w.main.NormalEToolStripMenuItem.Checked)
            s = Segment(w, 100, 200, 300, 200)
            Assert.Equal("epais", s.epaisseur_trait)
            ' The thickness also reaches the new segment's first point, not only the segment.
            Assert.Equal("epais", w.f.myfigure.points(s.point_debut).epaisseur_trait)
            ' A thick line at y=200 darkens the rows both above and below it, which a normal line
            ' does not do (see the check at y=101).
            Assert.True(Fonce(w.Pixel(200, 199)) And Fonce(w.Pixel(200, 201)))
        End Using
    End Sub

    <Fact>
    Public Sub Epaisseur_appliquee_au_segment_au_point_et_au_triangle_entier()
        Using w As New Fenetre
            Dim s As Objet = Segment(w, 100, 100, 300, 100)
            Dim t As Objet = Triangle(w)
            w.main.GrasToolStripMenuItem.PerformClick()
            ' Appliquer switches the clicks to apply mode: each later click gives the checked
            ' thickness to the objet under it, and the tool does not build anything.
            w.main.AppliquerEToolStripMenuItem.PerformClick()
            w.Clic(200, 100)
            Assert.Equal("gras", s.epaisseur_trait)
            ' R < 255 at y=101 means the bold line spreads one row below y=100, where a normal
            ' line leaves white.
            Assert.True(Fonce(w.Pixel(200, 100)) And w.Pixel(200, 101).R < 255)
            ' Clicking the segment's first end styles only that point; the other end, at
            ' point_debut + 1, keeps "normal".
            w.Clic(100, 100)
            Assert.Equal("gras", w.f.myfigure.points(s.point_debut).epaisseur_trait)
            Assert.Equal("normal", w.f.myfigure.points(s.point_debut + 1).epaisseur_trait)
            ' A side styles its whole triangle: the three sides and the triangle.
            w.Clic(500, 100)
            ' The loop assumes an objet's order is its index in objets. With the segment at 1, the
            ' three sides are 2 to 4 and the triangle is 5, so t.order - 3 to t.order covers all
            ' four.
            For i As Integer = t.order - 3 To t.order
                Assert.Equal("gras", w.f.myfigure.objets(i).epaisseur_trait)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Trait_des_nouveaux_objets()
        Using w As New Fenetre
            ' The dash style is chosen before building, so it is a style for new objets rather
            ' than an apply.
            w.main.CourtToolStripMenuItem.PerformClick()
            Dim s As Objet = Segment(w, 100, 100, 300, 100)
            Assert.Equal("court", s.type_trait)
            Dim blancs As Integer = 0
            ' Counts pure-white pixels (R = 255) among the 31 pixels from x=150 to 180 on the
            ' line. A solid line would give 0 and a blank row would give 31, so a count of 5 to 20
            ' means gaps between dashes.
            For x As Integer = 150 To 180
                If w.Pixel(x, 100).R = 255 Then blancs += 1
            Next
            Assert.InRange(blancs, 5, 20)
        End Using
    End Sub

    <Fact>
    Public Sub Trait_applique_au_polygone_entier_seul()
        Using w As New Fenetre
            Dim s As Objet = Segment(w, 100, 100, 300, 100)
            w.main.PolygoneToolStripMenuItem.PerformClick()
            w.Clic(400, 100)
            w.Clic(600, 100)
            w.Clic(600, 300)
            w.Clic(400, 300)
            ' Clicking the first vertex again closes the polygon of four vertices.
            w.Clic(400, 100)
            Dim p As Objet = w.f.myfigure.objets(w.f.myfigure.objets.Count)
            Assert.Equal("polygone", p.type)
            w.main.LongToolStripMenuItem.PerformClick()
            w.main.AppliquerTToolStripMenuItem.PerformClick()
            ' (600,200) lies on the right side, from (600,100) to (600,300).
            w.Clic(600, 200)
            ' The range takes five objets: the four sides and the polygon, which comes after them.
            ' With the segment at 1, that is 2 to 6.
            For i As Integer = p.order - 4 To p.order
                Assert.Equal("long", w.f.myfigure.objets(i).type_trait)
            Next
            ' The segment built earlier is outside the polygon's group and keeps its style.
            Assert.Equal("normal", s.type_trait)
            Dim blancs As Integer = 0
            ' Samples 101 pixels down the styled right side; white gaps mean the dashes were
            ' drawn.
            For y As Integer = 150 To 250
                If w.Pixel(600, y).R = 255 Then blancs += 1
            Next
            Assert.InRange(blancs, 5, 30)
        End Using
    End Sub

    <Fact>
    Public Sub Couleur_des_nouveaux_objets_et_par_defaut()
        Using w As New Fenetre
            w.main.RougeToolStripMenuItem.PerformClick()
            Dim s As Objet = Segment(w, 100, 100, 300, 100)
            Assert.Equal("rouge", s.couleur_trait)
            ' Rouge draws as pure RGB red, exactly, at the segment's middle.
            Assert.Equal(Color.FromArgb(255, 0, 0), w.Pixel(200, 100))
            ' Par défaut gives each new object the colour of its type.
            w.main.ParDéfautCToolStripMenuItem.PerformClick()
            w.main.CercleToolStripMenuItem.PerformClick()
            ' A circle with centre (500,300) through (550,300) has radius 50, so (450,300) is its
            ' leftmost pixel.
            w.Clic(500, 300)
            w.Clic(550, 300)
            Assert.Equal("bleu_fonce", w.f.myfigure.objets(w.f.myfigure.objets.Count).couleur_trait)
            Dim c As Color = w.Pixel(450, 300)
            ' Blue clearly above red means a blue line, which is how "bleu_fonce" is drawn.
            Assert.True(c.B > c.R + 50)
        End Using
    End Sub

    <Fact>
    Public Sub Couleur_appliquee_au_segment_au_point_et_au_polygone_regulier_entier()
        Using w As New Fenetre
            Dim s As Objet = Segment(w, 100, 100, 300, 100)
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            ' Centre (800,200) and first vertex (800,100) give radius 100; the sweep to (850,100)
            ' sets the number of sides, six here according to the comment on the side click below.
            w.Clic(800, 200)
            w.Clic(800, 100)
            w.Clic(850, 100)
            Dim p As Objet = w.f.myfigure.objets(w.f.myfigure.objets.Count)
            Assert.Equal("polygone_r", p.type)
            w.main.VertFoncéToolStripMenuItem.PerformClick()
            w.main.AppliquerCToolStripMenuItem.PerformClick()
            w.Clic(200, 100)
            Assert.Equal("vert_fonce", s.couleur_trait)
            ' "vert_fonce" is drawn as RGB (0,128,0).
            Assert.Equal(Color.FromArgb(0, 128, 0), w.Pixel(200, 100))
            ' (300,100) is the segment's second end, so only that point is coloured.
            w.Clic(300, 100)
            Assert.Equal("vert_fonce", w.f.myfigure.points(s.point_debut + 1).couleur_trait)
            Assert.Equal(Color.FromArgb(0, 128, 0), w.Pixel(300, 100))
            ' A side colours the six sides, the centre and the polygon.
            w.Clic(887, 200)
            ' Eight objets: the six sides, the centre and the polygon, which comes last.
            For i As Integer = p.order - 7 To p.order
                Assert.Equal("vert_fonce", w.f.myfigure.objets(i).couleur_trait)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Remplissage_des_nouvelles_figures_et_aucun()
        Using w As New Fenetre
            w.main.JauneToolStripMenuItem1.PerformClick()
            Dim t As Objet = Triangle(w)
            Assert.Equal("jaune", t.couleur_remplissage)
            ' (500,150) is inside the triangle, so the fill colour shows there.
            Assert.Equal(Color.FromArgb(255, 255, 0), w.Pixel(500, 150))
            w.main.Par_defaut_remp_ToolStripMenuItem.PerformClick()
            ' Par défaut for fill unchecks the colour, so later figures get no fill.
            Assert.False(w.main.JauneToolStripMenuItem1.Checked)
            w.main.TriangleToolStripMenuItem1.PerformClick()
            ' This triangle is the first one moved 300 down, with (500,450) inside it.
            w.Clic(400, 400)
            w.Clic(600, 400)
            w.Clic(500, 550)
            ' With no fill chosen, couleur_remplissage stays empty and the inside stays white.
            Assert.Equal("", w.f.myfigure.objets(w.f.myfigure.objets.Count).couleur_remplissage)
            Assert.Equal(Color.FromArgb(255, 255, 255), w.Pixel(500, 450))
        End Using
    End Sub

    <Fact>
    Public Sub Remplissage_applique_au_triangle_et_au_cercle_puis_aucun()
        Using w As New Fenetre
            Dim t As Objet = Triangle(w)
            w.main.CercleToolStripMenuItem.PerformClick()
            w.Clic(800, 300)
            w.Clic(850, 300)
            Dim c As Objet = w.f.myfigure.objets(w.f.myfigure.objets.Count)
            ' Triangles are built unfilled by default.
            Assert.Equal(Color.FromArgb(255, 255, 255), w.Pixel(500, 150))
            w.main.RougeToolStripMenuItem1.PerformClick()
            ' Puts the clicks into apply mode for the fill colour Rouge.
            w.main.AppliquerRToolStripMenuItem.PerformClick()
            ' Clicking the top side fills the whole triangle.
            w.Clic(500, 100)
            Assert.Equal("rouge", t.couleur_remplissage)
            Assert.Equal(Color.FromArgb(255, 0, 0), w.Pixel(500, 150))
            ' (850,300) is on the circle (centre (800,300), radius 50), so the circle is filled
            ' and its centre turns red.
            w.Clic(850, 300)
            Assert.Equal("rouge", c.couleur_remplissage)
            Assert.Equal(Color.FromArgb(255, 0, 0), w.Pixel(800, 300))
            ' Aucun stores "defaut", which paints no colour.
            w.main.Par_defaut_remp_ToolStripMenuItem.PerformClick()
            ' Only the clicked triangle loses its fill; the circle keeps its red.
            w.Clic(500, 100)
            Assert.Equal(Color.FromArgb(255, 255, 255), w.Pixel(500, 150))
            Assert.Equal(Color.FromArgb(255, 0, 0), w.Pixel(800, 300))
        End Using
    End Sub

    ''' <summary>
    ''' The segment (100,100) (300,100) is traced, then its end is dragged to (350,200) in steps
    ''' of (10,20): the position (330,160) leaves the segment through (215,130).
    ''' </summary>
    Private Function Segment_trace_et_deplace(ByVal w As Fenetre) As Objet
        Dim s As Objet = Segment(w, 100, 100, 300, 100)
        ' In Trace mode, clicking the segment's middle marks the segment as traced.
        w.main.TraceToolStripMenuItem.PerformClick()
        w.Clic(200, 100)
        ' Leaves Trace for Sélectionner, so that the end can be dragged.
        w.main.SélectionnerToolStripMenuItem.PerformClick()
        w.Clic(700, 600)
        w.Clic(300, 100)
        ' The drag goes through the raw mouse events, because the traced positions appear only
        ' through the moves in between.
        w.Evenement("OnMouseDown", 300, 100)
        For i As Integer = 1 To 5
            w.Evenement("OnMouseMove", 300 + 10 * i, 100 + 20 * i)
        Next
        w.Evenement("OnMouseUp", 350, 200)
        Return s
    End Function

    <Fact>
    Public Sub Trace_laisse_le_lieu_du_segment()
        Using w As New Fenetre
            Dim s As Objet = Segment_trace_et_deplace(w)
            Assert.True(s.trace)
            ' The dragged end follows the drag to x=350, and the first end stays at x=100.
            Assert.Equal(350.0, w.f.myfigure.points(s.point_debut + 1).xx)
            Assert.Equal(100.0, w.f.myfigure.points(s.point_debut).xx)
            ' The final segment runs from (100,100) to (350,200), so at x=215 it is at y = 100 +
            ' 115·100/250 = 146. A dark pixel at (215,130) can only come from the trace of an
            ' earlier position.
            Assert.True(Fonce(w.Pixel(215, 130)))
        End Using
    End Sub

    <Fact>
    Public Sub Trace_d_un_point_et_d_un_cote()
        Using w As New Fenetre
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(700, 100)
            ' The free point has just been added, so n is its index.
            Dim n As Integer = w.f.myfigure.points.Count
            Dim t As Objet = Triangle(w)
            w.main.TraceToolStripMenuItem.PerformClick()
            ' In Trace mode, clicking the free point marks that point as traced.
            w.Clic(700, 100)
            Assert.True(w.f.myfigure.points(n).trace)
            ' A side traces its triangle.
            w.Clic(500, 100)
            Assert.True(t.trace)
        End Using
    End Sub

    <Fact>
    Public Sub RAZ_trace_efface_les_lieux_et_finit_le_mode_trace()
        Using w As New Fenetre
            Dim s As Objet = Segment_trace_et_deplace(w)
            ' RAZ Trace clears the trace flag of the segment and unchecks the Trace menu item.
            w.main.RAZTraceToolStripMenuItem.PerformClick()
            Assert.False(s.trace)
            Assert.False(w.main.TraceToolStripMenuItem.Checked)
            ' The traced position at (215,130) is erased.
            Assert.False(Fonce(w.Pixel(215, 130)))
            ' (225,150) is on the final segment: 100 + 125·100/250 = 150, so the segment itself is
            ' still drawn.
            Assert.True(Fonce(w.Pixel(225, 150)))
            ' A later press in Sélectionner leaves the figure on its image.
            w.Evenement("OnMouseDown", 700, 600)
            ' The press lands on an empty spot, and the segment's pixel stays dark while the
            ' button is held.
            Assert.True(Fonce(w.Pixel(225, 150)))
            w.Evenement("OnMouseUp", 700, 600)
        End Using
    End Sub

End Class
