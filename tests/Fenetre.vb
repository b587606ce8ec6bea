Imports System.Reflection
Imports GDL

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user does: the main window, its menu items, and mouse events raised on
''' a figure window's PictureBox1.
''' </summary>
Public Class Fenetre
    Implements IDisposable

    Public main As MDIParent1
    Public f As Form1

    Public Sub New()
        main = GDL.My.MyProject.Forms.MDIParent1
        main.Show()
        main.NewToolStripMenuItem.PerformClick()
        f = main.ActiveMdiChild
        Application.DoEvents()
    End Sub

    Public Sub Evenement(ByVal nom As String, ByVal x As Integer, ByVal y As Integer)
        Dim m As MethodInfo = GetType(Control).GetMethod(nom, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(f.PictureBox1, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Activates the figure of this title through the list of the Fenêtres menu.
    ''' </summary>
    Public Sub Fenetres(ByVal titre As String)
        main.WindowsMenu.ShowDropDown()
        Application.DoEvents()
        For Each item As ToolStripItem In main.WindowsMenu.DropDownItems
            If item.Text.EndsWith(titre) Then item.PerformClick()
        Next
        main.WindowsMenu.HideDropDown()
    End Sub

    ''' <summary>
    ''' Moves to (x, y), then clicks there.
    ''' </summary>
    Public Sub Clic(ByVal x As Integer, ByVal y As Integer)
        Evenement("OnMouseMove", x - 3, y - 3)
        Evenement("OnMouseMove", x, y)
        Evenement("OnMouseDown", x, y)
        Evenement("OnMouseUp", x, y)
    End Sub

    ''' <summary>
    ''' Sélectionner, a click on the point at (x, y), then a drag of it to (x2, y2).
    ''' </summary>
    Public Sub Glisser(ByVal x As Integer, ByVal y As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        main.construction.PerformClick()
        main.SélectionnerToolStripMenuItem.PerformClick()
        Clic(x, y)
        Evenement("OnMouseDown", x, y)
        Evenement("OnMouseMove", (x + x2) \ 2, (y + y2) \ 2)
        Evenement("OnMouseMove", x2, y2)
        Evenement("OnMouseUp", x2, y2)
    End Sub

    ''' <summary>
    ''' The colour of the figure's lasting image at (x, y).
    ''' </summary>
    Public Function Pixel(ByVal x As Integer, ByVal y As Integer) As Color
        Return CType(f.myimage, Bitmap).GetPixel(x, y)
    End Function

    ''' <summary>
    ''' Answers the next message boxes the program shows with the button of that result, as a user
    ''' would, and keeps their texts in messages.
    ''' </summary>
    Public messages As New List(Of String)
    Private WithEvents reponse As Timer
    Private resultat As DialogResult

    Public Sub Repondre(ByVal r As DialogResult)
        resultat = r
        reponse = New Timer
        reponse.Interval = 100
        reponse.Enabled = True
    End Sub

    Private Sub reponse_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reponse.Tick
        For Each boite As Form In Application.OpenForms
            If boite.GetType().Name.Contains("MessageBox") Then
                For Each champ As FieldInfo In boite.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                    If champ.FieldType Is GetType(String) Then messages.Add(champ.GetValue(boite))
                Next
                For Each c As Control In boite.Controls
                    If TypeOf c Is Button AndAlso c.Text = resultat.ToString() Then
                        CType(c, Button).PerformClick()
                        Exit Sub
                    End If
                Next
                boite.Close()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Answers the next file dialog (Ouvrir, Enregistrer) with this path, as a user would type it.
    ''' </summary>
    Private WithEvents dialogue As Timer
    Private chemin As String

    Public Sub Choisir(ByVal fichier As String)
        chemin = fichier
        dialogue = New Timer
        dialogue.Interval = 100
        dialogue.Enabled = True
    End Sub

    Private Sub dialogue_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogue.Tick
        For Each boite As Form In Application.OpenForms
            Dim nom As ComboBox = Nothing, bouton As Button = Nothing
            Dim pile As New Stack(Of Control)
            pile.Push(boite)
            While pile.Count > 0
                Dim c As Control = pile.Pop()
                If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then nom = c
                If TypeOf c Is Button AndAlso (c.Text = "Open" Or c.Text = "Save") Then bouton = c
                For Each enfant As Control In c.Controls
                    pile.Push(enfant)
                Next
            End While
            If nom IsNot Nothing And bouton IsNot Nothing Then
                dialogue.Enabled = False
                nom.Text = chemin
                bouton.PerformClick()
                Exit Sub
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If reponse IsNot Nothing Then reponse.Dispose()
        If dialogue IsNot Nothing Then dialogue.Dispose()
        main.Dispose()
    End Sub
End Class
