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
    ''' Moves to (x, y), then clicks there.
    ''' </summary>
    Public Sub Clic(ByVal x As Integer, ByVal y As Integer)
        Evenement("OnMouseMove", x - 3, y - 3)
        Evenement("OnMouseMove", x, y)
        Evenement("OnMouseDown", x, y)
        Evenement("OnMouseUp", x, y)
    End Sub

    ''' <summary>
    ''' The colour of the figure's lasting image at (x, y).
    ''' </summary>
    Public Function Pixel(ByVal x As Integer, ByVal y As Integer) As Color
        Return CType(f.myimage, Bitmap).GetPixel(x, y)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        main.Dispose()
    End Sub
End Class
