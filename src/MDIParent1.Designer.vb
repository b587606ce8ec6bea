Partial Class MDIParent1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EpaisseurToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CouleurToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RemplissageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TexteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EtiquetteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppliquerEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppliquerTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppliquerCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AppliquerRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NormalEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EpaisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CourtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LongToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NoirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RougeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VioletToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BleuClairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BleuFoncéToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VertClairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VertFoncéToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JauneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlancToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoirToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrisToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RougeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BrunToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VioletToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BleuClairToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BleuFoncéToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VertClairToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VertFoncéToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
End Class
