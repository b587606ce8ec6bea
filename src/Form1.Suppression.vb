' Deletes the current selection and everything that depends on it, working on the 1-based
' myfigure.points and myfigure.objets collections, where an order of -2 marks an entry for
' removal. A single selected text-like label is removed from the label lists at once; a distance
' then goes on with the object it is attached to. The deletion first marks entries: the selected
' objects' points, points and transformed objects built on them, owning objects, polygon sides
' with their parent, and the constructed points of objects such as mediatrice or parallele. It
' then compacts. Marked points are removed and later indexes shifted down, objects left with no
' point are dropped, and partly emptied ones become "point" objects or split into one point object
' per remaining point. Point objects matching an earlier point are removed, polygon sides are
' relinked to their parent's new order, and the figure is redrawn.
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Media
Imports System.Drawing.Printing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

  '*****************************************************************
  'if a "parent" object is deleted, all its "children" objects are deleted too
  Sub delete_objects()
    ' Loop counters such as j, k, l, n and k1 are reused across phases; sauv first holds the
    ' object count for compaction and later the number of extra objects inserted when an object is
    ' split.
    Dim sauv, j, k, i, m As Integer
    Dim l, n, k1, n1 As Integer
    Dim h As Integer
    Dim num_debut As Integer
    ' objet_supprime has two uses: while marking, True means a transformed point depends on pt;
    ' during compaction, True means at least one of the object's points is kept.
    Dim objet_supprime As Boolean
    Dim obj_sel As Objet
    Dim pt, p_debut As Point_Figure
    ' A label object's order is its position in myfigure.etiquettes, and the form's etiquettes
    ' list holds the matching invisible label control at the same position, so the same k removes
    ' both.
    If objects_selected.objets.Count = 1 AndAlso (objects_selected.objets(1).type = "nombre" Or objects_selected.objets(1).type = "texte" Or objects_selected.objets(1).type = "etiquette" Or objects_selected.objets(1).type = "distance" Or objects_selected.objets(1).type = "aire" Or objects_selected.objets(1).type = "angle") Then
      k = objects_selected.objets(1).order
      'suppress text
      'remove from list
      myfigure.etiquettes.Remove(k)
      ' reorder text
      For j = k To myfigure.etiquettes.Count
        ' After Remove(k) the later labels have slid down one place, so each order is lowered to
        ' match. Example: with four labels and k = 2, the labels that were at 3 and 4 now sit at 2
        ' and 3, and their orders drop from 3 and 4 to 2 and 3.
        myfigure.etiquettes.Item(j).order = myfigure.etiquettes.Item(j).order - 1
      Next
      'delete from invisible label
      etiquettes.Item(k).dispose()
      ' The control is disposed while still reachable at k, then dropped so positions stay aligned
      ' with myfigure.etiquettes.
      etiquettes.Remove(k)
      Label_etiquette.Text = ""
      b_mousedown_aire_angle_distance = False
      ' Only a distance goes on to the general deletion. The other single label types return here
      ' without redrawing, with the selection emptied.
      If objects_selected.objets.Item(1).type <> "distance" Then objects_selected = New Objet_S : GoTo end_sub

      'recalculate position
      h = objects_selected.objets(1).ordre_attache
      ' The distance label itself is already gone; the selection now holds only the object at
      ' index ordre_attache, which the loop below deletes with its dependants.
      objects_selected = New Objet_S
      objects_selected.objets.Add(myfigure.objets.Item(h))

    End If

    ' Each pass ends by removing the last selected item, and j runs downward, so Count equals j on
    ' every pass and the item removed is always the one just handled.
    For j = objects_selected.objets.Count To 1 Step -1
      i = objects_selected.objets.Item(j).order
      obj_sel = objects_selected.objets.Item(j)
      With obj_sel
        For l = .point_debut To .point_fin
          pt = myfigure.points.Item(l)
          With pt
            ' A point already marked -2 is skipped. ordre_pt keeps this point's order for
            ' relinking its copies once the point is marked.
            If .order > 0 Then
              Dim ordre_pt As Integer = .order
              'check if this point is the starting point of another objet
              For m = 2 To myfigure.objets.Count
                With CType(myfigure.objets.Item(m), Objet)
                  p_debut = myfigure.points.Item(.point_debut)
                  objet_supprime = False
                  ' Only point objects with at least two transform entries whose start point has
                  ' an order above l qualify, so earlier points are left alone.
                  If .type = "point" And .transform.objets.Count >= 2 And p_debut.order > l Then
                    Select Case .transform.objets.Item(1).type
                      Case "sym_p", "homothetie", "rotation"
                        If .transform.objets.Item(1).point_debut = pt.order Or .transform.objets.Item(2).order = pt.order Then
                          objet_supprime = True
                        End If
                      Case "sym_d", "translation"
                        If .transform.objets.Item(1).point_debut = pt.order Or .transform.objets.Item(1).point_fin = pt.order Or .transform.objets.Item(2).order = pt.order Then
                          objet_supprime = True
                        End If
                    End Select
                    If (objet_supprime And p_debut.order > 0) Then
                      ' The transformed object is marked, then every later point that copies its
                      ' start point (order equal to it), then the start point itself.
                      delete_label_aire_distance(m) 'suppress invisible label 
                      myfigure.objets.Item(m).order = -2 'suppress object
                      'suppres point before
                      For n = p_debut.order + 1 To myfigure.points.Count
                        With CType(myfigure.points.Item(n), Point_Figure)
                          If .order = p_debut.order Then
                            delete_label_etiquette(n)
                            myfigure.points.Item(n).order = -2
                          End If
                        End With
                      Next
                      delete_label_etiquette(p_debut.order)
                      myfigure.points.Item(p_debut.order).order = -2
                    End If
                  End If
                End With
              Next

              ' Marks every point referring to pt and every point attached through o1 or o2 to the
              ' selected object when it is an objet: a selected point's order is a point index.
              For n = myfigure.points.Count To l Step -1
                With CType(myfigure.points.Item(n), Point_Figure)
                  ' Points are walked from the last down to l, so every candidate that can follow
                  ' the selected point is seen.
                  If .order = pt.order Or (Not obj_sel.selected And (.o1.order = obj_sel.order Or .o2.order = obj_sel.order)) Then
                    Dim nb_cote As Integer
                    ' tous les points sont supprimés, y compris ceux lié à un cote
                    'suppress point (si point libre)
                    delete_label_etiquette(n)
                    myfigure.points.Item(n).order = -2
                    ' The object owning the point is marked with it unless it is already at -2, so
                    ' its invisible label is not deleted twice from here.
                    If .o.order <> -2 Then
                      delete_label_aire_distance(.o.order) 'suppress invisible label
                      myfigure.objets.Item(.o.order).order = -2
                    End If
                    'supprime point du cote
                    If (.o.type = "cote") And (.o.ordre_parent > 0) Then
                      Dim objt_parent As Objet
                      objt_parent = myfigure.objets.Item(.o.ordre_parent)
                      ' nb_cote is how many objects just before the parent go with it: 3 for a
                      ' triangle; for a polygone (point_fin - point_debut + 1) / 2, e.g. points
                      ' 5..12 give 4; for a polygone_r (point_fin - point_debut) / 2 + 1, e.g.
                      ' points 5..11 give 4. The Double from "/" is rounded back into the Integer.
                      Select Case (.o.type_parent)
                        Case "triangle"
                          nb_cote = 3
                        Case "polygone"
                          nb_cote = (objt_parent.point_fin - objt_parent.point_debut + 1) / 2
                        Case "polygone_r"
                          nb_cote = ((objt_parent.point_fin - objt_parent.point_debut) / 2) + 1
                      End Select
                      ' k1 = 0 is the parent itself, so nb_cote + 1 objects are marked, counting
                      ' down from the parent. For a polygone_r the object just before the parent
                      ' (k1 = 1) is kept and only detached by setting its ordre_parent to 0, which
                      ' compaction and the type_parent cleanup later test for.
                      For k1 = 0 To nb_cote
                        If (.o.type_parent <> "polygone_r" Or k1 <> 1) Then
                          delete_label_aire_distance(.o.ordre_parent - k1)
                          myfigure.objets.Item(.o.ordre_parent - k1).order = -2
                        Else
                          myfigure.objets.Item(.o.ordre_parent - k1).ordre_parent = 0
                        End If
                      Next

                    End If
                  End If
                End With
              Next
              ' A copy's own copies name its index l: they are chained to its order instead, before it goes.
              For n = l + 1 To myfigure.points.Count
                If myfigure.points.Item(n).order = l And ordre_pt <> l Then myfigure.points.Item(n).order = ordre_pt
              Next
            End If
          End With
        Next
        'suppress invisible label (unless the point loop above already did, marking it -2)
        If i > 0 And Not (.selected) AndAlso myfigure.objets.Item(i).order <> -2 Then
          delete_label_aire_distance(i)
          myfigure.objets.Item(i).order = -2
        End If
      End With
      objects_selected.objets.Remove(objects_selected.objets.Count)
    Next
    'points carried by an objet marked above go with it, and so do the copies of a point gone
    For n = 1 To myfigure.points.Count
      With CType(myfigure.points.Item(n), Point_Figure)
        ' k and k1 become the current order of the objects reached through o1 and o2, or keep
        ' their value when out of range; -2 there means that object was marked.
        k = .o1.order : k1 = .o2.order
        If k > 0 And k <= myfigure.objets.Count Then k = myfigure.objets.Item(k).order
        If k1 > 0 And k1 <= myfigure.objets.Count Then k1 = myfigure.objets.Item(k1).order
        ' Only points that refer to another point (order > 0) are considered; they are marked when
        ' the point they refer to, or their o1 or o2 object, is marked.
        If .order > 0 AndAlso (myfigure.points.Item(.order).order = -2 Or k = -2 Or k1 = -2) Then
          delete_label_etiquette(n)
          myfigure.points.Item(n).order = -2
        End If
      End With
    Next
    'suppress invisible label_aire_distance
    For k = 1 To myfigure.objets.Count
      With CType(myfigure.objets.Item(k), Objet)
        ' Constructed objects keep fixed point slots from point_debut, and when a defining slot is
        ' marked the constructed slots go with it.
        Select Case .type
          Case "cercle_3_points"
            ' The point at point_debut goes when any of the three points after it is marked.
            If (myfigure.points.Item(.point_debut + 1).order = -2) Or (myfigure.points.Item(.point_debut + 2).order = -2) Or (myfigure.points.Item(.point_debut + 3).order = -2) Then
              'suppress label etiquette
              delete_label_etiquette(.point_debut)
              'suppress point
              myfigure.points.Item(.point_debut).order = -2
            End If
          Case "mediatrice"
            ' For a mediatrice, losing point_debut takes point_debut + 1; losing point_debut + 2
            ' or + 3 takes both of the first two.
            If myfigure.points.Item(.point_debut).order = -2 Then
              delete_label_etiquette(.point_debut + 1)
              myfigure.points.Item(.point_debut + 1).order = -2
            End If
            If (myfigure.points.Item(.point_debut + 2).order = -2) Or (myfigure.points.Item(.point_debut + 3).order = -2) Then
              delete_label_etiquette(.point_debut)
              delete_label_etiquette(.point_debut + 1)
              myfigure.points.Item(.point_debut).order = -2
              myfigure.points.Item(.point_debut + 1).order = -2
            End If
          Case "milieu"
            ' A milieu loses its point_fin point when either of its first two points is marked.
            If (myfigure.points.Item(.point_debut).order = -2) Or (myfigure.points.Item(.point_debut + 1).order = -2) Then
              'suppress label etiquette
              delete_label_etiquette(.point_fin)
              'suppress point
              myfigure.points.Item(.point_fin).order = -2
            End If
          Case "bissectrice"
            ' A bissectrice loses point_debut + 1 when point_debut, point_debut + 2 or point_debut
            ' + 3 is marked.
            If (myfigure.points.Item(.point_debut).order = -2) Or (myfigure.points.Item(.point_debut + 2).order = -2) Or (myfigure.points.Item(.point_debut + 3).order = -2) Then
              'suppress label etiquette
              delete_label_etiquette(.point_debut + 1)
              'suppress point
              myfigure.points.Item(.point_debut + 1).order = -2
            End If
          Case "parallele", "perpendiculaire"
            ' For parallele and perpendiculaire, losing point_debut takes the other three;
            ' otherwise losing + 2 takes + 1 and + 3, and losing + 3 takes + 1 and + 2.
            If myfigure.points.Item(.point_debut).order = -2 Then
              delete_label_etiquette(.point_debut + 1)
              delete_label_etiquette(.point_debut + 2)
              delete_label_etiquette(.point_debut + 3)
              myfigure.points.Item(.point_debut + 1).order = -2
              myfigure.points.Item(.point_debut + 2).order = -2
              myfigure.points.Item(.point_debut + 3).order = -2
            Else
              If (myfigure.points.Item(.point_debut + 2).order = -2) Then
                delete_label_etiquette(.point_debut + 1)
                delete_label_etiquette(.point_debut + 3)
                myfigure.points.Item(.point_debut + 1).order = -2
                myfigure.points.Item(.point_debut + 3).order = -2
              Else
                If (myfigure.points.Item(.point_debut + 3).order = -2) Then
                  delete_label_etiquette(.point_debut + 1)
                  delete_label_etiquette(.point_debut + 2)
                  myfigure.points.Item(.point_debut + 1).order = -2
                  myfigure.points.Item(.point_debut + 2).order = -2
                End If
              End If
            End If
        End Select

      End With

    Next

    'suppress points belonging to a deleted "segment" objet...
    sauv = myfigure.objets.Count
    ' Compaction runs from the last object to the first, so removing an object or its points
    ' shifts only entries already handled.
    For k = sauv To 1 Step -1
      With CType(myfigure.objets.Item(k), Objet)
        If .type <> "triangle" And .type <> "polygone" And .type <> "polygone_r" Then
          'suppress points belonging to a deleted object...
          objet_supprime = False
          j = 0
          ' Points are walked from point_fin down so a removal does not move those still to visit.
          ' Each removal shifts later points down by one, so every order at or above l is lowered
          ' to keep pointing at the same point.
          For l = .point_fin To .point_debut Step -1
            With CType(myfigure.points.Item(l), Point_Figure)
              If .order = -2 Then
                myfigure.points.Remove(l)
                For m = l To myfigure.points.Count
                  With CType(myfigure.points.Item(m), Point_Figure)
                    If .order >= l Then
                      myfigure.points.Item(m).order = myfigure.points.Item(m).order - 1
                    End If
                  End With
                Next
                'shift all points by 1 cases (if necessary)
                For n = k + 1 To myfigure.objets.Count
                  With CType(myfigure.objets.Item(n), Objet)
                    ' Later transformed points whose first transform entry refers to a point at or
                    ' after l get that entry's point_debut and point_fin moved down by one,
                    ' following the removed point.
                    If .type = "point" And .transform.objets.Count = 2 Then
                      Select Case .transform.objets.Item(1).type
                        Case "sym_p", "homothetie", "rotation"
                          Dim p1 As Point_Figure
                          p1 = myfigure.points.Item(.transform.objets.Item(1).point_debut)
                          If p1.order >= l Then
                            myfigure.objets.Item(n).transform.objets.Item(1).point_debut = myfigure.objets.Item(n).transform.objets.Item(1).point_debut - 1
                            myfigure.objets.Item(n).transform.objets.Item(1).point_fin = myfigure.objets.Item(n).transform.objets.Item(1).point_fin - 1
                          End If
                        Case "sym_d", "translation"
                          Dim p1, p2 As Point_Figure
                          p1 = myfigure.points.Item(.transform.objets.Item(1).point_debut)
                          p2 = myfigure.points.Item(.transform.objets.Item(1).point_fin)
                          If p1.order >= l Or p2.order >= l Then
                            myfigure.objets.Item(n).transform.objets.Item(1).point_debut = myfigure.objets.Item(n).transform.objets.Item(1).point_debut - 1
                            myfigure.objets.Item(n).transform.objets.Item(1).point_fin = myfigure.objets.Item(n).transform.objets.Item(1).point_fin - 1
                          End If
                      End Select
                    End If
                  End With
                Next
                ' j counts the points removed from this object; it is the amount by which ranges
                ' shift below.
                j = j + 1
              Else
                objet_supprime = True
              End If
            End With
          Next
          If j > 0 Then
            ' Example: a segment with points 7 and 8 where 8 is marked gives j = 1, so point_fin
            ' goes from 8 to 7 and every later object's range moves down by 1.
            myfigure.objets.Item(k).point_fin = myfigure.objets.Item(k).point_fin - j 'cumulative
            For l = k + 1 To myfigure.objets.Count
              num_debut = myfigure.objets.Item(l).point_debut
              ' A side detached from a polygone_r (ordre_parent 0) whose point_debut is below its
              ' own object index keeps its range.
              If Not (myfigure.objets.Item(l).type_parent = "polygone_r" And myfigure.objets.Item(l).ordre_parent = 0 And num_debut < l) Then
                myfigure.objets.Item(l).point_debut = myfigure.objets.Item(l).point_debut - j
                myfigure.objets.Item(l).point_fin = myfigure.objets.Item(l).point_fin - j
              End If
            Next
            If Not objet_supprime Then
              ' With no point left, the object is removed and each later object's order drops by
              ' one. This also lowers orders of -2, so a marked object can reach -3 or below,
              ' which the cote test further on allows for with <= -2.
              myfigure.objets.Remove(k)
              For l = k To myfigure.objets.Count
                myfigure.objets.Item(l).order = myfigure.objets.Item(l).order - 1
              Next
            Else
              ' With some points kept, the object shrinks to a plain point whose order is its own
              ' index k: a milieu that lost two points, or a construction that lost three.
              If myfigure.objets.Item(k).type = "milieu" And j = 2 Then
                myfigure.objets.Item(k).type = "point"
                myfigure.objets.Item(k).order = k
              Else
                ' Segment, droite, cercle, cote and the other listed types become a point after
                ' losing any point, and are also detached from any parent.
                If myfigure.objets.Item(k).type = "segment" Or myfigure.objets.Item(k).type = "demi_droite" Or myfigure.objets.Item(k).type = "droite" Or myfigure.objets.Item(k).type = "vecteur" Or myfigure.objets.Item(k).type = "cote" Or myfigure.objets.Item(k).type = "cercle" Or myfigure.objets.Item(k).type = "mesure_de_distance" Or myfigure.objets.Item(k).type = "unite" Then
                  myfigure.objets.Item(k).type = "point"
                  myfigure.objets.Item(k).order = k
                  myfigure.objets.Item(k).type_parent = ""
                  myfigure.objets.Item(k).ordre_parent = 0
                Else
                  If myfigure.objets.Item(k).type = "cercle_3_points" Or myfigure.objets.Item(k).type = "mediatrice" Or myfigure.objets.Item(k).type = "bissectrice" Or myfigure.objets.Item(k).type = "parallele" Or myfigure.objets.Item(k).type = "perpendiculaire" Then
                    If (j = 3) Then
                      myfigure.objets.Item(k).type = "point"
                      myfigure.objets.Item(k).order = k
                    End If
                  End If
                End If
              End If
            End If
          End If
        Else
          'suppress triangle,polygone,polygone_r
          If (.type = "triangle" Or .type = "polygone" Or .type = "polygone_r") And .order = -2 Then
            ' Polygon objects are removed only when marked, and their point ranges are not touched
            ' in this pass. Later orders drop by one except those still at -2.
            myfigure.objets.Remove(k)
            For l = k To myfigure.objets.Count
              If myfigure.objets.Item(l).order <> -2 Then myfigure.objets.Item(l).order = myfigure.objets.Item(l).order - 1
            Next
          End If
        End If
      End With
    Next k
    For k = 1 To myfigure.objets.Count
      With CType(myfigure.objets.Item(k), Objet)
        ' Sides detached from a polygone_r lose their type_parent, so the relinking at the end
        ' stops at them instead of attaching them to a polygon again.
        If .type_parent = "polygone_r" And .ordre_parent = 0 Then
          myfigure.objets.Item(k).type_parent = ""
        End If
      End With
    Next
    For k = myfigure.objets.Count To 1 Step -1
      With CType(myfigure.objets.Item(k), Objet)
        sauv = 0
        'suppress and recreate "cercle_3_points" with 4 points
        If (.type = "cercle_3_points" Or .type = "mediatrice" Or .type = "bissectrice" Or .type = "parallele" Or .type = "perpendiculaire") And (.point_fin - .point_debut < 3) Then
          ' Constructions left with fewer than four points are split into one point object per
          ' remaining point. The objects after k are buffered, k and everything after it are
          ' removed, the new point objects are appended from k on, and the buffer is re-appended.
          Dim tampon_objet As New Objet_S
          For j = k + 1 To myfigure.objets.Count
            tampon_objet.Add_Objet(myfigure.objets.Item(j))
          Next
          For j = myfigure.objets.Count To k Step -1
            myfigure.objets.Remove(j)
          Next
          ' A gap of 1 gives two point objects and sauv = 1; a gap of 2 gives three and sauv = 2.
          ' Example: a cercle_3_points at k = 5 left with points 10..12 becomes point objects 5, 6
          ' and 7 on points 10, 11 and 12, and each buffered order rises by 2. With a single point
          ' left, neither branch runs and object k is dropped without replacement.
          If (.point_fin - .point_debut = 1) Then
            sauv = 1
            ' Add_Objet appends, so the new object lands at k, and each point's .o is set to the
            ' new object that now owns it.
            myfigure.Add_Objet("point")
            myfigure.objets.Item(k).point_debut = .point_debut
            myfigure.objets.Item(k).point_fin = .point_debut
            myfigure.points.Item(.point_debut).o = myfigure.objets.Item(myfigure.objets.Count)
            myfigure.Add_Objet("point")
            myfigure.objets.Item(k + 1).point_debut = .point_debut + 1
            myfigure.objets.Item(k + 1).point_fin = .point_debut + 1
            myfigure.points.Item(.point_debut + 1).o = myfigure.objets.Item(myfigure.objets.Count)
          ElseIf .point_fin - .point_debut = 2 Then
            sauv = 2
            myfigure.Add_Objet("point")
            myfigure.objets.Item(k).point_debut = .point_debut
            myfigure.objets.Item(k).point_fin = .point_debut
            myfigure.points.Item(.point_debut).o = myfigure.objets.Item(myfigure.objets.Count)
            myfigure.Add_Objet("point")
            myfigure.objets.Item(k + 1).point_debut = .point_debut + 1
            myfigure.objets.Item(k + 1).point_fin = .point_debut + 1
            myfigure.points.Item(.point_debut + 1).o = myfigure.objets.Item(myfigure.objets.Count)
            myfigure.Add_Objet("point")
            myfigure.objets.Item(k + 2).point_debut = .point_debut + 2
            myfigure.objets.Item(k + 2).point_fin = .point_debut + 2
            myfigure.points.Item(.point_debut + 2).o = myfigure.objets.Item(myfigure.objets.Count)
          End If
          ' sauv is the number of extra objects inserted, so the buffered objects' orders rise by
          ' it to match their new positions.
          For j = 1 To tampon_objet.objets.Count
            tampon_objet.objets.Item(j).order = tampon_objet.objets.Item(j).order + sauv
            myfigure.objets.Add(tampon_objet.objets.Item(j))
          Next
        Else
          'suppress and recreate "cote" with 2 points
          If .type = "cote" And .order <= -2 Then
            ' A marked cote is split the same way: with one point it becomes one point object
            ' (sauv = 0), with two it becomes two (sauv = 1).
            Dim tampon_objet As New Objet_S
            For j = k + 1 To myfigure.objets.Count
              tampon_objet.Add_Objet(myfigure.objets.Item(j))
            Next
            For j = myfigure.objets.Count To k Step -1
              myfigure.objets.Remove(j)
            Next
            If .point_fin = .point_debut Then
              sauv = 0
              myfigure.Add_Objet("point")
              myfigure.objets.Item(k).point_debut = .point_debut
              myfigure.objets.Item(k).point_fin = .point_debut
              myfigure.points.Item(.point_debut).o = myfigure.objets.Item(myfigure.objets.Count)
            ElseIf .point_fin = .point_debut + 1 Then
              sauv = 1
              myfigure.Add_Objet("point")
              myfigure.objets.Item(k).point_debut = .point_debut
              myfigure.objets.Item(k).point_fin = .point_debut
              myfigure.points.Item(.point_debut).o = myfigure.objets.Item(myfigure.objets.Count)
              myfigure.Add_Objet("point")
              myfigure.objets.Item(k + 1).point_debut = .point_debut + 1
              myfigure.objets.Item(k + 1).point_fin = .point_debut + 1
              myfigure.points.Item(.point_debut + 1).o = myfigure.objets.Item(myfigure.objets.Count)
            End If
            For j = 1 To tampon_objet.objets.Count
              tampon_objet.objets.Item(j).order = tampon_objet.objets.Item(j).order + sauv
              myfigure.objets.Add(tampon_objet.objets.Item(j))
            Next
          End If
        End If
      End With
    Next k
    'suppress point linked to another different point
    For k = myfigure.objets.Count To 1 Step -1
      With CType(myfigure.objets.Item(k), Objet)
        Dim c1 As Point_Figure
        c1 = myfigure.points.Item(.point_debut)
        ' A point object whose point refers to the same point as an earlier point is redundant, so
        ' the object and its point are removed. point_debut > 1 ensures there is an earlier point
        ' to compare with, and ok stops the search after the first match.
        If .type = "point" And .point_debut > 1 Then
          Dim ok As Boolean
          ok = False
          For l = .point_debut - 1 To 1 Step -1
            If Not ok Then
              If CType(myfigure.points.Item(l), Point_Figure).order = c1.order Then
                ok = True
                Dim tampon_objet As New Objet_S
                delete_label_aire_distance(k)
                ' Removing object k lowers later orders by one and shifts later point ranges by
                ' one when point_debut is at least k. The collection is then rebuilt through a
                ' buffer without k.
                For j = k + 1 To myfigure.objets.Count
                  'moins 1 a partir decla a cause de la supression d'un point a 
                  myfigure.objets.Item(j).order = myfigure.objets.Item(j).order - 1
                  If myfigure.objets.Item(j).point_debut >= (k) Then
                    myfigure.objets.Item(j).point_debut = myfigure.objets.Item(j).point_debut - 1
                    myfigure.objets.Item(j).point_fin = myfigure.objets.Item(j).point_fin - 1
                  End If
                  tampon_objet.Add_Objet(myfigure.objets.Item(j))
                Next
                For j = myfigure.objets.Count To k Step -1
                  myfigure.objets.Remove(j)
                Next
                For j = 1 To tampon_objet.objets.Count
                  myfigure.objets.Add(tampon_objet.objets.Item(j))
                Next
                Dim tampon_point As New Point_Figure_S
                'suppress point label
                n1 = .point_debut
                delete_label_etiquette(n1)
                ' renumber point label if necessary
                For j = n1 + 1 To myfigure.points.Count
                  ' Removing point n1 moves every later point down one. Each later point that
                  ' refers to itself (order = j) is lowered to j - 1, together with every later
                  ' point that refers to it. The points collection is then rebuilt from the buffer
                  ' without n1.
                  If myfigure.points.Item(j).order = j Then
                    For k1 = j + 1 To myfigure.points.Count
                      'find any point reference to point "j"
                      With CType(myfigure.points.Item(k1), Point_Figure)
                        If .order = j Then
                          myfigure.points.Item(k1).order = myfigure.points.Item(k1).order - 1
                        End If
                      End With
                    Next
                    myfigure.points.Item(j).order = myfigure.points.Item(j).order - 1
                  End If
                  tampon_point.Add_Point(myfigure.points.Item(j))
                Next
                For j = myfigure.points.Count To n1 Step -1
                  myfigure.points.Remove(j)
                Next
                For j = 1 To tampon_point.points.Count
                  myfigure.points.Add(tampon_point.points.Item(j))
                Next
              End If
            End If
          Next
        End If
      End With
    Next
    'suppress point linked to point
    For k = myfigure.objets.Count To 1 Step -1
      With CType(myfigure.objets.Item(k), Objet)
        Dim c1 As Point_Figure
        c1 = myfigure.points.Item(.point_debut)
        If .type = "point" Then
          For l = k - 1 To 1 Step -1
            'find objet "point" same as object k but
            Dim o_l As Objet
            o_l = myfigure.objets.Item(l)
            Dim p_l As Point_Figure
            p_l = myfigure.points.Item(o_l.point_debut)
            ' This is the same removal as above, matched instead on an earlier point object whose
            ' start point has the same order; Exit For ends the search after the first match.
            If o_l.type = "point" And p_l.order = c1.order Then
              Dim tampon_objet As New Objet_S
              delete_label_aire_distance(k)
              For j = k + 1 To myfigure.objets.Count
                'moins 1 a partir decla a cause de la supression d'un point a 
                myfigure.objets.Item(j).order = myfigure.objets.Item(j).order - 1
                If myfigure.objets.Item(j).point_debut >= (k) Then
                  myfigure.objets.Item(j).point_debut = myfigure.objets.Item(j).point_debut - 1
                  myfigure.objets.Item(j).point_fin = myfigure.objets.Item(j).point_fin - 1
                End If
                tampon_objet.Add_Objet(myfigure.objets.Item(j))
              Next
              For j = myfigure.objets.Count To k Step -1
                myfigure.objets.Remove(j)
              Next
              For j = 1 To tampon_objet.objets.Count
                myfigure.objets.Add(tampon_objet.objets.Item(j))
              Next
              Dim tampon_point As New Point_Figure_S
              'suppress point label
              n1 = .point_debut
              delete_label_etiquette(n1)
              ' renumber point label if necessary
              For j = n1 + 1 To myfigure.points.Count
                If myfigure.points.Item(j).order = j Then
                  For k1 = j + 1 To myfigure.points.Count
                    'find any point reference to point "j"
                    With CType(myfigure.points.Item(k1), Point_Figure)
                      If .order = j Then
                        myfigure.points.Item(k1).order = myfigure.points.Item(k1).order - 1
                      End If
                    End With
                  Next
                  myfigure.points.Item(j).order = myfigure.points.Item(j).order - 1
                End If
                tampon_point.Add_Point(myfigure.points.Item(j))
              Next
              For j = myfigure.points.Count To n1 Step -1
                myfigure.points.Remove(j)
              Next
              For j = 1 To tampon_point.points.Count
                myfigure.points.Add(tampon_point.points.Item(j))
              Next
              Exit For
            End If
          Next
        End If
      End With
    Next
    For j = 1 To myfigure.objets.Count
      With CType(myfigure.objets.Item(j), Objet)
        If .type = "polygone" Or .type = "polygone_r" Or .type = "triangle" Then
          ' Each polygon walks back over the objects just before it while they carry a
          ' type_parent, and sets their ordre_parent to the polygon's renumbered order. The first
          ' object without a type_parent ends the walk.
          For l = j - 1 To 1 Step -1
            With CType(myfigure.objets.Item(l), Objet)
              If .type_parent = "" Or .type_parent = Nothing Then
                Exit For
              End If
              .ordre_parent = myfigure.objets.Item(j).order
            End With
          Next
        End If
      End With
    Next
    ' The selection is emptied so nothing points at removed entries, then the figure is repainted
    ' from the compacted lists.
    Timer_Select.Enabled = False
    objects_selected = New Objet_S
    PictureBox1.Refresh()
    Redraw_Figure(True, "", False)
end_sub:
  End Sub

End Class
