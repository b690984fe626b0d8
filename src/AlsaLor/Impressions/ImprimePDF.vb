' Hosts an Acrobat Reader control in a form that stays hidden, so a PDF can be loaded and printed
' through the reader's print dialog. A caller builds it with the parent PDF, calls OuvrirFichier,
' then Imprimer. Fermer hides the form, empties the control and disposes the form, and closing the
' form also runs Fermer.
Namespace AlsaLor.Impressions
Public Class ImprimePDF

    Private _Parent As PDF
    Private Actif As Boolean = False
    Private FichierOuvert As String

    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Public Sub New(ClasseParent As PDF)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        Me.Parent = ClasseParent
        ' Parent must be assigned first, because the title reads the active version name through
        ' _Parent.
        Me.Text = Me.Text + " Acrobat Reader " + _Parent.VersionActive._nomVersion
    End Sub

    Public Sub OuvrirFichier(Chemin As String)

        If System.IO.File.Exists(Chemin) Then
            Me.AcrobatReader.LoadFile(Chemin)
            FichierOuvert = Chemin
        Else
            ' A missing path leaves FichierOuvert unchanged and disposes the whole form rather
            ' than reporting an error.
            Me.Fermer()
        End If
    End Sub

    Public Sub Imprimer()
        ' Nothing is printed until OuvrirFichier has recorded a path that existed when it was
        ' loaded.
        If Not String.IsNullOrWhiteSpace(FichierOuvert) Then
            Me.AcrobatReader.printWithDialog()
        End If

    End Sub

    Public Sub Fermer()
        Me.Hide()
        Me.ViderAcrobatReader()
        Me.Dispose()
    End Sub

    Private Sub ViderAcrobatReader()
        Me.AcrobatReader.LoadFile("")
    End Sub


    Public Property Parent As PDF
        Get
            Return _Parent
        End Get
        Set(value As PDF)
            _Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Both the form and the reader control are hidden here, so loading and printing happen without
    ''' showing a window.
    ''' </summary>
    Private Sub ImprimePDF_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Hide()
        Me.Visible = False
        Me.AcrobatReader.Hide()
        Me.AcrobatReader.Visible = False
    End Sub


    Private Sub ImprimePDF_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Actif = True
    End Sub

    Private Sub ImprimePDF_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Actif = False
    End Sub

    Private Sub ImprimePDF_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Fermer()
    End Sub

End Class
End Namespace
