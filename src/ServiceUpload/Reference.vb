' Declares the handler signatures for the upload client's four Completed events, each receiving
' the client as sender.
Imports System.Xml.Serialization

Namespace ServiceUpload
    
    ''' <summary>
    ''' Handlers should check e.Error and e.Cancelled before reading e.Result, because Result throws
    ''' in either case.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub RecupererFichierCompletedEventHandler(ByVal sender As Object, ByVal e As RecupererFichierCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub ObtenirTailleCompletedEventHandler(ByVal sender As Object, ByVal e As ObtenirTailleCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub TelechargerCompletedEventHandler(ByVal sender As Object, ByVal e As TelechargerCompletedEventArgs)
    
    ''' <summary>
    ''' Fermer has no return value, so its handlers get the plain base event args with no Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")>  _
    Public Delegate Sub FermerCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
