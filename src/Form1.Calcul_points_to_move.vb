' Works out which figure points should move when the objets in o_s are dragged, and returns them
' as an Objet_S of Point_Figure entries. Each objet is first checked against rules that block it
' from moving. Then every figure point in its point_debut to point_fin range is gathered once. The
' code reads the form's shared objects_selected and myfigure, so each objet's index fields must
' address valid entries in myfigure.points and myfigure.objets.
Option Explicit On
Imports System.Math
Imports System.Drawing.Graphics
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region "IÂ²DGL"
    Function Calcul_points_to_move(ByVal o_s As Objet_S) As Objet_S
        Dim myobjet As Objet
        Dim myobjet2 As Objet
        Dim myparent As Objet
        Dim myparent2 As Objet
        Dim my_point_figure As Point_Figure
        Dim o_s_pf As New Objet_S
        Dim o_s_pf_sel As New Objet_S

        ' When the first selected objet is a number, text, label, area, angle or distance, an
        ' empty set is returned before o_s is read.
        If (objects_selected.objets(1).type = "nombre" Or objects_selected.objets(1).type = "texte" Or objects_selected.objets(1).type = "etiquette" Or objects_selected.objets(1).type = "aire" Or objects_selected.objets(1).type = "angle" Or objects_selected.objets(1).type = "distance") Then
            Return o_s_pf
        End If

        For i As Integer = 1 To o_s.objets.Count
            myobjet = DirectCast(o_s.objets(i), Objet)
            Dim allow_selection As Boolean = True
            ' test élément 1
            If myobjet.type = "point" Then
                ' A point with two or more transforms is kept fixed.
                If (myobjet.transform.objets.Count >= 2) Then
                    allow_selection = False
                End If

                ' point_debut is the point's index, for a clicked point as for a "point" objet, whose
                ' order is its index among the objets.
                myparent = DirectCast(myfigure.points(myobjet.point_debut).o, Objet)
                ' cas cercle 3 points
                If (myparent.type = "cercle_3_points" And myobjet.order = myfigure.points(myparent.point_debut).order) Then
                    allow_selection = False
                End If
                ' cas polygone régulier
                If (myparent.type_parent = "polygone_r") Then
                    ' From here on, myparent is the whole regular polygon, so pf1 and pf2 are its
                    ' first and last points.
                    myparent = DirectCast(myfigure.objets(myparent.ordre_parent), Objet)
                    Dim pf1 As Point_Figure = DirectCast(myfigure.points(myparent.point_debut), Point_Figure)
                    Dim pf2 As Point_Figure = DirectCast(myfigure.points(myparent.point_fin), Point_Figure)

                    ' Points after the first, other than the last, are blocked when pf1 has an o2
                    ' with a set type. The last point gets the same test through pf2.
                    If myobjet.order > pf1.order And myobjet.order <> myfigure.points(myparent.point_fin).order And Not (pf1.o2.type = Nothing) Then
                        allow_selection = False
                    End If

                    If myobjet.order = pf2.order And Not (pf2.o2.type = Nothing) Then
                        allow_selection = False
                    End If

                    ' myparent is reset to the point's own objet so that its ordre_parent can be
                    ' compared with every other selected objet's. Two selected points of one
                    ' polygon block each other.
                    myparent = DirectCast(myfigure.points(myobjet.point_debut).o, Objet)
                    For j As Integer = 1 To o_s.objets.Count
                        myobjet2 = DirectCast(o_s.objets(j), Objet)
                        myparent2 = DirectCast(myfigure.points(myobjet2.point_debut).o, Objet)
                        If myparent2.type_parent = "polygone_r" And j <> i Then
                            If myparent2.ordre_parent = myparent.ordre_parent Then
                                allow_selection = False
                            End If
                        End If
                    Next
                End If
            ElseIf myobjet.type = "milieu" Or myobjet.type = "mediatrice" Then
                allow_selection = False
            Else
                ' cas objets autres
                For j As Integer = myobjet.point_debut To myobjet.point_fin
                    my_point_figure = DirectCast(myfigure.points(j), Point_Figure)
                    If my_point_figure.o1.order <> 0 Then
                        allow_selection = False
                        o_s_pf_sel.Add_Objet(my_point_figure)
                    End If
                Next
            End If

            ' sélection
            If allow_selection Then
                For j As Integer = myobjet.point_debut To myobjet.point_fin
                    ' Points are matched by order, so a point shared by two objets is added only
                    ' once.
                    Dim dans_o_s_pf As Boolean = True
                    my_point_figure = DirectCast(myfigure.points(j), Point_Figure)
                    For k As Integer = 1 To o_s_pf.objets.Count
                        If my_point_figure.order = o_s_pf.objets(k).order Then
                            dans_o_s_pf = False
                        End If
                    Next
                    If dans_o_s_pf Then
                        o_s_pf.Add_Objet(my_point_figure)
                    End If
                Next
            End If
        Next

        ' When no point could be moved and exactly one blocking point was found, that point alone
        ' is returned. For example, a blocked segment with one such endpoint yields that endpoint,
        ' while two blocking points yield an empty set.
        If o_s_pf.objets.Count = 0 And o_s_pf_sel.objets.Count = 1 Then
            Return o_s_pf_sel
        Else
            Return o_s_pf
        End If
    End Function
#End Region
End Class
