' Wraps two SOAP operations, ProcesoCobrarOnline1 and ProcesoCobrarOnline, that send a long list
' of scalar, DataTable and DataSet arguments and return a success flag and four outputs. Each is
' offered as a blocking call, a Begin/End pair and an event-based Async call. All of them hand the
' inherited invoker an ordered Object array and the name of the attributed blocking method, which
' supplies the SOAP action and the two-way VgeCredencialesUsuarioValue header. Replies are read by
' fixed index: 0 holds the Boolean, and 1 to 4 hold the outputs in signature order. Each Begin
' needs the matching End on its IAsyncResult.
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
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcesoCobrarOnline1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ProcesoCobrarOnline1(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByRef NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal CancelandoValesPagos As Boolean, ByRef dsTablasRef As System.Data.DataSet, ByRef dttValeAImprimir As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Sends the sale in one blocking call and copies back the four values the service
            ' returns. The array must list every argument in the same order as this method's
            ' signature, because the SOAP serializer matches elements to parameters by position.
            ' The ByRef arguments are sent in the request too, so whatever NumeroDocumento,
            ' dsTablasRef, dttValeAImprimir and sMensajeError hold now also reach the service. The
            ' credentials header travels both ways, so the response may replace
            ' VgeCredencialesUsuarioValue. If Invoke throws, none of the ByRef arguments below are
            ' assigned and they keep the caller's values.
            Dim results() As Object = Me.Invoke("ProcesoCobrarOnline1", New Object() {IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, CancelandoValesPagos, dsTablasRef, dttValeAImprimir, sMensajeError})
            ' Element 0 is the return value, and the ByRef parameters follow from index 1 in
            ' signature order. Reordering those parameters without changing these indexes mixes up
            ' the outputs. CType of Nothing to Long gives 0.
            NumeroDocumento = CType(results(1),Long)
            ' A result of Nothing replaces the caller's DataSet with Nothing, and a result of
            ' another type throws InvalidCastException.
            dsTablasRef = CType(results(2),System.Data.DataSet)
            ' The request carried dttValeAImprimir as element 50 of 51 (index 49), yet the reply
            ' puts it at index 3, because the reply array holds only the return value and the four
            ' ByRef values. NumeroDocumento shows the same shift: it is index 9 going out and
            ' index 1 coming back. A reply slot of Nothing leaves the caller's variable as
            ' Nothing, so test it before reading its Rows.
            dttValeAImprimir = CType(results(3),System.Data.DataTable)
            ' A reply slot of Nothing leaves sMensajeError as Nothing, so calling a member on it
            ' such as Length throws NullReferenceException. String.IsNullOrEmpty handles both
            ' Nothing and a string with no characters. The code reads the message and the Boolean
            ' separately and never checks one against the other, so callers must decide for
            ' themselves how to treat a message that arrives with a True result.
            sMensajeError = CType(results(4),String)
            ' The Boolean is read last but sits at index 0.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginProcesoCobrarOnline1(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByVal NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal CancelandoValesPagos As Boolean, ByVal dsTablasRef As System.Data.DataSet, ByVal dttValeAImprimir As System.Data.DataTable, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The outputs are ByVal here because this
            ' call only sends them. The values that come back are read by passing the returned
            ' IAsyncResult to EndProcesoCobrarOnline1. The array order must match
            ' ProcesoCobrarOnline1, since both name the same SOAP operation.
            Return Me.BeginInvoke("ProcesoCobrarOnline1", New Object() {IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, CancelandoValesPagos, dsTablasRef, dttValeAImprimir, sMensajeError}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndProcesoCobrarOnline1(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDocumento As Long, ByRef dsTablasRef As System.Data.DataSet, ByRef dttValeAImprimir As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Blocks until the request started by BeginProcesoCobrarOnline1 finishes, and any
            ' error from the call surfaces here instead of in the Begin call. Pass it the
            ' IAsyncResult from that Begin call. The indexes below follow the same layout as the
            ' synchronous method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The NumeroDocumento passed to the Begin call was only sent, so the caller sees the
            ' service's number only here, in the variable handed to End. If EndInvoke throws on a
            ' fault or transport error, none of these five lines run, and the End call's ByRef
            ' variables keep whatever they held before the call.
            NumeroDocumento = CType(results(1),Long)
            ' Option Strict Off does not relax this line. For a reference type, CType from Object
            ' only checks the runtime type and converts nothing, so a slot holding anything other
            ' than a DataSet or Nothing still fails at run time with InvalidCastException.
            dsTablasRef = CType(results(2),System.Data.DataSet)
            ' The Begin call found its SOAP action and credentials header by looking up the method
            ' name ProcesoCobrarOnline1 on this class. Renaming or removing the blocking method
            ' therefore breaks the Begin/End and Async paths as well, even though they never call
            ' it directly.
            dttValeAImprimir = CType(results(3),System.Data.DataTable)
            ' A SOAP fault never reaches this variable. The fault surfaces as an exception from
            ' EndInvoke above, so error handling needs both a Try block around the End call and a
            ' check of sMensajeError after it returns.
            sMensajeError = CType(results(4),String)
            ' If index 0 holds Nothing, CType gives False, which the caller cannot tell apart from
            ' a False the service sent on purpose. Any False seen here still comes from a reply
            ' that arrived, since transport failures would already have thrown.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ProcesoCobrarOnline1Async(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByVal NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal CancelandoValesPagos As Boolean, ByVal dsTablasRef As System.Data.DataSet, ByVal dttValeAImprimir As System.Data.DataTable, ByVal sMensajeError As String)
            ' Passes Nothing as user state, so a caller can tell its own calls apart only by the
            ' event's sender and timing.
            Me.ProcesoCobrarOnline1Async(IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, CancelandoValesPagos, dsTablasRef, dttValeAImprimir, sMensajeError, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ProcesoCobrarOnline1Async(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByVal NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal CancelandoValesPagos As Boolean, ByVal dsTablasRef As System.Data.DataSet, ByVal dttValeAImprimir As System.Data.DataTable, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate is built once on the first asynchronous call and reused by
            ' every later one on this instance.
            If (Me.ProcesoCobrarOnline1OperationCompleted Is Nothing) Then
                ' The Is Nothing test builds the completion callback only once per proxy instance.
                ' InvokeAsync posts completion through the synchronization context that is current
                ' at call time. When the Async overload is called from a UI thread, the handler
                ' below, and so the Completed event, therefore runs back on that thread, where
                ' controls can be updated directly.
                Me.ProcesoCobrarOnline1OperationCompleted = AddressOf Me.OnProcesoCobrarOnline1OperationCompleted
            End If
            ' Returns at once and does not throw for service errors. The outcome reaches
            ' OnProcesoCobrarOnline1OperationCompleted with the same result array the synchronous
            ' call reads, return value at index 0. The argument order must match
            ' ProcesoCobrarOnline1, since InvokeAsync serializes by the operation name.
            Me.InvokeAsync("ProcesoCobrarOnline1", New Object() {IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, CancelandoValesPagos, dsTablasRef, dttValeAImprimir, sMensajeError}, Me.ProcesoCobrarOnline1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync completes and turns the generic completion arguments into the
        ''' typed event arguments for subscribers.
        ''' </summary>
        Private Sub OnProcesoCobrarOnline1OperationCompleted(ByVal arg As Object)
            ' ProcesoCobrarOnline1CompletedEvent is the hidden field behind the event. With no
            ' subscriber, the results and any error are dropped here without notice.
            If (Not (Me.ProcesoCobrarOnline1CompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync always hands this callback an
                ' InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are handed to the handler rather than thrown, so a handler
                ' must check them before trusting the results.
                RaiseEvent ProcesoCobrarOnline1Completed(Me, New ProcesoCobrarOnline1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProcesoCobrarOnline", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ProcesoCobrarOnline(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByRef NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByRef dsTablasRef As System.Data.DataSet, ByRef dttValeAImprimir As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Same exchange as ProcesoCobrarOnline1 but without CancelandoValesPagos, under its
            ' own SOAP action, so the service has to expose this operation separately. Output
            ' indexes 1 to 4 follow the same order as in ProcesoCobrarOnline1.
            Dim results() As Object = Me.Invoke("ProcesoCobrarOnline", New Object() {IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, dsTablasRef, dttValeAImprimir, sMensajeError})
            ' NumeroDocumento is at index 1 because it is the first ByRef parameter in the
            ' signature.
            NumeroDocumento = CType(results(1),Long)
            ' dsTablasRef was sent as element 48 of the 50-element request (index 47), one place
            ' earlier than in ProcesoCobrarOnline1, which has 51. In both operations it is read
            ' from index 2 of the reply, because the reply layout depends only on the ByRef
            ' parameters, and the two operations share those.
            dsTablasRef = CType(results(2),System.Data.DataSet)
            ' This line only reassigns the caller's variable. A reply slot of Nothing replaces
            ' whatever table the caller passed in with Nothing, and a table the caller created
            ' beforehand is not filled in place.
            dttValeAImprimir = CType(results(3),System.Data.DataTable)
            ' Adding a ByRef parameter to this signature shifts every reply slot after it. For
            ' example, a new ByRef placed before sMensajeError would take index 4 and move the
            ' message to index 5, so these four lines and EndProcesoCobrarOnline must change
            ' together.
            sMensajeError = CType(results(4),String)
            ' The Invoke call above throws on a SOAP fault or network failure before reaching this
            ' line. A False returned here therefore comes from a reply the service did send, and
            ' by then all four outputs have already been assigned.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginProcesoCobrarOnline(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByVal NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal dsTablasRef As System.Data.DataSet, ByVal dttValeAImprimir As System.Data.DataTable, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order must match ProcesoCobrarOnline, not ProcesoCobrarOnline1. This
            ' list has no CancelandoValesPagos entry, so copying the other array would shift every
            ' later value by one.
            Return Me.BeginInvoke("ProcesoCobrarOnline", New Object() {IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, dsTablasRef, dttValeAImprimir, sMensajeError}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndProcesoCobrarOnline(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDocumento As Long, ByRef dsTablasRef As System.Data.DataSet, ByRef dttValeAImprimir As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Only valid with an IAsyncResult from BeginProcesoCobrarOnline. Errors from the call
            ' are raised here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reading asyncResult.IsCompleted first, or calling this from the callback given to
            ' BeginProcesoCobrarOnline, avoids leaving the calling thread waiting on EndInvoke
            ' while the request is still in flight.
            NumeroDocumento = CType(results(1),Long)
            ' Assigning the reply replaces the caller's reference. A DataSet the caller held in
            ' dsTablasRef before the End call can no longer be reached through that variable, so
            ' keep a separate reference if it is still needed afterwards.
            dsTablasRef = CType(results(2),System.Data.DataSet)
            ' Index 3 is the DataTable in both operations, even though the request arrays differ
            ' in length (50 here, 51 in ProcesoCobrarOnline1). CancelandoValesPagos is ByVal and
            ' never appears in the reply, so leaving it out shifts only the request.
            dttValeAImprimir = CType(results(3),System.Data.DataTable)
            ' Keep this index in step with ProcesoCobrarOnline. Both methods read the same reply
            ' layout, so any change to that signature's ByRef parameters needs the same change
            ' here.
            sMensajeError = CType(results(4),String)
            ' The Boolean is returned only after all four assignments. Whenever this call returns
            ' normally, whether with True or False, the caller's outputs already hold the values
            ' from the reply.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ProcesoCobrarOnlineAsync(ByVal IdClienteSydeRel As Integer, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As System.Data.DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, ByVal NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As System.Data.DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal dsTablasRef As System.Data.DataSet, ByVal dttValeAImprimir As System.Data.DataTable, ByVal sMensajeError As String)
            ' Passes Nothing as user state, like the ProcesoCobrarOnline1Async overload, and
            ' leaves the delegate setup to the overload it calls.
            Me.ProcesoCobrarOnlineAsync(IdClienteSydeRel, ValeRecibido, RecibosACancelar, CodigoDeCliente, strCodigoValeEmitido, TipoDeDocumento, TipoDocumento, FechaOperacion, SerieFacturas, NumeroDocumento, intDecimalesDivisa, strCodigoDevolucionAnticipo, strDescripcionDevolucionAnticipo, NumeroDeTienda, NumeroDeCaja, sTipoTienda, ImporteTotalVenta, ImporteVales, ImporteCambioVales, ImporteACredito, ACredito, ValeEmitido, TipoDeDocumentoOrigen, SerieDocumento, strCodigoAnticipo, strDescripcionAnticipo, strCodigoNuestraFactura, strDescripcionNuestraFactura, strCodigoCredito, strCodigoDevolucionACuenta, strDescripcionDevolucionACuenta, strCodigoNuestroCobro, strDescripcionNuestroCobro, strFormaDePagoHabitual, strDivisa, strDivisa1, dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1, Vendedor, strCodigoValeRecibido, dsFactura, PagadoACuenta, PedidoSerie, PedidoNumero, PedidoAño, iDocOrigen, bIgnorarCartera, dsTablasRef, dttValeAImprimir, sMensajeError, Nothing)
        End Sub
        
    End Class
    
End Namespace
