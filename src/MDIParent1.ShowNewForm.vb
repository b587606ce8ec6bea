Imports System.Windows.Forms
Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' One handler serves the window menu, the toolbar button and the file menu, so every way of
    ''' creating a figure yields the same numbered child window.
    ''' </summary>
    Private Sub ShowNewForm(ByVal sender As Object, ByVal e As EventArgs) Handles NewWindowToolStripMenuItem.Click, NewToolStripButton.Click, NewToolStripMenuItem.Click
        ' Create a new instance of the child form.
        Dim ChildForm As New Form1
        ' Make it a child of this MDI form before showing it.
        ChildForm.MdiParent = Me

        ' Incremented before the caption is built, so the window shows the new value: if two
        ' figures were already created, this one is titled "Figure 3". This handler never
        ' decreases it, so closing a window does not free its number here.
        m_ChildFormNumber += 1
        ' A separate counter from the caption number; this handler raises both by one per new
        ' window.
        files_open += 1

        ' The caption is set before Show so the window never appears untitled.
        ChildForm.Text = "Figure " & m_ChildFormNumber
        ChildForm.Show()
    End Sub


End Class
