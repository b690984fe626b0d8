' Keeps an ordered list of Fichier entries, each holding a file name, a label and a copy count.
' The list also carries the domain and user that the audit calls combine into an identity. Ajouter
' appends without checking for duplicates, and Retirer removes every entry with the given name.
' The default indexer and Nombre give positional access.
Public Class ListeFichiers

    Private _Domaine As String = String.Empty
    Private _Utilisateur As String = String.Empty

    Public Sub Ajouter(ByVal Nom As String, ByVal Libelle As String, Optional ByVal Copies As Short = 1)

        Liste.Add(New Fichier(Nom, Libelle, Copies))

    End Sub

    Public Sub Retirer(ByVal Nom As String)

        ' Walks from the end so removals do not shift entries still to visit. With [a, b, a],
        ' Retirer a removes index 2, keeps b, then removes index 0, leaving [b].
        For pos = Liste.Count - 1 To 0 Step -1
            If CType(Liste(pos), Fichier).Nom = Nom Then
                Me.Liste.RemoveAt(pos)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Index must be between 0 and Nombre - 1; otherwise the ArrayList throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Short) As Fichier
        Get

            Return Liste(Index)

        End Get
    End Property

    Public ReadOnly Property Nombre() As Int16
        Get

            Return Liste.Count

        End Get
    End Property

    Public Property Domaine() As String
        Get
            Return _Domaine
        End Get
        Set(ByVal value As String)
            _Domaine = value
        End Set
    End Property

    Public Property Utilisateur() As String
        Get
            Return _Utilisateur
        End Get
        Set(ByVal value As String)
            _Utilisateur = value
        End Set
    End Property

    Private Property Liste() As ArrayList
        Get
            Return _Liste
        End Get
        Set(ByVal value As ArrayList)
            _Liste = value
        End Set
    End Property
    ''' <summary>
    ''' Untyped ArrayList; only Ajouter adds to it, so every element is a Fichier.
    ''' </summary>
    Private _Liste As New ArrayList

End Class

''' <summary>
''' Définition d'un fichier.
''' </summary>
Public Class Fichier

    Public Sub New(ByVal Nom As String, ByVal Libelle As String, Optional ByVal Copies As Short = 1)
        Me.Nom = Nom
        Me.Libelle = Libelle
        Me.Copies = Copies
    End Sub

    Public Property Nom() As String
        Get
            Return _Nom
        End Get
        Set(ByVal value As String)
            _Nom = value
        End Set
    End Property
    Private _Nom As String = String.Empty

    Public Property Libelle() As String
        Get
            Return _Libelle
        End Get
        Set(ByVal value As String)
            _Libelle = value
        End Set
    End Property
    Private _Libelle As String = String.Empty

    Public Property Copies() As Short
        Get
            Return _Copies
        End Get
        Set(ByVal value As Short)
            _Copies = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 1, both here and through the constructor's optional argument.
    ''' </summary>
    Private _Copies As Short = 1

End Class
