' Opens the client's Word report files through Word automation and carries out whichever actions
' the settings ask for. It can show the first file in a maximised, protected Word window with most
' menus removed, copy the first file's whole text to the clipboard, or print every file its own
' number of copies. Executer checks the file list and calls RecupererFichiers, then starts each
' requested action on its own thread, each with a separate Word instance. The visible instance is
' kept in WordVisible so its print event can be caught, and printing from that window closes it
' and reruns the normal print path. Each action is audited once it succeeds, and a failure quits
' Word and shows a message.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports RalneVik.CopieMemoire
Imports RalneVik.Dialogues
Imports Word = Microsoft.Office.Interop.Word
Imports Office = Microsoft.Office.Core
Namespace AlsaLor.Impressions
<Guid("9A724EAD-90AC-411C-8A37-22E4C3C7CBEC")>
<ProgId("AlsaLor.Impressions.DOC.1.10")>
<ComVisible(True)>
Public Class DOC
    Inherits RalneVik.Commun
    ''' <summary>
    ''' WithEvents lets WordAvantImpression receive DocumentBeforePrint; only
    ''' LancerVisualisationSuite assigns it, and CacherMenusInutiles relies on it being assigned
    ''' first.
    ''' </summary>
    Private WithEvents WordVisible As Word.Application
    ''' <summary>
    ''' Passed for optional Interop arguments so Word keeps its own default for them.
    ''' </summary>
    Private Manquant As Object = Type.Missing

    Public Sub Executer()
        LancerFormulaire()
    End Sub
    Public Sub LancerImpressions()
        ' Returns at once; the work runs on a new thread so the caller is not held while Word
        ' opens, prints and waits.
        Dim Thd As New Thread(AddressOf LancerImpressionsSuite)
        Thd.Start()
    End Sub
    Public Sub LancerVisualisation()
        Dim Thd As New Thread(AddressOf LancerVisualisationSuite)
        Thd.Start()
    End Sub
    Public Sub LancerCopieEnMemoire()
        Dim Thd As New Thread(AddressOf LancerCopieEnMemoireSuite)
        Thd.Start()
    End Sub
#Region "Méthodes Privées"
#Region "Propriétés Privées"
#Region "Formulaire"
#End Region
#End Region
#Region "Contrôle du formulaire"
#Region "Lancement du Formulaire"
    Private Sub LancerFormulaire()
        ' An empty list shows the opening error and starts nothing; when RecupererFichiers returns
        ' False, nothing starts and no message is shown here.
        If Fichiers.Nombre > 0 Then
            If RecupererFichiers() Then
                ' Only the thread starts are covered here; errors inside each action are caught by
                ' that action's own Try on its thread.
                Try
                    If Visible Then
                        LancerVisualisation()
                    End If
                    If CopierEnMemoire Then
                        LancerCopieEnMemoire()
                    End If
                    If Imprimer Then
                        LancerImpressions()
                    End If
                Catch ex As Exception
                    MessageBox.Show(Erreurs.Word.Utilisation.Message & Erreurs.General.Informations(ex), Erreurs.Word.Utilisation.Titre, Erreurs.Word.Utilisation.Boutons, Erreurs.Word.Utilisation.Icone)
                End Try
            End If
        Else
            MessageBox.Show(Erreurs.Word.Ouverture.Message, Erreurs.Word.Ouverture.Titre, Erreurs.Word.Ouverture.Boutons, Erreurs.Word.Ouverture.Icone)
        End If
    End Sub
