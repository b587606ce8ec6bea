''' <summary>
''' An objet of the figure (segment, cercle, triangle...), a transform record, or a clicked point
''' wrapped as an objet of type "point". point_debut and point_fin are 1-based indexes into the
''' figure's points; transform holds the transformation this objet is the image by.
''' </summary>
Public Class Objet
    Public type As String
    Public order As Integer = 0
    Public point_debut As Integer
    Public point_fin As Integer
    Public line As Boolean = False
    Public type_parent As String
    Public ordre_parent As Integer
    Public couleur_trait As String = ""
    Public couleur_remplissage As String = ""
    Public type_trait As String = "normal"
    Public epaisseur_trait As String = "normal"
    Public visible As Boolean = True
    Public selected As Boolean = False
    Public absent As Boolean = False
    Public trace As Boolean = False
    Public position As Double
    Public xx As Double
    Public yy As Double
    Public transform As New Objet_S
    Public label As New Etiquette

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A distinct copy of src; transform and label stay shared.
    ''' </summary>
    Public Sub New(ByVal src As Objet)
        type = src.type
        order = src.order
        point_debut = src.point_debut
        point_fin = src.point_fin
        line = src.line
        type_parent = src.type_parent
        ordre_parent = src.ordre_parent
        couleur_trait = src.couleur_trait
        couleur_remplissage = src.couleur_remplissage
        type_trait = src.type_trait
        epaisseur_trait = src.epaisseur_trait
        visible = src.visible
        selected = src.selected
        absent = src.absent
        trace = src.trace
        position = src.position
        xx = src.xx
        yy = src.yy
        transform = src.transform
        label = src.label
    End Sub

    ''' <summary>
    ''' The point p wrapped for selection: order, point_debut and point_fin are p's index in the
    ''' points, and selected marks it so that it is never taken for an objet of that index.
    ''' </summary>
    Public Sub New(ByVal p As Point_Figure)
        type = "point"
        order = p.order
        point_debut = p.order
        point_fin = p.order
        xx = p.xx
        yy = p.yy
        couleur_trait = p.couleur_trait
        type_trait = p.type_trait
        epaisseur_trait = p.epaisseur_trait
        visible = p.visible
        selected = True
        transform = p.o.transform
    End Sub
End Class
