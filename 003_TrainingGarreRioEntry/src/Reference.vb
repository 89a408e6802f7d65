' Acts as a SOAP client for a single ProcessXML operation, which sends an XmlNode and gets back a
' string, either by a blocking Invoke call or through InvokeAsync. Async completion comes back
' through OnProcessXMLOperationCompleted as a ProcessXMLCompleted event carrying
' ProcessXMLCompletedEventArgs. The constructor takes the endpoint address from application
' settings. The shadowed Url and UseDefaultCredentials properties share one flag, so default
' credentials switched on automatically for a local endpoint are dropped when the address moves
' elsewhere, unless the caller chose them.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="GarreRio Single EntrySoap", [Namespace]:="http://GarreRioSingleEntry/")>  _
Partial Public Class GarreRioSingleEntry
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Private ProcessXMLOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' False only while the constructor's automatic choice of default credentials stands; any
    ''' caller assignment or a non-local starting address makes it True.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    '''<remarks/>
    Public Sub New()
        MyBase.New
        Me.Url = Global.Training.GarreRioEntry.My.MySettings.Default.Training_GarreRioEntry_GarreRio_x0020_Single_x0020_Entry
        ' For example, a settings address on localhost port 8080 counts as local, so default
        ' credentials are enabled without marking them as chosen by the caller.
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
            ' The old address must be read from MyBase.Url before it is replaced. For example,
            ' moving from localhost:8080 to a remote host clears the automatic credentials, while
            ' moving to localhost:9000 keeps them.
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
            ' Any assignment, even of the current value, pins the setting so that later Url
            ' changes leave it untouched.
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    '''<remarks/>
    Public Event ProcessXMLCompleted As ProcessXMLCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://GarreRioSingleEntry/ProcessXML", RequestNamespace:="http://GarreRioSingleEntry/", ResponseNamespace:="http://GarreRioSingleEntry/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ProcessXML(ByVal xm As System.Xml.XmlNode) As String
        ' The first element of the returned array holds the service's string reply.
        Dim results() As Object = Me.Invoke("ProcessXML", New Object() {xm})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub ProcessXMLAsync(ByVal xm As System.Xml.XmlNode)
        Me.ProcessXMLAsync(xm, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub ProcessXMLAsync(ByVal xm As System.Xml.XmlNode, ByVal userState As Object)
        ' The callback delegate is created on first use and reused for every later async call.
        If (Me.ProcessXMLOperationCompleted Is Nothing) Then
            Me.ProcessXMLOperationCompleted = AddressOf Me.OnProcessXMLOperationCompleted
        End If
        Me.InvokeAsync("ProcessXML", New Object() {xm}, Me.ProcessXMLOperationCompleted, userState)
    End Sub
    
    Private Sub OnProcessXMLOperationCompleted(ByVal arg As Object)
        ' ProcessXMLCompletedEvent is the backing field Visual Basic creates for the event, and it
        ' is Nothing when no handler is attached, so the result is then dropped.
        If (Not (Me.ProcessXMLCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ProcessXMLCompleted(Me, New ProcessXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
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
        ' A relative or malformed address makes the Uri constructor throw UriFormatException.
        Dim wsUri As System.Uri = New System.Uri(url)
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
Partial Public Class ProcessXMLCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    ''' <summary>
    ''' Being Friend, instances are created only within this assembly, by the completion callback.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' This throws InvalidOperationException if the call was cancelled, or a
            ' TargetInvocationException wrapping the stored error, before results is touched.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
Public Delegate Sub ProcessXMLCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessXMLCompletedEventArgs)
