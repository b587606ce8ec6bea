Imports System.Reflection
Imports GDL

Public Class EtiquettesTests

    ''' <summary>
    ''' Raises the named event method (OnMouseLeave, OnClick) on a control of the figure window.
    ''' </summary>
    Private Shared Sub Signal(ByVal c As Control, ByVal nom As String)
        GetType(Control).GetMethod(nom, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The figure's entry box.
    ''' </summary>
    Private Shared Function Boite_de_saisie(ByVal w As Fenetre) As Saisie_Etiquette
        Return GetType(Form1).GetField("mySaisie", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(w.f)
    End Function

    ''' <summary>
    ''' Clicks from the figure into a number's box, which opens it for editing.
    ''' </summary>
    Private Shared Sub Rouvrir(ByVal w As Fenetre, ByVal t As TextBox)
        w.f.PictureBox1.Focus()
        t.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Types into the open entry box as the keyboard does: each character replaces the selection,
    ''' then its key comes up; vbCr is Enter, vbBack erases the last character. "-" and "." are the keypad keys,
    ''' "&" the 1 key of a French keyboard.
    ''' </summary>
    Private Shared Sub Taper(ByVal w As Fenetre, ByVal texte As String)
        Dim t As TextBox = Boite_de_saisie(w).TextBox1
        Dim k As Keys
        For Each ch As Char In texte
            If ch = vbCr Then
                k = Keys.Return
            ElseIf ch = vbBack Then
                t.Text = t.Text.Substring(0, t.Text.Length - 1)
                t.SelectionStart = t.Text.Length
                k = Keys.Back
            Else
                t.SelectedText = ch
                If Char.IsDigit(ch) Then
                    k = Keys.D0 + (AscW(ch) - AscW("0"c))
                ElseIf ch = "-"c Then
                    k = Keys.Subtract
                ElseIf ch = "."c Then
                    k = Keys.Decimal
                ElseIf ch = "&"c Then
                    k = Keys.D1
                ElseIf ch = " "c Then
                    k = Keys.Space
                Else
                    k = Keys.A + (AscW(Char.ToUpper(ch)) - AscW("A"c))
                End If
            End If
            GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, New Object() {New KeyEventArgs(k)})
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Places a label of the Attributs tool at (x, y) with the text typed, and returns it.
    ''' </summary>
    Private Shared Function Poser(ByVal w As Fenetre, ByVal outil As ToolStripMenuItem, ByVal x As Integer, ByVal y As Integer, ByVal texte As String) As Etiquette
        outil.PerformClick()
        w.Clic(x, y)
        Taper(w, texte & vbCr)
        Return w.f.myfigure.etiquettes(w.f.myfigure.etiquettes.Count)
    End Function

    ''' <summary>
    ''' In Sélectionner or Supprimer mode, hovers the label box at (x, y) then clicks the caption
    ''' shown over it.
    ''' </summary>
    Private Shared Sub Legende(ByVal w As Fenetre, ByVal x As Integer, ByVal y As Integer)
        w.Evenement("OnMouseMove", x, y)
        Signal(w.f.PictureBox1, "OnMouseLeave")
        Assert.True(w.f.Label_etiquette.Visible)
        Signal(w.f.Label_etiquette, "OnClick")
    End Sub

    <Fact>
    Public Sub J44_texte_libre()
        Using w As New Fenetre
            Dim e As Etiquette = Poser(w, w.main.TexteToolStripMenuItem, 200, 150, "Bonjour")
            Assert.Equal("texte", e.type)
            Assert.Equal("Bonjour", e.string_content)
            Assert.Equal(0, e.ordre_attache)
            Assert.Equal(New Point(200, 150), w.f.etiquettes(1).Location)
            Assert.Equal("Bonjour", w.f.etiquettes(1).Controls(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub J44_fermer_la_saisie_annule()
        Using w As New Fenetre
            w.main.TexteToolStripMenuItem.PerformClick()
            w.Clic(200, 150)
            Dim boite As Form = Boite_de_saisie(w)
            boite.Close()
            Application.DoEvents()
            Assert.Equal(0, w.f.myfigure.etiquettes.Count)
            ' The next move ends the cancelled entry, and the click opens a new box.
            w.Clic(300, 200)
            Assert.NotSame(boite, Boite_de_saisie(w))
            Taper(w, "X" & vbCr)
            Assert.Equal(200.0, CType(w.f.myfigure.etiquettes(1), Etiquette).yy)
        End Using
    End Sub

    ' A click elsewhere while the entry box is open takes the entry and closes the box, so no Enter
    ' in it can add a second label.
    <Fact>
    Public Sub J44_clic_ailleurs_prend_la_saisie()
        Using w As New Fenetre
            w.main.TexteToolStripMenuItem.PerformClick()
            w.Clic(200, 150)
            Dim boite As Form = Boite_de_saisie(w)
            Taper(w, "abc")
            w.Clic(400, 300)
            Assert.True(boite.IsDisposed)
            Assert.False(w.f.SaisieEtiquetteIsDisplayed)
            Assert.Equal(1, w.f.myfigure.etiquettes.Count)
            Assert.Equal("abc", CType(w.f.myfigure.etiquettes(1), Etiquette).texte)
        End Using
    End Sub

    <Fact>
    Public Sub J44_apres_une_invite_d_un_autre_outil()
        Using w As New Fenetre
            ' A segment's end left under the pointer shows "Ce point ?" when the menu is opened.
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 100)
            w.Evenement("OnMouseMove", 301, 101)
            w.main.Attributs.PerformClick()
            Dim e As Etiquette = Poser(w, w.main.TexteToolStripMenuItem, 500, 300, "Bonjour")
            Assert.Equal(500.0, e.xx)
        End Using
    End Sub

    <Fact>
    Public Sub J45_nombre_signe_point_et_touches_refusees()
        Using w As New Fenetre
            ' The minus toggles the sign wherever typed; a second point and a letter are undone,
            ' and the next digit goes at the end.
            Dim e As Etiquette = Poser(w, w.main.NombreToolStripMenuItem, 200, 150, "12-.5.x3")
            Assert.Equal("nombre", e.type)
            Assert.Equal(-12.53, e.nombre)
            Assert.Equal("-12.53", w.f.etiquettes(1).Controls(1).Text)
            ' A point erased with Backspace can be typed again; the 1 key of a French keyboard
            ' types "&" without Shift, which is refused.
            Poser(w, w.main.NombreToolStripMenuItem, 300, 150, "1." & vbBack & ".&5")
            Assert.Equal("1.5", w.f.etiquettes(2).Controls(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub J46_etiquette_de_point_suit_le_point()
        Using w As New Fenetre
            w.main.PointLibreToolStripMenuItem.PerformClick()
            w.Clic(300, 200)
            Dim p As Point_Figure = w.f.myfigure.points(1)
            Dim e As Etiquette = Poser(w, w.main.EtiquetteToolStripMenuItem, 302, 201, "A")
            Assert.Equal("etiquette", e.type)
            Assert.Equal("A", e.texte)
            Assert.Equal(p.order, e.ordre_attache)
            Assert.Equal(New Point(300, 200), w.f.etiquettes(1).Location)
            w.Glisser(300, 200, 350, 250)
            Assert.Equal(New Point(350, 250), w.f.etiquettes(1).Location)
        End Using
    End Sub

    <Fact>
    Public Sub J49_deplacer_un_texte()
        Using w As New Fenetre
            Poser(w, w.main.TexteToolStripMenuItem, 200, 150, "Bonjour")
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            Legende(w, 205, 155)
            w.Clic(400, 300)
            Assert.Equal(New Point(400, 300), w.f.etiquettes(1).Location)
            Assert.Equal(400.0, CType(w.f.myfigure.etiquettes(1), Etiquette).xx)
        End Using
    End Sub

    <Fact>
    Public Sub J48_supprimer_un_nombre()
        Using w As New Fenetre
            Poser(w, w.main.NombreToolStripMenuItem, 200, 150, "7")
            Poser(w, w.main.TexteToolStripMenuItem, 300, 150, "T")
            w.main.SupprimerToolStripMenuItem.PerformClick()
            Legende(w, 205, 155)
            Assert.Equal(1, w.f.myfigure.etiquettes.Count)
            Assert.Equal(1, w.f.etiquettes.Count)
            Assert.Equal("T", CType(w.f.myfigure.etiquettes(1), Etiquette).texte)
        End Using
    End Sub

    <Fact>
    Public Sub J9_J11_unite_puis_distance()
        Using w As New Fenetre
            w.main.FixerUnRepèreToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(100, 100)
            w.Clic(150, 100)
            Assert.Contains("Nouvelle unité de longueur fixée", w.messages)
            Assert.Equal(50.0, w.f.unite_de_longueur)
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(100, 300)
            w.Clic(250, 300)
            Dim e As Etiquette = w.f.myfigure.etiquettes(1)
            Assert.Equal("distance", e.type)
            Assert.Equal(3.0, e.nombre)
            Assert.Equal("3 UL", w.f.etiquettes(1).Controls(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub J10_angle_suit_la_figure()
        Using w As New Fenetre
            w.main.MesureDAngleToolStripMenuItem.PerformClick()
            w.Clic(250, 100)
            w.Clic(100, 100)
            w.Clic(100, 250)
            Dim e As Etiquette = w.f.myfigure.etiquettes(1)
            Assert.Equal("angle", e.type)
            Assert.Equal(90.0, e.nombre, 6)
            w.Glisser(100, 250, 250, 250)
            Assert.Equal(45.0, e.nombre, 6)
        End Using
    End Sub

    <Fact>
    Public Sub J12_aire_triangle_une_seule_fois()
        Using w As New Fenetre
            w.main.TriangleToolStripMenuItem1.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 100)
            w.Clic(100, 200)
            w.main.MesureDAireToolStripMenuItem.PerformClick()
            w.Clic(200, 100)
            Dim e As Etiquette = w.f.myfigure.etiquettes(1)
            Assert.Equal("aire", e.type)
            Assert.Equal(10000.0, e.nombre, 6)
            w.Repondre(DialogResult.OK)
            w.Clic(100, 150)
            Assert.Contains("La mesure d'aire de cet objet est déjà présente sur la figure", w.messages)
            Assert.Equal(1, w.f.myfigure.etiquettes.Count)
            ' After the message, the next click gives the keys back to the figure.
            w.Clic(400, 400)
            Assert.True(w.f.PictureBox1.Focused)
        End Using
    End Sub


    <Fact>
    Public Sub J47_J48_modifier_puis_vider_un_nombre()
        Using w As New Fenetre
            Poser(w, w.main.NombreToolStripMenuItem, 200, 150, "7")
            Poser(w, w.main.NombreToolStripMenuItem, 300, 150, "8")
            ' In Nombre mode a click into the number's box opens it for editing.
            Dim t As TextBox = w.f.etiquettes(1).Controls(0)
            ' Enter at once keeps the number shown.
            Rouvrir(w, t)
            Taper(w, vbCr)
            Assert.Equal(7.0, CType(w.f.myfigure.etiquettes(1), Etiquette).nombre)
            Rouvrir(w, t)
            Taper(w, vbBack & "25" & vbCr)
            Assert.Equal(25.0, CType(w.f.myfigure.etiquettes(1), Etiquette).nombre)
            Assert.Equal(2, w.f.myfigure.etiquettes.Count)
            Rouvrir(w, t)
            Taper(w, vbBack & vbBack & vbCr)
            Assert.Equal(1, w.f.myfigure.etiquettes.Count)
            Assert.Equal(8.0, CType(w.f.myfigure.etiquettes(1), Etiquette).nombre)
            Assert.Equal(1, CType(w.f.myfigure.etiquettes(1), Etiquette).order)
        End Using
    End Sub

    ' A click elsewhere with the number unchanged keeps it, as Enter does.
    <Fact>
    Public Sub J47_clic_ailleurs_garde_le_nombre()
        Using w As New Fenetre
            Poser(w, w.main.NombreToolStripMenuItem, 200, 150, "7")
            Poser(w, w.main.NombreToolStripMenuItem, 300, 150, "8")
            Dim t As TextBox = w.f.etiquettes(1).Controls(0)
            Rouvrir(w, t)
            w.Clic(400, 300)
            Assert.Equal(2, w.f.myfigure.etiquettes.Count)
            Assert.Equal(7.0, CType(w.f.myfigure.etiquettes(1), Etiquette).nombre)
        End Using
    End Sub

    <Fact>
    Public Sub J11_distance_d_un_segment_suit_la_figure_doublon_refuse()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 100)
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(200, 101)
            Dim e As Etiquette = w.f.myfigure.etiquettes(1)
            Assert.Equal("distance", e.type)
            Assert.Equal(200.0, e.nombre)
            w.Repondre(DialogResult.OK)
            w.Clic(200, 101)
            Assert.Contains("Cette mesure de distance est déjà présente sur la figure", w.messages)
            Assert.Equal(1, w.f.myfigure.etiquettes.Count)
            w.Glisser(300, 100, 400, 100)
            Assert.Equal(300.0, e.nombre)
            Assert.Equal("300 UL", w.f.etiquettes(1).Controls(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub J9_unite_d_un_segment_en_un_clic()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(140, 100)
            w.main.FixerUnRepèreToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(120, 101)
            Assert.Contains("Nouvelle unité de longueur fixée", w.messages)
            Assert.Equal(40.0, w.f.unite_de_longueur)
        End Using
    End Sub

    <Fact>
    Public Sub J9_nouvelle_unite_la_distance_mesuree_suit_encore_son_segment()
        Using w As New Fenetre
            w.main.SegmentToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 100)
            w.main.FixerUnRepèreToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(100, 100)
            w.Clic(300, 100)
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(200, 101)
            w.main.FixerUnRepèreToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(100, 300)
            w.Clic(200, 300)
            Assert.Equal(2.0, w.f.myfigure.etiquettes(1).nombre)
            w.Glisser(300, 100, 400, 100)
            Assert.Equal("3 UL", w.f.etiquettes(1).Controls(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub J12_aire_d_un_cercle_dans_l_unite()
        Using w As New Fenetre
            w.main.CercleToolStripMenuItem.PerformClick()
            w.Clic(300, 200)
            w.Clic(350, 200)
            ' The centre's name label is attached to point 1, not to the circle, objet 1.
            Poser(w, w.main.EtiquetteToolStripMenuItem, 302, 201, "O")
            w.main.MesureDAireToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(300, 250)
            Dim e As Etiquette = w.f.myfigure.etiquettes(2)
            Assert.Equal(Math.PI * 2500, e.nombre, 3)
            w.main.FixerUnRepèreToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(100, 400)
            w.Clic(150, 400)
            Assert.Equal(Math.PI, e.nombre, 3)
        End Using
    End Sub

    <Fact>
    Public Sub J50_deplacer_une_mesure()
        Using w As New Fenetre
            w.main.MesureDeDistanceToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(400, 100)
            ' The label sits two thirds of the way, at (300, 100).
            Assert.Equal(New Point(300, 100), w.f.etiquettes(1).Location)
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Clic(305, 105)
            w.Clic(350, 300)
            Assert.Equal(New Point(350, 300), w.f.etiquettes(1).Location)
            Assert.Equal(350.0, CType(w.f.myfigure.etiquettes(1), Etiquette).xx)
        End Using
    End Sub

    <Fact>
    Public Sub J12_polygone_croise_refuse()
        Using w As New Fenetre
            w.main.PolygoneToolStripMenuItem.PerformClick()
            w.Clic(100, 100)
            w.Clic(300, 100)
            w.Clic(100, 300)
            w.Clic(300, 300)
            w.Clic(100, 100)
            w.main.MesureDAireToolStripMenuItem.PerformClick()
            w.Repondre(DialogResult.OK)
            w.Clic(200, 100)
            Assert.Contains("Le calcul d'aire n'est pas prévu pour les polygones croisés !", w.messages)
            Assert.Equal(0, w.f.myfigure.etiquettes.Count)
        End Using
    End Sub

    ' Escape over a number empties the lists of what is near, the prompt stays on screen: leaving
    ' the figure then shows no caption.
    <Fact>
    Public Sub J49_echap_puis_sortir_sans_legende()
        Using w As New Fenetre
            Poser(w, w.main.NombreToolStripMenuItem, 200, 150, "2")
            w.main.SélectionnerToolStripMenuItem.PerformClick()
            w.Evenement("OnMouseMove", 205, 155)
            Assert.Equal("Ce nombre ?", w.f.label_message.Text)
            w.f.Form1_KeyDown(w.f, New KeyEventArgs(Keys.Escape))
            Signal(w.f.PictureBox1, "OnMouseLeave")
            Assert.False(w.f.Label_etiquette.Visible)
        End Using
    End Sub

    ' While a new number is being entered, a click into another number's box lets one type there
    ' by hand; taking that box again from the figure opens the entry box.
    <Fact>
    Public Sub J47_nombre_tape_dans_sa_boite()
        Using w As New Fenetre
            Poser(w, w.main.NombreToolStripMenuItem, 200, 150, "7")
            w.Clic(400, 300)
            Dim t As TextBox = w.f.etiquettes(1).Controls(0)
            t.Focus()
            t.Text = "x"
            Taper(w, "5")
            w.Clic(500, 400)
            t.Focus()
            Application.DoEvents()
            Dim boite As Saisie_Etiquette = Boite_de_saisie(w)
            Assert.Equal("x", boite.TextBox1.Text)
        End Using
    End Sub

End Class
