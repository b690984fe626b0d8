' Stand-in for the Upload and Audits SOAP web services: a small HttpListener server on 127.0.0.1
' answering, document/literal in the http://tempuri.org/ namespace, what the proxies of
' src/ServiceUpload and src/ServiceAudits send.
'   mono Services.exe <port> <folder served by Upload> <file the Audits append to>
' Upload: ObtenirTaille gives a file's size; Telecharger gives the next chunk of that file on each
' call, the read position kept per name until Fermer; RecupererFichier gives the whole file. A file
' that is not in the folder gives a SOAP fault. Audits: each Ajouter appends one line
' (Utilisateur, Action, Document, Fichier, separated by tabs) to the file.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Module Serveur

    Const Soap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Const Tempuri As String = "http://tempuri.org/"
    Const TailleBloc As Integer = 65536

    Private Dossier As String
    Private FichierAudits As String
    Private ReadOnly Positions As New Dictionary(Of String, Long)

    Sub Main(Arguments As String())
        Dossier = Arguments(1)
        FichierAudits = Arguments(2)
        Dim Ecouteur As New HttpListener
        Ecouteur.Prefixes.Add("http://127.0.0.1:" & Arguments(0) & "/")
        Ecouteur.Start()
        Console.WriteLine("Services sur le port " & Arguments(0))
        Do
            Repondre(Ecouteur.GetContext())
        Loop
    End Sub

    Private Sub Repondre(Contexte As HttpListenerContext)
        Dim Corps As String
        Try
            Dim Requete As New XmlDocument
            Requete.Load(Contexte.Request.InputStream)
            Dim Operation As XmlElement = Requete.GetElementsByTagName("Body", Soap)(0).FirstChild
            Dim Parametres As New Dictionary(Of String, String)
            For Each Parametre As XmlNode In Operation.ChildNodes
                Parametres(Parametre.LocalName) = Parametre.InnerText
            Next
            Console.WriteLine(Operation.LocalName & " " & String.Join(" ", Parametres.Values))
            Dim Resultat As String = Executer(Operation.LocalName, Parametres)
            Corps = "<" & Operation.LocalName & "Response xmlns=""" & Tempuri & """>" &
                If(Resultat Is Nothing, "", "<" & Operation.LocalName & "Result>" & Resultat & "</" & Operation.LocalName & "Result>") &
                "</" & Operation.LocalName & "Response>"
        Catch ex As Exception
            Contexte.Response.StatusCode = 500
            Corps = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault>"
        End Try
        Dim Octets As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""" & Soap & """><soap:Body>" & Corps & "</soap:Body></soap:Envelope>")
        Contexte.Response.ContentType = "text/xml; charset=utf-8"
        Contexte.Response.OutputStream.Write(Octets, 0, Octets.Length)
        Contexte.Response.Close()
    End Sub

    Private Function Executer(Operation As String, Parametres As Dictionary(Of String, String)) As String
        Select Case Operation
            Case "ObtenirTaille"
                Return New FileInfo(Chemin(Parametres("nom"))).Length.ToString()
            Case "Telecharger"
                Dim Nom As String = Parametres("Nom")
                Using Flux As New FileStream(Chemin(Nom), FileMode.Open, FileAccess.Read)
                    Dim Position As Long = If(Positions.ContainsKey(Nom), Positions(Nom), 0)
                    Dim Bloc(CInt(Math.Min(TailleBloc, Math.Max(0, Flux.Length - Position))) - 1) As Byte
                    Flux.Position = Position
                    Flux.Read(Bloc, 0, Bloc.Length)
                    Positions(Nom) = Position + Bloc.Length
                    Return Convert.ToBase64String(Bloc)
                End Using
            Case "Fermer"
                Positions.Remove(Parametres("Nom"))
                Return Nothing
            Case "RecupererFichier"
                Return Convert.ToBase64String(File.ReadAllBytes(Chemin(Parametres("Nom"))))
            Case "Ajouter"
                File.AppendAllText(FichierAudits, Parametres("Utilisateur") & vbTab & Parametres("Action") & vbTab & Parametres("Document") & vbTab & Parametres("Fichier") & vbLf)
                Return Nothing
        End Select
        Throw New InvalidOperationException("Opération inconnue : " & Operation)
    End Function

    Private Function Chemin(Nom As String) As String
        Dim Complet As String = Path.Combine(Dossier, Path.GetFileName(Nom))
        If Not File.Exists(Complet) Then Throw New FileNotFoundException("Fichier introuvable sur le serveur : " & Nom)
        Return Complet
    End Function

End Module
