' Wraps several remote SOAP operations of the web service so callers can run each one in three
' styles: a blocking call built on Invoke, a Begin/End pair built on BeginInvoke and EndInvoke, or
' event-based Async overloads whose completion callback raises a Completed event. Every request
' packs its arguments into an object array in the parameter order of the proxy method named by the
' string passed. Every reply comes back as an array whose element 0 is the return value, followed
' by the ByRef parameters in declaration order. The instance shares the credentials header member,
' the lazily created completion delegates and the event backing fields across all calls. The
' completion delegate must be assigned before InvokeAsync runs, and a handler must be attached
' before the call ends for its result to be seen.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Starts the InsertTesoreria call without blocking. Its parameters join InsertMovCliente's
        ''' first fifteen values with the twenty-five receipt values that InsertRecibo takes after
        ''' IdClienteSydeRel; receipt fields whose names would clash take a Recibo suffix.
        ''' bNuevoRecibo and sVariosRecibos are added after them, so a single request carries both
        ''' sets of fields. The outcome arrives later through InsertTesoreriaCompleted.
        ''' </summary>
        Public Overloads Sub InsertTesoreriaAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByVal strPosicionMov As String, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumentoRecibo As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal ImporteRecibo As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal SerieRecibo As String, ByVal JustificanteRecibo As String, ByVal NumeroDeTiendaRecibo As Integer, ByVal TipoDocumentoRecibo As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal bNuevoRecibo As Boolean, ByVal sVariosRecibos As String, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate is created once, on first use, and is then reused by every
            ' later InsertTesoreria call on this instance. The base class calls it with an
            ' InvokeCompletedEventArgs when the call ends.
            If (Me.InsertTesoreriaOperationCompleted Is Nothing) Then
                Me.InsertTesoreriaOperationCompleted = AddressOf Me.OnInsertTesoreriaOperationCompleted
            End If
            ' InvokeAsync reads the metadata of the proxy method named InsertTesoreria, so this
            ' array must list all 43 values in that method's parameter order; a reordered entry
            ' would be written under the wrong element. The current sMensajeError is sent as input
            ' too. The base class tracks pending calls by userState, so a non-null userState must
            ' not be reused while an earlier call with it is still running.
            Me.InvokeAsync("InsertTesoreria", New Object() {IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, NumeroRecibo, FechaExpedicion, NumeroDocumentoRecibo, FechaDocumento, FechaVencimiento, ImporteRecibo, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, SerieRecibo, JustificanteRecibo, NumeroDeTiendaRecibo, TipoDocumentoRecibo, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, bNuevoRecibo, sVariosRecibos, sMensajeError}, Me.InsertTesoreriaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call ends, on the synchronization context captured when
        ''' InvokeAsync was called, such as a UI thread. It turns the base class's arguments into
        ''' the operation-specific event arguments, passing on the results, any error, the cancelled
        ''' flag and the caller's userState.
        ''' </summary>
        Private Sub OnInsertTesoreriaOperationCompleted(ByVal arg As Object)
            ' InsertTesoreriaCompletedEvent is the backing delegate that VB generates for the
            ' event. When no handler is attached, the result is dropped without notice, so callers
            ' must subscribe before starting the call.
            If (Not (Me.InsertTesoreriaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertTesoreriaCompleted(Me, New InsertTesoreriaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' With the InOut header, the current VgeCredencialesUsuarioValue member is written into
        ''' each request, and a matching header in the reply is written back into that member.
        ''' Credentials set once on the instance therefore travel with every call that carries this
        ''' attribute. SoapDocumentMethod sets the SOAPAction and wraps the parameters as literal
        ''' elements in the tempuri.org namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertMovCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertMovCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByRef strPosicionMov As String, ByRef sMensajeError As String) As Boolean
            ' Blocks until the response arrives. Every argument is sent as a request element,
            ' including the values currently held in strPosicionMov and sMensajeError. A SOAP
            ' fault from the service surfaces here as a SoapException.
            Dim results() As Object = Me.Invoke("InsertMovCliente", New Object() {IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, sMensajeError})
            ' In the reply, index 0 is the Boolean result and the ByRef values follow in
            ' declaration order, so index 1 is strPosicionMov and index 2 is sMensajeError. The
            ' caller's variables are overwritten with the server's values.
            strPosicionMov = CType(results(1),String)
            sMensajeError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the same request using the IAsyncResult pattern. The ByRef parameters become
        ''' ByVal here because only their input values travel now; their returned values are read
        ''' later by EndInsertMovCliente. callback runs when the reply arrives, and asyncState is
        ''' handed back through IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginInsertMovCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByVal strPosicionMov As String, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertMovCliente", New Object() {IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needs the IAsyncResult returned by BeginInsertMovCliente. EndInvoke blocks until that
        ''' call finishes and rethrows any failure, then the reply is unpacked with the same index
        ''' layout as the blocking call.
        ''' </summary>
        Public Function EndInsertMovCliente(ByVal asyncResult As System.IAsyncResult, ByRef strPosicionMov As String, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strPosicionMov = CType(results(1),String)
            sMensajeError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. Several such calls may run at
        ''' once, but their results cannot then be told apart by state.
        ''' </summary>
        Public Overloads Sub InsertMovClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByVal strPosicionMov As String, ByVal sMensajeError As String)
            Me.InsertMovClienteAsync(IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, sMensajeError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. The returned strPosicionMov and sMensajeError are not written back to
        ''' any variable here; they reach InsertMovClienteCompleted handlers through the results
        ''' carried in the event arguments.
        ''' </summary>
        Public Overloads Sub InsertMovClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByVal strPosicionMov As String, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.InsertMovClienteOperationCompleted Is Nothing) Then
                Me.InsertMovClienteOperationCompleted = AddressOf Me.OnInsertMovClienteOperationCompleted
            End If
            ' Uses the same array layout as the blocking and Begin forms, so all three styles of
            ' call send identical requests.
            Me.InvokeAsync("InsertMovCliente", New Object() {IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, sMensajeError}, Me.InsertMovClienteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises InsertMovClienteCompleted only when a handler is attached. A failed call is
        ''' reported through invokeArgs.Error instead of being thrown on this thread.
        ''' </summary>
        Private Sub OnInsertMovClienteOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertMovClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertMovClienteCompleted(Me, New InsertMovClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This read operation gets the same InOut credentials header as the write operations, so
        ''' it needs the same credentials on the instance.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarRecibo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function CargarRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Long) As System.Data.DataSet
            ' Only the customer id and the receipt number are sent. The single reply value at
            ' index 0 is the DataSet deserialized from the response; if that value is empty, the
            ' cast yields Nothing, so callers should check for it before reading tables.
            Dim results() As Object = Me.Invoke("CargarRecibo", New Object() {IdClienteSydeRel, NumeroRecibo})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin counterpart of CargarRecibo. Since there are no ByRef values, EndCargarRecibo
        ''' needs only the IAsyncResult.
        ''' </summary>
        Public Function BeginCargarRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CargarRecibo", New Object() {IdClienteSydeRel, NumeroRecibo}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the call started by BeginCargarRecibo completes, rethrows its failure if
        ''' any, and casts index 0 the same way as the blocking call.
        ''' </summary>
        Public Function EndCargarRecibo(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Overload that passes Nothing as userState, so its completion cannot be matched to a
        ''' particular call by state.
        ''' </summary>
        Public Overloads Sub CargarReciboAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Long)
            Me.CargarReciboAsync(IdClienteSydeRel, NumeroRecibo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the completion delegate on first use and then queues the request. The DataSet
        ''' reaches CargarReciboCompleted handlers through the event arguments.
        ''' </summary>
        Public Overloads Sub CargarReciboAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Long, ByVal userState As Object)
            If (Me.CargarReciboOperationCompleted Is Nothing) Then
                Me.CargarReciboOperationCompleted = AddressOf Me.OnCargarReciboOperationCompleted
            End If
            Me.InvokeAsync("CargarRecibo", New Object() {IdClienteSydeRel, NumeroRecibo}, Me.CargarReciboOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completion only when a handler is attached. Errors and cancellation travel in
        ''' the event arguments instead of being thrown.
        ''' </summary>
        Private Sub OnCargarReciboOperationCompleted(ByVal arg As Object)
            If (Not (Me.CargarReciboCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CargarReciboCompleted(Me, New CargarReciboCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same credentials header and wrapped literal style as the other write operations of this
        ''' proxy.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertRecibo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumento As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal Importe As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal Serie As String, ByVal Justificante As String, ByVal NumeroDeTienda As Integer, ByVal TipoDocumento As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByRef sMensajeError As String) As Boolean
            ' Sends the 26 receipt values and the current sMensajeError, 27 elements in all, in
            ' this exact order. The Fecha values are String parameters and go out exactly as
            ' given, with no date conversion in the proxy, so their format is whatever the caller
            ' builds.
            Dim results() As Object = Me.Invoke("InsertRecibo", New Object() {IdClienteSydeRel, NumeroRecibo, FechaExpedicion, NumeroDocumento, FechaDocumento, FechaVencimiento, Importe, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, Serie, Justificante, NumeroDeTienda, TipoDocumento, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, sMensajeError})
            ' sMensajeError is the only ByRef parameter, so the server's message is at index 1,
            ' right after the Boolean result.
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts InsertRecibo without blocking. sMensajeError is ByVal here because only its input
        ''' value is sent; the server's message is read later by EndInsertRecibo.
        ''' </summary>
        Public Function BeginInsertRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumento As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal Importe As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal Serie As String, ByVal Justificante As String, ByVal NumeroDeTienda As Integer, ByVal TipoDocumento As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertRecibo", New Object() {IdClienteSydeRel, NumeroRecibo, FechaExpedicion, NumeroDocumento, FechaDocumento, FechaVencimiento, Importe, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, Serie, Justificante, NumeroDeTienda, TipoDocumento, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the call started by BeginInsertRecibo, rethrows any failure, then returns the
        ''' result at index 0 and writes index 1 into sMensajeError.
        ''' </summary>
        Public Function EndInsertRecibo(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload with no userState; it forwards every value unchanged and passes Nothing as the
        ''' state.
        ''' </summary>
        Public Overloads Sub InsertReciboAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumento As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal Importe As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal Serie As String, ByVal Justificante As String, ByVal NumeroDeTienda As Integer, ByVal TipoDocumento As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal sMensajeError As String)
            Me.InsertReciboAsync(IdClienteSydeRel, NumeroRecibo, FechaExpedicion, NumeroDocumento, FechaDocumento, FechaVencimiento, Importe, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, Serie, Justificante, NumeroDeTienda, TipoDocumento, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, sMensajeError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based InsertRecibo. The returned sMensajeError reaches InsertReciboCompleted
        ''' handlers only through the event arguments.
        ''' </summary>
        Public Overloads Sub InsertReciboAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumento As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal Importe As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal Serie As String, ByVal Justificante As String, ByVal NumeroDeTienda As Integer, ByVal TipoDocumento As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.InsertReciboOperationCompleted Is Nothing) Then
                Me.InsertReciboOperationCompleted = AddressOf Me.OnInsertReciboOperationCompleted
            End If
            ' Uses the same 27-element layout as the blocking form, so all three styles of call
            ' send identical requests.
            Me.InvokeAsync("InsertRecibo", New Object() {IdClienteSydeRel, NumeroRecibo, FechaExpedicion, NumeroDocumento, FechaDocumento, FechaVencimiento, Importe, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, Serie, Justificante, NumeroDeTienda, TipoDocumento, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, sMensajeError}, Me.InsertReciboOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the captured synchronization context and does nothing unless a handler is
        ''' attached to InsertReciboCompleted.
        ''' </summary>
        Private Sub OnInsertReciboOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertReciboCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertReciboCompleted(Me, New InsertReciboCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateRecibo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function UpdateRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal Situacion As String, ByRef sMensajeError As String) As Boolean
            ' Situacion is the only receipt field sent. The receipt is selected by
            ' IdClienteSydeRel and NumeroRecibo.
            Dim results() As Object = Me.Invoke("UpdateRecibo", New Object() {IdClienteSydeRel, NumeroRecibo, Situacion, sMensajeError})
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Begin form of UpdateRecibo. The returned sMensajeError is read by EndUpdateRecibo, not
        ''' through this parameter.
        ''' </summary>
        Public Function BeginUpdateRecibo(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal Situacion As String, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateRecibo", New Object() {IdClienteSydeRel, NumeroRecibo, Situacion, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the Begin call completes, then unpacks index 0 as the result and index 1 as
        ''' the message, as the blocking form does.
        ''' </summary>
        Public Function EndUpdateRecibo(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that uses Nothing as userState.
        ''' </summary>
        Public Overloads Sub UpdateReciboAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal Situacion As String, ByVal sMensajeError As String)
            Me.UpdateReciboAsync(IdClienteSydeRel, NumeroRecibo, Situacion, sMensajeError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the completion delegate on first use, then queues the request; the outcome
        ''' arrives through UpdateReciboCompleted.
        ''' </summary>
        Public Overloads Sub UpdateReciboAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroRecibo As Integer, ByVal Situacion As String, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.UpdateReciboOperationCompleted Is Nothing) Then
                Me.UpdateReciboOperationCompleted = AddressOf Me.OnUpdateReciboOperationCompleted
            End If
            Me.InvokeAsync("UpdateRecibo", New Object() {IdClienteSydeRel, NumeroRecibo, Situacion, sMensajeError}, Me.UpdateReciboOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Drops the outcome when no handler is attached, and otherwise passes errors and
        ''' cancellation along in the event arguments.
        ''' </summary>
        Private Sub OnUpdateReciboOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateReciboCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateReciboCompleted(Me, New UpdateReciboCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The header table is exchanged in both directions, and the transfer number and message
        ''' come back from the server; the credentials header applies as in the other calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertAlbaranTraspaso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertAlbaranTraspaso(ByVal IdClienteSydeRel As Integer, ByRef dttCabecera As System.Data.DataTable, ByVal dttDetalles As System.Data.DataTable, ByVal NumeroDeTienda As Long, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String) As Boolean
            ' Each DataTable is written through DataTable's own XML serialization, which requires
            ' every table to have a TableName. dttDetalles is ByVal, so it is only sent.
            ' dttCabecera and NumeroDeAlbaranCentral are ByRef, so their current values are sent
            ' and then replaced.
            Dim results() As Object = Me.Invoke("InsertAlbaranTraspaso", New Object() {IdClienteSydeRel, dttCabecera, dttDetalles, NumeroDeTienda, NumeroDeAlbaranCentral, sMensajeError})
            ' dttCabecera is replaced by the table deserialized from the reply, a new object, so
            ' other references the caller kept to the old table do not see the server's changes.
            dttCabecera = CType(results(1),System.Data.DataTable)
            ' Index 2 holds NumeroDeAlbaranCentral and index 3 holds sMensajeError, following the
            ' ByRef declaration order after the Boolean result.
            NumeroDeAlbaranCentral = CType(results(2),Long)
            sMensajeError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Begin form. All outputs, including the returned header table, are collected later
        ''' through EndInsertAlbaranTraspaso's ByRef parameters.
        ''' </summary>
        Public Function BeginInsertAlbaranTraspaso(ByVal IdClienteSydeRel As Integer, ByVal dttCabecera As System.Data.DataTable, ByVal dttDetalles As System.Data.DataTable, ByVal NumeroDeTienda As Long, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertAlbaranTraspaso", New Object() {IdClienteSydeRel, dttCabecera, dttDetalles, NumeroDeTienda, NumeroDeAlbaranCentral, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginInsertAlbaranTraspaso. It blocks until
        ''' completion and then replaces the caller's header table, transfer number and message with
        ''' the values from the reply.
        ''' </summary>
        Public Function EndInsertAlbaranTraspaso(ByVal asyncResult As System.IAsyncResult, ByRef dttCabecera As System.Data.DataTable, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            dttCabecera = CType(results(1),System.Data.DataTable)
            NumeroDeAlbaranCentral = CType(results(2),Long)
            sMensajeError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Overload that passes Nothing as userState, with every other argument forwarded as is.
        ''' </summary>
        Public Overloads Sub InsertAlbaranTraspasoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttCabecera As System.Data.DataTable, ByVal dttDetalles As System.Data.DataTable, ByVal NumeroDeTienda As Long, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String)
            Me.InsertAlbaranTraspasoAsync(IdClienteSydeRel, dttCabecera, dttDetalles, NumeroDeTienda, NumeroDeAlbaranCentral, sMensajeError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form. The returned header table and transfer number reach handlers only
        ''' through the InsertAlbaranTraspasoCompleted event arguments; the tables passed in are not
        ''' changed by the reply.
        ''' </summary>
        Public Overloads Sub InsertAlbaranTraspasoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttCabecera As System.Data.DataTable, ByVal dttDetalles As System.Data.DataTable, ByVal NumeroDeTienda As Long, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.InsertAlbaranTraspasoOperationCompleted Is Nothing) Then
                Me.InsertAlbaranTraspasoOperationCompleted = AddressOf Me.OnInsertAlbaranTraspasoOperationCompleted
            End If
            ' Same array layout as the blocking form, so both DataTables must carry a TableName
            ' here as well.
            Me.InvokeAsync("InsertAlbaranTraspaso", New Object() {IdClienteSydeRel, dttCabecera, dttDetalles, NumeroDeTienda, NumeroDeAlbaranCentral, sMensajeError}, Me.InsertAlbaranTraspasoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the base class's completion arguments into the operation-specific event
        ''' arguments, and only when InsertAlbaranTraspasoCompleted has a handler attached.
        ''' </summary>
        Private Sub OnInsertAlbaranTraspasoOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertAlbaranTraspasoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertAlbaranTraspasoCompleted(Me, New InsertAlbaranTraspasoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
