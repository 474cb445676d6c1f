' Client-side calls that fetch lookup records such as suppliers, alternative suppliers, transport
' agencies, account concepts, departments, currencies, languages, groups and countries from a
' remote SOAP service, each answered with a DataSet plus a message string. Most operations come in
' up to three forms: a blocking call through Invoke, a Begin/End pair through BeginInvoke and
' EndInvoke, and an event-based Async overload that goes through InvokeAsync and later raises a
' Completed event from a private callback. Every request carries IdClienteSydeRel first and the
' current sMsg last. In every reply the DataSet is at index 0 and the returned message at index 1.
' Each operation caches its callback delegate in a field on first use, and later async calls on
' the same instance reuse it.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace web
Partial Public Class VgeServicios
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Starts the request without blocking and returns at once. The outcome arrives later through
    ''' ObtenerTiposDeRepartoCompleted, and userState comes back in the event args so a caller can
    ''' match overlapping requests. sMsg is only sent here; any message the service returns has to
    ''' be read from the event args.
    ''' </summary>
    Public Overloads Sub ObtenerTiposDeRepartoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        ' The completion delegate is created only on the first async call and then kept in the
        ' field, so later calls on this instance reuse it instead of building a new one.
        If (Me.ObtenerTiposDeRepartoOperationCompleted Is Nothing) Then
            Me.ObtenerTiposDeRepartoOperationCompleted = AddressOf Me.OnObtenerTiposDeRepartoOperationCompleted
        End If
        ' The array order (client id, code, message) must match the parameter order the service
        ' expects. The cached delegate runs once the response, an error or a cancellation comes
        ' back.
        Me.InvokeAsync("ObtenerTiposDeReparto", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTiposDeRepartoOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Receives the InvokeCompletedEventArgs the base class builds when an InvokeAsync call ends,
    ''' whether it succeeded, failed or was cancelled.
    ''' </summary>
    Private Sub OnObtenerTiposDeRepartoOperationCompleted(ByVal arg As Object)
        ' With no subscriber nothing is raised, so the results and any error of that call are
        ' simply discarded.
        If (Not (Me.ObtenerTiposDeRepartoCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are forwarded unchanged. This lets handlers
            ' tell a failed or cancelled call from a completed one.
            RaiseEvent ObtenerTiposDeRepartoCompleted(Me, New ObtenerTiposDeRepartoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' The credentials header is sent with the request. Because it is InOut, it is also read back
    ''' from the response into the same member, so a value the service returns replaces the one the
    ''' proxy holds for later calls. Wrapped literal style puts the parameters as child elements of
    ''' one element named after the operation.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerProveedor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerProveedor(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByRef sMsg As String) As DataSet
        ' sMsg is in the request array, so the ByRef message travels both ways: the caller's text
        ' goes out and the service's text comes back. The reply holds two entries, the DataSet and
        ' the message.
        Dim results() As Object = Me.Invoke("ObtenerProveedor", New Object() {IdClienteSydeRel, CodigoDeProveedor, sMsg})
        ' The caller's sMsg changes only after Invoke returns. If the call throws, it keeps its
        ' previous value.
        sMsg = CType(results(1), String)
        ' If results(0) is Nothing, CType returns Nothing rather than throwing, so callers can
        ' receive a null DataSet.
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' First half of the IAsyncResult pattern. sMsg is input only here, and the reply message is
    ''' returned by EndObtenerProveedor. callback fires when the response arrives, and asyncState is
    ''' exposed on the returned IAsyncResult.
    ''' </summary>
    Public Function BeginObtenerProveedor(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerProveedor", New Object() {IdClienteSydeRel, CodigoDeProveedor, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Needs the IAsyncResult from BeginObtenerProveedor. EndInvoke waits for the call to finish
    ''' and rethrows any exception the request hit, so the assignments below run only on success.
    ''' </summary>
    Public Function EndObtenerProveedor(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Same index layout as the blocking call: index 1 is the message, index 0 the DataSet.
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Passes Nothing as userState. Completions of overlapping calls made through this overload
    ''' therefore carry no state to tell them apart.
    ''' </summary>
    Public Overloads Sub ObtenerProveedorAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sMsg As String)
        Me.ObtenerProveedorAsync(IdClienteSydeRel, CodigoDeProveedor, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' Uses the same one-time delegate caching as the other Async methods. The DataSet and message
    ''' surface only through ObtenerProveedorCompleted, never through the sMsg argument.
    ''' </summary>
    Public Overloads Sub ObtenerProveedorAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerProveedorOperationCompleted Is Nothing) Then
            Me.ObtenerProveedorOperationCompleted = AddressOf Me.OnObtenerProveedorOperationCompleted
        End If
        ' The order IdClienteSydeRel, CodigoDeProveedor, sMsg mirrors the blocking call, so all
        ' three paths send an identical request.
        Me.InvokeAsync("ObtenerProveedor", New Object() {IdClienteSydeRel, CodigoDeProveedor, sMsg}, Me.ObtenerProveedorOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerProveedorOperationCompleted(ByVal arg As Object)
        ' Without a handler the event is not raised. A failed call then goes unnoticed because the
        ' error lives only in the event args.
        If (Not (Me.ObtenerProveedorCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerProveedorCompleted(Me, New ObtenerProveedorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Same header and wrapping as ObtenerProveedor, but the request adds sArticulo between the
    ''' supplier code and the message.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerProveedorAlternativo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerProveedorAlternativo(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sArticulo As String, ByRef sMsg As String) As DataSet
        ' Four values go out (client id, supplier code, article, message), but the reply still has
        ' two entries, so results(1) is the message and not the article.
        Dim results() As Object = Me.Invoke("ObtenerProveedorAlternativo", New Object() {IdClienteSydeRel, CodigoDeProveedor, sArticulo, sMsg})
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Mirrors the blocking signature except that sMsg is ByVal. The returned message is only
    ''' available from EndObtenerProveedorAlternativo.
    ''' </summary>
    Public Function BeginObtenerProveedorAlternativo(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sArticulo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerProveedorAlternativo", New Object() {IdClienteSydeRel, CodigoDeProveedor, sArticulo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Call only once per IAsyncResult from BeginObtenerProveedorAlternativo. Any exception from
    ''' the request is rethrown here before sMsg is touched.
    ''' </summary>
    Public Function EndObtenerProveedorAlternativo(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Forwards to the five-argument overload with no user state.
    ''' </summary>
    Public Overloads Sub ObtenerProveedorAlternativoAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sArticulo As String, ByVal sMsg As String)
        Me.ObtenerProveedorAlternativoAsync(IdClienteSydeRel, CodigoDeProveedor, sArticulo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' The delegate field is filled once, and every later async call on this instance shares it.
    ''' </summary>
    Public Overloads Sub ObtenerProveedorAlternativoAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sArticulo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerProveedorAlternativoOperationCompleted Is Nothing) Then
            Me.ObtenerProveedorAlternativoOperationCompleted = AddressOf Me.OnObtenerProveedorAlternativoOperationCompleted
        End If
        ' sArticulo sits third in the array, matching the order used by the blocking and Begin
        ' paths.
        Me.InvokeAsync("ObtenerProveedorAlternativo", New Object() {IdClienteSydeRel, CodigoDeProveedor, sArticulo, sMsg}, Me.ObtenerProveedorAlternativoOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerProveedorAlternativoOperationCompleted(ByVal arg As Object)
        ' The check prevents building event args when no handler is attached.
        If (Not (Me.ObtenerProveedorAlternativoCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerProveedorAlternativoCompleted(Me, New ObtenerProveedorAlternativoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Unlike the supplier calls, the agency is looked up by a string code rather than an integer.
    ''' The credentials header is still exchanged both ways.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerAgenciaDeTransporte", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerAgenciaDeTransporte(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' For example, a call with client 5 and code "A" sends {5, "A", sMsg}. The reply array
        ' puts the DataSet at 0 and the message at 1.
        Dim results() As Object = Me.Invoke("ObtenerAgenciaDeTransporte", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        ' Written before the DataSet cast, so the caller sees the new message even if the cast on
        ' the next line throws.
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Starts the request on a background path. Pair it with EndObtenerAgenciaDeTransporte to
    ''' collect the DataSet and message.
    ''' </summary>
    Public Function BeginObtenerAgenciaDeTransporte(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerAgenciaDeTransporte", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Blocks until the request started by BeginObtenerAgenciaDeTransporte ends. Any failure is
    ''' rethrown here.
    ''' </summary>
    Public Function EndObtenerAgenciaDeTransporte(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Shorthand that supplies Nothing as userState.
    ''' </summary>
    Public Overloads Sub ObtenerAgenciaDeTransporteAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
        Me.ObtenerAgenciaDeTransporteAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' Results arrive through ObtenerAgenciaDeTransporteCompleted. The one-time delegate setup
    ''' below keeps a single callback per instance.
    ''' </summary>
    Public Overloads Sub ObtenerAgenciaDeTransporteAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerAgenciaDeTransporteOperationCompleted Is Nothing) Then
            Me.ObtenerAgenciaDeTransporteOperationCompleted = AddressOf Me.OnObtenerAgenciaDeTransporteOperationCompleted
        End If
        Me.InvokeAsync("ObtenerAgenciaDeTransporte", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerAgenciaDeTransporteOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerAgenciaDeTransporteOperationCompleted(ByVal arg As Object)
        ' Raises the completion event only when something is subscribed.
        If (Not (Me.ObtenerAgenciaDeTransporteCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerAgenciaDeTransporteCompleted(Me, New ObtenerAgenciaDeTransporteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Account concept lookup. Header and message conventions are the same as the other lookups
    ''' here, with a string code.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerConceptoCuenta", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerConceptoCuenta(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' The message array must keep the client id first and sMsg last, matching the service's
        ' wrapped element order.
        Dim results() As Object = Me.Invoke("ObtenerConceptoCuenta", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        ' Replaces the caller's message with whatever text the service returned, which may differ
        ' from what was sent.
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' sMsg is only an input here. The callback receives the IAsyncResult to pass to
    ''' EndObtenerConceptoCuenta.
    ''' </summary>
    Public Function BeginObtenerConceptoCuenta(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerConceptoCuenta", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Ends the call started by BeginObtenerConceptoCuenta and unpacks the same two-entry reply as
    ''' the blocking version.
    ''' </summary>
    Public Function EndObtenerConceptoCuenta(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    Public Overloads Sub ObtenerConceptoCuentaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
        Me.ObtenerConceptoCuentaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' Uses the shared cached callback. Outcomes, including errors and cancellation, reach callers
    ''' only through ObtenerConceptoCuentaCompleted.
    ''' </summary>
    Public Overloads Sub ObtenerConceptoCuentaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerConceptoCuentaOperationCompleted Is Nothing) Then
            Me.ObtenerConceptoCuentaOperationCompleted = AddressOf Me.OnObtenerConceptoCuentaOperationCompleted
        End If
        Me.InvokeAsync("ObtenerConceptoCuenta", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerConceptoCuentaOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerConceptoCuentaOperationCompleted(ByVal arg As Object)
        ' The event is skipped entirely when no handler is attached.
        If (Not (Me.ObtenerConceptoCuentaCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerConceptoCuentaCompleted(Me, New ObtenerConceptoCuentaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Department lookup by string code, following the same header and wrapping rules as the
    ''' neighbouring calls.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDepartamento", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerDepartamento(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' The same ByRef round trip for sMsg as the other blocking calls: sent in the request,
        ' replaced from results(1).
        Dim results() As Object = Me.Invoke("ObtenerDepartamento", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Returns as soon as the request is started. asyncState comes back on the IAsyncResult for the
    ''' callback to use.
    ''' </summary>
    Public Function BeginObtenerDepartamento(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerDepartamento", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' EndInvoke must get the IAsyncResult from BeginObtenerDepartamento. A failed request throws
    ''' here instead of returning a DataSet.
    ''' </summary>
    Public Function EndObtenerDepartamento(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    Public Overloads Sub ObtenerDepartamentoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
        Me.ObtenerDepartamentoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' The completion delegate is created on first use only and then shared by all later department
    ''' requests on this instance.
    ''' </summary>
    Public Overloads Sub ObtenerDepartamentoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerDepartamentoOperationCompleted Is Nothing) Then
            Me.ObtenerDepartamentoOperationCompleted = AddressOf Me.OnObtenerDepartamentoOperationCompleted
        End If
        Me.InvokeAsync("ObtenerDepartamento", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerDepartamentoOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerDepartamentoOperationCompleted(ByVal arg As Object)
        ' No event is raised without a subscriber.
        If (Not (Me.ObtenerDepartamentoCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerDepartamentoCompleted(Me, New ObtenerDepartamentoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Currency lookup by string code. The InOut credentials header may be refreshed from the
    ''' response.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDivisa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerDivisa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' Three values are sent, and the two-entry reply is unpacked below in the order message
        ' first, then DataSet.
        Dim results() As Object = Me.Invoke("ObtenerDivisa", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        sMsg = CType(results(1), String)
        ' If the service returned no DataSet, CType returns Nothing and the caller gets a null
        ' result.
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' sMsg here is one-way. The reply text is read later by EndObtenerDivisa.
    ''' </summary>
    Public Function BeginObtenerDivisa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerDivisa", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Waits for the currency request and rethrows its error, if any, before setting sMsg.
    ''' </summary>
    Public Function EndObtenerDivisa(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    Public Overloads Sub ObtenerDivisaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
        Me.ObtenerDivisaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' The delegate is cached once per instance, and the event args carry the DataSet, message,
    ''' error, cancellation flag and userState.
    ''' </summary>
    Public Overloads Sub ObtenerDivisaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerDivisaOperationCompleted Is Nothing) Then
            Me.ObtenerDivisaOperationCompleted = AddressOf Me.OnObtenerDivisaOperationCompleted
        End If
        Me.InvokeAsync("ObtenerDivisa", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerDivisaOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerDivisaOperationCompleted(ByVal arg As Object)
        ' Without a handler nothing is raised and the reply is lost.
        If (Not (Me.ObtenerDivisaCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerDivisaCompleted(Me, New ObtenerDivisaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Language lookup by string code, following the same header exchange and wrapped literal
    ''' style.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerIdioma", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerIdioma(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' Sends the client id, code and current message. The reply array holds the DataSet at 0
        ' and the returned message at 1.
        Dim results() As Object = Me.Invoke("ObtenerIdioma", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' Starts the language request without blocking. EndObtenerIdioma collects the result.
    ''' </summary>
    Public Function BeginObtenerIdioma(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerIdioma", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Ends the request started by BeginObtenerIdioma. Any exception from the call is rethrown
    ''' here.
    ''' </summary>
    Public Function EndObtenerIdioma(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    Public Overloads Sub ObtenerIdiomaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
        Me.ObtenerIdiomaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' Shares the cached delegate. Results come back through ObtenerIdiomaCompleted along with the
    ''' userState given here.
    ''' </summary>
    Public Overloads Sub ObtenerIdiomaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerIdiomaOperationCompleted Is Nothing) Then
            Me.ObtenerIdiomaOperationCompleted = AddressOf Me.OnObtenerIdiomaOperationCompleted
        End If
        Me.InvokeAsync("ObtenerIdioma", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerIdiomaOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerIdiomaOperationCompleted(ByVal arg As Object)
        ' The event is raised only when a handler exists.
        If (Not (Me.ObtenerIdiomaCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerIdiomaCompleted(Me, New ObtenerIdiomaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Group lookup by string code, using the same credentials header exchange as every call here.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerGrupo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerGrupo(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' The argument order must stay client id, code, message for the service to bind them.
        Dim results() As Object = Me.Invoke("ObtenerGrupo", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    ''' <summary>
    ''' sMsg is only sent here. The returned message comes from EndObtenerGrupo.
    ''' </summary>
    Public Function BeginObtenerGrupo(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ObtenerGrupo", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Blocks until the group request ends. An error is rethrown before any value is assigned.
    ''' </summary>
    Public Function EndObtenerGrupo(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As DataSet
        Dim results() As Object = Me.EndInvoke(asyncResult)
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

    Public Overloads Sub ObtenerGrupoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
        Me.ObtenerGrupoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
    End Sub

    ''' <summary>
    ''' The completion delegate is created once and then reused by every later group request on this
    ''' instance.
    ''' </summary>
    Public Overloads Sub ObtenerGrupoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
        If (Me.ObtenerGrupoOperationCompleted Is Nothing) Then
            Me.ObtenerGrupoOperationCompleted = AddressOf Me.OnObtenerGrupoOperationCompleted
        End If
        Me.InvokeAsync("ObtenerGrupo", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerGrupoOperationCompleted, userState)
    End Sub

    Private Sub OnObtenerGrupoOperationCompleted(ByVal arg As Object)
        ' Skips raising the event when nothing is subscribed.
        If (Not (Me.ObtenerGrupoCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ObtenerGrupoCompleted(Me, New ObtenerGrupoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Country lookup by string code. Only the blocking form is declared for this operation here.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPais", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ObtenerPais(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        ' Same reply layout as the other lookups: index 0 is the DataSet, index 1 the message
        ' written back to sMsg.
        Dim results() As Object = Me.Invoke("ObtenerPais", New Object() {IdClienteSydeRel, sCodigo, sMsg})
        sMsg = CType(results(1), String)
        Return CType(results(0), DataSet)
    End Function

End Class

End Namespace
