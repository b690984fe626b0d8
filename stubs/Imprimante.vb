' Stand-in for a printer, shared by the Acrobat Reader program, Acrobat control and Word stand-ins
' (stubs/): a print writes a copy of what is printed into an output folder and appends one line
' (time, file, size, parameters) to impressions.log there. The folder is the environment variable
' RALNEVIK_IMPRESSIONS, else RalneVik-impressions in the temporary folder.
Imports System.IO

Namespace Global.Stubs
Public Module Imprimante

    Public Function Dossier() As String
        Dim Chemin As String = Environment.GetEnvironmentVariable("RALNEVIK_IMPRESSIONS")
        If String.IsNullOrEmpty(Chemin) Then Chemin = Path.Combine(Path.GetTempPath(), "RalneVik-impressions")
        Directory.CreateDirectory(Chemin)
        Return Chemin
    End Function

    Public Sub Imprimer(Nom As String, Contenu As Byte(), Parametres As String)
        Dim Sortie As String = Dossier()
        File.WriteAllBytes(Path.Combine(Sortie, DateTime.Now.Ticks & "_" & Path.GetFileName(Nom)), Contenu)
        ' Reader processes print at the same moment and Mono's appends do not exclude each other,
        ' so a line could be lost: the process that creates the lock file writes, the others wait.
        Dim Verrou As FileStream = Nothing
        Do While Verrou Is Nothing
            Try
                Verrou = New FileStream(Path.Combine(Sortie, "impressions.verrou"), FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
            Catch ex As IOException
                Threading.Thread.Sleep(10)
            End Try
        Loop
        Using Verrou
            File.AppendAllText(Path.Combine(Sortie, "impressions.log"), DateTime.Now.ToString("s") & vbTab & Nom & vbTab & Contenu.Length & vbTab & Parametres & vbLf)
        End Using
    End Sub

End Module
End Namespace
