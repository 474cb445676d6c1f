' Client-side calls to a SOAP web service that close and check user sessions and run backup and
' database-compact jobs. Each operation comes in four forms: a blocking call, a Begin/End pair,
' and an event-based XxxAsync call whose reply reaches an XxxCompleted event through a private
' OnXxxOperationCompleted handler. Every form packs its arguments into an Object array in
' parameter order. It passes that array, together with the blocking method's own name, to the
' inherited Invoke, BeginInvoke or InvokeAsync. Each reply comes back as an Object array whose
' slot 0 is the Boolean result and slot 1 the returned sMsg, and the per-operation
' XxxOperationCompleted delegate fields are filled lazily on the first async call.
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
        ''' Completion callback that InvokeAsync runs for AutentificacionSydeRel. Every
        ''' OnXxxOperationCompleted below has the same shape. The arg is the
        ''' InvokeCompletedEventArgs that SoapHttpClientProtocol builds when the call ends, whether
        ''' it succeeded, faulted or was cancelled.
        ''' </summary>
        Private Sub OnAutentificacionSydeRelOperationCompleted(ByVal arg As Object)
            ' AutentificacionSydeRelCompletedEvent is the hidden delegate field VB creates for
            ' the event. Checking it first means the event arguments are never built when nobody
            ' has subscribed.
            If (Not (Me.AutentificacionSydeRelCompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync hands its completion callback an
                ' InvokeCompletedEventArgs boxed as Object; the parameter is typed Object only to
                ' fit the SendOrPostCallback delegate shape.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are passed through so a handler can tell a
                ' faulted or cancelled call from a real result and match it to the userState it
                ' supplied.
                RaiseEvent AutentificacionSydeRelCompleted(Me, New AutentificacionSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Invoke, BeginInvoke and InvokeAsync look up this attribute by the method name they are
        ''' given, so every form of this operation depends on this method keeping its name. With the
        ''' Wrapped parameter style each parameter name becomes an XML element name in the request,
        ''' so renaming strUsuario, strClave or sMsg changes the message the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CerrarSesionesAbiertasSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CerrarSesionesAbiertasSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByRef sMsg As String) As Boolean
            ' The string must match this method's own name rather than the SOAP action, and the
            ' array must follow the declared parameter order. sMsg is sent with whatever the
            ' caller holds because a ByRef parameter travels in both the request and the reply. A
            ' SOAP fault or transport error is thrown from here, so the two assignments below are
            ' then skipped and sMsg keeps its old value.
            Dim results() As Object = Me.Invoke("CerrarSesionesAbiertasSydeRel", New Object() {strUsuario, strClave, sMsg})
            ' results holds the return value first and then each ByRef parameter in declaration
            ' order; sMsg is the only ByRef one, so it is always slot 1.
            sMsg = CType(results(1),String)
            ' CType turns a Nothing slot into False instead of throwing, so an empty result reads
            ' as failure.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' sMsg is ByVal here because the returned value can only be read through
        ''' EndCerrarSesionesAbiertasSydeRel. The value passed here is only sent.
        ''' </summary>
        Public Function BeginCerrarSesionesAbiertasSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once while the request runs in the background. callback, if given, runs
            ' when the call ends, and asyncState comes back as the IAsyncResult's AsyncState.
            Return Me.BeginInvoke("CerrarSesionesAbiertasSydeRel", New Object() {strUsuario, strClave, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' asyncResult must come from BeginCerrarSesionesAbiertasSydeRel on this same proxy; if the
        ''' call is still running, this blocks until the reply arrives.
        ''' </summary>
        Public Function EndCerrarSesionesAbiertasSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' Any failure from the background call, including a SOAP fault, is rethrown here
            ' rather than from the Begin method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The sMsg the server sent back overwrites the caller's variable, whatever it held
            ' before.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completed event gives a handler nothing to tell
        ''' overlapping calls of this operation apart.
        ''' </summary>
        Public Overloads Sub CerrarSesionesAbiertasSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sMsg As String)
            Me.CerrarSesionesAbiertasSydeRelAsync(strUsuario, strClave, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' A non-null userState is the key the base class uses to track this pending call and the
        ''' value CancelAsync accepts, so it needs to differ from that of any other call still
        ''' pending on this proxy.
        ''' </summary>
        Public Overloads Sub CerrarSesionesAbiertasSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created once and cached in the field, and every later call of this
            ' operation reuses that same instance.
            If (Me.CerrarSesionesAbiertasSydeRelOperationCompleted Is Nothing) Then
                Me.CerrarSesionesAbiertasSydeRelOperationCompleted = AddressOf Me.OnCerrarSesionesAbiertasSydeRelOperationCompleted
            End If
            ' Same method-name and array-order rules as the blocking call. The result arrives
            ' later through OnCerrarSesionesAbiertasSydeRelOperationCompleted.
            Me.InvokeAsync("CerrarSesionesAbiertasSydeRel", New Object() {strUsuario, strClave, sMsg}, Me.CerrarSesionesAbiertasSydeRelOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per finished CerrarSesionesAbiertasSydeRelAsync call, posted through the
        ''' synchronization context captured when InvokeAsync started the call, which in a desktop
        ''' UI is the thread that made the call.
        ''' </summary>
        Private Sub OnCerrarSesionesAbiertasSydeRelOperationCompleted(ByVal arg As Object)
            ' With no subscriber the reply, including any error, is dropped without a trace.
            If (Not (Me.CerrarSesionesAbiertasSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args receive the same Results array layout as the blocking call: slot
                ' 0 the Boolean, slot 1 sMsg.
                RaiseEvent CerrarSesionesAbiertasSydeRelCompleted(Me, New CerrarSesionesAbiertasSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same Wrapped literal layout as the other operations; here the request carries the
        ''' elements strUsuario, strSessionID and sMsg, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SesionActiva", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SesionActiva(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As Boolean
            ' For example, SesionActiva("u", "s", msg) sends an array of three values, and the
            ' reply array has two: the Boolean answer and the server's sMsg.
            Dim results() As Object = Me.Invoke("SesionActiva", New Object() {strUsuario, strSessionID, sMsg})
            ' Slot 1 is sMsg even though sMsg is the third argument, because the reply lists only
            ' the return value and the ByRef parameters.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' sMsg is only sent here; the value the server returns can be read only through
        ''' EndSesionActiva.
        ''' </summary>
        Public Function BeginSesionActiva(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SesionActiva", New Object() {strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Call exactly once per BeginSesionActiva result; a fault from the background request is
        ''' thrown here.
        ''' </summary>
        Public Function EndSesionActiva(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that starts the call with a Nothing userState.
        ''' </summary>
        Public Overloads Sub SesionActivaAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            Me.SesionActivaAsync(strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is reported only through the SesionActivaCompleted event, never through a
        ''' return value.
        ''' </summary>
        Public Overloads Sub SesionActivaAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' The field is shared by every SesionActivaAsync call on this proxy and is assigned
            ' only while it is still Nothing.
            If (Me.SesionActivaOperationCompleted Is Nothing) Then
                Me.SesionActivaOperationCompleted = AddressOf Me.OnSesionActivaOperationCompleted
            End If
            Me.InvokeAsync("SesionActiva", New Object() {strUsuario, strSessionID, sMsg}, Me.SesionActivaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Same pattern as the other completion handlers, tied to SesionActivaCompleted.
        ''' </summary>
        Private Sub OnSesionActivaOperationCompleted(ByVal arg As Object)
            If (Not (Me.SesionActivaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The caller's userState comes back unchanged, so a handler can match this reply
                ' to the call that started it.
                RaiseEvent SesionActivaCompleted(Me, New SesionActivaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' iCliente and bCompleta are value types, so the request array below boxes them and the
        ''' server receives them as an int and a boolean element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridad", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RealizarCopiaSeguridad(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
            ' Array order is iCliente, bCompleta, sMsg, matching the parameters; swapping two
            ' entries would send values under the wrong element names.
            Dim results() As Object = Me.Invoke("RealizarCopiaSeguridad", New Object() {iCliente, bCompleta, sMsg})
            ' The server's message replaces the caller's sMsg only when the call returns normally.
            sMsg = CType(results(1),String)
            ' False from the server and a Nothing slot both come out as False here, so callers
            ' cannot tell the two apart from the return value alone.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the same three values as the blocking call, plus the callback and state used by
        ''' the IAsyncResult pattern.
        ''' </summary>
        Public Function BeginRealizarCopiaSeguridad(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RealizarCopiaSeguridad", New Object() {iCliente, bCompleta, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Decodes the reply array exactly as RealizarCopiaSeguridad does: slot 0 the Boolean, slot
        ''' 1 sMsg.
        ''' </summary>
        Public Function EndRealizarCopiaSeguridad(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Delegates to the four-argument overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String)
            Me.RealizarCopiaSeguridadAsync(iCliente, bCompleta, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The result and sMsg arrive later in RealizarCopiaSeguridadCompletedEventArgs, not
        ''' through this method's arguments.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.RealizarCopiaSeguridadOperationCompleted Is Nothing) Then
                Me.RealizarCopiaSeguridadOperationCompleted = AddressOf Me.OnRealizarCopiaSeguridadOperationCompleted
            End If
            ' The method name passed here must match RealizarCopiaSeguridad exactly, because
            ' InvokeAsync reads that method's SOAP attribute.
            Me.InvokeAsync("RealizarCopiaSeguridad", New Object() {iCliente, bCompleta, sMsg}, Me.RealizarCopiaSeguridadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RealizarCopiaSeguridadCompleted only if a handler is attached; otherwise the
        ''' outcome is discarded.
        ''' </summary>
        Private Sub OnRealizarCopiaSeguridadOperationCompleted(ByVal arg As Object)
            If (Not (Me.RealizarCopiaSeguridadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RealizarCopiaSeguridadCompleted(Me, New RealizarCopiaSeguridadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same iCliente and bCompleta pair as RealizarCopiaSeguridad, but under its own
        ''' SOAP action, so the server treats it as a separate operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CrearBaseDatosCompact", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CrearBaseDatosCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
            ' The request holds three values; the reply holds two, the Boolean and the returned
            ' sMsg.
            Dim results() As Object = Me.Invoke("CrearBaseDatosCompact", New Object() {iCliente, bCompleta, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Pair with EndCrearBaseDatosCompact; the asyncState value here is returned through
        ''' IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginCrearBaseDatosCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CrearBaseDatosCompact", New Object() {iCliente, bCompleta, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any failure of the background call before touching sMsg.
        ''' </summary>
        Public Function EndCrearBaseDatosCompact(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the call with a Nothing userState.
        ''' </summary>
        Public Overloads Sub CrearBaseDatosCompactAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String)
            Me.CrearBaseDatosCompactAsync(iCliente, bCompleta, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate field is created on first use and reused by later calls of this
        ''' operation.
        ''' </summary>
        Public Overloads Sub CrearBaseDatosCompactAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.CrearBaseDatosCompactOperationCompleted Is Nothing) Then
                Me.CrearBaseDatosCompactOperationCompleted = AddressOf Me.OnCrearBaseDatosCompactOperationCompleted
            End If
            Me.InvokeAsync("CrearBaseDatosCompact", New Object() {iCliente, bCompleta, sMsg}, Me.CrearBaseDatosCompactOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds CrearBaseDatosCompactCompletedEventArgs from the InvokeCompletedEventArgs that
        ''' InvokeAsync supplies.
        ''' </summary>
        Private Sub OnCrearBaseDatosCompactOperationCompleted(ByVal arg As Object)
            If (Not (Me.CrearBaseDatosCompactCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CrearBaseDatosCompactCompleted(Me, New CrearBaseDatosCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only operation here with four inputs; iNivel goes between bCompleta and sMsg in the
        ''' request, in that order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CumplimentarDatosCompact", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CumplimentarDatosCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal iNivel As Integer, ByRef sMsg As String) As Boolean
            ' For example, arguments (1, True, 2, msg) become the four-element array {1, True, 2,
            ' msg}, yet the reply array still has just two slots because only sMsg is ByRef.
            Dim results() As Object = Me.Invoke("CumplimentarDatosCompact", New Object() {iCliente, bCompleta, iNivel, sMsg})
            ' Slot 1 is sMsg, not iNivel; iNivel is passed ByVal and is not returned.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' iNivel must stay third in the array to line up with the attribute-driven parameter order
        ''' of the blocking method.
        ''' </summary>
        Public Function BeginCumplimentarDatosCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal iNivel As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CumplimentarDatosCompact", New Object() {iCliente, bCompleta, iNivel, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Same two-slot decoding as the blocking call, even though four values went out.
        ''' </summary>
        Public Function EndCumplimentarDatosCompact(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the five-argument overload.
        ''' </summary>
        Public Overloads Sub CumplimentarDatosCompactAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal iNivel As Integer, ByVal sMsg As String)
            Me.CumplimentarDatosCompactAsync(iCliente, bCompleta, iNivel, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Adding or reordering parameters here also requires the same change in the blocking
        ''' method, since InvokeAsync reads that method's signature by name.
        ''' </summary>
        Public Overloads Sub CumplimentarDatosCompactAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal iNivel As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.CumplimentarDatosCompactOperationCompleted Is Nothing) Then
                Me.CumplimentarDatosCompactOperationCompleted = AddressOf Me.OnCumplimentarDatosCompactOperationCompleted
            End If
            ' Results arrive through OnCumplimentarDatosCompactOperationCompleted on the captured
            ' synchronization context.
            Me.InvokeAsync("CumplimentarDatosCompact", New Object() {iCliente, bCompleta, iNivel, sMsg}, Me.CumplimentarDatosCompactOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CumplimentarDatosCompactCompleted when at least one handler is attached.
        ''' </summary>
        Private Sub OnCumplimentarDatosCompactOperationCompleted(ByVal arg As Object)
            If (Not (Me.CumplimentarDatosCompactCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CumplimentarDatosCompactCompleted(Me, New CumplimentarDatosCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only operation here with a single value input, so the request carries just iCliente and
        ''' sMsg.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CompactarDatosCompact", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CompactarDatosCompact(ByVal iCliente As Integer, ByRef sMsg As String) As Boolean
            ' Two-element request array, {iCliente, sMsg}; the reply is again {Boolean, sMsg}.
            Dim results() As Object = Me.Invoke("CompactarDatosCompact", New Object() {iCliente, sMsg})
            ' sMsg is the only ByRef parameter, so its returned value sits in slot 1 here as in
            ' every other operation.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes two values plus the callback and state of the IAsyncResult pattern.
        ''' </summary>
        Public Function BeginCompactarDatosCompact(ByVal iCliente As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CompactarDatosCompact", New Object() {iCliente, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the reply if it has not arrived, then decodes slots 0 and 1.
        ''' </summary>
        Public Function EndCompactarDatosCompact(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the call with a Nothing userState.
        ''' </summary>
        Public Overloads Sub CompactarDatosCompactAsync(ByVal iCliente As Integer, ByVal sMsg As String)
            Me.CompactarDatosCompactAsync(iCliente, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' A non-null userState must be unique among this proxy's pending calls.
        ''' </summary>
        Public Overloads Sub CompactarDatosCompactAsync(ByVal iCliente As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.CompactarDatosCompactOperationCompleted Is Nothing) Then
                Me.CompactarDatosCompactOperationCompleted = AddressOf Me.OnCompactarDatosCompactOperationCompleted
            End If
            ' The array here has two elements to match CompactarDatosCompact's two parameters.
            Me.InvokeAsync("CompactarDatosCompact", New Object() {iCliente, sMsg}, Me.CompactarDatosCompactOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base class's completion arguments into CompactarDatosCompactCompletedEventArgs
        ''' and raises the event.
        ''' </summary>
        Private Sub OnCompactarDatosCompactOperationCompleted(ByVal arg As Object)
            If (Not (Me.CompactarDatosCompactCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CompactarDatosCompactCompleted(Me, New CompactarDatosCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same parameter list as RealizarCopiaSeguridad but a different SOAP action, so it reaches
        ''' a different operation on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridadCompact", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RealizarCopiaSeguridadCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
            ' Request {iCliente, bCompleta, sMsg}; reply {Boolean, sMsg}.
            Dim results() As Object = Me.Invoke("RealizarCopiaSeguridadCompact", New Object() {iCliente, bCompleta, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Pair with EndRealizarCopiaSeguridadCompact on this same proxy instance.
        ''' </summary>
        Public Function BeginRealizarCopiaSeguridadCompact(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RealizarCopiaSeguridadCompact", New Object() {iCliente, bCompleta, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Any fault from the background request is thrown here.
        ''' </summary>
        Public Function EndRealizarCopiaSeguridadCompact(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload with a Nothing userState.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadCompactAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String)
            Me.RealizarCopiaSeguridadCompactAsync(iCliente, bCompleta, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is cached in its field on first use.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadCompactAsync(ByVal iCliente As Integer, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.RealizarCopiaSeguridadCompactOperationCompleted Is Nothing) Then
                Me.RealizarCopiaSeguridadCompactOperationCompleted = AddressOf Me.OnRealizarCopiaSeguridadCompactOperationCompleted
            End If
            Me.InvokeAsync("RealizarCopiaSeguridadCompact", New Object() {iCliente, bCompleta, sMsg}, Me.RealizarCopiaSeguridadCompactOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RealizarCopiaSeguridadCompactCompleted only if something is subscribed.
        ''' </summary>
        Private Sub OnRealizarCopiaSeguridadCompactOperationCompleted(ByVal arg As Object)
            If (Not (Me.RealizarCopiaSeguridadCompactCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RealizarCopiaSeguridadCompactCompleted(Me, New RealizarCopiaSeguridadCompactCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Identifies the target by the string sNumSerie rather than the integer iCliente, so on
        ''' the wire the first element is named sNumSerie.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridadCompactStandard", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RealizarCopiaSeguridadCompactStandard(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
            ' sNumSerie is sent as given, so a Nothing string goes into the request as a missing
            ' or nil value rather than an empty one.
            Dim results() As Object = Me.Invoke("RealizarCopiaSeguridadCompactStandard", New Object() {sNumSerie, bCompleta, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Takes the same three values as the blocking call.
        ''' </summary>
        Public Function BeginRealizarCopiaSeguridadCompactStandard(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RealizarCopiaSeguridadCompactStandard", New Object() {sNumSerie, bCompleta, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Decodes the reply exactly like the blocking call.
        ''' </summary>
        Public Function EndRealizarCopiaSeguridadCompactStandard(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the call with a Nothing userState.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadCompactStandardAsync(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByVal sMsg As String)
            Me.RealizarCopiaSeguridadCompactStandardAsync(sNumSerie, bCompleta, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is reported through RealizarCopiaSeguridadCompactStandardCompleted.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadCompactStandardAsync(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.RealizarCopiaSeguridadCompactStandardOperationCompleted Is Nothing) Then
                Me.RealizarCopiaSeguridadCompactStandardOperationCompleted = AddressOf Me.OnRealizarCopiaSeguridadCompactStandardOperationCompleted
            End If
            Me.InvokeAsync("RealizarCopiaSeguridadCompactStandard", New Object() {sNumSerie, bCompleta, sMsg}, Me.RealizarCopiaSeguridadCompactStandardOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Copies Results, Error, Cancelled and UserState into the operation's own event args.
        ''' </summary>
        Private Sub OnRealizarCopiaSeguridadCompactStandardOperationCompleted(ByVal arg As Object)
            If (Not (Me.RealizarCopiaSeguridadCompactStandardCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RealizarCopiaSeguridadCompactStandardCompleted(Me, New RealizarCopiaSeguridadCompactStandardCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same sNumSerie, bCompleta, sMsg signature as RealizarCopiaSeguridadCompactStandard but a
        ''' separate SOAP action, so only the action and the name string set the two apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RealizarCopiaSeguridadCentral", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RealizarCopiaSeguridadCentral(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByRef sMsg As String) As Boolean
            ' The name string must stay identical to this method's name for Invoke to find its
            ' attribute.
            Dim results() As Object = Me.Invoke("RealizarCopiaSeguridadCentral", New Object() {sNumSerie, bCompleta, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The IAsyncResult returned here is what EndRealizarCopiaSeguridadCentral needs.
        ''' </summary>
        Public Function BeginRealizarCopiaSeguridadCentral(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RealizarCopiaSeguridadCentral", New Object() {sNumSerie, bCompleta, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the reply is in if needed, then rethrows any fault or decodes slots 0 and
        ''' 1.
        ''' </summary>
        Public Function EndRealizarCopiaSeguridadCentral(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadCentralAsync(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByVal sMsg As String)
            Me.RealizarCopiaSeguridadCentralAsync(sNumSerie, bCompleta, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' As with every operation here, the delegate field is assigned only while it is still
        ''' Nothing.
        ''' </summary>
        Public Overloads Sub RealizarCopiaSeguridadCentralAsync(ByVal sNumSerie As String, ByVal bCompleta As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.RealizarCopiaSeguridadCentralOperationCompleted Is Nothing) Then
                Me.RealizarCopiaSeguridadCentralOperationCompleted = AddressOf Me.OnRealizarCopiaSeguridadCentralOperationCompleted
            End If
            Me.InvokeAsync("RealizarCopiaSeguridadCentral", New Object() {sNumSerie, bCompleta, sMsg}, Me.RealizarCopiaSeguridadCentralOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises RealizarCopiaSeguridadCentralCompleted when at least one handler is attached;
        ''' otherwise the outcome is dropped.
        ''' </summary>
        Private Sub OnRealizarCopiaSeguridadCentralOperationCompleted(ByVal arg As Object)
            If (Not (Me.RealizarCopiaSeguridadCentralCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RealizarCopiaSeguridadCentralCompleted(Me, New RealizarCopiaSeguridadCentralCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
