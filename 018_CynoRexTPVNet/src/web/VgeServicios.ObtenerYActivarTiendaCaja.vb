' Client-side SOAP proxy members that send remote operations through SoapHttpClientProtocol's
' Invoke, BeginInvoke/EndInvoke and InvokeAsync, passing the operation name and an object array of
' arguments. Each operation from Obtener onward has three ways in: a blocking call that unpacks
' the response array, a Begin/End pair for IAsyncResult callers, and an event-based Async overload
' whose completion handler turns InvokeCompletedEventArgs into a typed event argument and raises
' the matching Completed event. Each per-operation completion delegate field is created on the
' first Async call and then reused by that instance. Operations that carry the credentials SOAP
' header send VgeCredencialesUsuarioValue and copy the response header back into it, while the
' others send no such header. Where ByRef parameters exist, the response array holds the return
' value first and then each ByRef value in declaration order.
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
        ''' Completion callback for the event-based EjecutarQueryParam call, run once InvokeAsync
        ''' finishes. Checking the event's backing field first skips building event arguments when
        ''' no handler is attached.
        ''' </summary>
        Private Sub OnEjecutarQueryParamOperationCompleted(ByVal arg As Object)
            If (Not (Me.EjecutarQueryParamCompletedEvent) Is Nothing) Then
                ' InvokeAsync always hands its callback an InvokeCompletedEventArgs, so this cast
                ' only narrows the Object parameter that the SendOrPostCallback signature imposes.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only Error, Cancelled and UserState are forwarded and the Results array is
                ' dropped, so handlers of this event can learn whether the call succeeded but
                ' never receive a returned value.
                RaiseEvent EjecutarQueryParamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The InOut header attribute makes the framework serialize the VgeCredencialesUsuarioValue
        ''' member into the request header and overwrite that member with the header the service
        ''' returns, so a changed header from the server is visible on the next call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Obtener", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Obtener(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As System.Data.DataSet
            ' Invoke blocks until the response arrives; a SOAP fault or transport failure surfaces
            ' here as an exception rather than as a returned value. The array order must match the
            ' operation's parameter order.
            Dim results() As Object = Me.Invoke("Obtener", New Object() {IdClienteSydeRel, sSQL})
            ' Slot 0 of the response array is the operation's return value; a Nothing response
            ' stays Nothing, while a non-DataSet value would raise an InvalidCastException.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking; the callback fires on completion and the
        ''' caller must pass the returned IAsyncResult to EndObtener to get the DataSet or the
        ''' error.
        ''' </summary>
        Public Function BeginObtener(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Obtener", New Object() {IdClienteSydeRel, sSQL}, callback, asyncState)
        End Function
        
        Public Function EndObtener(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' EndInvoke waits if the call is still running and rethrows any failure captured
            ' during the asynchronous request.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String)
            ' Passing Nothing as userState means completion handlers cannot tell concurrent calls
            ' of this overload apart.
            Me.ObtenerAsync(IdClienteSydeRel, sSQL, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerAsync(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String, ByVal userState As Object)
            ' The delegate is built only on the first Async call and cached in the field, so
            ' repeated calls reuse one instance instead of allocating a delegate each time.
            If (Me.ObtenerOperationCompleted Is Nothing) Then
                Me.ObtenerOperationCompleted = AddressOf Me.OnObtenerOperationCompleted
            End If
            ' InvokeAsync returns at once; when the response arrives it calls the cached delegate
            ' through the AsyncOperationManager, normally on the caller's synchronization context,
            ' and userState travels unchanged to the handler.
            Me.InvokeAsync("Obtener", New Object() {IdClienteSydeRel, sSQL}, Me.ObtenerOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Unlike the EjecutarQueryParam handler, the whole Results array is handed to
                ' ObtenerCompletedEventArgs so the handler can read the returned DataSet.
                RaiseEvent ObtenerCompleted(Me, New ObtenerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A Sub with a ByRef table: the table the caller passes goes into the request, and the
        ''' table from the response then replaces the caller's reference.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPLS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ObtenerPLS(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByRef dtt As System.Data.DataTable)
            ' dtt is sent as input as well as output, so any rows or schema in the caller's table
            ' reach the service.
            Dim results() As Object = Me.Invoke("ObtenerPLS", New Object() {IdClienteSydeRel, CodigoCliente, dtt})
            ' With no return value, slot 0 is the first and only ByRef result; the caller's
            ' variable is replaced, not merged, so the original table object is no longer
            ' referenced by it.
            dtt = CType(results(0),System.Data.DataTable)
        End Sub
        
        ''' <summary>
        ''' dtt is ByVal here because the returned table is only available later; EndObtenerPLS
        ''' hands it back through its own ByRef parameter.
        ''' </summary>
        Public Function BeginObtenerPLS(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal dtt As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPLS", New Object() {IdClienteSydeRel, CodigoCliente, dtt}, callback, asyncState)
        End Function
        
        Public Sub EndObtenerPLS(ByVal asyncResult As System.IAsyncResult, ByRef dtt As System.Data.DataTable)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' A caller that calls only BeginObtenerPLS and never EndObtenerPLS never sees the
            ' table the service returns.
            dtt = CType(results(0),System.Data.DataTable)
        End Sub
        
        Public Overloads Sub ObtenerPLSAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal dtt As System.Data.DataTable)
            ' Delegates with a Nothing userState, the same pattern as the other single-call
            ' overloads.
            Me.ObtenerPLSAsync(IdClienteSydeRel, CodigoCliente, dtt, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerPLSAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoCliente As Integer, ByVal dtt As System.Data.DataTable, ByVal userState As Object)
            ' Shares the lazy delegate-caching pattern; each operation keeps its own field so
            ' completions are routed to the right handler.
            If (Me.ObtenerPLSOperationCompleted Is Nothing) Then
                Me.ObtenerPLSOperationCompleted = AddressOf Me.OnObtenerPLSOperationCompleted
            End If
            ' The asynchronous form sends the same three arguments as the blocking call, including
            ' the caller's table.
            Me.InvokeAsync("ObtenerPLS", New Object() {IdClienteSydeRel, CodigoCliente, dtt}, Me.ObtenerPLSOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerPLSOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPLSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results are passed intact, so the returned table is available through
                ' ObtenerPLSCompletedEventArgs rather than a ByRef parameter.
                RaiseEvent ObtenerPLSCompleted(Me, New ObtenerPLSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' An operation with no parameters and no return value, yet it still sends and receives the
        ''' credentials header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MatarCola", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub MatarCola()
            ' New Object(-1) {} builds a zero-length array, since Invoke requires an argument
            ' array even when there are no arguments, and the response array is ignored.
            Me.Invoke("MatarCola", New Object(-1) {})
        End Sub
        
        Public Function BeginMatarCola(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("MatarCola", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Sub EndMatarCola(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke is called only to finish the call and rethrow any failure, because no
            ' value comes back.
            Me.EndInvoke(asyncResult)
        End Sub
        
        Public Overloads Sub MatarColaAsync()
            Me.MatarColaAsync(Nothing)
        End Sub
        
        Public Overloads Sub MatarColaAsync(ByVal userState As Object)
            ' Same one-time delegate creation as the other operations, kept in its own field.
            If (Me.MatarColaOperationCompleted Is Nothing) Then
                Me.MatarColaOperationCompleted = AddressOf Me.OnMatarColaOperationCompleted
            End If
            Me.InvokeAsync("MatarCola", New Object(-1) {}, Me.MatarColaOperationCompleted, userState)
        End Sub
        
        Private Sub OnMatarColaOperationCompleted(ByVal arg As Object)
            If (Not (Me.MatarColaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs are enough because the operation returns nothing
                ' for a handler to read.
                RaiseEvent MatarColaCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation has no SoapHeader attribute, so no credentials header is sent or updated;
        ''' it works without VgeCredencialesUsuarioValue being set.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarMailDesdeSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarMailDesdeSydeRel(ByVal sPara As String, ByVal sAsunto As String, ByVal sBody As String, ByRef sMsg As String) As Boolean
            ' sMsg is sent in the request too because it is a ByRef parameter of the operation,
            ' even though the caller mainly reads it afterwards.
            Dim results() As Object = Me.Invoke("EnviarMailDesdeSydeRel", New Object() {sPara, sAsunto, sBody, sMsg})
            ' Response layout is return value then ByRef values: for a response of {True, "text"},
            ' sMsg becomes "text" and the function returns True.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' sMsg is accepted ByVal for the request only; its returned value is read through
        ''' EndEnviarMailDesdeSydeRel's ByRef parameter.
        ''' </summary>
        Public Function BeginEnviarMailDesdeSydeRel(ByVal sPara As String, ByVal sAsunto As String, ByVal sBody As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EnviarMailDesdeSydeRel", New Object() {sPara, sAsunto, sBody, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndEnviarMailDesdeSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub EnviarMailDesdeSydeRelAsync(ByVal sPara As String, ByVal sAsunto As String, ByVal sBody As String, ByVal sMsg As String)
            Me.EnviarMailDesdeSydeRelAsync(sPara, sAsunto, sBody, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub EnviarMailDesdeSydeRelAsync(ByVal sPara As String, ByVal sAsunto As String, ByVal sBody As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.EnviarMailDesdeSydeRelOperationCompleted Is Nothing) Then
                Me.EnviarMailDesdeSydeRelOperationCompleted = AddressOf Me.OnEnviarMailDesdeSydeRelOperationCompleted
            End If
            ' The async form has no ByRef outputs, so the returned message reaches callers only
            ' through the event arguments built in the completion handler.
            Me.InvokeAsync("EnviarMailDesdeSydeRel", New Object() {sPara, sAsunto, sBody, sMsg}, Me.EnviarMailDesdeSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnEnviarMailDesdeSydeRelOperationCompleted(ByVal arg As Object)
            If (Not (Me.EnviarMailDesdeSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The full Results array goes into EnviarMailDesdeSydeRelCompletedEventArgs so the
                ' handler can read both the Boolean and the message.
                RaiseEvent EnviarMailDesdeSydeRelCompleted(Me, New EnviarMailDesdeSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' No header attribute, and three ByRef strings carry the results; since this is a Sub,
        ''' they fill the response slots from 0 upward.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPasswordSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ObtenerPasswordSydeRel(ByVal strUsuario As String, ByRef sMail As String, ByRef sClave As String, ByRef sMsg As String)
            Dim results() As Object = Me.Invoke("ObtenerPasswordSydeRel", New Object() {strUsuario, sMail, sClave, sMsg})
            ' Slots map in declaration order: a response of {a, b, c} sets sMail to a, sClave to b
            ' and sMsg to c; reordering the parameters would silently swap these values.
            sMail = CType(results(0),String)
            sClave = CType(results(1),String)
            sMsg = CType(results(2),String)
        End Sub
        
        ''' <summary>
        ''' All three output strings are sent as request values here and are only read back in
        ''' EndObtenerPasswordSydeRel.
        ''' </summary>
        Public Function BeginObtenerPasswordSydeRel(ByVal strUsuario As String, ByVal sMail As String, ByVal sClave As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPasswordSydeRel", New Object() {strUsuario, sMail, sClave, sMsg}, callback, asyncState)
        End Function
        
        Public Sub EndObtenerPasswordSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMail As String, ByRef sClave As String, ByRef sMsg As String)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same slot mapping as the blocking call, so both paths must be changed together if
            ' the operation's parameters change.
            sMail = CType(results(0),String)
            sClave = CType(results(1),String)
            sMsg = CType(results(2),String)
        End Sub
        
        Public Overloads Sub ObtenerPasswordSydeRelAsync(ByVal strUsuario As String, ByVal sMail As String, ByVal sClave As String, ByVal sMsg As String)
            Me.ObtenerPasswordSydeRelAsync(strUsuario, sMail, sClave, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerPasswordSydeRelAsync(ByVal strUsuario As String, ByVal sMail As String, ByVal sClave As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerPasswordSydeRelOperationCompleted Is Nothing) Then
                Me.ObtenerPasswordSydeRelOperationCompleted = AddressOf Me.OnObtenerPasswordSydeRelOperationCompleted
            End If
            ' The four strings are request values only; the handler reads the returned strings
            ' from ObtenerPasswordSydeRelCompletedEventArgs.
            Me.InvokeAsync("ObtenerPasswordSydeRel", New Object() {strUsuario, sMail, sClave, sMsg}, Me.ObtenerPasswordSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerPasswordSydeRelOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPasswordSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerPasswordSydeRelCompleted(Me, New ObtenerPasswordSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The non-ASCII operation name appears in the SOAP action, in each Invoke name and in the
        ''' element names, so all of them must match the service exactly for the request to be
        ''' dispatched.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CambioDeAño", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CambioDeAño(ByVal IdClienteSydeRel As Integer, ByVal bNuevaNumeracion As Boolean, ByRef sMsg As String) As Boolean
            ' The Boolean flag and the incoming sMsg are sent along with the client id, and the
            ' credentials header is included per the attribute.
            Dim results() As Object = Me.Invoke("CambioDeAño", New Object() {IdClienteSydeRel, bNuevaNumeracion, sMsg})
            ' Slot 1 holds the returned message and slot 0 the Boolean result, following the
            ' return-value-first layout.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginCambioDeAño(ByVal IdClienteSydeRel As Integer, ByVal bNuevaNumeracion As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CambioDeAño", New Object() {IdClienteSydeRel, bNuevaNumeracion, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndCambioDeAño(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Mirrors the blocking call's unpacking, so the message and result are only valid
            ' after EndInvoke returns without throwing.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CambioDeAñoAsync(ByVal IdClienteSydeRel As Integer, ByVal bNuevaNumeracion As Boolean, ByVal sMsg As String)
            Me.CambioDeAñoAsync(IdClienteSydeRel, bNuevaNumeracion, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub CambioDeAñoAsync(ByVal IdClienteSydeRel As Integer, ByVal bNuevaNumeracion As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.CambioDeAñoOperationCompleted Is Nothing) Then
                Me.CambioDeAñoOperationCompleted = AddressOf Me.OnCambioDeAñoOperationCompleted
            End If
            ' Uses its own cached delegate so completions raise CambioDeAñoCompleted rather than
            ' another operation's event.
            Me.InvokeAsync("CambioDeAño", New Object() {IdClienteSydeRel, bNuevaNumeracion, sMsg}, Me.CambioDeAñoOperationCompleted, userState)
        End Sub
        
        Private Sub OnCambioDeAñoOperationCompleted(ByVal arg As Object)
            If (Not (Me.CambioDeAñoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passing the Results array lets CambioDeAñoCompletedEventArgs expose both the
                ' Boolean and the returned message.
                RaiseEvent CambioDeAñoCompleted(Me, New CambioDeAñoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sent without the credentials header; the three integer ids and the message travel in the
        ''' order declared here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivarTiendaCaja", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivarTiendaCaja(ByVal IdClienteSydeRel As Integer, ByVal idTienda As Integer, ByVal IdCaja As Integer, ByRef sMsg As String) As Boolean
            ' Argument order in the array must follow the parameter order of the operation, since
            ' Invoke maps them by position.
            Dim results() As Object = Me.Invoke("ActivarTiendaCaja", New Object() {IdClienteSydeRel, idTienda, IdCaja, sMsg})
            ' Returned message in slot 1 and success flag in slot 0, as with the other Boolean
            ' operations carrying a message.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginActivarTiendaCaja(ByVal IdClienteSydeRel As Integer, ByVal idTienda As Integer, ByVal IdCaja As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActivarTiendaCaja", New Object() {IdClienteSydeRel, idTienda, IdCaja, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndActivarTiendaCaja(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' EndInvoke rethrows any error, so sMsg is left unchanged when the call fails.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ActivarTiendaCajaAsync(ByVal IdClienteSydeRel As Integer, ByVal idTienda As Integer, ByVal IdCaja As Integer, ByVal sMsg As String)
            Me.ActivarTiendaCajaAsync(IdClienteSydeRel, idTienda, IdCaja, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ActivarTiendaCajaAsync(ByVal IdClienteSydeRel As Integer, ByVal idTienda As Integer, ByVal IdCaja As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ActivarTiendaCajaOperationCompleted Is Nothing) Then
                Me.ActivarTiendaCajaOperationCompleted = AddressOf Me.OnActivarTiendaCajaOperationCompleted
            End If
            ' The returned message is not written back to the ByVal sMsg here; handlers read it
            ' from the completed event arguments.
            Me.InvokeAsync("ActivarTiendaCaja", New Object() {IdClienteSydeRel, idTienda, IdCaja, sMsg}, Me.ActivarTiendaCajaOperationCompleted, userState)
        End Sub
        
        Private Sub OnActivarTiendaCajaOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActivarTiendaCajaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' ActivarTiendaCajaCompletedEventArgs receives the whole Results array, keeping
                ' the Boolean at slot 0 and the message at slot 1.
                RaiseEvent ActivarTiendaCajaCompleted(Me, New ActivarTiendaCajaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a DataSet alongside a ByRef message and sends no credentials header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTiendasLibresSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTiendasLibresSydeRel(ByVal IdClienteSydeRel As Integer, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ObtenerTiendasLibresSydeRel", New Object() {IdClienteSydeRel, sMsg})
            ' The DataSet is the return value in slot 0, so the message sits in slot 1.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginObtenerTiendasLibresSydeRel(ByVal IdClienteSydeRel As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerTiendasLibresSydeRel", New Object() {IdClienteSydeRel, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerTiendasLibresSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same slot layout as the blocking call: the message is in slot 1 and the DataSet in
            ' slot 0.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerTiendasLibresSydeRelAsync(ByVal IdClienteSydeRel As Integer, ByVal sMsg As String)
            Me.ObtenerTiendasLibresSydeRelAsync(IdClienteSydeRel, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerTiendasLibresSydeRelAsync(ByVal IdClienteSydeRel As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerTiendasLibresSydeRelOperationCompleted Is Nothing) Then
                Me.ObtenerTiendasLibresSydeRelOperationCompleted = AddressOf Me.OnObtenerTiendasLibresSydeRelOperationCompleted
            End If
            ' Only the client id and the incoming message are sent; the DataSet comes back through
            ' the completed event arguments.
            Me.InvokeAsync("ObtenerTiendasLibresSydeRel", New Object() {IdClienteSydeRel, sMsg}, Me.ObtenerTiendasLibresSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTiendasLibresSydeRelOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerTiendasLibresSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTiendasLibresSydeRelCompleted(Me, New ObtenerTiendasLibresSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Like ObtenerTiendasLibresSydeRel but with an extra IdTienda argument placed between the
        ''' client id and the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerCajasLibresSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerCajasLibresSydeRel(ByVal IdClienteSydeRel As Integer, ByVal IdTienda As Integer, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("ObtenerCajasLibresSydeRel", New Object() {IdClienteSydeRel, IdTienda, sMsg})
            ' The message comes from slot 1 and the DataSet from slot 0; a Nothing DataSet is
            ' returned as Nothing.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginObtenerCajasLibresSydeRel(ByVal IdClienteSydeRel As Integer, ByVal IdTienda As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerCajasLibresSydeRel", New Object() {IdClienteSydeRel, IdTienda, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerCajasLibresSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Unpacked exactly as in the blocking call, after EndInvoke has rethrown any failure.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerCajasLibresSydeRelAsync(ByVal IdClienteSydeRel As Integer, ByVal IdTienda As Integer, ByVal sMsg As String)
            Me.ObtenerCajasLibresSydeRelAsync(IdClienteSydeRel, IdTienda, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerCajasLibresSydeRelAsync(ByVal IdClienteSydeRel As Integer, ByVal IdTienda As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerCajasLibresSydeRelOperationCompleted Is Nothing) Then
                Me.ObtenerCajasLibresSydeRelOperationCompleted = AddressOf Me.OnObtenerCajasLibresSydeRelOperationCompleted
            End If
            ' Sends the same three values as the blocking call, in the same order.
            Me.InvokeAsync("ObtenerCajasLibresSydeRel", New Object() {IdClienteSydeRel, IdTienda, sMsg}, Me.ObtenerCajasLibresSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerCajasLibresSydeRelOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerCajasLibresSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the full Results array to ObtenerCajasLibresSydeRelCompletedEventArgs so
                ' the handler can read the DataSet and the message.
                RaiseEvent ObtenerCajasLibresSydeRelCompleted(Me, New ObtenerCajasLibresSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
