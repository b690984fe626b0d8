' Downloads each file of a ListeFichiers from the upload web service into a local working folder,
' removes files carrying this instance's name prefix when disposed, and reports consultation,
' printing and copying to the audit web service on separate threads. Callers set Serveur, both
' service addresses, RepertoireClient and Fichiers before calling RecupererFichiers.
' RecupererFichiers creates the folder and then streams each file by name through TraiterDocument.
' Each Auditer method starts a thread that builds an identity from Fichiers.Domaine and
' Fichiers.Utilisateur and sends records for the listed files. Failures are shown to the user with
' the French texts from Erreurs, followed by the exception details.
Imports System.Windows.Forms

''' <summary>
''' Implements IDisposable so that Dispose, through Disposer, deletes the local files whose names
''' start with this instance's Guid prefix.
''' </summary>
Public Class Commun
    Implements IDisposable

    ''' <summary>
    ''' Identifiant GUID de la copie à utiliser localement.
    ''' </summary>
    Private Guid As String = System.Guid.NewGuid.ToString & "-"

    ''' <summary>
    ''' Host name placed in the bypass list of every web proxy built for the upload and audit calls.
    ''' </summary>
    Private _Serveur As String = String.Empty
    Private _ServiceUploadAdresse As String = String.Empty
    Private _ServiceAuditsAdresse As String = String.Empty
    ''' <summary>
    ''' Holds the files to download and audit, plus the Domaine and Utilisateur used as the audit
    ''' identity. It can be replaced as a whole through the Fichiers property.
    ''' </summary>
    Private _Fichiers As ListeFichiers = New ListeFichiers
    ''' <summary>
    ''' Base directory for downloads, joined with "/" to RepertoireClientDossier. For example,
    ''' C:\Temp with the default folder name gives C:\Temp/RalneVik.
    ''' </summary>
    Private _RepertoireClient As String = String.Empty
    Private _RepertoireClientDossier As String = "RalneVik"

    Public Enum NiveauProtection
        PermettreTout = 1
        PermettreCopier = 2
        PermettreRien = 4
    End Enum

    Public Enum TypeCopieMemoire
        Telnelix = 1
    End Enum

    Private _Imprimer As Boolean = True
    Private _Visible As Boolean = False
    Private _DialogueImpression As Boolean = True
    Private _FermerApresImpression As Boolean = True
    Private _CopierEnMemoire As Boolean = True
    Private _CopierEnMemoireType As TypeCopieMemoire = TypeCopieMemoire.Telnelix
    Private _Protection As NiveauProtection = NiveauProtection.PermettreTout

    ''' <summary>
    ''' Set on the first Disposer call, whatever Disposing is, so later calls do nothing and the
    ''' files are deleted at most once.
    ''' </summary>
    Private _DejaDispose As Boolean = False

    ''' <summary>
    ''' Dispose les objets de la classe.
    ''' </summary>
    ''' <remarks>Les objets de la classe implémenant IDisposable et Dispose.</remarks>
    Protected Overridable Sub Disposer(ByVal Disposing As Boolean)
        If Not _DejaDispose Then
            ' Files are deleted only on a call with Disposing True; a first call with False just
            ' marks the instance as disposed.
            If Disposing Then

                'Supprimer les fichiers téléchargés localement.
                SupprimerFichiersClient()

            End If
        End If
        _DejaDispose = True
    End Sub

    ''' <summary>
    ''' Dispose les objets de la classe. Méthode à utiliser pour tous les besoins de destruction de la classe.
    ''' </summary>
    ''' <remarks>Méthode publique pour tous les besoins de destruction de la classe.</remarks>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose

        Disposer(True)
        ' Tells the garbage collector not to finalize this instance, since its cleanup has already
        ' run.
        GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>Attendre un certain nombre de secondes avant de continuer.</summary>
    ''' <param name="Secondes">Nombre de secondes à attendre.</param>
    ''' <remarks>Cette méthode rend la main au système pour traiter les événements. La méthode est bloquante.</remarks>
    Friend Sub Attendre(ByVal Secondes As Double)
        ' Seconds become whole milliseconds and then a count of 100 ms sleeps. For example, 2.5 s
        ' gives 2500 ms and 25 passes. For 0.25 s, the count of 2.5 rounds to even, giving 2
        ' passes (200 ms). Zero or negative values give no pass.
        Dim luMS As Integer = Secondes * 1000
        For cpt As Int16 = 1 To (luMS / 100)
            ' Messages are pumped before and after each sleep, so the calling UI thread keeps
            ' repainting and handling input while it waits.
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Récupérer le fichier en provenance du serveur.
    ''' </summary>
    Public Function RecupererFichiers() As Boolean

        ' Stays True only if every file downloads without an exception; an empty Fichiers list
        ' returns True with nothing fetched.
        Dim Resultat = True

        ' The folder must exist before FileStream opens files in it. This call is outside the Try,
        ' so its failure reaches the caller instead of a message box.
        CreerRepertoireClientDossier()

        Try
            For pos = 0 To Fichiers.Nombre - 1
                ' A failure for one file is reported and recorded, then the loop moves on to the
                ' next file.
                Try
                    TraiterDocument(Fichiers(pos).Nom)
                    Fichiers(pos).Nom = Guid & Fichiers(pos).Nom
                Catch ex As Exception
                    ' The leading 1 or 2 in the text tells which catch produced the message.
                    MessageBox.Show("1" & Erreurs.Services.Recuperation.Message & Erreurs.General.Informations(ex), Erreurs.Services.Recuperation.Titre, Erreurs.Services.Recuperation.Boutons, Erreurs.Services.Recuperation.Icone)
                    Resultat = False
                End Try
            Next
        Catch ex As Exception
            ' Catches failures outside the per-file handler, such as reading Fichiers itself.
            MessageBox.Show("2" & Erreurs.Services.Recuperation.Message & Erreurs.General.Informations(ex), Erreurs.Services.Recuperation.Titre, Erreurs.Services.Recuperation.Boutons, Erreurs.Services.Recuperation.Icone)
            Resultat = False
        End Try

        Return Resultat
    End Function

    ''' <summary>
    ''' Récupérer un document donné associé au fichier nom.
    ''' </summary>
    ''' <param name="nom">Le nom du fichier correspondant au document.</param>
    Private Sub TraiterDocument(ByVal nom As String)

        ' Each document gets its own service client and proxy, both configured before any call is
        ' made.
        Dim oServices_Fichiers As New RalneVik.ServiceUpload.Services_Fichiers_Upload
        Dim oProxy As New System.Net.WebProxy

        oServices_Fichiers.Url = ServiceUploadAdresse
        oServices_Fichiers.UseDefaultCredentials = False
        oServices_Fichiers.Credentials = System.Net.CredentialCache.DefaultNetworkCredentials
        ' Requests to the Serveur host are not routed through this proxy object.
        oProxy.BypassList = New String() {Serveur}

        oServices_Fichiers.Proxy = oProxy

        ' The size reported by the server bounds the loop below: blocks are requested until the
        ' bytes written reach or pass it.
        Dim luTaille As Long = oServices_Fichiers.ObtenirTaille(nom)
        ' The local path is the working folder plus this instance's Guid prefix and the file name,
        ' so that SupprimerFichiersClient finds it.
        Dim luFichierChemin As String = RepertoireClient & "/" & RepertoireClientDossier & "/" & Guid & nom

        Try
            Using FS As New System.IO.FileStream(luFichierChemin, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Dim luRecevoir As Integer = 0

                ' Writing starts at offset 0 of the opened or newly created file.
                FS.Seek(0, IO.SeekOrigin.Begin)

                ' Telecharger is called again with the same name until the counted bytes reach
                ' luTaille. For example, a size of 250000 returned in blocks of 100000 takes three
                ' calls, counting 100000, 200000 and then 300000.
                Do While (luRecevoir < luTaille)
                    Dim luDonnees = oServices_Fichiers.Telecharger(nom)
                    FS.Write(luDonnees, 0, luDonnees.Length)
                    luRecevoir += luDonnees.Length
                Loop

            End Using
        Catch ex As Exception
            Throw ex
        Finally
            ' Once ObtenirTaille has succeeded, Fermer(nom) is always sent, whether the download
            ' finishes or throws. A failure in ObtenirTaille itself skips it.
            oServices_Fichiers.Fermer(nom)
        End Try

    End Sub

    ''' <summary>
    ''' Supprimer les fichiers présents dans le répertoire temporaire client.
    ''' </summary>
    Public Sub SupprimerFichiersClient()

        ' The working folder must exist, or GetFiles throws. Only names starting with this
        ' instance's Guid prefix are deleted, so files belonging to other instances stay.
        If Not IO.Directory.Exists(RepertoireClient & "/" & RepertoireClientDossier & "/") Then Return
        For Each luFichier In IO.Directory.GetFiles(RepertoireClient & "/" & RepertoireClientDossier & "/")
            Dim luInfo As New IO.FileInfo(luFichier)

            ' IndexOf = 0 requires the prefix at the very start of the name; a match elsewhere in
            ' the name does not count.
            If luInfo.Name.IndexOf(Guid) = 0 Then
                Try
                    ' A file that cannot be deleted, for instance one still open, is left in place
                    ' and the loop continues.
                    luInfo.Delete()
                Catch ex As Exception
                    'On ne fait rien...
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Créer le dossier correspondant à la composante d'impression s'il n'existe pas.
    ''' </summary>
    Private Sub CreerRepertoireClientDossier()

        If Not IO.Directory.Exists(RepertoireClient & "/" & RepertoireClientDossier) Then
            ' CreateDirectory also creates any missing parent directories, so a RepertoireClient
            ' path that does not exist yet works too.
            IO.Directory.CreateDirectory(RepertoireClient & "/" & RepertoireClientDossier)
        End If

    End Sub

    ''' <summary>
    ''' Audit de consultation.
    ''' </summary>
    ''' <remarks>L'utilisateur a consulté un certain nombre de fichiers. C'est une information sans intérêt pour le moment, mais on procède ainsi pour garder l'historique des méthodes des rapports historiquement audités.</remarks>
    Public Sub AuditerConsultation()

        ' Runs AuditerConsultationSuite on a new thread and returns at once; the caller is never
        ' told whether the audit succeeded.
        If Not ServiceWebAudit Then Return
        Dim oAuditer As New System.Threading.Thread(AddressOf AuditerConsultationSuite)

        oAuditer.Start()

    End Sub

    ''' <summary>
    ''' Audit de consultation (suite).
    ''' </summary>
    Public Sub AuditerConsultationSuite()

        ' A fresh client is built per audit. Url is set before UseDefaultCredentials because this
        ' client's Url setter can reset UseDefaultCredentials when it was not set explicitly.
        Dim oServices_Audits As New ServiceAudits.Services_Audits_Audits
        Dim oWebProxy As New System.Net.WebProxy
        Try

            oServices_Audits.Url = ServiceAuditsAdresse
            oWebProxy.BypassList = New String() {Serveur}
            oServices_Audits.UseDefaultCredentials = False
            oServices_Audits.Proxy = oWebProxy
            ' Assigned after UseDefaultCredentials, so the flag's setter cannot clear it
            ' afterwards.
            oServices_Audits.Credentials = System.Net.CredentialCache.DefaultCredentials

            ' The identity is the upper-cased domain and user joined by a backslash, or the user
            ' alone when the domain is empty or blank; Domaine abc and Utilisateur xyz give
            ' ABC\XYZ. Only the first file is recorded. An empty list makes Fichiers(0) throw, and
            ' the warning is shown instead.
            oServices_Audits.Ajouter(IIf(Not String.IsNullOrEmpty(Fichiers.Domaine.Trim()), Fichiers.Domaine.ToUpper & "\", "") & Fichiers.Utilisateur.ToUpper, "Consultation", Fichiers(0).Libelle, Fichiers(0).Nom)

        Catch ex As Exception
            ' Shown from the audit thread rather than the UI thread, with the Warning icon from
            ' Erreurs.Audits.
            MessageBox.Show(Erreurs.Audits.Consultation.Message & Erreurs.General.Informations(ex), Erreurs.Audits.Consultation.Titre, Erreurs.Audits.Consultation.Boutons, Erreurs.Audits.Consultation.Icone)
        Finally
            oServices_Audits.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Audit d'impression.
    ''' </summary>
    Public Sub AuditerImpression()

        ' Same pattern as AuditerConsultation: a new thread, no waiting and no result returned.
        If Not ServiceWebAudit Then Return
        Dim oAuditer As New System.Threading.Thread(AddressOf AuditerImpressionSuite)

        oAuditer.Start()

    End Sub

    ''' <summary>
    ''' Audit d'impression (suite).
    ''' </summary>
    Public Sub AuditerImpressionSuite()

        Dim oServices_Audits As New ServiceAudits.Services_Audits_Audits
        Dim oWebProxy As New System.Net.WebProxy
        Try

            oServices_Audits.Url = ServiceAuditsAdresse
            oWebProxy.BypassList = New String() {Serveur}
            oServices_Audits.UseDefaultCredentials = False
            oServices_Audits.Proxy = oWebProxy
            oServices_Audits.Credentials = System.Net.CredentialCache.DefaultCredentials

            ' Unlike the consultation and copy audits, one Impression record is sent per file, in
            ' list order. An empty list sends nothing and raises no warning.
            For pos = 0 To Fichiers.Nombre - 1
                ' The domain is tested after Trim but sent untrimmed, so a Domaine of " abc" gives
                ' " ABC\XYZ".
                oServices_Audits.Ajouter(IIf(Not String.IsNullOrEmpty(Fichiers.Domaine.Trim), Fichiers.Domaine.ToUpper & "\", "") & Fichiers.Utilisateur.ToUpper, "Impression", Fichiers(pos).Libelle, Fichiers(pos).Nom)
            Next
            ' If one Ajouter call throws, the remaining files are not recorded and the warning is
            ' shown.

        Catch ex As Exception
            MessageBox.Show(Erreurs.Audits.Impression.Message & Erreurs.General.Informations(ex), Erreurs.Audits.Impression.Titre, Erreurs.Audits.Impression.Boutons, Erreurs.Audits.Impression.Icone)
        Finally
            oServices_Audits.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Audit de copie en mémoire.
    ''' </summary>
    ''' <remarks>Permet de contrôler la diffusion des fichiers et d'estimer le nombre de fichiers diffusés vers l'extérieur.</remarks>
    Public Sub AuditerCopie()

        If Not ServiceWebAudit Then Return
        Dim oAuditer As New System.Threading.Thread(AddressOf AuditerCopieSuite)

        oAuditer.Start()

    End Sub

    ''' <summary>
    ''' Audit de copie en mémoire (suite).
    ''' </summary>
    ''' <remarks>Permet de contrôler la diffusion des fichiers et d'estimer le nombre de fichiers diffusés vers l'extérieur.</remarks>
    Public Sub AuditerCopieSuite()

        Dim oServices_Audits As New ServiceAudits.Services_Audits_Audits
        Dim oWebProxy As New System.Net.WebProxy
        Try

            oServices_Audits.Url = ServiceAuditsAdresse
            oWebProxy.BypassList = New String() {Serveur}
            oServices_Audits.UseDefaultCredentials = False
            oServices_Audits.Proxy = oWebProxy
            oServices_Audits.Credentials = System.Net.CredentialCache.DefaultCredentials

            ' Records only the first file, under the action text Copie en mémoire, with the same
            ' identity rule as the other audits.
            oServices_Audits.Ajouter(IIf(Not String.IsNullOrEmpty(Fichiers.Domaine.Trim), Fichiers.Domaine.ToUpper & "\", "") & Fichiers.Utilisateur.ToUpper, "Copie en mémoire", Fichiers(0).Libelle, Fichiers(0).Nom)

        Catch ex As Exception
            MessageBox.Show(Erreurs.Audits.Copie.Message & Erreurs.General.Informations(ex), Erreurs.Audits.Copie.Titre, Erreurs.Audits.Copie.Boutons, Erreurs.Audits.Copie.Icone)
        Finally
            oServices_Audits.Dispose()
        End Try

    End Sub

    Public Property Serveur() As String
        Get
            Return _Serveur
        End Get
        Set(ByVal value As String)
            _Serveur = value
        End Set
    End Property

    Public Property ServiceUploadAdresse() As String
        Get
            Return _ServiceUploadAdresse
        End Get
        Set(ByVal value As String)
            _ServiceUploadAdresse = value
        End Set
    End Property

    Public Property ServiceAuditsAdresse() As String
        Get
            Return _ServiceAuditsAdresse
        End Get
        Set(ByVal value As String)
            _ServiceAuditsAdresse = value
        End Set
    End Property

    ''' <summary>
    ''' Each audit thread reads Fichiers when it runs. Replacing the list after starting an audit
    ''' can therefore change what that audit sends.
    ''' </summary>
    Public Property Fichiers() As ListeFichiers
        Get
            Return _Fichiers
        End Get
        Set(ByVal value As ListeFichiers)
            _Fichiers = value
        End Set
    End Property

    Public Property RepertoireClient() As String
        Get
            Return _RepertoireClient
        End Get
        Set(ByVal value As String)
            _RepertoireClient = value
        End Set
    End Property

    Public Property RepertoireClientDossier() As String
        Get
            Return _RepertoireClientDossier
        End Get
        Set(ByVal value As String)
            _RepertoireClientDossier = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal value As Boolean)
            _Visible = value
        End Set
    End Property

    Public Property Imprimer() As Boolean
        Get
            Return _Imprimer
        End Get
        Set(ByVal value As Boolean)
            _Imprimer = value
        End Set
    End Property

    Public Property DialogueImpression() As Boolean
        Get
            Return _DialogueImpression
        End Get
        Set(ByVal value As Boolean)
            _DialogueImpression = value
        End Set
    End Property

    ''' <summary>
    ''' Cette propriété n'a plus aucun effet pour l'instant. Le document est toujours fermé après l'impression.
    ''' </summary>
    <Obsolete("Cette propriété n'a plus aucun effet pour l'instant.")>
    Public Property FermerApresImpression() As Boolean
        Get
            Return _FermerApresImpression
        End Get
        Set(ByVal value As Boolean)
            _FermerApresImpression = value
        End Set
    End Property

    Public Property CopierEnMemoireType() As TypeCopieMemoire
        Get
            Return _CopierEnMemoireType
        End Get
        Set(ByVal value As TypeCopieMemoire)
            _CopierEnMemoireType = value
        End Set
    End Property

    Public Property CopierEnMemoire() As Boolean
        Get
            Return _CopierEnMemoire
        End Get
        Set(ByVal value As Boolean)
            _CopierEnMemoire = value
        End Set
    End Property

    Public Property Protection() As NiveauProtection
        Get
            Return _Protection
        End Get
        Set(ByVal value As NiveauProtection)
            _Protection = value
        End Set
    End Property

    ''' <summary>
    ''' Cette propriété permet de forcer l'affichage de la boite de dialogue suivante d'impression.
    ''' </summary>
    Public Property ShowDialogImpression() As Boolean
        Get
            Return _ShowDialogImpression
        End Get
        Set(ByVal value As Boolean)
            _ShowDialogImpression = value
        End Set
    End Property
    Private _ShowDialogImpression As Boolean = False

    ''' <summary>
    ''' Cette propriété permet d'empêcher l'appel unitaire de l'audit de consultation par fichier.
    ''' Elle est fournie uniquement pour la rétro-compatibilité avec les manières d'utiliser la composante dans les rapports existants.
    ''' Si, dans le code d'un rapport qui utilise la composante, on exécute plusieurs fois la méthode d'audit de consultation propre à chaque fichier, alors mettre ServiceWebAudit à false pour ne pas avoir un audit de consultation par méthode d'audit de consultation.
    ''' </summary>
    Public Property ServiceWebAudit() As Boolean
        Get
            Return _ServiceWebAudit
        End Get
        Set(ByVal value As Boolean)
            _ServiceWebAudit = value
        End Set
    End Property
    Private _ServiceWebAudit As Boolean = True
End Class
