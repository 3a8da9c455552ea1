Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace de.alvedor_online.webservice
    
    ''' <summary>
    ''' SOAP client for an error-logging service, with a blocking call and an event-based
    ''' asynchronous call for each of two operations. SoapHttpClientProtocol handles serialisation
    ''' and transport.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://www.errorlog.example/webservice/ErrorLogService")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous call and reused for every later one.
        ''' </summary>
        Private LogErrorOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogError2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was set deliberately, so the Url setter turns off
        ''' only credentials that were switched on automatically.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the application settings, so the target can change without
            ' touching code.
            Me.Url = My.MySettings.Default.bnNETBasis_de_alvedor_online_webservice_Service
            ' For a localhost URL on port 1024 or higher, default credentials are switched on and
            ' marked as automatic. Any other URL is marked explicit, so later Url changes leave
            ' the credentials alone.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property, so this credential rule runs only when Url is set
        ''' through a reference typed as Service.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are reset only when moving from a local URL to a non-local one while
                ' the flag is still automatic. For example, localhost on port 8080 followed by a
                ' remote host turns them off.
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
                ' Any explicit set, even to the same value, marks the setting as deliberate.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event LogErrorCompleted As LogErrorCompletedEventHandler
        
        '''<remarks/>
        Public Event LogError2Completed As LogError2CompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.errorlog.example/webservice/ErrorLogService/LogError", RequestNamespace:="http://www.errorlog.example/webservice/ErrorLogService", ResponseNamespace:="http://www.errorlog.example/webservice/ErrorLogService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogError(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String) As Integer
            ' Arguments are serialised in this order, which must match the service's parameter
            ' order; results(0) holds the integer the service returns.
            Dim results() As Object = Me.Invoke("LogError", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LogErrorAsync(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String)
            ' Forwards with no user state, so the completion event cannot tell concurrent calls
            ' apart.
            Me.LogErrorAsync(ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogErrorAsync(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal userState As Object)
            ' The callback delegate is created once, on the first asynchronous call.
            If (Me.LogErrorOperationCompleted Is Nothing) Then
                Me.LogErrorOperationCompleted = AddressOf Me.OnLogErrorOperationCompleted
            End If
            ' Returns immediately; the callback raises the completion event when the call
            ' finishes, fails or is cancelled.
            Me.InvokeAsync("LogError", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand}, Me.LogErrorOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogErrorOperationCompleted(ByVal arg As Object)
            ' LogErrorCompletedEvent is the hidden delegate behind the event. It is Nothing when
            ' no handler is attached, and then no event arguments are built.
            If (Not (Me.LogErrorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error and cancel state travel inside the event arguments; reading Result on
                ' a failed call throws instead of returning a value.
                RaiseEvent LogErrorCompleted(Me, New LogErrorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.errorlog.example/webservice/ErrorLogService/LogError2", RequestNamespace:="http://www.errorlog.example/webservice/ErrorLogService", ResponseNamespace:="http://www.errorlog.example/webservice/ErrorLogService", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogError2(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal LizTyp As String, ByVal Komponente As String, ByVal Prozedur As String, ByVal Info1 As String, ByVal Info2 As String, ByVal Info3 As String) As Integer
            ' Same pattern as LogError, with six more text fields sent in the order shown.
            Dim results() As Object = Me.Invoke("LogError2", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, LizTyp, Komponente, Prozedur, Info1, Info2, Info3})
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LogError2Async(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal LizTyp As String, ByVal Komponente As String, ByVal Prozedur As String, ByVal Info1 As String, ByVal Info2 As String, ByVal Info3 As String)
            ' Forwards with no user state.
            Me.LogError2Async(ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, LizTyp, Komponente, Prozedur, Info1, Info2, Info3, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LogError2Async(ByVal ServiceKey As String, ByVal Serial As String, ByVal ProductCode As eProductCode, ByVal Programmteil As String, ByVal Meldung As String, ByVal StackTrace As String, ByVal LoginInfo As String, ByVal Programmstand As String, ByVal LizTyp As String, ByVal Komponente As String, ByVal Prozedur As String, ByVal Info1 As String, ByVal Info2 As String, ByVal Info3 As String, ByVal userState As Object)
            If (Me.LogError2OperationCompleted Is Nothing) Then
                Me.LogError2OperationCompleted = AddressOf Me.OnLogError2OperationCompleted
            End If
            Me.InvokeAsync("LogError2", New Object() {ServiceKey, Serial, ProductCode, Programmteil, Meldung, StackTrace, LoginInfo, Programmstand, LizTyp, Komponente, Prozedur, Info1, Info2, Info3}, Me.LogError2OperationCompleted, userState)
        End Sub
        
        Private Sub OnLogError2OperationCompleted(ByVal arg As Object)
            If (Not (Me.LogError2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogError2Completed(Me, New LogError2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call started with the same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here, which reaches the
            ' constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3056.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LogErrorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of the finished call; element 0 is the integer result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can create these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws if the call failed or was cancelled, so a return value is produced only
                ' for a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
End Namespace
