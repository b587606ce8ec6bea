Imports Microsoft.VisualBasic 
Imports System.Math
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class MDIParent1
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParent1))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Outils = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixerUnRepèreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.MesureDAngleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MesureDeDistanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MesureDAireToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.TraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.construction = New System.Windows.Forms.ToolStripMenuItem()
        Me.SélectionnerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CacherMontrerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.PointToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PointLibreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PointSurObjetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SegmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DemidroiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DroiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VecteurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CourbeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CercleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cercle3PointsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.FigureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TriangleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PolygoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.PolygoneRegulierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ParallèleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PerpendiculaireToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.MilieuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MédiatriceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BissectriceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.SupprimerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator27 = New System.Windows.Forms.ToolStripSeparator()
        Me.Attributs = New System.Windows.Forms.ToolStripMenuItem()
        Me.EpaisseurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.NormalEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EpaisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.NormalTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CourtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LongToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CouleurToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.NoirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RougeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VioletToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BleuClairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BleuFoncéToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VertClairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VertFoncéToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JauneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlancToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ParDéfautCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemplissageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppliquerRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.NoirToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrisToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RougeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BrunToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VioletToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BleuClairToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BleuFoncéToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VertClairToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.VertFoncéToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.JauneToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlancToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.Par_defaut_remp_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
        Me.TexteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NombreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EtiquetteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator26 = New System.Windows.Forms.ToolStripSeparator()
        Me.Transformation = New System.Windows.Forms.ToolStripMenuItem()
        Me.SymétrieCentraleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SymétrieAxialeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TranslationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HomothétieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.RAZTraceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ViewMenu, Me.Outils, Me.construction, Me.Attributs, Me.Transformation, Me.WindowsMenu, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.ExitToolStripMenuItem})
        Me.FileMenu.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(58, 20)
        Me.FileMenu.Text = "&Fichier"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.NewToolStripMenuItem.Text = "&Nouveau"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.OpenToolStripMenuItem.Text = "&Ouvrir"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(193, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.SaveToolStripMenuItem.Text = "&Enregistrer"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.SaveAsToolStripMenuItem.Text = "Enregistrer &sous"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(193, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.ExitToolStripMenuItem.Text = "&Quitter"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(73, 20)
        Me.ViewMenu.Text = "&Affichage"
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        Me.ToolBarToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.ToolBarToolStripMenuItem.Text = "&Barre d'outils"
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        Me.StatusBarToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.StatusBarToolStripMenuItem.Text = "&Barre d'état"
        '
        'Outils
        '
        Me.Outils.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FixerUnRepèreToolStripMenuItem, Me.ToolStripSeparator24, Me.MesureDAngleToolStripMenuItem, Me.MesureDeDistanceToolStripMenuItem, Me.MesureDAireToolStripMenuItem, Me.ToolStripSeparator23, Me.TraceToolStripMenuItem, Me.RAZTraceToolStripMenuItem, Me.ToolStripSeparator5})
        Me.Outils.Name = "Outils"
        Me.Outils.Size = New System.Drawing.Size(52, 20)
        Me.Outils.Text = "&Outils"
        '
        'FixerUnRepèreToolStripMenuItem
        '
        Me.FixerUnRepèreToolStripMenuItem.Name = "FixerUnRepèreToolStripMenuItem"
        Me.FixerUnRepèreToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.FixerUnRepèreToolStripMenuItem.Text = "Fixer l'Unité"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(198, 6)
        '
        'MesureDAngleToolStripMenuItem
        '
        Me.MesureDAngleToolStripMenuItem.Name = "MesureDAngleToolStripMenuItem"
        Me.MesureDAngleToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.MesureDAngleToolStripMenuItem.Text = "Mesure d'&Angle"
        '
        'MesureDeDistanceToolStripMenuItem
        '
        Me.MesureDeDistanceToolStripMenuItem.Name = "MesureDeDistanceToolStripMenuItem"
        Me.MesureDeDistanceToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.MesureDeDistanceToolStripMenuItem.Text = "Mesure de &Distance"
        '
        'MesureDAireToolStripMenuItem
        '
        Me.MesureDAireToolStripMenuItem.Name = "MesureDAireToolStripMenuItem"
        Me.MesureDAireToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.MesureDAireToolStripMenuItem.Text = "Mesure d'Ai&re"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(198, 6)
        '
        'TraceToolStripMenuItem
        '
        Me.TraceToolStripMenuItem.Name = "TraceToolStripMenuItem"
        Me.TraceToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.TraceToolStripMenuItem.Text = "&Trace"
        '
        'construction
        '
        Me.construction.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SélectionnerToolStripMenuItem, Me.CacherMontrerToolStripMenuItem, Me.ToolStripSeparator10, Me.PointToolStripMenuItem, Me.ToolStripMenuItem2, Me.CourbeToolStripMenuItem, Me.FigureToolStripMenuItem, Me.ToolStripSeparator19, Me.ParallèleToolStripMenuItem, Me.PerpendiculaireToolStripMenuItem, Me.ToolStripSeparator22, Me.MilieuToolStripMenuItem, Me.MédiatriceToolStripMenuItem, Me.BissectriceToolStripMenuItem, Me.ToolStripSeparator21, Me.SupprimerToolStripMenuItem, Me.ToolStripSeparator27})
        Me.construction.Name = "construction"
        Me.construction.Size = New System.Drawing.Size(91, 20)
        Me.construction.Text = "&Construction"
        '
        'SélectionnerToolStripMenuItem
        '
        Me.SélectionnerToolStripMenuItem.Checked = True
        Me.SélectionnerToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SélectionnerToolStripMenuItem.Name = "SélectionnerToolStripMenuItem"
        Me.SélectionnerToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SélectionnerToolStripMenuItem.Text = "&Sélectionner"
        '
        'CacherMontrerToolStripMenuItem
        '
        Me.CacherMontrerToolStripMenuItem.Name = "CacherMontrerToolStripMenuItem"
        Me.CacherMontrerToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.CacherMontrerToolStripMenuItem.Text = "Cacher / &Montrer"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(184, 6)
        '
        'PointToolStripMenuItem
        '
        Me.PointToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PointLibreToolStripMenuItem, Me.PointSurObjetToolStripMenuItem})
        Me.PointToolStripMenuItem.Name = "PointToolStripMenuItem"
        Me.PointToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.PointToolStripMenuItem.Text = "&Point"
        '
        'PointLibreToolStripMenuItem
        '
        Me.PointLibreToolStripMenuItem.Name = "PointLibreToolStripMenuItem"
        Me.PointLibreToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.PointLibreToolStripMenuItem.Text = "Point &Libre"
        '
        'PointSurObjetToolStripMenuItem
        '
        Me.PointSurObjetToolStripMenuItem.Name = "PointSurObjetToolStripMenuItem"
        Me.PointSurObjetToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.PointSurObjetToolStripMenuItem.Text = "Point sur &Objet"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SegmentToolStripMenuItem, Me.DemidroiteToolStripMenuItem, Me.DroiteToolStripMenuItem, Me.VecteurToolStripMenuItem})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(187, 22)
        Me.ToolStripMenuItem2.Text = "&Ligne"
        '
        'SegmentToolStripMenuItem
        '
        Me.SegmentToolStripMenuItem.Name = "SegmentToolStripMenuItem"
        Me.SegmentToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.SegmentToolStripMenuItem.Text = "&Segment"
        '
        'DemidroiteToolStripMenuItem
        '
        Me.DemidroiteToolStripMenuItem.Name = "DemidroiteToolStripMenuItem"
        Me.DemidroiteToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.DemidroiteToolStripMenuItem.Text = "De&mi-droite"
        '
        'DroiteToolStripMenuItem
        '
        Me.DroiteToolStripMenuItem.Name = "DroiteToolStripMenuItem"
        Me.DroiteToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.DroiteToolStripMenuItem.Text = "&Droite"
        '
        'VecteurToolStripMenuItem
        '
        Me.VecteurToolStripMenuItem.Name = "VecteurToolStripMenuItem"
        Me.VecteurToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.VecteurToolStripMenuItem.Text = "&Vecteur"
        '
        'CourbeToolStripMenuItem
        '
        Me.CourbeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CercleToolStripMenuItem, Me.Cercle3PointsToolStripMenuItem, Me.ToolStripSeparator9})
        Me.CourbeToolStripMenuItem.Name = "CourbeToolStripMenuItem"
        Me.CourbeToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.CourbeToolStripMenuItem.Text = "&Courbe"
        '
        'CercleToolStripMenuItem
        '
        Me.CercleToolStripMenuItem.Name = "CercleToolStripMenuItem"
        Me.CercleToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.CercleToolStripMenuItem.Text = "&Cercle Centre, Rayon"
        '
        'Cercle3PointsToolStripMenuItem
        '
        Me.Cercle3PointsToolStripMenuItem.Name = "Cercle3PointsToolStripMenuItem"
        Me.Cercle3PointsToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.Cercle3PointsToolStripMenuItem.Text = "Cercle par 3 &Points"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(207, 6)
        '
        'FigureToolStripMenuItem
        '
        Me.FigureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TriangleToolStripMenuItem1, Me.PolygoneToolStripMenuItem, Me.ToolStripSeparator20, Me.PolygoneRegulierToolStripMenuItem})
        Me.FigureToolStripMenuItem.Name = "FigureToolStripMenuItem"
        Me.FigureToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.FigureToolStripMenuItem.Text = "&Figure"
        '
        'TriangleToolStripMenuItem1
        '
        Me.TriangleToolStripMenuItem1.Name = "TriangleToolStripMenuItem1"
        Me.TriangleToolStripMenuItem1.Size = New System.Drawing.Size(188, 22)
        Me.TriangleToolStripMenuItem1.Text = "&Triangle"
        '
        'PolygoneToolStripMenuItem
        '
        Me.PolygoneToolStripMenuItem.Name = "PolygoneToolStripMenuItem"
        Me.PolygoneToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.PolygoneToolStripMenuItem.Text = "&Polygone"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(185, 6)
        '
        'PolygoneRegulierToolStripMenuItem
        '
        Me.PolygoneRegulierToolStripMenuItem.Name = "PolygoneRegulierToolStripMenuItem"
        Me.PolygoneRegulierToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.PolygoneRegulierToolStripMenuItem.Text = "Polygone rég&ulier"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(184, 6)
        '
        'ParallèleToolStripMenuItem
        '
        Me.ParallèleToolStripMenuItem.Name = "ParallèleToolStripMenuItem"
        Me.ParallèleToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ParallèleToolStripMenuItem.Text = "Para&llèle"
        '
        'PerpendiculaireToolStripMenuItem
        '
        Me.PerpendiculaireToolStripMenuItem.Name = "PerpendiculaireToolStripMenuItem"
        Me.PerpendiculaireToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.PerpendiculaireToolStripMenuItem.Text = "Perpen&diculaire"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(184, 6)
        '
        'MilieuToolStripMenuItem
        '
        Me.MilieuToolStripMenuItem.Name = "MilieuToolStripMenuItem"
        Me.MilieuToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.MilieuToolStripMenuItem.Text = "M&ilieu"
        '
        'MédiatriceToolStripMenuItem
        '
        Me.MédiatriceToolStripMenuItem.Name = "MédiatriceToolStripMenuItem"
        Me.MédiatriceToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.MédiatriceToolStripMenuItem.Text = "Mé&diatrice"
        '
        'BissectriceToolStripMenuItem
        '
        Me.BissectriceToolStripMenuItem.Name = "BissectriceToolStripMenuItem"
        Me.BissectriceToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.BissectriceToolStripMenuItem.Text = "Bi&ssectrice"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(184, 6)
        '
        'SupprimerToolStripMenuItem
        '
        Me.SupprimerToolStripMenuItem.Name = "SupprimerToolStripMenuItem"
        Me.SupprimerToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SupprimerToolStripMenuItem.Text = "Supprimer"
        '
        'ToolStripSeparator27
        '
        Me.ToolStripSeparator27.Name = "ToolStripSeparator27"
        Me.ToolStripSeparator27.Size = New System.Drawing.Size(184, 6)
        '
        'Attributs
        '
        Me.Attributs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EpaisseurToolStripMenuItem, Me.TraitToolStripMenuItem, Me.CouleurToolStripMenuItem, Me.ToolStripSeparator11, Me.RemplissageToolStripMenuItem, Me.ToolStripSeparator25, Me.TexteToolStripMenuItem, Me.NombreToolStripMenuItem, Me.EtiquetteToolStripMenuItem, Me.ToolStripSeparator26})
        Me.Attributs.Name = "Attributs"
        Me.Attributs.Size = New System.Drawing.Size(68, 20)
        Me.Attributs.Text = "Attrib&uts"
        '
        'EpaisseurToolStripMenuItem
        '
        Me.EpaisseurToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AppliquerEToolStripMenuItem, Me.ToolStripSeparator13, Me.NormalEToolStripMenuItem, Me.GrasToolStripMenuItem, Me.EpaisToolStripMenuItem})
        Me.EpaisseurToolStripMenuItem.Name = "EpaisseurToolStripMenuItem"
        Me.EpaisseurToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.EpaisseurToolStripMenuItem.Text = "&Epaisseur"
        '
        'AppliquerEToolStripMenuItem
        '
        Me.AppliquerEToolStripMenuItem.Name = "AppliquerEToolStripMenuItem"
        Me.AppliquerEToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.AppliquerEToolStripMenuItem.Text = "&Appliquer"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(140, 6)
        '
        'NormalEToolStripMenuItem
        '
        Me.NormalEToolStripMenuItem.Checked = True
        Me.NormalEToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NormalEToolStripMenuItem.Name = "NormalEToolStripMenuItem"
        Me.NormalEToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.NormalEToolStripMenuItem.Text = "&Normal"
        '
        'GrasToolStripMenuItem
        '
        Me.GrasToolStripMenuItem.Name = "GrasToolStripMenuItem"
        Me.GrasToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.GrasToolStripMenuItem.Text = "&Gras"
        '
        'EpaisToolStripMenuItem
        '
        Me.EpaisToolStripMenuItem.Name = "EpaisToolStripMenuItem"
        Me.EpaisToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.EpaisToolStripMenuItem.Text = "&Epais"
        '
        'TraitToolStripMenuItem
        '
        Me.TraitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AppliquerTToolStripMenuItem, Me.ToolStripSeparator16, Me.NormalTToolStripMenuItem, Me.CourtToolStripMenuItem, Me.LongToolStripMenuItem})
        Me.TraitToolStripMenuItem.Name = "TraitToolStripMenuItem"
        Me.TraitToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TraitToolStripMenuItem.Text = "&Trait"
        '
        'AppliquerTToolStripMenuItem
        '
        Me.AppliquerTToolStripMenuItem.Name = "AppliquerTToolStripMenuItem"
        Me.AppliquerTToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.AppliquerTToolStripMenuItem.Text = "&Appliquer"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(160, 6)
        '
        'NormalTToolStripMenuItem
        '
        Me.NormalTToolStripMenuItem.Checked = True
        Me.NormalTToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NormalTToolStripMenuItem.Name = "NormalTToolStripMenuItem"
        Me.NormalTToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.NormalTToolStripMenuItem.Text = "&Normal"
        '
        'CourtToolStripMenuItem
        '
        Me.CourtToolStripMenuItem.Name = "CourtToolStripMenuItem"
        Me.CourtToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.CourtToolStripMenuItem.Text = "Tirets &Courts"
        '
        'LongToolStripMenuItem
        '
        Me.LongToolStripMenuItem.Name = "LongToolStripMenuItem"
        Me.LongToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.LongToolStripMenuItem.Text = "Tirets &Longs"
        '
        'CouleurToolStripMenuItem
        '
        Me.CouleurToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AppliquerCToolStripMenuItem, Me.ToolStripSeparator14, Me.NoirToolStripMenuItem, Me.GrisToolStripMenuItem, Me.RougeToolStripMenuItem, Me.BrunToolStripMenuItem, Me.VioletToolStripMenuItem, Me.BleuClairToolStripMenuItem, Me.BleuFoncéToolStripMenuItem, Me.VertClairToolStripMenuItem, Me.VertFoncéToolStripMenuItem, Me.JauneToolStripMenuItem, Me.BlancToolStripMenuItem, Me.ToolStripSeparator17, Me.ParDéfautCToolStripMenuItem})
        Me.CouleurToolStripMenuItem.Name = "CouleurToolStripMenuItem"
        Me.CouleurToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.CouleurToolStripMenuItem.Text = "&Couleur"
        '
        'AppliquerCToolStripMenuItem
        '
        Me.AppliquerCToolStripMenuItem.Name = "AppliquerCToolStripMenuItem"
        Me.AppliquerCToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AppliquerCToolStripMenuItem.Text = "&Appliquer"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(148, 6)
        '
        'NoirToolStripMenuItem
        '
        Me.NoirToolStripMenuItem.Name = "NoirToolStripMenuItem"
        Me.NoirToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.NoirToolStripMenuItem.Text = "Noir"
        '
        'GrisToolStripMenuItem
        '
        Me.GrisToolStripMenuItem.Name = "GrisToolStripMenuItem"
        Me.GrisToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.GrisToolStripMenuItem.Text = "Gris"
        '
        'RougeToolStripMenuItem
        '
        Me.RougeToolStripMenuItem.Name = "RougeToolStripMenuItem"
        Me.RougeToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.RougeToolStripMenuItem.Text = "Rouge"
        '
        'BrunToolStripMenuItem
        '
        Me.BrunToolStripMenuItem.Name = "BrunToolStripMenuItem"
        Me.BrunToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.BrunToolStripMenuItem.Text = "Brun"
        '
        'VioletToolStripMenuItem
        '
        Me.VioletToolStripMenuItem.Name = "VioletToolStripMenuItem"
        Me.VioletToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.VioletToolStripMenuItem.Text = "Violet"
        '
        'BleuClairToolStripMenuItem
        '
        Me.BleuClairToolStripMenuItem.Name = "BleuClairToolStripMenuItem"
        Me.BleuClairToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.BleuClairToolStripMenuItem.Text = "Bleu Clair"
        '
        'BleuFoncéToolStripMenuItem
        '
        Me.BleuFoncéToolStripMenuItem.Name = "BleuFoncéToolStripMenuItem"
        Me.BleuFoncéToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.BleuFoncéToolStripMenuItem.Text = "Bleu Foncé"
        '
        'VertClairToolStripMenuItem
        '
        Me.VertClairToolStripMenuItem.Name = "VertClairToolStripMenuItem"
        Me.VertClairToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.VertClairToolStripMenuItem.Text = "Vert Clair"
        '
        'VertFoncéToolStripMenuItem
        '
        Me.VertFoncéToolStripMenuItem.Name = "VertFoncéToolStripMenuItem"
        Me.VertFoncéToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.VertFoncéToolStripMenuItem.Text = "Vert Foncé"
        '
        'JauneToolStripMenuItem
        '
        Me.JauneToolStripMenuItem.Name = "JauneToolStripMenuItem"
        Me.JauneToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.JauneToolStripMenuItem.Text = "Jaune"
        '
        'BlancToolStripMenuItem
        '
        Me.BlancToolStripMenuItem.Name = "BlancToolStripMenuItem"
        Me.BlancToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.BlancToolStripMenuItem.Text = "Blanc"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(148, 6)
        '
        'ParDéfautCToolStripMenuItem
        '
        Me.ParDéfautCToolStripMenuItem.Checked = True
        Me.ParDéfautCToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ParDéfautCToolStripMenuItem.Name = "ParDéfautCToolStripMenuItem"
        Me.ParDéfautCToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.ParDéfautCToolStripMenuItem.Text = "Par &Défaut"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(158, 6)
        '
        'RemplissageToolStripMenuItem
        '
        Me.RemplissageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AppliquerRToolStripMenuItem, Me.ToolStripSeparator15, Me.NoirToolStripMenuItem1, Me.GrisToolStripMenuItem1, Me.RougeToolStripMenuItem1, Me.BrunToolStripMenuItem1, Me.VioletToolStripMenuItem1, Me.BleuClairToolStripMenuItem1, Me.BleuFoncéToolStripMenuItem1, Me.VertClairToolStripMenuItem1, Me.VertFoncéToolStripMenuItem1, Me.JauneToolStripMenuItem1, Me.BlancToolStripMenuItem1, Me.ToolStripSeparator18, Me.Par_defaut_remp_ToolStripMenuItem})
        Me.RemplissageToolStripMenuItem.Name = "RemplissageToolStripMenuItem"
        Me.RemplissageToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.RemplissageToolStripMenuItem.Text = "&Remplissage"
        '
        'AppliquerRToolStripMenuItem
        '
        Me.AppliquerRToolStripMenuItem.Name = "AppliquerRToolStripMenuItem"
        Me.AppliquerRToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AppliquerRToolStripMenuItem.Text = "&Appliquer"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(148, 6)
        '
        'NoirToolStripMenuItem1
        '
        Me.NoirToolStripMenuItem1.Name = "NoirToolStripMenuItem1"
        Me.NoirToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.NoirToolStripMenuItem1.Text = "Noir"
        '
        'GrisToolStripMenuItem1
        '
        Me.GrisToolStripMenuItem1.Name = "GrisToolStripMenuItem1"
        Me.GrisToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.GrisToolStripMenuItem1.Text = "Gris"
        '
        'RougeToolStripMenuItem1
        '
        Me.RougeToolStripMenuItem1.Name = "RougeToolStripMenuItem1"
        Me.RougeToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.RougeToolStripMenuItem1.Text = "Rouge"
        '
        'BrunToolStripMenuItem1
        '
        Me.BrunToolStripMenuItem1.Name = "BrunToolStripMenuItem1"
        Me.BrunToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.BrunToolStripMenuItem1.Text = "Brun"
        '
        'VioletToolStripMenuItem1
        '
        Me.VioletToolStripMenuItem1.Name = "VioletToolStripMenuItem1"
        Me.VioletToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.VioletToolStripMenuItem1.Text = "Violet"
        '
        'BleuClairToolStripMenuItem1
        '
        Me.BleuClairToolStripMenuItem1.Name = "BleuClairToolStripMenuItem1"
        Me.BleuClairToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.BleuClairToolStripMenuItem1.Text = "Bleu Clair"
        '
        'BleuFoncéToolStripMenuItem1
        '
        Me.BleuFoncéToolStripMenuItem1.Name = "BleuFoncéToolStripMenuItem1"
        Me.BleuFoncéToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.BleuFoncéToolStripMenuItem1.Text = "Bleu Foncé"
        '
        'VertClairToolStripMenuItem1
        '
        Me.VertClairToolStripMenuItem1.Name = "VertClairToolStripMenuItem1"
        Me.VertClairToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.VertClairToolStripMenuItem1.Text = "Vert Clair"
        '
        'VertFoncéToolStripMenuItem1
        '
        Me.VertFoncéToolStripMenuItem1.Name = "VertFoncéToolStripMenuItem1"
        Me.VertFoncéToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.VertFoncéToolStripMenuItem1.Text = "Vert Foncé"
        '
        'JauneToolStripMenuItem1
        '
        Me.JauneToolStripMenuItem1.Name = "JauneToolStripMenuItem1"
        Me.JauneToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.JauneToolStripMenuItem1.Text = "Jaune"
        '
        'BlancToolStripMenuItem1
        '
        Me.BlancToolStripMenuItem1.Name = "BlancToolStripMenuItem1"
        Me.BlancToolStripMenuItem1.Size = New System.Drawing.Size(151, 22)
        Me.BlancToolStripMenuItem1.Text = "Blanc"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(148, 6)
        '
        'Par_defaut_remp_ToolStripMenuItem
        '
        Me.Par_defaut_remp_ToolStripMenuItem.Checked = True
        Me.Par_defaut_remp_ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Par_defaut_remp_ToolStripMenuItem.Name = "Par_defaut_remp_ToolStripMenuItem"
        Me.Par_defaut_remp_ToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.Par_defaut_remp_ToolStripMenuItem.Text = "Aucun"
        '
        'ToolStripSeparator25
        '
        Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
        Me.ToolStripSeparator25.Size = New System.Drawing.Size(158, 6)
        '
        'TexteToolStripMenuItem
        '
        Me.TexteToolStripMenuItem.Name = "TexteToolStripMenuItem"
        Me.TexteToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.TexteToolStripMenuItem.Text = "&Texte"
        '
        'NombreToolStripMenuItem
        '
        Me.NombreToolStripMenuItem.Name = "NombreToolStripMenuItem"
        Me.NombreToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.NombreToolStripMenuItem.Text = "&Nombre"
        '
        'EtiquetteToolStripMenuItem
        '
        Me.EtiquetteToolStripMenuItem.Name = "EtiquetteToolStripMenuItem"
        Me.EtiquetteToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.EtiquetteToolStripMenuItem.Text = "Et&iquette"
        '
        'ToolStripSeparator26
        '
        Me.ToolStripSeparator26.Name = "ToolStripSeparator26"
        Me.ToolStripSeparator26.Size = New System.Drawing.Size(158, 6)
        '
        'Transformation
        '
        Me.Transformation.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SymétrieCentraleToolStripMenuItem, Me.SymétrieAxialeToolStripMenuItem, Me.TranslationToolStripMenuItem, Me.RotationToolStripMenuItem, Me.HomothétieToolStripMenuItem, Me.ToolStripSeparator12})
        Me.Transformation.Name = "Transformation"
        Me.Transformation.Size = New System.Drawing.Size(108, 20)
        Me.Transformation.Text = "&Transformation"
        '
        'SymétrieCentraleToolStripMenuItem
        '
        Me.SymétrieCentraleToolStripMenuItem.Name = "SymétrieCentraleToolStripMenuItem"
        Me.SymétrieCentraleToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SymétrieCentraleToolStripMenuItem.Text = "Symétrie &Centrale"
        '
        'SymétrieAxialeToolStripMenuItem
        '
        Me.SymétrieAxialeToolStripMenuItem.Name = "SymétrieAxialeToolStripMenuItem"
        Me.SymétrieAxialeToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SymétrieAxialeToolStripMenuItem.Text = "Symétrie &Axiale"
        '
        'TranslationToolStripMenuItem
        '
        Me.TranslationToolStripMenuItem.Name = "TranslationToolStripMenuItem"
        Me.TranslationToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.TranslationToolStripMenuItem.Text = "&Translation"
        '
        'RotationToolStripMenuItem
        '
        Me.RotationToolStripMenuItem.Name = "RotationToolStripMenuItem"
        Me.RotationToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.RotationToolStripMenuItem.Text = "&Rotation"
        '
        'HomothétieToolStripMenuItem
        '
        Me.HomothétieToolStripMenuItem.Name = "HomothétieToolStripMenuItem"
        Me.HomothétieToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.HomothétieToolStripMenuItem.Text = "&Homothétie"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(189, 6)
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewWindowToolStripMenuItem, Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.Size = New System.Drawing.Size(70, 20)
        Me.WindowsMenu.Text = "&Fenêtres"
        '
        'NewWindowToolStripMenuItem
        '
        Me.NewWindowToolStripMenuItem.Name = "NewWindowToolStripMenuItem"
        Me.NewWindowToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.NewWindowToolStripMenuItem.Text = "&Nouvelle fenêtre"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.CascadeToolStripMenuItem.Text = "&Cascade"
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.TileVerticalToolStripMenuItem.Text = "Mosaïque &verticale"
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.TileHorizontalToolStripMenuItem.Text = "Mosaïque &horizontale"
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.CloseAllToolStripMenuItem.Text = "&Fermer tout"
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(218, 22)
        Me.ArrangeIconsToolStripMenuItem.Text = "&Réorganiser les icônes"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator8, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(45, 20)
        Me.HelpMenu.Text = "&Aide"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(171, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.AboutToolStripMenuItem.Text = "&À propos de ..."
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.ToolStripSeparator2})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(792, 25)
        Me.ToolStrip.TabIndex = 6
        Me.ToolStrip.Text = "ToolStrip"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "Nouveau"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Ouvrir"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "Enregistrer"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 431)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(792, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(30, 17)
        Me.ToolStripStatusLabel.Text = "État"
        '
        'RAZTraceToolStripMenuItem
        '
        Me.RAZTraceToolStripMenuItem.Name = "RAZTraceToolStripMenuItem"
        Me.RAZTraceToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.RAZTraceToolStripMenuItem.Text = "RAZ Trace"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(198, 6)
        '
        'MDIParent1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 453)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GDL"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
