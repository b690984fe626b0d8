Imports System.Text

Namespace Erreurs
    Public Class General

        ''' <summary>
        ''' The text starts with two blank lines so it can follow a user message. Exception must not
        ''' be Nothing.
        ''' </summary>
        Public Shared Function Informations(ByVal Exception As Exception) As String
            Dim Message As New StringBuilder
            Message.Append(vbCrLf & vbCrLf)
            Message.Append("Veuillez communiquer ces informations au support informatique : " & vbCrLf)
            Message.Append("Message : " & Exception.Message & vbCrLf)
            Message.Append("Source : " & Exception.Source & vbCrLf)
            Message.Append("Trace : " & Exception.StackTrace)
            Return Message.ToString
        End Function

    End Class

    ''' <summary>
    ''' Shared, writable texts and MessageBox settings for a failed file fetch from the server.
    ''' </summary>
    Public Class Services
        Public Class Recuperation
            Public Shared Message As String = "Une erreur s'est produite lors de la récupération du fichier à partir du serveur."
            Public Shared Titre As String = "Téléchargement des fichiers"
            Public Shared Boutons As System.Windows.Forms.MessageBoxButtons = MessageBoxButtons.OK
            Public Shared Icone As System.Windows.Forms.MessageBoxIcon = MessageBoxIcon.Error
        End Class
    End Class
End Namespace
