' Wraps operations of a remote SOAP service so the caller can send DataSets, XML text, customer
' field lists and query text and get typed results back. Every operation packs its arguments into
' an object array in declaration order and hands it to the inherited Invoke, BeginInvoke or
' InvokeAsync under the operation's name. The raw result array is then unpacked by position: index
' 0 is the return value and later indexes refill the ByRef parameters. For the event-based calls,
' a lazily created delegate field routes completion to a private handler, which raises the public
' event with typed arguments.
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
        ''' Runs as the completion delegate for the asynchronous customer-lookup call. The backing
        ''' field of the event is tested first so that no argument object is built when nobody is
        ''' subscribed. The incoming Object is always the InvokeCompletedEventArgs supplied by
        ''' InvokeAsync. Results, Error, Cancelled and UserState are copied unchanged into the typed
        ''' event arguments, so subscribers must check Error and Cancelled before reading any
        ''' result.
        ''' </summary>
        Private Sub OnObtenerClienteOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerClienteCompleted(Me, New ObtenerClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The SOAP action and the request and response namespaces must match what the service
        ''' publishes, or the server will not route the call. Literal use with Wrapped style puts
        ''' all parameters inside a single element named after the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertAlbaranClienteF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertAlbaranClienteF(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' The ByRef parameters are sent with their current values as well as being read back.
            ' The array must follow the declared parameter order exactly, because the serializer
            ' pairs array entries with parameters by position and not by name.
            Dim results() As Object = Me.Invoke("InsertAlbaranClienteF", New Object() {IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja})
            ' The response array holds the return value at index 0, followed by only the ByRef
            ' parameters in declaration order. Here that gives 1 for the central number, 2 for the
            ' error message and 3 for the DataTable. Adding a ByRef parameter ahead of these would
            ' shift every later index.
            NumeroDeAlbaranCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The three ByRef inputs are taken ByVal here because nothing can be written back at the
        ''' moment the request starts. Their updated values arrive only through
        ''' EndInsertAlbaranClienteF.
        ''' </summary>
        Public Function BeginInsertAlbaranClienteF(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertAlbaranClienteF", New Object() {IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginInsertAlbaranClienteF. EndInvoke blocks
        ''' until the response arrives and rethrows any failure from the call. The results are
        ''' unpacked with the same index layout as the synchronous method.
        ''' </summary>
        Public Function EndInsertAlbaranClienteF(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            NumeroDeAlbaranCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state, so completions started this
        ''' way cannot be told apart by that state.
        ''' </summary>
        Public Overloads Sub InsertAlbaranClienteFAsync(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable)
            Me.InsertAlbaranClienteFAsync(IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is created on first use and kept in a field, so later calls
        ''' reuse the same delegate instead of allocating a new one each time.
        ''' </summary>
        Public Overloads Sub InsertAlbaranClienteFAsync(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal userState As Object)
            If (Me.InsertAlbaranClienteFOperationCompleted Is Nothing) Then
                Me.InsertAlbaranClienteFOperationCompleted = AddressOf Me.OnInsertAlbaranClienteFOperationCompleted
            End If
            ' Returns at once. The outcome, including the updated central number, error message
            ' and DataTable, reaches the caller only through the InsertAlbaranClienteFCompleted
            ' event. userState comes back in the event arguments and is also the key that
            ' CancelAsync accepts.
            Me.InvokeAsync("InsertAlbaranClienteF", New Object() {IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja}, Me.InsertAlbaranClienteFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips building the event arguments when no handler is attached. Otherwise it wraps the
        ''' raw results so the typed event arguments can expose them.
        ''' </summary>
        Private Sub OnInsertAlbaranClienteFOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertAlbaranClienteFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertAlbaranClienteFCompleted(Me, New InsertAlbaranClienteFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same contract as InsertAlbaranClienteF but sends dsPedido. It returns a Boolean and
        ''' refills the central order number, the error message and the DataTable through ByRef
        ''' parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPedidoClienteF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertPedidoClienteF(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByRef NumeroDePedidoCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' The array order must match the declared parameter order, because the values are
            ' matched to parameters by position.
            Dim results() As Object = Me.Invoke("InsertPedidoClienteF", New Object() {IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja})
            ' Uses the same layout as the Albaran call: index 1 is the order number, 2 the message
            ' and 3 the table, with the Boolean result at index 0.
            NumeroDePedidoCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The ByRef-style values are sent by value and come back only through
        ''' EndInsertPedidoClienteF.
        ''' </summary>
        Public Function BeginInsertPedidoClienteF(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByVal NumeroDePedidoCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertPedidoClienteF", New Object() {IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks on the pending call and rethrows its failure if there is one. It must be paired
        ''' with the IAsyncResult from BeginInsertPedidoClienteF.
        ''' </summary>
        Public Function EndInsertPedidoClienteF(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDePedidoCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            NumeroDePedidoCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub InsertPedidoClienteFAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByVal NumeroDePedidoCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable)
            Me.InsertPedidoClienteFAsync(IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate is cached on first use. The refilled values arrive in
        ''' InsertPedidoClienteFCompleted, tagged with userState.
        ''' </summary>
        Public Overloads Sub InsertPedidoClienteFAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByVal NumeroDePedidoCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal userState As Object)
            If (Me.InsertPedidoClienteFOperationCompleted Is Nothing) Then
                Me.InsertPedidoClienteFOperationCompleted = AddressOf Me.OnInsertPedidoClienteFOperationCompleted
            End If
            Me.InvokeAsync("InsertPedidoClienteF", New Object() {IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja}, Me.InsertPedidoClienteFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises InsertPedidoClienteFCompleted only when at least one handler is attached. The
        ''' error, cancellation flag and user state are carried over unchanged.
        ''' </summary>
        Private Sub OnInsertPedidoClienteFOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertPedidoClienteFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertPedidoClienteFCompleted(Me, New InsertPedidoClienteFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The order travels as a plain XML string rather than a DataSet. The call returns an
        ''' Integer and refills only the error message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPedidoClienteXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertPedidoClienteXML(ByVal IdClienteSydeRel As Integer, ByVal xmlPedido As String, ByRef sMensajeError As String) As Integer
            Dim results() As Object = Me.Invoke("InsertPedidoClienteXML", New Object() {IdClienteSydeRel, xmlPedido, sMensajeError})
            ' Only one ByRef parameter exists, so the response array has two entries: the Integer
            ' at index 0 and the message at index 1.
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' sMensajeError is sent by value with its current content. Any reply text is obtained
        ''' through EndInsertPedidoClienteXML.
        ''' </summary>
        Public Function BeginInsertPedidoClienteXML(ByVal IdClienteSydeRel As Integer, ByVal xmlPedido As String, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertPedidoClienteXML", New Object() {IdClienteSydeRel, xmlPedido, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unpacks the same two-entry layout as the synchronous call after waiting for the
        ''' response.
        ''' </summary>
        Public Function EndInsertPedidoClienteXML(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub InsertPedidoClienteXMLAsync(ByVal IdClienteSydeRel As Integer, ByVal xmlPedido As String, ByVal sMensajeError As String)
            Me.InsertPedidoClienteXMLAsync(IdClienteSydeRel, xmlPedido, sMensajeError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates and caches the completion delegate, then starts the call without
        ''' blocking. The message and the Integer result arrive in InsertPedidoClienteXMLCompleted.
        ''' </summary>
        Public Overloads Sub InsertPedidoClienteXMLAsync(ByVal IdClienteSydeRel As Integer, ByVal xmlPedido As String, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.InsertPedidoClienteXMLOperationCompleted Is Nothing) Then
                Me.InsertPedidoClienteXMLOperationCompleted = AddressOf Me.OnInsertPedidoClienteXMLOperationCompleted
            End If
            Me.InvokeAsync("InsertPedidoClienteXML", New Object() {IdClienteSydeRel, xmlPedido, sMensajeError}, Me.InsertPedidoClienteXMLOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to subscribers only when any are attached, wrapping the raw
        ''' result array in typed event arguments.
        ''' </summary>
        Private Sub OnInsertPedidoClienteXMLOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertPedidoClienteXMLCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertPedidoClienteXMLCompleted(Me, New InsertPedidoClienteXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the full set of customer fields in a single request. CodigoDeCliente is the only
        ''' ByRef parameter, so its value is both sent and replaced from the response, and the
        ''' String result comes back at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertClienteF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertClienteF(ByVal IdClienteSydeRel As Integer, ByRef CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String) As String
            ' All forty values are positional. Swapping two entries of the same type, for example
            ' Telf1 and Telf2 or Email1 and Email2, still compiles but silently sends each value
            ' under the wrong parameter.
            Dim results() As Object = Me.Invoke("InsertClienteF", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma})
            ' With one ByRef parameter, the response has two entries: the String result at index 0
            ' and the customer code at index 1.
            CodigoDeCliente = CType(results(1),Integer)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Takes the same forty fields plus callback and state, in the same order as the
        ''' synchronous call. The code to send goes in ByVal, and the returned code is available
        ''' only from EndInsertClienteF.
        ''' </summary>
        Public Function BeginInsertClienteF(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertClienteF", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the call started by BeginInsertClienteF and rethrows any failure. It then
        ''' unpacks the String result and the customer code using the same two-index layout.
        ''' </summary>
        Public Function EndInsertClienteF(ByVal asyncResult As System.IAsyncResult, ByRef CodigoDeCliente As Integer) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            CodigoDeCliente = CType(results(1),Integer)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state and otherwise forwards all forty fields unchanged to
        ''' the overload below.
        ''' </summary>
        Public Overloads Sub InsertClienteFAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String)
            Me.InsertClienteFAsync(IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the completion delegate on first use and starts the request without blocking. The
        ''' assigned code and the String result reach the caller through InsertClienteFCompleted.
        ''' </summary>
        Public Overloads Sub InsertClienteFAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String, ByVal userState As Object)
            If (Me.InsertClienteFOperationCompleted Is Nothing) Then
                Me.InsertClienteFOperationCompleted = AddressOf Me.OnInsertClienteFOperationCompleted
            End If
            Me.InvokeAsync("InsertClienteF", New Object() {IdClienteSydeRel, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma}, Me.InsertClienteFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises InsertClienteFCompleted only when a handler is attached. The typed arguments
        ''' carry the raw result array together with the error and cancellation state.
        ''' </summary>
        Private Sub OnInsertClienteFOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertClienteFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertClienteFCompleted(Me, New InsertClienteFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A pure query with no ByRef parameters, so the response array has only index 0, holding
        ''' the DataSet.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerStocksF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerStocksF(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ObtenerStocksF", New Object() {IdClienteSydeRel, NumeroDeAlmacen, Articulo})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the stock query without blocking. The DataSet is available only from
        ''' EndObtenerStocksF.
        ''' </summary>
        Public Function BeginObtenerStocksF(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerStocksF", New Object() {IdClienteSydeRel, NumeroDeAlmacen, Articulo}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the stock query finishes, rethrows its failure if there is one, and returns
        ''' the DataSet at index 0.
        ''' </summary>
        Public Function EndObtenerStocksF(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerStocksFAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String)
            Me.ObtenerStocksFAsync(IdClienteSydeRel, NumeroDeAlmacen, Articulo, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses the cached completion delegate after the first call. The DataSet arrives in
        ''' ObtenerStocksFCompleted together with userState.
        ''' </summary>
        Public Overloads Sub ObtenerStocksFAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String, ByVal userState As Object)
            If (Me.ObtenerStocksFOperationCompleted Is Nothing) Then
                Me.ObtenerStocksFOperationCompleted = AddressOf Me.OnObtenerStocksFOperationCompleted
            End If
            Me.InvokeAsync("ObtenerStocksF", New Object() {IdClienteSydeRel, NumeroDeAlmacen, Articulo}, Me.ObtenerStocksFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards completion to ObtenerStocksFCompleted only when subscribers exist.
        ''' </summary>
        Private Sub OnObtenerStocksFOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerStocksFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerStocksFCompleted(Me, New ObtenerStocksFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' sSQL is passed through as-is in the request, with no changes made here. Whatever the
        ''' service returns is exposed as the DataSet at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatosF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerDatosF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ObtenerDatosF", New Object() {IdClienteSydeRel, sSQL})
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the query without blocking. The DataSet must be collected with EndObtenerDatosF.
        ''' </summary>
        Public Function BeginObtenerDatosF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDatosF", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the query started by BeginObtenerDatosF and rethrows any failure before
        ''' returning the DataSet.
        ''' </summary>
        Public Function EndObtenerDatosF(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerDatosFAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            Me.ObtenerDatosFAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use. The resulting DataSet is delivered through
        ''' ObtenerDatosFCompleted, tagged with userState.
        ''' </summary>
        Public Overloads Sub ObtenerDatosFAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            If (Me.ObtenerDatosFOperationCompleted Is Nothing) Then
                Me.ObtenerDatosFOperationCompleted = AddressOf Me.OnObtenerDatosFOperationCompleted
            End If
            Me.InvokeAsync("ObtenerDatosF", New Object() {IdClienteSydeRel, sSQL}, Me.ObtenerDatosFOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ObtenerDatosFCompleted only when a handler is attached, copying the error,
        ''' cancellation flag and user state unchanged.
        ''' </summary>
        Private Sub OnObtenerDatosFOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerDatosFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerDatosFCompleted(Me, New ObtenerDatosFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same inputs as ObtenerDatosF but returns the result as a String instead of a
        ''' DataSet. The caller therefore has to parse that text itself.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatosXML", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerDatosXML(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As String
            Dim results() As Object = Me.Invoke("ObtenerDatosXML", New Object() {IdClienteSydeRel, sSQL})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Sends sSQL unchanged. The String result comes back only through EndObtenerDatosXML.
        ''' </summary>
        Public Function BeginObtenerDatosXML(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDatosXML", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the response arrives and rethrows any failure. It then returns the single
        ''' String at index 0, since this call has no ByRef parameters to unpack.
        ''' </summary>
        Public Function EndObtenerDatosXML(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
    End Class
    
End Namespace
