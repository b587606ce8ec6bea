''' <summary>
''' Collects a number, a text or a label for the active Form1 drawing child, with the kind chosen by
''' MDIParent1.type_d_operation. Load sets the window up either for a new entry, showing a selected
''' prompt, or for changing a prefilled value, and stores the starting text in s. Each KeyUp checks
''' the box's new content and either keeps it as s or writes the last accepted s back, then copies s
''' into MDIParent1.contenu_etiquette. Return passes the entry to the child through Finalise_Object
''' and disposes the window. FormClosed clears the entry and marks the operation cancelled.
''' </summary>
Public Class Saisie_Etiquette
    ''' <summary>
    ''' True when the last accepted entry holds a decimal point, so a second one is refused.
    ''' </summary>
    Dim virgule As Boolean = False
    ''' <summary>
    ''' True when the last accepted entry carries a leading minus sign; the minus key toggles it.
    ''' </summary>
    Dim moins As Boolean = False
    ''' <summary>
    ''' The last accepted content of the box. A refused key is undone by writing s back into the
    ''' box, and s is the value handed to the parent as contenu_etiquette.
    ''' </summary>
    Dim s As String = ""
    ''' <summary>
    ''' This runs after the key's character is already in the box, so each branch judges the new
    ''' text and either accepts it into s or undoes it. For a number, the first allowed key replaces
    ''' the prompt, and later keys outside digits, point, minus, editing and arrow keys are undone.
    ''' </summary>
    Private Sub TextBox1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        Dim r As String = ""
        Dim i As Integer
        Dim j As Integer
        Dim frm As Form1
        Dim fm As Form1
        ' Any other operation type skips the checks, and only the copy of s after the Select runs.
        Select Case MDIParent1.type_d_operation
            Case "draw_nombre"
                ' While the prompt is still shown, an allowed key starts a fresh entry, and any
                ' other key falls to the next branch, which brings back s. Return here only clears
                ' the prompt and does not finish the entry.
                If TextBox1.Text.Contains("??? : entrez un") And (e.KeyCode = System.Windows.Forms.Keys.Delete Or e.KeyCode = System.Windows.Forms.Keys.Back Or e.KeyCode = System.Windows.Forms.Keys.Space Or e.KeyCode = System.Windows.Forms.Keys.Return Or e.KeyCode = System.Windows.Forms.Keys.Decimal Or e.KeyCode = System.Windows.Forms.Keys.Subtract Or e.KeyCode = System.Windows.Forms.Keys.D0 Or e.KeyCode = System.Windows.Forms.Keys.NumPad0 Or e.KeyCode = System.Windows.Forms.Keys.D1 Or e.KeyCode = System.Windows.Forms.Keys.NumPad1 Or e.KeyCode = System.Windows.Forms.Keys.D2 Or e.KeyCode = System.Windows.Forms.Keys.NumPad2 Or e.KeyCode = System.Windows.Forms.Keys.D3 Or e.KeyCode = System.Windows.Forms.Keys.NumPad3 Or e.KeyCode = System.Windows.Forms.Keys.D4 Or e.KeyCode = System.Windows.Forms.Keys.NumPad4 Or e.KeyCode = System.Windows.Forms.Keys.D5 Or e.KeyCode = System.Windows.Forms.Keys.NumPad5 Or e.KeyCode = System.Windows.Forms.Keys.D6 Or e.KeyCode = System.Windows.Forms.Keys.NumPad6 Or e.KeyCode = System.Windows.Forms.Keys.D7 Or e.KeyCode = System.Windows.Forms.Keys.NumPad7 Or e.KeyCode = System.Windows.Forms.Keys.D8 Or e.KeyCode = System.Windows.Forms.Keys.NumPad8 Or e.KeyCode = System.Windows.Forms.Keys.D9 Or e.KeyCode = System.Windows.Forms.Keys.NumPad9) Then
                    ' Delete, Backspace, Space and Return match no case below, so they leave the
                    ' box empty.
                    s = ""
                    If e.KeyCode = System.Windows.Forms.Keys.Subtract Then
                        s = "-"
                        moins = True
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.Decimal Then
                        ' A point typed first becomes 0., and virgule then blocks a second point.
                        s = "0."
                        virgule = True
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D0 Or e.KeyCode = System.Windows.Forms.Keys.NumPad0 Then
                        s = "0"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D1 Or e.KeyCode = System.Windows.Forms.Keys.NumPad1 Then
                        s = "1"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D2 Or e.KeyCode = System.Windows.Forms.Keys.NumPad2 Then
                        s = "2"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D3 Or e.KeyCode = System.Windows.Forms.Keys.NumPad3 Then
                        s = "3"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D4 Or e.KeyCode = System.Windows.Forms.Keys.NumPad4 Then
                        s = "4"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D5 Or e.KeyCode = System.Windows.Forms.Keys.NumPad5 Then
                        s = "5"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D6 Or e.KeyCode = System.Windows.Forms.Keys.NumPad6 Then
                        s = "6"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D7 Or e.KeyCode = System.Windows.Forms.Keys.NumPad7 Then
                        s = "7"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D8 Or e.KeyCode = System.Windows.Forms.Keys.NumPad8 Then
                        s = "8"
                    ElseIf e.KeyCode = System.Windows.Forms.Keys.D9 Or e.KeyCode = System.Windows.Forms.Keys.NumPad9 Then
                        s = "9"
                    End If
                    TextBox1.Text = ""
                    ' Using AppendText after clearing leaves the caret after the text, so typing
                    ' continues at the end.
                    TextBox1.AppendText(s)
                ElseIf e.KeyCode <> System.Windows.Forms.Keys.Delete And e.KeyCode <> System.Windows.Forms.Keys.Back And e.KeyCode <> System.Windows.Forms.Keys.Space And e.KeyCode <> System.Windows.Forms.Keys.Left And e.KeyCode <> System.Windows.Forms.Keys.Right And e.KeyCode <> System.Windows.Forms.Keys.Decimal And e.KeyCode <> System.Windows.Forms.Keys.Subtract And e.KeyCode <> System.Windows.Forms.Keys.D0 And e.KeyCode <> System.Windows.Forms.Keys.NumPad0 And e.KeyCode <> System.Windows.Forms.Keys.D1 And e.KeyCode <> System.Windows.Forms.Keys.NumPad1 And e.KeyCode <> System.Windows.Forms.Keys.D2 And e.KeyCode <> System.Windows.Forms.Keys.NumPad2 And e.KeyCode <> System.Windows.Forms.Keys.D3 And e.KeyCode <> System.Windows.Forms.Keys.NumPad3 And e.KeyCode <> System.Windows.Forms.Keys.D4 And e.KeyCode <> System.Windows.Forms.Keys.NumPad4 And e.KeyCode <> System.Windows.Forms.Keys.D5 And e.KeyCode <> System.Windows.Forms.Keys.NumPad5 And e.KeyCode <> System.Windows.Forms.Keys.D6 And e.KeyCode <> System.Windows.Forms.Keys.NumPad6 And e.KeyCode <> System.Windows.Forms.Keys.D7 And e.KeyCode <> System.Windows.Forms.Keys.NumPad7 And e.KeyCode <> System.Windows.Forms.Keys.D8 And e.KeyCode <> System.Windows.Forms.Keys.NumPad8 And e.KeyCode <> System.Windows.Forms.Keys.D9 And e.KeyCode <> System.Windows.Forms.Keys.NumPad9 And e.KeyCode <> System.Windows.Forms.Keys.Return Then
                    TextBox1.Text = ""
                    TextBox1.AppendText(s)
                ElseIf e.KeyCode >= System.Windows.Forms.Keys.D0 And e.KeyCode <= System.Windows.Forms.Keys.D9 And TextBox1.SelectionStart > 0 AndAlso Not Char.IsDigit(TextBox1.Text, TextBox1.SelectionStart - 1) Then
                    ' A top-row key is judged by the character it typed: a French keyboard gives
                    ' & é " ' ( - è _ ç à there without Shift, and these are undone as well.
                    TextBox1.Text = ""
                    TextBox1.AppendText(s)
                ElseIf e.KeyCode = System.Windows.Forms.Keys.Subtract Then
                    ' The toggle follows s, not the previous value of moins. With s at 12, the
                    ' typed minus gives 12- and the else branch builds -12. A second minus gives
                    ' -12-, s starts with a minus, and every minus is dropped, leaving 12.
                    moins = s.StartsWith("-")
                    If moins = True Then
                        ' Every minus is removed wherever it sits, including the one just typed in
                        ' the middle of the text.
                        For i = 0 To TextBox1.Text.Length - 1
                            If TextBox1.Text.Chars(i) <> "-" Then r = r & TextBox1.Text.Chars(i)
                        Next
                        moins = False
                        TextBox1.Text = ""
                        TextBox1.AppendText(r)
                        s = r
                    Else
                        r = "-"
                        ' The new sign goes first, and any other minus, the typed one included, is
                        ' skipped.
                        For j = 0 To TextBox1.Text.Length - 1
                            If TextBox1.Text.Chars(j) <> "-" Then r = r & TextBox1.Text.Chars(j)
                        Next
                        moins = True
                        TextBox1.Text = ""
                        TextBox1.AppendText(r)
                        s = r
                    End If
                ElseIf e.KeyCode = System.Windows.Forms.Keys.Decimal Then
                    ' A second point is dropped by restoring s. A comma counts as a point too, as it
                    ' does when the entry is read.
                    virgule = s.Contains(".") Or s.Contains(",")
                    ' For example, s at 3.5 plus a typed point gives 3.5., which goes back to 3.5.
                    If virgule = True Then
                        TextBox1.Text = ""
                        TextBox1.AppendText(s)
                    Else
                        ' This is the first point, so the box text is accepted, for example 3
                        ' becomes 3. in s.
                        s = TextBox1.Text
                        virgule = True
                    End If
                ElseIf e.KeyCode = System.Windows.Forms.Keys.Return Then
                    ' The entry is stored before Finalise_Object runs. The child is then flagged
                    ' as having its first point and as no longer showing the box, and this window
                    ' is disposed. The copy of s after the Select still runs and stores the same
                    ' value.
                    MDIParent1.contenu_etiquette = s
                    frm = MDIParent1.ActiveMdiChild
                    frm.HaveFirstPoint = True
                    frm.Finalise_Object()
                    frm.SaisieEtiquetteIsDisplayed = False
                    Me.Dispose()
                Else
                    ' Digits, editing keys and arrows that passed the checks above make the box
                    ' text the new entry.
                    s = TextBox1.Text
                End If

            Case "draw_texte", "draw_etiquette"
                ' While the prompt is shown, only what was typed in front of it is kept, so an arrow
                ' key leaves the entry empty. Return does not finish the entry at this stage.
                If TextBox1.Text.Contains("??? : entrez un") Then
                    ' For example, ab typed in front of the prompt keeps ab and removes the
                    ' prompt.
                    s = TextBox1.Text.Substring(0, TextBox1.Text.IndexOf("??? : entrez un"))
                    TextBox1.Text = ""
                    TextBox1.AppendText(s)
                ElseIf e.KeyCode = System.Windows.Forms.Keys.Return Then
                    MDIParent1.contenu_etiquette = s
                    fm = MDIParent1.ActiveMdiChild
                    fm.HaveFirstPoint = True
                    fm.Finalise_Object()
                    fm.SaisieEtiquetteIsDisplayed = False
                    Me.Dispose()
                Else
                    s = TextBox1.Text
                End If
        End Select
        ' This runs after each key, so the parent holds the latest accepted entry, or the restored
        ' one after an undo.
        MDIParent1.contenu_etiquette = s
    End Sub

    Private Sub Saisie_Etiquette_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Dim frm As Form1
        ' Any exception is ignored so the disposal goes on, for instance when no child is active
        ' and frm is Nothing.
        Try
            frm = MDIParent1.ActiveMdiChild
            frm.put_position_form1()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Saisie_Etiquette_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the window discards the entry and flags the operation as cancelled for the
        ' parent.
        MDIParent1.contenu_etiquette = ""
        MDIParent1.operation_cancelled = True
        ' The box is gone, so a later click on the figure may open a new one.
        CType(MDIParent1.ActiveMdiChild, Form1).SaisieEtiquetteIsDisplayed = False
    End Sub

    Private Sub Saisie_Etiquette_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The client area is taken so the text and label boxes can be made to fill it below.
        Dim Dimensions As Rectangle = Me.ClientRectangle
        Dim frm As Form1 = MDIParent1.ActiveMdiChild
        ' A value being modified is the entry that Enter or a click elsewhere hands over until a
        ' key changes it.
        s = TextBox1.Text
        MDIParent1.contenu_etiquette = s
        Select Case MDIParent1.type_d_operation
            Case "draw_nombre"
                ' An empty box means a new entry, so the prompt is shown fully selected. Otherwise
                ' the box was filled with the value to change, and the child is told it is
                ' modifying and already has its point.
                If TextBox1.Text = "" Then
                    Me.Text = "Saisie d'un nombre"
                    TextBox1.Text = "??? : entrez un nombre"
                    TextBox1.SelectionStart = 0
                    TextBox1.SelectionLength = TextBox1.Text.Length
                Else
                    Me.Text = "Modifier le nombre"
                    frm.modify_etiquette = True
                    frm.HaveFirstPoint = True
                End If
                TextBox1.Focus()
                ' The number window gets a tool-window border, and its box is not sized here,
                ' unlike the other two kinds. The Resize handler still sizes it when the window
                ' changes size.
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                ' MaxLength limits only what the user types, so the longer prompt set above is not
                ' cut.
                TextBox1.MaxLength = 12
            Case "draw_texte"
                If TextBox1.Text = "" Then
                    Me.Text = "Saisie d'un texte"
                    TextBox1.Text = "??? : entrez un texte"
                    TextBox1.SelectionStart = 0
                    TextBox1.SelectionLength = TextBox1.Text.Length
                Else
                    Me.Text = "Modifier le texte"
                    frm.modify_etiquette = True
                    frm.HaveFirstPoint = True
                End If
                ' Free text allows 50 typed characters, while numbers and labels allow 12.
                TextBox1.MaxLength = 50
                TextBox1.Bounds = Dimensions
                TextBox1.Focus()
            Case "draw_etiquette"
                If TextBox1.Text = "" Then
                    Me.Text = "Saisie d'une étiquette"
                    TextBox1.Text = "??? : entrez une étiquette"
                    TextBox1.SelectionStart = 0
                    TextBox1.SelectionLength = TextBox1.Text.Length
                Else
                    Me.Text = "Modifier l'étiquette"
                    frm.modify_etiquette = True
                    frm.HaveFirstPoint = True
                End If
                TextBox1.MaxLength = 12
                TextBox1.Bounds = Dimensions
                TextBox1.Focus()
        End Select
        ' These settings apply to all three kinds after the Select.
        TextBox1.AcceptsReturn = False
        TextBox1.AcceptsTab = False
        TextBox1.ScrollBars = Windows.Forms.ScrollBars.None
    End Sub

    Private Sub Saisie_Etiquette_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the box filling the window whenever it is resized, for every entry type.
        TextBox1.Bounds = Me.ClientRectangle
    End Sub
End Class
