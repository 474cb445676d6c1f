' Client-side SOAP proxy methods that call operations on a remote web service, all sent as
' document/literal wrapped messages in the tempuri.org namespace. Each operation comes in three
' forms that build the same argument array: a blocking call through Invoke, a Begin/End pair over
' BeginInvoke and EndInvoke, and an event-based form. In the event-based form, InvokeAsync calls
' back a private OnXOperationCompleted handler, which raises the matching XCompleted event. The
' six POS operations each send one string and return nothing. GetDataPS and GetStocksPS return a
' DataSet, and InsertCustomerPS returns a string and writes a client code back through a ByRef
' parameter. Every response arrives as an object array whose slot 0 holds the return value and
' whose later slots hold ByRef values in declaration order.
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
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSCobrosPagos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSCobrosPagos(ByVal data As String)
            ' Invoke serializes the one-element array as the wrapped request body and blocks until
            ' the response arrives. The returned array is ignored because the operation has no
            ' return value. A SOAP fault or HTTP failure is thrown from Invoke as an exception, so
            ' callers see errors here rather than in a result.
            Me.Invoke("POSCobrosPagos", New Object() {data})
        End Sub
        
        '''<remarks/>
        Public Function BeginPOSCobrosPagos(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke sends the request and returns at once. The callback runs when the call
            ' finishes, and the returned IAsyncResult must then be passed to EndPOSCobrosPagos to
            ' complete the call.
            Return Me.BeginInvoke("POSCobrosPagos", New Object() {data}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndPOSCobrosPagos(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke waits if the request is still running and rethrows any error it raised.
            ' Calling it is the only way this Begin/End form reports a failure, even though no
            ' value comes back.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSCobrosPagosAsync(ByVal data As String)
            ' Passes Nothing as userState, so the completed event reports Nothing in UserState and
            ' handlers cannot tell this call apart from other calls started without state.
            Me.POSCobrosPagosAsync(data, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSCobrosPagosAsync(ByVal data As String, ByVal userState As Object)
            ' The callback delegate is created on first use and cached in the field, so later
            ' calls reuse the same delegate. InvokeAsync needs it to route the finished call to
            ' OnPOSCobrosPagosOperationCompleted; without it, no completion event would ever be
            ' raised.
            If (Me.POSCobrosPagosOperationCompleted Is Nothing) Then
                Me.POSCobrosPagosOperationCompleted = AddressOf Me.OnPOSCobrosPagosOperationCompleted
            End If
            ' InvokeAsync returns immediately and later calls the cached delegate through the
            ' synchronization context current at this point. On a Windows Forms UI thread, event
            ' handlers therefore run back on that thread. userState is also the key that
            ' CancelAsync takes to cancel this particular call.
            Me.InvokeAsync("POSCobrosPagos", New Object() {data}, Me.POSCobrosPagosOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the object that InvokeAsync hands to its callback and turns it into the
        ''' arguments of the public completion event.
        ''' </summary>
        Private Sub OnPOSCobrosPagosOperationCompleted(ByVal arg As Object)
            ' The event's backing field is Nothing while no handler is attached. In that case the
            ' cast and the allocation of event arguments are skipped, and nothing reports the
            ' call's outcome, including an error.
            If (Not (Me.POSCobrosPagosCompletedEvent) Is Nothing) Then
                ' InvokeAsync passes its callback an InvokeCompletedEventArgs, which carries
                ' Results, Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' For an operation with no return value, Results is not forwarded. Handlers must
                ' check Error before treating the call as successful. Cancelled is set when
                ' CancelAsync was called with the same userState.
                RaiseEvent POSCobrosPagosCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSUltimoTicket", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSUltimoTicket(ByVal data As String)
            ' Same blocking pattern as POSCobrosPagos, but a different SOAPAction and element
            ' name. The string in the operation-name argument must match the method name so that
            ' Invoke finds this method's SOAP attribute.
            Me.Invoke("POSUltimoTicket", New Object() {data})
        End Sub
        
        '''<remarks/>
        Public Function BeginPOSUltimoTicket(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The operation name passed here must match the one the synchronous method uses.
            ' Otherwise BeginInvoke looks up different SOAP metadata and sends a different
            ' message.
            Return Me.BeginInvoke("POSUltimoTicket", New Object() {data}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndPOSUltimoTicket(ByVal asyncResult As System.IAsyncResult)
            ' Completes a call started by BeginPOSUltimoTicket and rethrows its error. Passing an
            ' IAsyncResult from another operation's Begin method is not matched to this operation.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSUltimoTicketAsync(ByVal data As String)
            ' Shortcut overload that forwards with a Nothing userState.
            Me.POSUltimoTicketAsync(data, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSUltimoTicketAsync(ByVal data As String, ByVal userState As Object)
            ' The lazily created delegate is cached per operation, so each operation's completions
            ' reach only its own handler.
            If (Me.POSUltimoTicketOperationCompleted Is Nothing) Then
                Me.POSUltimoTicketOperationCompleted = AddressOf Me.OnPOSUltimoTicketOperationCompleted
            End If
            ' Starts the event-based call. The response is delivered through
            ' OnPOSUltimoTicketOperationCompleted and the POSUltimoTicketCompleted event.
            Me.InvokeAsync("POSUltimoTicket", New Object() {data}, Me.POSUltimoTicketOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSUltimoTicketOperationCompleted(ByVal arg As Object)
            ' Skips work when no handler is subscribed to POSUltimoTicketCompleted.
            If (Not (Me.POSUltimoTicketCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the error, cancellation flag and user state reach handlers, because this
                ' operation returns no data.
                RaiseEvent POSUltimoTicketCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSSesionActiva", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSSesionActiva(ByVal data As String)
            ' Blocking call for POSSesionActiva. It throws on a fault, so callers that need to go
            ' on after a failure must catch the exception around this line.
            Me.Invoke("POSSesionActiva", New Object() {data})
        End Sub
        
        '''<remarks/>
        Public Function BeginPOSSesionActiva(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts POSSesionActiva without blocking. asyncState is returned on the IAsyncResult
            ' for the callback's use.
            Return Me.BeginInvoke("POSSesionActiva", New Object() {data}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndPOSSesionActiva(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke must be called once for each BeginPOSSesionActiva so that failures are
            ' surfaced.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSSesionActivaAsync(ByVal data As String)
            ' Forwards to the full overload with no user state.
            Me.POSSesionActivaAsync(data, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSSesionActivaAsync(ByVal data As String, ByVal userState As Object)
            ' Creates and caches the completion delegate for POSSesionActiva on its first
            ' event-based call.
            If (Me.POSSesionActivaOperationCompleted Is Nothing) Then
                Me.POSSesionActivaOperationCompleted = AddressOf Me.OnPOSSesionActivaOperationCompleted
            End If
            ' Queues the event-based call; the outcome arrives through POSSesionActivaCompleted.
            Me.InvokeAsync("POSSesionActiva", New Object() {data}, Me.POSSesionActivaOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSSesionActivaOperationCompleted(ByVal arg As Object)
            ' Avoids building event arguments when nobody listens.
            If (Not (Me.POSSesionActivaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards error, cancellation and user state only.
                RaiseEvent POSSesionActivaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSCerrarSesion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSCerrarSesion(ByVal data As String)
            ' Blocking call for POSCerrarSesion. Like every POS operation here, data travels as a
            ' single string element, and its content is passed through unchanged by this proxy.
            Me.Invoke("POSCerrarSesion", New Object() {data})
        End Sub
        
        '''<remarks/>
        Public Function BeginPOSCerrarSesion(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start for POSCerrarSesion, paired with EndPOSCerrarSesion.
            Return Me.BeginInvoke("POSCerrarSesion", New Object() {data}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndPOSCerrarSesion(ByVal asyncResult As System.IAsyncResult)
            ' Rethrows any error from the call started by BeginPOSCerrarSesion.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSCerrarSesionAsync(ByVal data As String)
            ' Forwards with a Nothing userState.
            Me.POSCerrarSesionAsync(data, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSCerrarSesionAsync(ByVal data As String, ByVal userState As Object)
            ' Lazy creation of the POSCerrarSesion completion delegate, shared by every later
            ' call.
            If (Me.POSCerrarSesionOperationCompleted Is Nothing) Then
                Me.POSCerrarSesionOperationCompleted = AddressOf Me.OnPOSCerrarSesionOperationCompleted
            End If
            ' The delegate cached just above receives the result, so the field must be set before
            ' this line runs.
            Me.InvokeAsync("POSCerrarSesion", New Object() {data}, Me.POSCerrarSesionOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSCerrarSesionOperationCompleted(ByVal arg As Object)
            ' No handler means no event arguments are built.
            If (Not (Me.POSCerrarSesionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises POSCerrarSesionCompleted with only the status of the call.
                RaiseEvent POSCerrarSesionCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSEliminarImagenesDirectorio", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSEliminarImagenesDirectorio(ByVal data As String)
            ' Blocking call for POSEliminarImagenesDirectorio, sent with the same one-string
            ' argument shape as the other POS operations.
            Me.Invoke("POSEliminarImagenesDirectorio", New Object() {data})
        End Sub
        
        '''<remarks/>
        Public Function BeginPOSEliminarImagenesDirectorio(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start for POSEliminarImagenesDirectorio; complete it with
            ' EndPOSEliminarImagenesDirectorio.
            Return Me.BeginInvoke("POSEliminarImagenesDirectorio", New Object() {data}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndPOSEliminarImagenesDirectorio(ByVal asyncResult As System.IAsyncResult)
            ' Completes the call and rethrows its error, if any.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSEliminarImagenesDirectorioAsync(ByVal data As String)
            ' Forwards with no user state.
            Me.POSEliminarImagenesDirectorioAsync(data, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSEliminarImagenesDirectorioAsync(ByVal data As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.POSEliminarImagenesDirectorioOperationCompleted Is Nothing) Then
                Me.POSEliminarImagenesDirectorioOperationCompleted = AddressOf Me.OnPOSEliminarImagenesDirectorioOperationCompleted
            End If
            ' Event-based start; the result arrives through
            ' POSEliminarImagenesDirectorioCompleted.
            Me.InvokeAsync("POSEliminarImagenesDirectorio", New Object() {data}, Me.POSEliminarImagenesDirectorioOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSEliminarImagenesDirectorioOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.POSEliminarImagenesDirectorioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes on error, cancellation and user state.
                RaiseEvent POSEliminarImagenesDirectorioCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/POSSuperadasTransacciones", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub POSSuperadasTransacciones(ByVal data As String)
            ' Blocking call for POSSuperadasTransacciones, which is the last of the single-string
            ' operations with no return value.
            Me.Invoke("POSSuperadasTransacciones", New Object() {data})
        End Sub
        
        '''<remarks/>
        Public Function BeginPOSSuperadasTransacciones(ByVal data As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start paired with EndPOSSuperadasTransacciones.
            Return Me.BeginInvoke("POSSuperadasTransacciones", New Object() {data}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndPOSSuperadasTransacciones(ByVal asyncResult As System.IAsyncResult)
            ' Completes the call and rethrows any failure.
            Me.EndInvoke(asyncResult)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSSuperadasTransaccionesAsync(ByVal data As String)
            ' Forwards with no user state.
            Me.POSSuperadasTransaccionesAsync(data, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub POSSuperadasTransaccionesAsync(ByVal data As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.POSSuperadasTransaccionesOperationCompleted Is Nothing) Then
                Me.POSSuperadasTransaccionesOperationCompleted = AddressOf Me.OnPOSSuperadasTransaccionesOperationCompleted
            End If
            ' Event-based start; the outcome is reported through
            ' POSSuperadasTransaccionesCompleted.
            Me.InvokeAsync("POSSuperadasTransacciones", New Object() {data}, Me.POSSuperadasTransaccionesOperationCompleted, userState)
        End Sub
        
        Private Sub OnPOSSuperadasTransaccionesOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.POSSuperadasTransaccionesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the completion event with status only.
                RaiseEvent POSSuperadasTransaccionesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDataPS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDataPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String) As System.Data.DataSet
            ' The argument order is IdClienteSydeRel, idNumSerie, sSQL, matching the parameter
            ' list. The Begin and Async variants must keep the same order.
            Dim results() As Object = Me.Invoke("GetDataPS", New Object() {IdClienteSydeRel, idNumSerie, sSQL})
            ' Slot 0 of the response array holds the deserialized DataSet. CType only narrows the
            ' Object reference here, and a Nothing in slot 0 passes through as Nothing, so callers
            ' should check for it before reading tables. The sSQL text is sent as is; this proxy
            ' does not inspect it.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetDataPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same argument array as GetDataPS. The DataSet is only available later through
            ' EndGetDataPS.
            Return Me.BeginInvoke("GetDataPS", New Object() {IdClienteSydeRel, idNumSerie, sSQL}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetDataPS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' EndInvoke returns the same response array that Invoke would have returned, or throws
            ' the call's error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reads the DataSet from slot 0, exactly as the synchronous GetDataPS does.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDataPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String)
            ' Forwards with a Nothing userState.
            Me.GetDataPSAsync(IdClienteSydeRel, idNumSerie, sSQL, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDataPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String, ByVal userState As Object)
            ' Caches the GetDataPS completion delegate on first use.
            If (Me.GetDataPSOperationCompleted Is Nothing) Then
                Me.GetDataPSOperationCompleted = AddressOf Me.OnGetDataPSOperationCompleted
            End If
            ' The array order must stay IdClienteSydeRel, idNumSerie, sSQL.
            Me.InvokeAsync("GetDataPS", New Object() {IdClienteSydeRel, idNumSerie, sSQL}, Me.GetDataPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDataPSOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.GetDataPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Unlike the void operations, the whole Results array is handed on. This lets
                ' GetDataPSCompletedEventArgs give handlers access to the DataSet in slot 0.
                RaiseEvent GetDataPSCompleted(Me, New GetDataPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetStocksPS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStocksPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String) As System.Data.DataSet
            ' The argument order is IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo,
            ' matching the parameter list and the Begin and Async variants.
            Dim results() As Object = Me.Invoke("GetStocksPS", New Object() {IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo})
            ' Returns the DataSet from slot 0. The two Integer arguments are serialized as
            ' integers and the two strings as text, by their positions in the array.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginGetStocksPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Argument order must match GetStocksPS. The DataSet is read later by EndGetStocksPS.
            Return Me.BeginInvoke("GetStocksPS", New Object() {IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndGetStocksPS(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Waits for and collects the response array, or rethrows the call's error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Slot 0 carries the DataSet; Nothing passes through unchanged.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetStocksPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String)
            ' Forwards with no user state.
            Me.GetStocksPSAsync(IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetStocksPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal NumeroDeAlmacen As Integer, ByVal Articulo As String, ByVal userState As Object)
            ' Caches the GetStocksPS completion delegate on first use.
            If (Me.GetStocksPSOperationCompleted Is Nothing) Then
                Me.GetStocksPSOperationCompleted = AddressOf Me.OnGetStocksPSOperationCompleted
            End If
            ' The order must stay IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo, the
            ' same as in the synchronous method.
            Me.InvokeAsync("GetStocksPS", New Object() {IdClienteSydeRel, idNumSerie, NumeroDeAlmacen, Articulo}, Me.GetStocksPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStocksPSOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.GetStocksPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the full Results array to GetStocksPSCompletedEventArgs so that handlers
                ' can reach the DataSet.
                RaiseEvent GetStocksPSCompleted(Me, New GetStocksPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertCustomerPS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertCustomerPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByRef CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String) As String
            ' The array must list the parameters in exactly the declared order, because the
            ' wrapped serializer maps values to elements by position. Swapping two strings would
            ' send wrong data without any error. CodigoDeCliente is ByRef, so its current value is
            ' sent in slot 2 and the service's value is read back below.
            Dim results() As Object = Me.Invoke("InsertCustomerPS", New Object() {IdClienteSydeRel, idNumSerie, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma})
            ' ByRef values follow the return value in the response, so results(1) is the new
            ' CodigoDeCliente. Example: a response of {s, 1234} sets the caller's variable to 1234
            ' and returns s. This line overwrites the caller's variable before the string is
            ' returned.
            CodigoDeCliente = CType(results(1),Integer)
            ' Slot 0 is the service's string result.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginInsertCustomerPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' CodigoDeCliente is ByVal here, so the value the service sends back cannot reach the
            ' caller through this method. It is delivered only by EndInsertCustomerPS.
            Return Me.BeginInvoke("InsertCustomerPS", New Object() {IdClienteSydeRel, idNumSerie, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInsertCustomerPS(ByVal asyncResult As System.IAsyncResult, ByRef CodigoDeCliente As Integer) As String
            ' Gets the same two-part response array as the synchronous call, or throws the call's
            ' error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Copies the returned client code from slot 1 into the caller's ByRef variable,
            ' mirroring InsertCustomerPS.
            CodigoDeCliente = CType(results(1),Integer)
            ' Returns the string result from slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertCustomerPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String)
            ' Forwards every field unchanged, with a Nothing userState added at the end.
            Me.InsertCustomerPSAsync(IdClienteSydeRel, idNumSerie, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertCustomerPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String, ByVal userState As Object)
            ' Caches the InsertCustomerPS completion delegate on first use.
            If (Me.InsertCustomerPSOperationCompleted Is Nothing) Then
                Me.InsertCustomerPSOperationCompleted = AddressOf Me.OnInsertCustomerPSOperationCompleted
            End If
            ' CodigoDeCliente is taken ByVal in this form. The code the service returns reaches
            ' handlers only inside the Results array carried by the completion event.
            Me.InvokeAsync("InsertCustomerPS", New Object() {IdClienteSydeRel, idNumSerie, CodigoDeCliente, Nombre, RazonSocial, Domicilio, CP, Poblacion, CIF, Exportacion, Telf1, Telf2, Fax, Tarifa, RecargoEnIva, ExentoDeIva, VentasConIva, Descuento1, Pais, ClienteObsoleto, AlbaranValorado, FacturaPorAlbaran, FacturacionPorCentros, SuministroTotal, CodArtSegunCli, Intracomunitario, Nacional, EsGrupo, FormaDePago, Serie, Observaciones, Email1, Email2, CuentaContable, TarjetaFidelizacion, Tienda, TipoDeCliente, CuentaContableVentas, CentroCoste, Portes, Idioma}, Me.InsertCustomerPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertCustomerPSOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.InsertCustomerPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the full Results array, holding the string in slot 0 and the returned
                ' client code in slot 1, to InsertCustomerPSCompletedEventArgs.
                RaiseEvent InsertCustomerPSCompleted(Me, New InsertCustomerPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
