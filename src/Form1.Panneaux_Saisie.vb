' Manages the transient input overlays on this form: it clears the status message and opens point
' or label-entry panels near a figure point. Each Show method builds a fresh non-top-level child
' form parented here, sets its displayed flag, and positions it from the point's xx and yy plus
' the label gap offsets.
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	

#Region " Windows Form Designer generated code "
	
#End Region


    Public Sub Release_Label_Message()
        ' Acts only when text is present, so clearing an empty label skips repositioning.
        If Me.label_message.Text <> "" Then
            Me.label_message.Text = ""
            Me.label_message.Visible = False
            WhatMessage = ""
            put_position_form1()
        End If
    End Sub

    Public Sub Show_Pannel_Point(ByVal p As Point_Figure)
        mypannelpoint = New Pannel_Point()
        mypannelpoint.TopLevel = False
        mypannelpoint.Parent = Me
        mypannelpoint.BringToFront()
        PannelPointIsDisplayed = True

        ' Hides rows beyond the close point count, e.g. 3 points hides rows 4 to 6; counts outside
        ' 2 to 5 leave all six visible.
        If Me.close_points.points.Count = 2 Then
            mypannelpoint.Point_3.Visible = False
            mypannelpoint.Point_4.Visible = False
            mypannelpoint.Point_5.Visible = False
            mypannelpoint.Point_6.Visible = False
        ElseIf Me.close_points.points.Count = 3 Then
            mypannelpoint.Point_4.Visible = False
            mypannelpoint.Point_5.Visible = False
            mypannelpoint.Point_6.Visible = False
        ElseIf Me.close_points.points.Count = 4 Then
            mypannelpoint.Point_5.Visible = False
            mypannelpoint.Point_6.Visible = False
        ElseIf Me.close_points.points.Count = 5 Then
            mypannelpoint.Point_6.Visible = False
        End If
        
        ' The position is the point plus the label gap plus the picture box's location on this
        ' form.
        mypannelpoint.Location = New System.Drawing.Point(CInt(p.xx + Me.label_gap_x + PictureBox1.Location.X), CInt(p.yy + Me.label_gap_y + PictureBox1.Location.Y))
        mypannelpoint.Show()
    End Sub

    Public Sub Show_Saisie_Etiquette(ByVal p As Point_Figure, Optional ByVal s As String = "")
        SaisieEtiquetteIsDisplayed = True
        mySaisie = New Saisie_Etiquette()
        mySaisie.TopLevel = False
        mySaisie.Parent = Me
        mySaisie.BringToFront()
        ' When existing text is supplied, k is 0 and the gap is dropped: with xx 100 and gap 5, x
        ' starts from 100 instead of 105.
        Dim k As Integer = 1
        If s <> "" Then
            k = 0
            mySaisie.TextBox1.Text = s
        End If

        Dim x As Single = CSng(p.xx + k * label_gap_x - MDIParent1.position_form1.X + 12)
        Dim y As Single = CSng(p.yy + k * label_gap_y - MDIParent1.position_form1.Y + 11)

        mySaisie.Location = New System.Drawing.Point(CInt(x), CInt(y))

        put_position_form1()
        mySaisie.Show()
    End Sub

End Class
