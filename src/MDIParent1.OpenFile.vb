' Loads a saved figure from a text file into a new MDI child window, reading the file three times
' with a parser that splits each line on " : " into a key and a value. The first read only checks
' the header line. The second read walks three sections in order: objects, construction points,
' then labels. Each section ends at a marker line, and it builds an Objet, Point_Figure or
' Etiquette each time enough recognised key lines have been seen. The third read runs once all
' three are loaded and attaches transformations to objects, referring to objects, points and
' labels by their 1-based positions. A shared succes flag stops every later loop after a failure,
' and the window is then closed instead of shown.
Imports Microsoft.VisualBasic.FileIO

Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form

#Region "File Handling Methods"

    ''' <summary>
    ''' Handles both the Open menu item and the toolbar button, and does nothing unless the dialog
    ''' is confirmed with OK. The child window is created before any reading, so every pass adds its
    ''' records straight into figure_form.myfigure. The window is only shown if all passes succeed.
    ''' </summary>
    Private Sub OpenFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        Dim OpenFileDialog As New OpenFileDialog

        ' The filter offers .gdl first but also all files, so any file can be picked; a wrong one
        ' is rejected later by the header check rather than by the dialog.
        OpenFileDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        OpenFileDialog.Filter = _
            "Fichiers GDL (*.gdl)|*.gdl|Tous les fichiers (*.*)|*.*"

        If OpenFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            'chargement des données de l'image (points et objets)
            Dim FileName As String = OpenFileDialog.FileName

            ' The child form exists from here on but stays hidden, and its title is the full path
            ' of the chosen file.
            Dim figure_form As New Form1
            figure_form.MdiParent = Me
            figure_form.Text = FileName
            ' These locals are shared by all three passes and are never cleared after a record is
            ' built. Objects, points and labels reuse the same variables (ordre, type, xx, yy,
            ' visible, absent, couleur_trait and others), so a value keeps whatever was read last
            ' until the next matching key line overwrites it.
            Dim indice As Integer = 0
            Dim ordre As Integer = 0
            Dim point_debut As Integer = 0, point_fin As Integer = 0
            ' position_o receives an object's "position" key, while position_o1 receives a point's
            ' "position_o" key and is applied to that point's o1.
            Dim xx As Double = 0, yy As Double = 0, position_o1 As Double
            Dim type As String = "", selected As Boolean = False
            Dim line As Boolean = False
            Dim type_parent As String = "", ordre_parent As Integer = 0
            Dim couleur_trait As String = "", couleur_remplissage As String = ""
            Dim epaisseur_trait As String = "", type_trait As String = ""
            Dim ordre_point As Integer = 0
            Dim old_xx As Double = 0, old_yy As Double = 0
            Dim infinite As Boolean = False, construction As Boolean = False
            Dim moved As Boolean = False
            Dim o As Integer = 0, o1 As Integer = 0, o2 As Integer = 0
            Dim position_o As Double = 0
            Dim texte As String = ""
            Dim visible As Boolean = True, absent As Boolean = False
            Dim number As Double = 0
            Dim ordre_etiquette As Integer
            Dim type_transform As String = ""
            Dim ordre_transform As Integer = 0, rang_transform As Integer = 0, param_transform As Integer = 0
            Dim ordre_attache As Integer
            ' Cleared by any failed pass; every later While tests it, and the final If uses it to
            ' decide between showing and closing the window.
            Dim succes As Boolean = True

            ' This first pass only reads the header. It uses its own parser, so the next pass
            ' opens the file again and starts from the first line.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                ' The delimiter is the three characters space, colon, space, so "ordre : 3" splits
                ' into "ordre" and "3". A colon without spaces around it does not split the line.
                MyReader.SetDelimiters(" : ")
                Dim currentRow As String()

                Try
                    currentRow = MyReader.ReadFields()
                    ' An empty file (no row) or any other first field marks the file as invalid.
                    ' succes = False then stops every later loop, since each While tests it, and
                    ' the window is closed at the end instead of shown.
                    If currentRow Is Nothing OrElse currentRow(0) <> "Fichier GDL version 1.5" Then
                        MsgBox("Type de fichier non valide !")
                        succes = False
                    End If
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    MsgBox("Ligne " & ex.Message & _
                    "invalide : impossible d'ouvrir le fichier !")
                    succes = False
                End Try
            End Using

            ' The second pass reads the header line again, but it matches no key and is ignored.
            ' This one reader then runs through objects, points and labels without rewinding, so
            ' the file must hold those sections in that order.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                'lecture des objets
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(" : ")
                ' A label's text is written as it was typed: quotes in it are plain characters.
                MyReader.HasFieldsEnclosedInQuotes = False
                Dim currentRow As String()
                ' continuer ends the current section. compteur counts recognised key lines since
                ' the last record was built. counter, further down, is the 1-based position of a
                ' field within the current row.
                Dim continuer As Boolean = True
                Dim compteur As Integer = 0

                Dim counter As Integer = 0
                Dim current_field As String
                Dim first_field As String

                ''lecture des objets 
                While Not MyReader.EndOfData And continuer And succes

                    Try
                        currentRow = MyReader.ReadFields()
                        counter = 0
                        first_field = ""
                        ' A row is expected as "key : value". Field 1 is checked against the
                        ' section's keys, and field 2 is stored under the key kept in first_field.
                        ' If field 1 is not a key, first_field stays empty, so field 2 matches no
                        ' Case and is dropped.
                        For Each current_field In currentRow
                            counter = counter + 1

                            ' The list holds the 17 object keys. compteur counts matching rows,
                            ' not distinct keys, so a repeated key also counts toward 17. The
                            ' record is built on the 17th recognised row, after that row's own
                            ' value has been stored.
                            If (current_field = "ordre" Or current_field = "point_debut" Or current_field = "point_fin" Or _
                                current_field = "type" Or current_field = "line" Or current_field = "type_parent" Or _
                                current_field = "ordre_parent" Or current_field = "couleur_trait" Or current_field = "type_trait" Or _
                                current_field = "epaisseur_trait" Or current_field = "visible" Or current_field = "selected" Or _
                                current_field = "absent" Or current_field = "position" Or current_field = "couleur_remplissage" Or _
                                current_field = "xx" Or current_field = "yy") And counter = 1 Then ''lecture des champs 
                                first_field = current_field
                                compteur = compteur + 1
                            Else
                                ' A field with eight dollar signs ends the object section.
                                ' continuer is only tested by the While, so the rest of that row
                                ' is still scanned, and the row is consumed before the point
                                ' section starts.
                                If current_field.Contains("$$$$$$$$") Then
                                    continuer = False
                                End If
                            End If

                            If counter = 2 Then
                                ' Every value arrives as a string. Each assignment converts it
                                ' with Visual Basic's implicit conversion to the variable's type:
                                ' Integer, Double or Boolean, where a Boolean expects text such as
                                ' "True" or "False".
                                Select Case first_field
                                    Case "ordre"
                                        ordre = current_field
                                    Case "point_debut"
                                        point_debut = current_field
                                    Case "point_fin"
                                        point_fin = current_field
                                    Case "type"
                                        type = current_field
                                    Case "line"
                                        line = current_field
                                    Case "type_parent"
                                        type_parent = current_field
                                    Case "ordre_parent"
                                        ordre_parent = current_field
                                    Case "couleur_trait"
                                        couleur_trait = current_field
                                    Case "type_trait"
                                        type_trait = current_field
                                    Case "epaisseur_trait"
                                        epaisseur_trait = current_field
                                    Case "couleur_remplissage"
                                        couleur_remplissage = current_field
                                    Case "visible"
                                        visible = current_field
                                    Case "selected"
                                        selected = current_field
                                    Case "absent"
                                        absent = current_field
                                    Case "position"
                                        position_o = current_field
                                    Case "xx"
                                        xx = current_field
                                    Case "yy"
                                        yy = current_field
                                End Select

                                'création de l'objet
                                If compteur = 17 Then
                                    Dim object_test As New Objet

                                    object_test.order = ordre
                                    object_test.point_debut = point_debut
                                    object_test.point_fin = point_fin
                                    object_test.type = type
                                    object_test.line = line
                                    object_test.type_parent = type_parent
                                    object_test.ordre_parent = ordre_parent
                                    object_test.couleur_trait = couleur_trait
                                    object_test.couleur_remplissage = couleur_remplissage
                                    object_test.type_trait = type_trait
                                    object_test.epaisseur_trait = epaisseur_trait
                                    object_test.visible = visible
                                    object_test.selected = selected
                                    object_test.absent = absent
                                    object_test.position = position_o
                                    object_test.xx = xx
                                    object_test.yy = yy

                                    figure_form.myfigure.objets.Add _
                                                      (object_test)
                                    ' Starting the count again makes the next 17 recognised rows
                                    ' form the next object.
                                    compteur = 0

                                End If
                            End If

                        Next
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Ligne " & ex.Message & _
                        "invalide : impossible d'ouvrir le fichier !")
                        succes = False
                    End Try

                End While
                ''fin lecture des objets

                ''lecture des points de constructions
                continuer = True
                ' Reading continues on the row after the object terminator; only the count and the
                ' end flag are reset here, not the value variables.
                compteur = 0
                ' Point values are stored only after a field with seven dollar signs has appeared
                ' in this section. The object terminator was already consumed, so this needs a row
                ' of its own. Key rows read before that marker still add to compteur.
                Dim tableau_objets As Boolean = False

                While Not MyReader.EndOfData And continuer And succes

                    Try

                        currentRow = MyReader.ReadFields()
                        counter = 0
                        first_field = ""
                        For Each current_field In currentRow
                            counter = counter + 1
                            ' Seven dollar signs is a substring of eight, so a field of eight
                            ' dollar signs also turns storing on.
                            If current_field.Contains("$$$$$$$") Then
                                tableau_objets = True
                            Else
                                If (current_field = "ordre_point" Or current_field = "couleur_trait" Or current_field = "type_trait" _
                                Or current_field = "ordre_o" Or _
                                    current_field = "ordre_o1" Or current_field = "ordre_o2" Or current_field = "position_o" Or _
                                    current_field = "epaisseur_trait" Or current_field = "visible" Or _
                                    current_field = "moved" Or current_field = "absent" Or current_field = "infinite" Or _
                                current_field = "construction" Or current_field = "xx" Or current_field = "yy" Or _
                                current_field = "old_xx" Or current_field = "old_yy") _
                                And counter = 1 Then
                                    first_field = current_field
                                    compteur = compteur + 1
                                Else
                                    ' Seven ampersands end the point section. Eight also match,
                                    ' since seven is a substring of eight.
                                    If current_field.Contains("&&&&&&&") Then
                                        continuer = False
                                    End If
                                End If
                            End If

                            If counter = 2 And tableau_objets Then
                                Select Case first_field
                                    ' Two file keys map onto differently named variables:
                                    ' "position_o" is stored in position_o1, and "ordre_point" is
                                    ' stored in ordre.
                                    Case "position_o"
                                        position_o1 = current_field
                                    Case "ordre_point"
                                        ordre = current_field
                                    Case "ordre_o"
                                        o = current_field
                                    Case "ordre_o1"
                                        o1 = current_field
                                    Case "ordre_o2"
                                        o2 = current_field
                                    Case "couleur_trait"
                                        couleur_trait = current_field
                                    Case "type_trait"
                                        type_trait = current_field
                                    Case "epaisseur_trait"
                                        epaisseur_trait = current_field
                                    Case "visible"
                                        visible = current_field
                                    Case "moved"
                                        moved = current_field
                                    Case "absent"
                                        absent = current_field
                                    Case "construction"
                                        construction = current_field
                                    Case "infinite"
                                        infinite = current_field
                                    Case "xx"
                                        xx = current_field
                                    Case "yy"
                                        yy = current_field
                                    Case "old_xx"
                                        old_xx = current_field
                                    Case "old_yy"
                                        old_yy = current_field
                                End Select

                                'création de l'objet
                                If compteur = 17 Then
                                    Dim point_test As New Point_Figure

                                    point_test.order = ordre
                                    point_test.couleur_trait = couleur_trait
                                    point_test.type_trait = type_trait
                                    point_test.epaisseur_trait = epaisseur_trait
                                    point_test.visible = visible
                                    point_test.moved = moved
                                    point_test.absent = absent
                                    point_test.construction = construction
                                    point_test.infinite = infinite
                                    point_test.xx = xx
                                    point_test.yy = yy
                                    point_test.old_xx = old_xx
                                    point_test.old_yy = old_yy
                                    ' o, o1 and o2 are 1-based positions in myfigure.objets, which
                                    ' is complete because the object section came first. A value
                                    ' of 0 or one above count leaves that reference unset, so
                                    ' "ordre_o : 0" means the point has no o.
                                    If o > 0 And o <= figure_form.myfigure.objets.count Then point_test.o = figure_form.myfigure.objets.item(o)
                                    If o1 > 0 And o1 <= figure_form.myfigure.objets.count Then
                                        ' For o1 the point gets the Objet built by New Objet from
                                        ' the listed one, and position_o1 is set on that new
                                        ' Objet. The item in myfigure.objets is not touched. o and
                                        ' o2 instead refer to the listed items themselves.
                                        Dim objet1 As Objet = figure_form.myfigure.objets.item(o1)
                                        objet1 = New Objet(objet1)
                                        point_test.o1 = objet1
                                        point_test.o1.position = position_o1
                                    End If
                                    If o2 > 0 And o2 <= figure_form.myfigure.objets.count Then point_test.o2 = figure_form.myfigure.objets.item(o2)

                                    figure_form.myfigure.points.Add _
                                                      (point_test)
                                    compteur = 0
                                End If
                            End If

                        Next
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Ligne " & ex.Message & _
                        "invalide : impossible d'ouvrir le fichier !")
                        succes = False
                    End Try

                End While
                ''fin lecture des points de constructions

                ''lecture des étiquettes
                continuer = True
                ' The label section starts on the row after the point terminator, with the count
                ' reset.
                compteur = 0
                ' Label values are kept only after a field with eight ampersands. The row that
                ' ended the point section has already been read, so the label section needs its
                ' own marker row.
                tableau_objets = False

                While Not MyReader.EndOfData And continuer And succes

                    Try

                        currentRow = MyReader.ReadFields()
                        counter = 0
                        first_field = ""
                        For Each current_field In currentRow
                            counter = counter + 1
                            If current_field.Contains("&&&&&&&&") Then
                                tableau_objets = True
                            Else
                                If (current_field = "ordre_etiquette" Or current_field = "type" Or current_field = "text" Or _
                                current_field = "number" Or current_field = "visible" Or current_field = "ordre_attache" Or _
                                current_field = "xx" Or current_field = "yy") _
                                And counter = 1 Then
                                    first_field = current_field
                                    compteur = compteur + 1
                                Else
                                    ' The end-of-file text closes the label section and this
                                    ' second pass.
                                    If current_field.Contains("Fin de Fichier GDL 1.5") Then
                                        continuer = False
                                    End If
                                End If
                            End If

                            If counter = 2 And tableau_objets Then
                                ' Example: the row "text : a : b" gives the fields "text", "a" and
                                ' "b". Joining from index 1 for Length - 1 = 2 fields gives texte
                                ' = "a : b". The extra field at counter 3 is then ignored.
                                Select Case first_field
                                    Case "ordre_etiquette"
                                        ordre = current_field
                                    Case "ordre_attache"
                                        ordre_attache = current_field
                                    Case "type"
                                        type = current_field
                                    Case "text"
                                        ' The text may itself hold " : ", so it is the rest of the line.
                                        texte = String.Join(" : ", currentRow, 1, currentRow.Length - 1)
                                    Case "number"
                                        number = current_field
                                    Case "visible"
                                        visible = current_field
                                    Case "xx"
                                        xx = current_field
                                    Case "yy"
                                        yy = current_field
                                End Select

                                'création de l'étiquette
                                If compteur = 8 Then
                                    Dim etiquette_test As New Etiquette
                                    etiquette_test.order = ordre
                                    etiquette_test.ordre_attache = ordre_attache
                                    etiquette_test.type = type
                                    etiquette_test.visible = visible
                                    etiquette_test.texte = texte
                                    etiquette_test.nombre = number
                                    etiquette_test.xx = xx
                                    etiquette_test.yy = yy
                                    figure_form.myfigure.etiquettes.Add _
                                            (etiquette_test)
                                    compteur = 0

                                    ''ajout des étiquettes dans le formulaire
                                    Dim pictureBox_etiquette As New PictureBox
                                    ' Each label is drawn as a PictureBox placed on
                                    ' figure_form.PictureBox1, holding a TextBox for editing and a
                                    ' Label for display. The TextBox is added first, so it is
                                    ' Controls item 0 and the Label is item 1; the loop after this
                                    ' pass depends on that order.
                                    pictureBox_etiquette.Parent = figure_form.PictureBox1
                                    pictureBox_etiquette.BackColor = Color.Transparent
                                    Dim textbox_etiquette As New TextBox
                                    textbox_etiquette.Parent = pictureBox_etiquette
                                    textbox_etiquette.BackColor = Color.White
                                    textbox_etiquette.WordWrap = True
                                    Dim labelEtiquette As New Label
                                    labelEtiquette.Parent = pictureBox_etiquette
                                    labelEtiquette.BackColor = Color.Transparent
                                    labelEtiquette.AutoSize = True
                                    labelEtiquette.Left = -1
                                    labelEtiquette.Top = 2


                                    ' The label's type picks the shown value and the length limit:
                                    ' "nombre" shows the number with at most 12 characters,
                                    ' "texte" shows the text with 50, and "etiquette" shows the
                                    ' text with 12. Any other type leaves both controls empty. The
                                    ' TextBox name records the type.
                                    If etiquette_test.type = "nombre" Then
                                        textbox_etiquette.Text = etiquette_test.nombre
                                        textbox_etiquette.Name = "nombre"
                                        textbox_etiquette.MaxLength = 12
                                        labelEtiquette.Text = etiquette_test.nombre
                                    ElseIf etiquette_test.type = "texte" Then
                                        textbox_etiquette.Text = etiquette_test.texte
                                        textbox_etiquette.Name = "texte"
                                        textbox_etiquette.MaxLength = 50
                                        labelEtiquette.Text = etiquette_test.texte
                                    ElseIf etiquette_test.type = "etiquette" Then
                                        textbox_etiquette.Text = etiquette_test.texte
                                        textbox_etiquette.Name = "etiquette"
                                        textbox_etiquette.MaxLength = 12
                                        labelEtiquette.Text = etiquette_test.texte
                                    End If
                                    textbox_etiquette.Visible = False
                                    textbox_etiquette.Enabled = False
                                    ' The Label has AutoSize set, so it has already sized itself
                                    ' to its text. The TextBox copies that size so both controls
                                    ' cover the same area.
                                    textbox_etiquette.Size = labelEtiquette.Size
                                    textbox_etiquette.Left = 2
                                    textbox_etiquette.Top = 2
                                    textbox_etiquette.BorderStyle = BorderStyle.None

                                    textbox_etiquette.Visible = True
                                    textbox_etiquette.Enabled = True
                                    ' Bringing the TextBox to the front keeps it at index 0 of the
                                    ' picture box's Controls.
                                    textbox_etiquette.BringToFront()
                                    textbox_etiquette.Show()

                                    ' The frame is 4 pixels larger in each direction than the
                                    ' TextBox. Example: a TextBox of 40 by 13 gives a picture box
                                    ' of 44 by 17, which leaves a 2-pixel margin around the text
                                    ' placed at Left 2, Top 2.
                                    pictureBox_etiquette.Height = textbox_etiquette.Height + 4
                                    pictureBox_etiquette.Width = textbox_etiquette.Width + 4
                                    ' xx and yy are Doubles converted implicitly to whole pixels,
                                    ' measured from the top-left corner of PictureBox1.
                                    pictureBox_etiquette.Left = etiquette_test.xx
                                    pictureBox_etiquette.Top = etiquette_test.yy
                                    pictureBox_etiquette.BringToFront()
                                    pictureBox_etiquette.Show()

                                    ' figure_form.etiquettes holds the picture boxes in the same
                                    ' order as myfigure.etiquettes holds the Etiquette data.
                                    figure_form.etiquettes.Add _
                                            (pictureBox_etiquette)
                                    figure_form.PictureBox1.Focus()
                                End If
                            End If
                        Next
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Ligne " & ex.Message & _
                        "invalide : impossible d'ouvrir le fichier !")
                        succes = False
                    End Try

                End While
                ''fin lecture des étiquettes

            End Using

            ' Once every label is built, each box switches from editing to display: the TextBox
            ' (item 0) is hidden and disabled, and the Label (item 1) is shown and enabled.
            ' etiquettes is indexed from 1. This loop also runs when succes is False.
            For ordre_etiquette = 1 To figure_form.etiquettes.count
                figure_form.etiquettes.item(ordre_etiquette).Controls.Item(0).enabled = False
                figure_form.etiquettes.item(ordre_etiquette).Controls.Item(0).visible = False
                figure_form.etiquettes.item(ordre_etiquette).Controls.Item(1).enabled = True
                figure_form.etiquettes.item(ordre_etiquette).Controls.Item(1).visible = True
            Next

            ' The third pass reads from the top again, this time with the parser's default
            ' handling of quoted fields. It stops at the first field with eight dollar signs, so
            ' transformation rows must come before the object terminator. The object pass ignores
            ' them because their keys are not in its list.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
                'lecture des transformations 
                MyReader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                MyReader.SetDelimiters(" : ")
                Dim currentRow As String()
                Dim continuer As Boolean = True
                Dim compteur As Integer = 0

                Dim counter As Integer = 0
                Dim current_field As String
                Dim first_field As String
                Dim transform As Objet
                ''lecture des transformations 
                While Not MyReader.EndOfData And continuer And succes

                    Try
                        currentRow = MyReader.ReadFields()
                        counter = 0
                        first_field = ""
                        For Each current_field In currentRow
                            counter = counter + 1
                            If current_field.Contains("$$$$$$$$") Then
                                continuer = False
                            Else
                                ' The list holds the five transformation keys. indice is the
                                ' 1-based position in myfigure.objets of the object that owns the
                                ' transformation.
                                If (current_field = "type_transform" Or current_field = "ordre_transform" Or _
                                current_field = "rang_transform" Or current_field = "param_transform" Or _
                                current_field = "indice") And counter = 1 Then
                                    first_field = current_field
                                    compteur = compteur + 1
                                End If
                            End If

                            If counter = 2 Then
                                Select Case first_field
                                    Case "indice"
                                        indice = current_field
                                    Case "type_transform"
                                        type_transform = current_field
                                    Case "ordre_transform"
                                        ordre_transform = current_field
                                    Case "rang_transform"
                                        rang_transform = current_field
                                    Case "param_transform"
                                        param_transform = current_field
                                End Select

                                'création de la transformation
                                If compteur = 5 Then
                                    transform = figure_form.myfigure.objets.item(ordre_transform)
                                    ' The type is set on the Objet built by New Objet, not on the
                                    ' listed item, so the entry in myfigure.objets keeps its own
                                    ' type.
                                    transform = New Objet(transform)
                                    transform.type = type_transform
                                    figure_form.myfigure.objets.item(indice).transform.add_objet(transform)
                                    figure_form.myfigure.objets.item(indice).transform.add_objet(figure_form.myfigure.points.item(rang_transform))
                                    ' Only "homothetie" and "rotation" take a third entry, and it
                                    ' comes from myfigure.etiquettes, the label data, not from the
                                    ' picture boxes.
                                    If type_transform = "homothetie" Or type_transform = "rotation" Then
                                        figure_form.myfigure.objets.item(indice).transform.add_objet(figure_form.myfigure.etiquettes.item(param_transform))

                                    End If

                                    compteur = 0
                                End If

                            End If

                        Next
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Ligne " & ex.Message & _
                        "invalide : impossible d'ouvrir le fichier !")
                        succes = False
                    Catch ex As Exception
                        ' An index outside the loaded objets, points or labels.
                        MsgBox("Type de fichier non valide !")
                        succes = False
                    End Try

                End While
                ''fin des lecture des transformations
            End Using

            ' On success the window is shown and files_open goes up by one. Otherwise Close
            ' discards the window together with everything loaded into it.
            If succes = True Then

                figure_form.Show()
                files_open = files_open + 1

            Else
                figure_form.Close()
            End If

        End If
    End Sub

#End Region


End Class
