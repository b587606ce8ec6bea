Imports GDL

Public Class ConstructionTests

    <Fact>
    Public Sub Nouveau_puis_segment()
        Using w As New Fenetre
            Assert.Equal("Figure 1", w.f.Text)
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 200)
            Dim s As Objet = w.f.myfigure.objets(w.f.myfigure.objets.Count)
            Assert.Equal("segment", s.type)
            Assert.Equal(100.0, w.f.myfigure.points(s.point_debut).xx)
            Assert.Equal(300.0, w.f.myfigure.points(s.point_debut + 1).xx)
            Assert.True(w.Pixel(200, 150).GetBrightness() < 0.5)
        End Using
    End Sub

End Class
