' Declares a Windows Forms window class marked as designer-generated, with a Dispose override that
' releases its component container before the base form's own cleanup. Its Friend WithEvents
' fields hold the menu strip, tool strip, status strip and tooltip, plus their menu items, buttons
' and separators, so any Handles clause on them stays bound when a field is reassigned. After the
' controls come public fields of form-wide state: a point, several strings, Boolean flags, an
' Objet reference and integers, all readable and writable by any code holding the form. None of
' these fields has an initializer, so each starts at its type's default value.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose (disposing True). When the call
        ' comes from finalization, other managed objects may already be collected, so they are
        ' left alone. components stays Nothing until something assigns it, hence the null test.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base Form cleanup runs on both paths and comes after the container, so the form's handle
        ' and child controls are torn down last. Skipping this call would leave the form's native
        ' resources unreleased.
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declare Handles FieldName.Event. On assignment, the
    ''' compiler-generated property unhooks those handlers from the old instance and hooks them to
    ''' the new one, so setting a field to Nothing silently detaches its handlers.
    ''' </summary>
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each ToolStripSeparatorN is its own object because a ToolStripItem has a single owner at a
    ''' time. Adding one separator to a second menu would move it out of the first, so every
    ''' separator position needs a separate field.
    ''' </summary>
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' ToolTip, ToolStripStatusLabel, StatusStrip, ToolStrip and MenuStrip are named exactly like
    ''' their types. Inside this class the bare name means the field, which is why each declaration
    ''' spells out the full System.Windows.Forms type.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Outils As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents construction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DroiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DemidroiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CourbeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CercleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cercle3PointsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PointToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PointLibreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PointSurObjetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Attributs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SélectionnerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CacherMontrerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents JauneToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlancToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ParDéfautCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FigureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MilieuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MédiatriceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BissectriceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TriangleToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PolygoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PolygoneRegulierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PerpendiculaireToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParallèleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NombreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixerUnRepèreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MesureDAngleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MesureDeDistanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VecteurToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Transformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SymétrieCentraleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SymétrieAxialeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HomothétieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TranslationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SupprimerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Par_defaut_remp_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MesureDAireToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator26 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator27 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RAZTraceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Point is a value type, so position_form1 starts at (0, 0), and assigning it to another
    ''' variable copies the coordinates rather than sharing them.
    ''' </summary>
    Public position_form1 As Point
    ''' <summary>
    ''' The string fields from type_d_operation through couleur_remplissage start as Nothing.
    ''' Calling a member such as Length or Trim on one throws NullReferenceException until some code
    ''' assigns it.
    ''' </summary>
    Public type_d_operation As String
    Public type_trait As String
    Public epaisseur_trait As String
    Public couleur_trait As String
    Public couleur_remplissage As String
    ''' <summary>
    ''' The four selectionner and cacher_montrer flags start False and are independent fields.
    ''' Nothing here stops a shut_down flag and its rise_on partner from both being True, so code
    ''' relying on them must keep them consistent itself.
    ''' </summary>
    Public selectionner_shut_down As Boolean
    Public selectionner_rise_on As Boolean
    Public cacher_montrer_shut_down As Boolean
    Public cacher_montrer_rise_on As Boolean
    ''' <summary>
    ''' trace_on and the Booleans below start False and are plain fields with no change
    ''' notification. Code that must react when one of them flips has to read it again itself.
    ''' </summary>
    Public trace_on As Boolean
    ''' <summary>
    ''' objet_courant_F starts as Nothing, so test it before dereferencing.
    ''' </summary>
    Public objet_courant_F As Objet
    ''' <summary>
    ''' contenu_etiquette also starts as Nothing, like the string fields above.
    ''' </summary>
    Public contenu_etiquette As String
    Public operation_cancelled As Boolean
    Public files_saved As Boolean
    Public file_saving As Boolean
    Public app_closing As Boolean
    ''' <summary>
    ''' files_open starts at 0 and has no guard. Incrementing it past Integer.MaxValue throws
    ''' OverflowException under Visual Basic's default checked integer arithmetic.
    ''' </summary>
    Public files_open As Integer
    ''' <summary>
    ''' m_ChildFormNumber starts at 0 and is the only Private field among these state fields, so
    ''' only code inside MDIParent1 can read or change it.
    ''' </summary>
    Private m_ChildFormNumber As Integer
End Class
