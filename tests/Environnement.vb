' What the tests run against: the Upload/Audits stand-in started on a free port with the files it
' serves, the reader stand-in named in the registry as the PDF component expects, and, per test, a
' client folder, a printer folder and a user of its own whose audit lines the test reads.
Imports System.Diagnostics
Imports System.Net.Sockets

<SetUpFixture>
Public Class Environnement

    Public Shared Racine As String
    Public Shared Servis As String
    Public Shared Adresse As String
    Private Shared Serveur As Process

    <OneTimeSetUp>
    Public Sub Demarrer()
        Racine = Path.Combine(Path.GetTempPath(), "RalneVik-tests-" & Guid.NewGuid.ToString("N"))
        Servis = Path.Combine(Racine, "serveur")
        Directory.CreateDirectory(Servis)
        File.WriteAllText(Path.Combine(Servis, "a.pdf"), "%PDF-1.4" & vbLf & "1 0 obj << /Type /Page >>" & vbLf & "2 0 obj << /Type /Page >>" & vbLf & "%%EOF")
        Dim Gros(199999) As Byte
        Dim Hasard As New Random(5)
        Hasard.NextBytes(Gros)
        File.WriteAllBytes(Path.Combine(Servis, "gros.pdf"), Gros)
        File.WriteAllText(Path.Combine(Servis, "b.doc"), "Texte du rapport B")
        File.WriteAllText(Path.Combine(Servis, "c.doc"), "Texte du rapport C")

        Dim Depot As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", ".."))
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Adobe\Acrobat Reader\9.0\InstallPath").SetValue("", Path.Combine(Depot, "stubs", "Acrobat", "bin"))

        Dim Libre As New TcpListener(Net.IPAddress.Loopback, 0)
        Libre.Start()
        Dim Port As Integer = CType(Libre.LocalEndpoint, Net.IPEndPoint).Port
        Libre.Stop()
        Adresse = "http://127.0.0.1:" & Port
        Serveur = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Depot, "stubs", "Services", "bin", "Services.exe") & """ " & Port & " """ & Servis & """ """ & Path.Combine(Racine, "audits.txt") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Serveur.BeginOutputReadLine()
        Assert.That(Patienter(Function()
                                  Try
                                      Using Client As New TcpClient("127.0.0.1", Port)
                                          Return True
                                      End Using
                                  Catch ex As SocketException
                                      Return False
                                  End Try
                              End Function), "le serveur des services ne répond pas")
    End Sub

    <OneTimeTearDown>
    Public Sub Arreter()
        If Serveur IsNot Nothing AndAlso Not Serveur.HasExited Then Serveur.Kill()
    End Sub

    ''' <summary>
    ''' DOC's print thread waits 3 s after its audit before it quits Word; a thread still running
    ''' when the run ends is aborted, and its Catch then shows a message that nobody closes.
    ''' </summary>
    Public Shared Sub AttendreFinImpressionWord()
        Thread.Sleep(4000)
    End Sub

    ''' <summary>Pumps this thread's messages until Condition holds, for Secondes at most.</summary>
    Public Shared Function Patienter(Condition As Func(Of Boolean), Optional Secondes As Double = 30) As Boolean
        Dim Fin As DateTime = DateTime.Now.AddSeconds(Secondes)
        Do Until Condition()
            If DateTime.Now > Fin Then Return False
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Return True
    End Function

End Class

''' <summary>
''' Base of the test classes: a component made by ProgId as the report program makes it, pointed at
''' the services, with this test's folders and user; the audit lines and prints of this test; the
''' forms the component opens, found and answered from another thread as a user would.
''' </summary>
<Apartment(ApartmentState.STA)>
Public MustInherit Class Travail

    Protected Utilisateur As String
    Protected Client As String
    Protected Imprimante As String

    <SetUp>
    Public Sub Preparer()
        Utilisateur = "u" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Client = Path.Combine(Environnement.Racine, Utilisateur)
        Imprimante = Path.Combine(Client, "imprimante")
        Environment.SetEnvironmentVariable("RALNEVIK_IMPRESSIONS", Imprimante)
    End Sub

    ''' <summary>Each Fichier is "nom|libellé|copies". Imprimer and CopierEnMemoire start off.</summary>
    Protected Function Composante(Genre As String, ParamArray Fichiers As String()) As Object
        Dim C As Object = CreateObject(If(Genre = "DOC", "AlsaLor.Impressions.DOC.1.10", "AlsaLor.Impressions.PDF.1.5"))
        C.ServiceUploadAdresse = Environnement.Adresse & "/Upload"
        C.ServiceAuditsAdresse = Environnement.Adresse & "/Audits"
        C.RepertoireClient = Client & "/"
        C.Imprimer = False
        C.CopierEnMemoire = False
        C.DialogueImpression = False
        C.Fichiers.Domaine = "dom"
        C.Fichiers.Utilisateur = Utilisateur
        For Each Fichier In Fichiers.Select(Function(f) f.Split("|"c))
            C.Fichiers.Ajouter(Fichier(0), Fichier(1), CShort(Fichier(2)))
        Next
        Return C
    End Function

    ''' <summary>This test's audit lines, without the user: "action, libellé, nom".</summary>
    Protected Function Audits() As String()
        Dim Prefixe As String = "DOM\" & Utilisateur.ToUpper() & vbTab
        Try
            Return File.ReadAllLines(Path.Combine(Environnement.Racine, "audits.txt")).Where(Function(l) l.StartsWith(Prefixe)).Select(Function(l) l.Substring(Prefixe.Length)).ToArray()
        Catch ex As IOException
            Return {}
        End Try
    End Function

    ''' <summary>This test's prints: "time, file, size, parameters".</summary>
    Protected Function Impressions() As String()
        Try
            Return File.ReadAllLines(Path.Combine(Imprimante, "impressions.log"))
        Catch ex As IOException
            Return {}
        End Try
    End Function

    ''' <summary>The names of the files this test printed, in print order.</summary>
    Protected Function FichiersImprimes() As String()
        Return Impressions().Select(Function(l) Path.GetFileName(l.Split(vbTab(0))(1))).ToArray()
    End Function

    Protected Shared Function Formulaire(Condition As Func(Of Form, Boolean)) As Form
        Dim Trouve As Form = Nothing
        Environnement.Patienter(Function()
                                    Try
                                        Trouve = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Condition(f))
                                    Catch ex As InvalidOperationException
                                    End Try
                                    Return Trouve IsNot Nothing
                                End Function)
        Return Trouve
    End Function

    ''' <summary>
    ''' From another thread, waits for the form titled Titre, reads its message (a MessageBox's text,
    ''' held by Mono's message box form) and then runs Reponse on it, or closes it.
    ''' </summary>
    Protected Shared Function Repondre(Titre As String, Optional Reponse As Action(Of Form) = Nothing) As Func(Of String)
        Dim Message As String = Nothing
        Dim Fait As New ManualResetEvent(False)
        Dim Guetteur As New Thread(Sub()
                                       Dim F As Form = Formulaire(Function(x) x.Text = Titre AndAlso x.IsHandleCreated)
                                       If F IsNot Nothing Then
                                           F.Invoke(New MethodInvoker(Sub()
                                                                          Dim Champ = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                                          Message = If(Champ Is Nothing, "", CStr(Champ.GetValue(F)))
                                                                          If Reponse Is Nothing Then F.Close() Else Reponse(F)
                                                                      End Sub))
                                       End If
                                       Fait.Set()
                                   End Sub)
        Guetteur.IsBackground = True
        Guetteur.Start()
        Return Function()
                   Environnement.Patienter(Function() Fait.WaitOne(0))
                   Return Message
               End Function
    End Function

End Class
