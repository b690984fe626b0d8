''' <summary>
''' Liste de fichiers
''' </summary>
Public Class ListeFichiers

#Region "Propriétés publiques"
    ''' <summary>
    ''' Domaine de l'utilisateur connecté
    ''' </summary>
    Public Property Domaine As String = String.Empty
    ''' <summary>
    ''' Nom de l'utilisateur connecté
    ''' </summary>
    Public Property Utilisateur As String = String.Empty
#End Region

#Region "Propriétés publiques et partagées"
    ''' <summary>
    ''' Accès à un fichier
    ''' </summary>
    ''' <value>
    ''' 0 : élément le moins indexé de la pile;
    ''' 1 : élément suivant le moins indexé; etc.
    ''' </value>
    ''' <returns>Fichier référencé par l'index</returns>
    ''' <remarks>Le dernier fichier de la pile est lui même considéré  et référencé comme un index</remarks>
    Default Public ReadOnly Property Fichiers(ByVal Index As Int16) As Fichier
        Get
            ' Index goes straight to the ArrayList, so a negative value or one at or past Nombre
            ' throws ArgumentOutOfRangeException. The item comes back as Object and is converted
            ' to Fichier.
            Return Me.Liste(Index)
        End Get
    End Property
    ''' <summary>
    ''' Nombre de fichiers dans la liste
    ''' </summary>
    Public ReadOnly Property Nombre As Int16
        Get
            ' Count is narrowed to Int16, like the indexer's parameter, so only up to 32,767 files
            ' can be counted or reached.
            Return Me.Liste.Count
        End Get
    End Property
#End Region

#Region "Propriétés privées"
    ''' <summary>
    ''' Pile de fichiers
    ''' </summary>
    ''' <remarks>ARRAYLIST : indexée et permettant d'utiliser plus facilement les méthodes ajouter et retirer</remarks>
    Private Property Liste As New ArrayList
#End Region

#Region "Méthodes publiques"
    ''' <summary>
    ''' Ajouter un fichier
    ''' </summary>
    ''' <param name="Nom">Nom du fichier</param>
    ''' <param name="Libelle">Libelle du fichier</param>
    Public Sub Ajouter(ByVal Nom As String, _
                       ByVal Libelle As String, _
                       Optional ByVal Copies As Int16 = 1)
        '--->Ajouter au bout de la liste
        Me.Liste.Add(New Fichier(Nom, Libelle, Copies))
    End Sub
    ''' <summary>
    ''' Retirer un fichier
    ''' </summary>
    ''' <param name="Nom">Nom du fichier</param>
    Public Sub Retirer(ByVal Nom As String)
        '---Supprimer de la liste tous les fichiers ayant un nom équivalent au nom fourni
        For I As Integer = Me.Liste.Count - 1 To 0 Step -1
            ' Walking backwards keeps the indexes not yet visited stable after RemoveAt. Every
            ' match is removed, and no match leaves the list unchanged.
            If (CType(Me.Liste(I), Fichier).Nom = Nom) Then Me.Liste.RemoveAt(I)
        Next
    End Sub
#End Region

End Class
