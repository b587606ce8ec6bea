Option Strict Off
Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form

    'type_d_operation=0 ===> déplacer ou sélectionner des objets
    'type_d_operation="draw_etiquette" ===> déplacer les étiquettes
    'type_d_operation="draw_triangle" ===> créer des triangles
    'type_d_operation="draw_polygone" ===> créer des polygoneq
    'type_d_operation="draw_polygone_r" ===> créer des polygones règuliers
    'type_d_operation="mesure_d_angle" ===> mesurer un angle
    'type_d_operation="mesure_de_distance" ===> mesurer une distance de 2 points
    'type_d_operation="mesure_d_aire" ====> mesurer l'aire d'une surface
    'type_d_operation="unite" ===> fixer l'unité
    'type_d_operation="supprimer" ===> supprimer un objet
    'couleur_remplissage = "defaut" ==> le remplissage prend la couleur de l'édtion
    'couleur_remplissage = "noir, rouge, bleu,..." ==> le remplissage prend la couleur choisie dans le tableau des couleurs    

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so this also runs from the Click handler
    ''' before that handler's own loop.
    ''' </summary>
    Private Sub EtiquetteToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EtiquetteToolStripMenuItem.CheckedChanged
        Dim mychild As Form1
        Try
            ' With no active child, mychild is Nothing, the loop throws, and the empty Catch
            ' turns the handler into a no-op.
            mychild = Me.ActiveMdiChild
            Dim i As Integer
            ' Indexes run from 1 to Count, so etiquettes is read as 1-based. With no labels the
            ' body never runs.
            For i = 1 To mychild.etiquettes.Count
                ' Each label carries two controls. Here control 0 is hidden and disabled and
                ' control 1 is shown; label mode does the reverse.
                mychild.etiquettes(i).controls.item(0).enabled = False
                mychild.etiquettes(i).controls.item(0).visible = False
                mychild.etiquettes(i).controls.item(1).enabled = True
                mychild.etiquettes(i).controls.item(1).visible = True
            Next i
            mychild.PictureBox1.Focus()
            mychild.put_position_form1()
        Catch
        End Try
    End Sub

    Private Sub EtiquetteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EtiquetteToolStripMenuItem.Click
        ' Unchecking all mode items first keeps a single mode checked at a time.
        UncheckAllMenuItems()
        ' Setting Checked raises CheckedChanged, which shows control 1 on every label. The loop
        ' below runs after it, so control 0 ends up visible for labels whose control 0 is named
        ' "etiquette".
        EtiquetteToolStripMenuItem.Checked = True
        type_d_operation = "draw_etiquette"
        Dim mychild As Form1
        Try
            mychild = Me.ActiveMdiChild
            Dim i As Integer
            For i = 1 To mychild.etiquettes.Count
                If mychild.etiquettes(i).controls.item(0).name = "etiquette" Then
                    mychild.etiquettes(i).controls.item(1).enabled = False
                    mychild.etiquettes(i).controls.item(1).visible = False
                    mychild.etiquettes(i).controls.item(0).enabled = True
                    mychild.etiquettes(i).controls.item(0).visible = True
                End If
            Next i
            mychild.PictureBox1.Focus()
            mychild.put_position_form1()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opening a top-level menu resets the active child's working variables. Without a child, the
    ''' exception is swallowed.
    ''' </summary>
    Private Sub construction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles construction.Click
        Dim mychild As Form1
        Try
            mychild = Me.ActiveMdiChild
            mychild.reinitialise_variables()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Attributs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Attributs.Click
        Dim mychild As Form1
        Try
            mychild = Me.ActiveMdiChild
            mychild.reinitialise_variables()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Outils_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Outils.Click
        Dim mychild As Form1
        Try
            mychild = Me.ActiveMdiChild
            mychild.reinitialise_variables()
            mychild.put_position_form1()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Transformation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Transformation.Click
        Dim mychild As Form1
        Try
            mychild = Me.ActiveMdiChild
            mychild.reinitialise_variables()
            mychild.put_position_form1()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TriangleToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TriangleToolStripMenuItem1.Click
        UncheckAllMenuItems()
        TriangleToolStripMenuItem1.Checked = True
        type_d_operation = "draw_triangle"
    End Sub
    Private Sub PolygoneToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PolygoneToolStripMenuItem.Click
        UncheckAllMenuItems()
        PolygoneToolStripMenuItem.Checked = True
        type_d_operation = "draw_polygone"
    End Sub

    Private Sub PolygoneRegulierToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PolygoneRegulierToolStripMenuItem.Click
        UncheckAllMenuItems()
        PolygoneRegulierToolStripMenuItem.Checked = True
        type_d_operation = "draw_polygone_r"
    End Sub
    Private Sub SupprimerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SupprimerToolStripMenuItem.Click
        UncheckAllMenuItems()
        SupprimerToolStripMenuItem.Checked = True
        type_d_operation = "supprimer"
    End Sub

    Private Sub MDIParent1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If files_open <> 0 Then
            ' app_closing is already true while CloseAllToolStripMenuItem_Click closes the
            ' children.
            app_closing = True
            CloseAllToolStripMenuItem_Click(sender, e)
        End If
    End Sub

    Public Sub save_form(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' The window being closed, which is not always the active child.
        Dim mychild As Form1 = sender
        Dim reponse As MsgBoxResult = MsgBox("Sauvegarder le(s) fichier(s) avant de fermer ?", MsgBoxStyle.YesNo, "Message GDL 1.5")
        If (reponse = MsgBoxResult.Yes And files_open >= 1) Then
            Try
                Dim Nom_Du_Fichier As String = mychild.Text
                ' A title holding ":\" or starting with "/" is taken as the path the figure was
                ' already saved to; any other title goes through the Save dialog.
                If Nom_Du_Fichier.Contains(":\") Or Nom_Du_Fichier.StartsWith("/") Then
                    ' The figure is written to a file beside the old one, which it replaces only
                    ' once written whole: a failure in save_figure leaves the old file in place.
                    save_figure(Nom_Du_Fichier, mychild)
                Else
                    Dim saveFile1 As New SaveFileDialog
                    saveFile1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
                    saveFile1.Filter = "Fichiers GDL (*.gdl)|*.gdl|Tous les fichiers (*.*)|*.*"
                    If saveFile1.ShowDialog(Me) = DialogResult.OK Then
                        Dim MyFileName As String
                        MyFileName = saveFile1.FileName
                        ' The dialog's own overwrite prompt has already been answered; an existing
                        ' file is replaced only once the figure is written whole.
                        save_figure(MyFileName, mychild)
                        ' Storing the full path as the title sends the next save down the ":\"
                        ' branch.
                        mychild.Text = MyFileName
                    End If
                End If
            Catch ex As Exception
                MsgBox("Impossible d'enregistrer la figure !")
                ' The window stays open so that the figure can still be saved.
                e.Cancel = True
                Exit Sub
            End Try
        End If
        ' file_saving is true only while the child closes. The child is closed whatever the
        ' answer, unless saving failed.
        file_saving = True
        mychild.Close()
        file_saving = False
    End Sub

    Private Sub Par_defaut_remp_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Par_defaut_remp_ToolStripMenuItem.Click
        ' Fill colour is a separate checked group, so it does not change the drawing mode.
        UncheckRemplissageColor()
        Par_defaut_remp_ToolStripMenuItem.Checked = True
        couleur_remplissage = "defaut"
    End Sub

    Private Sub MesureDAngleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MesureDAngleToolStripMenuItem.Click
        UncheckAllMenuItems()
        MesureDAngleToolStripMenuItem.Checked = True
        type_d_operation = "mesure_d_angle"
    End Sub

    Private Sub MesureDeDistanceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MesureDeDistanceToolStripMenuItem.Click
        UncheckAllMenuItems()
        MesureDeDistanceToolStripMenuItem.Checked = True
        type_d_operation = "mesure_de_distance"
    End Sub


    Private Sub MesureDAireToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MesureDAireToolStripMenuItem.Click
        UncheckAllMenuItems()
        MesureDAireToolStripMenuItem.Checked = True
        type_d_operation = "mesure_d_aire"
    End Sub

    Private Sub FixerUnRepèreToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FixerUnRepèreToolStripMenuItem.Click
        UncheckAllMenuItems()
        FixerUnRepèreToolStripMenuItem.Checked = True
        type_d_operation = "unite"
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Dim dbox As AboutBox1 = New AboutBox1
        dbox.Show()
    End Sub


    Private Sub TraceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TraceToolStripMenuItem.Click
        UncheckAllMenuItems()
        TraceToolStripMenuItem.Checked = True
        ' "trace" is a mode value beyond those listed at the top of the class.
        type_d_operation = "trace"
        ' RAZ Trace sets trace_on back to False.
        trace_on = True
    End Sub

    Private Sub RAZTraceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RAZTraceToolStripMenuItem.Click

        ' The menu check and trace_on are cleared. type_d_operation keeps its value.
        TraceToolStripMenuItem.Checked = False
        trace_on = False

        Dim mychild As Form1
        Try
            Dim i, j As Integer
            mychild = Me.ActiveMdiChild
            ' Both collections are walked from 1. The figure is redrawn once, after every trace
            ' flag is cleared.
            For i = 1 To mychild.myfigure.points.Count
                mychild.myfigure.points(i).trace = False
            Next i
            For j = 1 To mychild.myfigure.objets.Count
                mychild.myfigure.objets(j).trace = False
            Next j
            mychild.Redraw_Figure(True, "", False)
        Catch ex As Exception
        End Try


    End Sub

End Class
