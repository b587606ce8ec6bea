' Shows a floating prompt label next to a point on the drawing and, from the same string, sets
' WhatMessage to the kind of pick the prompt is asking for. The string is either a French
' question, which is shown as is, or a shape key, whose shown wording comes from Get_Label_Text.
' The label is placed relative to the point, shifted by the form's position inside its MDI parent,
' and then made visible.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' p fixes where the label appears; s is both the category key and, unless it names a shape,
    ''' the text that is displayed.
    ''' </summary>
    Public Sub Display_Label_Message(ByVal p As Point_Figure, ByVal s As String)
        Dim text As String = s
        ' The first matching case wins. Questions worded with "ce point" map to ThisPoint and
        ' those with "quel point" to WhatPoint. Any string that is not listed leaves WhatMessage
        ' unchanged and is shown verbatim, and an empty s ends up clearing it below.
        Select Case s
            Case "Ce point ?" : WhatMessage = "ThisPoint"
            Case "De ce point ?" : WhatMessage = "ThisPoint"
            Case "Par ce point ?" : WhatMessage = "ThisPoint"
            Case "Par rapport à ce point ?" : WhatMessage = "ThisPoint"
            Case "Fixée en ce point ?" : WhatMessage = "ThisPoint"
            Case "Quel point ?" : WhatMessage = "WhatPoint"
            Case "Par quel point ?" : WhatMessage = "WhatPoint"
            Case "Par rapport à quel point ?" : WhatMessage = "WhatPoint"
            Case "Fixée en quel point ?" : WhatMessage = "WhatPoint"
            ' The raw shape key is never displayed: Get_Label_Text(s) supplies the visible text,
            ' and if that result is empty, WhatMessage is cleared below.
            Case "nombre" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "texte" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "etiquette" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "aire" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "distance" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "angle" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "segment" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "demi_droite" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "droite" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "cercle" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "cercle_3_points" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "vecteur" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "mediatrice" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "bissectrice" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "perpendiculaire" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "parallele" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "cote" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "triangle" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "polygone" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "polygone_r" : WhatMessage = "ThisObject" : text = Get_Label_Text(s)
            Case "De quel objet ?" : WhatMessage = "WhatSegment"
            Case "Perpendiculaire à quelle ligne ?" : WhatMessage = "WhatLine"
            Case "Parallèle à quelle ligne ?" : WhatMessage = "WhatLine"
            Case "Par rapport à quelle ligne ?" : WhatMessage = "WhatLine"
            Case "Par rapport à quel vecteur ?" : WhatMessage = "WhatLine"
            Case "Quel objet ?" : WhatMessage = "WhatObject"
            Case "Sur quel objet ?" : WhatMessage = "WhatObject"
            Case "De quel objet ?" : WhatMessage = "WhatObject"
            Case "A cette intersection ?" : WhatMessage = "ThisIntersection"
            Case "A l'intersection de ?" : WhatMessage = "WhatIntersection"
        End Select
        ' A shape with no wording for this tool and step offers nothing to pick.
        If text = "" Then WhatMessage = ""
        ' The label's position is the point's coordinates plus the label_gap offsets, minus
        ' position_form1, plus fixed amounts of 12 and 11. For example, p at (100,50), gaps of
        ' (5,5) and the form at (20,30) give a label position of (97,36).
        label_message.Location = New System.Drawing.Point(p.To_Point.X + label_gap_x - MDIParent1.position_form1.X + 12, p.To_Point.Y + label_gap_y - MDIParent1.position_form1.Y + 11)
        label_message.Text = text
        label_message.Visible = True
        ' This is called only after the label's text, location and visibility have been set.
        put_position_form1()
    End Sub

End Class
