' Client-side SOAP proxy methods that send a store's data to a remote web service and return the
' service's string reply. Each remote operation can be reached in up to three ways: a blocking
' call, a Begin/End pair built on IAsyncResult, and an ...Async method whose outcome arrives
' through a ...Completed event. Every call packs its arguments into an object array and passes it,
' with the operation name, to the inherited Invoke, BeginInvoke or InvokeAsync. The attributes add
' a credential SOAP header, serialized from VgeCredencialesUsuarioValue before each request and
' read back into it from the reply. Each Async method creates its completion delegate on first use
' and keeps it in a field, and that delegate turns the framework's InvokeCompletedEventArgs into a
' typed event argument. Option Strict Off permits implicit narrowing and late binding in this
' file, while Option Explicit On still requires every variable to be declared.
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
        ''' Starts the ProcesoCobrarOnline operation without blocking. Every parameter except
        ''' userState is packed into the argument array in declaration order, so any added, removed
        ''' or reordered parameter must keep that array in step with the order the operation's
        ''' parameters are mapped. All parameters are ByVal, so even sMensajeError is never written
        ''' back into the caller's variable; anything the service returns reaches the caller only
        ''' through the ProcesoCobrarOnlineCompleted event.
        ''' </summary>
        Public Overloads Sub ProcesoCobrarOnlineAsync(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByVal NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal dsTablasRef As System.Data.DataSet, ByVal dttValeAImprimir As System.Data.DataTable, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate is built on the first Async call and kept in the field, so
            ' every later call reuses the same instance instead of creating a new one.
            If (Me.ProcesoCobrarOnlineOperationCompleted Is Nothing) Then
                Me.ProcesoCobrarOnlineOperationCompleted = AddressOf Me.OnProcesoCobrarOnlineOperationCompleted
            End If
            ' InvokeAsync returns at once. When the request finishes, fails or is cancelled, the
            ' framework calls the stored delegate through the synchronization context captured at
            ' this call, so a UI caller normally gets the event on its own thread. userState
            ' travels with the request and comes back in the event arguments, which lets a caller
            ' tell overlapping calls apart or stop one with CancelAsync(userState).
            Me.InvokeAsync("ProcesoCobrarOnline", New Object() {IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, dsTablasRef, dttValeAImprimir, sMensajeError}, Me.ProcesoCobrarOnlineOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when a request started by ProcesoCobrarOnlineAsync ends. arg is typed Object only
        ''' because the callback must match the delegate signature that InvokeAsync expects.
        ''' </summary>
        Private Sub OnProcesoCobrarOnlineOperationCompleted(ByVal arg As Object)
            ' ProcesoCobrarOnlineCompletedEvent is the hidden delegate field Visual Basic
            ' generates for the ProcesoCobrarOnlineCompleted event. While no handler is attached
            ' it is Nothing, and the reply, including any error, is dropped without notice, so
            ' handlers must be attached before the Async call.
            If (Not (Me.ProcesoCobrarOnlineCompletedEvent) Is Nothing) Then
                ' Results holds the reply values, Error holds any exception the call raised
                ' instead of throwing it, and Cancelled reports whether CancelAsync stopped the
                ' request.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four values are copied unchanged into the operation-specific argument type,
                ' so handlers can check Error and Cancelled before using the reply.
                RaiseEvent ProcesoCobrarOnlineCompleted(Me, New ProcesoCobrarOnlineCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConfirmarMensajeRecibidoEnTienda", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConfirmarMensajeRecibidoEnTienda(ByVal IdClienteSydeRel As Integer, ByVal iPos As Long) As String
            ' Invoke blocks the calling thread until the service answers. A SOAP fault surfaces as
            ' a SoapException and a transport failure as a WebException; neither is caught here,
            ' so the caller must handle both.
            Dim results() As Object = Me.Invoke("ConfirmarMensajeRecibidoEnTienda", New Object() {IdClienteSydeRel, iPos})
            ' Element 0 of the results is the operation's return value. The reply text is passed
            ' through unchanged, so any success or error meaning it carries is for the caller to
            ' interpret.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginConfirmarMensajeRecibidoEnTienda(ByVal IdClienteSydeRel As Integer, ByVal iPos As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request and returns at once. callback may be Nothing, in which case
            ' the caller waits on or polls the returned IAsyncResult; asyncState is exposed as
            ' that result's AsyncState.
            Return Me.BeginInvoke("ConfirmarMensajeRecibidoEnTienda", New Object() {IdClienteSydeRel, iPos}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndConfirmarMensajeRecibidoEnTienda(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the request is still running and rethrows any exception from the
            ' call, so errors from the Begin form surface only here. The IAsyncResult must be the
            ' one returned by BeginConfirmarMensajeRecibidoEnTienda on this same proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConfirmarMensajeRecibidoEnTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal iPos As Long)
            ' Forwards with a Nothing userState, so the Completed event reports Nothing as
            ' UserState, and this call cannot be told apart from another call started the same
            ' way.
            Me.ConfirmarMensajeRecibidoEnTiendaAsync(IdClienteSydeRel, iPos, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConfirmarMensajeRecibidoEnTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal iPos As Long, ByVal userState As Object)
            ' Same first-use delegate set-up as ProcesoCobrarOnlineAsync: this operation gets one
            ' delegate, shared by every later call.
            If (Me.ConfirmarMensajeRecibidoEnTiendaOperationCompleted Is Nothing) Then
                Me.ConfirmarMensajeRecibidoEnTiendaOperationCompleted = AddressOf Me.OnConfirmarMensajeRecibidoEnTiendaOperationCompleted
            End If
            ' The array order, IdClienteSydeRel then iPos, must match the blocking
            ' ConfirmarMensajeRecibidoEnTienda method, because the framework maps the entries to
            ' that operation's parameters by position.
            Me.InvokeAsync("ConfirmarMensajeRecibidoEnTienda", New Object() {IdClienteSydeRel, iPos}, Me.ConfirmarMensajeRecibidoEnTiendaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for ConfirmarMensajeRecibidoEnTiendaAsync, wired up by the delegate
        ''' stored just above.
        ''' </summary>
        Private Sub OnConfirmarMensajeRecibidoEnTiendaOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to ConfirmarMensajeRecibidoEnTiendaCompleted, the confirmation
            ' reply and any failure are silently discarded.
            If (Not (Me.ConfirmarMensajeRecibidoEnTiendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The result string is not extracted here; it stays inside Results for the typed
                ' argument to expose.
                RaiseEvent ConfirmarMensajeRecibidoEnTiendaCompleted(Me, New ConfirmarMensajeRecibidoEnTiendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirMensajes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirMensajes(ByVal IdClienteSydeRel As Integer, ByVal dsMensaje As System.Data.DataSet) As String
            ' The data set goes through the XML serializer, which writes a DataSet with its schema
            ' and as a diffgram. Row states such as added, modified or deleted therefore travel
            ' with the rows, so calling AcceptChanges before sending changes what the service
            ' receives.
            Dim results() As Object = Me.Invoke("TransferirMensajes", New Object() {IdClienteSydeRel, dsMensaje})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirMensajes(ByVal IdClienteSydeRel As Integer, ByVal dsMensaje As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only a reference to dsMensaje goes into the array, so changing the data set before
            ' the request has been written out may change what is sent.
            Return Me.BeginInvoke("TransferirMensajes", New Object() {IdClienteSydeRel, dsMensaje}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirMensajes(ByVal asyncResult As System.IAsyncResult) As String
            ' Returns the reply string of the TransferirMensajes call, or rethrows the exception
            ' raised during it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirMensajesAsync(ByVal IdClienteSydeRel As Integer, ByVal dsMensaje As System.Data.DataSet)
            ' Convenience overload that passes a Nothing userState.
            Me.TransferirMensajesAsync(IdClienteSydeRel, dsMensaje, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirMensajesAsync(ByVal IdClienteSydeRel As Integer, ByVal dsMensaje As System.Data.DataSet, ByVal userState As Object)
            ' One delegate serves every TransferirMensajesAsync call on this proxy.
            If (Me.TransferirMensajesOperationCompleted Is Nothing) Then
                Me.TransferirMensajesOperationCompleted = AddressOf Me.OnTransferirMensajesOperationCompleted
            End If
            ' The framework maps the array entries by position to TransferirMensajes' parameters,
            ' so IdClienteSydeRel must stay first and dsMensaje second.
            Me.InvokeAsync("TransferirMensajes", New Object() {IdClienteSydeRel, dsMensaje}, Me.TransferirMensajesOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirMensajesOperationCompleted(ByVal arg As Object)
            ' With no handler on TransferirMensajesCompleted, neither a failed transfer nor its
            ' reply reaches the caller.
            If (Not (Me.TransferirMensajesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers should check Error before reading the result, because a failed transfer
                ' still raises this event.
                RaiseEvent TransferirMensajesCompleted(Me, New TransferirMensajesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirMovimientosAlmacen", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirMovimientosAlmacen(ByVal IdClienteSydeRel As Integer, ByVal dsMov As System.Data.DataSet) As String
            ' Sends the warehouse movement data set and blocks until the reply arrives; the same
            ' credential header is sent and refreshed as for the other operations.
            Dim results() As Object = Me.Invoke("TransferirMovimientosAlmacen", New Object() {IdClienteSydeRel, dsMov})
            ' If the reply element is empty, results(0) is Nothing and CType yields Nothing rather
            ' than an empty string, so callers comparing the reply should allow for Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirMovimientosAlmacen(ByVal IdClienteSydeRel As Integer, ByVal dsMov As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start of TransferirMovimientosAlmacen; dsMov should be left unchanged
            ' until the call completes.
            Return Me.BeginInvoke("TransferirMovimientosAlmacen", New Object() {IdClienteSydeRel, dsMov}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirMovimientosAlmacen(ByVal asyncResult As System.IAsyncResult) As String
            ' Must receive the IAsyncResult from BeginTransferirMovimientosAlmacen; any error
            ' raised by the call is thrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirMovimientosAlmacenAsync(ByVal IdClienteSydeRel As Integer, ByVal dsMov As System.Data.DataSet)
            ' Passes Nothing as userState, so CancelAsync cannot target this call by its own state
            ' object.
            Me.TransferirMovimientosAlmacenAsync(IdClienteSydeRel, dsMov, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirMovimientosAlmacenAsync(ByVal IdClienteSydeRel As Integer, ByVal dsMov As System.Data.DataSet, ByVal userState As Object)
            ' The delegate field is filled once and then shared by every later
            ' TransferirMovimientosAlmacenAsync call.
            If (Me.TransferirMovimientosAlmacenOperationCompleted Is Nothing) Then
                Me.TransferirMovimientosAlmacenOperationCompleted = AddressOf Me.OnTransferirMovimientosAlmacenOperationCompleted
            End If
            ' Returns immediately; the outcome arrives only through
            ' TransferirMovimientosAlmacenCompleted.
            Me.InvokeAsync("TransferirMovimientosAlmacen", New Object() {IdClienteSydeRel, dsMov}, Me.TransferirMovimientosAlmacenOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirMovimientosAlmacenOperationCompleted(ByVal arg As Object)
            ' Nothing is raised while no handler is attached, so a failed transfer goes
            ' unreported.
            If (Not (Me.TransferirMovimientosAlmacenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are handed over as received from the
                ' framework.
                RaiseEvent TransferirMovimientosAlmacenCompleted(Me, New TransferirMovimientosAlmacenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirEstadisticaVentas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirEstadisticaVentas(ByVal IdClienteSydeRel As Integer, ByVal dsEsta As System.Data.DataSet) As String
            ' Sends the sales statistics data set under the same credential header and returns the
            ' service's reply string.
            Dim results() As Object = Me.Invoke("TransferirEstadisticaVentas", New Object() {IdClienteSydeRel, dsEsta})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirEstadisticaVentas(ByVal IdClienteSydeRel As Integer, ByVal dsEsta As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form; callback is invoked once the request has finished or failed, and
            ' EndTransferirEstadisticaVentas must be called to collect the outcome.
            Return Me.BeginInvoke("TransferirEstadisticaVentas", New Object() {IdClienteSydeRel, dsEsta}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirEstadisticaVentas(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks if the request is still running, then returns element 0 of the results or
            ' rethrows the call's error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirEstadisticaVentasAsync(ByVal IdClienteSydeRel As Integer, ByVal dsEsta As System.Data.DataSet)
            ' Convenience overload with a Nothing userState.
            Me.TransferirEstadisticaVentasAsync(IdClienteSydeRel, dsEsta, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirEstadisticaVentasAsync(ByVal IdClienteSydeRel As Integer, ByVal dsEsta As System.Data.DataSet, ByVal userState As Object)
            ' Same first-use delegate set-up as the other Async methods.
            If (Me.TransferirEstadisticaVentasOperationCompleted Is Nothing) Then
                Me.TransferirEstadisticaVentasOperationCompleted = AddressOf Me.OnTransferirEstadisticaVentasOperationCompleted
            End If
            ' IdClienteSydeRel and dsEsta are sent in this order to match the blocking method's
            ' parameters.
            Me.InvokeAsync("TransferirEstadisticaVentas", New Object() {IdClienteSydeRel, dsEsta}, Me.TransferirEstadisticaVentasOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirEstadisticaVentasOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to TransferirEstadisticaVentasCompleted, the outcome of the
            ' transfer is discarded.
            If (Not (Me.TransferirEstadisticaVentasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TransferirEstadisticaVentasCompleted(Me, New TransferirEstadisticaVentasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirDiarioCaja", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirDiarioCaja(ByVal IdClienteSydeRel As Integer, ByVal dsCaja As System.Data.DataSet) As String
            ' Sends the till journal data set and blocks until the service answers; faults and
            ' transport errors propagate to the caller.
            Dim results() As Object = Me.Invoke("TransferirDiarioCaja", New Object() {IdClienteSydeRel, dsCaja})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirDiarioCaja(ByVal IdClienteSydeRel As Integer, ByVal dsCaja As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the till journal transfer without blocking; the data set should stay
            ' untouched until EndTransferirDiarioCaja has been called.
            Return Me.BeginInvoke("TransferirDiarioCaja", New Object() {IdClienteSydeRel, dsCaja}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirDiarioCaja(ByVal asyncResult As System.IAsyncResult) As String
            ' Rethrows any error from the transfer; otherwise returns the reply string in element
            ' 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirDiarioCajaAsync(ByVal IdClienteSydeRel As Integer, ByVal dsCaja As System.Data.DataSet)
            ' Forwards with a Nothing userState.
            Me.TransferirDiarioCajaAsync(IdClienteSydeRel, dsCaja, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirDiarioCajaAsync(ByVal IdClienteSydeRel As Integer, ByVal dsCaja As System.Data.DataSet, ByVal userState As Object)
            ' The delegate is created once for this operation and reused for every later call.
            If (Me.TransferirDiarioCajaOperationCompleted Is Nothing) Then
                Me.TransferirDiarioCajaOperationCompleted = AddressOf Me.OnTransferirDiarioCajaOperationCompleted
            End If
            ' Control returns at once; TransferirDiarioCajaCompleted later reports the result,
            ' error or cancellation.
            Me.InvokeAsync("TransferirDiarioCaja", New Object() {IdClienteSydeRel, dsCaja}, Me.TransferirDiarioCajaOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirDiarioCajaOperationCompleted(ByVal arg As Object)
            ' A missing handler means the reply and any error are silently dropped.
            If (Not (Me.TransferirDiarioCajaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TransferirDiarioCajaCompleted(Me, New TransferirDiarioCajaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirInformacionAdicional", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirInformacionAdicional(ByVal IdClienteSydeRel As Integer, ByVal dsInf As System.Data.DataSet) As String
            ' Sends the additional-information data set and returns the reply text unchanged.
            Dim results() As Object = Me.Invoke("TransferirInformacionAdicional", New Object() {IdClienteSydeRel, dsInf})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirInformacionAdicional(ByVal IdClienteSydeRel As Integer, ByVal dsInf As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form of TransferirInformacionAdicional; asyncState comes back as the
            ' AsyncState of the returned IAsyncResult.
            Return Me.BeginInvoke("TransferirInformacionAdicional", New Object() {IdClienteSydeRel, dsInf}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirInformacionAdicional(ByVal asyncResult As System.IAsyncResult) As String
            ' Collects the outcome; the IAsyncResult must come from
            ' BeginTransferirInformacionAdicional on this proxy.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirInformacionAdicionalAsync(ByVal IdClienteSydeRel As Integer, ByVal dsInf As System.Data.DataSet)
            ' Overload without userState, which forwards Nothing.
            Me.TransferirInformacionAdicionalAsync(IdClienteSydeRel, dsInf, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirInformacionAdicionalAsync(ByVal IdClienteSydeRel As Integer, ByVal dsInf As System.Data.DataSet, ByVal userState As Object)
            ' The delegate is stored once and shared by every later call of this operation.
            If (Me.TransferirInformacionAdicionalOperationCompleted Is Nothing) Then
                Me.TransferirInformacionAdicionalOperationCompleted = AddressOf Me.OnTransferirInformacionAdicionalOperationCompleted
            End If
            ' The argument order, IdClienteSydeRel then dsInf, must stay aligned with the
            ' operation's parameters.
            Me.InvokeAsync("TransferirInformacionAdicional", New Object() {IdClienteSydeRel, dsInf}, Me.TransferirInformacionAdicionalOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirInformacionAdicionalOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the transfer's outcome is not reported anywhere.
            If (Not (Me.TransferirInformacionAdicionalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TransferirInformacionAdicionalCompleted(Me, New TransferirInformacionAdicionalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirMovimientosPuntos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirMovimientosPuntos(ByVal IdClienteSydeRel As Integer, ByVal dsPuntos As System.Data.DataSet, ByVal FechaCaducidad As String) As String
            ' Unlike the other transfers, this operation takes a third argument, FechaCaducidad,
            ' sent as a plain string. No date conversion or format check happens here, so the
            ' service receives exactly the text the caller built.
            Dim results() As Object = Me.Invoke("TransferirMovimientosPuntos", New Object() {IdClienteSydeRel, dsPuntos, FechaCaducidad})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirMovimientosPuntos(ByVal IdClienteSydeRel As Integer, ByVal dsPuntos As System.Data.DataSet, ByVal FechaCaducidad As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' FechaCaducidad sits between dsPuntos and the callback in the Begin form, and third
            ' in the argument array, matching the blocking method.
            Return Me.BeginInvoke("TransferirMovimientosPuntos", New Object() {IdClienteSydeRel, dsPuntos, FechaCaducidad}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirMovimientosPuntos(ByVal asyncResult As System.IAsyncResult) As String
            ' Returns element 0 of the results, or rethrows the error raised by the points
            ' transfer.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirMovimientosPuntosAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPuntos As System.Data.DataSet, ByVal FechaCaducidad As String)
            ' Forwards all three values with a Nothing userState.
            Me.TransferirMovimientosPuntosAsync(IdClienteSydeRel, dsPuntos, FechaCaducidad, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirMovimientosPuntosAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPuntos As System.Data.DataSet, ByVal FechaCaducidad As String, ByVal userState As Object)
            ' The delegate is created on first use and kept for later
            ' TransferirMovimientosPuntosAsync calls.
            If (Me.TransferirMovimientosPuntosOperationCompleted Is Nothing) Then
                Me.TransferirMovimientosPuntosOperationCompleted = AddressOf Me.OnTransferirMovimientosPuntosOperationCompleted
            End If
            ' The array carries three entries here, so any change to this operation's parameters
            ' must update the blocking, Begin and Async forms together.
            Me.InvokeAsync("TransferirMovimientosPuntos", New Object() {IdClienteSydeRel, dsPuntos, FechaCaducidad}, Me.TransferirMovimientosPuntosOperationCompleted, userState)
        End Sub
        
        Private Sub OnTransferirMovimientosPuntosOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to TransferirMovimientosPuntosCompleted, the reply is dropped.
            If (Not (Me.TransferirMovimientosPuntosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The framework's results are wrapped unchanged in the points-specific argument
                ' type.
                RaiseEvent TransferirMovimientosPuntosCompleted(Me, New TransferirMovimientosPuntosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TransferirCintaDeControl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TransferirCintaDeControl(ByVal IdClienteSydeRel As Integer, ByVal dsCinta As System.Data.DataSet) As String
            ' Sends the control-tape data set and blocks until the reply arrives; errors are not
            ' caught here.
            Dim results() As Object = Me.Invoke("TransferirCintaDeControl", New Object() {IdClienteSydeRel, dsCinta})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTransferirCintaDeControl(ByVal IdClienteSydeRel As Integer, ByVal dsCinta As System.Data.DataSet, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form; pair it with EndTransferirCintaDeControl using the returned
            ' IAsyncResult.
            Return Me.BeginInvoke("TransferirCintaDeControl", New Object() {IdClienteSydeRel, dsCinta}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTransferirCintaDeControl(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits if needed, then returns element 0 of the results or rethrows the call's error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TransferirCintaDeControlAsync(ByVal IdClienteSydeRel As Integer, ByVal dsCinta As System.Data.DataSet)
            ' Convenience overload that forwards a Nothing userState.
            Me.TransferirCintaDeControlAsync(IdClienteSydeRel, dsCinta, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TransferirCintaDeControlAsync(ByVal IdClienteSydeRel As Integer, ByVal dsCinta As System.Data.DataSet, ByVal userState As Object)
            ' Assigns the control-tape completion callback to its field on the first call, so
            ' later calls reuse the same delegate.
            If (Me.TransferirCintaDeControlOperationCompleted Is Nothing) Then
                Me.TransferirCintaDeControlOperationCompleted = AddressOf Me.OnTransferirCintaDeControlOperationCompleted
            End If
            ' Returns at once; the stored callback runs once the control-tape transfer finishes,
            ' fails or is cancelled.
            Me.InvokeAsync("TransferirCintaDeControl", New Object() {IdClienteSydeRel, dsCinta}, Me.TransferirCintaDeControlOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
