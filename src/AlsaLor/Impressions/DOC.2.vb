#Region " Declarations - Importations "

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Windows.Forms
Imports System.IO

Imports RalneVik.Impressions.Generale
Imports RalneVik.Impressions.Commun

Imports RalneVik.Dialogues
Imports RalneVik.CopieMemoire

Namespace AlsaLor.Impressions

#End Region

#Region " Classe DOC "

    ''' <summary>
    ''' Classe permettant d'imprimer des documents au format Word.
    ''' </summary>
    ''' <remarks></remarks>
    <ComVisible(True)> _
    <ProgId("AlsaLor.Impressions.DOC.1.5")> _
    <Guid("2C71106B-676E-478D-8DBD-EB322815F52A")> _
    Public Class DOC
        Inherits Commun

#Region " Declarations "

        ''' <summary>
        ''' WithEvents binds WordAvantImpression to DocumentBeforePrint. The field is replaced by a
        ''' new instance on each visualisation, and the handler follows the new instance.
        ''' </summary>
        Private WithEvents WordVisible As Microsoft.Office.Interop.Word.Application
        ''' <summary>
        ''' Passed for optional COM parameters so Word keeps its default for them.
        ''' </summary>
        Dim Manquant As Object = System.Reflection.Missing.Value

#End Region

#Region " Evenements "

        Public Sub Executer()

            LancerFormulaire()

        End Sub

        Public Sub LancerImpressions()

            ' Each action runs on its own thread. LancerFormulaire returns without waiting, and
            ' several actions can run at the same time.
            Dim Thread As New System.Threading.Thread(AddressOf LancerImpressionsSuite)
            Thread.Start()

        End Sub

        Public Sub LancerVisualisation()

            Dim Thread As New System.Threading.Thread(AddressOf LancerVisualisationSuite)
            Thread.Start()

        End Sub

        Public Sub LancerCopieEnMemoire()

            Dim Thread As New System.Threading.Thread(AddressOf LancerCopieEnMemoireSuite)
            Thread.Start()

        End Sub

#End Region

#Region " Méthodes "

        ''' <summary>
        ''' Formulaire (commune à toutes les classes d'impression)
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LancerFormulaire()

            ' With no files, nothing is opened and only the opening error is shown.
            If Fichiers.Nombre > 0 Then
                If RecupererFichiers() Then
                    Try
                        ' Only errors from starting the threads reach this Catch. Each ...Suite
                        ' method reports its own errors.
                        If Visible Then
                            LancerVisualisation()
                        End If
                        If CopierEnMemoire Then
                            LancerCopieEnMemoire()
                        End If
                        If Imprimer Then
                            LancerImpressions()
                        End If
                    Catch Ex As Exception
                        MessageBox.Show(Erreurs.Word.Utilisation.Message & Erreurs.General.Informations(Ex), Erreurs.Word.Utilisation.Titre, Erreurs.Word.Utilisation.Boutons, Erreurs.Word.Utilisation.Icone)
                    End Try
                End If
            Else
                MessageBox.Show(Erreurs.Word.Ouverture.Message, Erreurs.Word.Ouverture.Titre, Erreurs.Word.Ouverture.Boutons, Erreurs.Word.Ouverture.Icone)
            End If

        End Sub

        ''' <summary>
        ''' Arrangement de l'environnement Word
        ''' </summary>
        ''' <param name="objDocument">DOCUMENT auquel on souhaite appliquer les arrangements</param>
        ''' <remarks></remarks>
        Private Sub ArrangerEnvironnement(ByVal objDocument As Document)

            ' The context is set first so the menu and bar changes below are stored in the
            ' document rather than the global template. The document is marked saved last, after
            ' protection, so closing it does not prompt.
            ChangerContexteWord(objDocument)
            CacherBarres(objDocument)
            CacherMenusInutiles(objDocument)
            ProtegerDocument(objDocument)
            SauvegarderDocument(objDocument)

        End Sub

        ''' <summary>
        ''' Changement du contexte de Word afin de ne pas léser le système (permet "d'empecher" la création
        ''' de macros virales)
        ''' </summary>
        ''' <param name="objDocument">DOCUMENT auquel on souhaite appliquer les arrangements</param>
        ''' <remarks></remarks>
        Private Sub ChangerContexteWord(ByVal objDocument As Document)

            objDocument.Application.CustomizationContext = objDocument

        End Sub

        ''' <summary>
        ''' Cache toutes les barres de WORD sauf celle des menus !
        ''' </summary>
        ''' <param name="objDocument">DOCUMENT auquel on souhaite appliquer les arrangements</param>
        ''' <remarks></remarks>
        Private Sub CacherBarres(ByVal objDocument As Document)

            ' Every bar except "Menu Bar" is disabled. A failure on one bar is ignored so the loop
            ' still reaches the others.
            For Each Barre As CommandBar In objDocument.Application.CommandBars
                If Barre.Name <> "Menu Bar" Then
                    Try
                        Barre.Enabled = False
                    Catch Except As Exception
                        'Probleme avec les versions de Word > ex 2003
                    End Try
                End If
            Next

        End Sub

        ''' <summary>
        ''' Cache les menus inutiles au niveau de la barre des menus
        ''' </summary>
        ''' <param name="objDocument">DOCUMENT auquel on souhaite appliquer les arrangements</param>
        ''' <remarks></remarks>
        Private Sub CacherMenusInutiles(ByVal objDocument As Document)

            Dim MenuBar As CommandBar = objDocument.Application.CommandBars("Menu Bar")
            ' French and English captions are both kept so either Word language works. Captions
            ' are compared without "&" and "...", e.g. "&Imprimer..." becomes "Imprimer".
            Dim ElementsVisibles As New ArrayList
            ElementsVisibles.Add("Fichier")
            ElementsVisibles.Add("Imprimer")
            ElementsVisibles.Add("Quitter")
            ElementsVisibles.Add("File")
            ElementsVisibles.Add("Print")
            ElementsVisibles.Add("Quit")

            For Each Menu As CommandBarPopup In MenuBar.Controls
                If Not ElementsVisibles.Contains(Menu.Caption.Replace("&", "")) Then
                    Try
                        Menu.Delete()
                    Catch ex As Exception
                        'Probleme avec les versions de Word > ex 2003
                    End Try
                Else
                    For Each SousMenu As CommandBarControl In Menu.Controls
                        If Not ElementsVisibles.Contains(SousMenu.Caption.Replace("&", "").Replace("...", "")) Then
                            Try
                                SousMenu.Delete()
                            Catch ex As Exception
                                'Probleme avec les versions de Word > ex 2003
                            End Try
                        End If
                    Next
                End If
            Next

            ' This relies on WordVisible being the instance that opened objDocument, which holds
            ' when called from LancerVisualisationSuite.
            WordVisible.DisplayRecentFiles = False
            WordVisible.DisplayStatusBar = False

        End Sub

        ''' <summary>
        ''' Protection du document Word afin d'éviter des modifications de copier/coller non désirés
        ''' </summary>
        ''' <param name="objDocument">DOCUMENT auquel on souhaite appliquer les arrangements</param>
        ''' <remarks></remarks>
        Private Sub ProtegerDocument(ByVal objDocument As Document)

            ' PermettreCopier allows comments only, so text can be selected but not edited.
            ' PermettreRien allows form fields only. Any other level leaves the document
            ' unprotected.
            If Protection = NiveauProtection.PermettreCopier Then
                objDocument.Protect(WdProtectionType.wdAllowOnlyComments, Manquant, "asdf")
            ElseIf Protection = NiveauProtection.PermettreRien Then
                objDocument.Protect(WdProtectionType.wdAllowOnlyFormFields, Manquant, "asdf")
            End If

        End Sub

        ''' <summary>
        ''' Sauvegarde le document Word pour éviter la demande de confirmation
        ''' </summary>
        ''' <param name="objDocument">DOCUMENT auquel on souhaite appliquer les arrangements</param>
        ''' <remarks></remarks>
        Private Sub SauvegarderDocument(ByVal objDocument As Document)

            ' Marks the document unchanged so Word does not ask to save on close or quit.
            objDocument.Saved = True

        End Sub

        ''' <summary>
        ''' Lancement des impressions ( Etape 2 après vérifications IE )
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LancerImpressionsSuite()

            Dim Dialogue As New Dialogues.Impression(Fichiers)
            ' Defaults to OK so printing goes ahead without a dialog when DialogueImpression is
            ' False.
            Dim Valider = DialogResult.OK
            If DialogueImpression Then
                Valider = Dialogue.ShowDialog()
            End If
            If Valider = DialogResult.OK Then
                Dim Word As New Microsoft.Office.Interop.Word.Application

                Try
                    Word.Visible = False
                    For i = 0 To Fichiers.Nombre - 1
                        ' The file is reopened read-only and printed once per copy. Files with 3
                        ' and 1 copies give 4 open/print/close cycles, and 0 copies skips the
                        ' file.
                        For j = 1 To Fichiers(i).Copies
                            Dim objDocument As Object = Word.Documents.Open(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers(i).Nom, Manquant, True)
                            ' Prints the active document, which is the one just opened.
                            Word.PrintOut()
                            ' PrintOut uses default arguments, so Word may still be spooling when
                            ' it returns. The Attendre calls sit between printing and Close/Quit.
                            Attendre(1)
                            objDocument.Close(False)
                        Next
                    Next
                    ' The audit is written once, after all copies, and only if none failed.
                    AuditerImpression()
                    Attendre(3)
                    Word.Quit(False)

                Catch Ex As Exception
                    ' Quits without saving, discarding any document still open.
                    Word.Quit(False)
                    MessageBox.Show(Erreurs.Word.Impression.Message & Erreurs.General.Informations(Ex), Erreurs.Word.Impression.Titre, Erreurs.Word.Impression.Boutons, Erreurs.Word.Impression.Icone)
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Visualisation des documents à l'écran ( Etape 2 après vérifications IE )
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LancerVisualisationSuite()

            WordVisible = New Microsoft.Office.Interop.Word.Application

            Try
                ' Only the first file is shown. It is not opened read-only, so editing is limited
                ' by ProtegerDocument only.
                Dim objDocument = WordVisible.Documents.Open(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers(0).Nom)
                ArrangerEnvironnement(objDocument)
                WordVisible.WindowState = WdWindowState.wdWindowStateMaximize
                ' Word is shown only after the environment is arranged.
                WordVisible.Visible = True
                ' The consultation is audited only after the document is displayed.
                AuditerConsultation()

            Catch ex As Exception
                WordVisible.Quit(False)
                MessageBox.Show(Erreurs.Word.Affichage.Message & Erreurs.General.Informations(ex), Erreurs.Word.Affichage.Titre, Erreurs.Word.Affichage.Boutons, Erreurs.Word.Affichage.Icone)
            End Try

        End Sub

        ''' <summary>
        ''' Copie d'un fichier Word en mémoire ( Etape 2 après vérifications IE )
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LancerCopieEnMemoireSuite()

            Dim Word As New Microsoft.Office.Interop.Word.Application

            Try
                ' Only the first file is copied, opened read-only.
                Dim objDocument = Word.Documents.Open(RepertoireClient & "/" & RepertoireClientDossier & "/" & Fichiers(0).Nom, Manquant, True)
                Word.Visible = False
                Word.Selection.WholeStory()
                Word.Selection.Copy()
                AuditerCopie()
                ' The document is closed only after the dialog or message is dismissed.
                Select Case CopierEnMemoireType
                    Case TypeCopieMemoire.Telnelix
                        Dim Form As New Telnelix
                        Form.ShowDialog()
                    Case Else
                        MessageBox.Show("Le contenu a été copié en mémoire !" & vbCrLf & vbCrLf & "Vous pouvez maintenant l'utiliser.", "Contenu copié en mémoire", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select

                objDocument.Close(False)
                Word.Quit(False)

            Catch ex As Exception
                Word.Quit(False)
                MessageBox.Show(Erreurs.Word.Copie.Message & Erreurs.General.Informations(ex), Erreurs.Word.Copie.Titre, Erreurs.Word.Copie.Boutons, Erreurs.Word.Copie.Icone)
            End Try

        End Sub

        ''' <summary>
        ''' Printing from the visible window is handed to LancerImpressions, which uses a hidden
        ''' instance with the copy counts, the optional dialog and the audit. Cancel = True stops
        ''' Word's own print. Word reads Cancel after the handler returns, so it is set after Quit.
        ''' </summary>
        Private Sub WordAvantImpression(ByVal Document As Document, ByRef Cancel As Boolean) Handles WordVisible.DocumentBeforePrint

            WordVisible.Visible = False
            Document.Close(False)
            WordVisible.Quit(False)
            LancerImpressions()
            Cancel = True

        End Sub

#End Region

    End Class

#End Region

End Namespace
