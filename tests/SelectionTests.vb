Imports System.Reflection
Imports GDL

''' <summary>
''' Select, drag, hide and show, delete, cancel and undo, driven through the menu items, mouse events
''' on PictureBox1 and the figure window's key handler.
''' </summary>
Public Class SelectionTests

    Private Sub Glisser(ByVal w As Fenetre, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        w.Evenement("OnMouseMove", x1, y1)
        w.Evenement("OnMouseDown", x1, y1)
        For i As Integer = 1 To 4
            w.Evenement("OnMouseMove", x1 + (x2 - x1) * i \ 4, y1 + (y2 - y1) * i \ 4)
        Next
        w.Evenement("OnMouseUp", x2, y2)
    End Sub

    ''' <summary>
    ''' The key goes where a user's would: to the control that has the focus, else to the window.
    ''' </summary>
    Private Sub Touche(ByVal w As Fenetre, ByVal k As Keys)
        Dim cible As Control = If(w.f.ActiveControl, CType(w.f, Control))
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cible, New Object() {New KeyEventArgs(k)})
    End Sub

    Private Function Point(ByVal w As Fenetre, ByVal i As Integer) As Point_Figure
        Return w.f.myfigure.points(i)
    End Function

    Private Function Objet(ByVal w As Fenetre, ByVal i As Integer) As Objet
        Return w.f.myfigure.objets(i)
    End Function

    ' J15: a click takes a point or an objet into the blinking selection; a click on empty space
    ' clears it.
    <Fact>
    Public Sub Selectionner_puis_vider()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(200, 100)
            Assert.Equal(2, w.f.objects_selected.objets.Count)
            Assert.Equal("point", w.f.objects_selected.objets(1).type)
            Assert.Equal("segment", w.f.objects_selected.objets(2).type)
            Assert.True(w.f.Timer_Select.Enabled)
            w.Clic(500, 400)
            Assert.Equal(0, w.f.objects_selected.objets.Count)
            Assert.False(w.f.Timer_Select.Enabled)
        End Using
    End Sub

    ' J16: dragging an end moves it; the midpoint, the point on the segment and the crossing follow.
    <Fact>
    Public Sub Glisser_deforme_et_entraine()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 300)
            w.Clic(100, 300) : w.Clic(300, 100)
            w.main.PointSurObjetToolStripMenuItem.PerformClick()
            w.Clic(200, 200)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 150)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            Glisser(w, 100, 100, 120, 80)
            Assert.Equal(120.0, Point(w, 1).xx)
            Assert.Equal(80.0, Point(w, 1).yy)
            ' The crossing of (120,80)-(300,300) with x + y = 400 and the new midpoint.
            Assert.Equal(210.0, Point(w, 5).xx, 6)
            Assert.Equal(190.0, Point(w, 5).yy, 6)
            Assert.Equal(210.0, Point(w, 8).xx, 6)
            Assert.Equal(190.0, Point(w, 8).yy, 6)
        End Using
    End Sub

    ' A free point whose objet index equals the index of a 3-point circle's centre still moves; the
    ' centre itself stays locked. The 3rd click is drawn on both sides of the centre.
    <Fact>
    Public Sub Glisser_point_libre_et_centre_verrouille()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(200, 100)
            w.Clic(100, 200) : w.Clic(200, 200)
            w.main.Cercle3PointsToolStripMenuItem.PerformClick()
            w.Clic(400, 100) : w.Clic(500, 100) : w.Clic(450, 200)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 400) : w.Clic(200, 400)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(600, 400)
            Assert.Equal(5, Objet(w, 5).order)
            Assert.Equal(Point(w, 5).To_Point, New Point(450, 138))
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Clic(600, 400)
            Glisser(w, 600, 400, 640, 440)
            Assert.Equal(640.0, Point(w, 11).xx)
            w.Clic(700, 500)
            w.Clic(450, 138)
            Assert.Equal(1, w.f.objects_selected.objets.Count)
            Glisser(w, 450, 138, 480, 160)
            Assert.Equal(450.0, Point(w, 5).xx)
            ' Moving a defining point moves the centre.
            w.Clic(700, 500)
            w.Clic(500, 100)
            Glisser(w, 500, 100, 520, 80)
            Assert.NotEqual(450.0, Point(w, 5).xx)
        End Using
    End Sub

    ' Dragging a regular polygon with a vertex of another one still turns the other about its
    ' centre.
    <Fact>
    Public Sub Glisser_un_polygone_regulier_et_le_sommet_d_un_autre()
        Using w As New Fenetre
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            w.Clic(300, 300) : w.Clic(300, 200) : w.Clic(317, 202)
            w.Clic(600, 300) : w.Clic(600, 200) : w.Clic(617, 202)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Clic(350, 250) : w.Clic(700, 300)
            Glisser(w, 700, 300, 700, 340)
            Assert.Equal(340.0, Point(w, 9).yy)
            Assert.Equal(560.0, Point(w, 13).xx, 6)
            Assert.Equal(400.0, Point(w, 13).yy, 6)
        End Using
    End Sub

    ' J17: hiding a point and a segment; while the tool is on the hidden point shows as a cross,
    ' after leaving it nothing is drawn; a second click shows them again.
    <Fact>
    Public Sub Cacher_montrer()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(500, 300)
            w.main.CacherMontrerToolStripMenuItem.PerformClick()
            w.Clic(500, 300)
            w.Clic(200, 100)
            Assert.False(Point(w, 3).visible)
            Assert.False(Objet(w, 1).visible)
            Assert.False(Point(w, 1).visible)
            ' A cross: its arm at (502,300) is drawn, the corner (499,299) of a point's square is not.
            Assert.NotEqual(Color.White.ToArgb, w.Pixel(502, 300).ToArgb)
            Assert.Equal(Color.White.ToArgb, w.Pixel(499, 299).ToArgb)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Evenement("OnMouseMove", 700, 500)
            w.Evenement("OnMouseMove", 701, 500)
            Assert.Equal(Color.White.ToArgb, w.Pixel(500, 300).ToArgb)
            Assert.Equal(Color.White.ToArgb, w.Pixel(200, 100).ToArgb)
            w.main.CacherMontrerToolStripMenuItem.PerformClick()
            w.Clic(500, 300)
            w.Clic(200, 100)
            Assert.True(Point(w, 3).visible)
            Assert.True(Objet(w, 1).visible)
            Assert.True(Point(w, 2).visible)
        End Using
    End Sub

    ' J34: deleting an end of a segment takes the segment, its midpoint and the crossing on it; the
    ' other end stays as a free point, and a free point clicked alone goes alone.
    <Fact>
    Public Sub Supprimer_avec_dependants()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 300)
            w.Clic(100, 300) : w.Clic(300, 100)
            w.main.PointSurObjetToolStripMenuItem.PerformClick()
            w.Clic(200, 200)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 150)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(600, 300)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            w.Clic(600, 300)
            Assert.Equal(4, w.f.myfigure.objets.Count)
            w.Clic(100, 100)
            Assert.Equal(2, w.f.myfigure.objets.Count)
            Assert.Equal("point", Objet(w, 1).type)
            Assert.Equal("segment", Objet(w, 2).type)
            Assert.Equal(3, w.f.myfigure.points.Count)
            Assert.Equal(300.0, Point(w, 1).xx)
            Assert.Equal(2, Objet(w, 2).order)
        End Using
    End Sub

    ' J34: a point on a segment goes with the end of that segment that is deleted, even when the
    ' end's index is not the segment's; deleting the end of another segment leaves it.
    <Fact>
    Public Sub Supprimer_porte_le_point_sur_objet()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.Clic(100, 300) : w.Clic(400, 300)
            w.main.PointSurObjetToolStripMenuItem.PerformClick()
            w.Clic(250, 300)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            w.Clic(300, 100)
            Assert.Equal(4, w.f.myfigure.points.Count)
            Assert.Equal(250.0, Point(w, 4).xx)
            w.Clic(100, 300)
            Assert.Equal(2, w.f.myfigure.points.Count)
            Assert.Equal(400.0, Point(w, 2).xx)
        End Using
    End Sub

    ' J63: Escape, opening a menu and leaving the window each drop the first click of a segment.
    <Fact>
    Public Sub Annuler_la_construction()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            Touche(w, Keys.Escape)
            w.Clic(200, 100)
            w.main.construction.PerformClick()
            w.Clic(300, 100)
            w.f.GetType().GetMethod("OnDeactivate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w.f, New Object() {EventArgs.Empty})
            Assert.False(w.f.HaveFirstPoint)
            Assert.Equal(0, w.f.myfigure.objets.Count)
            w.Clic(400, 100) : w.Clic(500, 100)
            Assert.Equal(1, w.f.myfigure.objets.Count)
            Assert.Equal(400.0, Point(w, 1).xx)
        End Using
    End Sub

    ' J34: Supprimer on a midpoint takes its construction as Sélectionner + Delete does: Milieu
    ' builds it again and undo takes it off.
    <Fact>
    Public Sub Supprimer_un_milieu_puis_le_refaire()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 100)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            w.Clic(200, 100)
            Assert.Equal(1, w.f.myfigure.objets.Count)
            Assert.Equal(2, w.f.myfigure.points.Count)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 100)
            Assert.Equal(5, w.f.myfigure.points.Count)
            Touche(w, Keys.Delete)
            Assert.Equal(1, w.f.myfigure.objets.Count)
            Assert.Equal(2, w.f.myfigure.points.Count)
        End Using
    End Sub

    ' J64: Delete and Backspace undo the last construction, one at a time, but not while a
    ' construction is under way.
    <Fact>
    Public Sub Defaire_la_derniere_construction()
        Using w As New Fenetre
            w.main.TriangleToolStripMenuItem1.PerformClick()
            w.Clic(100, 450) : w.Clic(250, 450) : w.Clic(150, 550)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(175, 450)
            w.main.Cercle3PointsToolStripMenuItem.PerformClick()
            w.Clic(400, 100) : w.Clic(500, 100) : w.Clic(450, 200)
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            w.Clic(600, 300) : w.Clic(660, 300) : w.Clic(660, 360)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(300, 300)
            Touche(w, Keys.Delete)
            Assert.Equal("polygone_r", Objet(w, w.f.myfigure.objets.Count).type)
            Touche(w, Keys.Escape)
            Touche(w, Keys.Back)
            Assert.Equal("cercle_3_points", Objet(w, w.f.myfigure.objets.Count).type)
            Assert.Equal(13, w.f.myfigure.points.Count)
            Touche(w, Keys.Delete)
            Touche(w, Keys.Back)
            Touche(w, Keys.Delete)
            Assert.Equal(0, w.f.myfigure.objets.Count)
            Assert.Equal(0, w.f.myfigure.points.Count)
        End Using
    End Sub

    ' After a measure the picture box has the focus: the keys still reach the figure window, and
    ' the view stays where it was.
    <Fact>
    Public Sub Touches_et_vue_apres_une_mesure()
        Using w As New Fenetre
            Dim vue As Point = w.f.AutoScrollPosition
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(700, 900) : w.Clic(900, 950)
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(800, 925)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(700, 1000) : w.Clic(900, 1050)
            Assert.Equal(vue, w.f.AutoScrollPosition)
            Touche(w, Keys.Delete)
            Assert.Equal("mesure_de_distance", Objet(w, w.f.myfigure.objets.Count).type)
        End Using
    End Sub

    ' J65: Delete in Sélectionner deletes the selected segment and its midpoint, not the figure
    ' made last.
    <Fact>
    Public Sub Supprimer_la_selection()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.main.MilieuToolStripMenuItem.PerformClick()
            w.Clic(150, 100)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 300) : w.Clic(300, 300)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Clic(250, 100)
            Touche(w, Keys.Delete)
            Assert.Equal(1, w.f.myfigure.objets.Count)
            Assert.Equal(300.0, Point(w, 1).yy)
            Assert.Equal(0, w.f.objects_selected.objets.Count)
        End Using
    End Sub

    ' Measures: a distance label is selected and deleted with its measure, the angle label after it
    ' stays attached to its own measure; an angle label is deleted in Supprimer, then a segment.
    <Fact>
    Public Sub Mesures_selection_et_suppression()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(400, 100)
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(400, 100)
            w.main.MesureDAngleToolStripMenuItem.PerformClick()
            w.Clic(100, 300) : w.Clic(300, 300) : w.Clic(300, 500)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(500, 300) : w.Clic(600, 400)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            ' Near the distance label box at (300,100), away from the segment.
            w.Clic(340, 125)
            Assert.Equal("distance", w.f.objects_selected.objets(1).type)
            ' The selection blinks with the label in it.
            For i As Integer = 1 To 12
                Threading.Thread.Sleep(50)
                Application.DoEvents()
            Next
            Touche(w, Keys.Delete)
            Assert.Equal(1, w.f.myfigure.etiquettes.Count)
            Assert.Equal(3, w.f.myfigure.objets.Count)
            Assert.Equal("mesure_d_angle", Objet(w, w.f.myfigure.etiquettes(1).ordre_attache).type)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            ' Near the angle label box at (300,433).
            w.Clic(340, 455)
            Assert.Equal(0, w.f.myfigure.etiquettes.Count)
            Assert.Equal(3, w.f.myfigure.objets.Count)
            w.Clic(550, 350)
            Assert.Equal(2, w.f.myfigure.objets.Count)
        End Using
    End Sub

    ' Deleting an objet made before a measured one moves the measure's label with its objet once.
    <Fact>
    Public Sub Supprimer_avant_une_mesure()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100)
            w.Clic(100, 300) : w.Clic(400, 300)
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(100, 300) : w.Clic(400, 300)
            Assert.Equal(3, w.f.myfigure.etiquettes(1).ordre_attache)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            w.Clic(200, 100)
            Assert.Equal(2, w.f.myfigure.objets.Count)
            Assert.Equal(2, w.f.myfigure.etiquettes(1).ordre_attache)
            Assert.Equal("mesure_de_distance", Objet(w, 2).type)
        End Using
    End Sub

    <Fact>
    Public Sub Molette_puis_selectionner_garde_la_vue()
        Using w As New Fenetre
            Dim molette As MethodInfo = GetType(Control).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance)
            For Each cran As Integer In {-120, -120, -120, 120, 120}
                molette.Invoke(w.f, New Object() {New MouseEventArgs(MouseButtons.None, 0, 0, 0, cran)})
            Next
            Dim vue As Integer = w.f.VerticalScroll.Value
            w.main.construction.PerformClick()
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            Assert.Equal(vue, w.f.VerticalScroll.Value)
        End Using
    End Sub

    ' Deleting a triangle keeps the order of the objet made after it equal to its index.
    <Fact>
    Public Sub Supprimer_un_triangle_avant_un_segment()
        Using w As New Fenetre
            w.main.TriangleToolStripMenuItem1.PerformClick()
            w.Clic(100, 100) : w.Clic(300, 100) : w.Clic(100, 200)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(400, 300) : w.Clic(500, 300)
            w.main.SupprimerToolStripMenuItem.PerformClick()
            w.Clic(200, 100)
            Dim n As Integer = w.f.myfigure.objets.Count
            Assert.Equal("segment", Objet(w, n).type)
            Assert.Equal(n, Objet(w, n).order)
        End Using
    End Sub

End Class
