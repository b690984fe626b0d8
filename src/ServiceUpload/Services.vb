' Wraps four SOAP operations of a remote upload service. Each is exposed as a blocking method and
' a pair of Async overloads that report through a matching Completed event. Blocking calls pass
' their arguments in order to Invoke and cast the first returned element to the declared type.
' Async calls give InvokeAsync a cached callback that turns the base InvokeCompletedEventArgs into
' a typed event-args object. The endpoint is read from application settings at construction. The
' Url and UseDefaultCredentials properties share one flag, so a localhost endpoint keeps Windows
' credentials only until the caller sets credentials or moves to a non-local address.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ServiceUpload
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UploadSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Services_Fichiers_Upload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback for RecupererFichierAsync, created on the first async call and reused
        ''' afterwards; the three fields below do the same for their own operations.
        ''' </summary>
        Private RecupererFichierOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ObtenirTailleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TelechargerOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FermerOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the endpoint was local at construction and the caller has not assigned
        ''' UseDefaultCredentials; while False, moving Url from localhost to another host switches
        ''' default credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter below, so its credential check runs here as
            ' well.
            Me.Url = Global.RalneVik.My.MySettings.Default.Impression_ServiceUpload_Services_Fichiers_Upload
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the assignment above, whose setter has just set the flag to
                ' True; clearing it lets a later move to a remote Url turn default credentials off
                ' again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A remote endpoint at construction counts as an explicit choice, so later Url
                ' changes never alter UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: the base Url is localhost on port 8080, the flag is False and the new
                ' value names another host, so default credentials are switched off before the
                ' address changes; if the new value is also localhost on a port of 1024 or more,
                ' they stay on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False.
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
                ' Any assignment, even of the current value, counts as the caller's choice and
                ' stops the Url setter from touching credentials afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event RecupererFichierCompleted As RecupererFichierCompletedEventHandler
        
        Public Event ObtenirTailleCompleted As ObtenirTailleCompletedEventHandler
        
        Public Event TelechargerCompleted As TelechargerCompletedEventHandler
        
        Public Event FermerCompleted As FermerCompletedEventHandler
        
        ''' <summary>
        ''' Wrapped document-literal call; the returned bytes travel base64-encoded in the XML
        ''' response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RecupererFichier", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecupererFichier(ByVal Domaine As String, ByVal Utilisateur As String, ByVal Nom As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            ' Arguments go in the order the operation declares; results(0) holds the return value.
            Dim results() As Object = Me.Invoke("RecupererFichier", New Object() {Domaine, Utilisateur, Nom})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub RecupererFichierAsync(ByVal Domaine As String, ByVal Utilisateur As String, ByVal Nom As String)
            Me.RecupererFichierAsync(Domaine, Utilisateur, Nom, Nothing)
        End Sub
        
        Public Overloads Sub RecupererFichierAsync(ByVal Domaine As String, ByVal Utilisateur As String, ByVal Nom As String, ByVal userState As Object)
            If (Me.RecupererFichierOperationCompleted Is Nothing) Then
                ' Created once, so repeated calls share one delegate instance.
                Me.RecupererFichierOperationCompleted = AddressOf Me.OnRecupererFichierOperationCompleted
            End If
            ' userState comes back in the event args and identifies the call for CancelAsync, so
            ' two calls pending at once need distinct userState values; completion is posted
            ' through the synchronization context captured when the call starts.
            Me.InvokeAsync("RecupererFichier", New Object() {Domaine, Utilisateur, Nom}, Me.RecupererFichierOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecupererFichierOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field, so no event args are built when nobody has
            ' subscribed.
            If (Not (Me.RecupererFichierCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array is handed over as is; Result unwraps it only when read.
                RaiseEvent RecupererFichierCompleted(Me, New RecupererFichierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenirTaille", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenirTaille(ByVal nom As String) As Long
            Dim results() As Object = Me.Invoke("ObtenirTaille", New Object() {nom})
            ' CType unboxes the returned value as a Long.
            Return CType(results(0),Long)
        End Function
        
        Public Overloads Sub ObtenirTailleAsync(ByVal nom As String)
            Me.ObtenirTailleAsync(nom, Nothing)
        End Sub
        
        Public Overloads Sub ObtenirTailleAsync(ByVal nom As String, ByVal userState As Object)
            If (Me.ObtenirTailleOperationCompleted Is Nothing) Then
                Me.ObtenirTailleOperationCompleted = AddressOf Me.OnObtenirTailleOperationCompleted
            End If
            ' Same pattern as RecupererFichierAsync, with the single name argument.
            Me.InvokeAsync("ObtenirTaille", New Object() {nom}, Me.ObtenirTailleOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenirTailleOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenirTailleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenirTailleCompleted(Me, New ObtenirTailleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Telecharger", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Telecharger(ByVal Nom As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("Telecharger", New Object() {Nom})
            Return CType(results(0),Byte())
        End Function
        
        Public Overloads Sub TelechargerAsync(ByVal Nom As String)
            Me.TelechargerAsync(Nom, Nothing)
        End Sub
        
        Public Overloads Sub TelechargerAsync(ByVal Nom As String, ByVal userState As Object)
            If (Me.TelechargerOperationCompleted Is Nothing) Then
                Me.TelechargerOperationCompleted = AddressOf Me.OnTelechargerOperationCompleted
            End If
            ' Same pattern as the other async calls; results reach TelechargerCompleted as a byte
            ' array.
            Me.InvokeAsync("Telecharger", New Object() {Nom}, Me.TelechargerOperationCompleted, userState)
        End Sub
        
        Private Sub OnTelechargerOperationCompleted(ByVal arg As Object)
            If (Not (Me.TelechargerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TelechargerCompleted(Me, New TelechargerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Fermer", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Fermer(ByVal Nom As String)
            ' No return value is read; a SOAP fault still surfaces as an exception from Invoke.
            Me.Invoke("Fermer", New Object() {Nom})
        End Sub
        
        Public Overloads Sub FermerAsync(ByVal Nom As String)
            Me.FermerAsync(Nom, Nothing)
        End Sub
        
        Public Overloads Sub FermerAsync(ByVal Nom As String, ByVal userState As Object)
            If (Me.FermerOperationCompleted Is Nothing) Then
                Me.FermerOperationCompleted = AddressOf Me.OnFermerOperationCompleted
            End If
            Me.InvokeAsync("Fermer", New Object() {Nom}, Me.FermerOperationCompleted, userState)
        End Sub
        
        Private Sub OnFermerOperationCompleted(ByVal arg As Object)
            If (Not (Me.FermerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Fermer returns nothing, so the plain AsyncCompletedEventArgs carries only the
                ' error, the cancellation flag and the state.
                RaiseEvent FermerCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Hands the call to the base, which cancels the pending operation started with the same
        ''' userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Counts an endpoint as local only when its host is localhost, compared ignoring case, and
        ''' its port is 1024 or higher: localhost:8080 gives True; localhost on default port 80
        ''' gives False, and so does a loopback IP address, because the host text differs.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-empty string that is not an absolute URI makes the Uri constructor throw
            ' UriFormatException here.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Typed completion data for RecupererFichierAsync; the two result classes below differ only in
    ''' the type of Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RecupererFichierCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Full results array from the call; element 0 is the return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                ' Throws if the call failed or was cancelled, so the array is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ObtenirTailleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Long
            Get
                Me.RaiseExceptionIfNecessary
                ' Unboxes element 0 as a Long, the size returned by ObtenirTaille.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TelechargerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Same unwrapping as RecupererFichierCompletedEventArgs, for the bytes returned by
                ' Telecharger.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
End Namespace
