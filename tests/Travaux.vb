' One test a job, through the component as the report program joins it (CreateObject by ProgId,
' Executer), against the services, reader, control and Word stand-ins.
Imports RalneVik

Public Class Travaux
    Inherits Travail

    <Test>
    Public Sub PDF_Visible_MontreLePremierFichierEtAuditeLaConsultation()
        ' Each file spec is split on "|" into a server name, a label and a copy count; the label
        ' is what the audit lines below report (for example, "Rapport A").
        Dim C = Composante("PDF", "a.pdf|Rapport A|1", "gros.pdf|Gros|1")
        C.Visible = True
        C.Executer()
        Dim Apercu = Formulaire(Function(f) TypeOf f Is AlsaLor.Impressions.FormulairePDF)
        Assert.That(Apercu, [Is].Not.Null)
        Dim Lecteur = Apercu.Controls.OfType(Of AxAcroPDFLib.AxAcroPDF)().Single()
        ' The expected description pairs the local name with the byte length of the server's
        ' "a.pdf", so the test checks that the shown copy has the server copy's size. The second
        ' file, "gros.pdf", is never shown.
        Assert.That(Lecteur.Description, [Is].EqualTo(C.Fichiers(0).Nom & " - " & New FileInfo(Path.Combine(Environnement.Servis, "a.pdf")).Length & " octets, 2 page(s)"))
        ' Auditing happens in the background, so the test polls with Patienter before comparing;
        ' comparing at once could find an empty list.
        Assert.That(Environnement.Patienter(Function() Audits().Length > 0))
        Assert.That(Audits(), [Is].EqualTo({"Consultation" & vbTab & "Rapport A" & vbTab & C.Fichiers(0).Nom}))
        Apercu.Close()
        ' Once the preview closes, the local copy under Client\RalneVik must be gone.
        Assert.That(File.Exists(Path.Combine(Client, "RalneVik", C.Fichiers(0).Nom)), [Is].False)
    End Sub

    <Test>
    Public Sub PDF_Imprimer_LeLecteurImprimeChaqueCopieEtAuditeLImpression()
        Dim C = Composante("PDF", "a.pdf|Rapport A|2", "gros.pdf|Gros|1")
        C.Imprimer = True
        C.Executer()
        ' With 2 and 1 copies there are three print lines but only one audit per file, so the wait
        ' is for 3 and 2.
        Assert.That(Environnement.Patienter(Function() Impressions().Length = 3 AndAlso Audits().Length = 2))
        ' EquivalentTo ignores order, because print lines from several copies may arrive in any
        ' order. The audits below are still compared in order.
        Assert.That(FichiersImprimes(), [Is].EquivalentTo({C.Fichiers(0).Nom, C.Fichiers(0).Nom, C.Fichiers(1).Nom}))
        Assert.That(Impressions().All(Function(l) l.EndsWith(vbTab & "/p /h")))
        Assert.That(Audits(), [Is].EqualTo({"Impression" & vbTab & "Rapport A" & vbTab & C.Fichiers(0).Nom, "Impression" & vbTab & "Gros" & vbTab & C.Fichiers(1).Nom}))
        C.Dispose()
    End Sub

    <Test>
    Public Sub ImprimePDF_ImprimeUnFichierPresentUneFoisEtSeFermeSurUnFichierAbsent()
        ' No files are listed here, because the component serves only as the owner of each
        ' ImprimePDF.
        Dim C = Composante("PDF")
        ' On the second pass, "absent.pdf" adds no print line, so the list still holds only the
        ' "a.pdf" entry from the first pass.
        For Each Nom In {"a.pdf", "absent.pdf"}
            Dim Imprime As New AlsaLor.Impressions.ImprimePDF(C)
            Imprime.OuvrirFichier(Path.Combine(Environnement.Servis, Nom))
            Imprime.Imprimer()
            ' A missing file makes the printer dispose of itself instead of printing.
            Assert.That(Imprime.IsDisposed, [Is].EqualTo(Nom = "absent.pdf"), Nom)
            Assert.That(FichiersImprimes(), [Is].EqualTo({"a.pdf"}), Nom)
            Assert.That(Impressions()(0), Does.EndWith(vbTab & "printWithDialog"), Nom)
            ' Only a printer that is still open needs Fermer; calling it on the disposed one is
            ' avoided.
            If Not Imprime.IsDisposed Then Imprime.Fermer()
        Next
    End Sub

    <Test>
    Public Sub DOC_Visualisation_OuvreLeDocumentProtegeEtAuditeLaConsultation()
        Dim C = Composante("DOC", "b.doc|Rapport B|1", "c.doc|Rapport C|1")
        C.Visible = True
        C.Protection = Commun.NiveauProtection.PermettreCopier
        C.Executer()
        ' The Word window is found by its title, which is the local file name followed by " -
        ' Word".
        Dim Fenetre = Formulaire(Function(f) f.Text = C.Fichiers(0).Nom & " - Word")
        Assert.That(Fenetre, [Is].Not.Null)
        ' Invoke runs the control reads on the window's own thread.
        Fenetre.Invoke(New MethodInvoker(Sub()
                                             Assert.That(Fenetre.Controls("Protection").Text, [Is].EqualTo("Protection : wdAllowOnlyComments"))
                                             Assert.That(Fenetre.Controls("Texte").Text, [Is].EqualTo("Texte du rapport B"))
                                         End Sub))
        Assert.That(Environnement.Patienter(Function() Audits().Length > 0))
        Assert.That(Audits(), [Is].EqualTo({"Consultation" & vbTab & "Rapport B" & vbTab & C.Fichiers(0).Nom}))
        Fenetre.Invoke(New MethodInvoker(AddressOf Fenetre.Close))
        C.Dispose()
    End Sub

    <Test>
    Public Sub DOC_CopieEnMemoire_MetLeTexteEnMemoireEtAuditeLaCopie()
        Dim C = Composante("DOC", "b.doc|Rapport B|1", "c.doc|Rapport C|1")
        C.CopierEnMemoire = True
        C.CopierEnMemoireType = 0
        ' The answer is registered before Executer because the message box appears during it.
        ' Message() then returns the text that was shown.
        Dim Message = Repondre("Contenu copié en mémoire")
        C.Executer()
        Assert.That(Message(), Does.StartWith("Le contenu a été copié en mémoire !"))
        ' Only the first document's text reaches the clipboard.
        Assert.That(Clipboard.GetText(), [Is].EqualTo("Texte du rapport B"))
        Assert.That(Environnement.Patienter(Function() Audits().Length > 0))
        Assert.That(Audits(), [Is].EqualTo({"Copie en mémoire" & vbTab & "Rapport B" & vbTab & C.Fichiers(0).Nom}))
        C.Dispose()
    End Sub

    <Test>
    Public Sub DOC_Imprimer_ImprimeUneFoisParCopieEtAuditeLImpression()
        Dim C = Composante("DOC", "b.doc|Rapport B|2", "c.doc|Rapport C|1")
        C.Imprimer = True
        C.Executer()
        Assert.That(Environnement.Patienter(Function() Audits().Length = 2))
        ' The DOC path is compared in order: two copies of the first file, then the second file.
        Assert.That(FichiersImprimes(), [Is].EqualTo({C.Fichiers(0).Nom, C.Fichiers(0).Nom, C.Fichiers(1).Nom}))
        Assert.That(Audits(), [Is].EqualTo({"Impression" & vbTab & "Rapport B" & vbTab & C.Fichiers(0).Nom, "Impression" & vbTab & "Rapport C" & vbTab & C.Fichiers(1).Nom}))
        Environnement.AttendreFinImpressionWord()
        C.Dispose()
    End Sub

    <Test>
    Public Sub Impression_ValiderRecopieLesCopiesAnnulerLesLaisse()
        ' Each button gets a fresh list and dialog, since a click disposes the dialog.
        For Each Bouton In {"btnValider", "btnAnnuler"}
            Dim Liste As New ListeFichiers
            Liste.Ajouter("a.pdf", "Rapport A", 2)
            Liste.Ajouter("b.doc", "Rapport B", 1)
            Dim Dialogue As New Dialogues.Impression(Liste)
            Dialogue.Show()
            Dim Lignes = Dialogue.Controls("grpCopies").Controls.OfType(Of FichierCopies)().ToList()
            Lignes(0).Copies = 5
            ' Zero copies is kept as is when validated. The expected pair is {5, 0} for Valider
            ' and the original {2, 1} for Annuler.
            Lignes(1).Copies = 0
            CType(Dialogue.Controls(Bouton), Button).PerformClick()
            Assert.That({Liste(0).Copies, Liste(1).Copies}, [Is].EqualTo(If(Bouton = "btnValider", {5S, 0S}, {2S, 1S})), Bouton)
            Assert.That(Dialogue.IsDisposed, Bouton)
        Next
    End Sub

    <Test>
    Public Sub Commun_RecupereLesOctetsDuServeurParMorceauxEtDisposeLesRetire()
        ' Fetched files land in a RalneVik folder under RepertoireClient, which is where the paths
        ' below look for them.
        Dim C As New Commun With {.ServiceUploadAdresse = Environnement.Adresse & "/Upload", .RepertoireClient = Client & "/"}
        C.Fichiers.Ajouter("gros.pdf", "Gros")
        C.Fichiers.Ajouter("b.doc", "Rapport B")
        Assert.That(C.RecupererFichiers())
        Dim Chemins = {0, 1}.Select(Function(i) Path.Combine(Client, "RalneVik", C.Fichiers(i).Nom)).ToArray()
        ' The large file is compared byte for byte with the server copy.
        Assert.That(File.ReadAllBytes(Chemins(0)), [Is].EqualTo(File.ReadAllBytes(Path.Combine(Environnement.Servis, "gros.pdf"))))
        Assert.That(File.ReadAllText(Chemins(1)), [Is].EqualTo("Texte du rapport B"))
        ' The same component fetches a report again once the server's copy is shorter.
        Dim Servi As String = Path.Combine(Environnement.Servis, Utilisateur & ".txt")
        ' The long text is written first, then the short one. The second fetch must yield exactly
        ' "Courte", so no bytes may be left over from the longer local copy.
        For Each Texte In {"Version longue du rapport", "Courte"}
            File.WriteAllText(Servi, Texte)
            ' A fresh list each pass means only this file is fetched.
            C.Fichiers = New ListeFichiers
            C.Fichiers.Ajouter(Utilisateur & ".txt", "Refait")
            Assert.That(C.RecupererFichiers())
            Assert.That(File.ReadAllText(Path.Combine(Client, "RalneVik", C.Fichiers(0).Nom)), [Is].EqualTo(Texte))
        Next
        C.Dispose()
        ' Dispose removes the files fetched earlier.
        Assert.That(Chemins.Any(AddressOf File.Exists), [Is].False)
    End Sub

    <Test>
    Public Sub ListeFichiers_AjouterRetirerNombreEtIndexeur()
        Dim Liste As New ListeFichiers
        Liste.Ajouter("a.pdf", "Rapport A")
        Liste.Ajouter("b.doc", "Rapport B", 3)
        ' A duplicate name is accepted as a separate entry, and the copy count defaults to 1.
        Liste.Ajouter("a.pdf", "Rapport A bis")
        Assert.That(Liste.Nombre, [Is].EqualTo(3))
        Assert.That({Liste(0).Copies, Liste(1).Copies, Liste.Item(2).Copies}, [Is].EqualTo({1S, 3S, 1S}))
        ' Retirer drops every entry with that name, so both "a.pdf" entries go and 3 becomes 1.
        Liste.Retirer("a.pdf")
        Assert.That(Liste.Nombre, [Is].EqualTo(1))
        Assert.That(Liste(0).Libelle, [Is].EqualTo("Rapport B"))
        ' Removing a name that is not in the list leaves it unchanged.
        Liste.Retirer("absent.pdf")
        Assert.That(Liste.Nombre, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub Erreurs_UnFichierAbsentDuServeurMontreLaRecuperationEtNeLanceRien()
        Dim C = Composante("DOC", "absent.doc|Absent|1", "b.doc|Rapport B|1")
        C.Imprimer = True
        Dim Message = Repondre(Erreurs.Services.Recuperation.Titre)
        C.Executer()
        Assert.That(Message(), Does.StartWith("1" & Erreurs.Services.Recuperation.Message & vbNewLine & vbNewLine & "Veuillez communiquer ces informations"))
        ' A fixed wait is used because the test checks that nothing happens, and polling for an
        ' absence cannot end early.
        Thread.Sleep(1500)
        ' Because one file is missing, nothing is printed or audited, not even the present
        ' "b.doc".
        Assert.That(Impressions(), [Is].Empty)
        Assert.That(Audits(), [Is].Empty)
        C.Dispose()
    End Sub

End Class
