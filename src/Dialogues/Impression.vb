' Lets the user set a copy count per file and writes the counts back only on confirmation. On
' Load, ListerFichiers stacks one FichierCopies row per file inside grpCopies and pairs each file
' with its row in Liens. The sizing methods then fit the group and form around the rows, and
' PlacerBoutons puts both buttons in the bottom-right corner. Valider copies each row's count into
' its Fichier before disposing the form; Annuler disposes it with the files untouched.
Namespace Dialogues
Public Class Impression

    Private _Fichiers As New ListeFichiers
    Private _Liens As New System.Collections.ArrayList

    Private Marge As Integer = 10
    Private Espacement As Integer = 3

    Private Gauche As Integer = Marge
    ''' <summary>
    ''' Top of the next row; starts at 20 to clear the group caption, and after ListerFichiers holds
    ''' the bottom of the last row, which DimensionnerHauteur reads.
    ''' </summary>
    Private Haut As Integer = Marge + 10

    ''' <summary>
    ''' Width of the widest row, found in ListerFichiers; stays 0 when there are no files.
    ''' </summary>
    Private LargeurMaximale As Integer = 0

    Public Sub New()

        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fichiers must be set before Load, since ListerFichiers reads it there.
    ''' </summary>
    Public Sub New(ByVal Fichiers As ListeFichiers)

        Me.New()
        Me.Fichiers = Fichiers

    End Sub

    Private Sub Impression_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.ListerFichiers()
        ' Order matters: sizing reads the Haut and LargeurMaximale left by ListerFichiers, and
        ' PlacerBoutons reads the ClientSize the sizing sets.
        Me.DimensionnerLargeur()
        Me.DimensionnerHauteur()
        Me.PlacerBoutons()
        Me.Focuser()

    End Sub

    Private Sub Impression_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown

        grpCopies.Left = Marge
        grpCopies.Top = Marge - 3

    End Sub

    Private Sub btnAnnuler_Click(sender As System.Object, e As System.EventArgs) Handles btnAnnuler.Click

        DialogResult = DialogResult.Cancel
        Me.Fermer()

    End Sub

    Private Sub btnValider_Click(sender As System.Object, e As System.EventArgs) Handles btnValider.Click

        ' Moving focus to the button first lets the focused row finish its leave and validation
        ' handling before the counts are read.
        btnValider.Focus()

        DialogResult = DialogResult.OK
        Me.ActualiserCopies()
        Me.Fermer()

    End Sub

    Public Sub ActualiserCopies()

        ' Recopier le nombre de copies
        For Each _Ligne As Object() In Liens
            Dim _Fichier As Fichier = _Ligne(0)
            Dim _Copies As FichierCopies = _Ligne(1)
            _Fichier.Copies = _Copies.Copies
        Next

    End Sub

    Public Sub Fermer()

        Me.Dispose()

    End Sub

    Private Sub DimensionnerLargeur()

        ' With LargeurMaximale 150, the group is 10 + 150 + 10 + 5 = 175 wide and the form 10 +
        ' 175 + 10 = 195.
        grpCopies.Width = Marge + Me.LargeurMaximale + Marge + 5
        Me.ClientSize = New Size(Marge + grpCopies.Width + Marge, Me.ClientSize.Height)

    End Sub

    Private Sub DimensionnerHauteur()

        ' With two rows 20 high, Haut = 20 + 23 + 23 = 66, so the group is 77 high and the form 10
        ' + 77 + 5 + 23 + 5 = 120.
        grpCopies.Height = Haut + Marge + 1
        Me.ClientSize = New Size(Me.ClientSize.Width, Marge + grpCopies.Height + (Marge / 2) + btnValider.Height + (Marge / 2))

    End Sub

    Private Sub ListerFichiers()

        Dim _IndexFichier As Short
        Dim _Fichier As Fichier
        Dim _FichierCopies As FichierCopies

        For _IndexFichier = 0 To Fichiers.Nombre - 1

            _Fichier = Fichiers(_IndexFichier)

            _FichierCopies = New FichierCopies
            _FichierCopies.Libelle = _Fichier.Libelle
            _FichierCopies.Copies = _Fichier.Copies
            _FichierCopies.Left = Gauche
            _FichierCopies.Top = Haut
            _FichierCopies.Visible = True
            grpCopies.Controls.Add(_FichierCopies)

            Liens.Add(New Object() {_Fichier, _FichierCopies})

            Haut += _FichierCopies.Height + Espacement
            LargeurMaximale = Math.Max(LargeurMaximale, _FichierCopies.Width)

        Next

        ' A second pass, run once the widest row is known, gives every row that same width.
        For Each _Ligne As Object() In Liens
            Dim _Copies As FichierCopies = _Ligne(1)
            _Copies.Width = LargeurMaximale
        Next

        ' Sélectionner le premier fichier
        If Liens.Count > 0 Then
            CType(Liens.Item(0)(1), FichierCopies).Selectionner()
        End If


    End Sub

    Private Sub PlacerBoutons()

        ' For a 195 by 120 form, Annuler lands at left 109 and Valider at 28, both at top 90.
        btnAnnuler.Left = Me.ClientSize.Width - btnAnnuler.Width - (Marge + 1)
        btnValider.Left = btnAnnuler.Left - btnValider.Width - (Marge - 4)

        btnAnnuler.Top = Me.ClientSize.Height - btnAnnuler.Height - (Marge / 2) - 2
        btnValider.Top = Me.ClientSize.Height - btnValider.Height - (Marge / 2) - 2

    End Sub

    Private Sub Focuser()

        Me.TopMost = True
        Me.TopLevel = True
        Me.Focus()

    End Sub

    ' Fichiers : fichiers à imprimer
    Public Property Fichiers() As ListeFichiers
        Get
            Return _Fichiers
        End Get
        Set(ByVal Value As ListeFichiers)
            _Fichiers = Value
        End Set
    End Property

    ' Liens : fichiers + contrôles associés
    Private Property Liens() As System.Collections.ArrayList
        Get
            Return _Liens
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            _Liens = Value
        End Set
    End Property

End Class
End Namespace
