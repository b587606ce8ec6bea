' Builds the image of a figure object under a rotation or a translation by appending new points
' and objects, not by moving existing ones. Add_Rotation dispatches on the object's type. It
' rotates each defining point through the point-level Add_Rotation overload and reads every result
' back as the last entry of points. It then registers a new object over those indexes and calls
' appliquer_attributs_objet. Add_Translation offsets a point by a vector object and records that
' vector and source point on the new point. Both rely on points and objets being 1-based and on
' new entries landing at the end.
Option Strict Off
Option Explicit On

Partial Public Class Figure
	
	
	''' <summary>
	''' n is a 1-based index into objets. Values outside 1..objets.Count, or types not handled
	''' below, add nothing.
	''' </summary>
	Sub Add_Rotation(ByVal n As Integer, ByVal point As Integer, ByVal param As Integer)
        If n > 0 And n <= objets.Count Then
            Dim t As Objet
            t = objets(n)
            If t.type = "polygone" Then
                Dim tab As New Point_Figure_S
                Dim i As Integer
                Dim nb As Integer
                Dim t3 As Point_Figure
                ' Vertices sit at every second index of the object's point range. For
                ' point_debut=10 and point_fin=15, nb is (15-10+1)/2 = 3, so points 10, 12 and 14
                ' are rotated.
                nb = (t.point_fin - t.point_debut + 1) / 2
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                tab.Add_Point(points.Item(points.Count))
                ' t3 keeps the first rotated vertex so it can be appended again after the loop,
                ' closing the vertex list.
                t3 = points.Item(points.Count)
                For i = 1 To nb - 1
                    Call Add_Rotation(points.Item(t.point_debut + 2 * i), point, param, "figure")
                    tab.Add_Point(points.Item(points.Count))
                Next i
                tab.Add_Point(t3)
                Call Add_Objet("polygone", tab, Nothing)
                Call appliquer_attributs_objet()
            ElseIf t.type = "polygone_r" Then
                Dim tab As New Point_Figure_S
                Dim i As Integer
                Dim nb As Integer
                Dim t3 As Point_Figure
                ' Here point_fin is not a vertex. For point_debut=10 and point_fin=16, nb is 3, so
                ' vertices 10, 12 and 14 are rotated and point 16 is handled separately.
                nb = (t.point_fin - t.point_debut) / 2
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                tab.Add_Point(points.Item(points.Count))
                t3 = points.Item(points.Count)
                For i = 1 To nb - 1
                    Call Add_Rotation(points.Item(t.point_debut + 2 * i), point, param, "figure")
                    tab.Add_Point(points.Item(points.Count))
                Next i
                ' The rotated point_fin goes to Add_Objet as its third argument, outside the
                ' closed vertex list in tab.
                Call Add_Rotation(points.Item(t.point_fin), point, param, "figure")
                tab.Add_Point(t3)
                Call Add_Objet("polygone_r", tab, points.Item(points.Count))
                Call appliquer_attributs_objet()
            ElseIf t.type = "triangle" Then
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                Call Add_Rotation(points.Item(t.point_debut + 1), point, param, "figure")
                Call Add_Rotation(points.Item(t.point_debut + 2), point, param, "figure")
                ' These indexes are the three points appended by the rotations just above.
                Call Add_Objet("triangle", points.Count - 2, points.Count - 1, points.Count, "")
                Call appliquer_attributs_objet()
            ElseIf t.type = "point" Then
                ' Unlike the other branches, no "figure" argument is passed, so the overload's
                ' default fourth argument applies.
                Call Add_Rotation(points.Item(t.point_debut), point, param)
                Call appliquer_attributs_objet()
            ElseIf t.type = "milieu" Then
                ' Only point_fin of a milieu object is rotated.
                Call Add_Rotation(points.Item(t.point_fin), point, param)
                Call appliquer_attributs_objet()
            ElseIf (t.type = "segment") Or (t.type = "vecteur") Then
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                Call Add_Rotation(points.Item(t.point_fin), point, param, "figure")
                ' The new object takes the type of the source, so a vecteur stays a vecteur.
                Call Add_Objet(t.type, points.Count - 1, points.Count, 0, "")
                Call appliquer_attributs_objet()
            ElseIf t.type = "droite" Then
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                ' Each rotated point of a droite is marked as construction as soon as it is
                ' appended.
                points(points.Count).construction = True
                Call Add_Rotation(points.Item(t.point_fin), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Objet(t.type, points.Count - 1, points.Count, 0, "")
                ' Flags are set again after Add_Objet. The indexes are counted from the end of
                ' points at that moment.
                points(points.Count - 1).construction = True
                points(points.Count).construction = True
                Call appliquer_attributs_objet()
            ElseIf (t.type = "demi_droite") Or (t.type = "cercle") Then
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                Call Add_Rotation(points.Item(t.point_fin), point, param, "figure")
                ' Only the second rotated point of a demi_droite or cercle is marked as
                ' construction.
                points(points.Count).construction = True
                Call Add_Objet(t.type, points.Count - 1, points.Count, 0, "")
                points(points.Count).construction = True
                Call appliquer_attributs_objet()
            ElseIf t.type = "mediatrice" Then
                ' A mediatrice is rebuilt from the last two points of its range.
                Call Add_Rotation(points.Item(t.point_fin - 1), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Rotation(points.Item(t.point_fin), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Objet(t.type, points.Count - 1, points.Count, 0, "")
                ' Count-3 reaches back beyond the two rotated points, so which point it marks
                ' depends on how many points Add_Objet appended.
                points(points.Count - 3).construction = True
                points(points.Count - 1).construction = True
                points(points.Count).construction = True
                Call appliquer_attributs_objet()
            ElseIf (t.type = "parallele") Or (t.type = "perpendiculaire") Or (t.type = "bissectrice") Then
                ' Point point_debut+1 is skipped. The new object is built from the images of
                ' point_debut, point_debut+2 and point_debut+3.
                Call Add_Rotation(points.Item(t.point_debut), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Rotation(points.Item(t.point_debut + 2), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Rotation(points.Item(t.point_debut + 3), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Objet(t.type, points.Count - 2, points.Count - 1, points.Count, "")
                points(points.Count - 3).construction = True
                points(points.Count - 1).construction = True
                points(points.Count).construction = True
                Call appliquer_attributs_objet()
            ElseIf t.type = "cercle_3_points" Then
                ' A cercle_3_points is rebuilt from point_debut+1 to point_debut+3, leaving
                ' point_debut out.
                Call Add_Rotation(points.Item(t.point_debut + 1), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Rotation(points.Item(t.point_debut + 2), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Rotation(points.Item(t.point_debut + 3), point, param, "figure")
                points(points.Count).construction = True
                Call Add_Objet(t.type, points.Count - 2, points.Count - 1, points.Count, "")
                points(points.Count - 2).construction = True
                points(points.Count - 1).construction = True
                points(points.Count).construction = True
                Call appliquer_attributs_objet()
            End If
        End If
	End Sub
	
	''' <summary>
	''' Creates the image of point q under the translation by vector object n. A q with order -1 is
	''' first added to the figure. A non-empty str skips the duplicate check.
	''' </summary>
	Sub Add_Translation(ByVal q As Point_Figure, ByVal n As Integer, Optional ByVal str As String = "")
		
		Dim i As Integer
        Dim t1, t As Objet
        Dim p1, p2, p4, p5 As Point_Figure
        Dim t2 As Objet
        Dim p3 As Point_Figure
        Dim t_S As Objet_S
		Dim flag As Boolean
		
		p5 = New Point_Figure
		t_S = New Objet_S
		flag = True
		
		
		' Scans every point object for one already produced by this same vector and source point.
		' A match clears flag, so nothing is created.
		If Not q.order = - 1 And str = "" Then
            For i = 1 To objets.Count
                If flag Then
                    t1 = objets.Item(i)
                    If Not t1.transform.objets.Count = 0 And t1.type = "point" Then
                        t2 = t1.transform.objets.Item(1)
                        p3 = t1.transform.objets.Item(2)
                        ' The comparison reads transform item 1 as the translation object and item
                        ' 2 as the source point. This is the same layout that t_S receives below.
                        If (p3.order = q.order) And (t2.order = n) And (t2.type = "translation") Then
                            flag = False
                        End If
                    End If
                End If
            Next i
        End If
		
		
		' Only a valid index with no existing duplicate proceeds.
		If n > 0 And n <= objets.Count And flag Then
            t = objets.Item(n)
            ' t is rebound to New Objet(t) before its type is changed to "translation" and stored
            ' in t_S.
            t = New Objet(t)
            
            If t.type = "vecteur" Then
                p1 = points.Item(t.point_debut)
                p2 = points.Item(t.point_debut + 1)
                
                p1 = New Point_Figure(p1)
                p2 = New Point_Figure(p2)
                
                t.type = "translation"
                t_S.Add_Objet(t)
				
				' An order of -1 marks q as not yet in the figure. It is added, and the point it
				' produced is used as the source.
				If q.order = - 1 Then
                    Call Add_Objet(q)
                    appliquer_attributs_objet()
                    p4 = points.Item(points.Count)
                Else
                    p4 = q
                End If
                
                p4 = New Point_Figure(p4)
                t_S.Add_Objet(p4)
                
                ' The new point is the source plus the vector's second point minus its first. For
                ' p1=(1,2), p2=(4,6) and p4=(10,10), p5 becomes (13,14).
                p5.xx = p4.xx + p2.xx - p1.xx
                p5.yy = p4.yy + p2.yy - p1.yy
                p5.old_xx = p5.xx
                p5.old_yy = p5.yy
                p5 = New Point_Figure(p5)
                Add_Objet(p5)
                
				' The record goes on the object just added for p5. The duplicate scan at the top
				' reads it on later calls.
				objets.Item(objets.Count).transform = t_S
				appliquer_attributs_objet()
				
			End If
		End If
		
		
	End Sub
	
	
End Class
