''' <summary>
''' Fichier
''' </summary>
Public Class Fichier

#Region "Propriétés publiques"
    ''' <summary>
    ''' Nom du fichier
    ''' </summary>
    Public Property Nom As String = String.Empty
    ''' <summary>
    ''' Libellé du fichier
    ''' </summary>
    Public Property Libelle As String = String.Empty
    ''' <summary>
    ''' Nombre de copies à imprimer
    ''' </summary>
    Public Property Copies As Int16 = 1
#End Region

#Region "Constructeurs"
    ''' <summary>
    ''' Initialiser un nouveau fichier
    ''' </summary>
    ''' <param name="Nom">Nom du fichier</param>
    ''' <param name="Libelle">Libellé du fichier</param>
    Public Sub New(ByVal Nom As String, _
                   ByVal Libelle As String, _
                   Optional ByVal Copies As Int16 = 1)
        ' Values are stored without checks. A Nothing name or label, or a Copies count of zero or
        ' less, is kept as given.
        Me.Nom = Nom
        Me.Libelle = Libelle
        Me.Copies = Copies
    End Sub
#End Region
End Class
