' Client-side SOAP proxy methods that delete and update orders and load, insert, update and delete
' budgets on a remote web service. Each remote operation is reached in up to three ways: a
' blocking call through Invoke, a Begin/End pair built on BeginInvoke and EndInvoke, and an
' event-based ...Async method. The ...Async method routes completion through a cached delegate to
' a private handler, which raises the matching ...Completed event. In the blocking and End forms,
' the reply is an object array whose slot 0 is the return value and whose later slots hold the
' ByRef parameters in declaration order, which the methods copy back to the caller. The argument
' arrays must keep the parameter order of the service method, because the proxy base class binds
' them by position to that method's parameter list.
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
        ''' Starts EliminarPedido without blocking and returns the IAsyncResult that
        ''' EndEliminarPedido needs. The nineteen values are packed in parameter order.
        ''' dttDiarioCaja, dttVale and sMensajeError are passed ByVal here, so their current
        ''' contents are only sent. Their updated values reach the caller solely through
        ''' EndEliminarPedido.
        ''' </summary>
        Public Function BeginEliminarPedido(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal intNumeroDeTienda As Integer, ByVal dACuentaACancelar As Double, ByVal bDevolverEfectivo As Boolean, ByVal iClienteNuevoVale As Long, ByVal strCodigoDevolucionACuenta As String, ByVal sDescripcionConcepto As String, ByVal strCodigoValeEmitido As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal strCodigoAnticipo As String, ByVal SerieFacturas As String, ByVal strDescripcionAnticipo As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal dttVale As System.Data.DataTable, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EliminarPedido", New Object() {IdClienteSydeRel, Numero, Serie, Año, intNumeroDeTienda, dACuentaACancelar, bDevolverEfectivo, iClienteNuevoVale, strCodigoDevolucionACuenta, sDescripcionConcepto, strCodigoValeEmitido, strDivisa, strDivisa1, strCodigoAnticipo, SerieFacturas, strDescripcionAnticipo, dttDiarioCaja, dttVale, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the call started by BeginEliminarPedido finishes, and EndInvoke rethrows
        ''' any error raised during that call. The reply holds the Boolean result in slot 0, then
        ''' the three in/out values in declaration order: results(1) is dttDiarioCaja, results(2) is
        ''' dttVale and results(3) is sMensajeError. Reordering these assignments would put a table
        ''' where a string is expected and fail the conversion.
        ''' </summary>
        Public Function EndEliminarPedido(ByVal asyncResult As System.IAsyncResult, ByRef dttDiarioCaja As System.Data.DataTable, ByRef dttVale As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            dttDiarioCaja = CType(results(1),System.Data.DataTable)
            dttVale = CType(results(2),System.Data.DataTable)
            sMensajeError = CType(results(3),String)
            ' Under CType a Nothing in slot 0 becomes False, so a reply without a result reads the
            ' same as a reported failure.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so a ...Completed handler cannot tell calls started through
        ''' this overload apart from one another.
        ''' </summary>
        Public Overloads Sub EliminarPedidoAsync(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal intNumeroDeTienda As Integer, ByVal dACuentaACancelar As Double, ByVal bDevolverEfectivo As Boolean, ByVal iClienteNuevoVale As Long, ByVal strCodigoDevolucionACuenta As String, ByVal sDescripcionConcepto As String, ByVal strCodigoValeEmitido As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal strCodigoAnticipo As String, ByVal SerieFacturas As String, ByVal strDescripcionAnticipo As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal dttVale As System.Data.DataTable, ByVal sMensajeError As String)
            Me.EliminarPedidoAsync(IdClienteSydeRel, Numero, Serie, Año, intNumeroDeTienda, dACuentaACancelar, bDevolverEfectivo, iClienteNuevoVale, strCodigoDevolucionACuenta, sDescripcionConcepto, strCodigoValeEmitido, strDivisa, strDivisa1, strCodigoAnticipo, SerieFacturas, strDescripcionAnticipo, dttDiarioCaja, dttVale, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub EliminarPedidoAsync(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal intNumeroDeTienda As Integer, ByVal dACuentaACancelar As Double, ByVal bDevolverEfectivo As Boolean, ByVal iClienteNuevoVale As Long, ByVal strCodigoDevolucionACuenta As String, ByVal sDescripcionConcepto As String, ByVal strCodigoValeEmitido As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal strCodigoAnticipo As String, ByVal SerieFacturas As String, ByVal strDescripcionAnticipo As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal dttVale As System.Data.DataTable, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate is created on first use and stored in
            ' EliminarPedidoOperationCompleted. Later calls on this proxy instance reuse it
            ' instead of allocating a new delegate each time.
            If (Me.EliminarPedidoOperationCompleted Is Nothing) Then
                Me.EliminarPedidoOperationCompleted = AddressOf Me.OnEliminarPedidoOperationCompleted
            End If
            ' InvokeAsync returns at once. The reply is handed to the cached delegate through the
            ' synchronization context that was current when this call began, so a call made from a
            ' UI thread completes on that thread.
            Me.InvokeAsync("EliminarPedido", New Object() {IdClienteSydeRel, Numero, Serie, Año, intNumeroDeTienda, dACuentaACancelar, bDevolverEfectivo, iClienteNuevoVale, strCodigoDevolucionACuenta, sDescripcionConcepto, strCodigoValeEmitido, strDivisa, strDivisa1, strCodigoAnticipo, SerieFacturas, strDescripcionAnticipo, dttDiarioCaja, dttVale, sMensajeError}, Me.EliminarPedidoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs built by the proxy base class and republishes it
        ''' as EliminarPedidoCompleted. The test on the event's backing field skips the work when
        ''' nobody has subscribed, so the outcome of an unobserved call, including any error, is
        ''' dropped.
        ''' </summary>
        Private Sub OnEliminarPedidoOperationCompleted(ByVal arg As Object)
            If (Not (Me.EliminarPedidoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged, so a failed
                ' call still raises the event with Error set rather than throwing here.
                RaiseEvent EliminarPedidoCompleted(Me, New EliminarPedidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The header attribute makes the proxy send the VgeCredencialesUsuarioValue member as a
        ''' SOAP header. Because the direction is InOut, the proxy also replaces that member with
        ''' the header in the response. The document attribute fixes the SOAPAction and namespaces,
        ''' so any change to these strings must match the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarPedido", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, _
         ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarPedido(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal dttLineas As System.Data.DataTable, ByVal dttIVAEmpresa As System.Data.DataTable, ByVal Impuestos As System.Data.DataTable, ByVal DecimalesImporte As Integer, ByVal blnCobrarEncargoTotal As Boolean, ByVal CodigoDeAlmacen As Integer, ByVal EntradaACuenta As Double, ByRef sMensajeError As String) As Boolean
            ' Blocking call. Invoke throws when the service answers with a SOAP fault. dttLineas,
            ' dttIVAEmpresa and Impuestos travel only to the service, and of the in/out values
            ' only sMensajeError comes back.
            Dim results() As Object = Me.Invoke("ActualizarPedido", New Object() {IdClienteSydeRel, Numero, Serie, Año, dttLineas, dttIVAEmpresa, Impuestos, DecimalesImporte, blnCobrarEncargoTotal, CodigoDeAlmacen, EntradaACuenta, sMensajeError})
            ' Slot 1 is the only returned parameter, and it overwrites whatever message text the
            ' caller passed in.
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Same twelve values as the blocking form. sMensajeError is ByVal because this half only
        ''' sends, and its returned text is read in EndActualizarPedido.
        ''' </summary>
        Public Function BeginActualizarPedido(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal dttLineas As System.Data.DataTable, ByVal dttIVAEmpresa As System.Data.DataTable, ByVal Impuestos As System.Data.DataTable, ByVal DecimalesImporte As Integer, ByVal blnCobrarEncargoTotal As Boolean, ByVal CodigoDeAlmacen As Integer, ByVal EntradaACuenta As Double, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActualizarPedido", New Object() {IdClienteSydeRel, Numero, Serie, Año, dttLineas, dttIVAEmpresa, Impuestos, DecimalesImporte, blnCobrarEncargoTotal, CodigoDeAlmacen, EntradaACuenta, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs with BeginActualizarPedido and must receive the IAsyncResult that call returned.
        ''' Slot 0 is the result and slot 1 the message, as in the blocking form.
        ''' </summary>
        Public Function EndActualizarPedido(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Forwards to the overload below with a Nothing userState.
        ''' </summary>
        Public Overloads Sub ActualizarPedidoAsync(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal dttLineas As System.Data.DataTable, ByVal dttIVAEmpresa As System.Data.DataTable, ByVal Impuestos As System.Data.DataTable, ByVal DecimalesImporte As Integer, ByVal blnCobrarEncargoTotal As Boolean, ByVal CodigoDeAlmacen As Integer, ByVal EntradaACuenta As Double, ByVal sMensajeError As String)
            Me.ActualizarPedidoAsync(IdClienteSydeRel, Numero, Serie, Año, dttLineas, dttIVAEmpresa, Impuestos, DecimalesImporte, blnCobrarEncargoTotal, CodigoDeAlmacen, EntradaACuenta, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub ActualizarPedidoAsync(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal dttLineas As System.Data.DataTable, ByVal dttIVAEmpresa As System.Data.DataTable, ByVal Impuestos As System.Data.DataTable, ByVal DecimalesImporte As Integer, ByVal blnCobrarEncargoTotal As Boolean, ByVal CodigoDeAlmacen As Integer, ByVal EntradaACuenta As Double, ByVal sMensajeError As String, ByVal userState As Object)
            ' Lazily creates the shared completion delegate for ActualizarPedido on the first
            ' asynchronous call through this instance.
            If (Me.ActualizarPedidoOperationCompleted Is Nothing) Then
                Me.ActualizarPedidoOperationCompleted = AddressOf Me.OnActualizarPedidoOperationCompleted
            End If
            ' Returns before the service replies. The outcome arrives only through
            ' ActualizarPedidoCompleted, never through sMensajeError, which is sent by value here.
            Me.InvokeAsync("ActualizarPedido", New Object() {IdClienteSydeRel, Numero, Serie, Año, dttLineas, dttIVAEmpresa, Impuestos, DecimalesImporte, blnCobrarEncargoTotal, CodigoDeAlmacen, EntradaACuenta, sMensajeError}, Me.ActualizarPedidoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base-class callback argument into ActualizarPedidoCompletedEventArgs and
        ''' raises the event, but only when a handler is attached.
        ''' </summary>
        Private Sub OnActualizarPedidoOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActualizarPedidoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarPedidoCompleted(Me, New ActualizarPedidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the whole order header as one DataTable under the same credential header. Besides
        ''' the message, the service also returns dttDiarioCaja as an in/out value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarCabeceraPedido", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, _
         ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarCabeceraPedido(ByVal IdClienteSydeRel As Integer, ByVal dttPedido As System.Data.DataTable, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' The returned values come back message first and table second, which is the reverse
            ' of EliminarPedido, where the tables precede the message. So results(1) is the string
            ' and results(2) is the table.
            Dim results() As Object = Me.Invoke("ActualizarCabeceraPedido", New Object() {IdClienteSydeRel, dttPedido, sMensajeError, dttDiarioCaja})
            sMensajeError = CType(results(1),String)
            dttDiarioCaja = CType(results(2),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Both sMensajeError and dttDiarioCaja are sent with their current values. Their replies
        ''' are read in EndActualizarCabeceraPedido.
        ''' </summary>
        Public Function BeginActualizarCabeceraPedido(ByVal IdClienteSydeRel As Integer, ByVal dttPedido As System.Data.DataTable, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActualizarCabeceraPedido", New Object() {IdClienteSydeRel, dttPedido, sMensajeError, dttDiarioCaja}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must use the IAsyncResult from BeginActualizarCabeceraPedido. Slot 1 is the message,
        ''' slot 2 the table and slot 0 the Boolean result.
        ''' </summary>
        Public Function EndActualizarCabeceraPedido(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            dttDiarioCaja = CType(results(2),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the call with a Nothing userState, leaving the completed event without a tag for
        ''' this call.
        ''' </summary>
        Public Overloads Sub ActualizarCabeceraPedidoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttPedido As System.Data.DataTable, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable)
            Me.ActualizarCabeceraPedidoAsync(IdClienteSydeRel, dttPedido, sMensajeError, dttDiarioCaja, Nothing)
        End Sub
        
        Public Overloads Sub ActualizarCabeceraPedidoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttPedido As System.Data.DataTable, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal userState As Object)
            ' The delegate is built once and kept in ActualizarCabeceraPedidoOperationCompleted
            ' for every later call on this proxy.
            If (Me.ActualizarCabeceraPedidoOperationCompleted Is Nothing) Then
                Me.ActualizarCabeceraPedidoOperationCompleted = AddressOf Me.OnActualizarCabeceraPedidoOperationCompleted
            End If
            ' The four values follow the blocking method's parameter order. The updated table
            ' reaches the caller only through ActualizarCabeceraPedidoCompleted.
            Me.InvokeAsync("ActualizarCabeceraPedido", New Object() {IdClienteSydeRel, dttPedido, sMensajeError, dttDiarioCaja}, Me.ActualizarCabeceraPedidoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ActualizarCabeceraPedidoCompleted with the base class's results, error,
        ''' cancellation flag and user state, provided someone is listening.
        ''' </summary>
        Private Sub OnActualizarCabeceraPedidoOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActualizarCabeceraPedidoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarCabeceraPedidoCompleted(Me, New ActualizarCabeceraPedidoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation has no ByRef parameter, so its reply holds just the DataSet. Its
        ''' arguments run year, series, number with Año as a Long, while EliminarPresupuesto takes
        ''' number, series, year with an Integer year. Swapping Año and Numero here still compiles,
        ''' since both are Long.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarPresupuesto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, _
         ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CargarPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As System.Data.DataSet
            ' Invoke blocks until the service returns the budget or throws on a SOAP fault.
            Dim results() As Object = Me.Invoke("CargarPresupuesto", New Object() {IdClienteSydeRel, Año, Serie, Numero})
            ' CType of a missing result yields Nothing, so callers get Nothing rather than an
            ' empty DataSet when the service sends none.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Sends the four lookup values in the blocking method's order. The DataSet is read later
        ''' with EndCargarPresupuesto.
        ''' </summary>
        Public Function BeginCargarPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CargarPresupuesto", New Object() {IdClienteSydeRel, Año, Serie, Numero}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Slot 0 is the only entry in the reply array for this operation.
        ''' </summary>
        Public Function EndCargarPresupuesto(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Shortcut overload that supplies Nothing as userState.
        ''' </summary>
        Public Overloads Sub CargarPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long)
            Me.CargarPresupuestoAsync(IdClienteSydeRel, Año, Serie, Numero, Nothing)
        End Sub
        
        Public Overloads Sub CargarPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal userState As Object)
            ' Creates the CargarPresupuesto completion delegate on first use and reuses it
            ' afterwards.
            If (Me.CargarPresupuestoOperationCompleted Is Nothing) Then
                Me.CargarPresupuestoOperationCompleted = AddressOf Me.OnCargarPresupuestoOperationCompleted
            End If
            ' Returns immediately. The loaded DataSet is delivered inside
            ' CargarPresupuestoCompletedEventArgs.
            Me.InvokeAsync("CargarPresupuesto", New Object() {IdClienteSydeRel, Año, Serie, Numero}, Me.CargarPresupuestoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base-class completion argument into CargarPresupuestoCompleted, skipping the
        ''' work when no handler is attached.
        ''' </summary>
        Private Sub OnCargarPresupuestoOperationCompleted(ByVal arg As Object)
            If (Not (Me.CargarPresupuestoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CargarPresupuestoCompleted(Me, New CargarPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' dsPresupuesto carries the budget to create. NumeroDePresupuestoCentral is in/out, so the
        ''' caller's value is sent and then replaced by the number in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPresupuesto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, _
         ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal dsPresupuesto As System.Data.DataSet, ByRef NumeroDePresupuestoCentral As Long, ByRef sMensajeError As String) As Boolean
            ' Slot 1 is NumeroDePresupuestoCentral and slot 2 is sMensajeError, matching their
            ' declaration order.
            Dim results() As Object = Me.Invoke("InsertPresupuesto", New Object() {IdClienteSydeRel, dsPresupuesto, NumeroDePresupuestoCentral, sMensajeError})
            ' A Nothing in slot 1 converts to 0 under CType, so a zero can also mean that no
            ' number came back.
            NumeroDePresupuestoCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The central number and message are sent by value. The number assigned by the service is
        ''' only available from EndInsertPresupuesto.
        ''' </summary>
        Public Function BeginInsertPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal dsPresupuesto As System.Data.DataSet, ByVal NumeroDePresupuestoCentral As Long, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertPresupuesto", New Object() {IdClienteSydeRel, dsPresupuesto, NumeroDePresupuestoCentral, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads the result, central number and message from slots 0, 1 and 2 of the reply that
        ''' EndInvoke returns, rethrowing any error from the call.
        ''' </summary>
        Public Function EndInsertPresupuesto(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDePresupuestoCentral As Long, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            NumeroDePresupuestoCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Delegates to the userState overload with Nothing.
        ''' </summary>
        Public Overloads Sub InsertPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPresupuesto As System.Data.DataSet, ByVal NumeroDePresupuestoCentral As Long, ByVal sMensajeError As String)
            Me.InsertPresupuestoAsync(IdClienteSydeRel, dsPresupuesto, NumeroDePresupuestoCentral, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub InsertPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPresupuesto As System.Data.DataSet, ByVal NumeroDePresupuestoCentral As Long, ByVal sMensajeError As String, ByVal userState As Object)
            ' Lazily assigns the InsertPresupuesto completion delegate so InvokeAsync always has a
            ' callback to post to.
            If (Me.InsertPresupuestoOperationCompleted Is Nothing) Then
                Me.InsertPresupuestoOperationCompleted = AddressOf Me.OnInsertPresupuestoOperationCompleted
            End If
            ' The central number produced by the service arrives in the completed event's results,
            ' not in the ByVal argument passed here.
            Me.InvokeAsync("InsertPresupuesto", New Object() {IdClienteSydeRel, dsPresupuesto, NumeroDePresupuestoCentral, sMensajeError}, Me.InsertPresupuestoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Republishes the base-class completion as InsertPresupuestoCompleted, only when a
        ''' subscriber exists.
        ''' </summary>
        Private Sub OnInsertPresupuestoOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertPresupuestoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertPresupuestoCompleted(Me, New InsertPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Updates a budget header passed as one DataTable under the same credential header. Only a
        ''' Boolean and a message come back; the table itself is not returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarCabeceraPresupuesto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, _
         ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarCabeceraPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal dttPresupuesto As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Blocking call whose reply holds the result in slot 0 and the message in slot 1.
            Dim results() As Object = Me.Invoke("ActualizarCabeceraPresupuesto", New Object() {IdClienteSydeRel, dttPresupuesto, sMensajeError})
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Sends the header table and current message. Both outcomes are collected with
        ''' EndActualizarCabeceraPresupuesto.
        ''' </summary>
        Public Function BeginActualizarCabeceraPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal dttPresupuesto As System.Data.DataTable, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActualizarCabeceraPresupuesto", New Object() {IdClienteSydeRel, dttPresupuesto, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke waits for the pending call and rethrows its error before the two slots are
        ''' read.
        ''' </summary>
        Public Function EndActualizarCabeceraPresupuesto(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState to the full overload.
        ''' </summary>
        Public Overloads Sub ActualizarCabeceraPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttPresupuesto As System.Data.DataTable, ByVal sMensajeError As String)
            Me.ActualizarCabeceraPresupuestoAsync(IdClienteSydeRel, dttPresupuesto, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub ActualizarCabeceraPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttPresupuesto As System.Data.DataTable, ByVal sMensajeError As String, ByVal userState As Object)
            ' Builds the ActualizarCabeceraPresupuesto completion delegate once per proxy
            ' instance.
            If (Me.ActualizarCabeceraPresupuestoOperationCompleted Is Nothing) Then
                Me.ActualizarCabeceraPresupuestoOperationCompleted = AddressOf Me.OnActualizarCabeceraPresupuestoOperationCompleted
            End If
            ' Returns at once. The result and message arrive through
            ' ActualizarCabeceraPresupuestoCompleted.
            Me.InvokeAsync("ActualizarCabeceraPresupuesto", New Object() {IdClienteSydeRel, dttPresupuesto, sMensajeError}, Me.ActualizarCabeceraPresupuestoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ActualizarCabeceraPresupuestoCompleted from the base-class argument, only when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnActualizarCabeceraPresupuestoOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActualizarCabeceraPresupuestoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarCabeceraPresupuestoCompleted(Me, New ActualizarCabeceraPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Identifies the budget by number, series and year, in that order, which differs from
        ''' CargarPresupuesto's year, series, number order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EliminarPresupuesto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, _
         ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EliminarPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByRef sMensajeError As String) As Boolean
            ' Blocking delete. The result is in slot 0 and the message written by the service is
            ' in slot 1.
            Dim results() As Object = Me.Invoke("EliminarPresupuesto", New Object() {IdClienteSydeRel, Numero, Serie, Año, sMensajeError})
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The delete runs without blocking, and its result and message must be fetched with
        ''' EndEliminarPresupuesto.
        ''' </summary>
        Public Function BeginEliminarPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EliminarPresupuesto", New Object() {IdClienteSydeRel, Numero, Serie, Año, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginEliminarPresupuesto. EndInvoke rethrows
        ''' any fault from the call.
        ''' </summary>
        Public Function EndEliminarPresupuesto(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload that starts the delete with a Nothing userState.
        ''' </summary>
        Public Overloads Sub EliminarPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal sMensajeError As String)
            Me.EliminarPresupuestoAsync(IdClienteSydeRel, Numero, Serie, Año, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub EliminarPresupuestoAsync(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate for EliminarPresupuesto is created on first use and then
            ' shared by later calls on this instance.
            If (Me.EliminarPresupuestoOperationCompleted Is Nothing) Then
                Me.EliminarPresupuestoOperationCompleted = AddressOf Me.OnEliminarPresupuestoOperationCompleted
            End If
            ' InvokeAsync returns before the delete finishes. Its outcome is seen only through
            ' EliminarPresupuestoCompleted.
            Me.InvokeAsync("EliminarPresupuesto", New Object() {IdClienteSydeRel, Numero, Serie, Año, sMensajeError}, Me.EliminarPresupuestoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards results, error, cancellation and user state to EliminarPresupuestoCompleted
        ''' when a handler exists, and otherwise discards them.
        ''' </summary>
        Private Sub OnEliminarPresupuestoOperationCompleted(ByVal arg As Object)
            If (Not (Me.EliminarPresupuestoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EliminarPresupuestoCompleted(Me, New EliminarPresupuestoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
