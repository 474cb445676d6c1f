' Wraps a set of remote SOAP operations on the VgeServicios client as typed .NET methods. Each
' method puts its arguments, in signature order, into an object array for the base
' SoapHttpClientProtocol and casts the reply array back. Most operations come in three shapes: a
' blocking call over Invoke, a Begin/End pair over BeginInvoke and EndInvoke, and an Async
' overload pair over InvokeAsync that reports through a per-operation Completed event. Every reply
' array holds the return value at index 0, then each ByRef value in signature order. Each of the
' eight operations sends the VgeCredencialesUsuarioValue member as a SOAP header and can update it
' from the response, so that member is state shared by all calls on one instance.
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
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CancelarAlbaranTraspaso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function CancelarAlbaranTraspaso(ByVal IdClienteSydeRel As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal Año As Integer, ByVal NumeroDeTienda As Long, ByVal dttLineasRecepcionadas As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Sends the seven arguments in signature order and blocks until the reply arrives.
            ' sMensajeError is ByRef, so its current value is sent as well. The reply array holds
            ' the Boolean result in slot 0 and the returned message in slot 1.
            Dim results() As Object = Me.Invoke("CancelarAlbaranTraspaso", New Object() {IdClienteSydeRel, Serie, Numero, Año, NumeroDeTienda, dttLineasRecepcionadas, sMensajeError})
            ' Slot 1 belongs to the first and only ByRef parameter. Reordering or adding ByRef
            ' parameters in the signature shifts these indexes, so the signature and the unpacking
            ' must change together.
            sMensajeError = CType(results(1),String)
            ' If slot 0 holds Nothing, CType yields False, so a caller that tests only the return
            ' value treats that case as failure.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginCancelarAlbaranTraspaso(ByVal IdClienteSydeRel As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal Año As Integer, ByVal NumeroDeTienda As Long, ByVal dttLineasRecepcionadas As System.Data.DataTable, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request without blocking. The sMensajeError given here is only the
            ' outgoing value, because a ByVal parameter cannot carry the reply back; the caller
            ' gets the returned message from EndCancelarAlbaranTraspaso.
            Return Me.BeginInvoke("CancelarAlbaranTraspaso", New Object() {IdClienteSydeRel, Serie, Numero, Año, NumeroDeTienda, dttLineasRecepcionadas, sMensajeError}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCancelarAlbaranTraspaso(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Boolean
            ' EndInvoke waits for the request started by BeginCancelarAlbaranTraspaso and rethrows
            ' any fault it raised. The array has the same layout as in the blocking call, so the
            ' same indexes apply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CancelarAlbaranTraspasoAsync(ByVal IdClienteSydeRel As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal Año As Integer, ByVal NumeroDeTienda As Long, ByVal dttLineasRecepcionadas As System.Data.DataTable, ByVal sMensajeError As String)
            ' Passes Nothing as userState, so handlers cannot tell apart overlapping calls made
            ' through this overload by their UserState.
            Me.CancelarAlbaranTraspasoAsync(IdClienteSydeRel, Serie, Numero, Año, NumeroDeTienda, dttLineasRecepcionadas, sMensajeError, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CancelarAlbaranTraspasoAsync(ByVal IdClienteSydeRel As Integer, ByVal Serie As String, ByVal Numero As Long, ByVal Año As Integer, ByVal NumeroDeTienda As Long, ByVal dttLineasRecepcionadas As System.Data.DataTable, ByVal sMensajeError As String, ByVal userState As Object)
            ' The completion delegate is created on the first async call and then kept in its
            ' field, so later calls reuse the same instance instead of allocating one each time.
            If (Me.CancelarAlbaranTraspasoOperationCompleted Is Nothing) Then
                Me.CancelarAlbaranTraspasoOperationCompleted = AddressOf Me.OnCancelarAlbaranTraspasoOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call finishes, the base class runs
            ' OnCancelarAlbaranTraspasoOperationCompleted through the synchronization context
            ' captured at this call, passing an InvokeCompletedEventArgs.
            Me.InvokeAsync("CancelarAlbaranTraspaso", New Object() {IdClienteSydeRel, Serie, Numero, Año, NumeroDeTienda, dttLineasRecepcionadas, sMensajeError}, Me.CancelarAlbaranTraspasoOperationCompleted, userState)
        End Sub
        
        Private Sub OnCancelarAlbaranTraspasoOperationCompleted(ByVal arg As Object)
            ' The CompletedEvent field is the hidden backing delegate of the
            ' CancelarAlbaranTraspasoCompleted event. It stays Nothing while no handler is
            ' attached, and in that case the reply is dropped without notice.
            If (Not (Me.CancelarAlbaranTraspasoCompletedEvent) Is Nothing) Then
                ' The base class hands the result over typed as Object, so this cast restores
                ' InvokeCompletedEventArgs before its members are read.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on unpacked, together with Error and Cancelled.
                ' A failed or cancelled call still raises the event, so handlers must check those
                ' two before reading results.
                RaiseEvent CancelarAlbaranTraspasoCompleted(Me, New CancelarAlbaranTraspasoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarAlbaranCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CargarAlbaranCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As System.Data.DataSet
            ' Sends four arguments in order. This operation has no ByRef parameters, so the reply
            ' array carries only the DataSet, in slot 0.
            Dim results() As Object = Me.Invoke("CargarAlbaranCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero})
            ' CType passes Nothing through unchanged, so a reply without a DataSet reaches the
            ' caller as Nothing rather than as an empty DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginCargarAlbaranCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of CargarAlbaranCliente; callback and asyncState go straight to
            ' the base class and come back through the IAsyncResult.
            Return Me.BeginInvoke("CargarAlbaranCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCargarAlbaranCliente(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Waits for the matching BeginCargarAlbaranCliente request and rethrows any fault it
            ' raised; slot 0 holds the DataSet, as in the blocking call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CargarAlbaranClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long)
            ' Same request with no userState, so all completions raised by this overload carry
            ' Nothing as UserState.
            Me.CargarAlbaranClienteAsync(IdClienteSydeRel, Año, Serie, Numero, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CargarAlbaranClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal userState As Object)
            ' The delegate is created on the first call and reused afterwards.
            If (Me.CargarAlbaranClienteOperationCompleted Is Nothing) Then
                Me.CargarAlbaranClienteOperationCompleted = AddressOf Me.OnCargarAlbaranClienteOperationCompleted
            End If
            ' The reply is delivered to OnCargarAlbaranClienteOperationCompleted through the
            ' caller's synchronization context instead of being returned here.
            Me.InvokeAsync("CargarAlbaranCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero}, Me.CargarAlbaranClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnCargarAlbaranClienteOperationCompleted(ByVal arg As Object)
            ' No handler attached means the backing field is Nothing, and the completed call
            ' produces no notification.
            If (Not (Me.CargarAlbaranClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args wrap the raw results, so the DataSet is still in slot 0 of the array
                ' they carry.
                RaiseEvent CargarAlbaranClienteCompleted(Me, New CargarAlbaranClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertAlbaranCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function InsertAlbaranCliente(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' Reply slots follow the ByRef parameters: 0 is the Boolean result, 1 is
            ' NumeroDeAlbaranCentral, 2 is sMensajeError and 3 is dttDiarioCaja. All three ByRef
            ' values are also sent in the request with whatever the caller put in them.
            Dim results() As Object = Me.Invoke("InsertAlbaranCliente", New Object() {IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja})
            ' For example, a reply of {True, 1542, "", table} sets NumeroDeAlbaranCentral to 1542
            ' and makes the method return True. A Nothing in this slot would become 0.
            NumeroDeAlbaranCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            ' The caller's DataTable variable is pointed at the table read from the reply; the
            ' table the caller passed in is not filled in place.
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertAlbaranCliente(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The three ByRef values are taken ByVal here, so they are sent but only come back
            ' through EndInsertAlbaranCliente.
            Return Me.BeginInvoke("InsertAlbaranCliente", New Object() {IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertAlbaranCliente(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' Uses the same four-slot layout as InsertAlbaranCliente, so the indexes in the two
            ' methods must stay identical.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            NumeroDeAlbaranCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            ' Slot 0 holds the success flag; the ByRef values above are assigned first, so the
            ' caller has them even when the result is False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertAlbaranClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable)
            ' Overload without userState; completions from it carry Nothing as UserState.
            Me.InsertAlbaranClienteAsync(IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertAlbaranClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As System.Data.DataSet, ByVal NumeroDeAlbaranCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal userState As Object)
            ' The completion delegate is created once and kept for all later calls.
            If (Me.InsertAlbaranClienteOperationCompleted Is Nothing) Then
                Me.InsertAlbaranClienteOperationCompleted = AddressOf Me.OnInsertAlbaranClienteOperationCompleted
            End If
            ' The outgoing values for NumeroDeAlbaranCentral, sMensajeError and dttDiarioCaja are
            ' sent, but their replies come back only inside the event args' Results array.
            Me.InvokeAsync("InsertAlbaranCliente", New Object() {IdClienteSydeRel, dsAlbaran, NumeroDeAlbaranCentral, sMensajeError, dttDiarioCaja}, Me.InsertAlbaranClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertAlbaranClienteOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when no handler is attached.
            If (Not (Me.InsertAlbaranClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the unpacked reply array in the four-slot layout described for
                ' InsertAlbaranCliente.
                RaiseEvent InsertAlbaranClienteCompleted(Me, New InsertAlbaranClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarFacturaCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function CargarFacturaCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As System.Data.DataSet
            ' Same request shape as CargarAlbaranCliente (client id, year, series, number), with
            ' the DataSet alone in slot 0.
            Dim results() As Object = Me.Invoke("CargarFacturaCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero})
            ' Nothing passes through the cast, so callers must handle a missing DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginCargarFacturaCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start; the result is collected through EndCargarFacturaCliente with the
            ' returned IAsyncResult.
            Return Me.BeginInvoke("CargarFacturaCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCargarFacturaCliente(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Blocks until the matching request finishes and rethrows any fault it raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CargarFacturaClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long)
            ' Forwards with Nothing as userState.
            Me.CargarFacturaClienteAsync(IdClienteSydeRel, Año, Serie, Numero, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CargarFacturaClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal userState As Object)
            ' Lazily created, then shared by every call of this operation on the instance.
            If (Me.CargarFacturaClienteOperationCompleted Is Nothing) Then
                Me.CargarFacturaClienteOperationCompleted = AddressOf Me.OnCargarFacturaClienteOperationCompleted
            End If
            ' Completion goes to OnCargarFacturaClienteOperationCompleted through the captured
            ' synchronization context.
            Me.InvokeAsync("CargarFacturaCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero}, Me.CargarFacturaClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnCargarFacturaClienteOperationCompleted(ByVal arg As Object)
            ' With no subscriber the result is discarded.
            If (Not (Me.CargarFacturaClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled travel with the raw results; check them before reading slot
                ' 0.
                RaiseEvent CargarFacturaClienteCompleted(Me, New CargarFacturaClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertFacturaCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertFacturaCliente(ByVal IdClienteSydeRel As Integer, ByVal dsFactura As System.Data.DataSet, ByRef NumeroDeFacturaCentral As Long, ByRef sMensajeError As String) As Boolean
            ' The reply has three slots: 0 is the Boolean, 1 is NumeroDeFacturaCentral and 2 is
            ' sMensajeError. Unlike InsertAlbaranCliente, no DataTable comes back.
            Dim results() As Object = Me.Invoke("InsertFacturaCliente", New Object() {IdClienteSydeRel, dsFactura, NumeroDeFacturaCentral, sMensajeError})
            ' A reply of {False, 0, "text"} sets the number to 0, the message to "text", and
            ' returns False.
            NumeroDeFacturaCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertFacturaCliente(ByVal IdClienteSydeRel As Integer, ByVal dsFactura As System.Data.DataSet, ByVal NumeroDeFacturaCentral As Long, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The ByRef pair is sent ByVal here; their returned values come only from
            ' EndInsertFacturaCliente.
            Return Me.BeginInvoke("InsertFacturaCliente", New Object() {IdClienteSydeRel, dsFactura, NumeroDeFacturaCentral, sMensajeError}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertFacturaCliente(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDeFacturaCentral As Long, ByRef sMensajeError As String) As Boolean
            ' The layout matches the blocking InsertFacturaCliente, three slots.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            NumeroDeFacturaCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertFacturaClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal dsFactura As System.Data.DataSet, ByVal NumeroDeFacturaCentral As Long, ByVal sMensajeError As String)
            ' No userState is given, so handlers see Nothing.
            Me.InsertFacturaClienteAsync(IdClienteSydeRel, dsFactura, NumeroDeFacturaCentral, sMensajeError, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertFacturaClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal dsFactura As System.Data.DataSet, ByVal NumeroDeFacturaCentral As Long, ByVal sMensajeError As String, ByVal userState As Object)
            ' The delegate is built once and reused.
            If (Me.InsertFacturaClienteOperationCompleted Is Nothing) Then
                Me.InsertFacturaClienteOperationCompleted = AddressOf Me.OnInsertFacturaClienteOperationCompleted
            End If
            ' The reply is surfaced only through the InsertFacturaClienteCompleted event.
            Me.InvokeAsync("InsertFacturaCliente", New Object() {IdClienteSydeRel, dsFactura, NumeroDeFacturaCentral, sMensajeError}, Me.InsertFacturaClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertFacturaClienteOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is attached.
            If (Not (Me.InsertFacturaClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array is handed on in its three-slot layout.
                RaiseEvent InsertFacturaClienteCompleted(Me, New InsertFacturaClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CargarPedidoCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CargarPedidoCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As System.Data.DataSet
            ' Same request shape and single-slot reply as the other Cargar operations.
            Dim results() As Object = Me.Invoke("CargarPedidoCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero})
            ' A reply slot holding Nothing reaches the caller as Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginCargarPedidoCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the call; pair it with EndCargarPedidoCliente.
            Return Me.BeginInvoke("CargarPedidoCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCargarPedidoCliente(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Waits for completion and rethrows any fault from the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CargarPedidoClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long)
            ' Delegates with a Nothing userState.
            Me.CargarPedidoClienteAsync(IdClienteSydeRel, Año, Serie, Numero, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CargarPedidoClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long, ByVal userState As Object)
            ' The completion delegate is created the first time only.
            If (Me.CargarPedidoClienteOperationCompleted Is Nothing) Then
                Me.CargarPedidoClienteOperationCompleted = AddressOf Me.OnCargarPedidoClienteOperationCompleted
            End If
            ' The reply is routed to OnCargarPedidoClienteOperationCompleted on the caller's
            ' synchronization context.
            Me.InvokeAsync("CargarPedidoCliente", New Object() {IdClienteSydeRel, Año, Serie, Numero}, Me.CargarPedidoClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnCargarPedidoClienteOperationCompleted(ByVal arg As Object)
            ' The event backing field is Nothing when unsubscribed, and then no event fires.
            If (Not (Me.CargarPedidoClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results are forwarded unchanged.
                RaiseEvent CargarPedidoClienteCompleted(Me, New CargarPedidoClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertPedidoCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function InsertPedidoCliente(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByRef NumeroDePedidoCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' Same four-slot layout as InsertAlbaranCliente: 0 result, 1 NumeroDePedidoCentral, 2
            ' sMensajeError, 3 dttDiarioCaja.
            Dim results() As Object = Me.Invoke("InsertPedidoCliente", New Object() {IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja})
            NumeroDePedidoCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            ' The returned table replaces the caller's reference; it does not fill the table the
            ' caller passed in.
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertPedidoCliente(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByVal NumeroDePedidoCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The ByRef trio is only sent here; results come from EndInsertPedidoCliente.
            Return Me.BeginInvoke("InsertPedidoCliente", New Object() {IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertPedidoCliente(ByVal asyncResult As System.IAsyncResult, ByRef NumeroDePedidoCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As System.Data.DataTable) As Boolean
            ' Unpacks with the same indexes as InsertPedidoCliente.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            NumeroDePedidoCentral = CType(results(1),Long)
            sMensajeError = CType(results(2),String)
            dttDiarioCaja = CType(results(3),System.Data.DataTable)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertPedidoClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByVal NumeroDePedidoCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable)
            ' Uses a Nothing userState.
            Me.InsertPedidoClienteAsync(IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertPedidoClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As System.Data.DataSet, ByVal NumeroDePedidoCentral As Long, ByVal sMensajeError As String, ByVal dttDiarioCaja As System.Data.DataTable, ByVal userState As Object)
            ' The delegate is cached after the first call.
            If (Me.InsertPedidoClienteOperationCompleted Is Nothing) Then
                Me.InsertPedidoClienteOperationCompleted = AddressOf Me.OnInsertPedidoClienteOperationCompleted
            End If
            ' Outcome values arrive only in the event args' Results array.
            Me.InvokeAsync("InsertPedidoCliente", New Object() {IdClienteSydeRel, dsPedido, NumeroDePedidoCentral, sMensajeError, dttDiarioCaja}, Me.InsertPedidoClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertPedidoClienteOperationCompleted(ByVal arg As Object)
            ' No subscriber means no event.
            If (Not (Me.InsertPedidoClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers get the four-slot array.
                RaiseEvent InsertPedidoClienteCompleted(Me, New InsertPedidoClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EliminarPedido", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function EliminarPedido(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByVal intNumeroDeTienda As Integer, ByVal dACuentaACancelar As Double, ByVal bDevolverEfectivo As Boolean, ByVal iClienteNuevoVale As Long, ByVal strCodigoDevolucionACuenta As String, ByVal sDescripcionConcepto As String, ByVal strCodigoValeEmitido As String, ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal strCodigoAnticipo As String, ByVal SerieFacturas As String, ByVal strDescripcionAnticipo As String, ByRef dttDiarioCaja As System.Data.DataTable, ByRef dttVale As System.Data.DataTable, ByRef sMensajeError As String) As Boolean
            ' Sends sixteen input values followed by the three ByRef values, in signature order.
            ' The reply is laid out as 0 Boolean, 1 dttDiarioCaja, 2 dttVale and 3 sMensajeError,
            ' so here the message comes last rather than before the table as in the Insert
            ' operations.
            Dim results() As Object = Me.Invoke("EliminarPedido", New Object() {IdClienteSydeRel, Numero, Serie, Año, intNumeroDeTienda, dACuentaACancelar, bDevolverEfectivo, iClienteNuevoVale, strCodigoDevolucionACuenta, sDescripcionConcepto, strCodigoValeEmitido, strDivisa, strDivisa1, strCodigoAnticipo, SerieFacturas, strDescripcionAnticipo, dttDiarioCaja, dttVale, sMensajeError})
            ' The table from the reply replaces the caller's dttDiarioCaja reference.
            dttDiarioCaja = CType(results(1),System.Data.DataTable)
            dttVale = CType(results(2),System.Data.DataTable)
            ' The message is in slot 3 here, not slot 2; copying indexes from another operation
            ' would mix up the message and a table.
            sMensajeError = CType(results(3),String)
            ' Returns False when slot 0 holds Nothing, because of CType's default for Boolean.
            Return CType(results(0),Boolean)
        End Function
        
    End Class
    
End Namespace
