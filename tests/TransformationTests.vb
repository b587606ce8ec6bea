Imports System.Reflection
Imports GDL

Public Class TransformationTests

    Private Shared Sub Appeler(ByVal c As Object, ByVal nom As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(nom, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the Transformation menu (which resets the current construction) and picks the tool.
    ''' </summary>
    Private Shared Sub Outil(ByVal w As Fenetre, ByVal item As ToolStripMenuItem)
        w.main.Transformation.PerformClick()
        item.PerformClick()
    End Sub

    ''' <summary>
    ''' Attributs > Nombre (or Texte), a click at (x, y), then the value typed in the entry box and
    ''' Return.
    ''' </summary>
    Private Shared Sub Etiquette(ByVal w As Fenetre, ByVal item As ToolStripMenuItem, ByVal x As Integer, ByVal y As Integer, ByVal texte As String)
        item.PerformClick()
        w.Clic(x, y)
        Saisir(w, texte)
    End Sub

    Private Shared Sub Saisir(ByVal w As Fenetre, ByVal texte As String)
        Dim saisie As Saisie_Etiquette = Nothing
        For Each c As Control In w.f.Controls
            If TypeOf c Is Saisie_Etiquette Then saisie = c
        Next
        saisie.TextBox1.Text = texte
        Appeler(saisie.TextBox1, "OnKeyUp", New KeyEventArgs(Keys.D1))
        Appeler(saisie.TextBox1, "OnKeyUp", New KeyEventArgs(Keys.Return))
    End Sub

    ''' <summary>
    ''' The last pick of a rotation or homothety: onto label n, out of the picture box onto the
    ''' caption that appears, and a click on the caption.
    ''' </summary>
    Private Shared Sub Parametre(ByVal w As Fenetre, ByVal n As Integer)
        Dim x As Integer = w.f.etiquettes(n).Left + 3
        Dim y As Integer = w.f.etiquettes(n).Top + 3
        w.Evenement("OnMouseMove", x - 3, y - 3)
        w.Evenement("OnMouseMove", x, y)
        Appeler(w.f.PictureBox1, "OnMouseLeave", EventArgs.Empty)
        Appeler(w.f.Label_etiquette, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Edits number label n as in Attributs > Nombre: its box takes the focus from the picture
    ''' box, which opens the entry box with the value; then the new value and Return.
    ''' </summary>
    Private Shared Sub Modifier(ByVal w As Fenetre, ByVal n As Integer, ByVal texte As String)
        w.main.NombreToolStripMenuItem.PerformClick()
        w.f.etiquettes(n).Controls(0).Focus()
        Appeler(w.f.PictureBox1, "OnLostFocus", EventArgs.Empty)
        Saisir(w, texte)
    End Sub


    ''' <summary>
    ''' The rounded coordinates of objet n's points (the last objet when n is 0), "x,y x,y ...".
    ''' </summary>
    Private Shared Function Coords(ByVal w As Fenetre, Optional ByVal n As Integer = 0) As String
        Dim fig As Figure = w.f.myfigure
        Dim o As Objet = fig.objets(If(n = 0, fig.objets.Count, n))
        Dim s As New List(Of String)
        For k As Integer = o.point_debut To o.point_fin
            s.Add(Math.Round(fig.points(k).xx) & "," & Math.Round(fig.points(k).yy))
        Next
        Return String.Join(" ", s)
    End Function

    Private Shared Sub Segment(ByVal w As Fenetre, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        w.main.SegmentToolStripMenuItem.PerformClick()
        w.Clic(x1, y1)
        w.Clic(x2, y2)
    End Sub

    <Fact>
    Public Sub Symetrie_centrale_d_un_segment_suit_sa_source()
        Using w As New Fenetre
            Segment(w, 100, 100, 200, 100)
            Outil(w, w.main.SymétrieCentraleToolStripMenuItem)
            w.Clic(150, 100)
            w.Clic(300, 200)
            Assert.Equal("500,300 400,300", Coords(w))
            Assert.True(w.Pixel(450, 300).GetBrightness() < 0.5)
            w.Glisser(200, 100, 200, 120)
            Assert.Equal("500,300 400,280", Coords(w))
        End Using
    End Sub

    <Fact>
    Public Sub Symetrie_centrale_apres_une_translation_de_la_meme_source()
        ' The centre's point order equals the vector's objet order: the translated images must not
        ' pass for images by this centre.
        Using w As New Fenetre
            Segment(w, 100, 100, 200, 100)
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(100, 200)
            w.main.VecteurToolStripMenuItem.PerformClick()
            w.Clic(400, 400)
            w.Clic(400, 450)
            Outil(w, w.main.TranslationToolStripMenuItem)
            w.Clic(150, 100)
            w.Clic(400, 425)
            Assert.Equal("100,150 200,150", Coords(w))
            Outil(w, w.main.SymétrieCentraleToolStripMenuItem)
            w.Clic(150, 100)
            w.Clic(100, 200)
            Assert.Equal("100,300 0,300", Coords(w))
        End Using
    End Sub

    <Fact>
    Public Sub Symetrie_centrale_d_un_polygone_regulier_par_un_centre_libre()
        ' The last point of a regular polygon is its centre; its image is taken through the new one.
        Using w As New Fenetre
            w.main.PolygoneRegulierToolStripMenuItem.PerformClick()
            w.Clic(300, 300) : w.Clic(300, 200) : w.Clic(317, 202)
            Outil(w, w.main.SymétrieCentraleToolStripMenuItem)
            w.Clic(350, 250)
            w.Clic(600, 300)
            Assert.Equal("polygone_r", w.f.myfigure.objets(w.f.myfigure.objets.Count).type)
            Assert.Equal("900,400 800,300 800,300 900,200 900,200 1000,300 1000,300 900,400 900,300", Coords(w))
        End Using
    End Sub

    <Fact>
    Public Sub Symetrie_axiale_d_un_triangle_une_seule_fois()
        Using w As New Fenetre
            Dim fig As Figure = w.f.myfigure
            w.main.DroiteToolStripMenuItem.PerformClick()
            w.Clic(300, 20)
            w.Clic(300, 400)
            w.main.TriangleToolStripMenuItem1.PerformClick()
            w.Clic(100, 100)
            w.Clic(200, 100)
            w.Clic(150, 50)
            Outil(w, w.main.SymétrieAxialeToolStripMenuItem)
            w.Clic(150, 100)
            ' A click off any line is no axis: nothing is built and the line is still awaited.
            Dim n As Integer = fig.objets.Count
            w.Clic(250, 300)
            Assert.Equal(n, fig.objets.Count)
            w.Clic(300, 250)
            Assert.Equal("triangle", fig.objets(fig.objets.Count).type)
            Assert.Equal("500,100 400,100 450,50", Coords(w))
            n = fig.objets.Count
            w.Clic(150, 100)
            w.Clic(300, 250)
            Assert.Equal(n, fig.objets.Count)
            w.Glisser(100, 100, 100, 120)
            Assert.Equal("500,120 400,100 450,50", Coords(w, n))
        End Using
    End Sub

    <Fact>
    Public Sub Translation_d_un_polygone_et_d_un_point_suit_le_vecteur()
        Using w As New Fenetre
            Dim fig As Figure = w.f.myfigure
            w.main.PolygoneToolStripMenuItem.PerformClick()
            For Each p As Point In New Point() {New Point(100, 100), New Point(200, 100), New Point(200, 180), New Point(100, 180), New Point(100, 100)}
                w.Clic(p.X, p.Y)
            Next
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(300, 250)
            w.main.VecteurToolStripMenuItem.PerformClick()
            w.Clic(400, 300)
            w.Clic(450, 300)
            Outil(w, w.main.TranslationToolStripMenuItem)
            w.Clic(100, 140)
            w.Clic(425, 300)
            Assert.Equal("polygone", fig.objets(fig.objets.Count).type)
            Assert.Equal("150,100 250,100 250,100 250,180 250,180 150,180 150,180 150,100", Coords(w))
            Dim n As Integer = fig.objets.Count
            w.Clic(100, 140)
            w.Clic(425, 300)
            Assert.Equal(n, fig.objets.Count)
            w.Clic(300, 250)
            w.Clic(425, 300)
            Assert.Equal("350,250", Coords(w))
            w.Glisser(450, 300, 450, 320)
            Assert.Equal("350,270", Coords(w))
            Assert.Equal("150,120 250,120 250,120 250,200 250,200 150,200 150,200 150,120", Coords(w, n))
        End Using
    End Sub

    <Fact>
    Public Sub Rotation_suit_la_source_et_le_nombre()
        Using w As New Fenetre
            Segment(w, 100, 100, 200, 100)
            Etiquette(w, w.main.NombreToolStripMenuItem, 400, 50, "90")
            Outil(w, w.main.RotationToolStripMenuItem)
            w.Clic(150, 100)
            w.Clic(300, 300)
            Parametre(w, 1)
            Assert.Equal("100,500 100,400", Coords(w))
            w.Glisser(100, 100, 100, 110)
            Assert.Equal("110,500 100,400", Coords(w))
            Modifier(w, 1, "180")
            Assert.Equal("500,490 400,500", Coords(w))
            ' The image at 90 degrees is gone from the picture.
            Assert.True(w.Pixel(105, 450).GetBrightness() > 0.5)
        End Using
    End Sub

    <Fact>
    Public Sub Homothetie_d_un_cercle_selon_un_nombre_pas_un_texte()
        Using w As New Fenetre
            Dim fig As Figure = w.f.myfigure
            w.main.CercleToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(140, 100)
            Etiquette(w, w.main.TexteToolStripMenuItem, 400, 50, "abc")
            Etiquette(w, w.main.NombreToolStripMenuItem, 400, 150, "0.5")
            Outil(w, w.main.HomothétieToolStripMenuItem)
            w.Clic(100, 140)
            w.Clic(200, 150)
            Dim n As Integer = fig.objets.Count
            Parametre(w, 1)
            Assert.Equal(n, fig.objets.Count)
            Parametre(w, 2)
            Assert.Equal("cercle", fig.objets(fig.objets.Count).type)
            Assert.Equal("150,125 170,125", Coords(w))
            Modifier(w, 2, "2")
            Assert.Equal("0,50 80,50", Coords(w))
        End Using
    End Sub

    <Fact>
    Public Sub Symetrie_centrale_d_un_triangle_survole_puis_deplace()
        ' Still over the picked side, which has no wording as a centre: no prompt, so nothing is
        ' picked there and the free click that follows is the centre.
        Using w As New Fenetre
            w.main.TriangleToolStripMenuItem1.PerformClick()
            w.Clic(100, 100)
            w.Clic(200, 100)
            w.Clic(150, 50)
            Outil(w, w.main.SymétrieCentraleToolStripMenuItem)
            w.Clic(150, 100)
            w.Evenement("OnMouseMove", 150, 101)
            w.Clic(300, 200)
            Assert.Equal("triangle", w.f.myfigure.objets(w.f.myfigure.objets.Count).type)
            Assert.Equal("500,300 400,300 450,350", Coords(w))
            ' The image's sides repeat its vertices; the last copy of the first one follows too.
            w.Glisser(100, 100, 100, 120)
            Dim q As Point_Figure = w.f.myfigure.points(w.f.myfigure.points.Count)
            Assert.Equal("500,280 500,280", Coords(w).Split(" "c)(0) & " " & Math.Round(q.xx) & "," & Math.Round(q.yy))
        End Using
    End Sub

End Class
