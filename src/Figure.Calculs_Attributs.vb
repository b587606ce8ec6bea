' Geometry helpers and style handling for the Figure class. The pure helpers work only on the
' coordinates they receive: the circle centre through three points, a second point that fixes a
' parallel, perpendicular, perpendicular bisector or angle bisector, distance, direction angle,
' side test, and the cross and dot products. The attribute routines copy the current colour, dash,
' thickness and fill settings held on MDIParent1 into entries of points or objets. For objects,
' the colour is built as a Pen by Get_Pen and then read back as a colour name, so Get_Pen decides
' the stored colour.
Imports GDL.Figure
Imports System.Math
Partial Public Class Figure

    ''' <summary>
    ''' Solves (p3-p1)·X = b and (p3-p2)·X = c by Cramer's rule, where X is equidistant from all
    ''' three points. Example: p1=(0,0), p2=(2,0), p3=(0,2) give a=4, b=2, c=0 and a centre of
    ''' (1,1).
    ''' </summary>
    Public Function Get_Circle_Center(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure, ByVal p3 As Point_Figure) As Point_Figure
        Dim a, b, c As Double
        Get_Circle_Center = New Point_Figure
        a = Delta(New Vecteur(p1, p3), New Vecteur(p2, p3))
        ' Collinear points make the determinant exactly zero, so the result is only flagged
        ' infinite and its coordinates are left unset. Nearly collinear points pass this test and
        ' give very large coordinates.
        If a = 0 Then
            Get_Circle_Center.infinite = True
        Else
            b = (p3.xx ^ 2 + p3.yy ^ 2 - p1.xx ^ 2 - p1.yy ^ 2) / 2
            c = (p3.xx ^ 2 + p3.yy ^ 2 - p2.xx ^ 2 - p2.yy ^ 2) / 2
            Get_Circle_Center.xx = ((p3.yy - p2.yy) * b - (p3.yy - p1.yy) * c) / a
            Get_Circle_Center.yy = (-(p3.xx - p2.xx) * b + (p3.xx - p1.xx) * c) / a
        End If
    End Function

    ''' <summary>
    ''' Gives the z component of the 2D cross product. It is zero when the vectors are parallel, and
    ''' its sign tells their turn direction.
    ''' </summary>
    Public Function Delta(ByVal v1 As Vecteur, ByVal v2 As Vecteur) As Double
        Delta = v1.xx * v2.yy - v1.yy * v2.xx
    End Function


    ''' <summary>
    ''' Returns a second point that, together with p1 (or the p2–p3 midpoint for "mediatrice"),
    ''' defines the constructed line. old_xx/old_yy are set to match the new position. An
    ''' unrecognised s returns a point with only construction set.
    ''' </summary>
    Public Function get_quatrieme_point(ByVal s As String, ByVal p1 As Point_Figure, ByVal p2 As Point_Figure, ByVal p3 As Point_Figure) As Point_Figure
        get_quatrieme_point = New Point_Figure
        get_quatrieme_point.construction = True
        Dim temp, t1, t2 As Double

        Select Case s
            Case "parallele"
                ' Uses p1 + (p3 - p2). Example: p1=(1,1), p2=(0,0), p3=(2,0) give (3,1).
                get_quatrieme_point.xx = p1.xx + p3.xx - p2.xx
                get_quatrieme_point.yy = p1.yy + p3.yy - p2.yy
                get_quatrieme_point.old_xx = get_quatrieme_point.xx
                get_quatrieme_point.old_yy = get_quatrieme_point.yy

            Case "perpendiculaire"
                ' Uses p1 plus p3 - p2 rotated by +90°, that is (-dy, dx).
                get_quatrieme_point.xx = p1.xx - p3.yy + p2.yy
                get_quatrieme_point.yy = p1.yy + p3.xx - p2.xx
                get_quatrieme_point.old_xx = get_quatrieme_point.xx
                get_quatrieme_point.old_yy = get_quatrieme_point.yy

            Case "mediatrice"
                ' Uses the midpoint of p2 and p3 plus p3 - p2 rotated by +90°, so p1 is ignored
                ' here. Example: p2=(0,0), p3=(2,0) give (1,2).
                get_quatrieme_point.xx = (p2.xx + p3.xx) / 2 - p3.yy + p2.yy
                get_quatrieme_point.yy = (p2.yy + p3.yy) / 2 + p3.xx - p2.xx
                get_quatrieme_point.old_xx = get_quatrieme_point.xx
                get_quatrieme_point.old_yy = get_quatrieme_point.yy
            ' p1 is the vertex. Both arms are scaled to length t1, so their sum points along the
            ' bisector.
            Case "bissectrice"
                t2 = Distance(p2, p1)
                t1 = Distance(p3, p1)
                If t2 > 0 And t1 > 0 Then
                    ' Example: p1=(0,0), p2=(2,0), p3=(0,4) give t1=4 and t2=2. The sum is
                    ' (0,4)+(4,0)=(4,4), which is then rescaled to about (70.7,70.7).
                    get_quatrieme_point.xx = p1.xx + (p3.xx - p1.xx) + (p2.xx - p1.xx) * t1 / t2
                    get_quatrieme_point.yy = p1.yy + (p3.yy - p1.yy) + (p2.yy - p1.yy) * t1 / t2
                    temp = Distance(get_quatrieme_point, p1)
                    If temp > 0 Then
                        ' Places the point exactly 100 units from p1, so the bisector's defining
                        ' point does not depend on arm lengths.
                        get_quatrieme_point.xx = p1.xx + (get_quatrieme_point.xx - p1.xx) * 100 / temp
                        get_quatrieme_point.yy = p1.yy + (get_quatrieme_point.yy - p1.yy) * 100 / temp
                        get_quatrieme_point.old_xx = get_quatrieme_point.xx
                        get_quatrieme_point.old_yy = get_quatrieme_point.yy
                    Else
                        get_quatrieme_point.xx = p1.xx + (p3.yy - p1.yy) * 100 / t1
                        get_quatrieme_point.yy = p1.yy - (p3.xx - p1.xx) * 100 / t1
                        get_quatrieme_point.old_xx = get_quatrieme_point.xx
                        get_quatrieme_point.old_yy = get_quatrieme_point.yy

                    End If
                Else
                    ' If p2 or p3 coincides with p1, the point falls on p1 itself and the line is
                    ' degenerate.
                    get_quatrieme_point.xx = p1.xx
                    get_quatrieme_point.yy = p1.yy
                    get_quatrieme_point.old_xx = get_quatrieme_point.xx
                    get_quatrieme_point.old_yy = get_quatrieme_point.yy
                End If
        End Select

    End Function


    ''' <summary>
    ''' Euclidean distance. It is used for the bisector scaling above.
    ''' </summary>
    Public Function Distance(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure) As Double
        Distance = Sqrt((p1.xx - p2.xx) ^ 2 + (p1.yy - p2.yy) ^ 2)
    End Function


    ''' <summary>
    ''' Direction of p2 as seen from p1, in radians within (-π, π], as Atan2 would give. Coincident
    ''' points return 0. Vertical cases are handled first so Atan never divides by zero. Example:
    ''' p2-p1=(-1,-1) gives π/4 - π = -3π/4.
    ''' </summary>
    Public Function angle(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure) As Double
        If p2.xx = p1.xx And p2.yy = p1.yy Then
            angle = 0
        ElseIf p2.xx = p1.xx And p2.yy > p1.yy Then
            angle = PI / 2
        ElseIf p2.xx = p1.xx And p2.yy < p1.yy Then
            angle = -PI / 2
        ElseIf p2.xx > p1.xx Then
            angle = Atan((p2.yy - p1.yy) / (p2.xx - p1.xx))
        Else
            If p2.yy = p1.yy Then
                angle = PI
            ElseIf p2.yy > p1.yy Then
                angle = Atan((p2.yy - p1.yy) / (p2.xx - p1.xx)) + PI
            Else
                angle = Atan((p2.yy - p1.yy) / (p2.xx - p1.xx)) - PI
            End If
        End If
    End Function

    ''' <summary>
    ''' Sign of the cross product of (p2-p1) and (p3-p1): 1 or -1 depending on which side of the
    ''' line p1→p2 that p3 lies, and 0 when collinear. Example: p1=(0,0), p2=(1,0), p3=(0,1) give 1.
    ''' </summary>
    Public Function get_position_cercle(ByVal p1 As Point_Figure, ByVal p2 As Point_Figure, ByVal p3 As Point_Figure) As Integer
        get_position_cercle = Sign((p3.yy - p1.yy) * (p2.xx - p1.xx) - (p3.xx - p1.xx) * (p2.yy - p1.yy))
    End Function

    ''' <summary>
    ''' Copies the current style settings into points.Item(nn).
    ''' </summary>
    Private Sub appliquer_attributs_point(ByVal nn As Integer)
        'Application du type de trait
        Select Case MDIParent1.couleur_trait
            Case "noir"
                points.Item(nn).couleur_trait = "noir"
            Case "gris"
                points.Item(nn).couleur_trait = "gris"
            Case "rouge"
                points.Item(nn).couleur_trait = "rouge"
            Case "brun"
                points.Item(nn).couleur_trait = "brun"
            Case "violet"
                points.Item(nn).couleur_trait = "violet"
            Case "bleu_clair"
                points.Item(nn).couleur_trait = "bleu_clair"
            Case "bleu_fonce"
                points.Item(nn).couleur_trait = "bleu_fonce"
            Case "vert_clair"
                points.Item(nn).couleur_trait = "vert_clair"
            Case "vert_fonce"
                points.Item(nn).couleur_trait = "vert_fonce"
            Case "jaune"
                points.Item(nn).couleur_trait = "jaune"
            Case "blanc"
                points.Item(nn).couleur_trait = "blanc"
            ' Any other colour name, "defaut" included, becomes red for points.
            Case Else
                points.Item(nn).couleur_trait = "rouge"
        End Select

        ' An unrecognised dash or thickness value leaves the point's existing value unchanged.
        Select Case MDIParent1.type_trait
            Case "normal"
                points.Item(nn).type_trait = "normal"
            Case "court"
                points.Item(nn).type_trait = "court"
            Case "long"
                points.Item(nn).type_trait = "long"
        End Select

        Select Case MDIParent1.epaisseur_trait
            Case "normal"
                points.Item(nn).epaisseur_trait = "normal"
            Case "gras"
                points.Item(nn).epaisseur_trait = "gras"
            Case "epais"
                points.Item(nn).epaisseur_trait = "epais"
        End Select
    End Sub

    Private Sub appliquer_attributs_objet()
        ' Passes objets.Count as the index, so it styles the entry at the position equal to the
        ' current count.
        appliquer_attributs_objet(objets.Count)
    End Sub
    ''' <summary>
    ''' The colour name is not copied from MDIParent1 directly. It is derived from Get_Pen, so
    ''' "defaut" resolves to a concrete colour chosen by object type. An unrecognised colour setting
    ''' leaves the pen white and stores "blanc".
    ''' </summary>
    Private Sub appliquer_attributs_objet(ByVal m As Integer)
        Dim crayon As Pen
        crayon = Get_Pen(m)

        'Application du type de trait
        Select Case crayon.Color
            Case Color.Black
                objets.Item(m).couleur_trait = "noir"
            Case Color.Gray
                objets.Item(m).couleur_trait = "gris"
            Case Color.Red
                objets.Item(m).couleur_trait = "rouge"
            Case Color.Sienna
                objets.Item(m).couleur_trait = "brun"
            Case Color.Purple
                objets.Item(m).couleur_trait = "violet"
            Case Color.Cyan
                objets.Item(m).couleur_trait = "bleu_clair"
            Case Color.DarkBlue
                objets.Item(m).couleur_trait = "bleu_fonce"
            Case Color.GreenYellow
                objets.Item(m).couleur_trait = "vert_clair"
            Case Color.Green
                objets.Item(m).couleur_trait = "vert_fonce"
            Case Color.Yellow
                objets.Item(m).couleur_trait = "jaune"
            Case Color.White
                objets.Item(m).couleur_trait = "blanc"
        End Select
        ' The pen is used only to read its colour, so it is released here.
        crayon.Dispose()

        Select Case MDIParent1.type_trait
            Case "normal"
                objets.Item(m).type_trait = "normal"
            Case "court"
                objets.Item(m).type_trait = "court"
            Case "long"
                objets.Item(m).type_trait = "long"
        End Select

        Select Case MDIParent1.epaisseur_trait
            Case "normal"
                objets.Item(m).epaisseur_trait = "normal"
            Case "gras"
                objets.Item(m).epaisseur_trait = "gras"
            Case "epais"
                objets.Item(m).epaisseur_trait = "epais"
        End Select


        ' Fill applies only to closed shapes, and only when a fill other than "defaut" is
        ' selected. Otherwise the object keeps its current fill.
        If ((objets.Item(m).type = "triangle" Or objets.Item(m).type = "polygone" Or objets.Item(m).type = "polygone_r" _
            Or objets.Item(m).type = "cercle" Or objets.Item(m).type = "cercle_3_points") And Not MDIParent1.couleur_remplissage = "defaut") Then
            objets.Item(m).couleur_remplissage = MDIParent1.couleur_remplissage
        End If
    End Sub

    ''' <summary>
    ''' Builds a new Pen from the current settings, which the caller must Dispose. The pen starts
    ''' white, so unrecognised settings keep the constructor's defaults.
    ''' </summary>
    Public Function Get_Pen(ByVal m As Integer) As Pen
        Dim crayon As Pen
        crayon = New Pen(Color.White)
        Select Case MDIParent1.type_trait
            Case "normal"
                crayon.DashStyle = Drawing2D.DashStyle.Solid
            Case "court"
                ' The dash lengths are multiples of the pen width. For example, "court" gives 4 on
                ' and 3 off, so the marks get longer as the pen gets thicker.
                crayon.DashPattern = New Single() {4.0F, 3.0F}
            Case "long"
                crayon.DashPattern = New Single() {12.0F, 2.0F}
        End Select
        Select Case MDIParent1.epaisseur_trait
            Case "normal"
                crayon.Width = 1
            Case "gras"
                crayon.Width = 2
            Case "epais"
                crayon.Width = 3
        End Select
        Select Case MDIParent1.couleur_trait
            Case "noir"
                crayon.Color = Color.Black
            Case "gris"
                crayon.Color = Color.Gray
            Case "rouge"
                crayon.Color = Color.Red
            Case "brun"
                crayon.Color = Color.Sienna
            Case "violet"
                crayon.Color = Color.Purple
            Case "bleu_clair"
                crayon.Color = Color.Cyan
            Case "bleu_fonce"
                crayon.Color = Color.DarkBlue
            Case "vert_clair"
                crayon.Color = Color.GreenYellow
            Case "vert_fonce"
                crayon.Color = Color.Green
            Case "jaune"
                crayon.Color = Color.Yellow
            Case "blanc"
                crayon.Color = Color.White
            ' objets.Item(m) is read only in this branch, so m must address an existing object
            ' whenever the colour is "defaut".
            Case "defaut"
                Select Case MDIParent1.type_d_operation
                    Case "draw_point_libre", "draw_point_sur_objet", "draw_milieu"
                        crayon.Color = Color.Red
                    Case "draw_segment", "draw_demi_droite", "draw_droite", "draw_mediatrice", "draw_bissectrice", "draw_parallele", "draw_perpendiculaire"
                        crayon.Color = Color.Black
                    Case "draw_cercle", "draw_cercle_3_points", "draw_vecteur"
                        crayon.Color = Color.DarkBlue
                    Case "draw_triangle", "draw_polygone", "draw_polygone_r"
                        crayon.Color = Color.Purple
                    Case Else
                        crayon.Color = Color.Black
                End Select
                ' The object's type sets the final colour for "defaut": lines black, circles and
                ' vectors dark blue, polygons and "cote" purple, anything else black.
                Select Case objets.Item(m).type
                    Case "segment", "droite", "demi_droite", "mediatrice", "bissectrice", "perpendiculaire", "parallele"
                        crayon.Color = Color.Black
                    Case "cercle", "cercle_3_points", "vecteur"
                        crayon.Color = Color.DarkBlue
                    Case "cote", "triangle", "polygone", "polygone_r"
                        crayon.Color = Color.Purple
                    Case Else
                        crayon.Color = Color.Black
                End Select
        End Select

        Return crayon
    End Function


    ''' <summary>
    ''' Dot product. It is zero for perpendicular vectors and negative when the angle between them
    ''' exceeds 90°.
    ''' </summary>
    Public Function Scalaire(ByVal v1 As Vecteur, ByVal v2 As Vecteur) As Double
        Scalaire = v1.xx * v2.xx + v1.yy * v2.yy
    End Function


End Class
