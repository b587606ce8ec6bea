' Shows and handles a floating caption over the drawing for the nearest object. When the pointer
' leaves the picture box while a prompt is showing, the first close object's text is copied into
' Label_etiquette and placed over that object. Clicking the caption may supply the pending
' homothety or rotation parameter, then deletes, selects or opens the object for editing.
' b_mousedown_etiquette carries the selection state from one click to the next, and close_objects
' and objects_selected are shared with the form's other handlers. These lists are indexed from 1.
Imports System.Math
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Declaration des labels et des textbox

    'Function ...On Mouse Leave...
    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        ' The caption appears only while one of these exact prompts is shown, so a prompt's
        ' wording must match these strings character for character, and only while an object is
        ' near: Escape empties the close lists but leaves the prompt on screen.
        If (label_message.Text = "Ce nombre ?" Or label_message.Text = "Ce texte ?" Or label_message.Text = "Cette étiquette ?" Or label_message.Text = "Selon ce rapport ?" Or label_message.Text = "Selon cet angle ?") And close_objects.objets.Count >= 1 Then
            ' Only the first close object is used, even when several are near.
            Label_etiquette.Text = close_objects.objets(1).string_content
            Label_etiquette.Enabled = True
            ' Object coordinates are relative to the picture box, so its location is added: an
            ' object at xx = 40 in a box at X = 120 puts the caption at Left = 160. The extra 3 on
            ' Top drops the caption slightly below the object's point.
            Label_etiquette.Left = close_objects.objets(1).xx + PictureBox1.Location.X
            Label_etiquette.Top = close_objects.objets(1).yy + 3 + PictureBox1.Location.Y
            Label_etiquette.Visible = True
            Label_etiquette.BringToFront()
        End If
    End Sub

    'Function ...On Click...
    'Function ...Texte/Etiquette/Nombre

    Private Sub label_etiquette_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_etiquette.Click
        ' The click counts as the operation's parameter only once the second point exists; before
        ' that it falls through to selection like any other click.
        If (MDIParent1.type_d_operation = "draw_homothetie" Or MDIParent1.type_d_operation = "draw_rotation") And HaveSecondPoint Then
            'on complete le parametre de l'operation en cours
            If close_objects.objets.Count >= 1 Then
                ' The clicked object's order is copied into the current etiquette before
                ' Finalise_Object, so the operation is completed with a reference to that object.
                etiquette_courante.order = close_objects.objets(1).order
                Finalise_Object()
            End If
        End If

        ' Runs on every click, whether or not an operation was just finalised.
        Release_Label_Message()

        ' With no close object, the click ends here and the caption's selection state is left as
        ' it was.
        If close_objects.objets.Count >= 1 Then
            If MDIParent1.type_d_operation = "supprimer" Then
                ' delete_objects works on the selection, so the object is added to it first.
                objects_selected.Add_Objet(close_objects.objets(1))
                delete_objects()
            ElseIf b_mousedown_etiquette = False Then
                'on est en operation de selection d'etiquette
                objects_selected.Add_Objet(close_objects.objets(1))
                ' The 3D border is the visible sign of the first click, and the flag makes the
                ' next click enter edit mode.
                Label_etiquette.BorderStyle = BorderStyle.Fixed3D
                b_mousedown_etiquette = True
            Else 'on a deja clique sur un label => on devient editable
                ' The kind is read from the first selected object, not from close_objects. For a
                ' kind other than the three handled, the flag stays set and the caption keeps its
                ' border.
                If objects_selected.objets(1).type = "nombre" Then
                    b_mousedown_etiquette = False
                    Label_etiquette.BorderStyle = BorderStyle.None
                    Label_etiquette.Enabled = False
                    Label_etiquette.Visible = False
                    ' Only the number branch repaints and redraws the figure before switching
                    ' tools.
                    PictureBox1.Refresh()
                    Redraw_Figure(False, "", False)
                    MDIParent1.UncheckAllMenuItems()
                    MDIParent1.NombreToolStripMenuItem.Checked = True
                    MDIParent1.type_d_operation = "draw_nombre"
                    Dim i As Integer
                    ' For each etiquette, control 0 is shown when its name matches the chosen kind
                    ' and control 1 otherwise. This loop assumes every etiquette holds at least
                    ' two controls.
                    For i = 1 To etiquettes.Count
                        If etiquettes(i).controls.item(0).name = "nombre" Then
                            etiquettes(i).controls.item(1).enabled = False
                            etiquettes(i).controls.item(1).visible = False
                            etiquettes(i).controls.item(0).enabled = True
                            etiquettes(i).controls.item(0).visible = True
                        Else
                            etiquettes(i).controls.item(0).enabled = False
                            etiquettes(i).controls.item(0).visible = False
                            etiquettes(i).controls.item(1).enabled = True
                            etiquettes(i).controls.item(1).visible = True
                        End If
                    Next
                ElseIf objects_selected.objets(1).type = "texte" Then
                    b_mousedown_etiquette = False
                    Label_etiquette.BorderStyle = BorderStyle.None
                    Label_etiquette.Enabled = False
                    Label_etiquette.Visible = False
                    MDIParent1.UncheckAllMenuItems()
                    MDIParent1.TexteToolStripMenuItem.Checked = True
                    MDIParent1.type_d_operation = "draw_texte"
                    Dim i As Integer
                    For i = 1 To etiquettes.Count
                        If etiquettes(i).controls.item(0).name = "texte" Then
                            etiquettes(i).controls.item(1).enabled = False
                            etiquettes(i).controls.item(1).visible = False
                            etiquettes(i).controls.item(0).enabled = True
                            etiquettes(i).controls.item(0).visible = True
                        Else
                            etiquettes(i).controls.item(0).enabled = False
                            etiquettes(i).controls.item(0).visible = False
                            etiquettes(i).controls.item(1).enabled = True
                            etiquettes(i).controls.item(1).visible = True
                        End If
                    Next
                ElseIf objects_selected.objets(1).type = "etiquette" Then
                    b_mousedown_etiquette = False
                    Label_etiquette.BorderStyle = BorderStyle.None
                    Label_etiquette.Enabled = False
                    Label_etiquette.Visible = False
                    MDIParent1.UncheckAllMenuItems()
                    MDIParent1.EtiquetteToolStripMenuItem.Checked = True
                    MDIParent1.type_d_operation = "draw_etiquette"
                    Dim i As Integer
                    For i = 1 To etiquettes.Count
                        If etiquettes(i).controls.item(0).name = "etiquette" Then
                            etiquettes(i).controls.item(1).enabled = False
                            etiquettes(i).controls.item(1).visible = False
                            etiquettes(i).controls.item(0).enabled = True
                            etiquettes(i).controls.item(0).visible = True
                        Else
                            etiquettes(i).controls.item(0).enabled = False
                            etiquettes(i).controls.item(0).visible = False
                            etiquettes(i).controls.item(1).enabled = True
                            etiquettes(i).controls.item(1).visible = True
                        End If
                    Next

                End If
                'on a deja clique sur le label
            End If

        End If
        'click sur le label existe

    End Sub

End Class
