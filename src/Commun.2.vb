Public Class Commun
    Implements IDisposable
    ''' <summary>
    ''' Client files are deleted only on an explicit Dispose, and at most once thanks to
    ''' _DejaDispose.
    ''' </summary>
    Protected Overridable Sub Disposer(ByVal Disposing As Boolean)
        If Not Me._DejaDispose Then
            If Disposing Then SupprimerFichiersClient()
        End If

        Me._DejaDispose = True
    End Sub

    ' Cette déclaration est ajoutée par Visual Basic pour permettre de disposer proprement les objets.
    Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Ne modifiez pas ce code. Placez le code de nettoyage dans Disposer(ByVal Disposing As Boolean).
        Disposer(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Waits in 100 ms steps, pumping messages so the form stays responsive. For example, 2.5 s
    ''' gives 2500 ms and 25 steps.
    ''' </summary>
    Friend Sub Attendre(ByVal Secondes As Double)
        Dim Millisecondes As Integer
        Dim i As Short

        Millisecondes = CInt(Secondes * 1000)

        ' The Double quotient is rounded by CShort, so 0.05 s gives 0 steps and 0.15 s gives 2.
        ' Values above about 3276 s overflow Short and throw.
        For i = 1 To CShort(Millisecondes / 100)
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()
        Next i
    End Sub

    Public Function RecupererFichiers() As Boolean
        Dim Fichier As IO.BinaryWriter
        Dim Bytes As Byte()
        Dim FluxSortant As IO.FileStream
        Dim Service As New ServiceUpload.Services_Fichiers_Upload
        Dim Proxy As New System.Net.WebProxy
        Dim Destination As String
        Dim i As Integer
        Dim RetourTemp As Boolean

        RetourTemp = True
        CreerRepertoireClientDossier()

        Try
            Service.Url = ServiceUploadAdresse()
            Service.UseDefaultCredentials = False
            Service.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
            Proxy.BypassList = New String() {Serveur}
            Service.Proxy = Proxy

            For i = 0 To Fichiers.Nombre - 1
                Destination = RepertoireClient() & "/" & RepertoireClientDossier() & "/" & Guid & Fichiers(i).Nom()

                FluxSortant = New IO.FileStream(Destination, IO.FileMode.Create, IO.FileAccess.Write)
                Fichier = New IO.BinaryWriter(FluxSortant)

                Try
                    ' The service is asked for the name without the prefix, which is why the
                    ' rename waits until after the download.
                    Bytes = Service.RecupererFichier(Fichiers.Domaine(), Fichiers.Utilisateur(), Fichiers(i).Nom())

                    Fichier.Write(Bytes)
                    Fichier.Flush()
                Catch Exc As Exception
                    ' A "1" marks a failure on one file; the loop goes on with the next. The empty
                    ' file created above stays, but its prefix lets cleanup remove it.
                    MessageBox.Show("1" & Erreurs.Services.Recuperation.Message & Erreurs.General.Informations(Exc), Erreurs.Services.Recuperation.Titre, Erreurs.Services.Recuperation.Boutons, Erreurs.Services.Recuperation.Icone)
                    RetourTemp = False
                Finally
                    Fichier.Close()
                    FluxSortant.Close()
                    FluxSortant.Dispose()
                End Try

                ' From here Nom holds the local prefixed name, even when the download failed. The
                ' audits sent afterwards use this name, and a second call would add the prefix
                ' again.
                Fichiers(i).Nom = Guid & Fichiers(i).Nom
            Next i

            Service.Dispose()
        Catch Exc As Exception
            ' A "2" marks a failure outside the per-file handling, such as opening the
            ' destination. It ends the loop for the remaining files.
            MessageBox.Show("2" & Erreurs.Services.Recuperation.Message & Erreurs.General.Informations(Exc), Erreurs.Services.Recuperation.Titre, Erreurs.Services.Recuperation.Boutons, Erreurs.Services.Recuperation.Icone)
            RetourTemp = False
        End Try

        Return RetourTemp
    End Function

    Public Sub SupprimerFichiersClient()
        Dim Fichier() As String
        Dim Info As IO.FileInfo
        Dim f As String
        Dim Exc As Exception

        ' The folder must exist, or GetFiles throws. RecupererFichiers creates it.
        Fichier = System.IO.Directory.GetFiles(RepertoireClient & "/" & RepertoireClientDossier & "/")

        For Each f In Fichier
            Info = New IO.FileInfo(f)

            If Info.Name.IndexOf(Guid) = 0 Then
                Try
                    ' Delete errors are ignored so that one locked file does not stop removal of
                    ' the others.
                    Info.Delete()
                Catch Exc
                End Try
            End If
        Next f
    End Sub

    Private Sub CreerRepertoireClientDossier()
        If Not (System.IO.Directory.Exists(RepertoireClient() & "/" & RepertoireClientDossier())) Then
            System.IO.Directory.CreateDirectory(RepertoireClient() & "/" & RepertoireClientDossier())
        End If
    End Sub

    ''' <summary>
    ''' The audit runs on its own thread so the caller does not wait for the web service. Any error
    ''' is shown from that thread.
    ''' </summary>
    Public Sub AuditerConsultation()
        Dim Thread As New System.Threading.Thread(AddressOf AuditerConsultationSuite)
        Thread.Start()
    End Sub
    Public Sub AuditerConsultationSuite()
        Dim Service As New ServiceAudits.Services_Audits_Audits
        Dim Proxy As New System.Net.WebProxy

        Try
            Service.Url = ServiceAuditsAdresse()
            ' The server name goes on the proxy bypass list, where it is read as a regular
            ' expression.
            Proxy.BypassList = New String() {Serveur()}
            Service.UseDefaultCredentials = False
            Service.Proxy = Proxy
            Service.Credentials = System.Net.CredentialCache.DefaultCredentials
            ' The user key is "DOMAINE\USER", or just "USER" when the domain is blank. Only the
            ' first file is audited, so an empty list ends in the error message.
            Service.Ajouter(IIf(Not String.IsNullOrEmpty(Fichiers.Domaine.Trim()), Fichiers.Domaine.ToUpper() & "\", "") & Fichiers.Utilisateur.ToUpper(), "Consultation", Fichiers(0).Libelle(), Fichiers(0).Nom())
            Service.Dispose()
        Catch Exc As Exception
            MessageBox.Show(Erreurs.Audits.Consultation.Message & Erreurs.General.Informations(Exc), Erreurs.Audits.Consultation.Titre, Erreurs.Audits.Consultation.Boutons, Erreurs.Audits.Consultation.Icone)
        End Try
    End Sub

    Public Sub AuditerImpression()
        Dim Thread As New System.Threading.Thread(AddressOf AuditerImpressionSuite)
        Thread.Start()
    End Sub
    Public Sub AuditerImpressionSuite()
        Dim Service As New ServiceAudits.Services_Audits_Audits
        Dim Proxy As New System.Net.WebProxy
        Dim i As Integer

        Try
            Service.Url = ServiceAuditsAdresse()
            Proxy.BypassList = New String() {Serveur()}
            Service.UseDefaultCredentials = False
            Service.Proxy = Proxy
            Service.Credentials = System.Net.CredentialCache.DefaultCredentials

            ' Printing audits every file, one call each. A failing call skips the files after it.
            For i = 0 To Fichiers.Nombre - 1
                Service.Ajouter(IIf(Not String.IsNullOrEmpty(Fichiers.Domaine.Trim()), Fichiers.Domaine.ToUpper() & "\", "") & Fichiers.Utilisateur.ToUpper(), "Impression", Fichiers(i).Libelle(), Fichiers(i).Nom())
            Next i

            Service.Dispose()
        Catch Exc As Exception
            MessageBox.Show(Erreurs.Audits.Impression.Message & Erreurs.General.Informations(Exc), Erreurs.Audits.Impression.Titre, Erreurs.Audits.Impression.Boutons, Erreurs.Audits.Impression.Icone)
        End Try
    End Sub

    Public Sub AuditerCopie()
        Dim Thread As New System.Threading.Thread(AddressOf AuditerCopieSuite)
        Thread.Start()
    End Sub
    Public Sub AuditerCopieSuite()
        Dim Service As New ServiceAudits.Services_Audits_Audits
        Dim Proxy As New System.Net.WebProxy

        Try
            Service.Url = ServiceAuditsAdresse()
            Proxy.BypassList = New String() {Serveur()}
            Service.UseDefaultCredentials = False
            Service.Proxy = Proxy
            Service.Credentials = System.Net.CredentialCache.DefaultCredentials
            Service.Ajouter(IIf(Not String.IsNullOrEmpty(Fichiers.Domaine.Trim()), Fichiers.Domaine.ToUpper() & "\", "") & Fichiers.Utilisateur.ToUpper(), "Copie en mémoire", Fichiers(0).Libelle(), Fichiers(0).Nom())
            Service.Dispose()
        Catch Exc As Exception
            MessageBox.Show(Erreurs.Audits.Copie.Message & Erreurs.General.Informations(Exc), Erreurs.Audits.Copie.Titre, Erreurs.Audits.Copie.Boutons, Erreurs.Audits.Copie.Icone)
        End Try
    End Sub

    ''' <summary>
    ''' The values are powers of two.
    ''' </summary>
    Public Enum NiveauProtection
        PermettreTout = 1
        PermettreCopier = 2
        PermettreRien = 4
    End Enum
    Public Enum TypeCopieMemoire
        Telnelix = 1
    End Enum

    ''' <summary>
    ''' Per-instance prefix, e.g. "&lt;new guid&gt;-" &amp; "rapport.pdf". Downloaded files carry
    ''' it, and cleanup deletes only names starting with it, so other instances sharing the folder
    ''' keep their files.
    ''' </summary>
    Private Guid As String = System.Guid.NewGuid().ToString() & "-"

    Public Property Serveur() As String = String.Empty
    Public Property ServiceUploadAdresse() As String = String.Empty
    Public Property ServiceAuditsAdresse() As String = String.Empty
    Public Property Fichiers() As New ListeFichiers
    Public Property RepertoireClient() As String = String.Empty
    Public Property RepertoireClientDossier() As String = "RalneVik"
    Private _Imprimer As Boolean = True
    Private _Visible As Boolean = False
    Private _DialogueImpression As Boolean = True
    Private _FermerApresImpression As Boolean = True
    Private _CopierEnMemoire As Boolean = True
    Private _CopierEnMemoireType As TypeCopieMemoire = TypeCopieMemoire.Telnelix
    Private _Protection As NiveauProtection = NiveauProtection.PermettreTout
    Private _DejaDispose As Boolean = False

    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal Value As Boolean)
            _Visible = Value
        End Set
    End Property
    Public Property Imprimer() As Boolean
        Get
            Return _Imprimer
        End Get
        Set(ByVal Value As Boolean)
            _Imprimer = Value
        End Set
    End Property
    Public Property DialogueImpression() As Boolean
        Get
            Return _DialogueImpression
        End Get
        Set(ByVal Value As Boolean)
            _DialogueImpression = Value
        End Set
    End Property
    <Obsolete("Cette propriété n'a plus aucun effet pour l'instant.")> _
    Public Property FermerApresImpression() As Boolean
        Get
            Return _FermerApresImpression
        End Get
        Set(ByVal Value As Boolean)
            _FermerApresImpression = Value
        End Set
    End Property
    Public Property CopierEnMemoireType() As TypeCopieMemoire
        Get
            Return _CopierEnMemoireType
        End Get
        Set(ByVal Value As TypeCopieMemoire)
            _CopierEnMemoireType = Value
        End Set
    End Property
    Public Property CopierEnMemoire() As Boolean
        Get
            Return _CopierEnMemoire
        End Get
        Set(ByVal Value As Boolean)
            _CopierEnMemoire = Value
        End Set
    End Property
    Public Property Protection() As NiveauProtection
        Get
            Return _Protection
        End Get
        Set(ByVal Value As NiveauProtection)
            _Protection = Value
        End Set
    End Property

    Private _ShowDialogImpression As Boolean = False
    Public Property ShowDialogImpression() As Boolean
        Get
            Return _ShowDialogImpression
        End Get
        Set(ByVal Value As Boolean)
            _ShowDialogImpression = Value
        End Set
    End Property

End Class
