' Builds and shows a small child panel over the drawing that names, one label per item, the figure
' items near a clicked point, so the user can pick between them. The panel is a new Pannel_Object
' each call, stored in mypannelobject and flagged by PannelObjectIsDisplayed. Which source
' supplies the items depends on the form-level WhatMessage string: close_objects for object,
' segment or line queries; close_intersections for intersection queries; or the current composite
' objet_s_courant when select_intersection is set. Each item's type goes through Get_Label_Text,
' and the panel is then placed at the point, offset by the label gaps and the picture box
' position.
Option Strict Off
Option Explicit On
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' p is the clicked point in picture-box coordinates (xx, yy); it is used only at the end to
	''' place the panel. Up to six labels can be filled, and unused ones are hidden.
	''' </summary>
	Public Sub Show_Pannel_Object(ByVal p As Point_Figure)
		' A fresh panel is made on every call, so labels hidden on a previous call start out
		' visible again, and mypannelobject then refers only to this newest panel.
		mypannelobject = New Pannel_Object
		' A form must stop being top-level before it can be given a parent control; WinForms
		' throws an exception if Parent is set on a top-level form.
		mypannelobject.TopLevel = False 'make it a child of this form
		mypannelobject.Parent = Me
		' Brings the panel in front of the form's other child controls, such as PictureBox1, so it
		' is not drawn underneath the figure.
		mypannelobject.BringToFront()
		' Set before the labels are filled, so the flag is already true by the time Show is
		' reached.
		PannelObjectIsDisplayed = True

		' Object, segment and line queries all read the same close_objects list; only the label
		' source differs, and that depends on the current operation.
		If WhatMessage = "WhatObject" Or WhatMessage = "WhatSegment" Or WhatMessage = "WhatLine" Then
			Dim own_type As Boolean
			own_type = True
			' For style, colour, show/hide and area operations, an item is labelled by its
			' parent's type when it has one, presumably because those operations act on the whole
			' parent figure. For any other operation own_type stays True and the item's own type
			' is always used.
			If MDIParent1.type_d_operation = "appliquer_type_trait" Or MDIParent1.type_d_operation = "appliquer_epaisseur_trait" _
			Or MDIParent1.type_d_operation = "appliquer_couleur_trait" Or MDIParent1.type_d_operation = "appliquer_couleur_remplissage" Or MDIParent1.type_d_operation = "cacher_montrer" Or MDIParent1.type_d_operation = "mesure_d_aire" Then own_type = False
			' The collection is indexed from 1. Each branch fills labels 1..Count and hides the
			' rest, e.g. Count = 3 fills Label1 to Label3 and hides Label4 to Label6. A count of
			' 1, or above 6, matches no branch, so every label keeps its state from construction.
			If close_objects.objets.Count = 2 Then
				' The parent type is used only when both conditions hold: the operation is not
				' own_type and type_parent holds a value. Otherwise the item's own type is shown.
				' The same test is repeated for every item below.
				If Not own_type And close_objects.objets(1).type_parent <> Nothing Then
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type_parent)
				Else
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type)
				End If
				If Not own_type And close_objects.objets(2).type_parent <> Nothing Then
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type_parent)
				Else
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type)
				End If
				' With two items, four labels would otherwise stay visible with whatever text they
				' were constructed with.
				mypannelobject.Label3.Visible = False
				mypannelobject.Label4.Visible = False
				mypannelobject.Label5.Visible = False
				mypannelobject.Label6.Visible = False
			ElseIf close_objects.objets.Count = 3 Then
				If Not own_type And close_objects.objets(1).type_parent <> Nothing Then
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type_parent)
				Else
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type)
				End If
				If Not own_type And close_objects.objets(2).type_parent <> Nothing Then
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type_parent)
				Else
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type)
				End If
				If Not own_type And close_objects.objets(3).type_parent <> Nothing Then
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type_parent)
				Else
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type)
				End If
				mypannelobject.Label4.Visible = False
				mypannelobject.Label5.Visible = False
				mypannelobject.Label6.Visible = False
			ElseIf close_objects.objets.Count = 4 Then
				If Not own_type And close_objects.objets(1).type_parent <> Nothing Then
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type_parent)
				Else
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type)
				End If
				If Not own_type And close_objects.objets(2).type_parent <> Nothing Then
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type_parent)
				Else
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type)
				End If
				If Not own_type And close_objects.objets(3).type_parent <> Nothing Then
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type_parent)
				Else
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type)
				End If
				If Not own_type And close_objects.objets(4).type_parent <> Nothing Then
					mypannelobject.Label4.Text = Get_Label_Text(close_objects.objets(4).type_parent)
				Else
					mypannelobject.Label4.Text = Get_Label_Text(close_objects.objets(4).type)
				End If
				mypannelobject.Label5.Visible = False
				mypannelobject.Label6.Visible = False
			ElseIf close_objects.objets.Count = 5 Then
				If Not own_type And close_objects.objets(1).type_parent <> Nothing Then
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type_parent)
				Else
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type)
				End If
				If Not own_type And close_objects.objets(2).type_parent <> Nothing Then
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type_parent)
				Else
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type)
				End If
				If Not own_type And close_objects.objets(3).type_parent <> Nothing Then
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type_parent)
				Else
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type)
				End If
				If Not own_type And close_objects.objets(4).type_parent <> Nothing Then
					mypannelobject.Label4.Text = Get_Label_Text(close_objects.objets(4).type_parent)
				Else
					mypannelobject.Label4.Text = Get_Label_Text(close_objects.objets(4).type)
				End If
				If Not own_type And close_objects.objets(5).type_parent <> Nothing Then
					mypannelobject.Label5.Text = Get_Label_Text(close_objects.objets(5).type_parent)
				Else
					mypannelobject.Label5.Text = Get_Label_Text(close_objects.objets(5).type)
				End If
				mypannelobject.Label6.Visible = False
			ElseIf close_objects.objets.Count = 6 Then
				If Not own_type And close_objects.objets(1).type_parent <> Nothing Then
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type_parent)
				Else
					mypannelobject.Label1.Text = Get_Label_Text(close_objects.objets(1).type)
				End If
				If Not own_type And close_objects.objets(2).type_parent <> Nothing Then
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type_parent)
				Else
					mypannelobject.Label2.Text = Get_Label_Text(close_objects.objets(2).type)
				End If
				If Not own_type And close_objects.objets(3).type_parent <> Nothing Then
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type_parent)
				Else
					mypannelobject.Label3.Text = Get_Label_Text(close_objects.objets(3).type)
				End If
				If Not own_type And close_objects.objets(4).type_parent <> Nothing Then
					mypannelobject.Label4.Text = Get_Label_Text(close_objects.objets(4).type_parent)
				Else
					mypannelobject.Label4.Text = Get_Label_Text(close_objects.objets(4).type)
				End If
				If Not own_type And close_objects.objets(5).type_parent <> Nothing Then
					mypannelobject.Label5.Text = Get_Label_Text(close_objects.objets(5).type_parent)
				Else
					mypannelobject.Label5.Text = Get_Label_Text(close_objects.objets(5).type)
				End If
				If Not own_type And close_objects.objets(6).type_parent <> Nothing Then
					mypannelobject.Label6.Text = Get_Label_Text(close_objects.objets(6).type_parent)
				Else
					mypannelobject.Label6.Text = Get_Label_Text(close_objects.objets(6).type)
				End If

			End If
		ElseIf WhatMessage = "WhatIntersection" Then
			' Each entry in objets_s is itself a group, and only the type of its first object is
			' shown. As in the object branch, counts outside 2 to 6 leave the labels untouched.
			If close_intersections.objets_s.Count = 2 Then
				Dim o1 As Objet_S
				Dim o2 As Objet_S
				o1 = close_intersections.objets_s.Item(1)
				o2 = close_intersections.objets_s.Item(2)
				' o1.objets(1) assumes every intersection group holds at least one object; the
				' parent-type rule above does not apply here.
				mypannelobject.Label1.Text = Get_Label_Text(o1.objets(1).type)
				mypannelobject.Label2.Text = Get_Label_Text(o2.objets(1).type)
				mypannelobject.Label3.Visible = False
				mypannelobject.Label4.Visible = False
				mypannelobject.Label5.Visible = False
				mypannelobject.Label6.Visible = False

			ElseIf close_intersections.objets_s.Count = 3 Then
				Dim o1 As Objet_S
				Dim o2 As Objet_S
				Dim o3 As Objet_S
				o1 = close_intersections.objets_s.Item(1)
				o2 = close_intersections.objets_s.Item(2)
				o3 = close_intersections.objets_s.Item(3)
				mypannelobject.Label1.Text = Get_Label_Text(o1.objets(1).type)
				mypannelobject.Label2.Text = Get_Label_Text(o2.objets(1).type)
				mypannelobject.Label3.Text = Get_Label_Text(o3.objets(1).type)
				mypannelobject.Label4.Visible = False
				mypannelobject.Label5.Visible = False
				mypannelobject.Label6.Visible = False
			ElseIf close_intersections.objets_s.Count = 4 Then
				Dim o1 As Objet_S
				Dim o2 As Objet_S
				Dim o3 As Objet_S
				Dim o4 As Objet_S
				o1 = close_intersections.objets_s.Item(1)
				o2 = close_intersections.objets_s.Item(2)
				o3 = close_intersections.objets_s.Item(3)
				o4 = close_intersections.objets_s.Item(4)
				mypannelobject.Label1.Text = Get_Label_Text(o1.objets(1).type)
				mypannelobject.Label2.Text = Get_Label_Text(o2.objets(1).type)
				mypannelobject.Label3.Text = Get_Label_Text(o3.objets(1).type)
				mypannelobject.Label4.Text = Get_Label_Text(o4.objets(1).type)
				mypannelobject.Label5.Visible = False
				mypannelobject.Label6.Visible = False
			ElseIf close_intersections.objets_s.Count = 5 Then
				Dim o1 As Objet_S
				Dim o2 As Objet_S
				Dim o3 As Objet_S
				Dim o4 As Objet_S
				Dim o5 As Objet_S
				o1 = close_intersections.objets_s.Item(1)
				o2 = close_intersections.objets_s.Item(2)
				o3 = close_intersections.objets_s.Item(3)
				o4 = close_intersections.objets_s.Item(4)
				o5 = close_intersections.objets_s.Item(5)
				mypannelobject.Label1.Text = Get_Label_Text(o1.objets(1).type)
				mypannelobject.Label2.Text = Get_Label_Text(o2.objets(1).type)
				mypannelobject.Label3.Text = Get_Label_Text(o3.objets(1).type)
				mypannelobject.Label4.Text = Get_Label_Text(o4.objets(1).type)
				mypannelobject.Label5.Text = Get_Label_Text(o5.objets(1).type)
				mypannelobject.Label6.Visible = False
			ElseIf close_intersections.objets_s.Count = 6 Then
				Dim o1 As Objet_S
				Dim o2 As Objet_S
				Dim o3 As Objet_S
				Dim o4 As Objet_S
				Dim o5 As Objet_S
				Dim o6 As Objet_S
				o1 = close_intersections.objets_s.Item(1)
				o2 = close_intersections.objets_s.Item(2)
				o3 = close_intersections.objets_s.Item(3)
				o4 = close_intersections.objets_s.Item(4)
				o5 = close_intersections.objets_s.Item(5)
				o6 = close_intersections.objets_s.Item(6)
				mypannelobject.Label1.Text = Get_Label_Text(o1.objets(1).type)
				mypannelobject.Label2.Text = Get_Label_Text(o2.objets(1).type)
				mypannelobject.Label3.Text = Get_Label_Text(o3.objets(1).type)
				mypannelobject.Label4.Text = Get_Label_Text(o4.objets(1).type)
				mypannelobject.Label5.Text = Get_Label_Text(o5.objets(1).type)
				mypannelobject.Label6.Text = Get_Label_Text(o6.objets(1).type)
			End If
		Else
			' Any other WhatMessage falls through to here. Labels are filled only when
			' select_intersection is set; otherwise the panel shows with the labels as
			' constructed.
			If select_intersection Then
				' Only odd counts from 3 to 13 are handled, and only the even positions 2, 4, 6, …
				' are listed. A count of 2n+1 gives n labels, e.g. 7 items give items 2, 4 and 6
				' in Label1 to Label3. The odd positions are never shown, and even counts match no
				' branch.
				If objet_s_courant.objets.Count = 3 Then
					Dim o1 As Objet
					' With three items, only the middle one (position 2) is named, so a single
					' label is shown.
					o1 = objet_s_courant.objets.Item(2)
					mypannelobject.Label1.Text = Get_Label_Text(o1.type)
					mypannelobject.Label2.Visible = False
					mypannelobject.Label3.Visible = False
					mypannelobject.Label4.Visible = False
					mypannelobject.Label5.Visible = False
					mypannelobject.Label6.Visible = False


				ElseIf objet_s_courant.objets.Count = 5 Then
					Dim o1 As Objet
					Dim o2 As Objet
					o1 = objet_s_courant.objets.Item(2)
					o2 = objet_s_courant.objets.Item(4)
					mypannelobject.Label1.Text = Get_Label_Text(o1.type)
					mypannelobject.Label2.Text = Get_Label_Text(o2.type)
					mypannelobject.Label3.Visible = False
					mypannelobject.Label4.Visible = False
					mypannelobject.Label5.Visible = False
					mypannelobject.Label6.Visible = False
				ElseIf objet_s_courant.objets.Count = 7 Then
					Dim o1 As Objet
					Dim o2 As Objet
					Dim o3 As Objet

					o1 = objet_s_courant.objets.Item(2)
					o2 = objet_s_courant.objets.Item(4)
					o3 = objet_s_courant.objets.Item(6)
					mypannelobject.Label1.Text = Get_Label_Text(o1.type)
					mypannelobject.Label2.Text = Get_Label_Text(o2.type)
					mypannelobject.Label3.Text = Get_Label_Text(o3.type)
					mypannelobject.Label4.Visible = False
					mypannelobject.Label5.Visible = False
					mypannelobject.Label6.Visible = False
				ElseIf objet_s_courant.objets.Count = 9 Then
					Dim o1 As Objet
					Dim o2 As Objet
					Dim o3 As Objet
					Dim o4 As Objet
					o1 = objet_s_courant.objets.Item(2)
					o2 = objet_s_courant.objets.Item(4)
					o3 = objet_s_courant.objets.Item(6)
					o4 = objet_s_courant.objets.Item(8)
					mypannelobject.Label1.Text = Get_Label_Text(o1.type)
					mypannelobject.Label2.Text = Get_Label_Text(o2.type)
					mypannelobject.Label3.Text = Get_Label_Text(o3.type)
					mypannelobject.Label4.Text = Get_Label_Text(o4.type)
					mypannelobject.Label5.Visible = False
					mypannelobject.Label6.Visible = False
				ElseIf objet_s_courant.objets.Count = 11 Then
					Dim o1 As Objet
					Dim o2 As Objet
					Dim o3 As Objet
					Dim o4 As Objet
					Dim o5 As Objet
					o1 = objet_s_courant.objets.Item(2)
					o2 = objet_s_courant.objets.Item(4)
					o3 = objet_s_courant.objets.Item(6)
					o4 = objet_s_courant.objets.Item(8)
					o5 = objet_s_courant.objets.Item(10)
					mypannelobject.Label1.Text = Get_Label_Text(o1.type)
					mypannelobject.Label2.Text = Get_Label_Text(o2.type)
					mypannelobject.Label3.Text = Get_Label_Text(o3.type)
					mypannelobject.Label4.Text = Get_Label_Text(o4.type)
					mypannelobject.Label5.Text = Get_Label_Text(o5.type)
					mypannelobject.Label6.Visible = False
				ElseIf objet_s_courant.objets.Count = 13 Then
					Dim o1 As Objet
					Dim o2 As Objet
					Dim o3 As Objet
					Dim o4 As Objet
					Dim o5 As Objet
					Dim o6 As Objet
					o1 = objet_s_courant.objets.Item(2)
					o2 = objet_s_courant.objets.Item(4)
					o3 = objet_s_courant.objets.Item(6)
					o4 = objet_s_courant.objets.Item(8)
					o5 = objet_s_courant.objets.Item(10)
					o6 = objet_s_courant.objets.Item(12)
					mypannelobject.Label1.Text = Get_Label_Text(o1.type)
					mypannelobject.Label2.Text = Get_Label_Text(o2.type)
					mypannelobject.Label3.Text = Get_Label_Text(o3.type)
					mypannelobject.Label4.Text = Get_Label_Text(o4.type)
					mypannelobject.Label5.Text = Get_Label_Text(o5.type)
					mypannelobject.Label6.Text = Get_Label_Text(o6.type)
				End If
			End If
		End If
		' p is relative to the picture box, so PictureBox1's location is added to convert it to
		' form coordinates, since the panel is a child of the form. label_gap_x and label_gap_y
		' shift the panel away from the point, e.g. p = (100, 50), gaps (10, 10) and the box at
		' (20, 30) place it at (130, 90).
		mypannelobject.Location = New Point(p.xx + label_gap_x + PictureBox1.Location.X, p.yy + label_gap_y + PictureBox1.Location.Y)
		' Shown only after its text, visibility and location are final, so it appears in its
		' finished state.
		mypannelobject.Show()
	End Sub
End Class
