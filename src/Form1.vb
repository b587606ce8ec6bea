' Form1 is one document window inside MDIParent1 that edits a geometry figure drawn in
' PictureBox1. It holds the figure (myfigure), the points and objects under the mouse or being
' built, the selection, blinking state and on-screen labels. Keyboard input goes through
' Form1_KeyDown, which reads the parent's type_d_operation to choose between cancelling the
' construction in progress, undoing the last object or deleting the selection. delete_last_object
' trims the tail of the figure's point and object collections by an amount set by the last
' object's type, then redraws. The two label helpers remove one label tied to an object index and
' renumber the rest, while close and deactivate events keep the parent's file count, save logic
' and floating panels in step.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private form1_is_loading As Integer = 0
    Private form1_is_moving As Integer = 0
    Private bound_margin As Integer = 5
    Private bound_width As Integer = 2048
    Private bound_height As Integer = 2048
    ''' <summary>
    ''' Reading My.Forms.MDIParent1 here creates the parent's default instance if needed; the offset
    ''' centres the 2048-pixel area in the parent, e.g. a client width of 1000 gives (2048 - 1000) /
    ''' 2 = 524.
    ''' </summary>
    Dim Hscroll_initial As Integer = CInt((bound_width - My.Forms.MDIParent1.ClientRectangle.Width) / 2)
    Dim Vscroll_initial As Integer = CInt((bound_height - My.Forms.MDIParent1.ClientRectangle.Height) / 2)

    Public myimage As Image

    Public mygrafic As Graphics

    Public HaveImage As Boolean = False
    Private limit_size_point As Integer = 14
    Private limit_size_object As Integer = 18
    Private limit_size_intersection As Integer = 8


    Private label_gap_x As Integer = 25
    Private label_gap_y As Integer = 15

    Public blinking_size_p As Single = 2.5
    Private point_size As Single = 1.5
    Private clip As Rectangle


    Public myfigure As New Figure

    Public close_points As New Point_Figure_S
    Public close_segments As New Objet_S
    Public close_lines As New Objet_S
    Public close_objects As New Objet_S
    Public close_intersections As New Objet_S_S
    Public point_souris As New Point
    Public point_courant_0 As New Point_Figure
    Public point_courant As New Point_Figure
    Public point_courant_2 As New Point_Figure
    Public objet_courant_0 As New Objet
    Public objet_courant As New Objet
    Public objet_s_courant As New Objet_S

    Public ZeroPoint As Point
    Public FirstPoint As Point
    Public SecondPoint As Point
    Public HaveZeroPoint As Boolean = False
    Public HaveFirstPoint As Boolean = False
    Public HaveSecondPoint As Boolean = False

    Public PannelPointIsDisplayed As Boolean = False
    Public PannelObjectIsDisplayed As Boolean = False
    Public WhatMessage As String = ""
    Public WhatSelect As String = ""

    Dim mypannelpoint As New Pannel_Point
    Dim mypannelobject As New Pannel_Object
    Dim mySaisie As New Saisie_Etiquette
    Private keyshift As Boolean = False
    Private b_mousedown As Boolean = False

    Public point_clignotant As New Point_Figure
    Public objet_clignotant As New Objet
    Public objects_selected As New Objet_S
    Private points_to_move As New Objet_S


    Private time_clignotant As Integer = 200
    Private time_select As Integer = 500
    Private clignotant_s As Boolean = False
    Private clignotant_o As Boolean = False
    Public clignotant_p As Boolean = False
    Private display_hidden_objects As Boolean = False
    Public select_intersection As Boolean = False


    'variables_pour_les_etiquettes
    Public SaisieEtiquetteIsDisplayed As Boolean = False
    ''' <summary>
    ''' Holds the label controls shown on screen, kept index-for-index with myfigure.etiquettes; the
    ''' delete helpers below remove the same index n from both so they stay aligned.
    ''' </summary>
    Public etiquettes As New Collection
    Public modify_etiquette As Boolean = False

    Dim etiquette_courante As New Etiquette
    Public b_mousedown_etiquette As Boolean = False
    Public points_polygone As New Point_Figure_S
    Public n_points_moved As Integer = 0
    Public unite_de_longueur As Double = 1
    Public b_mousedown_aire_angle_distance As Boolean = False

    ''' <summary>
    ''' Field initializers, including the scroll offsets that read the parent's client size, run
    ''' before InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.label_message = New System.Windows.Forms.Label
        Me.a1 = New System.Windows.Forms.Label
        Me.a2 = New System.Windows.Forms.Label
        Me.Timer_Clignotant_p = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Select = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Clignotant_o = New System.Windows.Forms.Timer(Me.components)
        Me.a3 = New System.Windows.Forms.Label
        Me.a4 = New System.Windows.Forms.Label
        Me.Label_etiquette = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(268, 241)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'label_message
        '
        Me.label_message.AutoSize = True
        Me.label_message.Location = New System.Drawing.Point(12, 9)
        Me.label_message.Name = "label_message"
        Me.label_message.Size = New System.Drawing.Size(82, 13)
        Me.label_message.TabIndex = 1
        Me.label_message.Text = "Label_Message"
        '
        'a1
        '
        Me.a1.AutoSize = True
        Me.a1.Location = New System.Drawing.Point(12, 133)
        Me.a1.Name = "a1"
        Me.a1.Size = New System.Drawing.Size(19, 13)
        Me.a1.TabIndex = 2
        Me.a1.Text = "a1"
        '
        'a2
        '
        Me.a2.AutoSize = True
        Me.a2.Location = New System.Drawing.Point(12, 160)
        Me.a2.Name = "a2"
        Me.a2.Size = New System.Drawing.Size(19, 13)
        Me.a2.TabIndex = 3
        Me.a2.Text = "a2"
        '
        'a3
        '
        Me.a3.AutoSize = True
        Me.a3.Location = New System.Drawing.Point(12, 186)
        Me.a3.Name = "a3"
        Me.a3.Size = New System.Drawing.Size(19, 13)
        Me.a3.TabIndex = 4
        Me.a3.Text = "a3"
        '
        'a4
        '
        Me.a4.AutoSize = True
        Me.a4.Location = New System.Drawing.Point(12, 210)
        Me.a4.Name = "a4"
        Me.a4.Size = New System.Drawing.Size(19, 13)
        Me.a4.TabIndex = 5
        Me.a4.Text = "a4"
        '
        'Label_etiquette
        '
        Me.Label_etiquette.AutoSize = True
        Me.Label_etiquette.Enabled = False
        Me.Label_etiquette.Location = New System.Drawing.Point(200, 9)
        Me.Label_etiquette.Name = "Label_etiquette"
        Me.Label_etiquette.Size = New System.Drawing.Size(80, 13)
        Me.Label_etiquette.TabIndex = 6
        Me.Label_etiquette.Text = "Label_etiquette"
        Me.Label_etiquette.Visible = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(292, 262)
        Me.Controls.Add(Me.Label_etiquette)
        Me.Controls.Add(Me.a4)
        Me.Controls.Add(Me.a3)
        Me.Controls.Add(Me.a2)
        Me.Controls.Add(Me.a1)
        Me.Controls.Add(Me.label_message)
        Me.Controls.Add(Me.PictureBox1)
        Me.MinimumSize = New System.Drawing.Size(50, 50)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents label_message As System.Windows.Forms.Label
    Friend WithEvents a1 As System.Windows.Forms.Label
    Friend WithEvents a2 As System.Windows.Forms.Label
    Friend WithEvents Timer_Clignotant_p As System.Windows.Forms.Timer
    Friend WithEvents Timer_Select As System.Windows.Forms.Timer
    Friend WithEvents Timer_Clignotant_o As System.Windows.Forms.Timer
    Friend WithEvents a3 As System.Windows.Forms.Label
    Friend WithEvents a4 As System.Windows.Forms.Label
    Friend WithEvents Label_etiquette As System.Windows.Forms.Label

    ''' <summary>
    ''' Any change of client size repositions the form through put_position_form1.
    ''' </summary>
    Private Sub Form1_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        put_position_form1()
    End Sub




    ''' <summary>
    ''' Leaving this window disposes the point, object and label-entry panels and resets the
    ''' in-progress operation, so no half-built construction carries over when the user comes back.
    ''' </summary>
    Private Sub Form1_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        mypannelpoint.Dispose()
        mypannelobject.Dispose()
        mySaisie.Dispose()
        Release_Label_Message()
        reinitialise_variables()
    End Sub


    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs only after closing has gone through, so the parent's count of open documents drops
        ' once per closed window.
        My.Forms.MDIParent1.files_open -= 1
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' save_form is called from here only when the parent is neither already saving nor
        ' shutting the application down.
        If (My.Forms.MDIParent1.file_saving = False) And (My.Forms.MDIParent1.app_closing = False) Then
            My.Forms.MDIParent1.save_form(sender, e)
        End If
    End Sub



    ''' <summary>
    ''' Handles key presses from both the form and the picture box; Shift only sets keyshift and
    ''' does nothing else, and nothing in this handler clears it again.
    ''' </summary>
    Public Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, PictureBox1.KeyDown
        If e.Shift = True Then
            keyshift = True
        Else
            If e.KeyCode = Keys.Escape Then
                'si "echap" est pressÈ
                Try
                    ' While a polygon is being drawn and its first vertex exists, Escape drops the
                    ' newest point and object, which are the last items in the 1-based
                    ' collections; the empty Catch discards any error these removals raise.
                    If My.Forms.MDIParent1.type_d_operation = "draw_polygone" And HaveZeroPoint Then
                        myfigure.points.Remove(myfigure.points.Count)
                        myfigure.objets.Remove(myfigure.objets.Count)
                    End If
                    reinitialise_variables()
                Catch
                End Try
            Else
                ' Delete and Backspace act the same way.
                If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
                    'si "delete est pressÈ"
                    If Not (My.Forms.MDIParent1.type_d_operation = "selectionner") And myfigure.objets.Count > 0 And Not HaveZeroPoint _
                      And Not HaveFirstPoint Then
                        ' Outside selection mode, undo is allowed only when the figure has objects
                        ' and no construction point has been placed; in selection mode the
                        ' selected objects are deleted instead.
                        delete_last_object()
                    ElseIf My.Forms.MDIParent1.type_d_operation = "selectionner" Then
                        delete_objects()
                    End If
                End If
            End If
        End If
    End Sub


    Public Sub delete_last_object()

        ' Counts are taken before any removal; because items are removed from the highest index
        ' downward, each smaller index stays valid, e.g. with 10 points Remove(10) then Remove(9).
        Dim l_points As Integer = myfigure.points.Count
        Dim last_objet As Objet
        Dim n_objets As Integer = myfigure.objets.Count
        ' Needs at least one object in the figure; the Delete key path checks objets.Count > 0
        ' first.
        last_objet = CType(myfigure.objets.Item(myfigure.objets.Count), Objet)

        Select Case last_objet.type
            Case "polygone"
                ' The number of points removed is the polygon's point range, e.g. point_debut 5
                ' and point_fin 10 remove 6 points, then CInt(6 / 2) = 3 objects plus the polygon
                ' itself.
                For i As Integer = 1 To (last_objet.point_fin - last_objet.point_debut + 1)
                    myfigure.points.Remove(myfigure.points.Count)
                Next
                For i As Integer = 1 To CInt((last_objet.point_fin - last_objet.point_debut + 1) / 2)
                    myfigure.objets.Remove(myfigure.objets.Count)
                Next
                myfigure.objets.Remove(myfigure.objets.Count)
            Case "polygone_r"
                For i As Integer = 1 To (last_objet.point_fin - last_objet.point_debut + 1)
                    myfigure.points.Remove(myfigure.points.Count)
                Next
                ' Here the object count uses (point_fin - point_debut) / 2, and CInt rounds halves
                ' to even, e.g. 5 to 10 gives CInt(2.5) = 2 objects, then two more removals
                ' follow.
                For i As Integer = 1 To CInt((last_objet.point_fin - last_objet.point_debut) / 2)
                    myfigure.objets.Remove(myfigure.objets.Count)
                Next
                myfigure.objets.Remove(myfigure.objets.Count)
                myfigure.objets.Remove(myfigure.objets.Count)
            Case "point"
                myfigure.points.Remove(l_points)
                myfigure.objets.Remove(n_objets)
            ' These types take two points and one object off the end.
            Case "segment", "vecteur", "droite", "demi_droite", "cercle"
                myfigure.points.Remove(l_points)
                myfigure.points.Remove(l_points - 1)
                myfigure.objets.Remove(n_objets)
            ' These types take four points and one object off the end.
            Case "cercle_3_points", "parallele", "perpendiculaire", "bissectrice", "mediatrice"
                myfigure.points.Remove(l_points)
                myfigure.points.Remove(l_points - 1)
                myfigure.points.Remove(l_points - 2)
                myfigure.points.Remove(l_points - 3)
                myfigure.objets.Remove(n_objets)
            ' milieu takes three points and one object off the end.
            Case "milieu"
                myfigure.points.Remove(l_points)
                myfigure.points.Remove(l_points - 1)
                myfigure.points.Remove(l_points - 2)
                myfigure.objets.Remove(n_objets)
            ' A triangle takes six points and four objects off the end.
            Case "triangle"
                myfigure.points.Remove(l_points)
                myfigure.points.Remove(l_points - 1)
                myfigure.points.Remove(l_points - 2)
                myfigure.points.Remove(l_points - 3)
                myfigure.points.Remove(l_points - 4)
                myfigure.points.Remove(l_points - 5)
                myfigure.objets.Remove(n_objets)
                myfigure.objets.Remove(n_objets - 1)
                myfigure.objets.Remove(n_objets - 2)
                myfigure.objets.Remove(n_objets - 3)
        End Select

        ' Any other type falls through with nothing removed, but the picture is still refreshed
        ' and the figure redrawn.
        PictureBox1.Refresh()
        Redraw_Figure(True, "", False)
    End Sub

    ''' <summary>
    ''' Removes the first "etiquette" label attached to the given object index, then moves every
    ''' higher attachment index down by one, e.g. labels attached to 3 and 5 with 3 deleted leave
    ''' one attached to 4.
    ''' </summary>
    Private Sub delete_label_etiquette(ByVal ordre_attache As Integer)
        Dim etiquette_courante As Etiquette
        For n As Integer = 1 To myfigure.etiquettes.Count
            etiquette_courante = CType(myfigure.etiquettes(n), Etiquette)
            If etiquette_courante.ordre_attache = ordre_attache And etiquette_courante.type = "etiquette" Then
                myfigure.etiquettes.Remove(n)
                ' The control at the same index in the form's collection is disposed and dropped
                ' so both collections keep matching positions.
                etiquettes(n).dispose()
                etiquettes.Remove(n)
                ' Labels after the removed one have their order lowered by one so orders stay
                ' contiguous; Exit For is needed because the collection has just shrunk.
                For p As Integer = n To myfigure.etiquettes.Count
                    myfigure.etiquettes(p).order = myfigure.etiquettes(p).order - 1
                Next
                Exit For
            End If
        Next
        For n As Integer = 1 To myfigure.etiquettes.Count
            etiquette_courante = CType(myfigure.etiquettes(n), Etiquette)
            If etiquette_courante.ordre_attache > ordre_attache And etiquette_courante.type = "etiquette" Then
                myfigure.etiquettes(n).ordre_attache = myfigure.etiquettes(n).ordre_attache - 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as delete_label_etiquette, but only for "distance", "aire" and "angle" labels.
    ''' </summary>
    Private Sub delete_label_aire_distance(ByVal ordre_attache As Integer)
        Dim etiquette_courante As Etiquette
        For n As Integer = 1 To myfigure.etiquettes.Count
            etiquette_courante = CType(myfigure.etiquettes(n), Etiquette)
            ' Only "distance", "aire" and "angle" labels match, so "etiquette" labels attached to
            ' the same index are left alone by this helper.
            If etiquette_courante.ordre_attache = ordre_attache And (etiquette_courante.type = "distance" Or etiquette_courante.type = "aire" Or etiquette_courante.type = "angle") Then
                myfigure.etiquettes.Remove(n)
                etiquettes(n).dispose()
                etiquettes.Remove(n)
                For p As Integer = n To myfigure.etiquettes.Count
                    myfigure.etiquettes(p).order = myfigure.etiquettes(p).order - 1
                Next
                Exit For
            End If
        Next
        For n As Integer = 1 To myfigure.etiquettes.Count
            etiquette_courante = CType(myfigure.etiquettes(n), Etiquette)
            ' Attachment indices above the deleted one drop by one only for these three label
            ' types, in the same way as in delete_label_etiquette.
            If etiquette_courante.ordre_attache > ordre_attache And (etiquette_courante.type = "distance" Or etiquette_courante.type = "aire" Or etiquette_courante.type = "angle") Then
                myfigure.etiquettes(n).ordre_attache = myfigure.etiquettes(n).ordre_attache - 1
            End If
        Next
    End Sub


End Class
