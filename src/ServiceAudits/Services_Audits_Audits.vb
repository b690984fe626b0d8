' SOAP client for the audit web service. It exposes one operation, Ajouter, which sends the user,
' action, document label and file name in blocking and event-based forms. It keeps
' UseDefaultCredentials consistent with the endpoint: a localhost address on a port of 1024 or
' more turns default credentials on. Moving away from such an address turns them off unless a
' caller has set them explicitly. The useDefaultCredentialsSetExplicitly flag links the
' constructor with the shadowed Url and UseDefaultCredentials setters.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ServiceAudits
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2558.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Services_Audits_AuditsSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Services_Audits_Audits
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private AjouterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Starts from the address in application settings; Commun overwrites Url before each
            ' call.
            Me.Url = My.MySettings.Default.RalneVik_ServiceAuditImpression_Services_Audits_Impressions
            ' For a local address, default credentials are turned on but not marked explicit, so a
            ' later change of Url to a remote host can undo them. Any other address is marked
            ' explicit from the start.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Acts only when all three hold: the current address is local, the flag was never
                ' set explicitly, and the new address is not local. For example, moving from
                ' localhost on port 8080 to a remote host turns default credentials off.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even False, marks the choice as explicit, so later Url changes
                ' leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event AjouterCompleted As AjouterCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Ajouter", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Ajouter(ByVal Utilisateur As String, ByVal Action As String, ByVal Document As String, ByVal Fichier As String)
            ' Blocks until the service replies; a SOAP fault or network error is thrown to the
            ' caller.
            Me.Invoke("Ajouter", New Object() {Utilisateur, Action, Document, Fichier})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AjouterAsync(ByVal Utilisateur As String, ByVal Action As String, ByVal Document As String, ByVal Fichier As String)
            Me.AjouterAsync(Utilisateur, Action, Document, Fichier, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AjouterAsync(ByVal Utilisateur As String, ByVal Action As String, ByVal Document As String, ByVal Fichier As String, ByVal userState As Object)
            ' The callback delegate is created once and reused by later asynchronous calls.
            If (Me.AjouterOperationCompleted Is Nothing) Then
                Me.AjouterOperationCompleted = AddressOf Me.OnAjouterOperationCompleted
            End If
            Me.InvokeAsync("Ajouter", New Object() {Utilisateur, Action, Document, Fichier}, Me.AjouterOperationCompleted, userState)
        End Sub
        
        Private Sub OnAjouterOperationCompleted(ByVal arg As Object)
            ' Raises AjouterCompleted only when a handler is attached, passing on the error, the
            ' cancellation flag and the user state.
            If (Not (Me.AjouterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AjouterCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Nothing or an empty string gives False; any other value must be an absolute URI, or
            ' the Uri constructor throws. The result is True only for host localhost, in any
            ' letter case, on port 1024 or above: port 8080 gives True, while the default HTTP
            ' port 80 gives False.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
