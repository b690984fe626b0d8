Namespace Dialogues
Public Class Impression
    Private _Fichiers As New ListeFichiers
    Private _Liens As New ArrayList
    Private Marge As Integer = 10
    Private Espacement As Integer = 3
    Private Gauche As Integer = Marge
    Private Haut As Integer = Marge + 10
    Private LargeurMaximale As Integer = 0

    Public Sub New()
        Me.InitializeComponent()
    End Sub
    Public Sub New(ByVal Fichiers As ListeFichiers)
        Me.InitializeComponent()
        Me.Fichiers = Fichiers
    End Sub
    ''' <summary>
    ''' Order matters: the dimension methods use the Haut and LargeurMaximale that ListerFichiers
    ''' accumulates, and PlacerBoutons uses the resulting ClientSize.
    ''' </summary>
    Private Sub Impression_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ListerFichiers()
        Me.DimensionnerLargeur()
        Me.DimensionnerHauteur()
        Me.PlacerBoutons()
        Me.Focuser()
    End Sub
    ''' <summary>
    ''' With Anchor None, resizing the client area shifts the group box, so it is put back at the
    ''' margin once shown.
    ''' </summary>
    Private Sub Impression_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.grpCopies.Left = Marge
        Me.grpCopies.Top = Marge - 3
    End Sub
    Private Sub btnAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnuler.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Fermer()
    End Sub
    Private Sub btnValider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValider.Click
        ' Moving focus off the row being edited lets its Leave or Validating handling run before
        ' Copies is read.
        Me.btnValider.Focus()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.ActualiserCopies()
        Me.Fermer()
    End Sub
    ''' <summary>
    ''' Writes each row's count back to its Fichier, matched through the pairs in Liens. Cancel
    ''' skips this, so the Fichiers keep their counts.
    ''' </summary>
    Public Sub ActualiserCopies()
        Dim Lien As Object()
        Dim Fichier As Fichier
        Dim FichierCopies As FichierCopies

        For Each Lien In Me.Liens
            Fichier = Lien(0)
            FichierCopies = Lien(1)
            Fichier.Copies = FichierCopies.Copies
        Next
    End Sub
    Public Sub Fermer()
        Me.Dispose()
    End Sub
    Private Sub DimensionnerLargeur()
        ' With Marge 10 and rows 150 wide, the group is 175 and the client area 195.
        Me.grpCopies.Width = Marge + Me.LargeurMaximale + Marge + 5

        Me.ClientSize = New System.Drawing.Size(Marge + Me.grpCopies.Width + Marge, Me.ClientSize.Height)
    End Sub
    Private Sub DimensionnerHauteur()
        ' Haut already covers every row plus one spacing. Two rows of height 20 give Haut 66, a
        ' group of 77 and a client height of 120.
        Me.grpCopies.Height = Haut + Marge + 1
        Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Marge + Me.grpCopies.Height + (Marge / 2) + Me.btnValider.Height + (Marge / 2))
    End Sub
    ''' <summary>
    ''' Haut keeps growing, so this must run only once per instance. An empty list adds no rows and
    ''' selects nothing.
    ''' </summary>
    Private Sub ListerFichiers()
        Dim Cpt As Short

        For Cpt = 0 To Me.Fichiers.Nombre - 1
            Dim FichierCopies As New FichierCopies
            FichierCopies.Libelle = Me.Fichiers(Cpt).Libelle
            FichierCopies.Copies = Me.Fichiers(Cpt).Copies
            FichierCopies.Left = Gauche
            FichierCopies.Top = Haut
            FichierCopies.Visible = True
            Me.grpCopies.Controls.Add(FichierCopies)

            Me.Liens.Add(New Object() {Me.Fichiers(Cpt), FichierCopies})

            Haut += (FichierCopies.Height + Espacement)
            Me.LargeurMaximale = Math.Max(Me.LargeurMaximale, FichierCopies.Width)
        Next

        ' All rows get the widest row's width so they line up.
        For Each Lien As Object() In Me.Liens
            CType(Lien(1), FichierCopies).Width = Me.LargeurMaximale
        Next

        If Me.Liens.Count > 0 Then
            CType(Me.Liens(0)(1), FichierCopies).Selectionner()
        End If
    End Sub
    Private Sub PlacerBoutons()
        Me.btnAnnuler.Left = Me.ClientSize.Width - Me.btnAnnuler.Width - (Marge + 1)
        Me.btnValider.Left = Me.btnAnnuler.Left - Me.btnValider.Width - (Marge - 4)
        Me.btnAnnuler.Top = Me.ClientSize.Height - Me.btnAnnuler.Height - (Marge / 2) - 2
        Me.btnValider.Top = Me.ClientSize.Height - Me.btnValider.Height - (Marge / 2) - 2
    End Sub
    Private Sub Focuser()
        Me.TopMost = True
        Me.TopLevel = True
        Me.Focus()
    End Sub
    Public Property Fichiers() As ListeFichiers
        Get
            Return Me._Fichiers
        End Get
        Set(ByVal Value As ListeFichiers)
            Me._Fichiers = Value
        End Set
    End Property
    Private Property Liens() As ArrayList
        Get
            Return Me._Liens
        End Get
        Set(ByVal Value As ArrayList)
            Me._Liens = Value
        End Set
    End Property
End Class
End Namespace
