' Menu handlers of the MDI parent turn clicks into state held in fields: tool and apply items
' store a fixed mode string in type_d_operation, and the style submenus store string keys in
' epaisseur_trait, type_trait, couleur_trait and couleur_remplissage. Tool and apply items call
' UncheckAllMenuItems before checking themselves, while style items clear only their own group, so
' picking a style never changes the current mode. Handlers that act on labels get the active Form1
' child and walk its etiquettes from 1 to Count, switching each label between its first and second
' inner control, then refocus PictureBox1 and call put_position_form1. For the Nombre and Texte
' items, setting Checked in the Click handler raises CheckedChanged first when the item was
' unchecked, resetting every label before the Click loop re-enables the matching ones.
Option Explicit On
Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the mode to cacher_montrer, clears the shut-down flag, and disables the first inner
    ''' control of every label on the active sheet without changing its visibility.
    ''' </summary>
    Private Sub CacherMontrerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CacherMontrerToolStripMenuItem.Click
        ' UncheckAllMenuItems runs before Checked is set, so this item ends up checked whatever it
        ' resets. Setting Checked raises CheckedChanged only when the value actually changes.
        UncheckAllMenuItems()
        CacherMontrerToolStripMenuItem.Checked = True
        ' Also cleared in CheckedChanged, but that event does not fire when the item was already
        ' checked, so this line clears the flag on every click.
        cacher_montrer_shut_down = False
        type_d_operation = "cacher_montrer"

        Try
            Dim feuille_active As Form1

            ' The active child is converted implicitly to Form1. With no active child the variable
            ' is Nothing and the etiquettes access throws; a child of another type fails on the
            ' conversion. Both end in the empty Catch, with the mode and flag already set.
            feuille_active = ActiveMdiChild


            ' Indexes run from 1 to Count, so the collection is read as one-based. With zero
            ' labels the body never runs. The lowercase member calls below are late bound and
            ' resolved at run time, so a label with no inner control throws into the Catch and
            ' stops the loop at that label.
            For i = 1 To feuille_active.etiquettes.Count
                ' Only Enabled is cleared; Visible of control 0 keeps its previous value.
                feuille_active.etiquettes.Item(i).controls.item(0).enabled = False
            Next

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Keeps the two flags opposite to the Checked state: checked gives rise_on True and shut_down
    ''' False, unchecked gives the reverse. It runs on every change of Checked, whichever code makes
    ''' it.
    ''' </summary>
    Private Sub CacherMontrerToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CacherMontrerToolStripMenuItem.CheckedChanged
        If CacherMontrerToolStripMenuItem.Checked Then
            cacher_montrer_shut_down = False
            cacher_montrer_rise_on = True
        Else
            cacher_montrer_shut_down = True
            cacher_montrer_rise_on = False
        End If
    End Sub
    ''' <summary>
    ''' Tool items all follow the same steps: reset through UncheckAllMenuItems, check themselves,
    ''' then store one fixed mode string such as draw_point_libre. No child form is touched, so the
    ''' mode applies to whichever sheet receives the next action.
    ''' </summary>
    Private Sub PointLibreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointLibreToolStripMenuItem.Click
        UncheckAllMenuItems()
        PointLibreToolStripMenuItem.Checked = True
        type_d_operation = "draw_point_libre"
    End Sub

    Private Sub PointSurObjetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PointSurObjetToolStripMenuItem.Click
        UncheckAllMenuItems()
        PointSurObjetToolStripMenuItem.Checked = True
        type_d_operation = "draw_point_sur_objet"
    End Sub

    ''' <summary>
    ''' Segment, half-line and line each get their own mode string, even though all three are built
    ''' from two points.
    ''' </summary>
    Private Sub SegmentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SegmentToolStripMenuItem.Click
        UncheckAllMenuItems()
        SegmentToolStripMenuItem.Checked = True
        type_d_operation = "draw_segment"
    End Sub

    Private Sub DemidroiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DemidroiteToolStripMenuItem.Click
        UncheckAllMenuItems()
        DemidroiteToolStripMenuItem.Checked = True
        type_d_operation = "draw_demi_droite"
    End Sub

    Private Sub DroiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DroiteToolStripMenuItem.Click
        UncheckAllMenuItems()
        DroiteToolStripMenuItem.Checked = True
        type_d_operation = "draw_droite"
    End Sub

    Private Sub VecteurToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VecteurToolStripMenuItem.Click
        UncheckAllMenuItems()
        VecteurToolStripMenuItem.Checked = True
        type_d_operation = "draw_vecteur"
    End Sub

    Private Sub CercleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CercleToolStripMenuItem.Click
        UncheckAllMenuItems()
        CercleToolStripMenuItem.Checked = True
        type_d_operation = "draw_cercle"
    End Sub

    ''' <summary>
    ''' The three-point circle is kept apart from draw_cercle by a distinct mode string, so code
    ''' comparing type_d_operation can tell them apart.
    ''' </summary>
    Private Sub Cercle3PointsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cercle3PointsToolStripMenuItem.Click
        UncheckAllMenuItems()
        Cercle3PointsToolStripMenuItem.Checked = True
        type_d_operation = "draw_cercle_3_points"
    End Sub

    Private Sub MilieuToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MilieuToolStripMenuItem.Click
        UncheckAllMenuItems()
        MilieuToolStripMenuItem.Checked = True
        type_d_operation = "draw_milieu"
    End Sub

    Private Sub ParallèleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParallèleToolStripMenuItem.Click
        UncheckAllMenuItems()
        ParallèleToolStripMenuItem.Checked = True
        type_d_operation = "draw_parallele"
    End Sub

    Private Sub PerpendiculaireToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PerpendiculaireToolStripMenuItem.Click
        UncheckAllMenuItems()
        PerpendiculaireToolStripMenuItem.Checked = True
        type_d_operation = "draw_perpendiculaire"
    End Sub

    Private Sub MédiatriceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MédiatriceToolStripMenuItem.Click
        UncheckAllMenuItems()
        MédiatriceToolStripMenuItem.Checked = True
        type_d_operation = "draw_mediatrice"
    End Sub

    Private Sub BissectriceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BissectriceToolStripMenuItem.Click
        UncheckAllMenuItems()
        BissectriceToolStripMenuItem.Checked = True
        type_d_operation = "draw_bissectrice"
    End Sub


    ''' <summary>
    ''' Apply-thickness mode. The thickness value itself comes from the Normal/Gras/Epais items and
    ''' is stored separately.
    ''' </summary>
    Private Sub AppliquerEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppliquerEToolStripMenuItem.Click
        UncheckAllMenuItems()
        AppliquerEToolStripMenuItem.Checked = True
        ' The item was checked on the line above, so this test takes the Else branch and the mode
        ' becomes appliquer_epaisseur_trait; the selection branch is not reached from this
        ' handler.
        If AppliquerEToolStripMenuItem.Checked = False Then
            SélectionnerToolStripMenuItem.Checked = True
            type_d_operation = "selectionner"
        Else
            type_d_operation = "appliquer_epaisseur_trait"
        End If
    End Sub

    ''' <summary>
    ''' The three thickness items form a group kept exclusive by hand: each handler checks itself
    ''' and unchecks the other two. None of them touches type_d_operation, so choosing a thickness
    ''' leaves the current mode as it was.
    ''' </summary>
    Private Sub NormalEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalEToolStripMenuItem.Click
        NormalEToolStripMenuItem.Checked = True
        GrasToolStripMenuItem.Checked = False
        EpaisToolStripMenuItem.Checked = False
        ' Stored as a lowercase key ("normal", "gras" or "epais") rather than a numeric width.
        epaisseur_trait = "normal"
    End Sub

    Private Sub GrasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrasToolStripMenuItem.Click
        NormalEToolStripMenuItem.Checked = False
        GrasToolStripMenuItem.Checked = True
        EpaisToolStripMenuItem.Checked = False
        epaisseur_trait = "gras"
    End Sub

    Private Sub EpaisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EpaisToolStripMenuItem.Click
        NormalEToolStripMenuItem.Checked = False
        GrasToolStripMenuItem.Checked = False
        EpaisToolStripMenuItem.Checked = True
        epaisseur_trait = "epais"
    End Sub

    ''' <summary>
    ''' Apply-dash-type mode. Like the other apply items, it checks itself before the test, so the
    ''' mode becomes appliquer_type_trait.
    ''' </summary>
    Private Sub AppliquerTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppliquerTToolStripMenuItem.Click
        UncheckAllMenuItems()
        AppliquerTToolStripMenuItem.Checked = True
        If AppliquerTToolStripMenuItem.Checked = False Then
            SélectionnerToolStripMenuItem.Checked = True
            type_d_operation = "selectionner"
        Else
            type_d_operation = "appliquer_type_trait"
        End If
    End Sub

    ''' <summary>
    ''' Dash type uses the same three-way exclusive pattern as thickness, storing "normal", "court"
    ''' or "long" in type_trait without changing the mode.
    ''' </summary>
    Private Sub NormalTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalTToolStripMenuItem.Click
        NormalTToolStripMenuItem.Checked = True
        CourtToolStripMenuItem.Checked = False
        LongToolStripMenuItem.Checked = False
        type_trait = "normal"
    End Sub

    Private Sub CourtToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CourtToolStripMenuItem.Click
        NormalTToolStripMenuItem.Checked = False
        CourtToolStripMenuItem.Checked = True
        LongToolStripMenuItem.Checked = False
        type_trait = "court"
    End Sub

    Private Sub LongToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LongToolStripMenuItem.Click
        NormalTToolStripMenuItem.Checked = False
        CourtToolStripMenuItem.Checked = False
        LongToolStripMenuItem.Checked = True
        type_trait = "long"
    End Sub

    ''' <summary>
    ''' Clears all twelve line-colour items, including the default one, so each colour handler can
    ''' then check exactly one. A colour item added to the menu but not listed here could stay
    ''' checked next to another.
    ''' </summary>
    Private Sub UncheckTraitColor()
        NoirToolStripMenuItem.Checked = False
        GrisToolStripMenuItem.Checked = False
        RougeToolStripMenuItem.Checked = False
        BrunToolStripMenuItem.Checked = False
        VioletToolStripMenuItem.Checked = False
        BleuClairToolStripMenuItem.Checked = False
        BleuFoncéToolStripMenuItem.Checked = False
        VertClairToolStripMenuItem.Checked = False
        VertFoncéToolStripMenuItem.Checked = False
        JauneToolStripMenuItem.Checked = False
        BlancToolStripMenuItem.Checked = False
        ParDéfautCToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' Apply-line-colour mode. The colour is chosen separately through the colour items below.
    ''' </summary>
    Private Sub AppliquerCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppliquerCToolStripMenuItem.Click
        UncheckAllMenuItems()
        AppliquerCToolStripMenuItem.Checked = True
        ' Checked was just set to True, so the mode becomes appliquer_couleur_trait.
        If AppliquerCToolStripMenuItem.Checked = False Then
            SélectionnerToolStripMenuItem.Checked = True
            type_d_operation = "selectionner"
        Else
            type_d_operation = "appliquer_couleur_trait"
        End If

    End Sub

    ''' <summary>
    ''' Colour handlers store a lowercase key rather than a Color value, so any code reading
    ''' couleur_trait must match these exact spellings.
    ''' </summary>
    Private Sub NoirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoirToolStripMenuItem.Click
        UncheckTraitColor()
        NoirToolStripMenuItem.Checked = True
        couleur_trait = "noir"
    End Sub

    Private Sub GrisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrisToolStripMenuItem.Click
        UncheckTraitColor()
        GrisToolStripMenuItem.Checked = True
        couleur_trait = "gris"
    End Sub

    Private Sub RougeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RougeToolStripMenuItem.Click
        UncheckTraitColor()
        RougeToolStripMenuItem.Checked = True
        couleur_trait = "rouge"
    End Sub

    Private Sub BrunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrunToolStripMenuItem.Click
        UncheckTraitColor()
        BrunToolStripMenuItem.Checked = True
        couleur_trait = "brun"
    End Sub

    Private Sub VioletToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VioletToolStripMenuItem.Click
        UncheckTraitColor()
        VioletToolStripMenuItem.Checked = True
        couleur_trait = "violet"
    End Sub

    Private Sub BleuClairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BleuClairToolStripMenuItem.Click
        UncheckTraitColor()
        BleuClairToolStripMenuItem.Checked = True
        couleur_trait = "bleu_clair"
    End Sub

    ''' <summary>
    ''' Accented menu names map to unaccented keys with underscores, for example BleuFoncé gives
    ''' "bleu_fonce".
    ''' </summary>
    Private Sub BleuFoncéToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BleuFoncéToolStripMenuItem.Click
        UncheckTraitColor()
        BleuFoncéToolStripMenuItem.Checked = True
        couleur_trait = "bleu_fonce"
    End Sub

    Private Sub VertClairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VertClairToolStripMenuItem.Click
        UncheckTraitColor()
        VertClairToolStripMenuItem.Checked = True
        couleur_trait = "vert_clair"
    End Sub

    Private Sub VertFoncéToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VertFoncéToolStripMenuItem.Click
        UncheckTraitColor()
        VertFoncéToolStripMenuItem.Checked = True
        couleur_trait = "vert_fonce"
    End Sub

    Private Sub JauneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JauneToolStripMenuItem.Click
        UncheckTraitColor()
        JauneToolStripMenuItem.Checked = True
        couleur_trait = "jaune"
    End Sub

    Private Sub BlancToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlancToolStripMenuItem.Click
        UncheckTraitColor()
        BlancToolStripMenuItem.Checked = True
        couleur_trait = "blanc"
    End Sub

    ''' <summary>
    ''' The default entry stores "defaut", a key alongside the named colours rather than an empty
    ''' value.
    ''' </summary>
    Private Sub ParDéfautCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParDéfautCToolStripMenuItem.Click
        UncheckTraitColor()
        ParDéfautCToolStripMenuItem.Checked = True
        couleur_trait = "defaut"
    End Sub

    ''' <summary>
    ''' Clears all twelve fill-colour items, including the default one, before a fill handler checks
    ''' its own item. This group is separate from the line-colour group, so the two colour choices
    ''' are independent.
    ''' </summary>
    Private Sub UncheckRemplissageColor()
        Par_defaut_remp_ToolStripMenuItem.Checked = False
        NoirToolStripMenuItem1.Checked = False
        GrisToolStripMenuItem1.Checked = False
        RougeToolStripMenuItem1.Checked = False
        BrunToolStripMenuItem1.Checked = False
        VioletToolStripMenuItem1.Checked = False
        BleuClairToolStripMenuItem1.Checked = False
        BleuFoncéToolStripMenuItem1.Checked = False
        VertClairToolStripMenuItem1.Checked = False
        VertFoncéToolStripMenuItem1.Checked = False
        JauneToolStripMenuItem1.Checked = False
        BlancToolStripMenuItem1.Checked = False
    End Sub

    ''' <summary>
    ''' Apply-fill mode. Because Checked is set just before the test, the mode becomes
    ''' appliquer_couleur_remplissage.
    ''' </summary>
    Private Sub AppliquerRToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppliquerRToolStripMenuItem.Click
        UncheckAllMenuItems()
        AppliquerRToolStripMenuItem.Checked = True
        If AppliquerRToolStripMenuItem.Checked = False Then
            SélectionnerToolStripMenuItem.Checked = True
            type_d_operation = "selectionner"
        Else
            type_d_operation = "appliquer_couleur_remplissage"
        End If
    End Sub

    ''' <summary>
    ''' Fill keys use the same spellings as the line-colour keys, for example "noir", so the same
    ''' string can name a colour in either role.
    ''' </summary>
    Private Sub NoirToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoirToolStripMenuItem1.Click
        UncheckRemplissageColor()
        NoirToolStripMenuItem1.Checked = True
        couleur_remplissage = "noir"
    End Sub

    Private Sub GrisToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrisToolStripMenuItem1.Click
        UncheckRemplissageColor()
        GrisToolStripMenuItem1.Checked = True
        couleur_remplissage = "gris"
    End Sub

    Private Sub RougeToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RougeToolStripMenuItem1.Click
        UncheckRemplissageColor()
        RougeToolStripMenuItem1.Checked = True
        couleur_remplissage = "rouge"
    End Sub

    Private Sub BrunToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrunToolStripMenuItem1.Click
        UncheckRemplissageColor()
        BrunToolStripMenuItem1.Checked = True
        couleur_remplissage = "brun"
    End Sub

    Private Sub VioletToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VioletToolStripMenuItem1.Click
        UncheckRemplissageColor()
        VioletToolStripMenuItem1.Checked = True
        couleur_remplissage = "violet"
    End Sub

    Private Sub BleuClairToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BleuClairToolStripMenuItem1.Click
        UncheckRemplissageColor()
        BleuClairToolStripMenuItem1.Checked = True
        couleur_remplissage = "bleu_clair"
    End Sub

    ''' <summary>
    ''' The second BleuFoncé item belongs to the fill menu; it writes couleur_remplissage, not
    ''' couleur_trait.
    ''' </summary>
    Private Sub BleuFoncéToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BleuFoncéToolStripMenuItem1.Click
        UncheckRemplissageColor()
        BleuFoncéToolStripMenuItem1.Checked = True
        couleur_remplissage = "bleu_fonce"
    End Sub

    Private Sub VertClairToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VertClairToolStripMenuItem1.Click
        UncheckRemplissageColor()
        VertClairToolStripMenuItem1.Checked = True
        couleur_remplissage = "vert_clair"
    End Sub

    Private Sub VertFoncéToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VertFoncéToolStripMenuItem1.Click
        UncheckRemplissageColor()
        VertFoncéToolStripMenuItem1.Checked = True
        couleur_remplissage = "vert_fonce"
    End Sub

    Private Sub JauneToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JauneToolStripMenuItem1.Click
        UncheckRemplissageColor()
        JauneToolStripMenuItem1.Checked = True
        couleur_remplissage = "jaune"
    End Sub

    Private Sub BlancToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlancToolStripMenuItem1.Click
        UncheckRemplissageColor()
        BlancToolStripMenuItem1.Checked = True
        couleur_remplissage = "blanc"
    End Sub

    ''' <summary>
    ''' Transformation tools use the same reset-check-store pattern. Central and axial symmetry are
    ''' stored as draw_sym_p and draw_sym_d.
    ''' </summary>
    Private Sub SymétrieCentraleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SymétrieCentraleToolStripMenuItem.Click
        UncheckAllMenuItems()
        SymétrieCentraleToolStripMenuItem.Checked = True
        type_d_operation = "draw_sym_p"
    End Sub

    Private Sub SymétrieAxialeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SymétrieAxialeToolStripMenuItem.Click
        UncheckAllMenuItems()
        SymétrieAxialeToolStripMenuItem.Checked = True
        type_d_operation = "draw_sym_d"
    End Sub

    Private Sub TranslationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TranslationToolStripMenuItem.Click
        UncheckAllMenuItems()
        TranslationToolStripMenuItem.Checked = True
        type_d_operation = "draw_translation"
    End Sub

    ''' <summary>
    ''' Rotation and homothety also only set the mode here.
    ''' </summary>
    Private Sub RotationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotationToolStripMenuItem.Click
        UncheckAllMenuItems()
        RotationToolStripMenuItem.Checked = True
        type_d_operation = "draw_rotation"
    End Sub

    Private Sub HomothétieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HomothétieToolStripMenuItem.Click
        UncheckAllMenuItems()
        HomothétieToolStripMenuItem.Checked = True
        type_d_operation = "draw_homothetie"
    End Sub

    ''' <summary>
    ''' Runs on every change of Checked, whether it is set or cleared. It hides and disables control
    ''' 0 of every label and shows and enables control 1, putting all labels into the same state
    ''' before any selective step.
    ''' </summary>
    Private Sub NombreToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NombreToolStripMenuItem.CheckedChanged
        Dim feuille_active As Form1
        Try

            ' As in the other handlers, a missing or non-Form1 active child makes this line or the
            ' loop throw into the empty Catch, so no label changes and the focus call is skipped.
            feuille_active = ActiveMdiChild


            For i = 1 To feuille_active.etiquettes.Count
                feuille_active.etiquettes.Item(i).controls.item(0).enabled = False
                ' Both Enabled and Visible are changed, unlike the hide/show click, which only
                ' disables control 0.
                feuille_active.etiquettes.Item(i).controls.item(0).visible = False
                feuille_active.etiquettes.Item(i).controls.item(1).enabled = True
                feuille_active.etiquettes.Item(i).controls.item(1).visible = True
            Next
            ' Runs only if the loop finished without throwing, because it sits inside the same
            ' Try.
            feuille_active.PictureBox1.Focus()
            feuille_active.put_position_form1()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets the draw_nombre mode and shows control 0 only on labels whose control 0 is named
    ''' "nombre".
    ''' </summary>
    Private Sub NombreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NombreToolStripMenuItem.Click
        UncheckAllMenuItems()
        ' Order matters here. If the item was unchecked, this assignment first runs
        ' NombreToolStripMenuItem_CheckedChanged, which switches every label to control 1, and the
        ' loop below then brings back control 0 for the matching labels. For example, with labels
        ' whose control 0 is named nombre, texte and nombre, labels 1 and 3 end on control 0 and
        ' label 2 ends on control 1.
        NombreToolStripMenuItem.Checked = True
        type_d_operation = "draw_nombre"

        Dim feuille_active As Form1
        Try

            feuille_active = ActiveMdiChild


            For i = 1 To feuille_active.etiquettes.Count
                ' The name test uses Visual Basic string equality. Labels that do not match are
                ' left as they are, which is control 1 only if CheckedChanged ran just before.
                If feuille_active.etiquettes.Item(i).controls.item(0).name = "nombre" Then
                    feuille_active.etiquettes.Item(i).controls.item(1).enabled = False
                    feuille_active.etiquettes.Item(i).controls.item(1).visible = False
                    feuille_active.etiquettes.Item(i).controls.item(0).enabled = True
                    feuille_active.etiquettes.Item(i).controls.item(0).visible = True
                End If
            Next
            ' Focus returns to PictureBox1 after the label controls change, and put_position_form1
            ' is then called on the sheet.
            feuille_active.PictureBox1.Focus()
            feuille_active.put_position_form1()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the Nombre CheckedChanged handler: any change of Checked switches every label to
    ''' control 1, shown and enabled, and hides and disables control 0.
    ''' </summary>
    Private Sub TexteToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TexteToolStripMenuItem.CheckedChanged
        Dim feuille_active As Form1
        Try

            feuille_active = ActiveMdiChild


            For i = 1 To feuille_active.etiquettes.Count
                feuille_active.etiquettes.Item(i).controls.item(0).enabled = False
                feuille_active.etiquettes.Item(i).controls.item(0).visible = False
                feuille_active.etiquettes.Item(i).controls.item(1).enabled = True
                feuille_active.etiquettes.Item(i).controls.item(1).visible = True
            Next
            feuille_active.PictureBox1.Focus()
            feuille_active.put_position_form1()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets the draw_texte mode and shows control 0 only on labels whose control 0 is named
    ''' "texte". The other labels keep the control-1 state that CheckedChanged gave them when the
    ''' item was unchecked.
    ''' </summary>
    Private Sub TexteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TexteToolStripMenuItem.Click
        UncheckAllMenuItems()
        ' Setting Checked before the loop lets the CheckedChanged reset run first when the state
        ' changes, so the selective loop below has the last word.
        TexteToolStripMenuItem.Checked = True
        type_d_operation = "draw_texte"

        Dim feuille_active As Form1
        Try

            feuille_active = ActiveMdiChild


            For i = 1 To feuille_active.etiquettes.Count
                ' Only labels with control 0 named "texte" are switched back. A label named
                ' "nombre" stays on control 1 while this mode is active.
                If feuille_active.etiquettes.Item(i).controls.item(0).name = "texte" Then
                    feuille_active.etiquettes.Item(i).controls.item(1).enabled = False
                    feuille_active.etiquettes.Item(i).controls.item(1).visible = False
                    feuille_active.etiquettes.Item(i).controls.item(0).enabled = True
                    feuille_active.etiquettes.Item(i).controls.item(0).visible = True

                End If
            Next
            ' Done after the loop inside the Try, so any exception in the loop skips both the
            ' focus and the put_position_form1 call.
            feuille_active.PictureBox1.Focus()
            feuille_active.put_position_form1()
        Catch ex As Exception

        End Try
    End Sub
End Class
