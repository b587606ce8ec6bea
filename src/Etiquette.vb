''' <summary>
''' A label of the figure: a number, a text, a point's name or a measure (angle, distance, aire).
''' ordre_attache is the point or objet it is attached to, 0 for none; xx, yy is the top-left
''' corner of its box. type_parent is always Nothing, as read on the objets beside it.
''' </summary>
Public Class Etiquette
    Public order As Integer
    Public ordre_attache As Integer
    Public type As String
    Public texte As String = ""
    Public nombre As Double
    Public visible As Boolean = True
    Public xx As Double
    Public yy As Double
    Public type_parent As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A label at p, attached to p.order. Numbers and measures read contenu as a number, texts
    ''' and names keep it as it is.
    ''' </summary>
    Public Sub New(ByVal p As Point_Figure, ByVal type As String, ByVal contenu As String)
        xx = p.xx
        yy = p.yy
        ordre_attache = p.order
        Me.type = type
        If type = "texte" Or type = "etiquette" Then
            texte = contenu
        Else
            get_nombre(contenu)
        End If
    End Sub

    ''' <summary>
    ''' Reads s as a number, with "." or "," as the decimal mark. What is typed so far, such as
    ''' "-" or "0.", gives the number read up to there.
    ''' </summary>
    Public Sub get_nombre(ByVal s As String)
        nombre = Val(Replace(s & "", ",", "."))
    End Sub

    ''' <summary>
    ''' The text the label shows.
    ''' </summary>
    Public ReadOnly Property string_content() As String
        Get
            If type = "texte" Or type = "etiquette" Then
                Return texte
            End If
            Return CStr(nombre)
        End Get
    End Property
End Class
