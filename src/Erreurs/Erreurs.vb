' Supplies the French texts and MessageBox settings shown when downloads, audits or document
' viewers fail, plus a helper that turns an exception into support details. Each nested class
' holds Message, Titre, Boutons and Icone as shared fields, in the order MessageBox.Show takes
' them. Callers pass Message followed by General.Informations(ex) as the text. Download and viewer
' errors use the Error icon, audit errors use Warning, and every box has a single OK button.
Imports System.Windows.Forms

Namespace Erreurs
''' <summary>
''' Helpers shared by every error message.
''' </summary>
Public Class General

    ''' <summary>
    ''' Appends two blank lines, a French request to pass the details to IT support, then the
    ''' exception's Message, Source and StackTrace on separate lines. The result reads as a trailer
    ''' after the caller's own text. Exception must not be Nothing; a Source or StackTrace that is
    ''' Nothing adds an empty value.
    ''' </summary>
    Public Shared Function Informations(Exception As Exception) As String
        Dim luHelp As New System.Text.StringBuilder
        luHelp.Append(vbNewLine & vbNewLine)
        luHelp.Append("Veuillez communiquer ces informations au support informatique : " & vbNewLine)
        luHelp.Append("Message : " & Exception.Message & vbNewLine)
        luHelp.Append("Source : " & Exception.Source & vbNewLine)
        luHelp.Append("Trace : " & Exception.StackTrace)

        Return luHelp.ToString

    End Function

End Class
''' <summary>
''' Erreurs survenant lors de la communication avec les différents services (audits, uploads...).
''' </summary>
    Public Class Services
        ''' <summary>
        ''' Erreurs survenant lors de la communication avec le service de téléchargement.
        ''' </summary>
        Public Class Recuperation
            ''' <summary>
            ''' These are shared, writable fields, so a change made anywhere applies to every later
            ''' download error box.
            ''' </summary>
            Public Shared Message As String = "Une erreur s'est produite lors de la récupération du fichier à partir du serveur."
            Public Shared Titre As String = "Téléchargement des fichiers"
            Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
            Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
        End Class
    End Class

''' <summary>
''' Erreurs survenant lors de la communication avec le service d'audits.
''' </summary>
Public Class Audits
    ''' <summary>
    ''' Erreurs survenant lors de l'audit de consultation.
    ''' </summary>
    Public Class Consultation
        ''' <summary>
        ''' Audit boxes use Warning rather than Error, so they read as less severe than the download
        ''' and viewer failures.
        ''' </summary>
        Public Shared Message As String = "Une erreur s'est produite lors de l'audit de consultation de la composante d'impression client."
        Public Shared Titre As String = "Audit de consultation"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Warning
    End Class

    ''' <summary>
    ''' Erreurs survenant lors de l'audit d'impression.
    ''' </summary>
    Public Class Impression
        ''' <summary>
        ''' Used when a print audit fails, even if only one of several files failed to record.
        ''' </summary>
        Public Shared Message As String = "Une erreur s'est produite lors de l'audit d'impression de la composante d'impression client."
        Public Shared Titre As String = "Audit d'impression"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Warning
    End Class

    ''' <summary>
    ''' Erreurs survenant lors de l'audit de copie en mémoire.
    ''' </summary>
    Public Class Copie
        Public Shared Message As String = "Une erreur s'est produite lors de l'audit de copie de la composante d'impression client."
        Public Shared Titre As String = "Audit de copie"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Warning
    End Class

End Class

''' <summary>
''' Erreurs survenant lors de la manipulation des documents Acrobat PDF.
''' </summary>
Public Class Acrobat
    ''' <summary>
    ''' Erreurs survenant lors de l'ouverture du visionneur Acrobat PDF.
    ''' </summary>
    Public Class Ouverture
        ''' <summary>
        ''' The text and title both give the cause: no file was requested when the viewer was
        ''' opened.
        ''' </summary>
        Public Shared Message As String = "Impossible d'ouvrir la visionneuse. Aucun fichier demandé."
        Public Shared Titre As String = "Aucun fichier demandé"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class

End Class

''' <summary>
''' Erreurs survenant lors de la manipulation des documents Word.
''' </summary>
Public Class Word

    ''' <summary>
    ''' Erreurs survenant lors de l'ouverture de l'application Word.
    ''' </summary>
    Public Class Ouverture
        ''' <summary>
        ''' Same cause as the Acrobat case, worded for Word.
        ''' </summary>
        Public Shared Message As String = "Impossible d'ouvrir Microsoft Word : Aucun fichier demandé."
        Public Shared Titre As String = "Aucun fichier demandé"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class

    ''' <summary>
    ''' Erreurs survenant lors de la référence à l'application Word.
    ''' </summary>
    Public Class Utilisation
        ''' <summary>
        ''' Two parts joined by two line breaks, so the box shows the failure and the advice as
        ''' separate paragraphs.
        ''' </summary>
        Public Shared Message As String = "Impossible d'ouvrir Microsoft Word." & vbNewLine & vbNewLine & "Veuillez vous assurer que Micorosft Word est installé sur votre poste et que vous y avez accès."
        Public Shared Titre As String = "Erreur lors de l'accès à Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class

    ''' <summary>
    ''' Erreurs survenant lors de l'affichage de l'application Word.
    ''' </summary>
    Public Class Affichage
        Public Shared Message As String = "Une erreur s'est produite lors de l'affichage de Microsoft Word."
        Public Shared Titre As String = "Erreur de l'affichage de Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class

    ''' <summary>
    ''' Erreurs survenant lors de la copie des données à partir de Word (presse-papier).
    ''' </summary>
    Public Class Copie
        ''' <summary>
        ''' Covers failures while copying Word content to the clipboard.
        ''' </summary>
        Public Shared Message As String = "Une erreur s'est produite lors de la copie des données à partir de Microsoft Word."
        Public Shared Titre As String = "Erreur de copie en mémoire à partir de Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class

    ''' <summary>
    ''' Texts for a print failure from Word, with the same OK button and Error icon as its sibling
    ''' classes.
    ''' </summary>
    Public Class Impression
        Public Shared Message As String = "Une erreur s'est produite lors de l'impression à partir de Microsoft Word."
        Public Shared Titre As String = "Erreur d'impression à partir de Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
End Class
End Namespace
