Imports System.IO
Imports System.Reflection
Imports GDL

''' <summary>
''' Tests of the file and window commands, driven through the Fenetre harness. Each test arms
''' Choisir before any command that opens a file dialog, and Repondre before any command that shows
''' a message box, because both are answered later by timer ticks while the command waits.
''' </summary>
Public Class FichiersTests

    ''' <summary>
    ''' Raises the protected OnKeyUp with the given key through reflection, then pumps the message
    ''' queue so the handler's effects show before the next step.
    ''' </summary>
    Private Shared Sub Touche(ByVal c As Control, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(k)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fills the figure window's open entry box in one step instead of key by key. The first
    ''' Saisie_Etiquette among the window's controls gets the text. If no box is open, nothing
    ''' happens.
    ''' </summary>
    Private Shared Sub Ecrire(ByVal w As Fenetre, ByVal texte As String)
        For Each c As Control In w.f.Controls
            If TypeOf c Is Saisie_Etiquette Then
                Dim t As TextBox = CType(c, Saisie_Etiquette).TextBox1
                ' The whole text is set at once, so quotes and a colon reach the label unchanged,
                ' with none of the per-key filtering that Taper exercises.
                t.Text = texte
                ' An ordinary key-up comes after the text is set, and Return then ends the entry
                ' as Enter does.
                Touche(t, Keys.A)
                Touche(t, Keys.Return)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Segment AB, a circle, a point on it, a triangle as a polygon, the image of AB by the point
    ''' reflection of centre the circle's centre, a text and a name label on A.
    ''' </summary>
    Private Shared Sub Dessiner(ByVal w As Fenetre)
        w.main.SegmentToolStripMenuItem.PerformClick()
        ' Segment AB from (100, 100) to (250, 120). Its midpoint (175, 110) is clicked twice below
        ' to pick the segment itself.
        w.Clic(100, 100)
        w.Clic(250, 120)
        ' Circle of centre (400, 150) through (450, 150), so its radius is 50.
        w.main.CercleToolStripMenuItem.PerformClick()
        w.Clic(400, 150)
        w.Clic(450, 150)
        w.main.PointSurObjetToolStripMenuItem.PerformClick()
        ' (435, 185) lies 35 across and 35 down from the centre, about 49.5 away, so the click
        ' lands on the circle.
        w.Clic(435, 185)
        w.main.PolygoneToolStripMenuItem.PerformClick()
        w.Clic(100, 300)
        w.Clic(200, 300)
        w.Clic(150, 380)
        ' Clicking the first vertex again closes the triangle.
        w.Clic(100, 300)
        w.main.SymétrieCentraleToolStripMenuItem.PerformClick()
        ' The first click picks segment AB and the second the circle's centre. With centre (400,
        ' 150), A (100, 100) has image (700, 200).
        w.Clic(175, 110)
        w.Clic(400, 150)
        w.main.TexteToolStripMenuItem.PerformClick()
        w.Clic(300, 400)
        ' The text has quotes and a colon, so the saved format must keep them intact.
        Ecrire(w, """Oui"" : non")
        w.main.EtiquetteToolStripMenuItem.PerformClick()
        w.Clic(100, 100)
        Ecrire(w, "A")
        w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
        ' One click on the segment adds its distance measure, the third label.
        w.Clic(175, 110)
    End Sub

    Private Shared Function Dossier() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "gdl8")
        ' The folder is emptied on each call, so files from an earlier test cannot satisfy an
        ' existence or segment-count check. Because the folder name is shared, the tests rely on
        ' parallel runs being turned off.
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub Nouveau_par_menu_barre_et_fenetres()
        Using w As New Fenetre
            ' Fenetre already opened Figure 1. The toolbar button and the Nouvelle fenêtre item
            ' each add one more window, which makes 3.
            w.main.NewToolStripButton.PerformClick()
            w.main.NewWindowToolStripMenuItem.PerformClick()
            Assert.Equal(3, w.main.MdiChildren.Length)
            Assert.Equal("Figure 3", w.main.ActiveMdiChild.Text)
            Assert.Equal(0, CType(w.main.ActiveMdiChild, Form1).myfigure.points.Count)
            Assert.Equal(3, w.main.files_open)
        End Using
    End Sub

    ''' <summary>
    ''' J3 then J2: the figure saved by Enregistrer comes back whole in a new window from Ouvrir, and
    ''' its points can still be dragged with their dependants.
    ''' </summary>
    <Fact>
    Public Sub Enregistrer_puis_ouvrir_rend_la_figure_entiere()
        Dim fichier As String = Path.Combine(Dossier(), "fig.gdl")
        Using w As New Fenetre
            Dessiner(w)
            Dim avant As Figure = w.f.myfigure
            ' Choisir is armed again before each command, because its timer fills one dialog and
            ' then stops.
            w.Choisir(fichier)
            w.main.SaveToolStripMenuItem.PerformClick()
            Assert.Equal(fichier, w.f.Text)
            w.Choisir(fichier)
            w.main.OpenToolStripButton.PerformClick()
            ' Ouvrir opens the file in a new window, and that window becomes the active child.
            Dim g As Form1 = w.main.ActiveMdiChild
            Assert.NotSame(w.f, g)
            Assert.Equal(fichier, g.Text)
            Dim apres As Figure = g.myfigure
            Assert.Equal(avant.points.Count, apres.points.Count)
            For i As Integer = 1 To avant.points.Count
                ' Points and objects are compared by index, so reloading must keep their order.
                Dim p As Point_Figure = avant.points(i), q As Point_Figure = apres.points(i)
                Assert.Equal(p.xx, q.xx, 9)
                Assert.Equal(p.yy, q.yy, 9)
                Assert.Equal(p.couleur_trait, q.couleur_trait)
                Assert.Equal(p.construction, q.construction)
                ' The reloaded point must refer to the reloaded object of the same order, not just
                ' to an equal one.
                If p.o IsNot Nothing Then Assert.Same(apres.objets(p.o.order), q.o)
            Next
            Assert.Equal(avant.objets.Count, apres.objets.Count)
            For i As Integer = 1 To avant.objets.Count
                Dim o As Objet = avant.objets(i), r As Objet = apres.objets(i)
                Assert.Equal(o.type, r.type)
                Assert.Equal(o.point_debut, r.point_debut)
                Assert.Equal(o.point_fin, r.point_fin)
                ' The four style fields are joined into one string, so one assertion covers them
                ' all.
                Assert.Equal(o.couleur_trait & o.type_trait & o.epaisseur_trait & o.couleur_remplissage, r.couleur_trait & r.type_trait & r.epaisseur_trait & r.couleur_remplissage)
                Assert.Equal(o.transform.objets.Count, r.transform.objets.Count)
            Next
            ' In creation order, the labels are the text, the name label on A, and the distance.
            Assert.Equal(3, apres.etiquettes.Count)
            Assert.Equal("""Oui"" : non", apres.etiquettes(1).texte)
            Assert.Equal("A", apres.etiquettes(2).texte)
            Assert.Equal("etiquette", apres.etiquettes(2).type)
            Assert.Equal(avant.etiquettes(3).nombre, apres.etiquettes(3).nombre, 9)
            ' The measure's caption must be filled in again after loading, not left empty.
            Assert.NotEqual("", g.etiquettes(3).Controls(1).Text)
            ' Drag A: the segment follows, and so does its image by the point reflection.
            Dim image As Point_Figure = apres.points(13)
            Assert.Equal(700.0, image.xx)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            ' Later events go to the reloaded window's PictureBox1, not to the first window's.
            w.f = g
            ' The click selects A. The press, the two moves and the release then drag it by (20,
            ' 40), to (120, 140).
            w.Clic(100, 100)
            w.Evenement("OnMouseDown", 100, 100)
            w.Evenement("OnMouseMove", 110, 120)
            w.Evenement("OnMouseMove", 120, 140)
            w.Evenement("OnMouseUp", 120, 140)
            Assert.Equal(avant.points(1).xx + 20, apres.points(1).xx, 6)
            ' Reflecting (120, 140) about (400, 150) gives (800 − 120, 300 − 140), which is (680,
            ' 160).
            Assert.Equal(680.0, image.xx, 6)
            Assert.Equal(160.0, image.yy, 6)
        End Using
    End Sub

    Private Shared Function Segments(ByVal fichier As String) As Integer
        ' Splitting on the marker gives one more piece than it has occurrences. A file with two
        ' segments splits into 3 pieces, which returns 2. A file with none gives 1 piece, which
        ' returns 0.
        Return File.ReadAllText(fichier).Split(New String() {"type : segment"}, StringSplitOptions.None).Length - 1
    End Function

    Private Shared Function Questions(ByVal w As Fenetre) As Integer
        ' Counts how many times the save-before-closing question was shown. Each window asked
        ' counts once.
        Return w.messages.FindAll(Function(m) m = "Sauvegarder le(s) fichier(s) avant de fermer ?").Count
    End Function

    ''' <summary>
    ''' J3 on a figure already saved writes in place without a dialog (a dialog would go to the
    ''' decoy), then J4 writes elsewhere and retitles the window.
    ''' </summary>
    <Fact>
    Public Sub Enregistrer_sur_place_puis_enregistrer_sous()
        Dim d As String = Dossier()
        Dim fichier As String = Path.Combine(d, "a.gdl"), leurre As String = Path.Combine(d, "leurre.gdl"), autre As String = Path.Combine(d, "b.gdl")
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(250, 120)
            w.Choisir(fichier)
            w.main.SaveToolStripButton.PerformClick()
            Assert.Equal(1, Segments(fichier))
            w.Clic(100, 300)
            w.Clic(250, 320)
            ' The dialog is armed with the decoy path. If Enregistrer wrongly opened a dialog, the
            ' decoy file would appear.
            w.Choisir(leurre)
            w.main.SaveToolStripMenuItem.PerformClick()
            Assert.Equal(2, Segments(fichier))
            Assert.False(File.Exists(leurre))
            ' This Choisir replaces the decoy path with the new target before Enregistrer sous
            ' opens its dialog.
            w.Choisir(autre)
            w.main.SaveAsToolStripMenuItem.PerformClick()
            Assert.Equal(2, Segments(autre))
            Assert.Equal(autre, w.f.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Fichier_invalide_ou_disparu_donne_un_message()
        Dim d As String = Dossier()
        Dim faux As String = Path.Combine(d, "faux.gdl"), parti As String = Path.Combine(d, "parti", "parti.gdl")
        ' The file exists but holds no figure, so opening it must be refused.
        File.WriteAllText(faux, "bonjour" & vbCrLf)
        Using w As New Fenetre
            ' The Repondre timer is never switched off, so it also answers the second message
            ' below.
            w.Repondre(DialogResult.OK)
            w.Choisir(faux)
            w.main.OpenToolStripMenuItem.PerformClick()
            Assert.Contains("Type de fichier non valide !", w.messages)
            Assert.Equal(1, w.main.MdiChildren.Length)
            ' Enregistrer writes in place to the path in the window title. This one names a folder
            ' that does not exist, so the save fails.
            w.f.Text = parti
            w.main.SaveToolStripMenuItem.PerformClick()
            Assert.Contains("Impossible d'enregistrer la figure !", w.messages)
            Assert.False(File.Exists(parti))
        End Using
    End Sub

    ''' <summary>
    ''' J6 on a figure whose folder has moved: the save fails, the window stays open with its
    ''' figure, and Enregistrer sous still saves it.
    ''' </summary>
    <Fact>
    Public Sub Fermer_apres_un_echec_d_enregistrement_garde_la_figure()
        Dim d As String = Dossier()
        Dim fichier As String = Path.Combine(d, "sous", "a.gdl"), autre As String = Path.Combine(d, "b.gdl")
        Directory.CreateDirectory(Path.Combine(d, "sous"))
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(250, 120)
            w.Choisir(fichier)
            w.main.SaveToolStripMenuItem.PerformClick()
            ' Moving the folder leaves the saved path pointing nowhere, so the save on closing
            ' fails.
            Directory.Move(Path.Combine(d, "sous"), Path.Combine(d, "ailleurs"))
            ' Yes to the closing question triggers the save. Its failure message must then leave
            ' the window open.
            w.Repondre(DialogResult.Yes)
            w.f.Close()
            Application.DoEvents()
            Assert.Contains("Impossible d'enregistrer la figure !", w.messages)
            Assert.Equal(1, w.main.MdiChildren.Length)
            w.Choisir(autre)
            w.main.SaveAsToolStripMenuItem.PerformClick()
            Assert.Equal(1, Segments(autre))
        End Using
    End Sub

    ''' <summary>
    ''' Closing a window that is not the active one saves that window, not the active one.
    ''' </summary>
    <Fact>
    Public Sub Fermer_une_fenetre_enregistre_celle_qui_se_ferme()
        Dim d As String = Dossier()
        Dim fichier As String = Path.Combine(d, "a.gdl"), leurre As String = Path.Combine(d, "leurre.gdl")
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(250, 120)
            w.Choisir(fichier)
            w.main.SaveToolStripMenuItem.PerformClick()
            w.Clic(100, 300)
            w.Clic(250, 320)
            ' Figure 2 becomes the active window, while w.f still holds Figure 1 with its unsaved
            ' second segment.
            w.main.NewToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.Yes)
            ' If the active window were saved instead, or a dialog were opened, the decoy path
            ' would be written.
            w.Choisir(leurre)
            w.f.Close()
            Application.DoEvents()
            Assert.Equal(1, Questions(w))
            Assert.Equal(2, Segments(fichier))
            Assert.False(File.Exists(leurre))
            ' Only the closed Figure 1 is gone, and the active Figure 2 remains.
            Assert.Equal("Figure 2", w.main.MdiChildren(0).Text)
            Assert.Equal(1, w.main.MdiChildren.Length)
        End Using
    End Sub

    <Fact>
    Public Sub Quitter_demande_une_fois_par_fenetre()
        Using w As New Fenetre
            w.main.NewToolStripMenuItem.PerformClick()
            ' Answering No to each question lets every window close without saving, so Quitter
            ' runs through both windows.
            w.Repondre(DialogResult.No)
            w.main.ExitToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.Equal(2, Questions(w))
            Assert.True(w.main.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub Fermer_tout_demande_une_fois_par_fenetre()
        Using w As New Fenetre
            w.main.NewToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.No)
            w.main.CloseAllToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.Equal(2, Questions(w))
            ' files_open falls back to 0 once every window is closed.
            Assert.Equal(0, w.main.MdiChildren.Length)
            Assert.Equal(0, w.main.files_open)
        End Using
    End Sub

    <Fact>
    Public Sub Barre_d_outils_et_barre_d_etat_se_cachent_et_reviennent()
        Using w As New Fenetre
            w.main.ToolBarToolStripMenuItem.PerformClick()
            w.main.StatusBarToolStripMenuItem.PerformClick()
            Assert.False(w.main.ToolStrip.Visible)
            Assert.False(w.main.StatusStrip.Visible)
            w.main.ToolBarToolStripMenuItem.PerformClick()
            w.main.StatusBarToolStripMenuItem.PerformClick()
            Assert.True(w.main.ToolStrip.Visible)
            Assert.True(w.main.StatusStrip.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Fenetres_cascade_mosaiques_et_liste()
        Using w As New Fenetre
            w.main.NewToolStripMenuItem.PerformClick()
            Dim a As Form = w.main.MdiChildren(0), b As Form = w.main.MdiChildren(1)
            ' Vertical tiling puts the windows side by side, with the same Top and different Left.
            w.main.TileVerticalToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.Equal(a.Top, b.Top)
            Assert.NotEqual(a.Left, b.Left)
            ' Horizontal tiling stacks them, with the same Left and different Top.
            w.main.TileHorizontalToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.Equal(a.Left, b.Left)
            Assert.NotEqual(a.Top, b.Top)
            ' Cascade offsets each window both across and down.
            w.main.CascadeToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.NotEqual(a.Left, b.Left)
            Assert.NotEqual(a.Top, b.Top)
            w.Fenetres("Figure 1")
            Assert.Same(a, w.main.ActiveMdiChild)
        End Using
    End Sub

    ''' <summary>
    ''' Back to a drawn figure through the Fenêtres list right after Nouveau: its view has not moved.
    ''' </summary>
    <Fact>
    Public Sub Fenetres_retour_a_une_figure_garde_sa_vue()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(300, 400) : w.Clic(500, 400)
            ' The scroll position is taken after drawing, so the check covers the view that the
            ' drawing left.
            Dim vue As Point = w.f.AutoScrollPosition
            w.main.NewToolStripMenuItem.PerformClick()
            w.Fenetres("Figure 1")
            Assert.Same(w.f, w.main.ActiveMdiChild)
            Assert.Equal(vue, w.f.AutoScrollPosition)
        End Using
    End Sub

    <Fact>
    Public Sub A_propos_ouvre_la_boite()
        Using w As New Fenetre
            w.main.AboutToolStripMenuItem.PerformClick()
            ' The box is looked up among the open forms because the menu command does not return
            ' it.
            Dim boite As Form = Nothing
            For Each f As Form In Application.OpenForms
                If TypeOf f Is AboutBox1 Then boite = f
            Next
            Assert.NotNull(boite)
            Assert.True(boite.Visible)
            ' Closing the box here keeps it from staying open after the test.
            boite.Close()
        End Using
    End Sub

End Class
