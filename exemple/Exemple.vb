' Example caller: makes the component by ProgId as a report program does, sets it from the command
' line, calls Executer, keeps running while the component's forms, threads and reader processes
' run, then disposes it.
'   mono Exemple.exe PDF|DOC Nom=Valeur ...
' Nom is a property the caller sets (Serveur, ServiceUploadAdresse, ServiceAuditsAdresse,
' RepertoireClient, RepertoireClientDossier, Visible, Imprimer, DialogueImpression,
' ShowDialogImpression, FermerApresImpression, CopierEnMemoire, CopierEnMemoireType, Protection,
' ServiceWebAudit), Domaine or Utilisateur of Fichiers, Fichier=nom|libellé|copies (Ajouter) or
' Retirer=nom. Acrobat=dossier first writes that folder as Acrobat Reader 9.0's InstallPath
' under CurrentUser, where the PDF component looks for the reader when it is made.
Module Exemple

    Sub Main(Arguments As String())
        Dim Reglages = Arguments.Skip(1).Select(Function(a) a.Split({"="c}, 2)).ToList()
        For Each Reglage In Reglages.Where(Function(r) r(0) = "Acrobat")
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Adobe\Acrobat Reader\9.0\InstallPath").SetValue("", Reglage(1))
        Next
        Dim Composante As Object = CreateObject(If(Arguments(0) = "DOC", "AlsaLor.Impressions.DOC.1.10", "AlsaLor.Impressions.PDF.1.5"))
        For Each Reglage In Reglages
            Select Case Reglage(0)
                Case "Acrobat"
                Case "Domaine", "Utilisateur"
                    CallByName(Composante.Fichiers, Reglage(0), CallType.Let, Reglage(1))
                Case "Fichier"
                    Dim Fichier = Reglage(1).Split("|"c)
                    Composante.Fichiers.Ajouter(Fichier(0), Fichier(1), CShort(Fichier(2)))
                Case "Retirer"
                    Composante.Fichiers.Retirer(Reglage(1))
                Case Else
                    CallByName(Composante, Reglage(0), CallType.Let, Reglage(1))
            End Select
        Next
        For i As Short = 0 To Composante.Fichiers.Nombre - 1
            Console.WriteLine(Composante.Fichiers(i).Nom & " : " & Composante.Fichiers.Item(i).Libelle & ", " & Composante.Fichiers(i).Copies & " copie(s)")
        Next

        Composante.Executer()
        Do While Application.OpenForms.Count > 0 OrElse Process.GetProcessesByName("AcroRd32").Length > 0 OrElse LecteurSousMono()
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        ' The component's own threads (Word, audits) run on; Dispose comes once they have ended.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Composante.Dispose()
    End Sub

    ' Under Mono the reader runs as a process named mono-sgen, whose command line names AcroRd32.exe.
    Function LecteurSousMono() As Boolean
        For Each Processus In Process.GetProcesses()
            Try
                If IO.File.ReadAllText("/proc/" & Processus.Id & "/cmdline").Contains("AcroRd32.exe") Then Return True
            Catch ex As Exception
            End Try
        Next
        Return False
    End Function

End Module
