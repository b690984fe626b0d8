Imports System.Windows.Forms

Namespace Erreurs
''' <summary>
''' Erreurs possibles de la composante d'impression client de CNR lors des audits
''' </summary>
Public Class Audits

    ''' <summary>
    ''' Erreur possible lors d'un audit de consultation
    ''' </summary>
    Public Class Consultation
        ''' <summary>
        ''' Each nested class holds the four arguments of one MessageBox.Show call: message, title,
        ''' buttons and icon. The fields are shared and writable, so changing one changes it for
        ''' every later use in the process.
        ''' </summary>
        Public Shared Message As String = "Une erreur s'est produite lors de l'audit de consultation de la composante d'impression client."
        Public Shared Titre As String = "Audit de consultation"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        ''' <summary>
        ''' Audit failures use the Exclamation icon. The Acrobat and Word failures below use Error.
        ''' </summary>
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Exclamation
    End Class
    ''' <summary>
    ''' Erreur possible lors d'un audit d'impression
    ''' </summary>
    Public Class Impression
        Public Shared Message As String = "Une erreur s'est produite lors de l'audit d'impression de la composante d'impression client."
        Public Shared Titre As String = "Audit d'impression"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Exclamation
    End Class
    ''' <summary>
    ''' Erreur possible lors d'un audit de copie
    ''' </summary>
    Public Class Copie
        Public Shared Message As String = "Une erreur s'est produite lors de l'audit de copie de la composante d'impression client."
        Public Shared Titre As String = "Audit de copie"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Exclamation
    End Class

End Class

''' <summary>
''' Erreurs possibles d'Acrobat Reader
''' </summary>
Public Class Acrobat
    ''' <summary>
    ''' Meant for opening the viewer with no file requested, as the message states.
    ''' </summary>
    Public Class Ouverture
        Public Shared Message As String = "Impossible d'ouvrir la visionneuse. Aucun fichier demandé."
        Public Shared Titre As String = "Aucun fichier demandé"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
End Class

''' <summary>
''' Erreurs possibles de Word
''' </summary>
Public Class Word
    ''' <summary>
    ''' Ouverture covers a request with no file. Utilisation covers Word itself being unavailable or
    ''' inaccessible.
    ''' </summary>
    Public Class Ouverture
        Public Shared Message As String = "Impossible d'ouvrir Microsoft Word : Aucun fichier demandé."
        Public Shared Titre As String = "Aucun fichier demandé"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
    Public Class Utilisation
        ''' <summary>
        ''' The two vbNewLine values leave a blank line between the two sentences of the message.
        ''' </summary>
        Public Shared Message As String = "Impossible d'ouvrir Microsoft Word." & vbNewLine & vbNewLine & "Veuillez vous assurer que Micorosft Word est installé sur votre poste et que vous y avez accès."
        Public Shared Titre As String = "Erreur lors de l'accès à Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
    Public Class Affichage
        Public Shared Message As String = "Une erreur s'est produite lors de l'affichage de Microsoft Word."
        Public Shared Titre As String = "Erreur de l'affichage de Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
    ''' <summary>
    ''' Covers copying data out of Word into memory. Printing failures go to Impression below.
    ''' </summary>
    Public Class Copie
        Public Shared Message As String = "Une erreur s'est produite lors de la copie des données à partir de Microsoft Word."
        Public Shared Titre As String = "Erreur de copie en mémoire à partir de Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
    Public Class Impression
        Public Shared Message As String = "Une erreur s'est produite lors de l'impression à partir de Microsoft Word."
        Public Shared Titre As String = "Erreur d'impression à partir de Microsoft Word"
        Public Shared Boutons As MessageBoxButtons = MessageBoxButtons.OK
        Public Shared Icone As MessageBoxIcon = MessageBoxIcon.Error
    End Class
End Class

End Namespace
