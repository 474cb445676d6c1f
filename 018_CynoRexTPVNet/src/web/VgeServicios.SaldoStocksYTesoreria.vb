' Acts as a SOAP client for a remote web service: it covers a balance lookup, an article row
' count, a stock query, storing and reading an IP address per store and till, and a treasury
' insert. It also carries the event-based tail of a customer insert. Each operation is exposed
' three ways: a blocking call through Invoke, a Begin/End pair through BeginInvoke and EndInvoke,
' and an XxxAsync method that reports back through an XxxCompleted event. The blocking methods
' carry a credentials SOAP header marked InOut, so the header value is sent with each request and
' replaced from each response. Those attributed methods are the ones the Async and Begin paths
' reach through the operation name they pass. The per-operation completion delegates are created
' lazily and shared by every later Async call on the same instance. Handlers must be attached
' before an operation finishes or its result is silently dropped.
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
        
        '''<remarks/>
        Public Overloads Sub InsertCliente2Async(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal FechaMandato As String, ByVal Mandato As String, ByVal Juridica As Integer, ByVal UsarIban As Integer, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal ClientesExtendidoRelacionado1 As String, ByVal ClientesExtendidoRelacionado2 As String, ByVal userState As Object)
            ' The completion delegate is built on first use and then cached in the field, so
            ' repeated calls reuse one delegate instead of allocating a new one each time.
            If (Me.InsertCliente2OperationCompleted Is Nothing) Then
                Me.InsertCliente2OperationCompleted = AddressOf Me.OnInsertCliente2OperationCompleted
            End If
            ' Sixty-four values are packed positionally; their order must match the parameter
            ' order of the service's InsertCliente2 operation, because the SOAP body is built from
            ' that order and not from the names. The userState passed here comes back unchanged in
            ' the completed event args so callers can tell concurrent calls apart.
            Me.InvokeAsync("InsertCliente2", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, FechaMandato, Mandato, Juridica, UsarIban, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2}, Me.InsertCliente2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call finishes and turns the library's generic
        ''' InvokeCompletedEventArgs into the operation-specific event args.
        ''' </summary>
        Private Sub OnInsertCliente2OperationCompleted(ByVal arg As Object)
            ' InsertCliente2CompletedEvent is the implicit backing field of the
            ' InsertCliente2Completed event; it is Nothing while no handler is attached. In that
            ' case the finished call is discarded without raising anything, including any error it
            ' carried.
            If (Not (Me.InsertCliente2CompletedEvent) Is Nothing) Then
                ' The argument arrives typed as Object because it comes through a
                ' SendOrPostCallback; InvokeAsync always passes an InvokeCompletedEventArgs, so
                ' this cast holds for callbacks wired up by the method above.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded as-is; when Error is set
                ' or the call was cancelled, Results may hold no usable value, so handlers should
                ' check those flags first.
                RaiseEvent InsertCliente2Completed(Me, New InsertCliente2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Saldo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Saldo(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As Double
            ' Invoke blocks the calling thread until the response arrives, and a SOAP fault
            ' surfaces as an exception here. The returned array holds the return value first,
            ' followed by any ByRef parameters.
            Dim results() As Object = Me.Invoke("Saldo", New Object() {IdClienteSydeRel, sSQL})
            ' Only the return value comes back, so index 0 is the whole answer; CType unboxes it
            ' to Double.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Function BeginSaldo(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same Saldo request without blocking; the IAsyncResult returned must later
            ' be handed to EndSaldo to collect the value or any exception.
            Return Me.BeginInvoke("Saldo", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSaldo(ByVal asyncResult As System.IAsyncResult) As Double
            ' EndInvoke waits if the call has not finished yet, and it rethrows any error raised
            ' during the request, so failures appear here rather than in BeginSaldo.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The unpacking mirrors Saldo: index 0 holds the balance returned by the service.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SaldoAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            ' Passing Nothing as userState means the completed event cannot distinguish this call
            ' from other pending Saldo calls made the same way.
            Me.SaldoAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SaldoAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            ' The same lazy caching of the completion delegate used by InsertCliente2Async applies
            ' here.
            If (Me.SaldoOperationCompleted Is Nothing) Then
                Me.SaldoOperationCompleted = AddressOf Me.OnSaldoOperationCompleted
            End If
            ' Unlike BeginSaldo, this path reports through the SaldoCompleted event. InvokeAsync
            ' captures the caller's synchronization context, so on a UI thread the event is raised
            ' back on that thread.
            Me.InvokeAsync("Saldo", New Object() {IdClienteSydeRel, sSQL}, Me.SaldoOperationCompleted, userState)
        End Sub
        
        Private Sub OnSaldoOperationCompleted(ByVal arg As Object)
            ' When no SaldoCompleted handler is attached, the finished call is ignored.
            If (Not (Me.SaldoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' SaldoCompletedEventArgs wraps the raw results array; the balance sits at index 0
                ' of it.
                RaiseEvent SaldoCompleted(Me, New SaldoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NumeroFilasArticulos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function NumeroFilasArticulos(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal NumeroDeTienda As Long, ByVal bModelo As Boolean, ByRef sMensajeError As String) As Long
            ' sMensajeError is sent as part of the request because the parameter is ByRef, so
            ' whatever the caller holds in it travels to the service before being overwritten by
            ' the reply.
            Dim results() As Object = Me.Invoke("NumeroFilasArticulos", New Object() {IdClienteSydeRel, sWHERE, NumeroDeTienda, bModelo, sMensajeError})
            ' Out and ByRef values follow the return value in the results array, so the error
            ' message sits at index 1. For example, a reply of {42, "text"} yields a return of 42
            ' with sMensajeError set to "text".
            sMensajeError = CType(results(1),String)
            ' The row count is unboxed as Long to match the declared return type; NumeroDeTienda
            ' is also sent as a Long here, unlike the Integer used by the other operations.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Function BeginNumeroFilasArticulos(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal NumeroDeTienda As Long, ByVal bModelo As Boolean, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' In the Begin form sMensajeError is ByVal: it only supplies the outgoing value, and
            ' the reply's message is recovered through EndNumeroFilasArticulos.
            Return Me.BeginInvoke("NumeroFilasArticulos", New Object() {IdClienteSydeRel, sWHERE, NumeroDeTienda, bModelo, sMensajeError}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndNumeroFilasArticulos(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Long
            ' The asyncResult must be the one returned by BeginNumeroFilasArticulos on this same
            ' instance; EndInvoke blocks until the reply is in and rethrows failures.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The indices match the blocking form: index 1 is the message and index 0 is the
            ' count.
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Overloads Sub NumeroFilasArticulosAsync(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal NumeroDeTienda As Long, ByVal bModelo As Boolean, ByVal sMensajeError As String)
            ' It forwards with a Nothing userState. The incoming sMensajeError is only sent, and
            ' the reply's message reaches the caller solely through the event args.
            Me.NumeroFilasArticulosAsync(IdClienteSydeRel, sWHERE, NumeroDeTienda, bModelo, sMensajeError, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub NumeroFilasArticulosAsync(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String, ByVal NumeroDeTienda As Long, ByVal bModelo As Boolean, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate for row counts is cached on first use, just as for the other
            ' operations.
            If (Me.NumeroFilasArticulosOperationCompleted Is Nothing) Then
                Me.NumeroFilasArticulosOperationCompleted = AddressOf Me.OnNumeroFilasArticulosOperationCompleted
            End If
            ' The five values go out in the same order as in the blocking call, since the service
            ' binds them by position.
            Me.InvokeAsync("NumeroFilasArticulos", New Object() {IdClienteSydeRel, sWHERE, NumeroDeTienda, bModelo, sMensajeError}, Me.NumeroFilasArticulosOperationCompleted, userState)
        End Sub
        
        Private Sub OnNumeroFilasArticulosOperationCompleted(ByVal arg As Object)
            ' Nothing is raised, and the result is lost, when no NumeroFilasArticulosCompleted
            ' handler is attached.
            If (Not (Me.NumeroFilasArticulosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args receive the whole results array, so both the count at index 0 and
                ' the message at index 1 reach the handler.
                RaiseEvent NumeroFilasArticulosCompleted(Me, New NumeroFilasArticulosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConsultaStocks", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ConsultaStocks(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal NumeroDeTienda As Integer, ByVal Articulo As String) As System.Data.DataSet
            ' This request has no ByRef parameters, so the results array carries just the DataSet
            ' that the service returns.
            Dim results() As Object = Me.Invoke("ConsultaStocks", New Object() {IdClienteSydeRel, sSQL, NumeroDeTienda, Articulo})
            ' The cast is a reference conversion: a Nothing result passes through as Nothing
            ' instead of failing, so callers should test for it before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginConsultaStocks(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal NumeroDeTienda As Integer, ByVal Articulo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Four values are sent in the same order as in ConsultaStocks; the callback runs when
            ' the response is in, and EndConsultaStocks must be called to get the DataSet.
            Return Me.BeginInvoke("ConsultaStocks", New Object() {IdClienteSydeRel, sSQL, NumeroDeTienda, Articulo}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndConsultaStocks(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' EndInvoke blocks until the stock request finishes and rethrows any SOAP fault or
            ' transport error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 0 holds the DataSet, mirroring the blocking call.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConsultaStocksAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal NumeroDeTienda As Integer, ByVal Articulo As String)
            ' It delegates with a Nothing userState, so concurrent stock queries started this way
            ' cannot be told apart in the completed event.
            Me.ConsultaStocksAsync(IdClienteSydeRel, sSQL, NumeroDeTienda, Articulo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConsultaStocksAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal NumeroDeTienda As Integer, ByVal Articulo As String, ByVal userState As Object)
            ' The stock completion delegate is cached on first use and reused afterwards.
            If (Me.ConsultaStocksOperationCompleted Is Nothing) Then
                Me.ConsultaStocksOperationCompleted = AddressOf Me.OnConsultaStocksOperationCompleted
            End If
            ' The result is delivered through ConsultaStocksCompleted on the context captured at
            ' this call.
            Me.InvokeAsync("ConsultaStocks", New Object() {IdClienteSydeRel, sSQL, NumeroDeTienda, Articulo}, Me.ConsultaStocksOperationCompleted, userState)
        End Sub
        
        Private Sub OnConsultaStocksOperationCompleted(ByVal arg As Object)
            ' Without a ConsultaStocksCompleted handler, the finished query is ignored.
            If (Not (Me.ConsultaStocksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler gets the DataSet through the event args along with the error and
                ' cancel flags; these should be checked before reading the result.
                RaiseEvent ConsultaStocksCompleted(Me, New ConsultaStocksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateIP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function UpdateIP(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal IP As String) As Boolean
            ' The store number, till number and address are sent together; the Boolean reply is
            ' the service's indication of whether the update went through.
            Dim results() As Object = Me.Invoke("UpdateIP", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, IP})
            ' A Nothing result would convert to False under CType, so a missing value reads the
            ' same as a failed update.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateIP(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal IP As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This is the non-blocking form of UpdateIP; its result is only available through
            ' EndUpdateIP.
            Return Me.BeginInvoke("UpdateIP", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, IP}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateIP(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke rethrows request errors here, so a transport failure raises an exception
            ' instead of returning False.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 0 holds the Boolean outcome, as in UpdateIP.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateIPAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal IP As String)
            ' It forwards with a Nothing userState to the overload that takes one.
            Me.UpdateIPAsync(IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, IP, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateIPAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal IP As String, ByVal userState As Object)
            ' The UpdateIP completion delegate is cached on first use.
            If (Me.UpdateIPOperationCompleted Is Nothing) Then
                Me.UpdateIPOperationCompleted = AddressOf Me.OnUpdateIPOperationCompleted
            End If
            ' The arguments go out in the same order as in the blocking UpdateIP: customer id,
            ' store, till, then IP.
            Me.InvokeAsync("UpdateIP", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, IP}, Me.UpdateIPOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateIPOperationCompleted(ByVal arg As Object)
            ' Without an UpdateIPCompleted handler, the outcome is discarded.
            If (Not (Me.UpdateIPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean outcome and any error are handed to UpdateIPCompleted subscribers.
                RaiseEvent UpdateIPCompleted(Me, New UpdateIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerIP", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerIP(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer) As String
            ' This read pairs with UpdateIP: it takes the same customer, store and till keys and
            ' returns the stored address as text.
            Dim results() As Object = Me.Invoke("ObtenerIP", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja})
            ' A String cast lets Nothing through unchanged, so callers must allow for a missing
            ' address.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerIP(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This is the non-blocking read of the IP address; it is completed through
            ' EndObtenerIP.
            Return Me.BeginInvoke("ObtenerIP", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerIP(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits for the reply and rethrows any error from the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 0 holds the address string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerIPAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer)
            ' It forwards with a Nothing userState.
            Me.ObtenerIPAsync(IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerIPAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal userState As Object)
            ' The ObtenerIP completion delegate is cached on first use.
            If (Me.ObtenerIPOperationCompleted Is Nothing) Then
                Me.ObtenerIPOperationCompleted = AddressOf Me.OnObtenerIPOperationCompleted
            End If
            ' The result arrives through ObtenerIPCompleted on the captured context.
            Me.InvokeAsync("ObtenerIP", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja}, Me.ObtenerIPOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerIPOperationCompleted(ByVal arg As Object)
            ' The address is dropped if no ObtenerIPCompleted handler is attached.
            If (Not (Me.ObtenerIPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler receives the address through the event args, together with the error
                ' and cancel flags.
                RaiseEvent ObtenerIPCompleted(Me, New ObtenerIPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertTesoreria", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertTesoreria(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByRef strPosicionMov As String, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumentoRecibo As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal ImporteRecibo As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal SerieRecibo As String, ByVal JustificanteRecibo As String, ByVal NumeroDeTiendaRecibo As Integer, ByVal TipoDocumentoRecibo As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal bNuevoRecibo As Boolean, ByVal sVariosRecibos As String, ByRef sMensajeError As String) As Boolean
            ' Forty-three values are sent positionally, including both ByRef parameters,
            ' strPosicionMov and sMensajeError, with their current values. Inserting or reordering
            ' a parameter here without the same change on the service would shift every later
            ' value into the wrong field.
            Dim results() As Object = Me.Invoke("InsertTesoreria", New Object() {IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, NumeroRecibo, FechaExpedicion, NumeroDocumentoRecibo, FechaDocumento, FechaVencimiento, ImporteRecibo, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, SerieRecibo, JustificanteRecibo, NumeroDeTiendaRecibo, TipoDocumentoRecibo, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, bNuevoRecibo, sVariosRecibos, sMensajeError})
            ' ByRef values come back in declaration order after the return value. strPosicionMov
            ' is declared before sMensajeError, so it takes index 1.
            strPosicionMov = CType(results(1),String)
            ' sMensajeError is the second ByRef parameter, so it takes index 2. A reply of {False,
            ' "p", "m"} returns False with strPosicionMov = "p" and sMensajeError = "m".
            sMensajeError = CType(results(2),String)
            ' The Boolean at index 0 is the call's outcome; the two ByRef values are assigned
            ' before it is returned, so callers see them even when it is False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertTesoreria(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByVal strPosicionMov As String, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumentoRecibo As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal ImporteRecibo As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal SerieRecibo As String, ByVal JustificanteRecibo As String, ByVal NumeroDeTiendaRecibo As Integer, ByVal TipoDocumentoRecibo As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal bNuevoRecibo As Boolean, ByVal sVariosRecibos As String, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Both ByRef values travel as ByVal inputs here; their replies are recovered only
            ' through EndInsertTesoreria.
            Return Me.BeginInvoke("InsertTesoreria", New Object() {IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, NumeroRecibo, FechaExpedicion, NumeroDocumentoRecibo, FechaDocumento, FechaVencimiento, ImporteRecibo, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, SerieRecibo, JustificanteRecibo, NumeroDeTiendaRecibo, TipoDocumentoRecibo, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, bNuevoRecibo, sVariosRecibos, sMensajeError}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertTesoreria(ByVal asyncResult As System.IAsyncResult, ByRef strPosicionMov As String, ByRef sMensajeError As String) As Boolean
            ' EndInvoke blocks until the treasury insert completes and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same index layout as InsertTesoreria applies here: index 1 is the movement
            ' position.
            strPosicionMov = CType(results(1),String)
            ' Index 2 is the error message.
            sMensajeError = CType(results(2),String)
            ' Index 0 is the Boolean outcome, returned after both ByRef values have been set.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertTesoreriaAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal Cuenta As String, ByVal Fecha As String, ByVal CodigoConcepto As String, ByVal DescripcionConcepto As String, ByVal Serie As String, ByVal NumeroDocumento As Long, ByVal Importe As Double, ByVal DH As String, ByVal Justificante As String, ByVal TipoDocumento As Integer, ByVal NumeroDeTienda As Integer, ByVal sTipoTiendas As String, ByVal strPosicionMov As String, ByVal NumeroRecibo As Integer, ByVal FechaExpedicion As String, ByVal NumeroDocumentoRecibo As Long, ByVal FechaDocumento As String, ByVal FechaVencimiento As String, ByVal ImporteRecibo As Double, ByVal CodigoDeCliente As Integer, ByVal FormaDePago As String, ByVal Impreso As Integer, ByVal UltimaImpresion As Integer, ByVal Contabilizado As Integer, ByVal Vendedor As Integer, ByVal Situacion As String, ByVal Divisa1 As String, ByVal Importe1 As Double, ByVal Divisa2 As String, ByVal Importe2 As Double, ByVal SerieRecibo As String, ByVal JustificanteRecibo As String, ByVal NumeroDeTiendaRecibo As Integer, ByVal TipoDocumentoRecibo As String, ByVal AñoDocumentoOrigen As Integer, ByVal SerieDocumentoOrigen As String, ByVal NumeroDocumentoOrigen As Long, ByVal EsAcuenta As Integer, ByVal bNuevoRecibo As Boolean, ByVal sVariosRecibos As String, ByVal sMensajeError As String)
            ' It forwards every argument unchanged with a Nothing userState. The incoming
            ' strPosicionMov and sMensajeError are only sent, so their replies reach the caller
            ' through the completed event rather than through these parameters.
            Me.InsertTesoreriaAsync(IdClienteSydeRel, CodigoCliente, Cuenta, Fecha, CodigoConcepto, DescripcionConcepto, Serie, NumeroDocumento, Importe, DH, Justificante, TipoDocumento, NumeroDeTienda, sTipoTiendas, strPosicionMov, NumeroRecibo, FechaExpedicion, NumeroDocumentoRecibo, FechaDocumento, FechaVencimiento, ImporteRecibo, CodigoDeCliente, FormaDePago, Impreso, UltimaImpresion, Contabilizado, Vendedor, Situacion, Divisa1, Importe1, Divisa2, Importe2, SerieRecibo, JustificanteRecibo, NumeroDeTiendaRecibo, TipoDocumentoRecibo, AñoDocumentoOrigen, SerieDocumentoOrigen, NumeroDocumentoOrigen, EsAcuenta, bNuevoRecibo, sVariosRecibos, sMensajeError, Nothing)
        End Sub
        
    End Class
    
End Namespace
