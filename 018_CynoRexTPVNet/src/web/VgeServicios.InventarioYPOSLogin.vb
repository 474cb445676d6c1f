' Sends calls to a remote SOAP service for SQL-string queries, stock listings, inventory line
' insertion, inventory creation and update, and point-of-sale login. An operation can be offered
' in up to four shapes: a blocking call through Invoke, a Begin/End pair over IAsyncResult, an
' event-based Async overload pair, and a private handler that turns the base class's
' InvokeCompletedEventArgs into that operation's own Completed event. Every shape of one operation
' passes the same operation name and the arguments in the same order, so the base class resolves
' the same SOAP metadata for each. The reply comes back as an object array with the return value
' in slot 0 and any ByRef values after it, in declaration order. The three inventory-writing
' operations also carry an in/out SOAP header kept in the member VgeCredencialesUsuarioValue.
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
        ''' Convenience overload that forwards Nothing as userState, so the completion handler sees
        ''' UserState as Nothing and cannot tell calls started this way apart by that value.
        ''' </summary>
        Public Overloads Sub ObtenerDatosXMLAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            Me.ObtenerDatosXMLAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form: InvokeAsync captures the caller's asynchronous operation context, so
        ''' when a synchronization context such as a UI thread is present, the Completed event is
        ''' raised back on it.
        ''' </summary>
        Public Overloads Sub ObtenerDatosXMLAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            ' The completion delegate is created on the first call and then reused by this proxy
            ' instance for every later call of the same operation.
            If (Me.ObtenerDatosXMLOperationCompleted Is Nothing) Then
                Me.ObtenerDatosXMLOperationCompleted = AddressOf Me.OnObtenerDatosXMLOperationCompleted
            End If
            ' The operation name must match a method of this class that carries the SOAP
            ' attribute, and the array order must match that method's parameters, because
            ' serialization maps values by position.
            Me.InvokeAsync("ObtenerDatosXML", New Object() {IdClienteSydeRel, sSQL}, Me.ObtenerDatosXMLOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerDatosXMLOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field that Visual Basic declares for the
            ' ObtenerDatosXMLCompleted event, so no event args are built when no handler is
            ' attached.
            If (Not (Me.ObtenerDatosXMLCompletedEvent) Is Nothing) Then
                ' The cast holds because this handler is only registered as the InvokeAsync
                ' callback, which passes InvokeCompletedEventArgs; Results is only meaningful when
                ' Error is Nothing and Cancelled is False.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerDatosXMLCompleted(Me, New ObtenerDatosXMLCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Document/literal wrapped binding: both arguments travel as child elements of one request
        ''' element named after the operation, and the attribute's SOAPAction value goes out with
        ''' the HTTP request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerValorF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerValorF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As String
            ' Invoke blocks until the reply arrives and throws if the service returns a SOAP fault
            ' or the transport fails; sSQL is sent exactly as given, with no check in this method.
            Dim results() As Object = Me.Invoke("ObtenerValorF", New Object() {IdClienteSydeRel, sSQL})
            ' A nil return element reaches the caller as Nothing, because CType of Nothing to
            ' String yields Nothing.
            Return CType(results(0), String)
        End Function
        
        ''' <summary>
        ''' Starts the same call without blocking; the callback runs when the reply arrives, and
        ''' EndObtenerValorF must then be given the returned IAsyncResult to get the value.
        ''' </summary>
        Public Function BeginObtenerValorF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerValorF", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        Public Function EndObtenerValorF(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the call has not finished yet, and any fault from the call is
            ' thrown here rather than from the Begin method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function
        
        Public Overloads Sub ObtenerValorFAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            Me.ObtenerValorFAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same event-based pattern as ObtenerDatosXMLAsync, with its own cached delegate so that
        ''' completions of the two operations never cross.
        ''' </summary>
        Public Overloads Sub ObtenerValorFAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            If (Me.ObtenerValorFOperationCompleted Is Nothing) Then
                Me.ObtenerValorFOperationCompleted = AddressOf Me.OnObtenerValorFOperationCompleted
            End If
            Me.InvokeAsync("ObtenerValorF", New Object() {IdClienteSydeRel, sSQL}, Me.ObtenerValorFOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerValorFOperationCompleted(ByVal arg As Object)
            ' Skips the event args entirely when nobody subscribed to ObtenerValorFCompleted.
            If (Not (Me.ObtenerValorFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args wrap the raw Results array so that handlers can read the returned
                ' string from it.
                RaiseEvent ObtenerValorFCompleted(Me, New ObtenerValorFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as ObtenerValorF; only the operation name and the SOAPAction value
        ''' differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EjecutarF", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function EjecutarF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As String
            ' The reply string is returned unchanged; any failure reported by the service as a
            ' SOAP fault surfaces as an exception from Invoke.
            Dim results() As Object = Me.Invoke("EjecutarF", New Object() {IdClienteSydeRel, sSQL})
            Return CType(results(0), String)
        End Function
        
        Public Function BeginEjecutarF(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The pending call is tied to this proxy instance, so EndEjecutarF has to be called on
            ' the same object.
            Return Me.BeginInvoke("EjecutarF", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        Public Function EndEjecutarF(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function
        
        Public Overloads Sub EjecutarFAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            Me.EjecutarFAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        Public Overloads Sub EjecutarFAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            ' Lazy, one-time creation of the completion delegate, as in the other Async forms.
            If (Me.EjecutarFOperationCompleted Is Nothing) Then
                Me.EjecutarFOperationCompleted = AddressOf Me.OnEjecutarFOperationCompleted
            End If
            Me.InvokeAsync("EjecutarF", New Object() {IdClienteSydeRel, sSQL}, Me.EjecutarFOperationCompleted, userState)
        End Sub
        
        Private Sub OnEjecutarFOperationCompleted(ByVal arg As Object)
            If (Not (Me.EjecutarFCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EjecutarFCompleted(Me, New EjecutarFCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five parameters travel in fixed order; tFecha is serialized as an XML date-time and the
        ''' two Booleans as true or false.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ListadoDeExistenciasEnFecha", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ListadoDeExistenciasEnFecha(ByVal IdClienteSydeRel As Integer, ByVal lAlmacen As Integer, ByVal tFecha As Date, ByVal SoloConStock As Boolean, ByVal IncluirObsoletos As Boolean) As String
            ' Swapping SoloConStock and IncluirObsoletos in this array would still compile, since
            ' both are Boolean, but it would send each flag in the other's element.
            Dim results() As Object = Me.Invoke("ListadoDeExistenciasEnFecha", New Object() {IdClienteSydeRel, lAlmacen, tFecha, SoloConStock, IncluirObsoletos})
            Return CType(results(0), String)
        End Function
        
        ''' <summary>
        ''' The five operation values come before callback and asyncState; the same array as in the
        ''' synchronous form is built, so both forms produce the same request.
        ''' </summary>
        Public Function BeginListadoDeExistenciasEnFecha(ByVal IdClienteSydeRel As Integer, ByVal lAlmacen As Integer, ByVal tFecha As Date, ByVal SoloConStock As Boolean, ByVal IncluirObsoletos As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ListadoDeExistenciasEnFecha", New Object() {IdClienteSydeRel, lAlmacen, tFecha, SoloConStock, IncluirObsoletos}, callback, asyncState)
        End Function
        
        Public Function EndListadoDeExistenciasEnFecha(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function
        
        Public Overloads Sub ListadoDeExistenciasEnFechaAsync(ByVal IdClienteSydeRel As Integer, ByVal lAlmacen As Integer, ByVal tFecha As Date, ByVal SoloConStock As Boolean, ByVal IncluirObsoletos As Boolean)
            ' Forwards Nothing as userState, as the other short Async overloads do.
            Me.ListadoDeExistenciasEnFechaAsync(IdClienteSydeRel, lAlmacen, tFecha, SoloConStock, IncluirObsoletos, Nothing)
        End Sub
        
        Public Overloads Sub ListadoDeExistenciasEnFechaAsync(ByVal IdClienteSydeRel As Integer, ByVal lAlmacen As Integer, ByVal tFecha As Date, ByVal SoloConStock As Boolean, ByVal IncluirObsoletos As Boolean, ByVal userState As Object)
            If (Me.ListadoDeExistenciasEnFechaOperationCompleted Is Nothing) Then
                Me.ListadoDeExistenciasEnFechaOperationCompleted = AddressOf Me.OnListadoDeExistenciasEnFechaOperationCompleted
            End If
            ' The argument array must stay identical to the one in ListadoDeExistenciasEnFecha, or
            ' the event-based and blocking forms would send different requests.
            Me.InvokeAsync("ListadoDeExistenciasEnFecha", New Object() {IdClienteSydeRel, lAlmacen, tFecha, SoloConStock, IncluirObsoletos}, Me.ListadoDeExistenciasEnFechaOperationCompleted, userState)
        End Sub
        
        Private Sub OnListadoDeExistenciasEnFechaOperationCompleted(ByVal arg As Object)
            If (Not (Me.ListadoDeExistenciasEnFechaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ListadoDeExistenciasEnFechaCompleted(Me, New ListadoDeExistenciasEnFechaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The InOut header attribute makes the proxy copy the object in
        ''' VgeCredencialesUsuarioValue into the request header and store the header from the reply
        ''' back into that member.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertarLineaInventario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function InsertarLineaInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByRef lPos As Integer, ByRef sFecha As String, ByRef sMensajeError As String) As Boolean
            ' lPos, sFecha and sMensajeError are both sent and received: their current values go
            ' out in the request, and the reply fills them again.
            Dim results() As Object = Me.Invoke("InsertarLineaInventario", New Object() {IdClienteSydeRel, CodigoInventario, sArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, lPos, sFecha, sMensajeError})
            ' Reply order is the return value first, then the ByRef values in declaration order;
            ' for results {True, 3, "d", "m"}, the call returns True with lPos 3, sFecha "d" and
            ' sMensajeError "m".
            lPos = CType(results(1), Integer)
            sFecha = CType(results(2), String)
            sMensajeError = CType(results(3), String)
            Return CType(results(0), Boolean)
        End Function
        
        ''' <summary>
        ''' The in/out values are taken ByVal here because they can only be sent at this point;
        ''' their updated values come back only through the ByRef parameters of
        ''' EndInsertarLineaInventario.
        ''' </summary>
        Public Function BeginInsertarLineaInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByVal lPos As Integer, ByVal sFecha As String, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("InsertarLineaInventario", New Object() {IdClienteSydeRel, CodigoInventario, sArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, lPos, sFecha, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must read the same slots as the blocking form, since EndInvoke returns the reply array
        ''' in the same layout.
        ''' </summary>
        Public Function EndInsertarLineaInventario(ByVal asyncResult As System.IAsyncResult, ByRef lPos As Integer, ByRef sFecha As String, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            lPos = CType(results(1), Integer)
            sFecha = CType(results(2), String)
            sMensajeError = CType(results(3), String)
            Return CType(results(0), Boolean)
        End Function
        
        Public Overloads Sub InsertarLineaInventarioAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByVal lPos As Integer, ByVal sFecha As String, ByVal sMensajeError As String)
            Me.InsertarLineaInventarioAsync(IdClienteSydeRel, CodigoInventario, sArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, lPos, sFecha, sMensajeError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Async form sends the in/out values but has no way to return them; handlers read them
        ''' from InsertarLineaInventarioCompletedEventArgs, which is built from invokeArgs.Results.
        ''' </summary>
        Public Overloads Sub InsertarLineaInventarioAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByVal lPos As Integer, ByVal sFecha As String, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.InsertarLineaInventarioOperationCompleted Is Nothing) Then
                Me.InsertarLineaInventarioOperationCompleted = AddressOf Me.OnInsertarLineaInventarioOperationCompleted
            End If
            Me.InvokeAsync("InsertarLineaInventario", New Object() {IdClienteSydeRel, CodigoInventario, sArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, lPos, sFecha, sMensajeError}, Me.InsertarLineaInventarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertarLineaInventarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertarLineaInventarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertarLineaInventarioCompleted(Me, New InsertarLineaInventarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same credentials header as InsertarLineaInventario, so the member
        ''' VgeCredencialesUsuarioValue is read before the call and overwritten after it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CrearInventario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CrearInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sListadoArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByRef dttInventario As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' dttInventario goes out with the request as well, so a table the caller fills in is
            ' serialized into the message.
            Dim results() As Object = Me.Invoke("CrearInventario", New Object() {IdClienteSydeRel, CodigoInventario, sListadoArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, dttInventario, sMensajeError})
            ' On return, the caller's reference is replaced by the DataTable deserialized from
            ' results(1), and results(2) carries the message text.
            dttInventario = CType(results(1), System.Data.DataTable)
            sMensajeError = CType(results(2), String)
            Return CType(results(0), Boolean)
        End Function
        
        Public Function BeginCrearInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sListadoArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByVal dttInventario As System.Data.DataTable, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CrearInventario", New Object() {IdClienteSydeRel, CodigoInventario, sListadoArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, dttInventario, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Reads slots 1 and 2 in the same layout as the blocking form; the table passed to
        ''' BeginCrearInventario is not updated by this call.
        ''' </summary>
        Public Function EndCrearInventario(ByVal asyncResult As System.IAsyncResult, ByRef dttInventario As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            dttInventario = CType(results(1), System.Data.DataTable)
            sMensajeError = CType(results(2), String)
            Return CType(results(0), Boolean)
        End Function
        
        Public Overloads Sub CrearInventarioAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sListadoArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByVal dttInventario As System.Data.DataTable, ByVal sMensajeError As String)
            Me.CrearInventarioAsync(IdClienteSydeRel, CodigoInventario, sListadoArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, dttInventario, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub CrearInventarioAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sListadoArticulo As String, ByVal iAlmacen As Integer, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal Referencia As String, ByVal dCantidad As Double, ByVal dttInventario As System.Data.DataTable, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.CrearInventarioOperationCompleted Is Nothing) Then
                Me.CrearInventarioOperationCompleted = AddressOf Me.OnCrearInventarioOperationCompleted
            End If
            ' The table and the message are sent from the values given here; the reply's copies
            ' reach handlers only through CrearInventarioCompletedEventArgs.
            Me.InvokeAsync("CrearInventario", New Object() {IdClienteSydeRel, CodigoInventario, sListadoArticulo, iAlmacen, sTipo_Inv, Fecha, Referencia, dCantidad, dttInventario, sMensajeError}, Me.CrearInventarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnCrearInventarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.CrearInventarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CrearInventarioCompleted(Me, New CrearInventarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attributes are listed in the reverse order of the other inventory operations, but
        ''' attribute order has no effect, so this call carries the same credentials header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarInventario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)> _
        Public Function ActualizarInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal bEliminarMov As Boolean, ByVal bEliminarInv As Boolean, ByVal iAlmacen As Integer, ByRef sMensajeError As String) As Boolean
            ' The two Boolean flags sit between Fecha and iAlmacen; changing the order of this
            ' array changes which request element each value fills.
            Dim results() As Object = Me.Invoke("ActualizarInventario", New Object() {IdClienteSydeRel, CodigoInventario, sTipo_Inv, Fecha, bEliminarMov, bEliminarInv, iAlmacen, sMensajeError})
            ' sMensajeError comes from slot 1, directly after the Boolean result in slot 0.
            sMensajeError = CType(results(1), String)
            Return CType(results(0), Boolean)
        End Function
        
        Public Function BeginActualizarInventario(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal bEliminarMov As Boolean, ByVal bEliminarInv As Boolean, ByVal iAlmacen As Integer, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActualizarInventario", New Object() {IdClienteSydeRel, CodigoInventario, sTipo_Inv, Fecha, bEliminarMov, bEliminarInv, iAlmacen, sMensajeError}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Slot layout matches ActualizarInventario, so a failed operation can report False here
        ''' with its text in sMensajeError, while transport or fault errors throw instead.
        ''' </summary>
        Public Function EndActualizarInventario(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1), String)
            Return CType(results(0), Boolean)
        End Function
        
        Public Overloads Sub ActualizarInventarioAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal bEliminarMov As Boolean, ByVal bEliminarInv As Boolean, ByVal iAlmacen As Integer, ByVal sMensajeError As String)
            Me.ActualizarInventarioAsync(IdClienteSydeRel, CodigoInventario, sTipo_Inv, Fecha, bEliminarMov, bEliminarInv, iAlmacen, sMensajeError, Nothing)
        End Sub
        
        Public Overloads Sub ActualizarInventarioAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoInventario As String, ByVal sTipo_Inv As String, ByVal Fecha As String, ByVal bEliminarMov As Boolean, ByVal bEliminarInv As Boolean, ByVal iAlmacen As Integer, ByVal sMensajeError As String, ByVal userState As Object)
            If (Me.ActualizarInventarioOperationCompleted Is Nothing) Then
                Me.ActualizarInventarioOperationCompleted = AddressOf Me.OnActualizarInventarioOperationCompleted
            End If
            ' Sends sMensajeError's current value as part of the request, just as the blocking
            ' form does.
            Me.InvokeAsync("ActualizarInventario", New Object() {IdClienteSydeRel, CodigoInventario, sTipo_Inv, Fecha, bEliminarMov, bEliminarInv, iAlmacen, sMensajeError}, Me.ActualizarInventarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnActualizarInventarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActualizarInventarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarInventarioCompleted(Me, New ActualizarInventarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' No return value: Invoke still blocks until the reply arrives and throws on a fault, but
        ''' the reply array is discarded.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub POSLogin(ByVal data As String)
            Me.Invoke("POSLogin", New Object() {data})
        End Sub
        
        Public Function BeginPOSLogin(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The data string is the only request element; EndPOSLogin only completes the call.
            Return Me.BeginInvoke("POSLogin", New Object() {data}, callback, asyncState)
        End Function
        
        Public Sub EndPOSLogin(ByVal asyncResult As System.IAsyncResult)
            ' Called only to finish the call and surface any fault; there is nothing to read from
            ' the reply.
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub POSLoginAsync(ByVal data As String)
            Me.POSLoginAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSLoginAsync(ByVal data As String, ByVal userState As Object)
            If (Me.POSLoginOperationCompleted Is Nothing) Then
                Me.POSLoginOperationCompleted = AddressOf Me.OnPOSLoginOperationCompleted
            End If
            Me.InvokeAsync("POSLogin", New Object() {data}, Me.POSLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.POSLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs are enough here because there are no results to
                ' carry; handlers get only Error, Cancelled and UserState.
                RaiseEvent POSLoginCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as POSLogin: one string goes out, and nothing comes back except a possible
        ''' fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSLoginCaja", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub POSLoginCaja(ByVal data As String)
            Me.Invoke("POSLoginCaja", New Object() {data})
        End Sub
        
        Public Function BeginPOSLoginCaja(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("POSLoginCaja", New Object() {data}, callback, asyncState)
        End Function
        
        Public Sub EndPOSLoginCaja(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub POSLoginCajaAsync(ByVal data As String)
            Me.POSLoginCajaAsync(data, Nothing)
        End Sub
        
        Public Overloads Sub POSLoginCajaAsync(ByVal data As String, ByVal userState As Object)
            If (Me.POSLoginCajaOperationCompleted Is Nothing) Then
                Me.POSLoginCajaOperationCompleted = AddressOf Me.OnPOSLoginCajaOperationCompleted
            End If
            ' Has its own cached delegate, so POSLogin and POSLoginCaja completions raise their
            ' own separate events.
            Me.InvokeAsync("POSLoginCaja", New Object() {data}, Me.POSLoginCajaOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSLoginCajaOperationCompleted(ByVal arg As Object)
            If (Not (Me.POSLoginCajaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Like POSLogin, the completion carries no results, only error, cancellation and
                ' user state.
                RaiseEvent POSLoginCajaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call with a single string element in the request; nothing from the reply
        ''' reaches the caller, though a fault still throws from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSArticulos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub POSArticulos(ByVal data As String)
            Me.Invoke("POSArticulos", New Object() {data})
        End Sub
        
    End Class
    
End Namespace
