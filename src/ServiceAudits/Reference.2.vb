Option Strict On
Option Explicit On


Namespace ServiceAudits
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Services_Audits_AuditsSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Services_Audits_Audits
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The service URL comes from an application-scoped setting, so it can be changed in
            ' the configuration file without rebuilding.
            Me.Url = Global.RalneVik.My.MySettings.Default.RalneVik_ServiceAuditImpression_Services_Audits_Impressions
            ' Only a localhost URL on port 1024 or above gets default Windows credentials
            ' automatically. The flag stays False so a later switch to a non-local URL can undo
            ' it.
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
                ' Credentials are cleared only when they were turned on implicitly for a local URL
                ' and the new URL is not local. An explicit choice always survives.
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
                ' Any explicit assignment, even False, pins the choice, and the Url setter then
                ' leaves it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Ajouter", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Ajouter(ByVal Utilisateur As String, ByVal Action As String, ByVal Document As String, ByVal Fichier As String)
            Me.Invoke("Ajouter", New Object() {Utilisateur, Action, Document, Fichier})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AjouterAsync(ByVal Utilisateur As String, ByVal Action As String, ByVal Document As String, ByVal Fichier As String)
            Me.AjouterAsync(Utilisateur, Action, Document, Fichier, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AjouterAsync(ByVal Utilisateur As String, ByVal Action As String, ByVal Document As String, ByVal Fichier As String, ByVal userState As Object)
            If (Me.AjouterOperationCompleted Is Nothing) Then
                Me.AjouterOperationCompleted = AddressOf Me.OnAjouterOperationCompleted
            End If
            Me.InvokeAsync("Ajouter", New Object() {Utilisateur, Action, Document, Fichier}, Me.AjouterOperationCompleted, userState)
        End Sub
        
        Private Sub OnAjouterOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the outcome, including any error, is dropped without
            ' notice.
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
            ' Nothing or an empty string counts as not local. Any other text that is not an
            ' absolute URI throws here, also from the constructor and the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: port 8080 on localhost is local; port 80 on localhost, or port 8080 on
            ' another host, is not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace

Namespace ServiceAudits
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AjouterCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
