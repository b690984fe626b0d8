' The rules, branches and error paths the jobs rest on.
Imports RalneVik

Public Class Regles
    Inherits Travail

    <Test>
    Public Sub ListeVide_MontreLErreurDOuvertureEtNeLanceRien()
        ' Each case gives the component kind, then the title and message of the error expected
        ' when the file list is empty.
        For Each Cas In {("PDF", Erreurs.Acrobat.Ouverture.Titre, Erreurs.Acrobat.Ouverture.Message), ("DOC", Erreurs.Word.Ouverture.Titre, Erreurs.Word.Ouverture.Message)}
            Dim C = Composante(Cas.Item1)
            C.Visible = True
            C.Imprimer = True
            ' The watcher is armed before Executer so that a message box shown while Executer runs
            ' is found, read and closed from another thread.
            Dim Message = Repondre(Cas.Item2)
            C.Executer()
            Assert.That(Message(), [Is].EqualTo(Cas.Item3), Cas.Item1)
            ' No client folder means Executer copied nothing for the empty list.
            Assert.That(Directory.Exists(Client), [Is].False, Cas.Item1)
        Next
    End Sub

    <Test>
    Public Sub ServiceWebAuditCoupe_ImprimeSansAuditer()
        Dim C = Composante("PDF", "a.pdf|Rapport A|1")
        C.Imprimer = True
        C.ServiceWebAudit = False
        C.Executer()
        Assert.That(Environnement.Patienter(Function() Impressions().Length = 1))
        ' The pause gives a late audit time to arrive, so an empty list is not just an audit still
        ' on its way.
        Thread.Sleep(1500)
        Assert.That(Audits(), [Is].Empty)
        C.Dispose()
    End Sub

    <Test>
    Public Sub ZeroCopie_LeFichierNEstPasImprime()
        Dim C = Composante("PDF", "a.pdf|Rapport A|0", "gros.pdf|Gros|1")
        C.Imprimer = True
        C.Executer()
        Assert.That(Environnement.Patienter(Function() Audits().Length = 2))
        ' Once both audit lines are in, the pause lets any late print of the zero-copy file reach
        ' the log before the list of printed files is checked.
        Thread.Sleep(1500)
        Assert.That(FichiersImprimes(), [Is].EqualTo({C.Fichiers(1).Nom}))
        C.Dispose()
    End Sub

    <Test>
    Public Sub FormulairePDF_ImprimerLanceLesImpressionsEtFermeLApercu()
        Dim C = Composante("PDF", "a.pdf|Rapport A|2")
        C.Visible = True
        C.Executer()
        Dim Apercu = Formulaire(Function(f) TypeOf f Is AlsaLor.Impressions.FormulairePDF)
        Apercu.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Imprimer").PerformClick()
        ' Copies is 2, so two log lines are expected; the second audit line is the print audit for
        ' the single file.
        Assert.That(Environnement.Patienter(Function() Impressions().Length = 2 AndAlso Audits().Length = 2), Function() Impressions().Length & " impression(s), audits : " & String.Join(" | ", Audits()))
        Assert.That(Audits()(1), [Is].EqualTo("Impression" & vbTab & "Rapport A" & vbTab & C.Fichiers(0).Nom))
        Assert.That(Apercu.IsDisposed)
        C.Dispose()
    End Sub

    <Test>
    Public Sub DOC_ImprimerDepuisLeDocumentAffiche_PasseParLImpressionDeLaComposante()
        Dim C = Composante("DOC", "b.doc|Rapport B|1", "c.doc|Rapport C|1")
        C.Visible = True
        C.Executer()
        Dim Fenetre = Formulaire(Function(f) f.Text = C.Fichiers(0).Nom & " - Word")
        ' The Word window runs on the Word automation's own STA thread, so its menu is clicked
        ' through Invoke.
        Fenetre.Invoke(New MethodInvoker(Sub()
                                             Dim Menu = Fenetre.Controls.OfType(Of MenuStrip)().Single().Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.Text = "&Fichier")
                                             Menu.DropDownItems.OfType(Of ToolStripItem)().Single(Function(m) m.Text = "&Imprimer...").PerformClick()
                                         End Sub))
        Assert.That(Environnement.Patienter(Function() Audits().Length = 3))
        Assert.That(FichiersImprimes(), [Is].EqualTo({C.Fichiers(0).Nom, C.Fichiers(1).Nom}))
        Assert.That(Audits().Skip(1).Select(Function(l) l.Split(vbTab(0))(0)), [Is].EqualTo({"Impression", "Impression"}))
        Assert.That(Environnement.Patienter(Function() Not Fenetre.Visible))
        Environnement.AttendreFinImpressionWord()
        C.Dispose()
    End Sub

    <Test>
    Public Sub CopieTelnelix_MontreLeDialogueTelnelix()
        Dim C = Composante("DOC", "b.doc|Rapport B|1")
        C.CopierEnMemoire = True
        Dim Dialogue = Repondre("Rapport placé en mémoire")
        C.Executer()
        ' Repondre gives Nothing when no form with that title appears within 30 seconds, so a
        ' non-null result means the dialog was shown.
        Assert.That(Dialogue(), [Is].Not.Null)
        Assert.That(Environnement.Patienter(Function() Audits().Length = 1))
        C.Dispose()
    End Sub

End Class
