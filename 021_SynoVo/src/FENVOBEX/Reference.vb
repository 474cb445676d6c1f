' Wraps a SOAP web service for invoices, payments, refunds, transfers, top-ups, reports and
' terminal registration in one HTTP client proxy class. Every operation follows the same chain:
' the blocking function hands its arguments by position to the base Invoke and casts element 0 of
' the reply; the Async overloads cache a SendOrPostCallback on first use and call InvokeAsync; the
' private handler turns the base callback into that operation's Completed event. The constructor
' reads the endpoint from application settings and turns on default Windows credentials when the
' endpoint is local. The shadowed Url and UseDefaultCredentials properties share one flag that
' decides whether a later Url change may withdraw those credentials, so the constructor's order of
' assignments matters.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization

Namespace FENVOBEX
    
    ''' <summary>
    ''' Client proxy for the ERSWSExternalClientServiceImplServiceSoapBinding binding. Each
    ''' operation has a blocking call, two ...Async overloads and a private completion handler that
    ''' turns the base-class callback into a public event. Request and response elements take their
    ''' namespace from the method attributes, not from the binding namespace given here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ERSWSExternalClientServiceImplServiceSoapBinding", [Namespace]:="http://externalclientservice.cashregister.seamless.com/")>  _
    Public Class ERSWSExternalClientServiceImplService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' There is one cached callback per operation, created on its first async call and reused
        ''' by later calls. Each field must point at its own handler. If two were crossed, the wrong
        ''' event would fire with arguments of the wrong result type.
        ''' </summary>
        Private markTransactionPeriodOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Like the first field, this one and each one below stays Nothing until its operation's
        ''' first Async call. A proxy used only through blocking calls never creates any of these
        ''' delegates.
        ''' </summary>
        Private refundPaymentOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The registerTerminal callback. It is read only by registerTerminalAsync and only ever
        ''' points at OnregisterTerminalOperationCompleted.
        ''' </summary>
        Private registerTerminalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private commitReservationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private cancelInvoiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private executeReportOperationCompleted As System.Threading.SendOrPostCallback
        
        Private confirmCustomerRegistrationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private requestPurchaseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private updateInvoiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private submitPaymentReceiptOperationCompleted As System.Threading.SendOrPostCallback
        
        Private assignFenvobexIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private requestPrincipalInformationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private unregisterTerminalOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The transfer and top-up operations take the same argument shapes but keep separate
        ''' callbacks, so their completions never reach each other's events.
        ''' </summary>
        Private requestTransferOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Even the argument-free benchmarkingNop has its own cached callback, because its
        ''' completion is reported through its own event type.
        ''' </summary>
        Private benchmarkingNopOperationCompleted As System.Threading.SendOrPostCallback
        
        Private changePrincipalPasswordOperationCompleted As System.Threading.SendOrPostCallback
        
        Private sendInvoiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private requestTopupOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is the last cached callback. An operation added to the proxy needs a field like
        ''' this, an event, a blocking function, two Async overloads and a handler, all named alike.
        ''' </summary>
        Private getPaymentStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is True once the caller has assigned UseDefaultCredentials, or when the starting
        ''' endpoint is not local. While it is False, the Url setter may switch default credentials
        ''' off again. Once it is True, the setter never changes them.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings, so it can be changed through configuration
        ''' without a rebuild.
        ''' </summary>
        Public Sub New()
            ' The base constructor leaves UseDefaultCredentials at False. Only the local-endpoint
            ' branch below turns it on, so a remote endpoint starts with no default credentials.
            MyBase.New
            ' This assignment goes through the shadowed Url setter. The base Url is still Nothing
            ' at this point, so the setter's local check is False and credentials are not touched.
            Me.Url = Global.SynoVo.My.MySettings.Default.SynoVo_com_fenvobex_extdev_ERSWSExternalClientServiceImplService
            ' A local endpoint gets the current Windows credentials without the caller asking for
            ' them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, which sets the explicit flag to True.
                ' The next line must come after it to put the flag back to False. If the two lines
                ' were swapped, the flag would stay True and the Url setter could never withdraw
                ' these credentials.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local starting endpoint the credentials choice is pinned, so later Url
                ' changes never alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This uses Shadows, not Overrides. Code that holds this object through a
        ''' SoapHttpClientProtocol reference sets the base Url directly and skips the credentials
        ''' check below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads return the base value, so this property and a base-class reference always
                ' report the same endpoint. Only the setter paths differ.
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old endpoint is local, default credentials
                ' were switched on by the constructor rather than by the caller, and the new
                ' endpoint is not local. For example, moving from localhost on port 8080 to
                ' another host drops default credentials, while moving from localhost on 8080 to
                ' localhost on 9090 keeps them. When the first two conditions hold, the new value
                ' is parsed as a Uri. A relative or malformed value then throws UriFormatException
                ' before the Url is changed.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' The base property is written directly so the explicit flag stays False.
                    ' Going through the shadowed setter would pin the choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is assigned only after the check, because the check must see the
                ' old endpoint in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is shadowed like Url. Setting it through a base-class reference does not set the
        ''' explicit flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads also go straight to the base, so the flag has no effect on what is
                ' reported here.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag. Assigning the value the property
                ' already holds still pins the choice, because the flag is set without comparing
                ' old and new.
                MyBase.UseDefaultCredentials = value
                ' Any explicit assignment, even False, pins the choice, so later Url changes leave
                ' credentials alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Completion events fire only for the ...Async calls; the blocking methods return their
        ''' result and raise nothing. A handler must be attached by the time the reply arrives, or
        ''' the result and any error are dropped.
        ''' </summary>
        Public Event markTransactionPeriodCompleted As markTransactionPeriodCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnrefundPaymentOperationCompleted, after a refundPaymentAsync call
        ''' finishes. The blocking refundPayment never raises it.
        ''' </summary>
        Public Event refundPaymentCompleted As refundPaymentCompletedEventHandler
        
        Public Event registerTerminalCompleted As registerTerminalCompletedEventHandler
        
        ''' <summary>
        ''' Raised once for each commitReservationAsync call that completes while a handler is
        ''' attached. Handlers should look at the passed-through error and cancel state before
        ''' reading the result.
        ''' </summary>
        Public Event commitReservationCompleted As commitReservationCompletedEventHandler
        
        Public Event cancelInvoiceCompleted As cancelInvoiceCompletedEventHandler
        
        Public Event executeReportCompleted As executeReportCompletedEventHandler
        
        Public Event confirmCustomerRegistrationCompleted As confirmCustomerRegistrationCompletedEventHandler
        
        Public Event requestPurchaseCompleted As requestPurchaseCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnupdateInvoiceOperationCompleted. Each event takes its own handler type, so
        ''' a handler written for one event does not attach to another without matching that
        ''' delegate.
        ''' </summary>
        Public Event updateInvoiceCompleted As updateInvoiceCompletedEventHandler
        
        Public Event submitPaymentReceiptCompleted As submitPaymentReceiptCompletedEventHandler
        
        Public Event assignFenvobexIdCompleted As assignFenvobexIdCompletedEventHandler
        
        Public Event requestPrincipalInformationCompleted As requestPrincipalInformationCompletedEventHandler
        
        Public Event unregisterTerminalCompleted As unregisterTerminalCompletedEventHandler
        
        Public Event requestTransferCompleted As requestTransferCompletedEventHandler
        
        ''' <summary>
        ''' Raised after benchmarkingNopAsync finishes. Because that call carries no arguments,
        ''' userState is the only way to tell concurrent benchmark calls apart in the handler.
        ''' </summary>
        Public Event benchmarkingNopCompleted As benchmarkingNopCompletedEventHandler
        
        Public Event changePrincipalPasswordCompleted As changePrincipalPasswordCompletedEventHandler
        
        Public Event sendInvoiceCompleted As sendInvoiceCompletedEventHandler
        
        Public Event requestTopupCompleted As requestTopupCompletedEventHandler
        
        ''' <summary>
        ''' This is the last completion event. Each of the events above corresponds one to one with
        ''' a cached callback field and a private handler.
        ''' </summary>
        Public Event getPaymentStatusCompleted As getPaymentStatusCompletedEventHandler
        
        ''' <summary>
        ''' SOAPAction is empty and the style is document/literal with wrapped parameters. The
        ''' arguments go inside one element named after the operation in the request namespace, and
        ''' each argument element is unqualified. The result is read from an unqualified element
        ''' named "return". The same layout applies to every operation below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function markTransactionPeriod(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal parameters As parameterMap) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsMarkTransactionPeriodResponse
            ' Invoke finds the operation's metadata by this method name and serializes the array
            ' by position, so the order here must match the parameter list above. A SOAP fault
            ' from the service is thrown from this call as a SoapException.
            Dim results() As Object = Me.Invoke("markTransactionPeriod", New Object() {context, parameters})
            ' The wrapped reply carries a single return element, so the result is always at index
            ' 0.
            Return CType(results(0),erswsMarkTransactionPeriodResponse)
        End Function
        
        ''' <summary>
        ''' This overload passes Nothing as userState. Supply a distinct userState to keep several
        ''' calls pending at once or to cancel one of them.
        ''' </summary>
        Public Overloads Sub markTransactionPeriodAsync(ByVal context As clientContext, ByVal parameters As parameterMap)
            ' Forwarding to the longer overload keeps the callback caching and the InvokeAsync
            ' call in one place for this operation.
            Me.markTransactionPeriodAsync(context, parameters, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate is created once and cached. The base class posts the callback through the
        ''' synchronization context captured when the call starts. In a Windows Forms app that
        ''' starts the call on the UI thread, the event therefore runs on that thread.
        ''' </summary>
        Public Overloads Sub markTransactionPeriodAsync(ByVal context As clientContext, ByVal parameters As parameterMap, ByVal userState As Object)
            ' The check runs on every call, but the field is written only the first time. Two
            ' threads racing here would at worst create two delegates that point at the same
            ' handler.
            If (Me.markTransactionPeriodOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so completions reach this proxy's event and
                ' not the event of another proxy object.
                Me.markTransactionPeriodOperationCompleted = AddressOf Me.OnmarkTransactionPeriodOperationCompleted
            End If
            ' InvokeAsync finds the serialization metadata by this name string, which must equal
            ' the blocking function's name. The attributes on markTransactionPeriod therefore also
            ' govern this call. This argument array is built separately from the blocking one, so
            ' a change to the parameter list must be made in both places and in both overloads.
            Me.InvokeAsync("markTransactionPeriod", New Object() {context, parameters}, Me.markTransactionPeriodOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' This runs when the base class finishes the call. With no subscriber, the reply and any
        ''' error are discarded without notice. Results, Error, Cancelled and UserState are passed
        ''' through unchanged.
        ''' </summary>
        Private Sub OnmarkTransactionPeriodOperationCompleted(ByVal arg As Object)
            ' markTransactionPeriodCompletedEvent is the hidden delegate field that VB declares
            ' for the event. It is Nothing while no handler is attached. RaiseEvent alone would do
            ' nothing in that case, so the check mainly skips the cast and the args allocation.
            If (Not (Me.markTransactionPeriodCompletedEvent) Is Nothing) Then
                ' The base class hands its completion data to this callback as
                ' InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Me is passed as the sender, so one handler attached to several proxy instances
                ' can tell which proxy finished.
                RaiseEvent markTransactionPeriodCompleted(Me, New markTransactionPeriodCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same namespaces and wrapping as markTransactionPeriod. Only the argument list and the
        ''' reply type differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function refundPayment(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ersReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoice As invoice) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' ersReference is sent before invoice. Both go in one request, so the refund uses the
            ' invoice content supplied here.
            Dim results() As Object = Me.Invoke("refundPayment", New Object() {context, ersReference, invoice})
            ' If the reply has no return element, the deserialized slot is Nothing, and CType of
            ' Nothing to a class type gives Nothing. Callers therefore receive Nothing rather than
            ' an exception.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub refundPaymentAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal invoice As invoice)
            ' The three-argument form is what most callers use. It reaches the same InvokeAsync
            ' call as the overload below.
            Me.refundPaymentAsync(context, ersReference, invoice, Nothing)
        End Sub
        
        Public Overloads Sub refundPaymentAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal invoice As invoice, ByVal userState As Object)
            If (Me.refundPaymentOperationCompleted Is Nothing) Then
                ' Cached on the first refundPaymentAsync call and reused for every later one on
                ' this proxy.
                Me.refundPaymentOperationCompleted = AddressOf Me.OnrefundPaymentOperationCompleted
            End If
            ' The argument order context, ersReference, invoice must match the blocking
            ' refundPayment, because the name string makes the base class use that method's
            ' parameter list.
            Me.InvokeAsync("refundPayment", New Object() {context, ersReference, invoice}, Me.refundPaymentOperationCompleted, userState)
        End Sub
        
        Private Sub OnrefundPaymentOperationCompleted(ByVal arg As Object)
            ' refundPaymentCompletedEvent is the event's hidden backing field, and it is tested
            ' the same way as in the markTransactionPeriod handler.
            If (Not (Me.refundPaymentCompletedEvent) Is Nothing) Then
                ' The cast assumes the base class always passes InvokeCompletedEventArgs. If it
                ' passed anything else, this line would throw InvalidCastException on the
                ' completing thread.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array is handed on unchanged, with the deserialized erswsResponse at
                ' index 0, as in the blocking call.
                RaiseEvent refundPaymentCompleted(Me, New refundPaymentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request element is named registerTerminal, and its four children are context,
        ''' externalTerminalId, password and name in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function registerTerminal(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal externalTerminalId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal name As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsRegisterTerminalResponse
            ' Three of the four arguments are strings. Swapping externalTerminalId, password or
            ' name still compiles but sends the wrong values.
            Dim results() As Object = Me.Invoke("registerTerminal", New Object() {context, externalTerminalId, password, name})
            ' The reply is cast to erswsRegisterTerminalResponse, a type only this operation
            ' returns.
            Return CType(results(0),erswsRegisterTerminalResponse)
        End Function
        
        Public Overloads Sub registerTerminalAsync(ByVal context As clientContext, ByVal externalTerminalId As String, ByVal password As String, ByVal name As String)
            ' The same four strings and context are forwarded unchanged, with a Nothing userState.
            Me.registerTerminalAsync(context, externalTerminalId, password, name, Nothing)
        End Sub
        
        Public Overloads Sub registerTerminalAsync(ByVal context As clientContext, ByVal externalTerminalId As String, ByVal password As String, ByVal name As String, ByVal userState As Object)
            If (Me.registerTerminalOperationCompleted Is Nothing) Then
                Me.registerTerminalOperationCompleted = AddressOf Me.OnregisterTerminalOperationCompleted
            End If
            ' The password travels as plain element text in the SOAP body. Any protection of it
            ' comes only from the transport that the Url scheme selects.
            Me.InvokeAsync("registerTerminal", New Object() {context, externalTerminalId, password, name}, Me.registerTerminalOperationCompleted, userState)
        End Sub
        
        Private Sub OnregisterTerminalOperationCompleted(ByVal arg As Object)
            If (Not (Me.registerTerminalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' registerTerminalCompletedEventArgs receives the base Results array, so its reply
                ' sits at index 0 just like in the blocking call.
                RaiseEvent registerTerminalCompleted(Me, New registerTerminalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The argument elements are context, amount and invoiceReference, and the reply is the
        ''' plain erswsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function commitReservation(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal amount As amount, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' amount is sent before invoiceReference. Both must be present in the same request.
            Dim results() As Object = Me.Invoke("commitReservation", New Object() {context, amount, invoiceReference})
            ' commitReservation shares erswsResponse as its reply type with refundPayment,
            ' cancelInvoice and several others, so the cast is the same.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub commitReservationAsync(ByVal context As clientContext, ByVal amount As amount, ByVal invoiceReference As String)
            ' Delegates to the four-argument overload with a Nothing userState.
            Me.commitReservationAsync(context, amount, invoiceReference, Nothing)
        End Sub
        
        Public Overloads Sub commitReservationAsync(ByVal context As clientContext, ByVal amount As amount, ByVal invoiceReference As String, ByVal userState As Object)
            If (Me.commitReservationOperationCompleted Is Nothing) Then
                Me.commitReservationOperationCompleted = AddressOf Me.OncommitReservationOperationCompleted
            End If
            ' amount is an object passed by reference into the array, and the serializer reads its
            ' fields when the request is written.
            Me.InvokeAsync("commitReservation", New Object() {context, amount, invoiceReference}, Me.commitReservationOperationCompleted, userState)
        End Sub
        
        Private Sub OncommitReservationOperationCompleted(ByVal arg As Object)
            If (Not (Me.commitReservationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The commitReservationCompleted event receives exactly the four values the base
                ' class reported.
                RaiseEvent commitReservationCompleted(Me, New commitReservationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation has the shortest argument list after unregisterTerminal and
        ''' benchmarkingNop: only context and invoiceReference.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function cancelInvoice(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Only the context and the invoice reference are sent; nothing about the invoice
            ' content goes with the cancel.
            Dim results() As Object = Me.Invoke("cancelInvoice", New Object() {context, invoiceReference})
            ' The result is cast to the shared erswsResponse type.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub cancelInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String)
            Me.cancelInvoiceAsync(context, invoiceReference, Nothing)
        End Sub
        
        Public Overloads Sub cancelInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal userState As Object)
            If (Me.cancelInvoiceOperationCompleted Is Nothing) Then
                Me.cancelInvoiceOperationCompleted = AddressOf Me.OncancelInvoiceOperationCompleted
            End If
            ' Two arguments are sent, in the same order as the blocking cancelInvoice.
            Me.InvokeAsync("cancelInvoice", New Object() {context, invoiceReference}, Me.cancelInvoiceOperationCompleted, userState)
        End Sub
        
        Private Sub OncancelInvoiceOperationCompleted(ByVal arg As Object)
            If (Not (Me.cancelInvoiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises cancelInvoiceCompleted with the base class's results, error, cancel
                ' flag and user state.
                RaiseEvent cancelInvoiceCompleted(Me, New cancelInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four arguments are wrapped in an executeReport element: context, reportId, language and
        ''' parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function executeReport(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal reportId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal language As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal parameters As parameterMap) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsExecuteReportResponse
            ' reportId and language are both strings, so swapping them compiles but asks for a
            ' different report. parameters is a parameterMap, the same type markTransactionPeriod
            ' takes.
            Dim results() As Object = Me.Invoke("executeReport", New Object() {context, reportId, language, parameters})
            ' The reply type erswsExecuteReportResponse is used only by this operation.
            Return CType(results(0),erswsExecuteReportResponse)
        End Function
        
        Public Overloads Sub executeReportAsync(ByVal context As clientContext, ByVal reportId As String, ByVal language As String, ByVal parameters As parameterMap)
            ' reportId and language keep their positions when forwarded, so swapping them here
            ' would also go unnoticed by the compiler.
            Me.executeReportAsync(context, reportId, language, parameters, Nothing)
        End Sub
        
        Public Overloads Sub executeReportAsync(ByVal context As clientContext, ByVal reportId As String, ByVal language As String, ByVal parameters As parameterMap, ByVal userState As Object)
            If (Me.executeReportOperationCompleted Is Nothing) Then
                Me.executeReportOperationCompleted = AddressOf Me.OnexecuteReportOperationCompleted
            End If
            ' The parameterMap instance is placed in the array as is. The base class serializes it
            ' later as the parameters element.
            Me.InvokeAsync("executeReport", New Object() {context, reportId, language, parameters}, Me.executeReportOperationCompleted, userState)
        End Sub
        
        Private Sub OnexecuteReportOperationCompleted(ByVal arg As Object)
            If (Not (Me.executeReportCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' executeReportCompletedEventArgs is built from the base InvokeCompletedEventArgs
                ' fields, which are passed unchanged.
                RaiseEvent executeReportCompleted(Me, New executeReportCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The argument elements are context, principalId, secondaryPrincipalId and
        ''' registrationReference, all unqualified.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function confirmCustomerRegistration(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal principalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal secondaryPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal registrationReference As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' principalId and secondaryPrincipalId have the same type. Swapping them compiles but
            ' changes the request.
            Dim results() As Object = Me.Invoke("confirmCustomerRegistration", New Object() {context, principalId, secondaryPrincipalId, registrationReference})
            ' The reply is the shared erswsResponse.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub confirmCustomerRegistrationAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal secondaryPrincipalId As principalId, ByVal registrationReference As String)
            ' Both principal arguments are forwarded in the order received, so the caller's order
            ' is the order sent.
            Me.confirmCustomerRegistrationAsync(context, principalId, secondaryPrincipalId, registrationReference, Nothing)
        End Sub
        
        Public Overloads Sub confirmCustomerRegistrationAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal secondaryPrincipalId As principalId, ByVal registrationReference As String, ByVal userState As Object)
            If (Me.confirmCustomerRegistrationOperationCompleted Is Nothing) Then
                Me.confirmCustomerRegistrationOperationCompleted = AddressOf Me.OnconfirmCustomerRegistrationOperationCompleted
            End If
            ' The array order must stay principalId then secondaryPrincipalId to match the
            ' blocking method that InvokeAsync looks up by name.
            Me.InvokeAsync("confirmCustomerRegistration", New Object() {context, principalId, secondaryPrincipalId, registrationReference}, Me.confirmCustomerRegistrationOperationCompleted, userState)
        End Sub
        
        Private Sub OnconfirmCustomerRegistrationOperationCompleted(ByVal arg As Object)
            If (Not (Me.confirmCustomerRegistrationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises confirmCustomerRegistrationCompleted with the base class's
                ' completion data.
                RaiseEvent confirmCustomerRegistrationCompleted(Me, New confirmCustomerRegistrationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' purchaseOrder is the only argument here with an explicit element name on an array, which
        ''' makes each row its own element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestPurchase(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute("purchaseOrder", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal purchaseOrder() As purchaseOrderRow) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsPurchaseResponse
            ' The sender and receiver arguments come in same-typed pairs, so a swap compiles and
            ' reverses the direction. Each purchaseOrder row is written as its own unqualified
            ' purchaseOrder element with no wrapper. A Nothing or empty array sends no such
            ' element.
            Dim results() As Object = Me.Invoke("requestPurchase", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder})
            ' The cast to erswsPurchaseResponse fixes the reply type. A service reply of another
            ' element type would fail during deserialization inside Invoke rather than here.
            Return CType(results(0),erswsPurchaseResponse)
        End Function
        
        Public Overloads Sub requestPurchaseAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal purchaseOrder() As purchaseOrderRow)
            ' All six arguments plus a Nothing userState are forwarded. The purchaseOrder array is
            ' passed by reference, not copied.
            Me.requestPurchaseAsync(context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder, Nothing)
        End Sub
        
        Public Overloads Sub requestPurchaseAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal purchaseOrder() As purchaseOrderRow, ByVal userState As Object)
            If (Me.requestPurchaseOperationCompleted Is Nothing) Then
                Me.requestPurchaseOperationCompleted = AddressOf Me.OnrequestPurchaseOperationCompleted
            End If
            ' Six arguments, including the purchaseOrder array, go to InvokeAsync in the same
            ' order as the blocking requestPurchase.
            Me.InvokeAsync("requestPurchase", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, purchaseOrder}, Me.requestPurchaseOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestPurchaseOperationCompleted(ByVal arg As Object)
            If (Not (Me.requestPurchaseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' requestPurchaseCompletedEventArgs receives the Results array, whose index 0
                ' holds the erswsPurchaseResponse.
                RaiseEvent requestPurchaseCompleted(Me, New requestPurchaseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like sendInvoice, this operation sends an invoice together with repeated tokens
        ''' elements, but it also sends an invoiceReference first.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function updateInvoice(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoice As invoice, <System.Xml.Serialization.XmlElementAttribute("tokens", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tokens() As customerToken) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' tokens is serialized like purchaseOrder: one unqualified "tokens" element per entry,
            ' with no wrapper. A Nothing or empty array sends none. invoiceReference picks the
            ' invoice that the new invoice content applies to.
            Dim results() As Object = Me.Invoke("updateInvoice", New Object() {context, invoiceReference, invoice, tokens})
            ' updateInvoice replies with the shared erswsResponse, unlike sendInvoice, which has
            ' its own reply type.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub updateInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoice As invoice, ByVal tokens() As customerToken)
            ' The four operation arguments and a Nothing userState are forwarded.
            Me.updateInvoiceAsync(context, invoiceReference, invoice, tokens, Nothing)
        End Sub
        
        Public Overloads Sub updateInvoiceAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoice As invoice, ByVal tokens() As customerToken, ByVal userState As Object)
            If (Me.updateInvoiceOperationCompleted Is Nothing) Then
                Me.updateInvoiceOperationCompleted = AddressOf Me.OnupdateInvoiceOperationCompleted
            End If
            ' The tokens array is sent as passed. A Nothing array contributes no tokens elements.
            Me.InvokeAsync("updateInvoice", New Object() {context, invoiceReference, invoice, tokens}, Me.updateInvoiceOperationCompleted, userState)
        End Sub
        
        Private Sub OnupdateInvoiceOperationCompleted(ByVal arg As Object)
            If (Not (Me.updateInvoiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises updateInvoiceCompleted with the base class's results, error, cancel
                ' flag and user state.
                RaiseEvent updateInvoiceCompleted(Me, New updateInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The arguments are context, ersReference and receiptDocument, and the reply is the shared
        ''' erswsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function submitPaymentReceipt(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal ersReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiptDocument As receiptDocument) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' The receipt goes with ersReference in one request; the two strings and the document
            ' are sent in this order.
            Dim results() As Object = Me.Invoke("submitPaymentReceipt", New Object() {context, ersReference, receiptDocument})
            ' The cast matches refundPayment's, because both operations return erswsResponse.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub submitPaymentReceiptAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal receiptDocument As receiptDocument)
            Me.submitPaymentReceiptAsync(context, ersReference, receiptDocument, Nothing)
        End Sub
        
        Public Overloads Sub submitPaymentReceiptAsync(ByVal context As clientContext, ByVal ersReference As String, ByVal receiptDocument As receiptDocument, ByVal userState As Object)
            If (Me.submitPaymentReceiptOperationCompleted Is Nothing) Then
                Me.submitPaymentReceiptOperationCompleted = AddressOf Me.OnsubmitPaymentReceiptOperationCompleted
            End If
            ' The array order context, ersReference, receiptDocument must match the blocking
            ' submitPaymentReceipt.
            Me.InvokeAsync("submitPaymentReceipt", New Object() {context, ersReference, receiptDocument}, Me.submitPaymentReceiptOperationCompleted, userState)
        End Sub
        
        Private Sub OnsubmitPaymentReceiptOperationCompleted(ByVal arg As Object)
            If (Not (Me.submitPaymentReceiptCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises submitPaymentReceiptCompleted only when a handler is attached.
                RaiseEvent submitPaymentReceiptCompleted(Me, New submitPaymentReceiptCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A single string argument follows the context, so this request element has two children.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function assignFenvobexId(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal fenvobexId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Only the context and the fenvobexId string are sent.
            Dim results() As Object = Me.Invoke("assignFenvobexId", New Object() {context, fenvobexId})
            ' The reply is the shared erswsResponse.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub assignFenvobexIdAsync(ByVal context As clientContext, ByVal fenvobexId As String)
            Me.assignFenvobexIdAsync(context, fenvobexId, Nothing)
        End Sub
        
        Public Overloads Sub assignFenvobexIdAsync(ByVal context As clientContext, ByVal fenvobexId As String, ByVal userState As Object)
            If (Me.assignFenvobexIdOperationCompleted Is Nothing) Then
                Me.assignFenvobexIdOperationCompleted = AddressOf Me.OnassignFenvobexIdOperationCompleted
            End If
            ' Two arguments are sent in the same order as the blocking assignFenvobexId.
            Me.InvokeAsync("assignFenvobexId", New Object() {context, fenvobexId}, Me.assignFenvobexIdOperationCompleted, userState)
        End Sub
        
        Private Sub OnassignFenvobexIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.assignFenvobexIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' assignFenvobexIdCompletedEventArgs receives the base completion data unchanged.
                RaiseEvent assignFenvobexIdCompleted(Me, New assignFenvobexIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A single principalId argument follows the context.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestPrincipalInformation(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal principalId As principalId) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsPrincipalInformationResponse
            ' The principal is given only by principalId; the reply type is
            ' erswsPrincipalInformationResponse, not the plain erswsResponse.
            Dim results() As Object = Me.Invoke("requestPrincipalInformation", New Object() {context, principalId})
            ' The cast to erswsPrincipalInformationResponse fixes the reply type for this
            ' operation.
            Return CType(results(0),erswsPrincipalInformationResponse)
        End Function
        
        Public Overloads Sub requestPrincipalInformationAsync(ByVal context As clientContext, ByVal principalId As principalId)
            Me.requestPrincipalInformationAsync(context, principalId, Nothing)
        End Sub
        
        Public Overloads Sub requestPrincipalInformationAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal userState As Object)
            If (Me.requestPrincipalInformationOperationCompleted Is Nothing) Then
                Me.requestPrincipalInformationOperationCompleted = AddressOf Me.OnrequestPrincipalInformationOperationCompleted
            End If
            ' The principalId object is passed by reference into the array and serialized by the
            ' base class.
            Me.InvokeAsync("requestPrincipalInformation", New Object() {context, principalId}, Me.requestPrincipalInformationOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestPrincipalInformationOperationCompleted(ByVal arg As Object)
            If (Not (Me.requestPrincipalInformationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises requestPrincipalInformationCompleted with the base class's four
                ' completion values.
                RaiseEvent requestPrincipalInformationCompleted(Me, New requestPrincipalInformationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the only operation whose request carries just the context element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function unregisterTerminal(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' Only the context is sent, so the terminal affected is the one the context
            ' identifies.
            Dim results() As Object = Me.Invoke("unregisterTerminal", New Object() {context})
            ' The reply is the shared erswsResponse.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub unregisterTerminalAsync(ByVal context As clientContext)
            ' Only the context and a Nothing userState are forwarded.
            Me.unregisterTerminalAsync(context, Nothing)
        End Sub
        
        Public Overloads Sub unregisterTerminalAsync(ByVal context As clientContext, ByVal userState As Object)
            If (Me.unregisterTerminalOperationCompleted Is Nothing) Then
                Me.unregisterTerminalOperationCompleted = AddressOf Me.OnunregisterTerminalOperationCompleted
            End If
            ' A one-element array is built. Its single entry may be Nothing, and in that case the
            ' context element is left out or sent empty, depending on the serializer.
            Me.InvokeAsync("unregisterTerminal", New Object() {context}, Me.unregisterTerminalOperationCompleted, userState)
        End Sub
        
        Private Sub OnunregisterTerminalOperationCompleted(ByVal arg As Object)
            If (Not (Me.unregisterTerminalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises unregisterTerminalCompleted when a handler is attached.
                RaiseEvent unregisterTerminalCompleted(Me, New unregisterTerminalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Seven arguments are wrapped in a requestTransfer element: context, two principals, two
        ''' account specifiers, productId and amount.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestTransfer(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal receiverAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal productId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal amount As amount) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsTransferResponse
            ' This has the same pairing risk as requestPurchase. productId is a string and amount
            ' an amount object, and both follow the four principal arguments.
            Dim results() As Object = Me.Invoke("requestTransfer", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount})
            ' The reply is cast to erswsTransferResponse, which differs from the top-up reply type
            ' despite the matching argument list.
            Return CType(results(0),erswsTransferResponse)
        End Function
        
        Public Overloads Sub requestTransferAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount)
            ' The seven arguments keep their order when forwarded, so the sender and receiver
            ' positions are preserved.
            Me.requestTransferAsync(context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount, Nothing)
        End Sub
        
        Public Overloads Sub requestTransferAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal receiverPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal receiverAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount, ByVal userState As Object)
            If (Me.requestTransferOperationCompleted Is Nothing) Then
                Me.requestTransferOperationCompleted = AddressOf Me.OnrequestTransferOperationCompleted
            End If
            ' The array positions must match the blocking requestTransfer exactly, because the
            ' base class serializes by position.
            Me.InvokeAsync("requestTransfer", New Object() {context, senderPrincipalId, receiverPrincipalId, senderAccountSpecifier, receiverAccountSpecifier, productId, amount}, Me.requestTransferOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestTransferOperationCompleted(ByVal arg As Object)
            If (Not (Me.requestTransferCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' requestTransferCompletedEventArgs carries the reply at index 0 of the Results
                ' array.
                RaiseEvent requestTransferCompleted(Me, New requestTransferCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation takes no arguments, so its wrapped request element is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function benchmarkingNop() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' New Object(-1) {} is a zero-length array, because -1 is its upper bound. No
            ' clientContext is sent, so nothing in the request identifies a terminal.
            Dim results() As Object = Me.Invoke("benchmarkingNop", New Object(-1) {})
            ' Even with no arguments, the reply carries one return element, so index 0 holds the
            ' erswsResponse.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub benchmarkingNopAsync()
            ' Only the userState is forwarded, and it is Nothing here.
            Me.benchmarkingNopAsync(Nothing)
        End Sub
        
        Public Overloads Sub benchmarkingNopAsync(ByVal userState As Object)
            If (Me.benchmarkingNopOperationCompleted Is Nothing) Then
                Me.benchmarkingNopOperationCompleted = AddressOf Me.OnbenchmarkingNopOperationCompleted
            End If
            ' The zero-length array is built anew on each call, in the same form the blocking
            ' benchmarkingNop uses.
            Me.InvokeAsync("benchmarkingNop", New Object(-1) {}, Me.benchmarkingNopOperationCompleted, userState)
        End Sub
        
        Private Sub OnbenchmarkingNopOperationCompleted(ByVal arg As Object)
            If (Not (Me.benchmarkingNopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises benchmarkingNopCompleted with the base completion data.
                RaiseEvent benchmarkingNopCompleted(Me, New benchmarkingNopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The arguments are context, principalId and newPassword, and the reply is the shared
        ''' erswsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function changePrincipalPassword(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal principalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal newPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsResponse
            ' newPassword is sent as a string element in the message body alongside principalId.
            Dim results() As Object = Me.Invoke("changePrincipalPassword", New Object() {context, principalId, newPassword})
            ' The cast matches the other operations that return erswsResponse.
            Return CType(results(0),erswsResponse)
        End Function
        
        Public Overloads Sub changePrincipalPasswordAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal newPassword As String)
            Me.changePrincipalPasswordAsync(context, principalId, newPassword, Nothing)
        End Sub
        
        Public Overloads Sub changePrincipalPasswordAsync(ByVal context As clientContext, ByVal principalId As principalId, ByVal newPassword As String, ByVal userState As Object)
            If (Me.changePrincipalPasswordOperationCompleted Is Nothing) Then
                Me.changePrincipalPasswordOperationCompleted = AddressOf Me.OnchangePrincipalPasswordOperationCompleted
            End If
            ' The new password is placed in the argument array as a plain string. It travels like
            ' the password in registerTerminalAsync.
            Me.InvokeAsync("changePrincipalPassword", New Object() {context, principalId, newPassword}, Me.changePrincipalPasswordOperationCompleted, userState)
        End Sub
        
        Private Sub OnchangePrincipalPasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.changePrincipalPasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises changePrincipalPasswordCompleted with the base class's completion
                ' data.
                RaiseEvent changePrincipalPasswordCompleted(Me, New changePrincipalPasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request carries context, invoice and repeated tokens elements, but no invoice
        ''' reference. updateInvoice is the variant that takes one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function sendInvoice(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoice As invoice, <System.Xml.Serialization.XmlElementAttribute("tokens", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tokens() As customerToken) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsSendInvoiceResponse
            ' tokens is written as repeated unqualified "tokens" elements with no wrapper. A
            ' Nothing or empty array sends none. The reply type is erswsSendInvoiceResponse.
            Dim results() As Object = Me.Invoke("sendInvoice", New Object() {context, invoice, tokens})
            ' The cast to erswsSendInvoiceResponse is unique to this operation.
            Return CType(results(0),erswsSendInvoiceResponse)
        End Function
        
        Public Overloads Sub sendInvoiceAsync(ByVal context As clientContext, ByVal invoice As invoice, ByVal tokens() As customerToken)
            ' The tokens array is forwarded by reference with a Nothing userState.
            Me.sendInvoiceAsync(context, invoice, tokens, Nothing)
        End Sub
        
        Public Overloads Sub sendInvoiceAsync(ByVal context As clientContext, ByVal invoice As invoice, ByVal tokens() As customerToken, ByVal userState As Object)
            If (Me.sendInvoiceOperationCompleted Is Nothing) Then
                Me.sendInvoiceOperationCompleted = AddressOf Me.OnsendInvoiceOperationCompleted
            End If
            ' Three arguments go in the order context, invoice, tokens, matching the blocking
            ' sendInvoice.
            Me.InvokeAsync("sendInvoice", New Object() {context, invoice, tokens}, Me.sendInvoiceOperationCompleted, userState)
        End Sub
        
        Private Sub OnsendInvoiceOperationCompleted(ByVal arg As Object)
            If (Not (Me.sendInvoiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' sendInvoiceCompletedEventArgs receives the base Results array, whose index 0
                ' holds the erswsSendInvoiceResponse.
                RaiseEvent sendInvoiceCompleted(Me, New sendInvoiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The layout matches requestTransfer, but the element names for the second principal and
        ''' account are topupPrincipalId and topupAccountSpecifier.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function requestTopup(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal topupPrincipalId As principalId, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal senderAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal topupAccountSpecifier As principalAccountSpecifier, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal productId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal amount As amount) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsTopupResponse
            ' The argument order matches requestTransfer, with the topup principal and account in
            ' the receiver positions. A swap of same-typed arguments compiles.
            Dim results() As Object = Me.Invoke("requestTopup", New Object() {context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount})
            ' The reply is cast to erswsTopupResponse.
            Return CType(results(0),erswsTopupResponse)
        End Function
        
        Public Overloads Sub requestTopupAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal topupPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal topupAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount)
            ' The seven arguments and a Nothing userState are forwarded in order.
            Me.requestTopupAsync(context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount, Nothing)
        End Sub
        
        Public Overloads Sub requestTopupAsync(ByVal context As clientContext, ByVal senderPrincipalId As principalId, ByVal topupPrincipalId As principalId, ByVal senderAccountSpecifier As principalAccountSpecifier, ByVal topupAccountSpecifier As principalAccountSpecifier, ByVal productId As String, ByVal amount As amount, ByVal userState As Object)
            If (Me.requestTopupOperationCompleted Is Nothing) Then
                Me.requestTopupOperationCompleted = AddressOf Me.OnrequestTopupOperationCompleted
            End If
            ' The array order must stay aligned with the blocking requestTopup's parameter list.
            Me.InvokeAsync("requestTopup", New Object() {context, senderPrincipalId, topupPrincipalId, senderAccountSpecifier, topupAccountSpecifier, productId, amount}, Me.requestTopupOperationCompleted, userState)
        End Sub
        
        Private Sub OnrequestTopupOperationCompleted(ByVal arg As Object)
            If (Not (Me.requestTopupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises requestTopupCompleted only when a handler is attached.
                RaiseEvent requestTopupCompleted(Me, New requestTopupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' invoiceVersion is the only value-type argument among all the operations in the proxy.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://external.interfaces.ers.seamless.com/", ResponseNamespace:="http://external.interfaces.ers.seamless.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getPaymentStatus(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal context As clientContext, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceReference As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal invoiceVersion As Integer) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> erswsPaymentStatusResponse
            ' invoiceVersion is an Integer value type, so it is always serialized. Passing 0 sends
            ' 0; the element is not left out.
            Dim results() As Object = Me.Invoke("getPaymentStatus", New Object() {context, invoiceReference, invoiceVersion})
            ' The reply is cast to erswsPaymentStatusResponse.
            Return CType(results(0),erswsPaymentStatusResponse)
        End Function
        
        Public Overloads Sub getPaymentStatusAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoiceVersion As Integer)
            ' The Integer is forwarded by value, so later changes to the caller's variable cannot
            ' affect the request.
            Me.getPaymentStatusAsync(context, invoiceReference, invoiceVersion, Nothing)
        End Sub
        
        Public Overloads Sub getPaymentStatusAsync(ByVal context As clientContext, ByVal invoiceReference As String, ByVal invoiceVersion As Integer, ByVal userState As Object)
            If (Me.getPaymentStatusOperationCompleted Is Nothing) Then
                Me.getPaymentStatusOperationCompleted = AddressOf Me.OngetPaymentStatusOperationCompleted
            End If
            ' Placing invoiceVersion in the Object array boxes it. The boxed copy is what gets
            ' serialized.
            Me.InvokeAsync("getPaymentStatus", New Object() {context, invoiceReference, invoiceVersion}, Me.getPaymentStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OngetPaymentStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.getPaymentStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This raises getPaymentStatusCompleted with the base class's four completion
                ' values.
                RaiseEvent getPaymentStatusCompleted(Me, New getPaymentStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This cancels the pending call that was started with this userState. If a handler is
        ''' attached, that call's completed event still fires, with Cancelled set to True. This
        ''' method only forwards to the base class.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Shadows hides the base method with the same signature. Both this method and a call
            ' through a base reference reach MyBase.CancelAsync, so behavior is the same either
            ' way.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URI whose host is localhost, in any letter case, and
        ''' whose port is 1024 or higher. The constructor and the Url setter use the result to
        ''' decide whether default credentials apply.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing value returns False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' The Url setter calls this with the old base Url, which is Nothing on the
                ' constructor's first assignment. This early return keeps that first assignment
                ' from touching credentials.
                Return false
            End If
            ' A relative or malformed string makes this throw UriFormatException, and nothing here
            ' catches it.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Only this branch yields True, and only then can the constructor turn default
                ' credentials on automatically.
                Return true
            End If
            ' Any other absolute URI lands here, including a loopback address given as numbers and
            ' a localhost URL on a port below 1024.
            Return false
        End Function
    End Class
    
End Namespace
