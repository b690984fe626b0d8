Option Strict On
Option Explicit On


Namespace ServiceUpload
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Services_Fichiers_UploadSoap", [Namespace]:="http://tempuri.org/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class Services_Fichiers_Upload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The URL is read from an application-scoped setting. The credential rules below match
            ' those of the audit service.
            Me.Url = Global.RalneVik.My.MySettings.Default.Impression_ServiceUpload_Services_Fichiers_Upload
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
                ' Implicit local credentials are dropped when moving to a non-local URL. Explicit
                ' ones are kept.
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
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RecupererFichier", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecupererFichier(ByVal Domaine As String, ByVal Utilisateur As String, ByVal Nom As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' The file comes back whole as one base64 element, so it is held entirely in memory. A
            ' server fault is raised by Invoke as a SoapException.
            Dim results() As Object = Me.Invoke("RecupererFichier", New Object() {Domaine, Utilisateur, Nom})
            Return CType(results(0),Byte())
        End Function
        
        '''<remarks/>
        Public Overloads Sub RecupererFichierAsync(ByVal Domaine As String, ByVal Utilisateur As String, ByVal Nom As String)
            Me.RecupererFichierAsync(Domaine, Utilisateur, Nom, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RecupererFichierAsync(ByVal Domaine As String, ByVal Utilisateur As String, ByVal Nom As String, ByVal userState As Object)
            ' The callback delegate is created once and reused by every asynchronous call on this
            ' instance.
            If (Me.RecupererFichierOperationCompleted Is Nothing) Then
                Me.RecupererFichierOperationCompleted = AddressOf Me.OnRecupererFichierOperationCompleted
            End If
            ' Completion is posted to the synchronization context captured at call time, so in a
            ' Windows Forms caller the event fires on the UI thread.
            Me.InvokeAsync("RecupererFichier", New Object() {Domaine, Utilisateur, Nom}, Me.RecupererFichierOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecupererFichierOperationCompleted(ByVal arg As Object)
            ' If nothing subscribes to RecupererFichierCompleted, the file and any error are
            ' discarded.
            If (Not (Me.RecupererFichierCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RecupererFichierCompleted(Me, New RecupererFichierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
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
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: port 8080 on localhost counts as local; port 80 does not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RecupererFichierCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The results array is kept unchecked. It is only read through Result, after the error
            ' check.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Byte()
            Get
                ' This throws if the call was cancelled, or rethrows a failure wrapped in
                ' TargetInvocationException, so check Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
End Namespace

Namespace ServiceUpload
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RecupererFichierCompletedEventHandler(ByVal sender As Object, ByVal e As RecupererFichierCompletedEventArgs)
    
End Namespace
