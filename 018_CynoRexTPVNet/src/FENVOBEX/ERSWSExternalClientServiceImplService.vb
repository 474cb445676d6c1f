' Exposes nineteen remote SOAP operations as a client proxy, each in three forms: a blocking call,
' a Begin/End pair for the IAsyncResult pattern, and an event-based Async call whose outcome
' arrives through a matching Completed event. Every form hands the operation name and an argument
' array in wire order to the base class's Invoke, BeginInvoke/EndInvoke or InvokeAsync, then casts
' element zero of the reply to the declared response type. The endpoint URL is read from
' application settings at construction. Url and UseDefaultCredentials share a flag, so default
' credentials switched on for a localhost endpoint are switched off again when the URL moves
' elsewhere, unless a caller chose them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FENVOBEX
    
    ''' <summary>
    ''' Inheriting SoapHttpClientProtocol supplies the HTTP transport, timeout, proxy and cookie
    ''' handling, and the Invoke family used by every operation below. The binding attribute names
    ''' the SOAP binding and namespace the methods belong to. DebuggerStepThrough makes the debugger
    ''' step over these members, so breakpoints belong in calling code or in Completed handlers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ERSWSExternalClientServiceImplServiceSoapBinding", [Namespace]:="http://externalclientservice.cashregister.seamless.com/")>  _
    Public Class ERSWSExternalClientServiceImplService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion delegate for markTransactionPeriodAsync. It stays Nothing until the
        ''' first event-based call and is then reused for every later call on this instance. Each of
        ''' the following OperationCompleted fields plays the same role for its own operation.
        ''' </summary>
        Private markTransactionPeriodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private refundPaymentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private registerTerminalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private commitReservationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private cancelInvoiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private executeReportOperationCompleted As System.Threading.SendOrPostCallback
        
        Private confirmCustomerRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like the other delegate fields, this one is written only by its Async method. It is read
        ''' only by the InvokeAsync call that follows that write.
        ''' </summary>
        Private requestPurchaseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updateInvoiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private submitPaymentReceiptOperationCompleted As System.Threading.SendOrPostCallback
        
        Private assignFenvobexIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private requestPrincipalInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private unregisterTerminalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private requestTransferOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Belongs to benchmarkingNop, the one operation that sends no arguments at all. Its
        ''' delegate is cached the same way as the others.
        ''' </summary>
        Private benchmarkingNopOperationCompleted As System.Threading.SendOrPostCallback
        
        Private changePrincipalPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendInvoiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private requestTopupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getPaymentStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True once the credential choice is settled, either by any write to
        ''' UseDefaultCredentials or by the constructor for a non-local URL. While it is False, the
        ''' Url setter may turn default credentials off when the endpoint leaves localhost. After
        ''' construction it is False only when the configured URL was local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Runs the credential bookkeeping once for the configured endpoint. Afterwards the
        ''' instance is ready for any of the call forms below.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the Shadows Url setter below, not straight into the
            ' base property. The setter's credential check therefore reads the base URL as it was
            ' before this first assignment.
            Me.Url = My.MySettings.Default.VgeTpvNet_FENVOBEX_ERSWSExternalClientServiceImplService
            ' For a setting whose host is localhost and whose port is 1024 or above, such as
            ' localhost on port 8080, the proxy sends the current user's default credentials. For
            ' any other endpoint this constructor does not switch them on.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above. The Shadows UseDefaultCredentials setter
                ' has just marked the choice as explicit, and clearing the flag here lets a later
                ' move to a non-local URL turn the credentials off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the credential setting is treated as settled, so later
                ' Url changes never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property rather than overriding it. Code that holds this proxy
        ''' through a variable typed as the base class reads and writes the base URL directly and
        ''' skips the credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the current URL is local, no one has chosen
                ' credentials, and the new URL is not local. Example: built with localhost on port
                ' 8080, then pointed at a remote host, the check gives True and default
                ' credentials are turned off. Moving from localhost:8080 to localhost:9090 keeps
                ' them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing MyBase directly rather than the Shadows property leaves the flag
                    ' False. A later return to a local URL does not switch credentials back on,
                    ' because only the constructor does that.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL changes only after the check, because the check has to read the old
                ' URL through MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like Url, this is Shadows. A write through a base-typed reference changes the setting
        ''' but does not set the flag, so the Url setter could still clear it later.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment pins the choice, even False or the current value, and from then
                ' on the Url setter stops adjusting credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from OnmarkTransactionPeriodOperationCompleted after a markTransactionPeriodAsync
        ''' call finishes, fails or is cancelled. Handlers get Error, Cancelled and UserState from
        ''' the base completion data. VB keeps each event's handler list in a hidden field named
        ''' with an Event suffix, and the On methods test that field.
        ''' </summary>
        Public Event markTransactionPeriodCompleted As markTransactionPeriodCompletedEventHandler
        
        Public Event refundPaymentCompleted As refundPaymentCompletedEventHandler
        
        Public Event registerTerminalCompleted As registerTerminalCompletedEventHandler
        
        Public Event commitReservationCompleted As commitReservationCompletedEventHandler
        
        Public Event cancelInvoiceCompleted As cancelInvoiceCompletedEventHandler
        
        Public Event executeReportCompleted As executeReportCompletedEventHandler
        
        Public Event confirmCustomerRegistrationCompleted As confirmCustomerRegistrationCompletedEventHandler
        
        ''' <summary>
        ''' As with the other events, attach handlers before starting the matching Async call. A
        ''' completion that arrives while no handler is attached is dropped.
        ''' </summary>
        Public Event requestPurchaseCompleted As requestPurchaseCompletedEventHandler
        
        Public Event updateInvoiceCompleted As updateInvoiceCompletedEventHandler
        
        Public Event submitPaymentReceiptCompleted As submitPaymentReceiptCompletedEventHandler
        
        Public Event assignFenvobexIdCompleted As assignFenvobexIdCompletedEventHandler
        
        Public Event requestPrincipalInformationCompleted As requestPrincipalInformationCompletedEventHandler
        
        Public Event unregisterTerminalCompleted As unregisterTerminalCompletedEventHandler
        
        Public Event requestTransferCompleted As requestTransferCompletedEventHandler
        
        Public Event benchmarkingNopCompleted As benchmarkingNopCompletedEventHandler
        
        Public Event changePrincipalPasswordCompleted As changePrincipalPasswordCompletedEventHandler
        
        Public Event sendInvoiceCompleted As sendInvoiceCompletedEventHandler
        
        Public Event requestTopupCompleted As requestTopupCompletedEventHandler
        
        ''' <summary>
        ''' This is the last of the nineteen Completed events, one per remote operation. Each one
        ''' carries its own args type, named after the operation.
        ''' </summary>
        Public Event getPaymentStatusCompleted As getPaymentStatusCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal, wrapped: the request body is one element named after the method in the
        ''' request namespace, with context and parameters as child elements. Unqualified form means
        ''' those children, and the "return" element of the reply, carry no namespace. The other
        ''' eighteen operations repeat this attribute shape.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function markTransactionPeriod(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal parameters As parameterMap) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsMarkTransactionPeriodResponse
            ' Invoke matches array items to the declared parameters by position, so the order here
            ' must match the parameter list. The call blocks until the reply arrives, and it
            ' throws on a SOAP fault or a transport error. The returned array holds the
            ' deserialized return value first.
            Dim results() As Object = Me.Invoke("markTransactionPeriod", New Object() {context, parameters})
            ' Element zero is the "return" element. If the deserialized object is not
            ' erswsMarkTransactionPeriodResponse, the cast throws InvalidCastException.
            Return CType(results(0),erswsMarkTransactionPeriodResponse)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the call completes, and
        ''' asyncState comes back as IAsyncResult.AsyncState. The caller must hand the returned
        ''' IAsyncResult to EndmarkTransactionPeriod on this same proxy to get the response or the
        ''' error.
        ''' </summary>
        Public Function BeginmarkTransactionPeriod(ByVal context As clientContext, ByVal parameters As parameterMap, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("markTransactionPeriod", New Object() {context, parameters}, callback, asyncState)
        End Function
        
        Public Function EndmarkTransactionPeriod(ByVal asyncResult As System.IAsyncResult) As erswsMarkTransactionPeriodResponse
            ' EndInvoke waits if the call is still running and rethrows any fault it produced.
            ' Errors from a Begin call therefore surface here, not inside the callback.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsMarkTransactionPeriodResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. Completed handlers then cannot tell concurrent
        ''' markTransactionPeriod calls apart by UserState.
        ''' </summary>
        Public Overloads Sub markTransactionPeriodAsync(ByVal context As clientContext, ByVal parameters As parameterMap)
            Me.markTransactionPeriodAsync(context, parameters, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is carried through to the event args unchanged and is also the key CancelAsync
        ''' uses to find this call.
        ''' </summary>
        Public Overloads Sub markTransactionPeriodAsync(ByVal context As clientContext, ByVal parameters As parameterMap, ByVal userState As Object)
            ' Builds the delegate only on the first event-based call. Later calls reuse the same
            ' delegate, which is bound to this instance.
            If (Me.markTransactionPeriodOperationCompleted Is Nothing) Then
                Me.markTransactionPeriodOperationCompleted = AddressOf Me.OnmarkTransactionPeriodOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply, fault or cancellation arrives, the base
            ' class posts the cached callback through the synchronization context current at this
            ' call. In a UI application the Completed event is therefore raised on the thread that
            ' started the call.
            Me.InvokeAsync("markTransactionPeriod", New Object() {context, parameters}, Me.markTransactionPeriodOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class calls this once per finished markTransactionPeriodAsync call. arg carries
        ''' the outcome.
        ''' </summary>
        Private Sub OnmarkTransactionPeriodOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field. With no handler attached the outcome,
            ' including any Error, is dropped without notice.
            If (Not (Me.markTransactionPeriodCompletedEvent) Is Nothing) Then
                ' The cast holds because the base InvokeAsync posts InvokeCompletedEventArgs to
                ' this callback.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is handed over, not only element zero. Error and
                ' Cancelled travel alongside it, so handlers must check them before using the
                ' response.
                RaiseEvent markTransactionPeriodCompleted(Me, New markTransactionPeriodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context, ersReference and invoice as three child elements in that order. The reply
        ''' is the general erswsResponse type shared by several other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function refundPayment(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ersReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoice As invoice) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Values are bound to parameters by position. Swapping ersReference and invoice in
            ' this array would fail serialization or send the wrong element.
            Dim results() As Object = Me.Invoke("refundPayment", New Object() {context, ersReference, invoice})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Same IAsyncResult contract as the other Begin methods: pair it with EndrefundPayment on
        ''' the same instance.
        ''' </summary>
        Public Function BeginrefundPayment(ByVal context As clientContext, ByVal ersReference As String, ByVal invoice As invoice, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("refundPayment", New Object() {context, ersReference, invoice}, callback, asyncState)
        End Function
        
        Public Function EndrefundPayment(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Faults raised by the refund call appear at this EndInvoke, not where
            ' BeginrefundPayment returned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the Completed args cannot identify this particular
        ''' refund call.
        ''' </summary>
        Public Overloads Sub refundPaymentAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal invoice As invoice)
            Me.refundPaymentAsync(context, ersReference, invoice, Nothing)
        End Sub
        
        Public Overloads Sub refundPaymentAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal invoice As invoice, ByVal userState As Object)
            ' Lazy creation of the refund delegate, so repeated calls do not allocate a new
            ' delegate each time.
            If (Me.refundPaymentOperationCompleted Is Nothing) Then
                Me.refundPaymentOperationCompleted = AddressOf Me.OnrefundPaymentOperationCompleted
            End If
            ' Posts completion through the context captured here, like every other Async method in
            ' this class.
            Me.InvokeAsync("refundPayment", New Object() {context, ersReference, invoice}, Me.refundPaymentOperationCompleted, userState)
        End Sub
        
        Private Sub OnrefundPaymentOperationCompleted(ByVal arg As Object)
            ' If refundPaymentCompleted has no handlers, the result of the refund, including a
            ' failure, is never seen by the caller.
            If (Not (Me.refundPaymentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent refundPaymentCompleted(Me, New refundPaymentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends four child elements in this order: context, externalTerminalId, password and name.
        ''' The password travels as an ordinary string element in the body, and the URL's scheme
        ''' decides whether the message is encrypted in transit.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registerTerminal(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal externalTerminalId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal name As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsRegisterTerminalResponse
            ' The four values must stay in this order, because Invoke maps them to the four
            ' parameters declared above.
            Dim results() As Object = Me.Invoke("registerTerminal", New Object() {context, externalTerminalId, password, name})
            Return CType(results(0),erswsRegisterTerminalResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of registerTerminal. Its result type, erswsRegisterTerminalResponse, is
        ''' specific to this operation.
        ''' </summary>
        Public Function BeginregisterTerminal(ByVal context As clientContext, ByVal externalTerminalId As String, ByVal password As String, ByVal name As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("registerTerminal", New Object() {context, externalTerminalId, password, name}, callback, asyncState)
        End Function
        
        Public Function EndregisterTerminal(ByVal asyncResult As System.IAsyncResult) As erswsRegisterTerminalResponse
            ' Rethrows any fault from the registration, then takes the single return value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsRegisterTerminalResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so concurrent registrations cannot be told apart in the
        ''' handler.
        ''' </summary>
        Public Overloads Sub registerTerminalAsync(ByVal context As clientContext, ByVal externalTerminalId As String, ByVal password As String, ByVal name As String)
            Me.registerTerminalAsync(context, externalTerminalId, password, name, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is returned in the Completed args and is the key CancelAsync matches on.
        ''' </summary>
        Public Overloads Sub registerTerminalAsync(ByVal context As clientContext, ByVal externalTerminalId As String, ByVal password As String, ByVal name As String, ByVal userState As Object)
            If (Me.registerTerminalOperationCompleted Is Nothing) Then
                Me.registerTerminalOperationCompleted = AddressOf Me.OnregisterTerminalOperationCompleted
            End If
            ' The same argument array as the blocking form, delivered through the cached delegate.
            Me.InvokeAsync("registerTerminal", New Object() {context, externalTerminalId, password, name}, Me.registerTerminalOperationCompleted, userState)
        End Sub
        
        Private Sub OnregisterTerminalOperationCompleted(ByVal arg As Object)
            ' Registration outcomes are raised only when at least one handler is attached.
            If (Not (Me.registerTerminalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent registerTerminalCompleted(Me, New registerTerminalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context, amount and invoiceReference. amount is a complex type serialized as
        ''' nested child elements, and its own XML mapping decides its content.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function commitReservation(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal amount As amount, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Positional binding: the amount object and the reference string must stay second and
            ' third.
            Dim results() As Object = Me.Invoke("commitReservation", New Object() {context, amount, invoiceReference})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form. Completion runs the callback, and EndcommitReservation must then be called
        ''' with the returned IAsyncResult.
        ''' </summary>
        Public Function BegincommitReservation(ByVal context As clientContext, ByVal amount As amount, ByVal invoiceReference As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("commitReservation", New Object() {context, amount, invoiceReference}, callback, asyncState)
        End Function
        
        Public Function EndcommitReservation(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' EndInvoke blocks until the commit finishes if it is still running.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub commitReservationAsync(ByVal context As clientContext, ByVal amount As amount, ByVal invoiceReference As String)
            Me.commitReservationAsync(context, amount, invoiceReference, Nothing)
        End Sub
        
        Public Overloads Sub commitReservationAsync(ByVal context As clientContext, ByVal amount As amount, ByVal invoiceReference As String, ByVal userState As Object)
            ' Builds the commitReservation delegate once per instance.
            If (Me.commitReservationOperationCompleted Is Nothing) Then
                Me.commitReservationOperationCompleted = AddressOf Me.OncommitReservationOperationCompleted
            End If
            ' Starts the commit without blocking. The outcome is reported only through
            ' commitReservationCompleted.
            Me.InvokeAsync("commitReservation", New Object() {context, amount, invoiceReference}, Me.commitReservationOperationCompleted, userState)
        End Sub
        
        Private Sub OncommitReservationOperationCompleted(ByVal arg As Object)
            ' Drops the outcome when no commitReservationCompleted handler is attached.
            If (Not (Me.commitReservationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent commitReservationCompleted(Me, New commitReservationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only context and invoiceReference. The reply is the shared erswsResponse type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelInvoice(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Two-element argument array, in parameter order.
            Dim results() As Object = Me.Invoke("cancelInvoice", New Object() {context, invoiceReference})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form for cancelInvoice, following the same IAsyncResult contract.
        ''' </summary>
        Public Function BegincancelInvoice(ByVal context As clientContext, ByVal invoiceReference As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("cancelInvoice", New Object() {context, invoiceReference}, callback, asyncState)
        End Function
        
        Public Function EndcancelInvoice(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Any fault from the cancellation is rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so handlers cannot tell overlapping cancellations apart.
        ''' </summary>
        Public Overloads Sub cancelInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String)
            Me.cancelInvoiceAsync(context, invoiceReference, Nothing)
        End Sub
        
        Public Overloads Sub cancelInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal userState As Object)
            ' The delegate is built on the first call and reused afterwards.
            If (Me.cancelInvoiceOperationCompleted Is Nothing) Then
                Me.cancelInvoiceOperationCompleted = AddressOf Me.OncancelInvoiceOperationCompleted
            End If
            ' Event-based form. The result arrives through cancelInvoiceCompleted on the captured
            ' context.
            Me.InvokeAsync("cancelInvoice", New Object() {context, invoiceReference}, Me.cancelInvoiceOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelInvoiceOperationCompleted(ByVal arg As Object)
            ' The outcome is raised only to attached handlers.
            If (Not (Me.cancelInvoiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent cancelInvoiceCompleted(Me, New cancelInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context, reportId, language and parameters in that order. The parameterMap type is
        ''' the same one used by markTransactionPeriod.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function executeReport(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal reportId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal parameters As parameterMap) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsExecuteReportResponse
            ' Both reportId and language are plain strings, so swapping them in this array would
            ' not fail. The service would simply receive the two values under each other's element
            ' names.
            Dim results() As Object = Me.Invoke("executeReport", New Object() {context, reportId, language, parameters})
            Return CType(results(0),erswsExecuteReportResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of executeReport. The caller keeps asyncState in the returned IAsyncResult.
        ''' </summary>
        Public Function BeginexecuteReport(ByVal context As clientContext, ByVal reportId As String, ByVal language As String, ByVal parameters As parameterMap, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("executeReport", New Object() {context, reportId, language, parameters}, callback, asyncState)
        End Function
        
        Public Function EndexecuteReport(ByVal asyncResult As System.IAsyncResult) As erswsExecuteReportResponse
            ' Waits if needed, rethrows any fault, then returns the erswsExecuteReportResponse.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsExecuteReportResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub executeReportAsync(ByVal context As clientContext, ByVal reportId As String, ByVal language As String, ByVal parameters As parameterMap)
            Me.executeReportAsync(context, reportId, language, parameters, Nothing)
        End Sub
        
        Public Overloads Sub executeReportAsync(ByVal context As clientContext, ByVal reportId As String, ByVal language As String, ByVal parameters As parameterMap, ByVal userState As Object)
            ' Caches the executeReport delegate on the first use.
            If (Me.executeReportOperationCompleted Is Nothing) Then
                Me.executeReportOperationCompleted = AddressOf Me.OnexecuteReportOperationCompleted
            End If
            ' Four-element argument array, the same order as the blocking call.
            Me.InvokeAsync("executeReport", New Object() {context, reportId, language, parameters}, Me.executeReportOperationCompleted, userState)
        End Sub
        
        Private Sub OnexecuteReportOperationCompleted(ByVal arg As Object)
            ' Report results are lost if no executeReportCompleted handler is attached.
            If (Not (Me.executeReportCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent executeReportCompleted(Me, New executeReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends two values of the same principalId type, told apart only by element name and
        ''' position. Passing them in the wrong order does not fail; it swaps their roles.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function confirmCustomerRegistration(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal principalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal secondaryPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal registrationReference As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Position decides which principalId becomes the secondaryPrincipalId element.
            Dim results() As Object = Me.Invoke("confirmCustomerRegistration", New Object() {context, principalId, secondaryPrincipalId, registrationReference})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of confirmCustomerRegistration.
        ''' </summary>
        Public Function BeginconfirmCustomerRegistration(ByVal context As clientContext, ByVal principalId As principalId, ByVal secondaryPrincipalId As principalId, ByVal registrationReference As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("confirmCustomerRegistration", New Object() {context, principalId, secondaryPrincipalId, registrationReference}, callback, asyncState)
        End Function
        
        Public Function EndconfirmCustomerRegistration(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any fault from the confirmation before the cast.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub confirmCustomerRegistrationAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal secondaryPrincipalId As principalId, ByVal registrationReference As String)
            Me.confirmCustomerRegistrationAsync(context, principalId, secondaryPrincipalId, registrationReference, Nothing)
        End Sub
        
        Public Overloads Sub confirmCustomerRegistrationAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal secondaryPrincipalId As principalId, ByVal registrationReference As String, ByVal userState As Object)
            ' Builds the delegate once per instance.
            If (Me.confirmCustomerRegistrationOperationCompleted Is Nothing) Then
                Me.confirmCustomerRegistrationOperationCompleted = AddressOf Me.OnconfirmCustomerRegistrationOperationCompleted
            End If
            ' Starts the confirmation and returns at once.
            Me.InvokeAsync("confirmCustomerRegistration", New Object() {context, principalId, secondaryPrincipalId, registrationReference}, Me.confirmCustomerRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OnconfirmCustomerRegistrationOperationCompleted(ByVal arg As Object)
            ' The completion is raised only when a handler is attached.
            If (Not (Me.confirmCustomerRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent confirmCustomerRegistrationCompleted(Me, New confirmCustomerRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The purchaseOrder array carries XmlElement, not XmlArray. Each row becomes a repeated
        ''' purchaseOrder element directly inside the wrapper, with no enclosing array element. An
        ''' empty array sends no rows, and so does Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestPurchase(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute("purchaseOrder", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal purchaseOrder() As purchaseOrderRow) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsPurchaseResponse
            ' Six arguments in declared order. Sender and receiver values of the same types are
            ' distinguished only by position.
            Dim results() As Object = Me.Invoke("requestPurchase", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder})
            Return CType(results(0),erswsPurchaseResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of requestPurchase. It sends the same six values as the blocking call.
        ''' </summary>
        Public Function BeginrequestPurchase(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal purchaseOrder() As purchaseOrderRow, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("requestPurchase", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder}, callback, asyncState)
        End Function
        
        Public Function EndrequestPurchase(ByVal asyncResult As System.IAsyncResult) As erswsPurchaseResponse
            ' Returns the erswsPurchaseResponse, or rethrows the fault the purchase produced.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsPurchaseResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub requestPurchaseAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal purchaseOrder() As purchaseOrderRow)
            Me.requestPurchaseAsync(context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder, Nothing)
        End Sub
        
        Public Overloads Sub requestPurchaseAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal purchaseOrder() As purchaseOrderRow, ByVal userState As Object)
            ' Caches the requestPurchase delegate on the first use.
            If (Me.requestPurchaseOperationCompleted Is Nothing) Then
                Me.requestPurchaseOperationCompleted = AddressOf Me.OnrequestPurchaseOperationCompleted
            End If
            ' Event-based purchase. Its outcome arrives only through requestPurchaseCompleted.
            Me.InvokeAsync("requestPurchase", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder}, Me.requestPurchaseOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestPurchaseOperationCompleted(ByVal arg As Object)
            ' Without a handler attached, the purchase outcome is dropped.
            If (Not (Me.requestPurchaseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent requestPurchaseCompleted(Me, New requestPurchaseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' tokens follows the same repeated-element rule as purchaseOrder: each customerToken is
        ''' written as its own tokens element. The other arguments are context, invoiceReference and
        ''' invoice, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function updateInvoice(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoice As invoice, <System.Xml.Serialization.XmlElementAttribute("tokens", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tokens() As customerToken) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Four values bound by position to the parameters declared above.
            Dim results() As Object = Me.Invoke("updateInvoice", New Object() {context, invoiceReference, invoice, tokens})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of updateInvoice.
        ''' </summary>
        Public Function BeginupdateInvoice(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoice As invoice, ByVal tokens() As customerToken, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("updateInvoice", New Object() {context, invoiceReference, invoice, tokens}, callback, asyncState)
        End Function
        
        Public Function EndupdateInvoice(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any update fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub updateInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoice As invoice, ByVal tokens() As customerToken)
            Me.updateInvoiceAsync(context, invoiceReference, invoice, tokens, Nothing)
        End Sub
        
        Public Overloads Sub updateInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoice As invoice, ByVal tokens() As customerToken, ByVal userState As Object)
            ' Builds the delegate once per instance.
            If (Me.updateInvoiceOperationCompleted Is Nothing) Then
                Me.updateInvoiceOperationCompleted = AddressOf Me.OnupdateInvoiceOperationCompleted
            End If
            ' Starts the update without blocking.
            Me.InvokeAsync("updateInvoice", New Object() {context, invoiceReference, invoice, tokens}, Me.updateInvoiceOperationCompleted, userState)
        End Sub
        
        Private Sub OnupdateInvoiceOperationCompleted(ByVal arg As Object)
            ' The outcome reaches only attached handlers.
            If (Not (Me.updateInvoiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent updateInvoiceCompleted(Me, New updateInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context, ersReference and a receiptDocument complex element. The reply is the
        ''' shared erswsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function submitPaymentReceipt(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ersReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiptDocument As receiptDocument) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Argument order matches the parameters: context, then reference, then document.
            Dim results() As Object = Me.Invoke("submitPaymentReceipt", New Object() {context, ersReference, receiptDocument})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of submitPaymentReceipt.
        ''' </summary>
        Public Function BeginsubmitPaymentReceipt(ByVal context As clientContext, ByVal ersReference As String, ByVal receiptDocument As receiptDocument, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("submitPaymentReceipt", New Object() {context, ersReference, receiptDocument}, callback, asyncState)
        End Function
        
        Public Function EndsubmitPaymentReceipt(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any fault from the submission.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub submitPaymentReceiptAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal receiptDocument As receiptDocument)
            Me.submitPaymentReceiptAsync(context, ersReference, receiptDocument, Nothing)
        End Sub
        
        Public Overloads Sub submitPaymentReceiptAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal receiptDocument As receiptDocument, ByVal userState As Object)
            ' Caches the delegate on the first call.
            If (Me.submitPaymentReceiptOperationCompleted Is Nothing) Then
                Me.submitPaymentReceiptOperationCompleted = AddressOf Me.OnsubmitPaymentReceiptOperationCompleted
            End If
            ' Event-based submission through the cached callback.
            Me.InvokeAsync("submitPaymentReceipt", New Object() {context, ersReference, receiptDocument}, Me.submitPaymentReceiptOperationCompleted, userState)
        End Sub
        
        Private Sub OnsubmitPaymentReceiptOperationCompleted(ByVal arg As Object)
            ' The outcome is dropped if no handler is attached.
            If (Not (Me.submitPaymentReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent submitPaymentReceiptCompleted(Me, New submitPaymentReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the context and the fenvobexId string as two elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function assignFenvobexId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal fenvobexId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Blocks until the service replies, and throws on a fault.
            Dim results() As Object = Me.Invoke("assignFenvobexId", New Object() {context, fenvobexId})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form. It sends the same two elements as the blocking call.
        ''' </summary>
        Public Function BeginassignFenvobexId(ByVal context As clientContext, ByVal fenvobexId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("assignFenvobexId", New Object() {context, fenvobexId}, callback, asyncState)
        End Function
        
        Public Function EndassignFenvobexId(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any fault, then casts element zero to erswsResponse.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub assignFenvobexIdAsync(ByVal context As clientContext, ByVal fenvobexId As String)
            Me.assignFenvobexIdAsync(context, fenvobexId, Nothing)
        End Sub
        
        Public Overloads Sub assignFenvobexIdAsync(ByVal context As clientContext, ByVal fenvobexId As String, ByVal userState As Object)
            ' Builds the assignFenvobexId delegate once per instance.
            If (Me.assignFenvobexIdOperationCompleted Is Nothing) Then
                Me.assignFenvobexIdOperationCompleted = AddressOf Me.OnassignFenvobexIdOperationCompleted
            End If
            ' Starts the assignment and returns at once.
            Me.InvokeAsync("assignFenvobexId", New Object() {context, fenvobexId}, Me.assignFenvobexIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnassignFenvobexIdOperationCompleted(ByVal arg As Object)
            ' The completion is raised only to attached handlers.
            If (Not (Me.assignFenvobexIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent assignFenvobexIdCompleted(Me, New assignFenvobexIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context and one principalId. The reply type is specific to this operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestPrincipalInformation(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal principalId As principalId) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsPrincipalInformationResponse
            ' Two-element array in parameter order.
            Dim results() As Object = Me.Invoke("requestPrincipalInformation", New Object() {context, principalId})
            Return CType(results(0),erswsPrincipalInformationResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of requestPrincipalInformation.
        ''' </summary>
        Public Function BeginrequestPrincipalInformation(ByVal context As clientContext, ByVal principalId As principalId, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("requestPrincipalInformation", New Object() {context, principalId}, callback, asyncState)
        End Function
        
        Public Function EndrequestPrincipalInformation(ByVal asyncResult As System.IAsyncResult) As erswsPrincipalInformationResponse
            ' Rethrows any fault, then returns the erswsPrincipalInformationResponse.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsPrincipalInformationResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub requestPrincipalInformationAsync(ByVal context As clientContext, ByVal principalId As principalId)
            Me.requestPrincipalInformationAsync(context, principalId, Nothing)
        End Sub
        
        Public Overloads Sub requestPrincipalInformationAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal userState As Object)
            ' Caches the delegate on the first use.
            If (Me.requestPrincipalInformationOperationCompleted Is Nothing) Then
                Me.requestPrincipalInformationOperationCompleted = AddressOf Me.OnrequestPrincipalInformationOperationCompleted
            End If
            ' Starts the lookup without blocking.
            Me.InvokeAsync("requestPrincipalInformation", New Object() {context, principalId}, Me.requestPrincipalInformationOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestPrincipalInformationOperationCompleted(ByVal arg As Object)
            ' Lookup results are dropped if no handler is attached.
            If (Not (Me.requestPrincipalInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent requestPrincipalInformationCompleted(Me, New requestPrincipalInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the context element. Nothing else in the request says which terminal is
        ''' meant.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function unregisterTerminal(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' One-element argument array.
            Dim results() As Object = Me.Invoke("unregisterTerminal", New Object() {context})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of unregisterTerminal.
        ''' </summary>
        Public Function BeginunregisterTerminal(ByVal context As clientContext, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("unregisterTerminal", New Object() {context}, callback, asyncState)
        End Function
        
        Public Function EndunregisterTerminal(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any fault from the unregistration.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub unregisterTerminalAsync(ByVal context As clientContext)
            Me.unregisterTerminalAsync(context, Nothing)
        End Sub
        
        Public Overloads Sub unregisterTerminalAsync(ByVal context As clientContext, ByVal userState As Object)
            ' Builds the delegate once per instance.
            If (Me.unregisterTerminalOperationCompleted Is Nothing) Then
                Me.unregisterTerminalOperationCompleted = AddressOf Me.OnunregisterTerminalOperationCompleted
            End If
            ' Event-based unregistration through the cached callback.
            Me.InvokeAsync("unregisterTerminal", New Object() {context}, Me.unregisterTerminalOperationCompleted, userState)
        End Sub
        
        Private Sub OnunregisterTerminalOperationCompleted(ByVal arg As Object)
            ' The outcome is raised only when a handler is attached.
            If (Not (Me.unregisterTerminalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent unregisterTerminalCompleted(Me, New unregisterTerminalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends seven elements in this order: context, sender and receiver principalIds, sender
        ''' and receiver account specifiers, productId and amount. Same-typed pairs are told apart
        ''' only by position.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestTransfer(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal productId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal amount As amount) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsTransferResponse
            ' Swapping the sender and receiver values here would not fail serialization; it would
            ' reverse the roles of the two parties.
            Dim results() As Object = Me.Invoke("requestTransfer", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount})
            Return CType(results(0),erswsTransferResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of requestTransfer. It sends the same seven values.
        ''' </summary>
        Public Function BeginrequestTransfer(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("requestTransfer", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount}, callback, asyncState)
        End Function
        
        Public Function EndrequestTransfer(ByVal asyncResult As System.IAsyncResult) As erswsTransferResponse
            ' Returns the erswsTransferResponse, or rethrows the transfer's fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsTransferResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub requestTransferAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount)
            Me.requestTransferAsync(context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount, Nothing)
        End Sub
        
        Public Overloads Sub requestTransferAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount, ByVal userState As Object)
            ' Caches the requestTransfer delegate on the first call.
            If (Me.requestTransferOperationCompleted Is Nothing) Then
                Me.requestTransferOperationCompleted = AddressOf Me.OnrequestTransferOperationCompleted
            End If
            ' Event-based transfer. The outcome arrives only through requestTransferCompleted.
            Me.InvokeAsync("requestTransfer", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount}, Me.requestTransferOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestTransferOperationCompleted(ByVal arg As Object)
            ' Without a handler attached, the transfer outcome is dropped.
            If (Not (Me.requestTransferCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent requestTransferCompleted(Me, New requestTransferCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no parameters, so the wrapper element is sent empty, without even a context. The
        ''' reply is still read as erswsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function benchmarkingNop() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' New Object(-1) {} declares an upper bound of -1, which gives an array of length
            ' zero. That matches the empty parameter list.
            Dim results() As Object = Me.Invoke("benchmarkingNop", New Object(-1) {})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form, with only the callback and state arguments.
        ''' </summary>
        Public Function BeginbenchmarkingNop(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("benchmarkingNop", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndbenchmarkingNop(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any fault, then casts the single return value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub benchmarkingNopAsync()
            Me.benchmarkingNopAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Builds the delegate once per instance.
        ''' </summary>
        Public Overloads Sub benchmarkingNopAsync(ByVal userState As Object)
            If (Me.benchmarkingNopOperationCompleted Is Nothing) Then
                Me.benchmarkingNopOperationCompleted = AddressOf Me.OnbenchmarkingNopOperationCompleted
            End If
            ' Uses the same zero-length argument array as the blocking form.
            Me.InvokeAsync("benchmarkingNop", New Object(-1) {}, Me.benchmarkingNopOperationCompleted, userState)
        End Sub
        
        Private Sub OnbenchmarkingNopOperationCompleted(ByVal arg As Object)
            ' The completion is raised only to attached handlers.
            If (Not (Me.benchmarkingNopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent benchmarkingNopCompleted(Me, New benchmarkingNopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context, a principalId and newPassword. The new password travels as a plain string
        ''' element, with transport protection depending on the URL scheme.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function changePrincipalPassword(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal principalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal newPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Three values bound by position.
            Dim results() As Object = Me.Invoke("changePrincipalPassword", New Object() {context, principalId, newPassword})
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of changePrincipalPassword.
        ''' </summary>
        Public Function BeginchangePrincipalPassword(ByVal context As clientContext, ByVal principalId As principalId, ByVal newPassword As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("changePrincipalPassword", New Object() {context, principalId, newPassword}, callback, asyncState)
        End Function
        
        Public Function EndchangePrincipalPassword(ByVal asyncResult As System.IAsyncResult) As erswsResponse
            ' Rethrows any fault from the password change.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub changePrincipalPasswordAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal newPassword As String)
            Me.changePrincipalPasswordAsync(context, principalId, newPassword, Nothing)
        End Sub
        
        Public Overloads Sub changePrincipalPasswordAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal newPassword As String, ByVal userState As Object)
            ' Caches the delegate on the first use.
            If (Me.changePrincipalPasswordOperationCompleted Is Nothing) Then
                Me.changePrincipalPasswordOperationCompleted = AddressOf Me.OnchangePrincipalPasswordOperationCompleted
            End If
            ' Starts the change without blocking.
            Me.InvokeAsync("changePrincipalPassword", New Object() {context, principalId, newPassword}, Me.changePrincipalPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnchangePrincipalPasswordOperationCompleted(ByVal arg As Object)
            ' The outcome is dropped if no handler is attached.
            If (Not (Me.changePrincipalPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent changePrincipalPasswordCompleted(Me, New changePrincipalPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends context, one invoice and zero or more tokens elements, one per customerToken. The
        ''' reply is erswsSendInvoiceResponse, not the shared erswsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function sendInvoice(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoice As invoice, <System.Xml.Serialization.XmlElementAttribute("tokens", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tokens() As customerToken) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsSendInvoiceResponse
            ' Three values in parameter order. The tokens array expands into repeated elements
            ' during serialization.
            Dim results() As Object = Me.Invoke("sendInvoice", New Object() {context, invoice, tokens})
            Return CType(results(0),erswsSendInvoiceResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of sendInvoice.
        ''' </summary>
        Public Function BeginsendInvoice(ByVal context As clientContext, ByVal invoice As invoice, ByVal tokens() As customerToken, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("sendInvoice", New Object() {context, invoice, tokens}, callback, asyncState)
        End Function
        
        Public Function EndsendInvoice(ByVal asyncResult As System.IAsyncResult) As erswsSendInvoiceResponse
            ' Rethrows any fault, then returns the send result.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsSendInvoiceResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub sendInvoiceAsync(ByVal context As clientContext, ByVal invoice As invoice, ByVal tokens() As customerToken)
            Me.sendInvoiceAsync(context, invoice, tokens, Nothing)
        End Sub
        
        Public Overloads Sub sendInvoiceAsync(ByVal context As clientContext, ByVal invoice As invoice, ByVal tokens() As customerToken, ByVal userState As Object)
            ' Builds the delegate once per instance.
            If (Me.sendInvoiceOperationCompleted Is Nothing) Then
                Me.sendInvoiceOperationCompleted = AddressOf Me.OnsendInvoiceOperationCompleted
            End If
            ' Event-based send through the cached callback.
            Me.InvokeAsync("sendInvoice", New Object() {context, invoice, tokens}, Me.sendInvoiceOperationCompleted, userState)
        End Sub
        
        Private Sub OnsendInvoiceOperationCompleted(ByVal arg As Object)
            ' Results reach only attached handlers.
            If (Not (Me.sendInvoiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent sendInvoiceCompleted(Me, New sendInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same seven-slot shape as requestTransfer, with topupPrincipalId and
        ''' topupAccountSpecifier in the receiver positions. The reply type is erswsTopupResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestTopup(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal topupPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal topupAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal productId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal amount As amount) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsTopupResponse
            ' Positional order decides which principal is the sender and which receives the
            ' top-up.
            Dim results() As Object = Me.Invoke("requestTopup", New Object() {context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount})
            Return CType(results(0),erswsTopupResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of requestTopup.
        ''' </summary>
        Public Function BeginrequestTopup(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal topupPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal topupAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("requestTopup", New Object() {context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount}, callback, asyncState)
        End Function
        
        Public Function EndrequestTopup(ByVal asyncResult As System.IAsyncResult) As erswsTopupResponse
            ' Returns the top-up result, or rethrows its fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsTopupResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub requestTopupAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal topupPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal topupAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount)
            Me.requestTopupAsync(context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount, Nothing)
        End Sub
        
        Public Overloads Sub requestTopupAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal topupPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal topupAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount, ByVal userState As Object)
            ' Caches the delegate on the first call.
            If (Me.requestTopupOperationCompleted Is Nothing) Then
                Me.requestTopupOperationCompleted = AddressOf Me.OnrequestTopupOperationCompleted
            End If
            ' Starts the top-up without blocking.
            Me.InvokeAsync("requestTopup", New Object() {context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount}, Me.requestTopupOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestTopupOperationCompleted(ByVal arg As Object)
            ' The top-up outcome is dropped if no handler is attached.
            If (Not (Me.requestTopupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent requestTopupCompleted(Me, New requestTopupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' invoiceVersion is a non-nullable Integer, so it is always serialized, 0 included. There
        ''' is no way to omit it from the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPaymentStatus(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceVersion As Integer) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsPaymentStatusResponse
            ' The Integer is boxed into the object array alongside the two reference arguments.
            Dim results() As Object = Me.Invoke("getPaymentStatus", New Object() {context, invoiceReference, invoiceVersion})
            Return CType(results(0),erswsPaymentStatusResponse)
        End Function
        
        ''' <summary>
        ''' Begin form of getPaymentStatus.
        ''' </summary>
        Public Function BegingetPaymentStatus(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoiceVersion As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getPaymentStatus", New Object() {context, invoiceReference, invoiceVersion}, callback, asyncState)
        End Function
        
        Public Function EndgetPaymentStatus(ByVal asyncResult As System.IAsyncResult) As erswsPaymentStatusResponse
            ' Rethrows any fault, then returns the erswsPaymentStatusResponse.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),erswsPaymentStatusResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub getPaymentStatusAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoiceVersion As Integer)
            Me.getPaymentStatusAsync(context, invoiceReference, invoiceVersion, Nothing)
        End Sub
        
        Public Overloads Sub getPaymentStatusAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoiceVersion As Integer, ByVal userState As Object)
            ' Builds the delegate once per instance.
            If (Me.getPaymentStatusOperationCompleted Is Nothing) Then
                Me.getPaymentStatusOperationCompleted = AddressOf Me.OngetPaymentStatusOperationCompleted
            End If
            ' Event-based status query through the cached callback.
            Me.InvokeAsync("getPaymentStatus", New Object() {context, invoiceReference, invoiceVersion}, Me.getPaymentStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OngetPaymentStatusOperationCompleted(ByVal arg As Object)
            ' Status results are raised only to attached handlers.
            If (Not (Me.getPaymentStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getPaymentStatusCompleted(Me, New getPaymentStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class. It acts only on calls started through the Async methods,
        ''' matched by the userState passed there. The cancelled call's Completed event then reports
        ''' Cancelled. Blocking calls and Begin/End calls are not affected.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing short-circuits to False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri throws UriFormatException for a relative or malformed string. A bad settings
            ' value therefore makes construction fail here.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' A URL without an explicit port reports the scheme default, 80 for http and 443 for
            ' https. Plain localhost with no port therefore gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
