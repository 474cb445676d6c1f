' Calls a remote SOAP service and offers each operation in three forms: a blocking call, a
' Begin/End pair on IAsyncResult, and an event-based Async call that ends in a Completed event.
' All three forms pass the operation's name as a string. The framework looks up the attributed
' synchronous method of that name for the SOAP action, namespaces and header mapping, so the
' string and the argument array must match that method's name and parameter order. Replies arrive
' as an object array: element 0 is the return value and later elements are ByRef values in order.
' The AltaModificacion operations share one credentials header field on the instance.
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
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExecutePS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecutePS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String) As String
            ' Invoke blocks until the reply arrives. The array must list values in the same order
            ' as this method's parameters, because the framework serializes them by position
            ' against the method it finds under the name "ExecutePS". A SOAP fault from the
            ' service surfaces here as an exception, not as a returned string.
            Dim results() As Object = Me.Invoke("ExecutePS", New Object() {IdClienteSydeRel, idNumSerie, sSQL})
            ' Option Strict Off lets this CType compile as a narrowing conversion of the boxed
            ' reply element. If element 0 is Nothing, the caller receives Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginExecutePS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once without waiting for the reply. The caller must later pass the
            ' returned IAsyncResult to EndExecutePS, which is where the reply or any fault is
            ' read. callback runs when the reply is ready, and asyncState comes back on the
            ' IAsyncResult.
            Return Me.BeginInvoke("ExecutePS", New Object() {IdClienteSydeRel, idNumSerie, sSQL}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndExecutePS(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the request is still running, then throws any fault or transport
            ' error the request met. Errors from a BeginExecutePS call therefore show up here and
            ' not in the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub ExecutePSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String)
            ' Passes Nothing as userState. With this overload, a handler of ExecutePSCompleted
            ' cannot tell two overlapping ExecutePS calls apart, so use the four-argument overload
            ' with a distinct state object when calls may overlap.
            Me.ExecutePSAsync(IdClienteSydeRel, idNumSerie, sSQL, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub ExecutePSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal sSQL As String, ByVal userState As Object)
            ' The completion delegate is built on the first call and cached in this field, so
            ' every later ExecutePSAsync call reuses the same callback instead of creating a new
            ' one.
            If (Me.ExecutePSOperationCompleted Is Nothing) Then
                Me.ExecutePSOperationCompleted = AddressOf Me.OnExecutePSOperationCompleted
            End If
            ' InvokeAsync returns at once. When the request finishes, the framework calls
            ' OnExecutePSOperationCompleted through the SendOrPostCallback on the synchronization
            ' context captured at this call, for example a forms UI thread, so the Completed
            ' handler runs there.
            Me.InvokeAsync("ExecutePS", New Object() {IdClienteSydeRel, idNumSerie, sSQL}, Me.ExecutePSOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the framework's generic completion arguments into the typed
        ''' ExecutePSCompletedEventArgs and raises the operation's own event.
        ''' </summary>
        Private Sub OnExecutePSOperationCompleted(ByVal arg As Object)
            ' ExecutePSCompletedEvent is the hidden backing field that Visual Basic creates for
            ' the ExecutePSCompleted event. When no handler is attached, this test skips building
            ' the event arguments and the call's result is simply dropped.
            If (Not (Me.ExecutePSCompletedEvent) Is Nothing) Then
                ' The framework passes an InvokeCompletedEventArgs to the callback given to
                ' InvokeAsync, which is why this cast matches.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are handed on unchanged. A failed or
                ' cancelled call still raises the event with Error or Cancelled set, so handlers
                ' must check those before using the result.
                RaiseEvent ExecutePSCompleted(Me, New ExecutePSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InsertOrderXMLPS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertOrderXMLPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal xmlPedido As String, ByRef sMensajeError As String) As Integer
            ' sMensajeError is ByRef, so the framework sends its current value in the request and
            ' expects a value back. The reply array holds the Integer return at index 0 and the
            ' returned message at index 1.
            Dim results() As Object = Me.Invoke("InsertOrderXMLPS", New Object() {IdClienteSydeRel, idNumSerie, xmlPedido, sMensajeError})
            ' Example: a reply decoded as {7, "texto"} sets the caller's sMensajeError to "texto"
            ' here, and the next line returns 7.
            sMensajeError = CType(results(1),String)
            ' Under Visual Basic conversion rules, a Nothing in element 0 converts to 0 here
            ' rather than failing.
            Return CType(results(0),Integer)
        End Function
        
        '''<comentarios/>
        Public Function BeginInsertOrderXMLPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal xmlPedido As String, ByVal sMensajeError As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form takes the message by value, only to fill the request. The text the
            ' service sends back is read later in EndInsertOrderXMLPS.
            Return Me.BeginInvoke("InsertOrderXMLPS", New Object() {IdClienteSydeRel, idNumSerie, xmlPedido, sMensajeError}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndInsertOrderXMLPS(ByVal asyncResult As System.IAsyncResult, ByRef sMensajeError As String) As Integer
            ' The name "InsertOrderXMLPS" ties this reply to the synchronous method's signature,
            ' which is why index 1 still holds the ByRef message even though the Begin call had no
            ' ByRef parameter.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMensajeError = CType(results(1),String)
            Return CType(results(0),Integer)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub InsertOrderXMLPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal xmlPedido As String, ByVal sMensajeError As String)
            ' The event-based form has no ByRef parameter either. Here sMensajeError only fills
            ' the request, and the message the service returns is reached through the Results
            ' array carried by InsertOrderXMLPSCompletedEventArgs.
            Me.InsertOrderXMLPSAsync(IdClienteSydeRel, idNumSerie, xmlPedido, sMensajeError, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub InsertOrderXMLPSAsync(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByVal xmlPedido As String, ByVal sMensajeError As String, ByVal userState As Object)
            ' Cached the same way as the ExecutePS delegate. Each operation has its own field, so
            ' each completion is routed to its own handler and event.
            If (Me.InsertOrderXMLPSOperationCompleted Is Nothing) Then
                Me.InsertOrderXMLPSOperationCompleted = AddressOf Me.OnInsertOrderXMLPSOperationCompleted
            End If
            ' The four values go in the same order as in InsertOrderXMLPS, including the message,
            ' so the service receives whatever text the caller placed in sMensajeError.
            Me.InvokeAsync("InsertOrderXMLPS", New Object() {IdClienteSydeRel, idNumSerie, xmlPedido, sMensajeError}, Me.InsertOrderXMLPSOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertOrderXMLPSOperationCompleted(ByVal arg As Object)
            ' Testing the event's backing field avoids building event arguments when nothing
            ' listens, so both the order result and the returned message are then discarded.
            If (Not (Me.InsertOrderXMLPSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array, holding the return value and the message, is passed on.
                ' A handler should read the message from it only after checking Error.
                RaiseEvent InsertOrderXMLPSCompleted(Me, New InsertOrderXMLPSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVCrmEstadistica", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTPVCrmEstadistica(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' The header attribute sends the GarsadexCredencialesUsuarioValue field with this
            ' request. Because the header is InOut, the header in the reply can replace that
            ' field, so one call can change the credentials the next call on this instance sends.
            ' The DataTable needs a TableName, because the framework refuses to serialize an
            ' unnamed table.
            Dim results() As Object = Me.Invoke("AltaModificacionTPVCrmEstadistica", New Object() {IdClienteSydeRel, dttRegistro})
            ' dttRegistro is not a ByRef parameter, so the reply holds only the string at index 0
            ' and does not update the table the caller passed.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTPVCrmEstadistica(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' BeginInvoke uses the header mapping of the synchronous method of the same name, so
            ' this asynchronous form also sends the VgeCredencialesUsuarioValue field in the
            ' request.
            Return Me.BeginInvoke("AltaModificacionTPVCrmEstadistica", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTPVCrmEstadistica(ByVal asyncResult As System.IAsyncResult) As String
            ' Because the header is InOut, the returned header is processed when the reply is
            ' read. Two overlapping calls on one instance read and write the same credentials
            ' field, so the later reply decides its final value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVCrmEstadisticaAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Without a userState, overlapping calls of this operation cannot be told apart in the
            ' AltaModificacionTPVCrmEstadisticaCompleted handler.
            Me.AltaModificacionTPVCrmEstadisticaAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVCrmEstadisticaAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Lazily creates and caches the completion delegate for this operation, following the
            ' same pattern as the other Async methods.
            If (Me.AltaModificacionTPVCrmEstadisticaOperationCompleted Is Nothing) Then
                Me.AltaModificacionTPVCrmEstadisticaOperationCompleted = AddressOf Me.OnAltaModificacionTPVCrmEstadisticaOperationCompleted
            End If
            ' The InOut credentials header also takes part in this call, so the shared header
            ' field may hold a new value by the time the Completed event is raised.
            Me.InvokeAsync("AltaModificacionTPVCrmEstadistica", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTPVCrmEstadisticaOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTPVCrmEstadisticaOperationCompleted(ByVal arg As Object)
            ' Raising the event only when a handler is attached keeps an unobserved completion
            ' from building event arguments.
            If (Not (Me.AltaModificacionTPVCrmEstadisticaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed event arguments carry Error and Cancelled next to Results, and
                ' handlers must check them before using the returned string.
                RaiseEvent AltaModificacionTPVCrmEstadisticaCompleted(Me, New AltaModificacionTPVCrmEstadisticaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVPerifericos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTPVPerifericos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Sends the integer first and the DataTable second inside the wrapped request element,
            ' matching this method's parameter order. The VgeCredencialesUsuarioValue header goes
            ' with it in both directions.
            Dim results() As Object = Me.Invoke("AltaModificacionTPVPerifericos", New Object() {IdClienteSydeRel, dttRegistro})
            ' Element 0 is the only reply value, because the method has no ByRef parameters.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTPVPerifericos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns an IAsyncResult that must be given to EndAltaModificacionTPVPerifericos.
            ' Results and faults of this request are read only there.
            Return Me.BeginInvoke("AltaModificacionTPVPerifericos", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTPVPerifericos(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks if the request is still running, and rethrows any fault the service returned
            ' for this operation.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVPerifericosAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Forwards with a Nothing userState to the overload below.
            Me.AltaModificacionTPVPerifericosAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVPerifericosAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Built on the first call only, so repeated calls share one delegate instance.
            If (Me.AltaModificacionTPVPerifericosOperationCompleted Is Nothing) Then
                Me.AltaModificacionTPVPerifericosOperationCompleted = AddressOf Me.OnAltaModificacionTPVPerifericosOperationCompleted
            End If
            ' Completion is posted to the synchronization context captured by this call and
            ' arrives in OnAltaModificacionTPVPerifericosOperationCompleted.
            Me.InvokeAsync("AltaModificacionTPVPerifericos", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTPVPerifericosOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTPVPerifericosOperationCompleted(ByVal arg As Object)
            ' Checks the event's hidden backing field, so the event arguments are built only when
            ' a handler is attached.
            If (Not (Me.AltaModificacionTPVPerifericosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes through the error, cancel flag and user state so a handler can match this
                ' completion to the call that started it.
                RaiseEvent AltaModificacionTPVPerifericosCompleted(Me, New AltaModificacionTPVPerifericosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVPerifericosCharset", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTPVPerifericosCharset(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' The action string in the attribute and the name passed here must both stay
            ' "AltaModificacionTPVPerifericosCharset". Invoke uses the name to find the method's
            ' SOAP metadata and its credentials header mapping.
            Dim results() As Object = Me.Invoke("AltaModificacionTPVPerifericosCharset", New Object() {IdClienteSydeRel, dttRegistro})
            ' Returns Nothing if the reply carries no value in element 0.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTPVPerifericosCharset(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The caller must not pass this IAsyncResult to another operation's End method,
            ' because each End method casts the reply for its own operation.
            Return Me.BeginInvoke("AltaModificacionTPVPerifericosCharset", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTPVPerifericosCharset(ByVal asyncResult As System.IAsyncResult) As String
            ' Rethrows any fault from the service when the result is collected.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVPerifericosCharsetAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Uses the Nothing userState overload, so results of overlapping calls reach one
            ' handler without a way to tell them apart.
            Me.AltaModificacionTPVPerifericosCharsetAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVPerifericosCharsetAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' The delegate is created once per instance and kept for later calls.
            If (Me.AltaModificacionTPVPerifericosCharsetOperationCompleted Is Nothing) Then
                Me.AltaModificacionTPVPerifericosCharsetOperationCompleted = AddressOf Me.OnAltaModificacionTPVPerifericosCharsetOperationCompleted
            End If
            ' The framework raises the completion callback on the captured synchronization
            ' context.
            Me.InvokeAsync("AltaModificacionTPVPerifericosCharset", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTPVPerifericosCharsetOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTPVPerifericosCharsetOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the completed result is discarded without building
            ' event arguments.
            If (Not (Me.AltaModificacionTPVPerifericosCharsetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check Error and Cancelled before reading the result from these
                ' arguments.
                RaiseEvent AltaModificacionTPVPerifericosCharsetCompleted(Me, New AltaModificacionTPVPerifericosCharsetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTPVPerifericosCodigosDeControl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTPVPerifericosCodigosDeControl(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Serializes dttRegistro as the second wrapped parameter and includes the InOut
            ' credentials header.
            Dim results() As Object = Me.Invoke("AltaModificacionTPVPerifericosCodigosDeControl", New Object() {IdClienteSydeRel, dttRegistro})
            ' The returned string is the only output of this operation.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTPVPerifericosCodigosDeControl(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult pairs with
            ' EndAltaModificacionTPVPerifericosCodigosDeControl. asyncState comes back through it
            ' unchanged.
            Return Me.BeginInvoke("AltaModificacionTPVPerifericosCodigosDeControl", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTPVPerifericosCodigosDeControl(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for completion if needed, then rethrows any fault from the request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVPerifericosCodigosDeControlAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Forwards with no userState.
            Me.AltaModificacionTPVPerifericosCodigosDeControlAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTPVPerifericosCodigosDeControlAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' The completion delegate is cached on the first call so every later call reuses it.
            If (Me.AltaModificacionTPVPerifericosCodigosDeControlOperationCompleted Is Nothing) Then
                Me.AltaModificacionTPVPerifericosCodigosDeControlOperationCompleted = AddressOf Me.OnAltaModificacionTPVPerifericosCodigosDeControlOperationCompleted
            End If
            ' Returns immediately. The result arrives through the cached callback on the captured
            ' context.
            Me.InvokeAsync("AltaModificacionTPVPerifericosCodigosDeControl", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTPVPerifericosCodigosDeControlOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTPVPerifericosCodigosDeControlOperationCompleted(ByVal arg As Object)
            ' The event arguments are built only when a handler is attached.
            If (Not (Me.AltaModificacionTPVPerifericosCodigosDeControlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are copied through, so a failure still reaches handlers as
                ' an event and not as an exception.
                RaiseEvent AltaModificacionTPVPerifericosCodigosDeControlCompleted(Me, New AltaModificacionTPVPerifericosCodigosDeControlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTpvParametrosAlternativos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTpvParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Invoke finds the metadata by the name "AltaModificacionTpvParametrosAlternativos".
            ' The lower-case "pv" must match the method name exactly.
            Dim results() As Object = Me.Invoke("AltaModificacionTpvParametrosAlternativos", New Object() {IdClienteSydeRel, dttRegistro})
            ' Element 0 is the service's string reply.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTpvParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request without blocking. The credentials header is taken from the
            ' synchronous method's mapping.
            Return Me.BeginInvoke("AltaModificacionTpvParametrosAlternativos", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTpvParametrosAlternativos(ByVal asyncResult As System.IAsyncResult) As String
            ' The reply, the returned header and any fault are processed here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTpvParametrosAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Omits userState, so overlapping calls share one indistinguishable completion path.
            Me.AltaModificacionTpvParametrosAlternativosAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTpvParametrosAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Lazily caches the completion delegate for this operation.
            If (Me.AltaModificacionTpvParametrosAlternativosOperationCompleted Is Nothing) Then
                Me.AltaModificacionTpvParametrosAlternativosOperationCompleted = AddressOf Me.OnAltaModificacionTpvParametrosAlternativosOperationCompleted
            End If
            ' Sends the same two values, in order, as the synchronous call.
            Me.InvokeAsync("AltaModificacionTpvParametrosAlternativos", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTpvParametrosAlternativosOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTpvParametrosAlternativosOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when no handler is attached.
            If (Not (Me.AltaModificacionTpvParametrosAlternativosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the framework's results in this operation's typed event arguments.
                RaiseEvent AltaModificacionTpvParametrosAlternativosCompleted(Me, New AltaModificacionTpvParametrosAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTpvTareasAlternativos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTpvTareasAlternativos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Blocks until the reply or a fault arrives. The credentials header field may be
            ' replaced by the reply's header.
            Dim results() As Object = Me.Invoke("AltaModificacionTpvTareasAlternativos", New Object() {IdClienteSydeRel, dttRegistro})
            ' Converts reply element 0 to String. Nothing stays Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTpvTareasAlternativos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must be followed by EndAltaModificacionTpvTareasAlternativos with the returned
            ' IAsyncResult.
            Return Me.BeginInvoke("AltaModificacionTpvTareasAlternativos", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTpvTareasAlternativos(ByVal asyncResult As System.IAsyncResult) As String
            ' Collects the reply and rethrows a fault if the request failed.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTpvTareasAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Forwards with a Nothing userState.
            Me.AltaModificacionTpvTareasAlternativosAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTpvTareasAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Creates the completion delegate once and reuses it afterwards.
            If (Me.AltaModificacionTpvTareasAlternativosOperationCompleted Is Nothing) Then
                Me.AltaModificacionTpvTareasAlternativosOperationCompleted = AddressOf Me.OnAltaModificacionTpvTareasAlternativosOperationCompleted
            End If
            ' Completion is posted to the synchronization context captured at this call.
            Me.InvokeAsync("AltaModificacionTpvTareasAlternativos", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTpvTareasAlternativosOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTpvTareasAlternativosOperationCompleted(ByVal arg As Object)
            ' The event is raised only if a handler is attached.
            If (Not (Me.AltaModificacionTpvTareasAlternativosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Carries results, error, cancel flag and user state to the handler.
                RaiseEvent AltaModificacionTpvTareasAlternativosCompleted(Me, New AltaModificacionTpvTareasAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<comentarios/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTpvArticulosConfiguracion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionTpvArticulosConfiguracion(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Sends the integer and the DataTable by position, together with the InOut credentials
            ' header.
            Dim results() As Object = Me.Invoke("AltaModificacionTpvArticulosConfiguracion", New Object() {IdClienteSydeRel, dttRegistro})
            ' Returns the reply string, or Nothing if element 0 is Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Function BeginAltaModificacionTpvArticulosConfiguracion(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once. The reply is read by passing the IAsyncResult to
            ' EndAltaModificacionTpvArticulosConfiguracion.
            Return Me.BeginInvoke("AltaModificacionTpvArticulosConfiguracion", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<comentarios/>
        Public Function EndAltaModificacionTpvArticulosConfiguracion(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for the request if needed, then rethrows any fault it met.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTpvArticulosConfiguracionAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Forwards with no userState, so overlapping calls cannot be told apart on completion.
            Me.AltaModificacionTpvArticulosConfiguracionAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<comentarios/>
        Public Overloads Sub AltaModificacionTpvArticulosConfiguracionAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' The completion delegate is created on the first call and cached for later calls.
            If (Me.AltaModificacionTpvArticulosConfiguracionOperationCompleted Is Nothing) Then
                Me.AltaModificacionTpvArticulosConfiguracionOperationCompleted = AddressOf Me.OnAltaModificacionTpvArticulosConfiguracionOperationCompleted
            End If
            ' Returns immediately. Completion goes through the cached delegate on the
            ' synchronization context captured here.
            Me.InvokeAsync("AltaModificacionTpvArticulosConfiguracion", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTpvArticulosConfiguracionOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
