' Handles the MDI parent's File, View and Window commands and the choice of drawing tool. Save and
' Save As take the active figure window and work out its target path: the window title if it
' already looks like a path, otherwise a save dialog. They pass that path to save_figure, which
' writes the figure's objects, points and labels as text, renames the result into place, and then
' has the window title set to that path so later saves go straight there. Close All walks the
' child windows, offering a save before each close and raising the shared file_saving flag around
' each Close. The tool handlers share state with the rest of the form through type_d_operation and
' the selectionner_shut_down and selectionner_rise_on flags, which the Sélectionner item's
' CheckedChanged keeps opposite to each other.
Imports System.Windows.Forms

Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form

#Region "Fonctions de l'interface MDI"

    ''' <summary>
    ''' The toolbar button and the menu item share one code path, so both get the same path test,
    ''' dialog and error message.
    ''' </summary>
    Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        SaveToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Saves the active figure window to the path held in its title, or asks for one when the title
    ''' does not look like a path. Any exception, from the conversion, the dialog or save_figure,
    ''' ends in the same message box, and the title is left as it was.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripMenuItem.Click
        Dim Nom_Du_Fichier As String
        ' Declared as Form1, so the assignment from ActiveMdiChild converts implicitly; an active
        ' child of another form type makes that assignment throw into the Catch.
        Dim Output As Form1
        Try
            ' With no open figure window, Output is Nothing, the next line throws, and the Catch
            ' shows the error message.
            Output = ActiveMdiChild
            Nom_Du_Fichier = Output.Text
            ' The title counts as a path when it holds a drive prefix, as in "C:\Docs\fig.gdl", or
            ' begins with "/"; a title such as "Figure 1" passes neither test and goes to the
            ' dialog.
            If Nom_Du_Fichier.Contains(":\") = True Or Nom_Du_Fichier.StartsWith("/") Then
                ' The figure is written to a file beside the old one, which it replaces only once
                ' written whole: a failed write leaves the old file in place, and a file gone from
                ' disk is written anew.
                save_figure(Nom_Du_Fichier, Output)
            Else
                Dim sauver_sous As New SaveFileDialog
                ' The dialog opens in the user's Documents folder each time, not in the folder of
                ' the last save.
                sauver_sous.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                ' The *.gdl entry comes first, so it is the filter selected when the dialog opens;
                ' the second entry shows every file.
                sauver_sous.Filter = "Fichiers GDL (*.gdl)|*.gdl|Tous les fichiers (*.*)|*.*"
                ' Cancelling the dialog leaves the figure unsaved and the title unchanged, with no
                ' message.
                If sauver_sous.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim fichier_cible As String
                    fichier_cible = sauver_sous.FileName
                    ' Written beside and moved over an existing file, as in the in-place save.
                    save_figure(fichier_cible, Output)
                    ' Setting the title to the chosen path makes the ":\" or "/" test succeed on
                    ' the next Save, so that save skips the dialog.
                    Output.Text = fichier_cible
                End If
            End If
        Catch ex As Exception
            MsgBox("Impossible d'enregistrer la figure !")
        End Try

    End Sub

    ''' <summary>
    ''' Asks for a target every time, even when the title already holds a path. The dialog comes
    ''' before the active window is read, so with no figure window open the user picks a file first
    ''' and only then gets the error message.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim sauver_sous As New SaveFileDialog
        sauver_sous.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        sauver_sous.Filter = "Fichiers GDL (*.gdl)|*.gdl|Tous les fichiers (*.*)|*.*"
        If sauver_sous.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim fichier_cible As String
            fichier_cible = sauver_sous.FileName
            Dim Output As Form1
            Try
                Output = ActiveMdiChild
                ' An existing file is replaced only once the figure is written whole, so a failed
                ' write (no figure window open, for one) leaves it in place.
                save_figure(fichier_cible, Output)
                ' Reached only when save_figure returned, so the new title names a file that holds
                ' the whole figure.
                Output.Text = fichier_cible
            Catch ex As Exception
                MsgBox("Impossible d'enregistrer la figure !")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the figure as "key : value" lines in a fixed order: header, objects, a '$' separator,
    ''' points, a '&amp;' separator, labels, then the footer. Each value is converted with '&amp;',
    ''' so numbers follow the current culture (1.5 becomes "1,5" under a French culture). The
    ''' header starts the file afresh and every other field is a separate append call. The figure
    ''' is written to a file beside Nom_Du_Fichier, which replaces it only once written whole: if an
    ''' exception is raised partway through, the old file stays in place.
    ''' </summary>
    Private Sub save_figure(ByVal Nom_Du_Fichier As String, ByVal fenetre_figure As GDL.Form1)
        ' The "~" suffix names the file written first, e.g. "C:\fig.gdl" is built as "C:\fig.gdl~"
        ' and renamed at the end.
        Dim Filename As String = Nom_Du_Fichier & "~"
        ' Append is False only on this call, so the "~" file is created or emptied here, and every
        ' later call adds to what is already there.
        My.Computer.FileSystem.WriteAllText(Filename, "Fichier GDL version 1.5" & vbCrLf, False)
        My.Computer.FileSystem.WriteAllText(Filename, "A ne modifier à la main qu'en connaissance de cause !" & vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        ' Objects are read by index from 1 to Count; with Count 0 the body never runs and the
        ' header is followed directly by the '$' separator.
        For i = 1 To fenetre_figure.myfigure.objets.Count 'We dump and save the objects
            Dim obj As Objet
            obj = fenetre_figure.myfigure.objets.Item(i)

            ' Each field is a line "key : value", written as two appends, the key and then the
            ' value with its line break; blank lines only separate groups of fields.
            My.Computer.FileSystem.WriteAllText(Filename, "ordre : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.order & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "point_debut : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.point_debut & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "point_fin : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.point_fin & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "type : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.type & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "line : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.line & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "type_parent : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.type_parent & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "ordre_parent : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.ordre_parent & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "couleur_trait : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.couleur_trait & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "type_trait : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.type_trait & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "epaisseur_trait : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.epaisseur_trait & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "couleur_remplissage : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.couleur_remplissage & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "visible : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.visible & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "selected : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.selected & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "absent : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.absent & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "position : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.position & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "xx : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.xx & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "yy : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, obj.yy & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            ' The transform block is written only when the transform list holds two or three
            ' entries; with any other count the object record has no indice or *_transform lines
            ' at all. Item(1) supplies the type and the order, Item(2) the rang order, and
            ' Item(3), when present, the parameter.
            If obj.transform.objets.Count = 2 Then
                My.Computer.FileSystem.WriteAllText(Filename, "indice : ", True)
                ' indice is the object's position in objets, e.g. the third object writes "indice
                ' : 3".
                My.Computer.FileSystem.WriteAllText(Filename, i & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "type_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(1).type & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "ordre_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(1).order & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "rang_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(2).order & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "param_transform : ", True)
                ' With two entries there is no third item, so 0 is written as the parameter and
                ' the block keeps the same four keys as the three-entry case.
                My.Computer.FileSystem.WriteAllText(Filename, 0 & vbCrLf, True)
            ElseIf obj.transform.objets.Count = 3 Then
                My.Computer.FileSystem.WriteAllText(Filename, "indice : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, i & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "type_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(1).type & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "ordre_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(1).order & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "rang_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(2).order & vbCrLf, True)
                My.Computer.FileSystem.WriteAllText(Filename, "param_transform : ", True)
                My.Computer.FileSystem.WriteAllText(Filename, obj.transform.objets.Item(3).order & vbCrLf, True)
            End If
            ' Two star lines, each followed by a line break, plus two blank lines close every
            ' object record.
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)

            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        Next
        ' The '$' lines mark the end of the objects and the start of the points, and are written
        ' even when either list is empty.
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, "$$$$$$$$$$$$$$$$$$$$$$$$$$$$$", True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, "$$$$$$$$$$$$$$$$$$$$$$$$$$$$$", True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)

        ' Points follow the same 1-to-Count walk as the objects, one record per point, each closed
        ' by the same star lines.
        For i = 1 To fenetre_figure.myfigure.points.Count 'We dump and save the points
            Dim pt As Point_Figure
            pt = fenetre_figure.myfigure.points.Item(i)

            My.Computer.FileSystem.WriteAllText(Filename, "ordre_point : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.order & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "xx : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.xx & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "yy : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.yy & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "old_xx : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.old_xx & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "old_yy : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.old_yy & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "couleur_trait : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.couleur_trait & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "type_trait : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.type_trait & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "epaisseur_trait : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.epaisseur_trait & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "moved : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.moved & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "visible : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.visible & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "infinite : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.infinite & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "absent : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.absent & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "construction : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.construction & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            ' o, o1 and o2 are stored by their order values, not as whole objects. If any of them
            ' is Nothing, the member access throws, the save stops before the rename, and the
            ' caller's Catch reports the failure.
            My.Computer.FileSystem.WriteAllText(Filename, "ordre_o : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.o.order & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "ordre_o1 : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.o1.order & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "ordre_o2 : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.o2.order & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "position_o : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, pt.o1.position & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        Next
        ' The '&' lines end the points and start the labels, and are written even when either list
        ' is empty.
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, "&&&&&&&&&&&&&&&&&&&&&&&&&&&&&", True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, "&&&&&&&&&&&&&&&&&&&&&&&&&&&&&", True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)

        For i = 1 To fenetre_figure.myfigure.etiquettes.Count 'We dump and save the etiquettes
            Dim eti As Etiquette
            eti = fenetre_figure.myfigure.etiquettes.Item(i)

            ' Label records have no blank line between fields; the keys "text" and "number" carry
            ' the texte and nombre fields, so the key names differ from the field names.
            My.Computer.FileSystem.WriteAllText(Filename, "ordre_etiquette : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.order & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "ordre_attache : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.ordre_attache & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "type : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.type & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "text : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.texte & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "number : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.nombre & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "visible : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.visible & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "xx : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.xx & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "yy : ", True)
            My.Computer.FileSystem.WriteAllText(Filename, eti.yy & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, "****************************", True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(Filename, vbCrLf, True)
        Next

        ' The footer is the last write and has no trailing line break.
        My.Computer.FileSystem.WriteAllText(Filename, "Fin de Fichier GDL 1.5", True)
        ' Overwrite True lets the rename replace an existing file of that name; without it, saving
        ' over an existing figure would throw here and leave the old file as it was.
        My.Computer.FileSystem.MoveFile(Filename, Nom_Du_Fichier, True)
    End Sub

    ''' <summary>
    ''' Closing the MDI parent also closes its child figure windows.
    ''' </summary>
    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub


    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub


    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub


    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ' The bar's visibility copies the item's Checked state as it stands when Click is raised.
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub


    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        ' Same rule as the toolbar item: the status bar follows the item's Checked state at the
        ' time of the click.
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub


    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CascadeToolStripMenuItem.Click
        ' LayoutMdi moves and resizes only the MDI child windows, not the parent.
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub


    Private Sub TileVerticleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub


    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub


    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        ' ArrangeIcons lines up only the minimized child windows and leaves the others in place.
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub


    ''' <summary>
    ''' Makes one pass per child window open at the start: MdiChildren returns an array, so closing
    ''' windows does not disturb the loop. With three windows open, the user is asked three times.
    ''' </summary>
    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        Dim frm As Form
        For Each frm In Me.MdiChildren
            ' Each pass works on whichever child is active, which is the same window
            ' SaveToolStripMenuItem_Click saves, so the offered save and the close concern one
            ' window. After a close, another child becomes active for the next pass.
            frm = ActiveMdiChild
            Dim ans As MsgBoxResult
            ' The answer applies only to the window being closed in this pass; the question is
            ' asked again for the next one.
            ans = MsgBox("Sauvegarder le(s) fichier(s) avant de fermer ?", MsgBoxStyle.YesNo, "Message GDL 1.5")
            If ans = MsgBoxResult.Yes Then
                ' Passes on the Close All sender and arguments, which the save handler does not
                ' read.
                SaveToolStripMenuItem_Click(sender, e)
            End If
            ' The window is closed even when the user answers No or the save fails; file_saving
            ' keeps its own FormClosing from asking a second time.
            file_saving = True
            frm.Close()
            ' Reset after each Close, so the flag is raised only around the closes made here.
            file_saving = False
        Next
    End Sub

    Private Sub MDIParent1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Uses the same operation name as SélectionnerToolStripMenuItem_Click, so the selection
        ' tool is the starting operation. The attributes are those of the items checked at start.
        type_d_operation = "selectionner"
        type_trait = "normal"
        epaisseur_trait = "normal"
        couleur_trait = "defaut"
        couleur_remplissage = "defaut"
    End Sub

    ''' <summary>
    ''' Clears the check on every tool item, so a handler can check just its own item afterwards.
    ''' Clearing Sélectionner when it was checked raises its CheckedChanged, which sets
    ''' selectionner_shut_down to True and selectionner_rise_on to False; items already unchecked
    ''' raise no CheckedChanged.
    ''' </summary>
    Sub UncheckAllMenuItems()
        SélectionnerToolStripMenuItem.Checked = False
        CacherMontrerToolStripMenuItem.Checked = False
        PointLibreToolStripMenuItem.Checked = False
        PointSurObjetToolStripMenuItem.Checked = False
        SegmentToolStripMenuItem.Checked = False
        DemidroiteToolStripMenuItem.Checked = False
        DroiteToolStripMenuItem.Checked = False
        VecteurToolStripMenuItem.Checked = False
        CercleToolStripMenuItem.Checked = False
        Cercle3PointsToolStripMenuItem.Checked = False
        ParallèleToolStripMenuItem.Checked = False
        PerpendiculaireToolStripMenuItem.Checked = False
        MilieuToolStripMenuItem.Checked = False
        MédiatriceToolStripMenuItem.Checked = False
        BissectriceToolStripMenuItem.Checked = False
        AppliquerEToolStripMenuItem.Checked = False
        AppliquerTToolStripMenuItem.Checked = False
        AppliquerCToolStripMenuItem.Checked = False
        AppliquerRToolStripMenuItem.Checked = False
        SymétrieCentraleToolStripMenuItem.Checked = False
        SymétrieAxialeToolStripMenuItem.Checked = False
        RotationToolStripMenuItem.Checked = False
        HomothétieToolStripMenuItem.Checked = False
        TranslationToolStripMenuItem.Checked = False
        NombreToolStripMenuItem.Checked = False
        TexteToolStripMenuItem.Checked = False
        EtiquetteToolStripMenuItem.Checked = False
        TriangleToolStripMenuItem1.Checked = False
        PolygoneToolStripMenuItem.Checked = False
        PolygoneRegulierToolStripMenuItem.Checked = False
        SupprimerToolStripMenuItem.Checked = False
        MesureDAngleToolStripMenuItem.Checked = False
        MesureDeDistanceToolStripMenuItem.Checked = False
        MesureDAireToolStripMenuItem.Checked = False
        FixerUnRepèreToolStripMenuItem.Checked = False
    End Sub


    ''' <summary>
    ''' When the item was already checked, UncheckAllMenuItems clears it (shut_down True, rise_on
    ''' False) and the next line checks it again (shut_down False, rise_on True). In every case the
    ''' item ends checked, with rise_on True, shut_down False and the operation "selectionner".
    ''' </summary>
    Private Sub SélectionnerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SélectionnerToolStripMenuItem.Click
        UncheckAllMenuItems()
        SélectionnerToolStripMenuItem.Checked = True
        selectionner_shut_down = False
        type_d_operation = "selectionner"
    End Sub

    ''' <summary>
    ''' Keeps the two flags opposite on every change of the item's check, whether a click or code
    ''' such as UncheckAllMenuItems made the change.
    ''' </summary>
    Private Sub SélectionnerToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SélectionnerToolStripMenuItem.CheckedChanged
        If SélectionnerToolStripMenuItem.Checked Then
            selectionner_shut_down = False
            selectionner_rise_on = True
        Else
            selectionner_shut_down = True
            selectionner_rise_on = False
        End If
    End Sub

#End Region

End Class
