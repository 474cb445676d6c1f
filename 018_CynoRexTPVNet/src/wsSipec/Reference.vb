' Acts as a client for a remote SOAP 1.2 web service named SipayPlusAccess, turning each of its
' nine operations into ordinary method calls that send a Header plus typed arguments and return a
' Result. Every operation is offered in three calling styles: a blocking call through Invoke, a
' Begin/End pair through BeginInvoke and EndInvoke, and an event-based Async overload that raises
' a matching Completed event. The event-based path shares one lazily created callback field per
' operation, and its results come back inside an InvokeCompletedEventArgs. The endpoint address
' comes from application settings. The Url and UseDefaultCredentials properties work together, so
' default Windows credentials are switched on for a localhost endpoint and dropped again when the
' client is pointed elsewhere, unless the caller chose them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsSipec
    
    ''' <summary>
    ''' The binding name set here ties this class to the SipayPlusAccess binding in the service
    ''' description. DebuggerStepThrough makes the debugger step over these members unless a
    ''' breakpoint is set inside one. All transport, serialization and async plumbing come from
    ''' SoapHttpClientProtocol, so this class only maps each operation's arguments into and out of
    ''' object arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SipayPlusAccess", [Namespace]:="http://tempuri.org/SipayPlusAccess")>  _
    Public Class SipayPlusAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for InitializeDeviceAsync. It stays Nothing until the first async
        ''' call, is created then and reused afterwards, so repeated calls do not allocate a new
        ''' delegate.
        ''' </summary>
        Private InitializeDeviceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused completion delegate for BeginSellTransactionAsync, created on first use like the
        ''' other OperationCompleted fields.
        ''' </summary>
        Private BeginSellTransactionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Reused completion delegate for BeginDevolutionAsync, set up lazily on the first
        ''' event-based call.
        ''' </summary>
        Private BeginDevolutionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for RestartPinpadConnectionAsync.
        ''' </summary>
        Private RestartPinpadConnectionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for GetNextMessageAsync, whose result also carries
        ''' the Message out value.
        ''' </summary>
        Private GetNextMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for CallSpecificFunctionAsync.
        ''' </summary>
        Private CallSpecificFunctionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for BeginPreAuthorizationAsync.
        ''' </summary>
        Private BeginPreAuthorizationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for ProcessPreAuthorizationAsync.
        ''' </summary>
        Private ProcessPreAuthorizationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion delegate for CancelPreAuthorizationAsync.
        ''' </summary>
        Private CancelPreAuthorizationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credentials choice is final. While it is False, the Url setter may
        ''' switch default credentials off when the client moves from a local endpoint to a remote
        ''' one. Once it is True, the setter leaves credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' The base constructor must run first, because the following lines set properties that
            ' the base class stores.
            MyBase.New
            ' Requests go out as SOAP 1.2 envelopes, so the endpoint must accept SOAP 1.2. A SOAP
            ' 1.1-only server would reject them.
            Me.SoapVersion = System.Web.Services.Protocols.SoapProtocolVersion.Soap12
            ' This assignment goes through the shadowing Url setter below, so the credential rule
            ' there is applied to the configured address as well.
            Me.Url = Global.CynoRex.TPV.Net.My.MySettings.Default.GarsadexTpvNet_wsSipec_SipayPlusAccess
            ' IsLocalFileSystemWebService parses the URL, so a malformed configured address throws
            ' here and the client is never built.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowing UseDefaultCredentials setter, which marks the
                ' choice as explicit. The next line must come after it and undo that mark. If the
                ' order were swapped, a later move to a remote URL would keep sending default
                ' credentials.
                Me.UseDefaultCredentials = true
                ' Marks the localhost credentials as automatic rather than chosen, so the Url
                ' setter is still allowed to revoke them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint, credentials are treated as decided now. Later URL changes
                ' never alter them unless the caller sets UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url to add a credentials rule. Code that holds the object typed as the
        ''' base class bypasses this rule, because Shadows is not an override.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are cleared only when all three tests hold: the current URL is
                ' local, credentials were not set explicitly, and the new URL is not local. For
                ' example, a client built for localhost on port 8080 and then pointed at a remote
                ' host has UseDefaultCredentials turned off. Because AndAlso short-circuits, the
                ' new value is parsed only when the first two tests pass. In other cases an
                ' unparsable value is stored without error.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly, not the shadowing one, so
                    ' useDefaultCredentialsSetExplicitly stays False and the automatic state is
                    ' kept.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored after the credential check, because the check must
                ' still see the old address in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment, True or False, is recorded as a
        ''' deliberate choice that the Url setter then respects.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The value is stored on the base object first, and only then is the choice marked
                ' explicit.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event InitializeDeviceCompleted As InitializeDeviceCompletedEventHandler
        
        '''<remarks/>
        Public Event BeginSellTransactionCompleted As BeginSellTransactionCompletedEventHandler
        
        '''<remarks/>
        Public Event BeginDevolutionCompleted As BeginDevolutionCompletedEventHandler
        
        '''<remarks/>
        Public Event RestartPinpadConnectionCompleted As RestartPinpadConnectionCompletedEventHandler
        
        '''<remarks/>
        Public Event GetNextMessageCompleted As GetNextMessageCompletedEventHandler
        
        '''<remarks/>
        Public Event CallSpecificFunctionCompleted As CallSpecificFunctionCompletedEventHandler
        
        '''<remarks/>
        Public Event BeginPreAuthorizationCompleted As BeginPreAuthorizationCompletedEventHandler
        
        '''<remarks/>
        Public Event ProcessPreAuthorizationCompleted As ProcessPreAuthorizationCompletedEventHandler
        
        '''<remarks/>
        Public Event CancelPreAuthorizationCompleted As CancelPreAuthorizationCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="InitializeDeviceRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InitializeDevice(ByVal Header As Header) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Invoke finds the SoapDocumentMethod attribute on the calling method by this name and
            ' serializes the arguments as wrapped literal XML. The string must match this method's
            ' name exactly. SOAP faults and transport errors are thrown from here. Element 0 of
            ' the reply array holds the Result element.
            Dim results() As Object = Me.Invoke("InitializeDevice", New Object() {Header})
            ' With Option Strict Off, CType converts the object late-bound. A reply of another
            ' type would throw InvalidCastException here, not at compile time.
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginInitializeDevice(ByVal Header As Header, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The caller must later pass the returned
            ' IAsyncResult to EndInitializeDevice to get the Result and to observe any error.
            Return Me.BeginInvoke("InitializeDevice", New Object() {Header}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInitializeDevice(ByVal asyncResult As System.IAsyncResult) As Result
            ' EndInvoke waits for the call if it is still running, and rethrows any error that the
            ' request ran into.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InitializeDeviceAsync(ByVal Header As Header)
            ' Shortcut that passes Nothing as the user state, so the caller cannot tell
            ' overlapping InitializeDevice calls apart in the Completed event.
            Me.InitializeDeviceAsync(Header, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InitializeDeviceAsync(ByVal Header As Header, ByVal userState As Object)
            ' The delegate is created on first use only, and the same instance is handed to every
            ' later InvokeAsync call.
            If (Me.InitializeDeviceOperationCompleted Is Nothing) Then
                Me.InitializeDeviceOperationCompleted = AddressOf Me.OnInitializeDeviceOperationCompleted
            End If
            ' InvokeAsync runs the request in the background and calls the delegate when it ends,
            ' whether it succeeded, failed or was cancelled. In the event-based pattern it does so
            ' through the synchronization context captured at the call, so UI-thread callers get
            ' the event on the UI thread.
            Me.InvokeAsync("InitializeDevice", New Object() {Header}, Me.InitializeDeviceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the library's completion arguments into the typed event arguments for
        ''' InitializeDeviceCompleted.
        ''' </summary>
        Private Sub OnInitializeDeviceOperationCompleted(ByVal arg As Object)
            ' InitializeDeviceCompletedEvent is the hidden backing field that Visual Basic creates
            ' for the event. When no handler is attached, the outcome, including any error, is
            ' simply dropped.
            If (Not (Me.InitializeDeviceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. Handlers should
                ' check Error and Cancelled before they read the result.
                RaiseEvent InitializeDeviceCompleted(Me, New InitializeDeviceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="BeginSellTransactionRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BeginSellTransaction(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Amount and TicketNumber are sent as the strings given, with no formatting or
            ' validation, so the caller must supply them in the form the service expects.
            Dim results() As Object = Me.Invoke("BeginSellTransaction", New Object() {Header, Amount, TicketNumber})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginBeginSellTransaction(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The APM prefix Begin is added to an operation name that already starts with Begin,
            ' which gives BeginBeginSellTransaction. It must be paired with
            ' EndBeginSellTransaction.
            Return Me.BeginInvoke("BeginSellTransaction", New Object() {Header, Amount, TicketNumber}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndBeginSellTransaction(ByVal asyncResult As System.IAsyncResult) As Result
            ' Completes a BeginBeginSellTransaction call. Calling it with an IAsyncResult from a
            ' different operation makes the result cast or unwrapping fail.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BeginSellTransactionAsync(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String)
            ' Forwards with a Nothing user state to the overload that does the work.
            Me.BeginSellTransactionAsync(Header, Amount, TicketNumber, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BeginSellTransactionAsync(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String, ByVal userState As Object)
            ' Lazy delegate creation, as in InitializeDeviceAsync.
            If (Me.BeginSellTransactionOperationCompleted Is Nothing) Then
                Me.BeginSellTransactionOperationCompleted = AddressOf Me.OnBeginSellTransactionOperationCompleted
            End If
            ' The argument array order Header, Amount, TicketNumber must match the parameter order
            ' of the BeginSellTransaction method, whose attributes drive serialization.
            Me.InvokeAsync("BeginSellTransaction", New Object() {Header, Amount, TicketNumber}, Me.BeginSellTransactionOperationCompleted, userState)
        End Sub
        
        Private Sub OnBeginSellTransactionOperationCompleted(ByVal arg As Object)
            ' Only raises the event when at least one handler is subscribed.
            If (Not (Me.BeginSellTransactionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw reply array so that handlers can read the Result through
                ' BeginSellTransactionCompletedEventArgs.
                RaiseEvent BeginSellTransactionCompleted(Me, New BeginSellTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="BeginDevolutionRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BeginDevolution(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Same argument shape as BeginSellTransaction, namely Header, Amount and TicketNumber,
            ' but sent as the BeginDevolution operation.
            Dim results() As Object = Me.Invoke("BeginDevolution", New Object() {Header, Amount, TicketNumber})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginBeginDevolution(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts BeginDevolution without blocking. EndBeginDevolution must be called with the
            ' returned handle.
            Return Me.BeginInvoke("BeginDevolution", New Object() {Header, Amount, TicketNumber}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndBeginDevolution(ByVal asyncResult As System.IAsyncResult) As Result
            ' Returns element 0 of the reply as the Result, and rethrows any failure of the
            ' request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BeginDevolutionAsync(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String)
            ' Forwards with a Nothing user state.
            Me.BeginDevolutionAsync(Header, Amount, TicketNumber, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BeginDevolutionAsync(ByVal Header As Header, ByVal Amount As String, ByVal TicketNumber As String, ByVal userState As Object)
            ' Creates the completion delegate once and reuses it for later calls.
            If (Me.BeginDevolutionOperationCompleted Is Nothing) Then
                Me.BeginDevolutionOperationCompleted = AddressOf Me.OnBeginDevolutionOperationCompleted
            End If
            ' Argument order here must match the BeginDevolution signature.
            Me.InvokeAsync("BeginDevolution", New Object() {Header, Amount, TicketNumber}, Me.BeginDevolutionOperationCompleted, userState)
        End Sub
        
        Private Sub OnBeginDevolutionOperationCompleted(ByVal arg As Object)
            ' Skips creating the event arguments when nobody listens.
            If (Not (Me.BeginDevolutionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome to BeginDevolutionCompleted handlers.
                RaiseEvent BeginDevolutionCompleted(Me, New BeginDevolutionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="RestartPinpadConnectionRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RestartPinpadConnection(ByVal Header As Header) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Sends only the Header. The reply carries nothing but the Result.
            Dim results() As Object = Me.Invoke("RestartPinpadConnection", New Object() {Header})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginRestartPinpadConnection(ByVal Header As Header, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request in the background. Finish it with EndRestartPinpadConnection.
            Return Me.BeginInvoke("RestartPinpadConnection", New Object() {Header}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndRestartPinpadConnection(ByVal asyncResult As System.IAsyncResult) As Result
            ' Blocks until the request finishes if it has not yet, then casts element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RestartPinpadConnectionAsync(ByVal Header As Header)
            ' Forwards with a Nothing user state.
            Me.RestartPinpadConnectionAsync(Header, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RestartPinpadConnectionAsync(ByVal Header As Header, ByVal userState As Object)
            ' Creates the callback once per client instance.
            If (Me.RestartPinpadConnectionOperationCompleted Is Nothing) Then
                Me.RestartPinpadConnectionOperationCompleted = AddressOf Me.OnRestartPinpadConnectionOperationCompleted
            End If
            ' Raises RestartPinpadConnectionCompleted through the callback when the request ends.
            Me.InvokeAsync("RestartPinpadConnection", New Object() {Header}, Me.RestartPinpadConnectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnRestartPinpadConnectionOperationCompleted(ByVal arg As Object)
            ' No subscribers means no event and no error report.
            If (Not (Me.RestartPinpadConnectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the outcome to RestartPinpadConnectionCompleted handlers.
                RaiseEvent RestartPinpadConnectionCompleted(Me, New RestartPinpadConnectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="GetNextMessageRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNextMessage(ByVal Header As Header, ByRef Message As Message) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Only the Header is sent. Message is ByRef because the service returns it as a second
            ' output, not as a request argument.
            Dim results() As Object = Me.Invoke("GetNextMessage", New Object() {Header})
            ' The reply array puts the return value first and output parameters after it, so index
            ' 1 is the Message. It is read before the Result is returned so that the ByRef value
            ' is filled even when the caller ignores the Result.
            Message = CType(results(1),Message)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginGetNextMessage(ByVal Header As Header, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form has no Message parameter. The Message is returned only by
            ' EndGetNextMessage.
            Return Me.BeginInvoke("GetNextMessage", New Object() {Header}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetNextMessage(ByVal asyncResult As System.IAsyncResult, ByRef Message As Message) As Result
            ' Unpacks both outputs of the reply. If the call failed, EndInvoke throws, and Message
            ' is left as the caller passed it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 holds the Message output, as in the blocking GetNextMessage.
            Message = CType(results(1),Message)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetNextMessageAsync(ByVal Header As Header)
            ' Forwards with a Nothing user state.
            Me.GetNextMessageAsync(Header, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetNextMessageAsync(ByVal Header As Header, ByVal userState As Object)
            ' Creates the callback on first use.
            If (Me.GetNextMessageOperationCompleted Is Nothing) Then
                Me.GetNextMessageOperationCompleted = AddressOf Me.OnGetNextMessageOperationCompleted
            End If
            ' In the event-based form the Message travels inside the results array given to
            ' GetNextMessageCompletedEventArgs, not through a ByRef argument.
            Me.InvokeAsync("GetNextMessage", New Object() {Header}, Me.GetNextMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetNextMessageOperationCompleted(ByVal arg As Object)
            ' Raises the event only when handlers exist.
            If (Not (Me.GetNextMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole results array, including the Message at index 1, is passed to the
                ' event arguments.
                RaiseEvent GetNextMessageCompleted(Me, New GetNextMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="CallSpecificFunctionRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CallSpecificFunction(ByVal Header As Header, ByVal [Function] As Integer, ByVal Modifier As Integer, ByVal Parameter1 As String, ByVal Parameter2 As String, ByVal Parameter3 As String) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' [Function] is bracketed because Function is a Visual Basic keyword. The two Integer
            ' values and three strings are sent in this exact order.
            Dim results() As Object = Me.Invoke("CallSpecificFunction", New Object() {Header, [Function], Modifier, Parameter1, Parameter2, Parameter3})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginCallSpecificFunction(ByVal Header As Header, ByVal [Function] As Integer, ByVal Modifier As Integer, ByVal Parameter1 As String, ByVal Parameter2 As String, ByVal Parameter3 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts CallSpecificFunction in the background. Finish it with
            ' EndCallSpecificFunction.
            Return Me.BeginInvoke("CallSpecificFunction", New Object() {Header, [Function], Modifier, Parameter1, Parameter2, Parameter3}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCallSpecificFunction(ByVal asyncResult As System.IAsyncResult) As Result
            ' Returns element 0 as the Result.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CallSpecificFunctionAsync(ByVal Header As Header, ByVal [Function] As Integer, ByVal Modifier As Integer, ByVal Parameter1 As String, ByVal Parameter2 As String, ByVal Parameter3 As String)
            ' Forwards all six arguments with a Nothing user state.
            Me.CallSpecificFunctionAsync(Header, [Function], Modifier, Parameter1, Parameter2, Parameter3, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CallSpecificFunctionAsync(ByVal Header As Header, ByVal [Function] As Integer, ByVal Modifier As Integer, ByVal Parameter1 As String, ByVal Parameter2 As String, ByVal Parameter3 As String, ByVal userState As Object)
            ' Lazy, one-time creation of the callback.
            If (Me.CallSpecificFunctionOperationCompleted Is Nothing) Then
                Me.CallSpecificFunctionOperationCompleted = AddressOf Me.OnCallSpecificFunctionOperationCompleted
            End If
            ' The argument order must match the blocking CallSpecificFunction signature, which
            ' defines the XML element order.
            Me.InvokeAsync("CallSpecificFunction", New Object() {Header, [Function], Modifier, Parameter1, Parameter2, Parameter3}, Me.CallSpecificFunctionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCallSpecificFunctionOperationCompleted(ByVal arg As Object)
            ' Skips the event when nobody subscribes.
            If (Not (Me.CallSpecificFunctionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome to CallSpecificFunctionCompleted handlers.
                RaiseEvent CallSpecificFunctionCompleted(Me, New CallSpecificFunctionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="BeginPreAuthorizationRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BeginPreAuthorization(ByVal Header As Header, ByVal Amount As String) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Sends only the Header and the Amount string, with no ticket number, unlike the sell
            ' and devolution operations.
            Dim results() As Object = Me.Invoke("BeginPreAuthorization", New Object() {Header, Amount})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginBeginPreAuthorization(ByVal Header As Header, ByVal Amount As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts BeginPreAuthorization in the background. The name repeats Begin for the same
            ' reason as BeginBeginSellTransaction.
            Return Me.BeginInvoke("BeginPreAuthorization", New Object() {Header, Amount}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndBeginPreAuthorization(ByVal asyncResult As System.IAsyncResult) As Result
            ' Completes the call and returns element 0 as the Result.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BeginPreAuthorizationAsync(ByVal Header As Header, ByVal Amount As String)
            ' Forwards with a Nothing user state.
            Me.BeginPreAuthorizationAsync(Header, Amount, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BeginPreAuthorizationAsync(ByVal Header As Header, ByVal Amount As String, ByVal userState As Object)
            ' Creates the callback once per instance.
            If (Me.BeginPreAuthorizationOperationCompleted Is Nothing) Then
                Me.BeginPreAuthorizationOperationCompleted = AddressOf Me.OnBeginPreAuthorizationOperationCompleted
            End If
            ' Arguments are Header then Amount, matching the blocking method.
            Me.InvokeAsync("BeginPreAuthorization", New Object() {Header, Amount}, Me.BeginPreAuthorizationOperationCompleted, userState)
        End Sub
        
        Private Sub OnBeginPreAuthorizationOperationCompleted(ByVal arg As Object)
            ' Raises the event only when handlers are attached.
            If (Not (Me.BeginPreAuthorizationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the outcome to BeginPreAuthorizationCompleted handlers.
                RaiseEvent BeginPreAuthorizationCompleted(Me, New BeginPreAuthorizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="ProcessPreAuthorizationRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessPreAuthorization(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Sends Header, Amount and AuthorizationCode as given. The caller supplies the code,
            ' for example one taken from an earlier Result.
            Dim results() As Object = Me.Invoke("ProcessPreAuthorization", New Object() {Header, Amount, AuthorizationCode})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginProcessPreAuthorization(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request in the background. Finish it with EndProcessPreAuthorization.
            Return Me.BeginInvoke("ProcessPreAuthorization", New Object() {Header, Amount, AuthorizationCode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndProcessPreAuthorization(ByVal asyncResult As System.IAsyncResult) As Result
            ' Returns element 0 as the Result, and rethrows any failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ProcessPreAuthorizationAsync(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String)
            ' Forwards with a Nothing user state.
            Me.ProcessPreAuthorizationAsync(Header, Amount, AuthorizationCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ProcessPreAuthorizationAsync(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String, ByVal userState As Object)
            ' Creates the callback on first use.
            If (Me.ProcessPreAuthorizationOperationCompleted Is Nothing) Then
                Me.ProcessPreAuthorizationOperationCompleted = AddressOf Me.OnProcessPreAuthorizationOperationCompleted
            End If
            ' Argument order must stay Header, Amount, AuthorizationCode.
            Me.InvokeAsync("ProcessPreAuthorization", New Object() {Header, Amount, AuthorizationCode}, Me.ProcessPreAuthorizationOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessPreAuthorizationOperationCompleted(ByVal arg As Object)
            ' Raises the event only when handlers exist.
            If (Not (Me.ProcessPreAuthorizationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome to ProcessPreAuthorizationCompleted handlers.
                RaiseEvent ProcessPreAuthorizationCompleted(Me, New ProcessPreAuthorizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestElementName:="CancelPreAuthorizationRequest", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CancelPreAuthorization(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String) As <System.Xml.Serialization.XmlElementAttribute("Result")> Result
            ' Same argument shape as ProcessPreAuthorization, sent as the CancelPreAuthorization
            ' operation.
            Dim results() As Object = Me.Invoke("CancelPreAuthorization", New Object() {Header, Amount, AuthorizationCode})
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Function BeginCancelPreAuthorization(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the cancel request in the background. Finish it with
            ' EndCancelPreAuthorization.
            Return Me.BeginInvoke("CancelPreAuthorization", New Object() {Header, Amount, AuthorizationCode}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCancelPreAuthorization(ByVal asyncResult As System.IAsyncResult) As Result
            ' Returns element 0 as the Result.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Result)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CancelPreAuthorizationAsync(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String)
            ' Forwards with a Nothing user state.
            Me.CancelPreAuthorizationAsync(Header, Amount, AuthorizationCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CancelPreAuthorizationAsync(ByVal Header As Header, ByVal Amount As String, ByVal AuthorizationCode As String, ByVal userState As Object)
            ' Creates the callback once per instance.
            If (Me.CancelPreAuthorizationOperationCompleted Is Nothing) Then
                Me.CancelPreAuthorizationOperationCompleted = AddressOf Me.OnCancelPreAuthorizationOperationCompleted
            End If
            ' Argument order is Header, Amount, AuthorizationCode.
            Me.InvokeAsync("CancelPreAuthorization", New Object() {Header, Amount, AuthorizationCode}, Me.CancelPreAuthorizationOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelPreAuthorizationOperationCompleted(ByVal arg As Object)
            ' Skips the event when nobody subscribes.
            If (Not (Me.CancelPreAuthorizationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome to CancelPreAuthorizationCompleted handlers.
                RaiseEvent CancelPreAuthorizationCompleted(Me, New CancelPreAuthorizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels a pending event-based call that was started with this userState. Its
            ' Completed event then reports Cancelled = True. This cancels only the client-side
            ' wait, not work the server may already have done.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local, so the constructor and the Url setter leave
            ' credentials alone instead of parsing it.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for relative or malformed strings. That exception
            ' reaches whichever caller supplied the URL.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' An address without an explicit port takes the scheme's default, for example 80 for
            ' http, so it fails the 1024 test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
