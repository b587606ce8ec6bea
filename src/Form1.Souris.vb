' Handles the mouse, keyboard and focus events of the figure's drawing surface, sending each click
' and move to a handler chosen by the operation string held in MDIParent1.type_d_operation.
' Loading the form sizes PictureBox1 and builds an off-screen bitmap whose Graphics, mygrafic, is
' the lasting drawing target shared with the drawing routines. Two-click constructions depend on
' HaveFirstPoint: a click without it calls Prepare_Draw, and a click with it calls Finalise_Draw.
' Points are painted either straight onto the screen through a short-lived Graphics of the picture
' box or into mygrafic.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by the form and the picture box. keyshift is cleared only when Shift is no longer
    ''' among the modifiers of the released key, so releasing another key while Shift is held leaves
    ''' it set.
    ''' </summary>
    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp, PictureBox1.KeyUp
        If Not e.Shift Then
            keyshift = False
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The four a controls start hidden and are stacked at x 1024 and y 1024, 1044, 1064 and
        ' 1084, twenty pixels apart.
        a1.Visible = False
        a2.Visible = False
        a3.Visible = False
        a4.Visible = False

        a1.Top = 1024
        a1.Left = 1024

        a2.Top = 1044
        a2.Left = 1024

        a3.Top = 1064
        a3.Left = 1024

        a4.Top = 1084
        a4.Left = 1024

        form1_is_loading = 1

        ' The picture box is sized before the bitmap is created further down, because the bitmap
        ' takes the picture box's client size at that moment.
        PictureBox1.Width = bound_width
        PictureBox1.Height = bound_height

        Me.AutoScroll = True

        ' Double buffering and ResizeRedraw make the form repaint whole on resize without flicker,
        ' and maximizing gives the drawing area the full screen.
        Me.DoubleBuffered = True
        Me.WindowState = FormWindowState.Maximized
        Me.ResizeRedraw = True
        Me.Focus()
        label_message.Visible = True
        label_message.AutoSize = True
        label_message.Enabled = True
        label_message.Text = ""
        label_message.Location = New Point(50, 50)
        label_message.BackColor = Color.Transparent

        ' mygrafic draws into myimage, and the routines here that draw permanently use it; it gets
        ' the same rendering settings as the on-screen Graphics.
        myimage = New Bitmap(PictureBox1.ClientRectangle.Width, PictureBox1.ClientRectangle.Height)
        mygrafic = Graphics.FromImage(myimage)
        reglage_graphics(mygrafic)

        ' An empty figure is not redrawn; otherwise the saved position is restored before the full
        ' redraw.
        If myfigure.points.Count > 0 Then
            get_position_form1()
            Redraw_Figure(True)
        End If
    End Sub

    Private Sub PictureBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.GotFocus
        ' MouseDown calls get_position_form1, focuses the picture box and then calls this same
        ' routine, so focus changes are always bracketed by the two.
        put_position_form1()
    End Sub

    ''' <summary>
    ''' Each entry of etiquettes is a PictureBox whose first child is a TextBox editor and whose
    ''' second child is shown when the editor is hidden. The first letter of the editor's name picks
    ''' the kind: n for a number, t for text, e for a label.
    ''' </summary>
    Private Sub PictureBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.LostFocus
        Dim p As PictureBox
        Dim t As TextBox
        Dim bb As Boolean
        Dim pp As New Point_Figure
        Dim o As Integer
        bb = False
        ' etiquettes is read from index 1 to Count, so it is treated as a one-based collection.
        For n = 1 To etiquettes.Count
            p = CType(etiquettes(n), PictureBox)
            t = CType(p.Controls(0), TextBox)
            ' Only the editor taking the focus is handled, and only while no two-click drawing is
            ' pending.
            If t.ContainsFocus And Not HaveFirstPoint Then

                If CType(t.Name(0), String) = "n" Then
                    ' The box can be typed in by hand, so its text is read as a number is entered:
                    ' empty or other text gives the number read up to there.
                    etiquette_courante.get_nombre(t.Text)
                    etiquette_courante.type = "nombre"
                    bb = True
                ElseIf CType(t.Name(0), String) = "t" Then
                    etiquette_courante.texte = t.Text
                    etiquette_courante.type = "texte"
                    bb = True
                ElseIf CType(t.Name(0), String) = "e" Then
                    etiquette_courante.texte = t.Text
                    etiquette_courante.type = "etiquette"
                    bb = True
                End If

                ' The label's screen position becomes point_courant_2 and the stored position of
                ' etiquette_courante, with its index in etiquettes as its order. Then every editor
                ' is disabled and hidden, and its second child is shown, before the entry panel
                ' opens at that position with the typed text.
                If bb Then
                    pp.xx = p.Left
                    pp.yy = p.Top
                    point_courant_2 = pp

                    etiquette_courante.order = n
                    etiquette_courante.xx = pp.xx
                    etiquette_courante.yy = pp.yy

                    For o = 1 To etiquettes.Count
                        etiquettes(o).Controls(0).enabled = False
                        etiquettes(o).Controls(0).visible = False
                        etiquettes(o).Controls(1).visible = True
                    Next
                    Show_Saisie_Etiquette(pp, t.Text)
                End If
            End If
        Next
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim m As Integer, k As Integer, lk As Integer

        ' Once a message box has closed, nothing in the figure holds the focus, and the keys are
        ' lost until the picture box takes it back.
        If Not ContainsFocus Then
            get_position_form1()
            PictureBox1.Focus()
            put_position_form1()
        End If

        ' The operation string alone decides what a click does. Strings not listed here make a
        ' click do nothing beyond regaining focus.
        Select Case MDIParent1.type_d_operation
            Case "draw_nombre", "draw_texte", "draw_etiquette"
                mouse_down_n_t_e()

            Case "draw_point_libre", "draw_point_sur_objet"
                Finalise_Draw()

            Case "draw_milieu", "draw_mediatrice", "draw_perpendiculaire", "draw_parallele", "mesure_de_distance"
                Finalise_Draw()

            Case "draw_segment", "draw_vecteur", "draw_demi_droite", "draw_droite", "draw_cercle", _
                "draw_cercle_3_points", "draw_bissectrice", "draw_sym_p", "draw_sym_d", "draw_translation", "draw_homothetie", "draw_rotation", _
                "draw_triangle", "draw_polygone", "draw_polygone_r", "unite", "mesure_d_angle"
                ' The first click of a two-point construction prepares it and sets the pending
                ' state. The next click completes it.
                If HaveFirstPoint Then
                    Finalise_Draw()
                Else
                    If Not HaveFirstPoint Then
                        Prepare_Draw()
                    End If
                End If

            Case "selectionner"
                'point
                ZeroPoint = e.Location
                ' ZeroPoint keeps the press location so that MouseUp can tell a plain click (same
                ' location on release) from a drag.
                FirstPoint = e.Location
                b_mousedown = True
                'selectionner étiquette
                If b_mousedown_etiquette Then
                    m = objects_selected.objets(1).order

                    Label_etiquette.Text = ""
                    Label_etiquette.BorderStyle = BorderStyle.None
                    Label_etiquette.Enabled = False
                    Label_etiquette.Visible = False
                    etiquettes(m).location = e.Location
                    myfigure.etiquettes(m).xx = e.X
                    myfigure.etiquettes(m).yy = e.Y
                    b_mousedown_etiquette = False
                    'selectionner angle........   aire     distance
                ElseIf close_objects.objets.Count = 1 And Not b_mousedown_aire_angle_distance Then
                    If close_objects.objets(1).type = "distance" Or close_objects.objets(1).type = "aire" Or close_objects.objets(1).type = "angle" Then
                        b_mousedown_aire_angle_distance = True
                        k = close_objects.objets(1).order
                        etiquette_courante = myfigure.etiquettes(k)
                        Label_etiquette.BorderStyle = BorderStyle.Fixed3D
                        Label_etiquette.Text = etiquette_courante.nombre
                        Select Case etiquette_courante.type
                            Case "distance"
                                Label_etiquette.Text = Label_etiquette.Text & " UL"
                            Case "angle"
                                Label_etiquette.Text = Label_etiquette.Text & " °"
                            Case "aire"
                                Label_etiquette.Text = Label_etiquette.Text & " UA"
                        End Select
                        ' The label belongs to the form, so the stored figure coordinates are
                        ' shifted by the picture box location. For example, a measure at (30, 40)
                        ' with the picture box at (10, 5) puts the label at Left 40, Top 45.
                        Label_etiquette.Top = CType(etiquette_courante.yy + PictureBox1.Location.Y, Integer)
                        Label_etiquette.Left = CType(etiquette_courante.xx + PictureBox1.Location.X, Integer)
                        Label_etiquette.Enabled = True
                        Label_etiquette.Show()
                    End If
                ElseIf b_mousedown_aire_angle_distance Then
                    lk = etiquette_courante.order
                    Label_etiquette.Text = ""
                    Label_etiquette.BorderStyle = BorderStyle.None
                    Label_etiquette.Enabled = False
                    Label_etiquette.Visible = False
                    etiquettes(lk).location = e.Location
                    myfigure.etiquettes(lk).xx = e.X
                    myfigure.etiquettes(lk).yy = e.Y
                    HaveFirstPoint = False
                    objects_selected = New Objet_S
                    b_mousedown_aire_angle_distance = False
                End If

                If MDIParent1.trace_on Then
                    ' With tracing on, the bitmap is wiped white and rebuilt from the figure after
                    ' each press in selection mode.
                    mygrafic.Clear(Color.White)
                    Redraw_Figure(False)
                End If

            Case "appliquer_type_trait", "appliquer_couleur_trait", "appliquer_epaisseur_trait", "trace"
                Selectionner_Appliquer()

            Case "cacher_montrer", "supprimer"
                mouse_down_cach_suppr()

            Case "appliquer_couleur_remplissage"
                mouse_down_c_remp()

            Case "mesure_d_aire"
                ' object selection
                mouse_down_aire()
        End Select
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        ' Only selection mode uses the release. A release at the press location selects what lies
        ' under the cursor; a drag ends with a full redraw, which passes the third argument when
        ' tracing is on.
        If MDIParent1.type_d_operation = "selectionner" Then
            Me.b_mousedown = False
            SecondPoint = e.Location
            If Me.ZeroPoint = Me.SecondPoint Then
                'selectioner ici
                Selectionner_Appliquer()
                If MDIParent1.trace_on Then
                    Redraw_Figure(True)
                End If
            Else
                If Not MDIParent1.trace_on Then
                    Redraw_Figure(True)
                Else
                    Redraw_Figure(True, , True)
                End If
            End If
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' MDIParent1 raises one-shot flags when selection or hide/show mode is switched on or off.
        ' Only the first set flag in this order is handled per move and then reset, which stops
        ' the timers, clears the selection or toggles hidden objects as needed.
        If MDIParent1.selectionner_shut_down Then
            Timer_Select.Enabled = False
            Timer_Clignotant_o.Enabled = False
            Timer_Clignotant_p.Enabled = False

            objects_selected = New Objet_S
            PictureBox1.Refresh()
            MDIParent1.selectionner_shut_down = False
        ElseIf MDIParent1.selectionner_rise_on Then
            Timer_Select.Enabled = False
            Timer_Clignotant_o.Enabled = False
            Timer_Clignotant_p.Enabled = False

            PictureBox1.Refresh()
            MDIParent1.selectionner_rise_on = False
        ElseIf MDIParent1.cacher_montrer_shut_down Then
            display_hidden_objects = False
            PictureBox1.Refresh()
            Redraw_Figure(True)
            MDIParent1.cacher_montrer_shut_down = False
        ElseIf MDIParent1.cacher_montrer_rise_on Then
            Timer_Select.Enabled = False
            Timer_Clignotant_o.Enabled = False
            Timer_Clignotant_p.Enabled = False

            display_hidden_objects = True
            PictureBox1.Refresh()
            Redraw_Figure(True)
            MDIParent1.cacher_montrer_rise_on = False
        End If
        ' Each drawing mode records the cursor in point_souris, and some also record it in
        ' point_courant, before calling its own preview routine.
        Select Case MDIParent1.type_d_operation
            Case "draw_nombre", "draw_texte", "draw_etiquette"
                point_courant = New Point_Figure(e.Location)
                point_souris = e.Location
                mouse_move_draw_n_t_e()

            Case "draw_homothetie", "draw_rotation"
                point_souris = e.Location
                mouse_move_draw_h_r()

            Case "draw_sym_d", "draw_translation"
                point_souris = e.Location
                mouse_move_draw_sym_d_t()

            Case "draw_sym_p"
                point_souris = e.Location
                mouse_move_draw_sym_p()

            Case "draw_point_libre"
                point_courant = New Point_Figure(e.Location)

            Case "draw_perpendiculaire", "draw_parallele"
                point_souris = e.Location
                mouse_move_draw_per_par()

            Case "draw_milieu", "draw_mediatrice", "mesure_de_distance"
                point_souris = e.Location
                mouse_move_draw_mil_med()

            Case "draw_point_sur_objet"
                point_souris = e.Location
                mouse_move_draw_etc()

            Case "draw_segment", "draw_demi_droite", "draw_droite", "draw_vecteur", "draw_cercle", _
                "draw_cercle_3_points", "draw_bissectrice", "draw_triangle", _
                "draw_polygone", "draw_polygone_r", "mesure_d_angle", "unite"
                point_souris = e.Location
                mouse_move_draw_etc()

            Case "selectionner", "cacher_montrer", "supprimer", "appliquer_type_trait", "appliquer_couleur_trait", "appliquer_epaisseur_trait", "trace"
                point_souris = e.Location
                mouse_move_sel_cach_app_suppr()

            Case "appliquer_couleur_remplissage", "mesure_d_aire"
                point_souris = e.Location
                mouse_move_c_remp_aire()
        End Select
    End Sub

    Public Sub reglage_graphics(ByRef g As Graphics)
        ' CompositingQuality is set twice, so HighSpeed is the value in effect after this call.
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.CompositingMode = Drawing2D.CompositingMode.SourceOver
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        g.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed

    End Sub

    ''' <summary>
    ''' Without blanc, fills a square of side 2 * point_size centred on p with brush b. Any
    ''' non-empty blanc instead fills a white square four times as wide to cover a point. For
    ''' example, with point_size 3 at (100, 100), the normal square spans 97 to 103 (6 pixels) and
    ''' the white one spans 88 to 112 (24 pixels).
    ''' </summary>
    Public Sub Draw_Point(ByVal b As Brush, ByVal p As Point, Optional ByVal blanc As String = "", Optional ByVal permanent As Boolean = False)
        Dim pu As Point, pd As Point
        Dim rect As Rectangle
        Dim bb As Brush
        Dim g As Graphics

        If blanc = "" Then
            pu = New Point(CType(p.X - point_size, Integer), CType(p.Y - point_size, Integer))
            pd = New Point(CType(p.X + point_size, Integer), CType(p.Y + point_size, Integer))
            rect = New Rectangle(pu, New Size(pd.X - pu.X, pd.Y - pu.Y))
            bb = b
        Else
            pu = New Point(CType(p.X - 4 * point_size, Integer), CType(p.Y - 4 * point_size, Integer))
            pd = New Point(CType(p.X + 4 * point_size, Integer), CType(p.Y + 4 * point_size, Integer))
            rect = New Rectangle(pu, New Size(pd.X - pu.X, pd.Y - pu.Y))
            bb = Brushes.White
        End If

        ' Non-permanent points are painted straight onto the picture box through a Graphics that
        ' is disposed at once, so they are not in the bitmap. Permanent ones go into mygrafic.
        If Not permanent Then
            g = PictureBox1.CreateGraphics
            reglage_graphics(g)
            g.FillRectangle(bb, rect)
            g.Dispose()
        Else
            mygrafic.FillRectangle(bb, rect)
        End If

    End Sub

    Public Sub Draw_Point_Normal(ByVal brush As Brush, ByVal p As Point_Figure, Optional ByVal sur_image As Boolean = False)
        Dim rect As Rectangle, point_size_temp As Integer
        Dim g As Graphics
        Dim pu As Point, pd As Point
        ' The half-size grows with the line weight. point_size_temp is an Integer, so point_size +
        ' 1.5 is rounded to even: with point_size 3, 4.5 becomes 4, the same as with point_size 2
        ' (3.5 becomes 4). Any other weight leaves the half-size at 0, giving an empty rectangle.
        Select Case p.epaisseur_trait
            Case "normal"
                point_size_temp = point_size
            Case "gras"
                point_size_temp = point_size + 1.5
            Case "epais"
                point_size_temp = point_size + 2
        End Select
        pu = New Point(CType(p.xx - point_size_temp, Integer), CType(p.yy - point_size_temp, Integer))
        ' pd is passed as the rectangle's width and height rather than as its far corner, so the
        ' square spans twice the half-size in each direction from pu.
        pd = New Point(2 * point_size_temp, 2 * point_size_temp)
        rect = New Rectangle(pu, pd)
        ' Points marked trace, or drawn with sur_image, always go into the bitmap; only the rest
        ' are painted straight onto the screen.
        If Not sur_image And Not p.trace Then
            g = PictureBox1.CreateGraphics
            reglage_graphics(g)
            g.FillRectangle(brush, rect)
            g.Dispose()
        Else
            mygrafic.FillRectangle(brush, rect)
        End If

    End Sub

End Class
