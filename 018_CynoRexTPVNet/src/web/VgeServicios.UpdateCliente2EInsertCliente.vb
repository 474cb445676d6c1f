' Sends the UpdateCliente2 and InsertCliente SOAP operations in three styles: a blocking call, a
' Begin/End pair and an event-based Async method, plus completion relays that turn base-class
' callbacks into typed Completed events (one of them for UpdateCliente1). Each style packs the
' arguments, in declaration order, into an object array that the SoapHttpClientProtocol base
' serializes as a wrapped document-literal request with the VgeCredencialesUsuarioValue header.
' The first response element is cast to String. Shared state is that header member, sent and
' overwritten on every call, and the completion delegates cached on first Async use. Each Begin
' call must be closed by its End call.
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
        ''' Runs when an UpdateCliente1 asynchronous call finishes; the parameter is typed Object so
        ''' the method fits the single-Object signature of a SendOrPostCallback, and the base class
        ''' passes its completion data through it boxed.
        ''' </summary>
        Private Sub OnUpdateCliente1OperationCompleted(ByVal arg As Object)
            ' UpdateCliente1CompletedEvent is the backing delegate VB creates for the
            ' UpdateCliente1Completed event; it is Nothing while no handler is attached, so with
            ' no subscribers the result is dropped without building any event arguments.
            If (Not (Me.UpdateCliente1CompletedEvent) Is Nothing) Then
                ' The cast assumes arg is the InvokeCompletedEventArgs the base class supplies;
                ' any other object raises InvalidCastException here.
                Dim invokeArgs As InvokeCompletedEventArgs = CType(arg,InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded as received, so a handler
                ' sees a failed or cancelled call through Error or Cancelled rather than as an
                ' exception thrown here, and can match the reply to its call by the state it
                ' passed in.
                RaiseEvent UpdateCliente1Completed(Me, New UpdateCliente1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The action URI and namespaces must match what the service expects; with Wrapped literal
        ''' style the body is one UpdateCliente2 element holding a child per parameter named after
        ''' it, so renaming a VB parameter changes the element sent on the wire. InOut makes the
        ''' base class write the VgeCredencialesUsuarioValue member into the request header and read
        ''' the response header back into it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateCliente2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateCliente2(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal ClientesExtendidoRelacionado1 As String, ByVal ClientesExtendidoRelacionado2 As String) As String
            ' Invoke looks up this method's metadata by the name string, so the string must stay
            ' equal to the method name; array items are matched to parameters by position, so the
            ' order must follow the signature exactly, e.g. swapping Telf1 and Telf2 here sends
            ' each number under the other's element. The call blocks until the response arrives; a
            ' SOAP fault surfaces as SoapException and transport errors as WebException.
            Dim results() As Object = Me.Invoke("UpdateCliente2", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2})
            ' The wrapped response carries a single return value, so results(0) holds it; CType
            ' passes a Nothing reply through as Nothing rather than turning it into an empty
            ' string.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns an IAsyncResult at once; callback
        ''' runs when the response or an error is ready, and asyncState comes back as that
        ''' IAsyncResult's AsyncState. The array must keep the same order as in UpdateCliente2.
        ''' </summary>
        Public Function BeginUpdateCliente2(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal ClientesExtendidoRelacionado1 As String, ByVal ClientesExtendidoRelacionado2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateCliente2", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must be given the IAsyncResult returned by BeginUpdateCliente2; if the request is still
        ''' running, this waits for it.
        ''' </summary>
        Public Function EndUpdateCliente2(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke rethrows any failure of the request, so errors from the Begin path surface
            ' when this is called rather than when the call was started.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same extraction as the blocking call: the first result element cast to String.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Convenience overload with no user state; with Nothing as state the completion cannot be
        ''' told apart by state from other pending UpdateCliente2 calls, nor cancelled by it.
        ''' </summary>
        Public Overloads Sub UpdateCliente2Async(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal ClientesExtendidoRelacionado1 As String, ByVal ClientesExtendidoRelacionado2 As String)
            ' All argument forwarding goes through the state-taking overload, so a change to the
            ' parameter list must be made in both signatures and in the array passed to
            ' InvokeAsync.
            Me.UpdateCliente2Async(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2, Nothing)
        End Sub
        
        ''' <summary>
        ''' The state given here travels to the Completed event's UserState; a non-Nothing value
        ''' must differ from that of any other call still pending on this instance, or the base
        ''' class rejects the call.
        ''' </summary>
        Public Overloads Sub UpdateCliente2Async(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal ClientesExtendidoRelacionado1 As String, ByVal ClientesExtendidoRelacionado2 As String, ByVal userState As Object)
            ' The delegate is built once and cached in UpdateCliente2OperationCompleted, so every
            ' later call reuses the same callback instead of creating one per request.
            If (Me.UpdateCliente2OperationCompleted Is Nothing) Then
                Me.UpdateCliente2OperationCompleted = AddressOf Me.OnUpdateCliente2OperationCompleted
            End If
            ' InvokeAsync returns at once; when the reply arrives the base class posts the
            ' callback through the synchronization context current at this call, so in a UI
            ' application the Completed event is raised on the thread that started it. The
            ' name-string and positional-order rules of the blocking call apply here too.
            Me.InvokeAsync("UpdateCliente2", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, ClientesExtendidoRelacionado1, ClientesExtendidoRelacionado2}, Me.UpdateCliente2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Relay for the event-based UpdateCliente2 path, reached through the delegate cached in
        ''' UpdateCliente2Async.
        ''' </summary>
        Private Sub OnUpdateCliente2OperationCompleted(ByVal arg As Object)
            ' Skipped when UpdateCliente2Completed has no handlers, in which case the reply,
            ' including any error, is discarded without notice.
            If (Not (Me.UpdateCliente2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As InvokeCompletedEventArgs = CType(arg,InvokeCompletedEventArgs)
                ' The four values come straight from the base class; the handler, not this method,
                ' decides what to do when Error is set or Cancelled is true.
                RaiseEvent UpdateCliente2Completed(Me, New UpdateCliente2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding and credential header as UpdateCliente2, but the wrapped element is
        ''' InsertCliente and the parameter set differs: it has no ClientesExtendido fields and adds
        ''' CuentaContable, Tienda, CuentaContableVentas and CentroCoste, with TarjetaFidelizacion
        ''' moved after CuentaContable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String) As String
            ' Because TarjetaFidelizacion and TipoDeCliente sit at other positions than in
            ' UpdateCliente2, this array cannot be copied from the update call; it must mirror
            ' this signature. Integer parameters such as ExentoDeIva and Tienda are sent as the
            ' integers passed, with no conversion here.
            Dim results() As Object = Me.Invoke("InsertCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste})
            ' The String reply is returned as is; any meaning the service gives it is left for the
            ' caller to interpret.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Non-blocking start of InsertCliente; pair it with EndInsertCliente using the returned
        ''' IAsyncResult, which also carries asyncState back to the callback.
        ''' </summary>
        Public Function BeginInsertCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the call started by BeginInsertCliente if it is still in flight, and rethrows
        ''' its failure, if any.
        ''' </summary>
        Public Function EndInsertCliente(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' An insert reply is read the same way as an update reply: only the first response
            ' element is used.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts InsertCliente with no user state by forwarding to the overload that takes one.
        ''' </summary>
        Public Overloads Sub InsertClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String)
            Me.InsertClienteAsync(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is echoed in InsertClienteCompleted's UserState, letting a caller with several
        ''' pending inserts match each reply; a non-Nothing value must not repeat that of another
        ''' call still pending on this instance.
        ''' </summary>
        Public Overloads Sub InsertClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal userState As Object)
            ' Creates and caches the completion delegate on first use so all asynchronous inserts
            ' share one callback.
            If (Me.InsertClienteOperationCompleted Is Nothing) Then
                Me.InsertClienteOperationCompleted = AddressOf Me.OnInsertClienteOperationCompleted
            End If
            ' Returns before the request is answered; the base class later calls
            ' OnInsertClienteOperationCompleted on the context captured here, passing the
            ' response, error, cancellation flag and userState.
            Me.InvokeAsync("InsertCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste}, Me.InsertClienteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Ends the event-based insert path by turning the base class's untyped completion data
        ''' into InsertClienteCompletedEventArgs.
        ''' </summary>
        Private Sub OnInsertClienteOperationCompleted(ByVal arg As Object)
            ' With no InsertClienteCompleted subscriber the completion is ignored, so a caller
            ' that attaches no handler never learns whether the insert failed.
            If (Not (Me.InsertClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As InvokeCompletedEventArgs = CType(arg,InvokeCompletedEventArgs)
                ' The sender is this client instance, so a handler shared across several clients
                ' can tell which one completed.
                RaiseEvent InsertClienteCompleted(Me, New InsertClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
