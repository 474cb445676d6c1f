' Acts as a client-side proxy for a SOAP web service. Each remote operation is offered in four
' forms: a blocking call, a Begin/End pair, and an event-based Async overload. All four funnel
' into the base class's Invoke, BeginInvoke, EndInvoke or InvokeAsync, passing the operation name
' and an Object array of arguments. The requests carry a DataSet or SQL text tagged with a client
' identifier, and the replies are a string, an Integer, a Double or nothing at all. Each Async
' overload caches its completion delegate in a field the first time it runs, and that handler
' turns the raw InvokeCompletedEventArgs into a typed Completed event. Every operation declares
' the same credentials header as InOut, so it goes out with each request and can be overwritten by
' the response.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Runs when an asynchronous TransferirCintaDeControl call finishes. The guard on the
        ''' event's backing field means that with no subscribers the outcome, including any error,
        ''' is silently discarded.
        ''' </summary>
        Private Sub OnTransferirCintaDeControlOperationCompleted(ByVal arg As Object)
            If (Not (Me.TransferirCintaDeControlCompletedEvent) Is Nothing) Then
                ' arg is typed Object because it arrives through a SendOrPostCallback. For
                ' completions posted by InvokeAsync it is an InvokeCompletedEventArgs, so the cast
                ' matches what the base class delivers.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged. A failure on
                ' the server lands in Error instead of being thrown, so subscribers must check
                ' Error before reading any result.
                RaiseEvent TransferirCintaDeControlCompleted(Me, New TransferirCintaDeControlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirDesgloseMonetario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirDesgloseMonetario(ByVal IdClienteSydeRel As Integer, ByVal dsDesglose As System.Data.DataSet) As String
            ' The name string must equal this method's own name, because Invoke looks up the SOAP
            ' metadata of the method with that name on this class. The array must list the
            ' arguments in parameter order, since they are matched positionally. A SOAP fault from
            ' the service surfaces here as an exception.
            Dim results() As Object = Me.Invoke("TransferirDesgloseMonetario", New Object() {IdClienteSydeRel, dsDesglose})
            ' results(0) holds the deserialized return value. The string reply is handed back as
            ' is, so an empty or Nothing reply reaches the caller unchanged.
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Function BeginTransferirDesgloseMonetario(ByVal IdClienteSydeRel As Integer, ByVal dsDesglose As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. callback fires when the exchange ends, and
            ' asyncState comes back on the IAsyncResult for the caller's own bookkeeping.
            Return Me.BeginInvoke("TransferirDesgloseMonetario", New Object() {IdClienteSydeRel, dsDesglose}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndTransferirDesgloseMonetario(ByVal asyncResult As System.IAsyncResult) As String
            ' Must receive the IAsyncResult returned by BeginTransferirDesgloseMonetario. It
            ' blocks until the reply is in and rethrows any failure from the exchange.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unpacks the reply the same way as the blocking call: slot 0 is the returned string.
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Overloads Sub TransferirDesgloseMonetarioAsync(ByVal IdClienteSydeRel As Integer, ByVal dsDesglose As System.Data.DataSet)
            ' Forwards Nothing as userState, so the Completed event carries no caller token for
            ' telling overlapping calls apart.
            Me.TransferirDesgloseMonetarioAsync(IdClienteSydeRel, dsDesglose, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub TransferirDesgloseMonetarioAsync(ByVal IdClienteSydeRel As Integer, ByVal dsDesglose As System.Data.DataSet, ByVal userState As Object)
            ' The delegate is created once and cached in the field, so later calls reuse the same
            ' callback instead of building a new one per request.
            If (Me.TransferirDesgloseMonetarioOperationCompleted Is Nothing) Then
                Me.TransferirDesgloseMonetarioOperationCompleted = AddressOf Me.OnTransferirDesgloseMonetarioOperationCompleted
            End If
            ' Returns at once. The completion handler is posted through the synchronization
            ' context captured here, so in a UI application the Completed event fires on the
            ' calling thread. A non-null userState must differ from that of every call still
            ' pending, or the base class rejects it with an ArgumentException.
            Me.InvokeAsync("TransferirDesgloseMonetario", New Object() {IdClienteSydeRel, dsDesglose}, Me.TransferirDesgloseMonetarioOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the untyped completion callback to the TransferirDesgloseMonetarioCompleted
        ''' event.
        ''' </summary>
        Private Sub OnTransferirDesgloseMonetarioOperationCompleted(ByVal arg As Object)
            ' VB exposes an event's delegate through a hidden field named after the event plus the
            ' Event suffix. That field is Nothing until a handler is added.
            If (Not (Me.TransferirDesgloseMonetarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args object receives the whole Results array; for this operation slot
                ' 0 is the string reply.
                RaiseEvent TransferirDesgloseMonetarioCompleted(Me, New TransferirDesgloseMonetarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirControlHorario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirControlHorario(ByVal IdClienteSydeRel As Integer, ByVal dsControl As System.Data.DataSet) As String
            ' With the wrapped literal style, the request element names come from the parameter
            ' names. Renaming dsControl or IdClienteSydeRel therefore changes what is sent on the
            ' wire.
            Dim results() As Object = Me.Invoke("TransferirControlHorario", New Object() {IdClienteSydeRel, dsControl})
            ' The reply is unboxed from slot 0 exactly as for the other DataSet transfers.
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Function BeginTransferirControlHorario(ByVal IdClienteSydeRel As Integer, ByVal dsControl As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This argument array must mirror the one in TransferirControlHorario. Because it is
            ' an Object array, a wrong count or order only shows up at run time.
            Return Me.BeginInvoke("TransferirControlHorario", New Object() {IdClienteSydeRel, dsControl}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndTransferirControlHorario(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the request started by BeginTransferirControlHorario completes,
            ' rethrowing any error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Overloads Sub TransferirControlHorarioAsync(ByVal IdClienteSydeRel As Integer, ByVal dsControl As System.Data.DataSet)
            ' Convenience overload that supplies Nothing as the user state.
            Me.TransferirControlHorarioAsync(IdClienteSydeRel, dsControl, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub TransferirControlHorarioAsync(ByVal IdClienteSydeRel As Integer, ByVal dsControl As System.Data.DataSet, ByVal userState As Object)
            ' Lazily wires the completion handler on first use; later calls skip this branch.
            If (Me.TransferirControlHorarioOperationCompleted Is Nothing) Then
                Me.TransferirControlHorarioOperationCompleted = AddressOf Me.OnTransferirControlHorarioOperationCompleted
            End If
            ' Any exception from the exchange is captured into the completion arguments rather
            ' than thrown from this call.
            Me.InvokeAsync("TransferirControlHorario", New Object() {IdClienteSydeRel, dsControl}, Me.TransferirControlHorarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirControlHorarioOperationCompleted(ByVal arg As Object)
            ' Without subscribers, the result and any error of this call are dropped.
            If (Not (Me.TransferirControlHorarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers get the original UserState back, which lets them match each
                ' completion to the call that started it.
                RaiseEvent TransferirControlHorarioCompleted(Me, New TransferirControlHorarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirAuditoria", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirAuditoria(ByVal IdClienteSydeRel As Integer, ByVal dsAud As System.Data.DataSet) As String
            ' dsAud is serialized into the request body together with the client id. Its element
            ' name comes from this parameter's name.
            Dim results() As Object = Me.Invoke("TransferirAuditoria", New Object() {IdClienteSydeRel, dsAud})
            ' Returns the string reply from slot 0, or raises an exception if the service answered
            ' with a fault.
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Function BeginTransferirAuditoria(ByVal IdClienteSydeRel As Integer, ByVal dsAud As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start of TransferirAuditoria. The returned IAsyncResult is the only
            ' handle EndTransferirAuditoria accepts.
            Return Me.BeginInvoke("TransferirAuditoria", New Object() {IdClienteSydeRel, dsAud}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndTransferirAuditoria(ByVal asyncResult As System.IAsyncResult) As String
            ' Calling this before the request completes simply waits for it to finish.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Overloads Sub TransferirAuditoriaAsync(ByVal IdClienteSydeRel As Integer, ByVal dsAud As System.Data.DataSet)
            ' Uses Nothing as userState.
            Me.TransferirAuditoriaAsync(IdClienteSydeRel, dsAud, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub TransferirAuditoriaAsync(ByVal IdClienteSydeRel As Integer, ByVal dsAud As System.Data.DataSet, ByVal userState As Object)
            ' Same lazy caching of the completion delegate as the other operations; the field
            ' holds exactly one delegate per instance.
            If (Me.TransferirAuditoriaOperationCompleted Is Nothing) Then
                Me.TransferirAuditoriaOperationCompleted = AddressOf Me.OnTransferirAuditoriaOperationCompleted
            End If
            ' Completion is reported only through TransferirAuditoriaCompleted, so a caller that
            ' has not subscribed never learns whether the transfer failed.
            Me.InvokeAsync("TransferirAuditoria", New Object() {IdClienteSydeRel, dsAud}, Me.TransferirAuditoriaOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirAuditoriaOperationCompleted(ByVal arg As Object)
            ' Checks for subscribers before casting, so no args object is built when nobody
            ' listens.
            If (Not (Me.TransferirAuditoriaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps Results, Error, Cancelled and UserState in the typed args for this
                ' operation.
                RaiseEvent TransferirAuditoriaCompleted(Me, New TransferirAuditoriaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VersionWS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionWS() As Integer
            ' New Object(-1) {} declares an upper bound of -1, which gives an array with zero
            ' elements; that is how an operation without arguments is invoked.
            Dim results() As Object = Me.Invoke("VersionWS", New Object(-1) {})
            ' Slot 0 holds the boxed Integer produced from the reply, and CType unboxes it.
            Return CType(results(0),Integer)
        End Function
        
        '<remarks/>
        Public Function BeginVersionWS(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Passes the same empty argument array as the blocking call.
            Return Me.BeginInvoke("VersionWS", New Object(-1) {}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndVersionWS(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Unboxes the Integer after the asynchronous exchange ends, rethrowing any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '<remarks/>
        Public Overloads Sub VersionWSAsync()
            ' Delegates with Nothing as the user state.
            Me.VersionWSAsync(Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub VersionWSAsync(ByVal userState As Object)
            ' The cached delegate means only the first call pays for creating the callback.
            If (Me.VersionWSOperationCompleted Is Nothing) Then
                Me.VersionWSOperationCompleted = AddressOf Me.OnVersionWSOperationCompleted
            End If
            ' An empty argument array is sent here as well; only the header travels with the
            ' request.
            Me.InvokeAsync("VersionWS", New Object(-1) {}, Me.VersionWSOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionWSOperationCompleted(ByVal arg As Object)
            ' The event field is Nothing while no handler is attached, and in that case the
            ' completion is ignored.
            If (Not (Me.VersionWSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args receive the Results array, whose slot 0 is the Integer reply.
                RaiseEvent VersionWSCompleted(Me, New VersionWSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FactorCambioDeDivisa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FactorCambioDeDivisa(ByVal IdClienteSydeRel As Integer, ByVal DivisaOrigen As String, ByVal DivisaDestino As String) As Double
            ' Sends three values in order: client id, origin currency, destination currency. For
            ' example, a call with 5, "EUR", "USD" produces elements IdClienteSydeRel=5,
            ' DivisaOrigen=EUR and DivisaDestino=USD. Swapping the two strings in the array would
            ' send each code under the other's element name.
            Dim results() As Object = Me.Invoke("FactorCambioDeDivisa", New Object() {IdClienteSydeRel, DivisaOrigen, DivisaDestino})
            ' The factor arrives as a Double, so amounts multiplied by it carry binary
            ' floating-point rounding that money totals may need to round off.
            Return CType(results(0),Double)
        End Function
        
        '<remarks/>
        Public Function BeginFactorCambioDeDivisa(ByVal IdClienteSydeRel As Integer, ByVal DivisaOrigen As String, ByVal DivisaDestino As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Argument order must match the blocking call exactly.
            Return Me.BeginInvoke("FactorCambioDeDivisa", New Object() {IdClienteSydeRel, DivisaOrigen, DivisaDestino}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndFactorCambioDeDivisa(ByVal asyncResult As System.IAsyncResult) As Double
            ' Waits for the asynchronous call to finish and unboxes the Double from slot 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Double)
        End Function
        
        '<remarks/>
        Public Overloads Sub FactorCambioDeDivisaAsync(ByVal IdClienteSydeRel As Integer, ByVal DivisaOrigen As String, ByVal DivisaDestino As String)
            ' Forwards with Nothing as userState.
            Me.FactorCambioDeDivisaAsync(IdClienteSydeRel, DivisaOrigen, DivisaDestino, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub FactorCambioDeDivisaAsync(ByVal IdClienteSydeRel As Integer, ByVal DivisaOrigen As String, ByVal DivisaDestino As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.FactorCambioDeDivisaOperationCompleted Is Nothing) Then
                Me.FactorCambioDeDivisaOperationCompleted = AddressOf Me.OnFactorCambioDeDivisaOperationCompleted
            End If
            ' The two currency strings are passed as given; no trimming or case change happens on
            ' this side.
            Me.InvokeAsync("FactorCambioDeDivisa", New Object() {IdClienteSydeRel, DivisaOrigen, DivisaDestino}, Me.FactorCambioDeDivisaOperationCompleted, userState)
        End Sub
        
        Private Sub OnFactorCambioDeDivisaOperationCompleted(ByVal arg As Object)
            ' Without subscribers the factor, or the error, is never delivered.
            If (Not (Me.FactorCambioDeDivisaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args carry the Results array, whose slot 0 is the Double.
                RaiseEvent FactorCambioDeDivisaCompleted(Me, New FactorCambioDeDivisaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerAlmacenTransitoSiTengoTratamiento", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerAlmacenTransitoSiTengoTratamiento(ByVal IdClienteSydeRel As Integer, ByVal iAlmacen As Integer) As Integer
            ' Both arguments are Integers, so unlike the DataSet and string operations neither can
            ' be Nothing. iAlmacen is sent along with the client id.
            Dim results() As Object = Me.Invoke("ObtenerAlmacenTransitoSiTengoTratamiento", New Object() {IdClienteSydeRel, iAlmacen})
            ' The Integer reply is unboxed from slot 0.
            Return CType(results(0),Integer)
        End Function
        
        '<remarks/>
        Public Function BeginObtenerAlmacenTransitoSiTengoTratamiento(ByVal IdClienteSydeRel As Integer, ByVal iAlmacen As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without waiting for the reply.
            Return Me.BeginInvoke("ObtenerAlmacenTransitoSiTengoTratamiento", New Object() {IdClienteSydeRel, iAlmacen}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndObtenerAlmacenTransitoSiTengoTratamiento(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Completes the pending call and returns its Integer, or rethrows the failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        '<remarks/>
        Public Overloads Sub ObtenerAlmacenTransitoSiTengoTratamientoAsync(ByVal IdClienteSydeRel As Integer, ByVal iAlmacen As Integer)
            ' Supplies Nothing as the user state.
            Me.ObtenerAlmacenTransitoSiTengoTratamientoAsync(IdClienteSydeRel, iAlmacen, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub ObtenerAlmacenTransitoSiTengoTratamientoAsync(ByVal IdClienteSydeRel As Integer, ByVal iAlmacen As Integer, ByVal userState As Object)
            ' The long field name pairs this operation with its own cached delegate, so
            ' completions of different operations never share a handler.
            If (Me.ObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted Is Nothing) Then
                Me.ObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted = AddressOf Me.OnObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted
            End If
            ' Posts the completion back through the captured synchronization context, as the other
            ' Async overloads do.
            Me.InvokeAsync("ObtenerAlmacenTransitoSiTengoTratamiento", New Object() {IdClienteSydeRel, iAlmacen}, Me.ObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerAlmacenTransitoSiTengoTratamientoOperationCompleted(ByVal arg As Object)
            ' Skips the whole notification when no handler is attached.
            If (Not (Me.ObtenerAlmacenTransitoSiTengoTratamientoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards all four completion values into the typed args.
                RaiseEvent ObtenerAlmacenTransitoSiTengoTratamientoCompleted(Me, New ObtenerAlmacenTransitoSiTengoTratamientoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ComprobarCredenciales", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ComprobarCredenciales(ByVal IdClienteSydeRel As Integer) As String
            ' Only the client id is passed as an argument. The credentials travel in the InOut
            ' SOAP header, so whatever VgeCredencialesUsuarioValue holds at this moment goes out
            ' with the request, and a header in the response overwrites it.
            Dim results() As Object = Me.Invoke("ComprobarCredenciales", New Object() {IdClienteSydeRel})
            ' The outcome comes back as a string, so the caller has to interpret its content
            ' itself.
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Function BeginComprobarCredenciales(ByVal IdClienteSydeRel As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The header is attached during BeginInvoke as well, so the credentials must be in
            ' place before this call.
            Return Me.BeginInvoke("ComprobarCredenciales", New Object() {IdClienteSydeRel}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndComprobarCredenciales(ByVal asyncResult As System.IAsyncResult) As String
            ' Any header returned by the service is applied once the reply is read.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Overloads Sub ComprobarCredencialesAsync(ByVal IdClienteSydeRel As Integer)
            ' Uses Nothing as userState.
            Me.ComprobarCredencialesAsync(IdClienteSydeRel, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub ComprobarCredencialesAsync(ByVal IdClienteSydeRel As Integer, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.ComprobarCredencialesOperationCompleted Is Nothing) Then
                Me.ComprobarCredencialesOperationCompleted = AddressOf Me.OnComprobarCredencialesOperationCompleted
            End If
            ' The header value at the moment of this call is the one sent with the request.
            Me.InvokeAsync("ComprobarCredenciales", New Object() {IdClienteSydeRel}, Me.ComprobarCredencialesOperationCompleted, userState)
        End Sub
        
        Private Sub OnComprobarCredencialesOperationCompleted(ByVal arg As Object)
            ' The completion is dropped if nobody subscribed.
            If (Not (Me.ComprobarCredencialesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Slot 0 of Results is the string reply.
                RaiseEvent ComprobarCredencialesCompleted(Me, New ComprobarCredencialesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerValor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerValor(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As String
            ' sSQL is sent as text inside the request body together with the client id. The reply
            ' is a single string, so numbers or dates in it have to be parsed by the caller.
            Dim results() As Object = Me.Invoke("ObtenerValor", New Object() {IdClienteSydeRel, sSQL})
            ' Returns the string unchanged from slot 0.
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Function BeginObtenerValor(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of ObtenerValor with the same two arguments.
            Return Me.BeginInvoke("ObtenerValor", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Function EndObtenerValor(ByVal asyncResult As System.IAsyncResult) As String
            ' Returns the string once the reply is in, rethrowing any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '<remarks/>
        Public Overloads Sub ObtenerValorAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            ' Forwards with Nothing as the user state.
            Me.ObtenerValorAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub ObtenerValorAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.ObtenerValorOperationCompleted Is Nothing) Then
                Me.ObtenerValorOperationCompleted = AddressOf Me.OnObtenerValorOperationCompleted
            End If
            ' Returns immediately; the value is delivered only through ObtenerValorCompleted.
            Me.InvokeAsync("ObtenerValor", New Object() {IdClienteSydeRel, sSQL}, Me.ObtenerValorOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerValorOperationCompleted(ByVal arg As Object)
            ' Without subscribers the reply is lost.
            If (Not (Me.ObtenerValorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Slot 0 of Results is the string reply.
                RaiseEvent ObtenerValorCompleted(Me, New ObtenerValorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EjecutarQuery", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EjecutarQuery(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            ' The operation has no return value, so Invoke's results are ignored and success shows
            ' only as the absence of an exception.
            Me.Invoke("EjecutarQuery", New Object() {IdClienteSydeRel, sSQL})
        End Sub
        
        '<remarks/>
        Public Function BeginEjecutarQuery(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The asynchronous start has the same two arguments as the blocking call.
            Return Me.BeginInvoke("EjecutarQuery", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Sub EndEjecutarQuery(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke is still needed with no result, because it is where an error from the
            ' exchange is raised.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '<remarks/>
        Public Overloads Sub EjecutarQueryAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            ' Uses Nothing as userState.
            Me.EjecutarQueryAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub EjecutarQueryAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.EjecutarQueryOperationCompleted Is Nothing) Then
                Me.EjecutarQueryOperationCompleted = AddressOf Me.OnEjecutarQueryOperationCompleted
            End If
            ' Errors are reported only through EjecutarQueryCompleted, never thrown from this
            ' call.
            Me.InvokeAsync("EjecutarQuery", New Object() {IdClienteSydeRel, sSQL}, Me.EjecutarQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnEjecutarQueryOperationCompleted(ByVal arg As Object)
            ' With no subscriber, a failed execution goes unnoticed.
            If (Not (Me.EjecutarQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value there is no typed args class. The plain
                ' AsyncCompletedEventArgs carries only Error, Cancelled and UserState, and
                ' invokeArgs.Results is dropped.
                RaiseEvent EjecutarQueryCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EjecutarQueryParam", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EjecutarQueryParam(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal param1 As SqlParameter)
            ' A SqlParameter travels after the SQL text, and it is serialized into the request
            ' body like the other arguments. As with every operation here, its position in the
            ' array must match the parameter list.
            Me.Invoke("EjecutarQueryParam", New Object() {IdClienteSydeRel, sSQL, param1})
        End Sub
        
        '<remarks/>
        Public Function BeginEjecutarQueryParam(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal param1 As SqlParameter, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Passes the same three arguments to the non-blocking start.
            Return Me.BeginInvoke("EjecutarQueryParam", New Object() {IdClienteSydeRel, sSQL, param1}, callback, asyncState)
        End Function
        
        '<remarks/>
        Public Sub EndEjecutarQueryParam(ByVal asyncResult As System.IAsyncResult)
            ' Raises any failure from the exchange; there is nothing to return.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '<remarks/>
        Public Overloads Sub EjecutarQueryParamAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal param1 As SqlParameter)
            ' Forwards with Nothing as the user state.
            Me.EjecutarQueryParamAsync(IdClienteSydeRel, sSQL, param1, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub EjecutarQueryParamAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal param1 As SqlParameter, ByVal userState As Object)
            ' Caches the completion delegate for EjecutarQueryParam on first use.
            If (Me.EjecutarQueryParamOperationCompleted Is Nothing) Then
                Me.EjecutarQueryParamOperationCompleted = AddressOf Me.OnEjecutarQueryParamOperationCompleted
            End If
            ' Returns at once; the outcome arrives through the delegate cached above.
            Me.InvokeAsync("EjecutarQueryParam", New Object() {IdClienteSydeRel, sSQL, param1}, Me.EjecutarQueryParamOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
