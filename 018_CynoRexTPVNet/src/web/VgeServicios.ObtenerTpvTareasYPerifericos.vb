' Calls remote SOAP operations that each return a DataSet, and offers each operation in up to
' three forms built on the inherited SoapHttpClientProtocol: a blocking call through Invoke, a
' Begin/End pair through BeginInvoke and EndInvoke, and an event-based form through InvokeAsync
' whose handler raises a Completed event. Every form of an operation passes the same operation
' name and the same argument order, so the SOAP metadata on the blocking method drives
' serialization for all of them. Each reply is unpacked the same way: element 0 is the DataSet and
' element 1 is the server's value for sMsg. The credentials header in VgeCredencialesUsuarioValue
' is declared InOut, so it should be set before a call and may be replaced by the reply header.
' Completion delegates are created on first asynchronous use and reused afterwards.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Overloads Sub ObtenerPerfilesTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is built only on the first asynchronous request and then kept in the
            ' field, so later calls reuse one delegate. InvokeAsync posts it back through the
            ' synchronization context captured at the call, so with a UI context the handler runs
            ' on the thread that started the request.
            If (Me.ObtenerPerfilesTiendaOperationCompleted Is Nothing) Then
                Me.ObtenerPerfilesTiendaOperationCompleted = AddressOf Me.OnObtenerPerfilesTiendaOperationCompleted
            End If
            ' The operation name must match a method of this class that carries SoapDocumentMethod
            ' metadata, because the base class finds the message layout by that name. The array
            ' must follow that method's parameter order. sMsg goes out by value because its reply
            ' value reaches the caller only through the event arguments.
            Me.InvokeAsync("ObtenerPerfilesTienda", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerPerfilesTiendaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the request started by InvokeAsync ends, whether it succeeded, failed or was
        ''' cancelled. arg is the InvokeCompletedEventArgs object built by the base class.
        ''' </summary>
        Private Sub OnObtenerPerfilesTiendaOperationCompleted(ByVal arg As Object)
            ' ObtenerPerfilesTiendaCompletedEvent is the backing field Visual Basic creates for
            ' the event. When no handler is attached, the reply is dropped without being cast or
            ' wrapped.
            If (Not (Me.ObtenerPerfilesTiendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged, so a subscriber
                ' has to check Error and Cancelled before it relies on the result.
                RaiseEvent ObtenerPerfilesTiendaCompleted(Me, New ObtenerPerfilesTiendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPerfilesCaja", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerPerfilesCaja(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks until the reply arrives. The current sMsg is sent as the last input. With the
            ' wrapped literal style, the DataSet and the output value come back together in one
            ' array. A SOAP fault raises SoapException here before sMsg is assigned, so on failure
            ' the caller's sMsg keeps its old value.
            Dim results() As Object = Me.Invoke("ObtenerPerfilesCaja", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' The reply order does not follow the request order. For IdClienteSydeRel 5, sCodigo
            ' "A1" and an empty sMsg, the request is {5, "A1", ""} and the reply is {DataSet,
            ' message}, so the message is read from index 1 and written back through the ByRef
            ' argument.
            sMsg = CType(results(1),String)
            ' CType of Nothing gives Nothing, so an empty reply element becomes a Nothing DataSet
            ' rather than an exception. Callers should test it before reading its tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerPerfilesCaja(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request and returns at once. The sMsg passed here is only an input; its
            ' reply value is available only by passing the returned IAsyncResult to
            ' EndObtenerPerfilesCaja.
            Return Me.BeginInvoke("ObtenerPerfilesCaja", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerPerfilesCaja(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke waits if the request has not finished and rethrows any failure of the
            ' request. Errors therefore appear here, not at the Begin call. The IAsyncResult must
            ' be the one returned by BeginObtenerPerfilesCaja.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The reply layout matches the blocking form: the output message is at index 1 and the
            ' DataSet at index 0.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerPerfilesCajaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Forwards with a Nothing userState, so a handler cannot tell apart concurrent calls
            ' started through this overload by their state.
            Me.ObtenerPerfilesCajaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerPerfilesCajaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Each operation keeps its own delegate field, so the first ObtenerPerfilesCaja
            ' request creates only this operation's delegate.
            If (Me.ObtenerPerfilesCajaOperationCompleted Is Nothing) Then
                Me.ObtenerPerfilesCajaOperationCompleted = AddressOf Me.OnObtenerPerfilesCajaOperationCompleted
            End If
            ' userState returns unchanged as UserState in the completion arguments, which lets a
            ' handler match a reply to the request that started it.
            Me.InvokeAsync("ObtenerPerfilesCaja", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerPerfilesCajaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Wraps the base-class completion data in the operation's own argument type before raising
        ''' the event.
        ''' </summary>
        Private Sub OnObtenerPerfilesCajaOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing field so no argument object is built when nothing
            ' listens.
            If (Not (Me.ObtenerPerfilesCajaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event is raised from the posted callback, so it runs in the caller's
                ' synchronization context, not on a network thread.
                RaiseEvent ObtenerPerfilesCajaCompleted(Me, New ObtenerPerfilesCajaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvTareas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTpvTareas(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Three inputs are sent in declaration order. Swapping sCodigo and sMsg in the array
            ' would still compile, but each value would then go out under the other parameter's
            ' element.
            Dim results() As Object = Me.Invoke("ObtenerTpvTareas", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' The server's message replaces the caller's sMsg only after a successful reply.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvTareas(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same argument array as the blocking form. callback and asyncState are not sent; they
            ' are used only locally when the request ends.
            Return Me.BeginInvoke("ObtenerTpvTareas", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvTareas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Must be called once for each BeginObtenerTpvTareas to collect both the DataSet and
            ' the message.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvTareasAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Convenience overload that sends no userState.
            Me.ObtenerTpvTareasAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvTareasAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created once and shared by every later ObtenerTpvTareasAsync call on
            ' this instance.
            If (Me.ObtenerTpvTareasOperationCompleted Is Nothing) Then
                Me.ObtenerTpvTareasOperationCompleted = AddressOf Me.OnObtenerTpvTareasOperationCompleted
            End If
            ' The name "ObtenerTpvTareas" selects the metadata of the blocking method, so the SOAP
            ' action and namespaces are the same for every form of this call.
            Me.InvokeAsync("ObtenerTpvTareas", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTpvTareasOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTpvTareasOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when the event has no subscribers.
            If (Not (Me.ObtenerTpvTareasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The completion arguments hold the whole reply array, so the DataSet and sMsg
                ' keep the same positions as in EndObtenerTpvTareas.
                RaiseEvent ObtenerTpvTareasCompleted(Me, New ObtenerTpvTareasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerEmpresaParametros", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerEmpresaParametros(ByVal IdClienteSydeRel As Integer, ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As System.Data.DataSet
            ' Four inputs go out, but the reply still has two elements: the DataSet at index 0 and
            ' sMsg at index 1. sSeccion and sClave are ByVal, so they produce no output element.
            Dim results() As Object = Me.Invoke("ObtenerEmpresaParametros", New Object() {IdClienteSydeRel, sSeccion, sClave, sMsg})
            ' sMsg is the only ByRef parameter, which is why index 1 is always the message.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerEmpresaParametros(ByVal IdClienteSydeRel As Integer, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array must keep sSeccion before sClave, as in the blocking signature. Otherwise
            ' section and key would be swapped on the wire.
            Return Me.BeginInvoke("ObtenerEmpresaParametros", New Object() {IdClienteSydeRel, sSeccion, sClave, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerEmpresaParametros(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' The reply array has the same shape as the blocking form, so the same two reads
            ' follow.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerEmpresaParametrosAsync(ByVal IdClienteSydeRel As Integer, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String)
            ' Sends no userState for this request.
            Me.ObtenerEmpresaParametrosAsync(IdClienteSydeRel, sSeccion, sClave, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerEmpresaParametrosAsync(ByVal IdClienteSydeRel As Integer, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates this operation's completion delegate on first use.
            If (Me.ObtenerEmpresaParametrosOperationCompleted Is Nothing) Then
                Me.ObtenerEmpresaParametrosOperationCompleted = AddressOf Me.OnObtenerEmpresaParametrosOperationCompleted
            End If
            ' All four inputs are sent in the blocking method's parameter order, followed by the
            ' caller's state.
            Me.InvokeAsync("ObtenerEmpresaParametros", New Object() {IdClienteSydeRel, sSeccion, sClave, sMsg}, Me.ObtenerEmpresaParametrosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerEmpresaParametrosOperationCompleted(ByVal arg As Object)
            ' Skips the cast when no handler is attached.
            If (Not (Me.ObtenerEmpresaParametrosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the result, error, cancellation flag and state to the subscribers.
                RaiseEvent ObtenerEmpresaParametrosCompleted(Me, New ObtenerEmpresaParametrosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvTareasAlternativos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTpvTareasAlternativos(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Five inputs are sent, with the two integers between IdClienteSydeRel and sCodigo.
            ' For iTienda 3 and iCaja 2 the array is {IdClienteSydeRel, 3, 2, sCodigo, sMsg}.
            Dim results() As Object = Me.Invoke("ObtenerTpvTareasAlternativos", New Object() {IdClienteSydeRel, iTienda, iCaja, sCodigo, sMsg})
            ' Although sMsg is the fifth input, it is the second element of the reply.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvTareasAlternativos(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the same five values in the same order as the blocking call.
            Return Me.BeginInvoke("ObtenerTpvTareasAlternativos", New Object() {IdClienteSydeRel, iTienda, iCaja, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvTareasAlternativos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Rethrows any failure captured while the request ran.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvTareasAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Forwards with no userState.
            Me.ObtenerTpvTareasAlternativosAsync(IdClienteSydeRel, iTienda, iCaja, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvTareasAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Sets up the completion delegate once for this operation.
            If (Me.ObtenerTpvTareasAlternativosOperationCompleted Is Nothing) Then
                Me.ObtenerTpvTareasAlternativosOperationCompleted = AddressOf Me.OnObtenerTpvTareasAlternativosOperationCompleted
            End If
            ' userState is not sent to the server; it only travels with the local completion.
            Me.InvokeAsync("ObtenerTpvTareasAlternativos", New Object() {IdClienteSydeRel, iTienda, iCaja, sCodigo, sMsg}, Me.ObtenerTpvTareasAlternativosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTpvTareasAlternativosOperationCompleted(ByVal arg As Object)
            ' Skips building the event data when no subscriber exists.
            If (Not (Me.ObtenerTpvTareasAlternativosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the operation's own Completed event with the reply wrapped in its
                ' argument type.
                RaiseEvent ObtenerTpvTareasAlternativosCompleted(Me, New ObtenerTpvTareasAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerMesas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerMesas(ByVal IdClienteSydeRel As Integer, ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByRef sMsg As String) As System.Data.DataSet
            ' Six inputs mix strings and integers in signature order. sMsg sits at index 5 of the
            ' request but comes back at index 1 of the reply.
            Dim results() As Object = Me.Invoke("ObtenerMesas", New Object() {IdClienteSydeRel, sMesa, iTienda, iCaja, sSalon, sMsg})
            ' The output message replaces the caller's sMsg through the ByRef parameter.
            sMsg = CType(results(1),String)
            ' Returns the DataSet built from the reply, or Nothing if the reply element was empty.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerMesas(ByVal IdClienteSydeRel As Integer, ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array repeats the blocking order: sMesa, then iTienda and iCaja, then sSalon.
            Return Me.BeginInvoke("ObtenerMesas", New Object() {IdClienteSydeRel, sMesa, iTienda, iCaja, sSalon, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerMesas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Ends the request and returns the reply array, or throws its failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerMesasAsync(ByVal IdClienteSydeRel As Integer, ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByVal sMsg As String)
            ' Starts the request with a Nothing state.
            Me.ObtenerMesasAsync(IdClienteSydeRel, sMesa, iTienda, iCaja, sSalon, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerMesasAsync(ByVal IdClienteSydeRel As Integer, ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the delegate on the first request only.
            If (Me.ObtenerMesasOperationCompleted Is Nothing) Then
                Me.ObtenerMesasOperationCompleted = AddressOf Me.OnObtenerMesasOperationCompleted
            End If
            ' Sends all six inputs and registers the shared completion delegate.
            Me.InvokeAsync("ObtenerMesas", New Object() {IdClienteSydeRel, sMesa, iTienda, iCaja, sSalon, sMsg}, Me.ObtenerMesasOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerMesasOperationCompleted(ByVal arg As Object)
            ' Checks for subscribers before any work is done.
            If (Not (Me.ObtenerMesasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the completion event for the tables request.
                RaiseEvent ObtenerMesasCompleted(Me, New ObtenerMesasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerSecciones", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerSecciones(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends the two inputs and the current sMsg, then reads back the same two-element
            ' reply as the other operations.
            Dim results() As Object = Me.Invoke("ObtenerSecciones", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerSecciones(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the request without blocking the caller.
            Return Me.BeginInvoke("ObtenerSecciones", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerSecciones(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Collects the reply of the request started by BeginObtenerSecciones.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerSeccionesAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Forwards with no userState.
            Me.ObtenerSeccionesAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerSeccionesAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the delegate once for this operation.
            If (Me.ObtenerSeccionesOperationCompleted Is Nothing) Then
                Me.ObtenerSeccionesOperationCompleted = AddressOf Me.OnObtenerSeccionesOperationCompleted
            End If
            ' Starts the request through the base class with the cached delegate.
            Me.InvokeAsync("ObtenerSecciones", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerSeccionesOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerSeccionesOperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is attached.
            If (Not (Me.ObtenerSeccionesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the completion data on to subscribers.
                RaiseEvent ObtenerSeccionesCompleted(Me, New ObtenerSeccionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTPVPerifericos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTPVPerifericos(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' iPeriferico is sent as a third integer after store and till. The reply still carries
            ' only the DataSet and sMsg.
            Dim results() As Object = Me.Invoke("ObtenerTPVPerifericos", New Object() {IdClienteSydeRel, iTienda, iCaja, iPeriferico, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTPVPerifericos(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array order must match ObtenerTPVPerifericos, because the base class serializes
            ' by position.
            Return Me.BeginInvoke("ObtenerTPVPerifericos", New Object() {IdClienteSydeRel, iTienda, iCaja, iPeriferico, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTPVPerifericos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Rethrows request failures and otherwise returns the two-element reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTPVPerifericosAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByVal sMsg As String)
            ' Forwards with no userState.
            Me.ObtenerTPVPerifericosAsync(IdClienteSydeRel, iTienda, iCaja, iPeriferico, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTPVPerifericosAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the delegate on first use.
            If (Me.ObtenerTPVPerifericosOperationCompleted Is Nothing) Then
                Me.ObtenerTPVPerifericosOperationCompleted = AddressOf Me.OnObtenerTPVPerifericosOperationCompleted
            End If
            ' Sends the four integers and sMsg, then the caller's state.
            Me.InvokeAsync("ObtenerTPVPerifericos", New Object() {IdClienteSydeRel, iTienda, iCaja, iPeriferico, sMsg}, Me.ObtenerTPVPerifericosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTPVPerifericosOperationCompleted(ByVal arg As Object)
            ' Avoids the cast when nothing listens.
            If (Not (Me.ObtenerTPVPerifericosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event for the peripherals request.
                RaiseEvent ObtenerTPVPerifericosCompleted(Me, New ObtenerTPVPerifericosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvArticulosConfiguracion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTpvArticulosConfiguracion(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByRef sMsg As String) As System.Data.DataSet
            ' bFamilia is serialized as an XML boolean between sCodigo and sSeccionId. Changing
            ' the array order would misplace it.
            Dim results() As Object = Me.Invoke("ObtenerTpvArticulosConfiguracion", New Object() {IdClienteSydeRel, sCodigo, bFamilia, sSeccionId, sMsg})
            ' Copies the server's message into the caller's sMsg.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvArticulosConfiguracion(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same five inputs as the blocking call.
            Return Me.BeginInvoke("ObtenerTpvArticulosConfiguracion", New Object() {IdClienteSydeRel, sCodigo, bFamilia, sSeccionId, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvArticulosConfiguracion(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Finishes the request and rethrows any failure it captured.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvArticulosConfiguracionAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByVal sMsg As String)
            ' Forwards with a Nothing state.
            Me.ObtenerTpvArticulosConfiguracionAsync(IdClienteSydeRel, sCodigo, bFamilia, sSeccionId, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvArticulosConfiguracionAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created once and reused by later requests for this operation.
            If (Me.ObtenerTpvArticulosConfiguracionOperationCompleted Is Nothing) Then
                Me.ObtenerTpvArticulosConfiguracionOperationCompleted = AddressOf Me.OnObtenerTpvArticulosConfiguracionOperationCompleted
            End If
            ' Starts the request with the delegate stored in
            ' ObtenerTpvArticulosConfiguracionOperationCompleted.
            Me.InvokeAsync("ObtenerTpvArticulosConfiguracion", New Object() {IdClienteSydeRel, sCodigo, bFamilia, sSeccionId, sMsg}, Me.ObtenerTpvArticulosConfiguracionOperationCompleted, userState)
        End Sub
        
    End Class

End Namespace