#End Region
#End Region
#Region "Méthodes"
#Region "Arrangeage de l'environnement du document "
    ''' <summary>
    ''' The context is set first so the bar and menu changes that follow are stored with this
    ''' document rather than the global template, and Saved is set last so those changes raise no
    ''' save prompt.
    ''' </summary>
    Private Sub ArrangerEnvironnement(ByVal objDocument As Word.Document)
        'Changement du Contexte WORD du Document (Ex: NORMAL.DOT, DocWorkflows.dot etc...)
        ChangerContexteWord(objDocument)
        'Cache des barres de Menus
        CacherBarres(objDocument)
        'Cache des menus dispensables
        CacherMenusInutiles(objDocument)
        'Protéger le Document en Lecture Seule
        ProtegerDocument(objDocument)
        'Sauvegarder le Document
        SauvegarderDocument(objDocument)
    End Sub
#Region "Changement de Contexte"
    Private Sub ChangerContexteWord(ByVal objDocument As Word.Document)
        objDocument.Application.CustomizationContext = objDocument
    End Sub
#End Region
#Region "GERER LES BARRES DE MENUS RECTANGULAIRES"
    ''' <summary>
    ''' Every bar except "Menu Bar" is disabled, because that one is pruned item by item in
    ''' CacherMenusInutiles; a bar that refuses is skipped so the loop goes on.
    ''' </summary>
    Private Sub CacherBarres(ByVal objDocument As Word.Document)
        Dim oCB As Office.CommandBar
        For Each oCB In objDocument.Application.CommandBars
            If Not oCB.Name = "Menu Bar" Then
                Try
                    oCB.Enabled = False
                Catch ex As Exception
                End Try
            End If
        Next
    End Sub
#End Region
#Region "Gestion des Menus"
    Private Sub CacherMenusInutiles(ByVal objDocument As Word.Document)
        Dim objBarreMenu As Microsoft.Office.Core.CommandBar
        Dim objMenu As Microsoft.Office.Core.CommandBarPopup
        Dim objItemMenu As Microsoft.Office.Core.CommandBarControl
        'DEFINITION DU MENU "STANDARD" UTILISE POUR AVOIR DES MENUS CACHES QUI POURRONT ETRE REAFFICHES AU BESOIN
        objBarreMenu = objDocument.Application.CommandBars("Menu Bar")
        'DEFINITION DES MENUS VISIBLES
        Dim arlListe As New ArrayList
        ' Both French and English captions are listed so the same filter works whatever the
        ' language of Word's menus.
        arlListe.Add("Fichier")
        arlListe.Add("Imprimer")
        arlListe.Add("Quitter")
        arlListe.Add("File")
        arlListe.Add("Print")
        arlListe.Add("Quit")
        'DESACTIVER LES OPTIONS INUTILES POUR L'UTILISATEUR
        For Each objMenu In objBarreMenu.Controls
            ' The "&" accelerator marks are removed before comparing, so "&Fichier" matches
            ' "Fichier"; a top menu not in the list is deleted whole.
            If Not arlListe.Contains(objMenu.Caption.Replace("&", "")) Then 'On vérifie si le menu est à masquer
                Try
                    objMenu.Delete()
                Catch
                End Try
            Else
                'Parcourir les éléments du menu autorisés : Supprimer les non Autorisés
                Dim objItemMenuVisible As Office.CommandBarControls = objMenu.Controls
                For Each objItemMenu In objItemMenuVisible
                    ' Items are also stripped of "...", so "Imprimer..." matches "Imprimer"; in
                    ' the File menu only Print and Quit survive.
                    If Not arlListe.Contains(objItemMenu.Caption.Replace("&", "").Replace("...", "")) Then 'On vérifie si l'élément de menu est à masquer
                        Try
                            objItemMenu.Delete()
                        Catch
                        End Try
                    End If
                Next
            End If
        Next
        ' Goes through WordVisible, which is the same instance as objDocument.Application on the
        ' visualisation path.
        WordVisible.DisplayRecentFiles = False
        WordVisible.DisplayStatusBar = False
    End Sub
#End Region
#Region "Protection du Document et Sauvegarde"
    Private Sub ProtegerDocument(ByVal objDocument As Word.Document)
        ' PermettreCopier applies comments-only protection and PermettreRien forms-only
        ' protection; any other level leaves the document unprotected.
        If Protection = NiveauProtection.PermettreCopier Then
            objDocument.Protect(Word.WdProtectionType.wdAllowOnlyComments, Manquant, "<MOT_DE_PASSE_PROTECTION>", Type.Missing, Type.Missing)
        ElseIf Protection = NiveauProtection.PermettreRien Then
            objDocument.Protect(Word.WdProtectionType.wdAllowOnlyFormFields, Manquant, "<MOT_DE_PASSE_PROTECTION>", Type.Missing, Type.Missing)
        End If
    End Sub
    Private Sub SauvegarderDocument(ByVal objDocument As Word.Document)
        ' Marks the document as unchanged so closing the window does not offer to save the
        ' protection and menu changes.
        objDocument.Saved = True
    End Sub
#End Region
#End Region
#Region "Impression"
    Private Sub LancerImpressionsSuite()
        Dim frmImpression As New Impression(Fichiers)
        ' Starts at OK so that without the dialog printing goes ahead directly; any other dialog
        ' result skips printing and the audit.
        Dim Resultat As DialogResult = Windows.Forms.DialogResult.OK
        If DialogueImpression Then
            Resultat = frmImpression.ShowDialog()
        End If
        If Resultat = Windows.Forms.DialogResult.OK Then
            Dim wordapp As New Word.ApplicationClass
            Try
                'rendre invisible l'application word
                wordapp.Visible = False
                ' Each file is opened, printed and closed once per copy: two files with Copies 3
                ' and 1 give four opens and four print jobs, and Copies 0 prints nothing for that
                ' file.
                For u As Integer = 0 To Fichiers.Nombre - 1
                    For y As Int16 = 1 To Fichiers(u).Copies
                        'ouvrir le document word
                        Dim objDocument As Object = wordapp.Documents.Open(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers(u).Nom, Manquant, True)
                        'imprimer le document word
                        wordapp.PrintOut()
                        Attendre(1)
                        'fermer le document word
                        objDocument.Close(False)
                    Next y
                Next u
                ' Audited only after every copy of every file has been sent, then Word is quit
                ' without saving.
                AuditerImpression()
                Attendre(3)
                wordapp.Quit(False)
            Catch ex As Exception
                ' Any failure quits Word without saving and skips the audit, even if some copies
                ' were already printed.
                wordapp.Quit(False)
                MessageBox.Show(Erreurs.Word.Impression.Message & Erreurs.General.Informations(ex), Erreurs.Word.Impression.Titre, Erreurs.Word.Impression.Boutons, Erreurs.Word.Impression.Icone)
            End Try
        End If
    End Sub
#End Region
#Region "Visualisation"
    Private Sub LancerVisualisationSuite()
        ' A new instance on each call; on success it is left running for the user to close.
        WordVisible = New Word.ApplicationClass
        Dim newDoc As Word.Document
        Try
            ' Only the first file is shown.
            newDoc = WordVisible.Documents.Open(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers(0).Nom)
            ArrangerEnvironnement(newDoc)
            WordVisible.WindowState = Word.WdWindowState.wdWindowStateMaximize
            ' Made visible only after arrangement, so the window first appears already protected
            ' and trimmed.
            WordVisible.Visible = True
            AuditerConsultation()
        Catch ex As Exception
            WordVisible.Quit(False)
            MessageBox.Show(Erreurs.Word.Affichage.Message & Erreurs.General.Informations(ex), Erreurs.Word.Affichage.Titre, Erreurs.Word.Affichage.Boutons, Erreurs.Word.Affichage.Icone)
        End Try
    End Sub
#End Region
#Region "Copie en Mémoire"
    Private Sub LancerCopieEnMemoireSuite()
        Dim wordapp As New Word.ApplicationClass
        Dim documentDOC As Word.Document

        Try
            With wordapp.Documents
                ' Opened read-only; the selection below works on this, the active document.
                documentDOC = .Open(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers(0).Nom, Manquant, True)
            End With

            wordapp.Visible = False
            ' WholeStory selects the whole main text and Copy places it on the clipboard.
            wordapp.Selection.WholeStory()
            wordapp.Selection.Copy()
            AuditerCopie()
            ' With the Telnelix type a modal form is shown, otherwise an information message; the
            ' document is closed and Word quit only after either is dismissed.
            Select Case CopierEnMemoireType
                Case TypeCopieMemoire.Telnelix
                    Dim FrmSauvegarde As New RalneVik.CopieMemoire.Telnelix
                    FrmSauvegarde.ShowDialog()
                Case Else
                    MessageBox.Show("Le contenu a été copié en mémoire !" & vbNewLine & vbNewLine & "Vous pouvez maintenant l'utiliser.", "Contenu copié en mémoire", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select
            documentDOC.Close(False)
            wordapp.Quit(False)
        Catch ex As Exception
            wordapp.Quit(False)
            MessageBox.Show(Erreurs.Word.Copie.Message & Erreurs.General.Informations(ex), Erreurs.Word.Copie.Titre, Erreurs.Word.Copie.Boutons, Erreurs.Word.Copie.Icone)
        End Try
    End Sub
#End Region
#End Region
#End Region
#Region "Méthodes Evènementielles"
    ''' <summary>
    ''' Printing from the visible window is cancelled through Cancel, the window is closed and Word
    ''' quit, and the request is handed to LancerImpressions so it goes through the print dialog and
    ''' the print audit like any other print.
    ''' </summary>
    Private Sub WordAvantImpression(ByVal Document As Word.Document, ByRef Cancel As Boolean) Handles WordVisible.DocumentBeforePrint
        WordVisible.Visible = False
        Document.Close(False)
        WordVisible.Quit(False)
        LancerImpressions()
        Cancel = True
    End Sub
#End Region
End Class
End Namespace
