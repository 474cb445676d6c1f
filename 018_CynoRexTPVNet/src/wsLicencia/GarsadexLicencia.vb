' Calls a remote SOAP licensing service. Each operation sends one serial-number string and turns
' the single returned value into a Boolean, String or Integer. Every operation can be called in a
' blocking way through Invoke, or as a Begin/End pair built on BeginInvoke and EndInvoke. Every
' operation except MensajeUsuario also has an event-based ...Async method, whose completion goes
' through a private handler that raises a ...Completed event. The SOAP attribute on each blocking
' method gives the action and namespaces used by every call style. The method name passed as a
' string in each call must match that function's name, or the call cannot find its metadata.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsLicencia
    
    Partial Public Class VgeLicencia
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloFranquicia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloFranquicia(ByVal sNumeroDeSerie As String) As Boolean
            ' Invoke looks up this function's SOAP metadata by the name "ModuloFranquicia" and
            ' serializes the argument array in order. Because the parameter style is Wrapped, the
            ' parameter name becomes the XML element name, so renaming sNumeroDeSerie changes what
            ' is sent to the server. A SOAP fault or HTTP failure is thrown from here to the
            ' caller.
            Dim results() As Object = Me.Invoke("ModuloFranquicia", New Object() {sNumeroDeSerie})
            ' The response holds one return value at index 0. If the service returns nothing,
            ' CType of Nothing to Boolean gives False, so an empty answer reads as "module not
            ' enabled".
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloFranquicia(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The returned IAsyncResult must later be
            ' passed to EndModuloFranquicia to get the value and to surface any exception. The
            ' callback and asyncState are handed to the library unchanged.
            Return Me.BeginInvoke("ModuloFranquicia", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloFranquicia(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke blocks until the request started by BeginModuloFranquicia finishes, and
            ' rethrows any fault it produced. Passing an IAsyncResult from a different Begin call
            ' does not match this operation's result shape.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The conversion is the same as in the blocking call: index 0 holds the only return
            ' value, and a missing value becomes False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloFranquiciaAsync(ByVal sNumeroDeSerie As String)
            ' Passes Nothing as userState, so handlers cannot tell concurrent calls of this
            ' operation apart by their UserState.
            Me.ModuloFranquiciaAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloFranquiciaAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' The completion delegate is created on the first event-based call and then stored, so
            ' each later call reuses one delegate instead of allocating a new one.
            If (Me.ModuloFranquiciaOperationCompleted Is Nothing) Then
                Me.ModuloFranquiciaOperationCompleted = AddressOf Me.OnModuloFranquiciaOperationCompleted
            End If
            ' InvokeAsync returns at once. When the request ends, it calls the stored delegate
            ' with an InvokeCompletedEventArgs, posted through the SynchronizationContext captured
            ' at call time, which for a UI thread means the handler runs on that thread. userState
            ' travels back untouched.
            Me.InvokeAsync("ModuloFranquicia", New Object() {sNumeroDeSerie}, Me.ModuloFranquiciaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the library's generic completion callback to the typed ModuloFranquiciaCompleted
        ''' event. It runs once per finished ModuloFranquiciaAsync call.
        ''' </summary>
        Private Sub OnModuloFranquiciaOperationCompleted(ByVal arg As Object)
            ' ModuloFranquiciaCompletedEvent is the delegate field Visual Basic creates behind the
            ' event. If no handler is attached, the result, and any error it carries, is dropped
            ' without notice.
            If (Not (Me.ModuloFranquiciaCompletedEvent) Is Nothing) Then
                ' InvokeAsync always passes an InvokeCompletedEventArgs to this callback, so the
                ' cast holds for calls started by ModuloFranquiciaAsync.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array, Error, Cancelled and UserState are copied into the typed args
                ' as they are. A failed call still raises the event, with Error set, rather than
                ' throwing.
                RaiseEvent ModuloFranquiciaCompleted(Me, New ModuloFranquiciaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloTerminales", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloTerminales(ByVal sNumeroDeSerie As String) As Boolean
            ' Same blocking pattern as ModuloFranquicia, for the "ModuloTerminales" operation. The
            ' string must equal this function's name for Invoke to find the matching SOAP
            ' attribute.
            Dim results() As Object = Me.Invoke("ModuloTerminales", New Object() {sNumeroDeSerie})
            ' A Nothing result converts to False, so a missing answer reads as the terminals
            ' module being off.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloTerminales(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here is the only handle for collecting the result through
            ' EndModuloTerminales.
            Return Me.BeginInvoke("ModuloTerminales", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloTerminales(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Rethrows any fault from the asynchronous call, so callers of the Begin/End pair must
            ' handle exceptions here, not in BeginModuloTerminales.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloTerminalesAsync(ByVal sNumeroDeSerie As String)
            ' Delegates to the two-argument overload with no user state.
            Me.ModuloTerminalesAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloTerminalesAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Lazy, reused delegate for this operation only. Each operation keeps its own field,
            ' so completions of different operations never share a handler.
            If (Me.ModuloTerminalesOperationCompleted Is Nothing) Then
                Me.ModuloTerminalesOperationCompleted = AddressOf Me.OnModuloTerminalesOperationCompleted
            End If
            ' Completion is reported only through ModuloTerminalesCompleted. Nothing is returned
            ' to the caller of this method.
            Me.InvokeAsync("ModuloTerminales", New Object() {sNumeroDeSerie}, Me.ModuloTerminalesOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloTerminalesOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the completion, including any error, is silently discarded.
            If (Not (Me.ModuloTerminalesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw completion data in the typed args for ModuloTerminalesCompleted.
                RaiseEvent ModuloTerminalesCompleted(Me, New ModuloTerminalesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloPromociones", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloPromociones(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloPromociones". Parameter and SOAP action names must stay in
            ' step with the server contract, because both are part of the wire message.
            Dim results() As Object = Me.Invoke("ModuloPromociones", New Object() {sNumeroDeSerie})
            ' Index 0 is the single return value; a Nothing reply becomes False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloPromociones(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start; pair it with EndModuloPromociones using the returned
            ' IAsyncResult.
            Return Me.BeginInvoke("ModuloPromociones", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloPromociones(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Waits for completion if needed and rethrows any fault from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloPromocionesAsync(ByVal sNumeroDeSerie As String)
            ' Convenience overload without user state.
            Me.ModuloPromocionesAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloPromocionesAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' The delegate is created once per proxy instance and kept for later
            ' ModuloPromocionesAsync calls.
            If (Me.ModuloPromocionesOperationCompleted Is Nothing) Then
                Me.ModuloPromocionesOperationCompleted = AddressOf Me.OnModuloPromocionesOperationCompleted
            End If
            ' The call returns immediately, and the outcome arrives through
            ' OnModuloPromocionesOperationCompleted.
            Me.InvokeAsync("ModuloPromociones", New Object() {sNumeroDeSerie}, Me.ModuloPromocionesOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloPromocionesOperationCompleted(ByVal arg As Object)
            ' The event is raised only when at least one handler is attached.
            If (Not (Me.ModuloPromocionesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through, so handlers must check them before
                ' reading the result.
                RaiseEvent ModuloPromocionesCompleted(Me, New ModuloPromocionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloCRM", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloCRM(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloCRM". It throws on transport or SOAP failure, like the
            ' other blocking calls.
            Dim results() As Object = Me.Invoke("ModuloCRM", New Object() {sNumeroDeSerie})
            ' A Nothing reply becomes False through CType.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloCRM(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts "ModuloCRM" asynchronously; collect the value with EndModuloCRM.
            Return Me.BeginInvoke("ModuloCRM", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloCRM(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Blocks until finished and rethrows any error from the asynchronous request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloCRMAsync(ByVal sNumeroDeSerie As String)
            ' Forwards with a Nothing userState.
            Me.ModuloCRMAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloCRMAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' One cached completion delegate for ModuloCRM, shared by every ModuloCRMAsync call on
            ' this instance.
            If (Me.ModuloCRMOperationCompleted Is Nothing) Then
                Me.ModuloCRMOperationCompleted = AddressOf Me.OnModuloCRMOperationCompleted
            End If
            ' The result is reported through ModuloCRMCompleted on the captured synchronization
            ' context.
            Me.InvokeAsync("ModuloCRM", New Object() {sNumeroDeSerie}, Me.ModuloCRMOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloCRMOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the outcome is ignored.
            If (Not (Me.ModuloCRMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the generic completion data into ModuloCRMCompletedEventArgs.
                RaiseEvent ModuloCRMCompleted(Me, New ModuloCRMCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloPLS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloPLS(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloPLS", with the same serial-number argument and Boolean
            ' reply as the other module checks.
            Dim results() As Object = Me.Invoke("ModuloPLS", New Object() {sNumeroDeSerie})
            ' An empty reply converts to False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloPLS(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start for "ModuloPLS"; EndModuloPLS finishes it.
            Return Me.BeginInvoke("ModuloPLS", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloPLS(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Rethrows any fault raised while the request ran in the background.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloPLSAsync(ByVal sNumeroDeSerie As String)
            ' Forwards to the overload that takes user state, with Nothing.
            Me.ModuloPLSAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloPLSAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' The completion delegate is built on first use and reused afterwards.
            If (Me.ModuloPLSOperationCompleted Is Nothing) Then
                Me.ModuloPLSOperationCompleted = AddressOf Me.OnModuloPLSOperationCompleted
            End If
            ' Non-blocking; the reply is delivered by the ModuloPLSCompleted event.
            Me.InvokeAsync("ModuloPLS", New Object() {sNumeroDeSerie}, Me.ModuloPLSOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloPLSOperationCompleted(ByVal arg As Object)
            ' Without subscribers the completion is not reported anywhere.
            If (Not (Me.ModuloPLSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation reach handlers through the args, not as exceptions.
                RaiseEvent ModuloPLSCompleted(Me, New ModuloPLSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloFidelizacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloFidelizacion(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloFidelizacion"; it follows the same rules for names and
            ' wrapped parameters.
            Dim results() As Object = Me.Invoke("ModuloFidelizacion", New Object() {sNumeroDeSerie})
            ' A Nothing reply becomes False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloFidelizacion(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin half of the IAsyncResult pair for "ModuloFidelizacion".
            Return Me.BeginInvoke("ModuloFidelizacion", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloFidelizacion(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' End half: waits for the request and rethrows its fault, if any.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloFidelizacionAsync(ByVal sNumeroDeSerie As String)
            ' Calls the full overload with no user state.
            Me.ModuloFidelizacionAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloFidelizacionAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Cached per-operation delegate, created only when first needed.
            If (Me.ModuloFidelizacionOperationCompleted Is Nothing) Then
                Me.ModuloFidelizacionOperationCompleted = AddressOf Me.OnModuloFidelizacionOperationCompleted
            End If
            ' Returns immediately; the completion goes to OnModuloFidelizacionOperationCompleted.
            Me.InvokeAsync("ModuloFidelizacion", New Object() {sNumeroDeSerie}, Me.ModuloFidelizacionOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloFidelizacionOperationCompleted(ByVal arg As Object)
            ' Completion is dropped when ModuloFidelizacionCompleted has no handlers.
            If (Not (Me.ModuloFidelizacionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds the typed event args from the raw completion data.
                RaiseEvent ModuloFidelizacionCompleted(Me, New ModuloFidelizacionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloGeneradorInformes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloGeneradorInformes(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloGeneradorInformes". The string must equal the function name
            ' for the metadata lookup.
            Dim results() As Object = Me.Invoke("ModuloGeneradorInformes", New Object() {sNumeroDeSerie})
            ' A missing return value becomes False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloGeneradorInformes(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request in the background; use EndModuloGeneradorInformes with the result
            ' handle.
            Return Me.BeginInvoke("ModuloGeneradorInformes", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloGeneradorInformes(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Rethrows any failure of the background request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloGeneradorInformesAsync(ByVal sNumeroDeSerie As String)
            ' Overload without user state.
            Me.ModuloGeneradorInformesAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloGeneradorInformesAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Delegate created lazily and kept for later calls of this operation.
            If (Me.ModuloGeneradorInformesOperationCompleted Is Nothing) Then
                Me.ModuloGeneradorInformesOperationCompleted = AddressOf Me.OnModuloGeneradorInformesOperationCompleted
            End If
            ' The result comes back through ModuloGeneradorInformesCompleted.
            Me.InvokeAsync("ModuloGeneradorInformes", New Object() {sNumeroDeSerie}, Me.ModuloGeneradorInformesOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloGeneradorInformesOperationCompleted(ByVal arg As Object)
            ' No handler means the outcome is silently lost.
            If (Not (Me.ModuloGeneradorInformesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed on to handlers unchanged.
                RaiseEvent ModuloGeneradorInformesCompleted(Me, New ModuloGeneradorInformesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloPrestaShop", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloPrestaShop(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloPrestaShop", returning the service's Boolean answer.
            Dim results() As Object = Me.Invoke("ModuloPrestaShop", New Object() {sNumeroDeSerie})
            ' A Nothing reply converts to False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloPrestaShop(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start; pair it with EndModuloPrestaShop.
            Return Me.BeginInvoke("ModuloPrestaShop", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloPrestaShop(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Blocks until done and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloPrestaShopAsync(ByVal sNumeroDeSerie As String)
            ' Forwards with Nothing as userState.
            Me.ModuloPrestaShopAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloPrestaShopAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' One delegate per operation, created on first use.
            If (Me.ModuloPrestaShopOperationCompleted Is Nothing) Then
                Me.ModuloPrestaShopOperationCompleted = AddressOf Me.OnModuloPrestaShopOperationCompleted
            End If
            ' Non-blocking; ModuloPrestaShopCompleted reports the reply.
            Me.InvokeAsync("ModuloPrestaShop", New Object() {sNumeroDeSerie}, Me.ModuloPrestaShopOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloPrestaShopOperationCompleted(ByVal arg As Object)
            ' Without subscribers, the completion is discarded.
            If (Not (Me.ModuloPrestaShopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data for typed handlers.
                RaiseEvent ModuloPrestaShopCompleted(Me, New ModuloPrestaShopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloTEF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloTEF(ByVal sNumeroDeSerie As String) As Boolean
            ' Blocking call for "ModuloTEF"; a failure surfaces as an exception here.
            Dim results() As Object = Me.Invoke("ModuloTEF", New Object() {sNumeroDeSerie})
            ' A Nothing reply becomes False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginModuloTEF(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin half for "ModuloTEF"; EndModuloTEF collects the Boolean.
            Return Me.BeginInvoke("ModuloTEF", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndModuloTEF(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Rethrows errors from the background request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ModuloTEFAsync(ByVal sNumeroDeSerie As String)
            ' Overload without user state.
            Me.ModuloTEFAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ModuloTEFAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Lazily created delegate, reused for each later ModuloTEFAsync call.
            If (Me.ModuloTEFOperationCompleted Is Nothing) Then
                Me.ModuloTEFOperationCompleted = AddressOf Me.OnModuloTEFOperationCompleted
            End If
            ' The reply arrives through ModuloTEFCompleted.
            Me.InvokeAsync("ModuloTEF", New Object() {sNumeroDeSerie}, Me.ModuloTEFOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloTEFOperationCompleted(ByVal arg As Object)
            ' The event is raised only when a handler is attached.
            If (Not (Me.ModuloTEFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the raw results plus error and cancellation flags.
                RaiseEvent ModuloTEFCompleted(Me, New ModuloTEFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TipoLicencia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TipoLicencia(ByVal sNumeroDeSerie As String) As String
            ' Blocking call for "TipoLicencia". Unlike the module checks, it returns text.
            Dim results() As Object = Me.Invoke("TipoLicencia", New Object() {sNumeroDeSerie})
            ' CType of Nothing to String stays Nothing, so callers must handle a Nothing license
            ' type rather than expect an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTipoLicencia(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin half for "TipoLicencia"; EndTipoLicencia returns the string.
            Return Me.BeginInvoke("TipoLicencia", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTipoLicencia(ByVal asyncResult As System.IAsyncResult) As String
            ' Rethrows any fault from the background call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A missing reply yields Nothing, as in the blocking version.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TipoLicenciaAsync(ByVal sNumeroDeSerie As String)
            ' Forwards with no user state.
            Me.TipoLicenciaAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TipoLicenciaAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Cached delegate for TipoLicencia completions.
            If (Me.TipoLicenciaOperationCompleted Is Nothing) Then
                Me.TipoLicenciaOperationCompleted = AddressOf Me.OnTipoLicenciaOperationCompleted
            End If
            ' Non-blocking; the string reaches handlers of TipoLicenciaCompleted.
            Me.InvokeAsync("TipoLicencia", New Object() {sNumeroDeSerie}, Me.TipoLicenciaOperationCompleted, userState)
        End Sub
        
        Private Sub OnTipoLicenciaOperationCompleted(ByVal arg As Object)
            ' Completion is ignored when nothing is subscribed.
            If (Not (Me.TipoLicenciaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args carry the results array, so the string sits at index 0.
                RaiseEvent TipoLicenciaCompleted(Me, New TipoLicenciaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DiasSinLicencia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DiasSinLicencia(ByVal sNumeroDeSerie As String) As Integer
            ' Blocking call for "DiasSinLicencia", returning a whole number of days.
            Dim results() As Object = Me.Invoke("DiasSinLicencia", New Object() {sNumeroDeSerie})
            ' CType of Nothing to Integer gives 0, so an empty reply cannot be told apart from a
            ' real value of 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginDiasSinLicencia(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin half for "DiasSinLicencia"; collect the count with EndDiasSinLicencia.
            Return Me.BeginInvoke("DiasSinLicencia", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDiasSinLicencia(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Waits for the request and rethrows its fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A Nothing reply becomes 0, as in the blocking call.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DiasSinLicenciaAsync(ByVal sNumeroDeSerie As String)
            ' Overload without user state.
            Me.DiasSinLicenciaAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DiasSinLicenciaAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Delegate built on first use and reused.
            If (Me.DiasSinLicenciaOperationCompleted Is Nothing) Then
                Me.DiasSinLicenciaOperationCompleted = AddressOf Me.OnDiasSinLicenciaOperationCompleted
            End If
            ' The count is delivered through DiasSinLicenciaCompleted.
            Me.InvokeAsync("DiasSinLicencia", New Object() {sNumeroDeSerie}, Me.DiasSinLicenciaOperationCompleted, userState)
        End Sub
        
        Private Sub OnDiasSinLicenciaOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completion and any error are dropped.
            If (Not (Me.DiasSinLicenciaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data in DiasSinLicenciaCompletedEventArgs.
                RaiseEvent DiasSinLicenciaCompleted(Me, New DiasSinLicenciaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MensajeUsuario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MensajeUsuario(ByVal sNumeroDeSerie As String) As String
            ' Blocking call for "MensajeUsuario", returning text from the service. This operation
            ' can be called only this way or through the Begin/End pair.
            Dim results() As Object = Me.Invoke("MensajeUsuario", New Object() {sNumeroDeSerie})
            ' A Nothing reply stays Nothing, so callers should check it before showing or
            ' measuring the message.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginMensajeUsuario(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin half for "MensajeUsuario"; EndMensajeUsuario collects the string.
            Return Me.BeginInvoke("MensajeUsuario", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndMensajeUsuario(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the request ends and rethrows any fault it raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The single return value is at index 0; Nothing passes through unchanged.
            Return CType(results(0),String)
        End Function
        
    End Class
    
End Namespace
