' Client-side calls to a set of SOAP operations, all passed by operation name and an Object
' argument array to the inherited SoapHttpClientProtocol plumbing. Operations come in up to three
' styles: a blocking method, a Begin/End pair for the IAsyncResult pattern, and ...Async overloads
' that start the call and later raise a completion event. Each Async path creates its callback
' delegate once per instance and stores it for reuse. Operations that return a value unwrap
' element zero of the results array. Four of them also send the header held in
' VgeCredencialesUsuarioValue, which must be set before calling.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Starts POSArticulos without blocking. BeginInvoke finds the SOAP settings by the name
        ''' string, so the string must match the method that carries this operation's attributes.
        ''' callback runs when the exchange ends, and the returned IAsyncResult must then be passed
        ''' to EndPOSArticulos.
        ''' </summary>
        Public Function BeginPOSArticulos(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSArticulos", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke blocks until the call finishes and rethrows any failure from the exchange,
        ''' such as a SoapException. The results array is dropped because the operation returns
        ''' nothing, but this call is still the only way a Begin caller sees an error.
        ''' </summary>
        Public Sub EndPOSArticulos(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as user state, so the completion event reports a Nothing UserState and
        ''' CancelAsync has no distinct value to single out this call.
        ''' </summary>
        Public Overloads Sub POSArticulosAsync(ByVal data As String)
            Me.POSArticulosAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSArticulosAsync(ByVal data As String, ByVal userState As Object)
            ' The delegate is built on first use and kept on the instance, so every later
            ' POSArticulosAsync call completes through the same handler instead of allocating a
            ' new delegate.
            If (Me.POSArticulosOperationCompleted Is Nothing) Then
                Me.POSArticulosOperationCompleted = AddressOf Me.OnPOSArticulosOperationCompleted
            End If
            ' InvokeAsync returns at once. The request runs in the background, and the callback is
            ' posted through the synchronization context captured here, so in a UI application the
            ' completion handler runs on the thread that started the call.
            Me.InvokeAsync("POSArticulos", New Object() {data}, Me.POSArticulosOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSArticulosOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field that VB creates for each event. The event args are
            ' built and the event raised only when at least one handler is attached.
            If (Not (Me.POSArticulosCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its callback an InvokeCompletedEventArgs typed as Object. The
                ' cast recovers Error, Cancelled and UserState for the public event.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs is enough because nothing is returned. Handlers
                ' must check Error and Cancelled before treating the call as successful, because a
                ' failed or cancelled call still raises this event.
                RaiseEvent POSArticulosCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The action value goes out as the SOAPAction HTTP header. The Wrapped style puts data
        ''' inside an element named after the operation in the request namespace, and Literal means
        ''' the body follows the schema directly. There is no SoapHeader attribute here, so no
        ''' credential header accompanies this call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSValidateEmployee", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSValidateEmployee(ByVal data As String)
            ' Invoke blocks until the response arrives and throws on a SOAP fault or transport
            ' error. The returned array is ignored because the operation has no result.
            Me.Invoke("POSValidateEmployee", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' Same Begin/End split as POSArticulos. The IAsyncResult returned here is only valid with
        ''' EndPOSValidateEmployee on this same proxy instance.
        ''' </summary>
        Public Function BeginPOSValidateEmployee(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSValidateEmployee", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any fault raised while validating, so a Begin caller learns of failure only
        ''' when it reaches this call.
        ''' </summary>
        Public Sub EndPOSValidateEmployee(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Shorthand for the two-argument overload with no user state.
        ''' </summary>
        Public Overloads Sub POSValidateEmployeeAsync(ByVal data As String)
            Me.POSValidateEmployeeAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSValidateEmployeeAsync(ByVal data As String, ByVal userState As Object)
            ' Lazy one-time creation of the completion delegate, as in the other operations.
            If (Me.POSValidateEmployeeOperationCompleted Is Nothing) Then
                Me.POSValidateEmployeeOperationCompleted = AddressOf Me.OnPOSValidateEmployeeOperationCompleted
            End If
            ' The data string is the only argument, so the array holds one element in parameter
            ' order.
            Me.InvokeAsync("POSValidateEmployee", New Object() {data}, Me.POSValidateEmployeeOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSValidateEmployeeOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the raise step is skipped and the outcome is not reported
            ' anywhere else.
            If (Not (Me.POSValidateEmployeeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error carries the fault when validation fails on the server; handlers get no
                ' return value, only success or failure.
                RaiseEvent POSValidateEmployeeCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same document/literal wrapped settings as the other POS operations, again without a
        ''' credential header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSClientes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSClientes(ByVal data As String)
            ' A blocking call; a slow service holds the calling thread until the proxy's Timeout
            ' elapses or the response arrives.
            Me.Invoke("POSClientes", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' The name string and the argument array must stay in step with POSClientes, or
        ''' BeginInvoke will use different SOAP settings or send a mismatched body.
        ''' </summary>
        Public Function BeginPOSClientes(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSClientes", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be called exactly once per BeginPOSClientes result to complete the exchange and
        ''' surface errors.
        ''' </summary>
        Public Sub EndPOSClientes(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Forwards with a Nothing user state, which is fine when only one POSClientes call is
        ''' outstanding at a time.
        ''' </summary>
        Public Overloads Sub POSClientesAsync(ByVal data As String)
            Me.POSClientesAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSClientesAsync(ByVal data As String, ByVal userState As Object)
            ' The cached delegate means OnPOSClientesOperationCompleted is the single route by
            ' which async results reach subscribers.
            If (Me.POSClientesOperationCompleted Is Nothing) Then
                Me.POSClientesOperationCompleted = AddressOf Me.OnPOSClientesOperationCompleted
            End If
            ' userState comes back unchanged in the event args, so callers can pass an object to
            ' match completions to requests.
            Me.InvokeAsync("POSClientes", New Object() {data}, Me.POSClientesOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSClientesOperationCompleted(ByVal arg As Object)
            ' Skipping the raise when there are no handlers avoids building event args nobody
            ' reads.
            If (Not (Me.POSClientesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the library's completion data unchanged into the public
                ' POSClientesCompleted event.
                RaiseEvent POSClientesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SOAP settings for POSGuardarVenta. Changing the action or namespaces here changes what
        ''' the server must accept, and the Begin and Async forms pick up the same settings because
        ''' they look this method up by name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSGuardarVenta", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSGuardarVenta(ByVal data As String)
            ' Returns only after the server has answered or the call has failed. Any exception
            ' propagates to the caller, so a caller that sees no exception knows the request
            ' completed.
            Me.Invoke("POSGuardarVenta", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' Non-blocking start of the same request; the outcome is known only after
        ''' EndPOSGuardarVenta returns without throwing.
        ''' </summary>
        Public Function BeginPOSGuardarVenta(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSGuardarVenta", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows failures from the save request; there is no result to return.
        ''' </summary>
        Public Sub EndPOSGuardarVenta(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Convenience overload with no user state.
        ''' </summary>
        Public Overloads Sub POSGuardarVentaAsync(ByVal data As String)
            Me.POSGuardarVentaAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSGuardarVentaAsync(ByVal data As String, ByVal userState As Object)
            ' The completion delegate is stored once and shared by all later async saves on this
            ' instance.
            If (Me.POSGuardarVentaOperationCompleted Is Nothing) Then
                Me.POSGuardarVentaOperationCompleted = AddressOf Me.OnPOSGuardarVentaOperationCompleted
            End If
            ' Several async saves may be in flight together; each one's completion is told apart
            ' only by the userState passed here.
            Me.InvokeAsync("POSGuardarVenta", New Object() {data}, Me.POSGuardarVentaOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSGuardarVentaOperationCompleted(ByVal arg As Object)
            ' The backing-field check means the event args are built only for subscribed
            ' listeners.
            If (Not (Me.POSGuardarVentaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers must read Error to know whether the save reached the server
                ' successfully.
                RaiseEvent POSGuardarVentaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same settings pattern as the other POS operations, with no credential header attached.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSCobrarVenta", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSCobrarVenta(ByVal data As String)
            ' A blocking call whose success is signalled only by the absence of an exception.
            Me.Invoke("POSCobrarVenta", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' Starts POSCobrarVenta asynchronously; the IAsyncResult must be kept for
        ''' EndPOSCobrarVenta.
        ''' </summary>
        Public Function BeginPOSCobrarVenta(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSCobrarVenta", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the exchange and rethrows any failure.
        ''' </summary>
        Public Sub EndPOSCobrarVenta(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Delegates with Nothing as user state.
        ''' </summary>
        Public Overloads Sub POSCobrarVentaAsync(ByVal data As String)
            Me.POSCobrarVentaAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSCobrarVentaAsync(ByVal data As String, ByVal userState As Object)
            ' One delegate per instance, created on the first async call.
            If (Me.POSCobrarVentaOperationCompleted Is Nothing) Then
                Me.POSCobrarVentaOperationCompleted = AddressOf Me.OnPOSCobrarVentaOperationCompleted
            End If
            ' Returns immediately; completion arrives through OnPOSCobrarVentaOperationCompleted.
            Me.InvokeAsync("POSCobrarVenta", New Object() {data}, Me.POSCobrarVentaOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSCobrarVentaOperationCompleted(ByVal arg As Object)
            ' No event args are built when nobody is subscribed.
            If (Not (Me.POSCobrarVentaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed through as given by the library.
                RaiseEvent POSCobrarVentaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Settings for POSInicioDia; no SoapHeader attribute, so it is sent without the credential
        ''' header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSInicioDia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSInicioDia(ByVal data As String)
            ' Blocks and throws on failure; nothing is returned.
            Me.Invoke("POSInicioDia", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' Asynchronous start; the name string must equal the method carrying these attributes.
        ''' </summary>
        Public Function BeginPOSInicioDia(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSInicioDia", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needed to finish the call and surface any fault.
        ''' </summary>
        Public Sub EndPOSInicioDia(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as user state.
        ''' </summary>
        Public Overloads Sub POSInicioDiaAsync(ByVal data As String)
            Me.POSInicioDiaAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSInicioDiaAsync(ByVal data As String, ByVal userState As Object)
            ' Lazy delegate creation, shared by later calls.
            If (Me.POSInicioDiaOperationCompleted Is Nothing) Then
                Me.POSInicioDiaOperationCompleted = AddressOf Me.OnPOSInicioDiaOperationCompleted
            End If
            ' The single data string is wrapped in a one-element argument array.
            Me.InvokeAsync("POSInicioDia", New Object() {data}, Me.POSInicioDiaOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSInicioDiaOperationCompleted(ByVal arg As Object)
            ' Handler presence is tested through the event's backing field.
            If (Not (Me.POSInicioDiaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the public event with the completion status only.
                RaiseEvent POSInicioDiaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SOAP settings for POSArqueoDiferencias, following the same wrapped literal layout as the
        ''' other POS calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSArqueoDiferencias", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSArqueoDiferencias(ByVal data As String)
            ' Blocks until the server responds; faults surface as exceptions here.
            Me.Invoke("POSArqueoDiferencias", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' Begin form; pair each call with exactly one EndPOSArqueoDiferencias.
        ''' </summary>
        Public Function BeginPOSArqueoDiferencias(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSArqueoDiferencias", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any error from the exchange.
        ''' </summary>
        Public Sub EndPOSArqueoDiferencias(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Convenience overload without user state.
        ''' </summary>
        Public Overloads Sub POSArqueoDiferenciasAsync(ByVal data As String)
            Me.POSArqueoDiferenciasAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSArqueoDiferenciasAsync(ByVal data As String, ByVal userState As Object)
            ' The delegate is cached on the instance after the first call.
            If (Me.POSArqueoDiferenciasOperationCompleted Is Nothing) Then
                Me.POSArqueoDiferenciasOperationCompleted = AddressOf Me.OnPOSArqueoDiferenciasOperationCompleted
            End If
            ' The background call reports back through the cached delegate and the captured
            ' context.
            Me.InvokeAsync("POSArqueoDiferencias", New Object() {data}, Me.POSArqueoDiferenciasOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSArqueoDiferenciasOperationCompleted(ByVal arg As Object)
            ' Skips raising when there are no subscribers.
            If (Not (Me.POSArqueoDiferenciasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Completion status is forwarded unchanged.
                RaiseEvent POSArqueoDiferenciasCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Settings for POSArqueoEjecucion; like every POS method in this file, it declares no
        ''' SoapHeader.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSArqueoEjecucion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSArqueoEjecucion(ByVal data As String)
            ' Blocking call that throws on any failure.
            Me.Invoke("POSArqueoEjecucion", New Object() {data})
        End Sub
        
        ''' <summary>
        ''' Asynchronous start of the same request.
        ''' </summary>
        Public Function BeginPOSArqueoEjecucion(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSArqueoEjecucion", New Object() {data}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes the call and rethrows any failure.
        ''' </summary>
        Public Sub EndPOSArqueoEjecucion(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Delegates with Nothing as user state.
        ''' </summary>
        Public Overloads Sub POSArqueoEjecucionAsync(ByVal data As String)
            Me.POSArqueoEjecucionAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSArqueoEjecucionAsync(ByVal data As String, ByVal userState As Object)
            ' One delegate per proxy instance.
            If (Me.POSArqueoEjecucionOperationCompleted Is Nothing) Then
                Me.POSArqueoEjecucionOperationCompleted = AddressOf Me.OnPOSArqueoEjecucionOperationCompleted
            End If
            ' Background invocation; the result comes back through
            ' OnPOSArqueoEjecucionOperationCompleted.
            Me.InvokeAsync("POSArqueoEjecucion", New Object() {data}, Me.POSArqueoEjecucionOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSArqueoEjecucionOperationCompleted(ByVal arg As Object)
            ' Checks for subscribers before building the event args.
            If (Not (Me.POSArqueoEjecucionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the last of the status-only completion events; the operations below carry
                ' results.
                RaiseEvent POSArqueoEjecucionCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' InOut makes the proxy serialize the VgeCredencialesUsuarioValue member into the request
        ''' header and write any matching response header back into that member. The member must
        ''' therefore be set before calling, and it may hold a different object afterward. The Begin
        ''' and Async forms find this method by name, so they send the same header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NumeroFilasClientesDireccionesVarias", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NumeroFilasClientesDireccionesVarias(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String) As Long
            ' Invoke finds the SOAP settings by looking up the method of this class whose name
            ' equals the first argument, so the string must stay equal to the enclosing method's
            ' name. The array must list the arguments in the declared parameter order. With the
            ' wrapped, literal style each argument is sent as an element named after its
            ' parameter, so renaming IdClienteSydeRel or sWHERE changes the message the service
            ' receives.
            Dim results() As Object = Me.Invoke("NumeroFilasClientesDireccionesVarias", New Object() {IdClienteSydeRel, sWHERE})
            ' The wrapped response yields a one-element array holding the return value. CType from
            ' Object uses VB's runtime conversion, so a Nothing item becomes 0 instead of
            ' throwing.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Arguments go in declared order, Integer then String, matching the synchronous method
        ''' that supplies the SOAP settings and the header.
        ''' </summary>
        Public Function BeginNumeroFilasClientesDireccionesVarias(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NumeroFilasClientesDireccionesVarias", New Object() {IdClienteSydeRel, sWHERE}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unlike the POS End methods, this one returns the value: EndInvoke either rethrows a
        ''' failure or yields the same one-element array as the synchronous call.
        ''' </summary>
        Public Function EndNumeroFilasClientesDireccionesVarias(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as user state; the count still arrives through the completion event.
        ''' </summary>
        Public Overloads Sub NumeroFilasClientesDireccionesVariasAsync(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String)
            Me.NumeroFilasClientesDireccionesVariasAsync(IdClienteSydeRel, sWHERE, Nothing)
        End Sub
        
        Public Overloads Sub NumeroFilasClientesDireccionesVariasAsync(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal userState As Object)
            ' The cached delegate is reused for every later count request on this instance.
            If (Me.NumeroFilasClientesDireccionesVariasOperationCompleted Is Nothing) Then
                Me.NumeroFilasClientesDireccionesVariasOperationCompleted = AddressOf Me.OnNumeroFilasClientesDireccionesVariasOperationCompleted
            End If
            ' The header member is read when the request is built, so changing
            ' VgeCredencialesUsuarioValue while a call is pending can affect which value is sent.
            Me.InvokeAsync("NumeroFilasClientesDireccionesVarias", New Object() {IdClienteSydeRel, sWHERE}, Me.NumeroFilasClientesDireccionesVariasOperationCompleted, userState)
        End Sub
        
        Private Sub OnNumeroFilasClientesDireccionesVariasOperationCompleted(ByVal arg As Object)
            ' Event args are built only when a handler is attached.
            If (Not (Me.NumeroFilasClientesDireccionesVariasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results passes the raw array from the library into the typed event args,
                ' together with the completion status; handlers should test Error and Cancelled
                ' before reading a result.
                RaiseEvent NumeroFilasClientesDireccionesVariasCompleted(Me, New NumeroFilasClientesDireccionesVariasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The same two attributes appear in the opposite order; attribute order has no effect, so
        ''' this behaves like the operation above.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NumeroFilasClientes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function NumeroFilasClientes(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String) As Long
            ' The header member is sent with this request and refreshed from the response, as with
            ' the other counting operation.
            Dim results() As Object = Me.Invoke("NumeroFilasClientes", New Object() {IdClienteSydeRel, sWHERE})
            ' Converts element zero to Long; for example, a returned 42 comes back as the Long 42.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Asynchronous start with the same argument order and header behaviour as the blocking
        ''' form.
        ''' </summary>
        Public Function BeginNumeroFilasClientes(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("NumeroFilasClientes", New Object() {IdClienteSydeRel, sWHERE}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any failure, otherwise unwraps element zero as Long.
        ''' </summary>
        Public Function EndNumeroFilasClientes(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing user state.
        ''' </summary>
        Public Overloads Sub NumeroFilasClientesAsync(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String)
            Me.NumeroFilasClientesAsync(IdClienteSydeRel, sWHERE, Nothing)
        End Sub
        
        Public Overloads Sub NumeroFilasClientesAsync(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal userState As Object)
            ' Creates the completion delegate once per instance.
            If (Me.NumeroFilasClientesOperationCompleted Is Nothing) Then
                Me.NumeroFilasClientesOperationCompleted = AddressOf Me.OnNumeroFilasClientesOperationCompleted
            End If
            ' Two arguments are packed in declared order for the wrapped request element.
            Me.InvokeAsync("NumeroFilasClientes", New Object() {IdClienteSydeRel, sWHERE}, Me.NumeroFilasClientesOperationCompleted, userState)
        End Sub
        
        Private Sub OnNumeroFilasClientesOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no handler is subscribed.
            If (Not (Me.NumeroFilasClientesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the raw results array and status to the typed event args.
                RaiseEvent NumeroFilasClientesCompleted(Me, New NumeroFilasClientesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes an Integer and a Long and returns a Long. The InOut credential header is sent with
        ''' the request and updated from the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PuntosClientes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PuntosClientes(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long) As Long
            ' The Integer and Long are boxed into the Object array; the serializer writes each one
            ' as an element named after its parameter.
            Dim results() As Object = Me.Invoke("PuntosClientes", New Object() {IdClienteSydeRel, lCliente})
            ' Unwraps the single returned value as Long.
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Begin form; the header member is read when the request is built.
        ''' </summary>
        Public Function BeginPuntosClientes(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PuntosClientes", New Object() {IdClienteSydeRel, lCliente}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows failures, then converts element zero to Long.
        ''' </summary>
        Public Function EndPuntosClientes(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as user state.
        ''' </summary>
        Public Overloads Sub PuntosClientesAsync(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long)
            Me.PuntosClientesAsync(IdClienteSydeRel, lCliente, Nothing)
        End Sub
        
        Public Overloads Sub PuntosClientesAsync(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long, ByVal userState As Object)
            ' The delegate is cached on first use.
            If (Me.PuntosClientesOperationCompleted Is Nothing) Then
                Me.PuntosClientesOperationCompleted = AddressOf Me.OnPuntosClientesOperationCompleted
            End If
            ' Returns at once; the value is delivered later through PuntosClientesCompleted.
            Me.InvokeAsync("PuntosClientes", New Object() {IdClienteSydeRel, lCliente}, Me.PuntosClientesOperationCompleted, userState)
        End Sub
        
        Private Sub OnPuntosClientesOperationCompleted(ByVal arg As Object)
            ' Builds event args only when a handler is present.
            If (Not (Me.PuntosClientesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the results array with the completion status.
                RaiseEvent PuntosClientesCompleted(Me, New PuntosClientesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same inputs as PuntosClientes but returns a Double, so the response element is read as a
        ''' floating value rather than an integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PuntosClientesImporte", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PuntosClientesImporte(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long) As Double
            ' Sends the same two arguments, in the same order, as PuntosClientes.
            Dim results() As Object = Me.Invoke("PuntosClientesImporte", New Object() {IdClienteSydeRel, lCliente})
            ' Converts element zero to Double; a Nothing item becomes 0.0 through VB's runtime
            ' conversion.
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Asynchronous start; the header and SOAP settings come from the synchronous method of the
        ''' same name.
        ''' </summary>
        Public Function BeginPuntosClientesImporte(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("PuntosClientesImporte", New Object() {IdClienteSydeRel, lCliente}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any failure, otherwise returns the Double from element zero.
        ''' </summary>
        Public Function EndPuntosClientesImporte(ByVal asyncResult As System.IAsyncResult) As Double
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing user state.
        ''' </summary>
        Public Overloads Sub PuntosClientesImporteAsync(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long)
            Me.PuntosClientesImporteAsync(IdClienteSydeRel, lCliente, Nothing)
        End Sub
        
        Public Overloads Sub PuntosClientesImporteAsync(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long, ByVal userState As Object)
            ' Creates the delegate once and keeps it for later calls.
            If (Me.PuntosClientesImporteOperationCompleted Is Nothing) Then
                Me.PuntosClientesImporteOperationCompleted = AddressOf Me.OnPuntosClientesImporteOperationCompleted
            End If
            ' Background call whose Double result reaches subscribers through the completion
            ' event.
            Me.InvokeAsync("PuntosClientesImporte", New Object() {IdClienteSydeRel, lCliente}, Me.PuntosClientesImporteOperationCompleted, userState)
        End Sub
        
        Private Sub OnPuntosClientesImporteOperationCompleted(ByVal arg As Object)
            ' The raise is skipped when no handler is attached.
            If (Not (Me.PuntosClientesImporteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw results and status to the typed args, which is how async callers
                ' receive the amount.
                RaiseEvent PuntosClientesImporteCompleted(Me, New PuntosClientesImporteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
