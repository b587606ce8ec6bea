' Handles the result of a click once the nearest point or object has been found: the WhatMessage
' field picks the branch, and MDIParent1.type_d_operation picks the action. For a point, the
' matching "point" or "milieu" object is looked up first. The point is then selected, deleted,
' marked for tracing, or given the current line width, colour or line type. For an object, style
' changes reach every member of a triangle or polygon through the parent's ordre_parent. The info
' branches open a panel, and otherwise an open panel is closed or the selection cleared, each path
' ending in Redraw_Figure.
Imports System.Drawing.Pen
Imports System.Drawing.Drawing2D
Imports System.Drawing.Graphics
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads close_points.points(1) or close_objects.objets(1), so the matching list must hold at
    ''' least one entry before that message is set; myfigure, the panels and the timers are shared
    ''' form state changed in place.
    ''' </summary>
    Sub Selectionner_Appliquer()

        Dim myselected_conjugate As Point_Figure
        Dim myobject As Objet
        Dim myobject_t As Objet
        Dim myobject_c As Objet
        Dim trouve_conjugate As Boolean
        Dim mypoint As Point_Figure

        If WhatMessage = "ThisPoint" Then

            ' Only the first nearby point is used. myobject and myobject_t both start as objects
            ' built from it; myobject_t keeps that value, while myobject may be replaced by the
            ' matching figure object.
            mypoint = close_points.points(1)

            myobject = New Objet(mypoint)
            myobject_t = New Objet(mypoint)

            'Objet correspondant au point
            trouve_conjugate = False
            ' Scans objets from 1 to Count and stops at the first "milieu" or "point" object whose
            ' end point (point_fin) has the same order as the clicked point; if none matches,
            ' trouve_conjugate stays False and myobject keeps the object built from the point.
            For p = 1 To myfigure.objets.Count

                myobject_c = myfigure.objets(p)

                If myobject_c.type = "milieu" Or myobject_c.type = "point" Then
                    myselected_conjugate = myfigure.points(myobject_c.point_fin)
                    If mypoint.order = myselected_conjugate.order Then
                        myobject = myobject_c
                        trouve_conjugate = True

                        Exit For

                    End If
                End If
            Next p

            Select Case MDIParent1.type_d_operation
                Case "selectionner"
                    Select_Object(myobject)
                Case "supprimer"
                    Select_Object(myobject)
                    delete_objects()
                Case "trace"

                    ' Without a matching object the blinking point is looked up through
                    ' myobject.point_fin; with one it is looked up by myobject_t.order.
                    If trouve_conjugate = False Then
                        Dim former_selected_point As Integer
                        former_selected_point = myobject.order
                        Draw_Blinking_Point(myfigure.points(myobject.point_fin))
                        ' The sought value changes after each match: once point p matches, later
                        ' points are compared with p itself, so points chained through their order
                        ' are marked too. Example: seeking 4, point 6 has order 4 and is marked,
                        ' then seeking 6, point 9 with order 6 is marked as well.
                        For p = 1 To myfigure.points.Count
                            If myfigure.points(p).order = former_selected_point Then
                                myfigure.points(p).trace = True
                                former_selected_point = p
                            End If
                        Next p
                    Else
                        Dim former_selected_point As Integer

                        former_selected_point = myobject_t.order

                        Draw_Blinking_Point(myfigure.points(myobject_t.order))

                        ' Same chained marking, started from the order of the object built from
                        ' the clicked point.
                        For p = 1 To myfigure.points.Count
                            If myfigure.points(p).order = former_selected_point Then
                                myfigure.points(p).trace = True
                                former_selected_point = p
                            End If
                        Next p

                    End If

                Case "appliquer_epaisseur_trait"

                    ' Both arms compare each point's order with the order of an object built by
                    ' the same constructor call on the clicked point, so every point with that
                    ' order takes the new width whether or not a matching object was found.
                    For p = 1 To myfigure.points.Count
                        If trouve_conjugate = False And myfigure.points(p).order = myobject.order Then
                            myfigure.points(p).epaisseur_trait = MDIParent1.epaisseur_trait
                        ElseIf trouve_conjugate = True And myfigure.points(p).order = myobject_t.order Then
                            myfigure.points(p).epaisseur_trait = MDIParent1.epaisseur_trait
                        End If

                    Next p

                    ' With a match the object itself also takes the width; objets is indexed by
                    ' the object's order here, which relies on order equalling its position in
                    ' objets.
                    If trouve_conjugate = True Then
                        myfigure.objets(myobject.order).epaisseur_trait = MDIParent1.epaisseur_trait
                    End If

                    Redraw_Figure(True)


                Case "appliquer_couleur_trait"

                    ' Same rule as for width: the points sharing the clicked point's order take
                    ' the colour, and the matching object, if any, is updated by its order.
                    For p = 1 To myfigure.points.Count
                        If trouve_conjugate = False And myfigure.points(p).order = myobject.order Then
                            myfigure.points(p).couleur_trait = MDIParent1.couleur_trait
                        ElseIf trouve_conjugate = True And myfigure.points(p).order = myobject_t.order Then
                            myfigure.points(p).couleur_trait = MDIParent1.couleur_trait
                        End If
                    Next p

                    If trouve_conjugate = True Then
                        myfigure.objets(myobject.order).couleur_trait = MDIParent1.couleur_trait
                    End If

                    Redraw_Figure(True)

                Case "appliquer_type_trait"

                    ' Same rule again for the line type.
                    For p = 1 To myfigure.points.Count
                        If trouve_conjugate = False And myfigure.points(p).order = myobject.order Then
                            myfigure.points(p).type_trait = MDIParent1.type_trait
                        ElseIf trouve_conjugate = True And myfigure.points(p).order = myobject_t.order Then
                            myfigure.points(p).type_trait = MDIParent1.type_trait
                        End If
                    Next p

                    If trouve_conjugate = True Then
                        myfigure.objets(myobject.order).type_trait = MDIParent1.type_trait
                    End If

                    Redraw_Figure(True)

            End Select

        ElseIf WhatMessage = "WhatPoint" Then

            ' Opens the info panel for the nearest point, then calls Release_Label_Message.
            Show_Pannel_Point(close_points.points(1))
            Release_Label_Message()

        ElseIf WhatMessage = "ThisObject" Then


            Select Case MDIParent1.type_d_operation

                Case "trace"

                    ' An empty type_parent marks a standalone object; otherwise the click hit a
                    ' member of a compound shape, and the parent at ordre_parent is selected and
                    ' traced instead.
                    If close_objects.objets(1).type_parent = "" Then
                        Select_Object(close_objects.objets(1))
                        ' The trace flag is set on the figure's own entry, looked up by order, not
                        ' on the close_objects entry.
                        myfigure.objets(close_objects.objets(1).order).trace = True
                    Else
                        Select_Object(myfigure.objets(close_objects.objets(1).ordre_parent))
                        myobject = myfigure.objets(close_objects.objets(1).ordre_parent)
                        myobject.trace = True
                    End If


                Case "selectionner"

                    If close_objects.objets(1).type_parent = "" Then
                        Select_Object(close_objects.objets(1))
                    Else

                        Select_Object(myfigure.objets(close_objects.objets(1).ordre_parent))

                    End If

                Case "appliquer_type_trait"
                    Dim num_objs As Integer = 0
                    Dim end_num_obj As Integer

                    ' The loop treats the num_objs objects just below the parent's index as its
                    ' members and styles them together with the parent.
                    If close_objects.objets(1).type_parent = "polygone_r" Then
                        end_num_obj = close_objects.objets(1).ordre_parent
                        With CType(myfigure.objets(end_num_obj), Objet)
                            'number of points
                            num_objs = (.point_fin - .point_debut) / 2 + 1
                            ' num_objs uses floating division and is rounded to the nearest even
                            ' Integer on assignment: point_debut 1 and point_fin 9 give 8/2+1 = 5,
                            ' so s runs from end-5 to end, six objects; a difference of 7 gives
                            ' 4.5, stored as 4.
                            For s = end_num_obj - num_objs To end_num_obj
                                myfigure.objets(s).type_trait = MDIParent1.type_trait
                            Next
                        End With

                    ElseIf close_objects.objets(1).type_parent = "triangle" Then
                        end_num_obj = close_objects.objets(1).ordre_parent

                        ' A triangle covers the parent and the three objects before it, four in
                        ' all; ordre_parent 10 styles objects 7 to 10.
                        For s = end_num_obj - 3 To end_num_obj

                            myfigure.objets(s).type_trait = MDIParent1.type_trait
                        Next

                    ElseIf close_objects.objets(1).type_parent = "polygone" Then

                        end_num_obj = close_objects.objets(1).ordre_parent

                        With CType(myfigure.objets(end_num_obj), Objet)
                            ' For "polygone" the count adds one before halving: point_debut 1 and
                            ' point_fin 10 give 10/2 = 5, so six objects from end-5 to end are
                            ' styled; an odd span such as 9 gives 4.5, stored as 4.
                            num_objs = (.point_fin - .point_debut + 1) / 2
                            For s = end_num_obj - num_objs To end_num_obj

                                myfigure.objets(s).type_trait = MDIParent1.type_trait
                            Next
                        End With

                    Else
                        ' Any other parent type, including an empty one, styles only the hit
                        ' object, looked up by its order.
                        myfigure.objets(close_objects.objets(1).order).type_trait = MDIParent1.type_trait

                    End If


                    Redraw_Figure(True)

                Case "appliquer_epaisseur_trait"
                    Dim num_objs As Integer = 0
                    Dim end_num_obj As Integer


                    ' Same member ranges as in the line-type case for "polygone_r", "triangle" and
                    ' "polygone"; only the property written differs.
                    If close_objects.objets(1).type_parent = "polygone_r" Then
                        end_num_obj = close_objects.objets(1).ordre_parent
                        With CType(myfigure.objets(end_num_obj), Objet)
                            'number of points
                            num_objs = (.point_fin - .point_debut) / 2 + 1
                            For s = end_num_obj - num_objs To end_num_obj
                                myfigure.objets(s).epaisseur_trait = MDIParent1.epaisseur_trait
                            Next
                        End With

                    ElseIf close_objects.objets(1).type_parent = "triangle" Then

                        end_num_obj = close_objects.objets(1).ordre_parent

                        For s = end_num_obj - 3 To end_num_obj

                            myfigure.objets(s).epaisseur_trait = MDIParent1.epaisseur_trait
                        Next

                    ElseIf close_objects.objets(1).type_parent = "polygone" Then

                        end_num_obj = close_objects.objets(1).ordre_parent

                        With CType(myfigure.objets(end_num_obj), Objet)
                            num_objs = (.point_fin - .point_debut + 1) / 2
                            For s = end_num_obj - num_objs To end_num_obj
                                myfigure.objets(s).epaisseur_trait = MDIParent1.epaisseur_trait
                            Next
                        End With

                    Else
                        myfigure.objets(close_objects.objets(1).order).epaisseur_trait = MDIParent1.epaisseur_trait

                    End If

                    Redraw_Figure(True)

                Case "appliquer_couleur_trait"
                    Dim num_objs As Integer = 0
                    Dim end_num_obj As Integer


                    ' Same member ranges again, writing the current colour.
                    If close_objects.objets(1).type_parent = "polygone_r" Then

                        end_num_obj = close_objects.objets(1).ordre_parent

                        With CType(myfigure.objets(end_num_obj), Objet)
                            'number of points
                            num_objs = (.point_fin - .point_debut) / 2 + 1
                            For s = end_num_obj - num_objs To end_num_obj
                                myfigure.objets(s).couleur_trait = MDIParent1.couleur_trait
                            Next
                        End With

                    ElseIf close_objects.objets(1).type_parent = "triangle" Then
                        end_num_obj = close_objects.objets(1).ordre_parent

                        For s = end_num_obj - 3 To end_num_obj

                            myfigure.objets(s).couleur_trait = MDIParent1.couleur_trait
                        Next

                    ElseIf close_objects.objets(1).type_parent = "polygone" Then

                        end_num_obj = close_objects.objets(1).ordre_parent

                        With CType(myfigure.objets(end_num_obj), Objet)
                            num_objs = (.point_fin - .point_debut + 1) / 2
                            For s = end_num_obj - num_objs To end_num_obj
                                myfigure.objets(s).couleur_trait = MDIParent1.couleur_trait
                            Next
                        End With

                    Else
                        myfigure.objets(close_objects.objets(1).order).couleur_trait = MDIParent1.couleur_trait

                    End If

                    Redraw_Figure(True)

            End Select

        ElseIf WhatMessage = "WhatObject" Then

            ' The object panel is opened from point_courant, not from the close_objects entry.
            Show_Pannel_Object(point_courant)
            Release_Label_Message()

        ElseIf PannelPointIsDisplayed = True Then

            ' The flag is cleared with the panel disposed, so a later call does not reach this
            ' branch and dispose the panel a second time.
            PannelPointIsDisplayed = False
            mypannelpoint.Dispose()
            ' Stops the point panel's blink timer; Refresh repaints the form and picture box
            ' synchronously, so Redraw_Figure draws after those repaints.
            Timer_Clignotant_p.Enabled = False
            Me.Refresh()
            PictureBox1.Refresh()

            Redraw_Figure()

        ElseIf PannelObjectIsDisplayed = True Then

            PannelObjectIsDisplayed = False
            mypannelobject.Dispose()
            ' Same teardown for the object panel and its own blink timer.
            Timer_Clignotant_o.Enabled = False

            Me.Refresh()
            PictureBox1.Refresh()

            Redraw_Figure()

        Else

            ' With no message pending and no panel open, the selection is replaced by an empty
            ' Objet_S and the selection timer stops before the repaint.
            objects_selected = New Objet_S
            Timer_Select.Enabled = False

            Me.Refresh()
            PictureBox1.Refresh()

            Redraw_Figure()

        End If

    End Sub

End Class
