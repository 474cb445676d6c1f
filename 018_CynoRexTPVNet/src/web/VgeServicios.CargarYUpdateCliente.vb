' Client-side SOAP proxy calls for customer operations: checking that a customer exists, loading
' one as a DataSet, and writing its fields back in a base and an extended form. Each operation
' offers a blocking call through Invoke, a Begin/End pair through BeginInvoke and EndInvoke, and
' event-based Async overloads through InvokeAsync, whose handler raises a Completed event. Every
' style passes the operation name and a positional argument array. The base class reads the
' message layout from the attributed method of that name, so each array must follow that method's
' parameter order. All four operations send the VgeCredencialesUsuarioValue member as an in/out
' SOAP header and refresh it from each response.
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
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExisteCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExisteCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer) As Boolean
            ' Invoke serializes the two Integers into a wrapped, literal request element named
            ' after the operation, posts it to the proxy's Url, and blocks until the response
            ' arrives. A SOAP fault from the server surfaces here as a SoapException, not as a
            ' return value. The order IdClienteSydeRel then CodigoDeCliente must match this
            ' method's parameter order, because the array is mapped onto the request elements by
            ' position.
            Dim results() As Object = Me.Invoke("ExisteCliente", New Object() {IdClienteSydeRel, CodigoDeCliente})
            ' results holds the return value at index 0, followed by any ByRef or out values, of
            ' which this operation has none, so element 0 is the Boolean answer.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginExisteCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking and returns the IAsyncResult that must
            ' later be passed to EndExisteCliente. callback, if given, runs when the response is
            ' in, and asyncState comes back as the IAsyncResult's AsyncState.
            Return Me.BeginInvoke("ExisteCliente", New Object() {IdClienteSydeRel, CodigoDeCliente}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndExisteCliente(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke waits if the call has not finished yet and rethrows any transport or SOAP
            ' error from it. Failures of a call started with BeginExisteCliente therefore appear
            ' here, not when the call begins.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 holds the Boolean answer once EndInvoke has returned without throwing.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ExisteClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer)
            ' Delegates with a Nothing user state, which leaves the call without a token that
            ' could tell it apart from other pending ExisteCliente calls in the Completed handler
            ' or cancel it through CancelAsync.
            Me.ExisteClienteAsync(IdClienteSydeRel, CodigoDeCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ExisteClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal userState As Object)
            ' The completion delegate is created only on first use and is then reused by later
            ' calls on this instance, so they route back to OnExisteClienteOperationCompleted.
            If (Me.ExisteClienteOperationCompleted Is Nothing) Then
                Me.ExisteClienteOperationCompleted = AddressOf Me.OnExisteClienteOperationCompleted
            End If
            ' InvokeAsync returns at once. When the response arrives, the base class calls the
            ' stored delegate with an InvokeCompletedEventArgs, on the synchronization context
            ' that was current when this call was made, such as a UI thread.
            Me.InvokeAsync("ExisteCliente", New Object() {IdClienteSydeRel, CodigoDeCliente}, Me.ExisteClienteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base class's generic completion data into the typed
        ''' ExisteClienteCompletedEventArgs and raises ExisteClienteCompleted. Errors and
        ''' cancellation are not thrown here; they travel in the Error and Cancelled values of the
        ''' event args.
        ''' </summary>
        Private Sub OnExisteClienteOperationCompleted(ByVal arg As Object)
            ' ExisteClienteCompletedEvent is the backing delegate that Visual Basic creates for
            ' the ExisteClienteCompleted event. When no handler is attached, the result is dropped
            ' without building event args.
            If (Not (Me.ExisteClienteCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands this delegate an InvokeCompletedEventArgs typed as Object, so
                ' the cast restores its type. Results is the same kind of array the blocking call
                ' reads, with the Boolean at index 0.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState is passed through so a handler can match this completion to the
                ' userState given to ExisteClienteAsync.
                RaiseEvent ExisteClienteCompleted(Me, New ExisteClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CargarCliente(ByVal CodigoDeCliente As Integer, ByVal IdClienteSydeRel As Integer) As System.Data.DataSet
            ' The order here is CodigoDeCliente then IdClienteSydeRel, the reverse of
            ' ExisteCliente and UpdateCliente. Both are Integer, so swapped arguments at a call
            ' site still compile but send the two ids to the wrong request elements.
            Dim results() As Object = Me.Invoke("CargarCliente", New Object() {CodigoDeCliente, IdClienteSydeRel})
            ' The service's DataSet comes back already deserialized from the response XML; the
            ' cast only restores its static type from Object.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginCargarCliente(ByVal CodigoDeCliente As Integer, ByVal IdClienteSydeRel As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array repeats CargarCliente's own order, CodigoDeCliente first. The base class
            ' maps it by position onto the parameters of the method named CargarCliente, so it
            ' must not follow ExisteCliente's order.
            Return Me.BeginInvoke("CargarCliente", New Object() {CodigoDeCliente, IdClienteSydeRel}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCargarCliente(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Any error raised by the remote call is rethrown here; on success, element 0 is the
            ' DataSet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CargarClienteAsync(ByVal CodigoDeCliente As Integer, ByVal IdClienteSydeRel As Integer)
            ' Forwards with a Nothing user state, so completions of overlapping calls made through
            ' this overload cannot be told apart by UserState in the handler.
            Me.CargarClienteAsync(CodigoDeCliente, IdClienteSydeRel, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CargarClienteAsync(ByVal CodigoDeCliente As Integer, ByVal IdClienteSydeRel As Integer, ByVal userState As Object)
            ' Same lazy creation of the completion delegate as for ExisteCliente; the field
            ' outlives the call and is reused by later CargarClienteAsync calls on this proxy.
            If (Me.CargarClienteOperationCompleted Is Nothing) Then
                Me.CargarClienteOperationCompleted = AddressOf Me.OnCargarClienteOperationCompleted
            End If
            ' Returns before the DataSet arrives, so the result can only be reached through the
            ' CargarClienteCompleted event.
            Me.InvokeAsync("CargarCliente", New Object() {CodigoDeCliente, IdClienteSydeRel}, Me.CargarClienteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the base class's completion data in CargarClienteCompletedEventArgs, whose Results
        ''' array holds the DataSet at index 0, and raises CargarClienteCompleted.
        ''' </summary>
        Private Sub OnCargarClienteOperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is attached to CargarClienteCompleted, so the DataSet
            ' and any error from such a call are discarded.
            If (Not (Me.CargarClienteCompletedEvent) Is Nothing) Then
                ' The cast restores the InvokeCompletedEventArgs that InvokeAsync passes as
                ' Object.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState lets a handler tell which CargarClienteAsync call produced this
                ' DataSet.
                RaiseEvent CargarClienteCompleted(Me, New CargarClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function UpdateCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String) As String
            ' Sends 34 values in the exact order of the parameter list, from IdClienteSydeRel to
            ' TipoDeCliente. Many neighbouring parameters share a type: RecargoEnIva, ExentoDeIva
            ' and VentasConIva are all Integer, and Telf1, Telf2 and Fax are all String. A
            ' reordering at a call site or in this array still compiles but puts values into the
            ' wrong request elements. The attributes above are listed in the opposite order from
            ' the other operations, which has no effect on the request.
            Dim results() As Object = Me.Invoke("UpdateCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente})
            ' The String reply is returned unchanged; its meaning is decided by the service, and
            ' this proxy passes it through without inspecting it.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same 34-value array as UpdateCliente. callback and asyncState go only to
            ' BeginInvoke's own parameters, not into the SOAP message.
            Return Me.BeginInvoke("UpdateCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateCliente(ByVal asyncResult As System.IAsyncResult) As String
            ' Rethrows any fault from the update; otherwise returns the service's String reply
            ' from element 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String)
            ' Forwards all 34 values plus a Nothing user state, keeping the parameter order
            ' unchanged.
            Me.UpdateClienteAsync(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal userState As Object)
            ' Creates the completion delegate on first use and reuses it for later
            ' UpdateClienteAsync calls on this proxy.
            If (Me.UpdateClienteOperationCompleted Is Nothing) Then
                Me.UpdateClienteOperationCompleted = AddressOf Me.OnUpdateClienteOperationCompleted
            End If
            ' The array must match UpdateCliente's parameter order, because the base class
            ' describes the message from the method named UpdateCliente, not from this overload's
            ' signature.
            Me.InvokeAsync("UpdateCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente}, Me.UpdateClienteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises UpdateClienteCompleted with the String reply inside
        ''' UpdateClienteCompletedEventArgs. A failed update shows up as a non-Nothing Error in
        ''' those args, not as an exception.
        ''' </summary>
        Private Sub OnUpdateClienteOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is attached, and the reply is then discarded.
            If (Not (Me.UpdateClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are forwarded unchanged from the base
                ' class's completion data.
                RaiseEvent UpdateClienteCompleted(Me, New UpdateClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateCliente1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateCliente1(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer) As String
            ' Sends the 34 values of UpdateCliente followed by 20 ClientesExtendido values, 54 in
            ' all, as the UpdateCliente1 operation. The Fecha, Nombre, NombreEx and Observaciones
            ' groups are String and go out as whatever text the caller builds. The Numerador and
            ' Booleano groups are Integer, and the Acumulado group is Double. Within each group
            ' the members share a type, so passing Numerador2 where Numerador1 belongs compiles
            ' and reaches the service unnoticed.
            Dim results() As Object = Me.Invoke("UpdateCliente1", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3})
            ' Returns the String reply of UpdateCliente1 from element 0 without inspecting it.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginUpdateCliente1(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same 54-value array in the same order as UpdateCliente1, since BeginInvoke reads the
            ' message layout from the method named UpdateCliente1.
            Return Me.BeginInvoke("UpdateCliente1", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUpdateCliente1(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke rethrows any error from the UpdateCliente1 call; on success, element 0 is
            ' its String reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateCliente1Async(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer)
            ' Forwards all 54 values with a Nothing user state, keeping the parameter order
            ' unchanged.
            Me.UpdateCliente1Async(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateCliente1Async(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String, ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer, ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String, ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer, ByVal userState As Object)
            ' Stores, on first use, the delegate the base class calls when the UpdateCliente1
            ' response arrives; later calls on this proxy reuse it.
            If (Me.UpdateCliente1OperationCompleted Is Nothing) Then
                Me.UpdateCliente1OperationCompleted = AddressOf Me.OnUpdateCliente1OperationCompleted
            End If
            ' Returns immediately. The reply, any error and userState reach the caller only
            ' through the stored completion delegate, and the 54-value order here must match
            ' UpdateCliente1's parameter list.
            Me.InvokeAsync("UpdateCliente1", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, TarjetaFidelizacion, TipoDeCliente, ClientesExtendidoFecha1, ClientesExtendidoFecha2, ClientesExtendidoFecha3, ClientesExtendidoNombre1, ClientesExtendidoNombre2, ClientesExtendidoNombre3, ClientesExtendidoNombreEx1, ClientesExtendidoNombreEx2, ClientesExtendidoNumerador1, ClientesExtendidoNumerador2, ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1, ClientesExtendidoAcumulado2, ClientesExtendidoAcumulado3, ClientesExtendidoObservaciones1, ClientesExtendidoObservaciones2, ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, ClientesExtendidoBooleano2, ClientesExtendidoBooleano3}, Me.UpdateCliente1OperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
