' Stand-in for the Acrobat Reader program (AcroRd32.exe), which these machines lack. Started by
' PDF.LancerImpressions as `AcroRd32.exe /p [parameters] "file"`, it "prints" the file through the
' stand-in printer (stubs/Imprimante.vb): a copy of the file and a line in impressions.log
' (file, size, parameters), then it ends. Without /p it does nothing.
Imports System.IO

Module AcroRd32

    Function Main(Arguments As String()) As Integer
        If Arguments.Length < 2 OrElse Arguments(0).ToLower() <> "/p" Then Return 0
        Dim Fichier As String = Arguments(Arguments.Length - 1)
        If Not File.Exists(Fichier) Then
            Console.Error.WriteLine("AcroRd32 : fichier introuvable : " & Fichier)
            Return 1
        End If
        Stubs.Imprimante.Imprimer(Fichier, File.ReadAllBytes(Fichier), String.Join(" ", Arguments, 0, Arguments.Length - 1))
        Return 0
    End Function

End Module
