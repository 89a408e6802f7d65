' Client proxy for one SOAP operation, ProcessXML, which sends an XML node and gets back a string,
' either blocking or asynchronously. The constructor takes the endpoint from application settings.
' Url and UseDefaultCredentials are shadowed so the class can track whether credentials were
' chosen by the caller: a localhost endpoint gets default credentials automatically, and moving to
' another host later turns them off unless the caller set them. Asynchronous calls share one
' cached callback, which wraps the outcome in ProcessXMLCompletedEventArgs and raises
' ProcessXMLCompleted.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Training.GarreRioEntry
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Web.Services.WebServiceBindingAttribute(name:="GarreRio Single EntrySoap", [Namespace]:="http://GarreRioSingleEntry/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GarreRioSingleEntry
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Private ProcessXMLOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller assigns UseDefaultCredentials, or when the starting endpoint is not
        ''' local. While it is false, the Url setter may clear default credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.Training_GarreRioEntry_GarreRio_x0020_Single_x0020_Entry
            ' A local endpoint (localhost, port 1024 or above) gets default credentials, marked as
            ' not explicit so a later switch to a remote host can revoke them.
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
                ' Example: the base Url is localhost:8080, the flag is false and the new value
                ' names a remote host, so credentials are cleared before switching. If the flag is
                ' true, the caller's setting is kept.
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
                ' Marks the choice as explicit, so later Url changes no longer override it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event ProcessXMLCompleted As ProcessXMLCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://GarreRioSingleEntry/ProcessXML", RequestNamespace:="http://GarreRioSingleEntry/", ResponseNamespace:="http://GarreRioSingleEntry/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessXML(ByVal xm As System.Xml.XmlNode) As String
            ' Invoke sends xm as a wrapped literal SOAP body under the ProcessXML action. Element
            ' 0 of the response array is the string return value.
            Dim results() As Object = Me.Invoke("ProcessXML", New Object() {xm})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ProcessXMLAsync(ByVal xm As System.Xml.XmlNode)
            Me.ProcessXMLAsync(xm, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ProcessXMLAsync(ByVal xm As System.Xml.XmlNode, ByVal userState As Object)
            ' The callback delegate is created on the first asynchronous call and reused after
            ' that.
            If (Me.ProcessXMLOperationCompleted Is Nothing) Then
                Me.ProcessXMLOperationCompleted = AddressOf Me.OnProcessXMLOperationCompleted
            End If
            ' userState comes back in the completion arguments and identifies this call to
            ' CancelAsync.
            Me.InvokeAsync("ProcessXML", New Object() {xm}, Me.ProcessXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessXMLOperationCompleted(ByVal arg As Object)
            ' The event is raised only when a handler is attached; otherwise the completed result
            ' is dropped.
            If (Not (Me.ProcessXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessXMLCompleted(Me, New ProcessXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns true only when the host is localhost (case-insensitive) and the port is 1024 or
        ''' above. For example, localhost:8080 gives true and localhost:80 gives false. Nothing
        ''' gives false, while a string that cannot be parsed makes New Uri throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ProcessXMLCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response array from the service, with the string return value at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so Result yields a value only for a
                ' completed, successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ProcessXMLCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessXMLCompletedEventArgs)
    
End Namespace
