' Client-side SOAP proxy calls to a remote service that authenticates users, returns their
' permissions, updates their observations and reports contract and client-type data. Each remote
' operation comes in three forms: a blocking call through Invoke, a Begin/End pair over
' BeginInvoke and EndInvoke, and event-based Async overloads that go through InvokeAsync to a
' private handler, which raises a matching Completed event. Arguments go out as an object array in
' parameter order. Replies come back as an object array whose element 0 is the return value and
' whose later elements fill the ByRef parameters in declaration order. For each operation, a
' completion delegate is created on the first async call and reused afterwards.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AutentificacionUsuarioSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AutentificacionUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByRef SessionID As String, ByRef iCliente As Integer, ByRef sNombreUsuario As String, ByRef sMsg As String) As Integer
            ' Invoke blocks until the reply arrives and throws if the call fails, so on failure
            ' none of the ByRef parameters are changed. The ByRef values are also sent, so
            ' whatever the caller holds in SessionID, iCliente, sNombreUsuario and sMsg goes out
            ' as input.
            Dim results() As Object = Me.Invoke("AutentificacionUsuarioSydeRel", New Object() {strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sMsg})
            ' results has five entries: index 0 is the return value and indexes 1 to 4 map, in
            ' declaration order, to the four ByRef parameters, so shifting an index here would
            ' hand one out value to the wrong parameter.
            SessionID = CType(results(1),String)
            ' If this element were Nothing, CType to Integer would give 0 rather than raise an
            ' error.
            iCliente = CType(results(2),Integer)
            sNombreUsuario = CType(results(3),String)
            ' Like the assignments above, this runs only after Invoke has returned without an
            ' exception.
            sMsg = CType(results(4),String)
            ' Element 0 carries the operation's own integer result.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginAutentificacionUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByVal SessionID As String, ByVal iCliente As Integer, ByVal sNombreUsuario As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starting the call only needs outgoing values, so the ByRef parameters of the
            ' blocking form are ByVal here. Their returned values are recovered through
            ' EndAutentificacionUsuarioSydeRel, which must receive the IAsyncResult returned here.
            Return Me.BeginInvoke("AutentificacionUsuarioSydeRel", New Object() {strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAutentificacionUsuarioSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef SessionID As String, ByRef iCliente As Integer, ByRef sNombreUsuario As String, ByRef sMsg As String) As Integer
            ' EndInvoke waits if the call is still running and rethrows any error from it, so the
            ' assignments below run only for a successful reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same index map as the blocking form: 1 to SessionID, 2 to iCliente, 3 to
            ' sNombreUsuario and 4 to sMsg.
            SessionID = CType(results(1),String)
            iCliente = CType(results(2),Integer)
            sNombreUsuario = CType(results(3),String)
            sMsg = CType(results(4),String)
            ' Element 0 is the integer result.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AutentificacionUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByVal SessionID As String, ByVal iCliente As Integer, ByVal sNombreUsuario As String, ByVal sMsg As String)
            ' Forwards to the full overload with Nothing as user state, so completions started
            ' here cannot be told apart by UserState.
            Me.AutentificacionUsuarioSydeRelAsync(strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AutentificacionUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByVal SessionID As String, ByVal iCliente As Integer, ByVal sNombreUsuario As String, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate is built on first use and kept in the field, so later calls
            ' reuse one delegate instead of creating a new one each time.
            If (Me.AutentificacionUsuarioSydeRelOperationCompleted Is Nothing) Then
                Me.AutentificacionUsuarioSydeRelOperationCompleted = AddressOf Me.OnAutentificacionUsuarioSydeRelOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply or an error arrives, the stored delegate
            ' is called with an InvokeCompletedEventArgs, and userState travels with it unchanged
            ' so the handler can match replies to requests.
            Me.InvokeAsync("AutentificacionUsuarioSydeRel", New Object() {strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sMsg}, Me.AutentificacionUsuarioSydeRelOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an async call for this operation finishes, bridging the protocol's callback to
        ''' the public Completed event.
        ''' </summary>
        Private Sub OnAutentificacionUsuarioSydeRelOperationCompleted(ByVal arg As Object)
            ' The hidden event field is Nothing when no handler is attached, and in that case the
            ' result, error and cancel flag are dropped silently.
            If (Not (Me.AutentificacionUsuarioSydeRelCompletedEvent) Is Nothing) Then
                ' The protocol passes InvokeCompletedEventArgs as the Object argument, so the cast
                ' gives access to Results, Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four values are copied into the operation's event args, so a failed or
                ' cancelled call still raises the event, with Error or Cancelled set, instead of
                ' throwing here.
                RaiseEvent AutentificacionUsuarioSydeRelCompleted(Me, New AutentificacionUsuarioSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PermisosUsuarioSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PermisosUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByRef sMsg As String) As System.Data.DataSet
            ' The current sMsg goes out as the third input alongside user and key.
            Dim results() As Object = Me.Invoke("PermisosUsuarioSydeRel", New Object() {strUsuario, strClave, sMsg})
            ' The reply has two entries: element 0 is the DataSet and element 1 is the updated
            ' message.
            sMsg = CType(results(1),String)
            ' If the reply carried no DataSet, the cast yields Nothing, which the caller receives
            ' as is.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginPermisosUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sMsg is ByVal here because starting the call only sends it; its returned value comes
            ' back through EndPermisosUsuarioSydeRel.
            Return Me.BeginInvoke("PermisosUsuarioSydeRel", New Object() {strUsuario, strClave, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPermisosUsuarioSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Needs the IAsyncResult from BeginPermisosUsuarioSydeRel, and errors from the remote
            ' call surface here as exceptions.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' As in the blocking form, element 1 is the message and element 0 is the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PermisosUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sMsg As String)
            ' Forwards with Nothing as user state.
            Me.PermisosUsuarioSydeRelAsync(strUsuario, strClave, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PermisosUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate for this operation is created once and then cached.
            If (Me.PermisosUsuarioSydeRelOperationCompleted Is Nothing) Then
                Me.PermisosUsuarioSydeRelOperationCompleted = AddressOf Me.OnPermisosUsuarioSydeRelOperationCompleted
            End If
            ' Uses the same three-value argument order as Invoke; completion arrives on the
            ' delegate stored above.
            Me.InvokeAsync("PermisosUsuarioSydeRel", New Object() {strUsuario, strClave, sMsg}, Me.PermisosUsuarioSydeRelOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the protocol callback for PermisosUsuarioSydeRel into its Completed event.
        ''' </summary>
        Private Sub OnPermisosUsuarioSydeRelOperationCompleted(ByVal arg As Object)
            ' With no subscribers, nothing is raised and the reply is discarded.
            If (Not (Me.PermisosUsuarioSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed on whole, with the DataSet at index 0 and the message at index
                ' 1.
                RaiseEvent PermisosUsuarioSydeRelCompleted(Me, New PermisosUsuarioSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarObservacionesUsuarioSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarObservacionesUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal sObs As String) As String
            ' There are no ByRef parameters, so the reply array is only read at element 0.
            Dim results() As Object = Me.Invoke("ActualizarObservacionesUsuarioSydeRel", New Object() {strUsuario, strClave, sObs})
            ' Returns Nothing if the reply held no string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginActualizarObservacionesUsuarioSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal sObs As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same argument order as the blocking call: user, key and observations.
            Return Me.BeginInvoke("ActualizarObservacionesUsuarioSydeRel", New Object() {strUsuario, strClave, sObs}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndActualizarObservacionesUsuarioSydeRel(ByVal asyncResult As System.IAsyncResult) As String
            ' Rethrows any failure of the call started by
            ' BeginActualizarObservacionesUsuarioSydeRel.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 holds the string result.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ActualizarObservacionesUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sObs As String)
            ' Forwards with Nothing as user state.
            Me.ActualizarObservacionesUsuarioSydeRelAsync(strUsuario, strClave, sObs, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ActualizarObservacionesUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sObs As String, ByVal userState As Object)
            ' The delegate is created on the first async call and cached in the field.
            If (Me.ActualizarObservacionesUsuarioSydeRelOperationCompleted Is Nothing) Then
                Me.ActualizarObservacionesUsuarioSydeRelOperationCompleted = AddressOf Me.OnActualizarObservacionesUsuarioSydeRelOperationCompleted
            End If
            ' Returns immediately, and completion is reported through the cached delegate.
            Me.InvokeAsync("ActualizarObservacionesUsuarioSydeRel", New Object() {strUsuario, strClave, sObs}, Me.ActualizarObservacionesUsuarioSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnActualizarObservacionesUsuarioSydeRelOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is attached.
            If (Not (Me.ActualizarObservacionesUsuarioSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through, so subscribers see failures in the event
                ' args.
                RaiseEvent ActualizarObservacionesUsuarioSydeRelCompleted(Me, New ActualizarObservacionesUsuarioSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerFechaVencimientoContrato", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerFechaVencimientoContrato(ByVal iCliente As Integer) As String
            ' Sends only the client number. The result comes back as a string, not a DateTime, so
            ' any parsing is left to the caller.
            Dim results() As Object = Me.Invoke("ObtenerFechaVencimientoContrato", New Object() {iCliente})
            ' Element 0 holds the string result.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerFechaVencimientoContrato(ByVal iCliente As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The single argument is wrapped in a one-element array.
            Return Me.BeginInvoke("ObtenerFechaVencimientoContrato", New Object() {iCliente}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerFechaVencimientoContrato(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the call finishes and rethrows its error, if any.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Returns element 0, or Nothing if no string came back.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerFechaVencimientoContratoAsync(ByVal iCliente As Integer)
            ' Forwards with Nothing as user state.
            Me.ObtenerFechaVencimientoContratoAsync(iCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerFechaVencimientoContratoAsync(ByVal iCliente As Integer, ByVal userState As Object)
            ' The cached delegate is created on the first async call.
            If (Me.ObtenerFechaVencimientoContratoOperationCompleted Is Nothing) Then
                Me.ObtenerFechaVencimientoContratoOperationCompleted = AddressOf Me.OnObtenerFechaVencimientoContratoOperationCompleted
            End If
            ' Completion arrives through the cached delegate together with the supplied userState.
            Me.InvokeAsync("ObtenerFechaVencimientoContrato", New Object() {iCliente}, Me.ObtenerFechaVencimientoContratoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerFechaVencimientoContratoOperationCompleted(ByVal arg As Object)
            ' Raising is skipped when no one is listening.
            If (Not (Me.ObtenerFechaVencimientoContratoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event args receive the full result array and the error and cancel status.
                RaiseEvent ObtenerFechaVencimientoContratoCompleted(Me, New ObtenerFechaVencimientoContratoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ContratoVigente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContratoVigente(ByVal iCliente As Integer) As Boolean
            ' The Boolean reply is read from element 0; had that element been Nothing, CType would
            ' give False.
            Dim results() As Object = Me.Invoke("ContratoVigente", New Object() {iCliente})
            ' A failed call throws from Invoke above, so False here always comes from the reply
            ' itself.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginContratoVigente(ByVal iCliente As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The request carries only iCliente.
            Return Me.BeginInvoke("ContratoVigente", New Object() {iCliente}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndContratoVigente(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' EndInvoke rethrows remote errors rather than letting them appear as False.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the Boolean result.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ContratoVigenteAsync(ByVal iCliente As Integer)
            ' Forwards with Nothing as user state.
            Me.ContratoVigenteAsync(iCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ContratoVigenteAsync(ByVal iCliente As Integer, ByVal userState As Object)
            ' The completion delegate is created once and reused on later calls.
            If (Me.ContratoVigenteOperationCompleted Is Nothing) Then
                Me.ContratoVigenteOperationCompleted = AddressOf Me.OnContratoVigenteOperationCompleted
            End If
            ' Sends the request asynchronously; the cached delegate receives the outcome.
            Me.InvokeAsync("ContratoVigente", New Object() {iCliente}, Me.ContratoVigenteOperationCompleted, userState)
        End Sub
        
        Private Sub OnContratoVigenteOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.ContratoVigenteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the Results, Error, Cancelled and UserState of this call to subscribers.
                RaiseEvent ContratoVigenteCompleted(Me, New ContratoVigenteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VigentePorFechas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VigentePorFechas(ByVal iCliente As Integer) As Boolean
            ' Same shape as ContratoVigente: one integer goes out and one Boolean comes back in
            ' element 0.
            Dim results() As Object = Me.Invoke("VigentePorFechas", New Object() {iCliente})
            ' A Nothing element would convert to False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginVigentePorFechas(ByVal iCliente As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The request carries only iCliente.
            Return Me.BeginInvoke("VigentePorFechas", New Object() {iCliente}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndVigentePorFechas(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Rethrows any error of the call started by BeginVigentePorFechas.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the Boolean result.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VigentePorFechasAsync(ByVal iCliente As Integer)
            ' Forwards with Nothing as user state.
            Me.VigentePorFechasAsync(iCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VigentePorFechasAsync(ByVal iCliente As Integer, ByVal userState As Object)
            ' The delegate is created on first use and cached.
            If (Me.VigentePorFechasOperationCompleted Is Nothing) Then
                Me.VigentePorFechasOperationCompleted = AddressOf Me.OnVigentePorFechasOperationCompleted
            End If
            ' Returns at once; completion goes to the cached delegate.
            Me.InvokeAsync("VigentePorFechas", New Object() {iCliente}, Me.VigentePorFechasOperationCompleted, userState)
        End Sub
        
        Private Sub OnVigentePorFechasOperationCompleted(ByVal arg As Object)
            ' The reply is dropped if no handler is attached.
            If (Not (Me.VigentePorFechasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled reach subscribers through the event args instead of as
                ' exceptions.
                RaiseEvent VigentePorFechasCompleted(Me, New VigentePorFechasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTipoClienteSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTipoClienteSydeRel(ByVal iCliente As Integer) As Integer
            ' Sends the client number and reads an integer from element 0 of the reply.
            Dim results() As Object = Me.Invoke("ObtenerTipoClienteSydeRel", New Object() {iCliente})
            ' A Nothing element would convert to 0, which callers cannot tell apart from a real 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTipoClienteSydeRel(ByVal iCliente As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The request carries only iCliente.
            Return Me.BeginInvoke("ObtenerTipoClienteSydeRel", New Object() {iCliente}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTipoClienteSydeRel(ByVal asyncResult As System.IAsyncResult) As Integer
            ' Waits for the call started by BeginObtenerTipoClienteSydeRel and rethrows its error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Element 0 is the integer result.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoClienteSydeRelAsync(ByVal iCliente As Integer)
            ' Forwards with Nothing as user state.
            Me.ObtenerTipoClienteSydeRelAsync(iCliente, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoClienteSydeRelAsync(ByVal iCliente As Integer, ByVal userState As Object)
            ' The completion delegate is cached after the first async call.
            If (Me.ObtenerTipoClienteSydeRelOperationCompleted Is Nothing) Then
                Me.ObtenerTipoClienteSydeRelOperationCompleted = AddressOf Me.OnObtenerTipoClienteSydeRelOperationCompleted
            End If
            ' Sends the request asynchronously; the outcome arrives at the cached delegate.
            Me.InvokeAsync("ObtenerTipoClienteSydeRel", New Object() {iCliente}, Me.ObtenerTipoClienteSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTipoClienteSydeRelOperationCompleted(ByVal arg As Object)
            ' Nothing is raised without subscribers.
            If (Not (Me.ObtenerTipoClienteSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The full result array and status are handed to the event args.
                RaiseEvent ObtenerTipoClienteSydeRelCompleted(Me, New ObtenerTipoClienteSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AutentificacionSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AutentificacionSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByRef SessionID As String, ByRef iCliente As Integer, ByRef sNombreUsuario As String, ByRef sConexionUrl As String, ByRef sIdioma As String, ByRef sSimboloMonetario As String, ByRef sFormatoMoneda As String, ByRef sSeparadorMiles As String, ByRef sSeparadorDecimales As String, ByRef sFormatoFecha As String, ByRef iDecimalesImporte As Integer, ByRef iDecimalesCantidad As Integer, ByRef sMsg As String) As Integer
            ' Sixteen values go out: three inputs plus the current values of all thirteen ByRef
            ' parameters. The array follows this method's parameter order because Invoke maps its
            ' elements onto the parameters of the named operation.
            Dim results() As Object = Me.Invoke("AutentificacionSydeRel", New Object() {strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sConexionUrl, sIdioma, sSimboloMonetario, sFormatoMoneda, sSeparadorMiles, sSeparadorDecimales, sFormatoFecha, iDecimalesImporte, iDecimalesCantidad, sMsg})
            ' The reply has fourteen entries: element 0 is the integer result and elements 1 to 13
            ' fill the thirteen ByRef parameters in declaration order. For example, element 4 is
            ' sConexionUrl and element 13 is sMsg.
            SessionID = CType(results(1),String)
            iCliente = CType(results(2),Integer)
            sNombreUsuario = CType(results(3),String)
            ' Elements 4 to 10 are the string values from sConexionUrl through sFormatoFecha,
            ' copied in declaration order.
            sConexionUrl = CType(results(4),String)
            sIdioma = CType(results(5),String)
            sSimboloMonetario = CType(results(6),String)
            sFormatoMoneda = CType(results(7),String)
            sSeparadorMiles = CType(results(8),String)
            sSeparadorDecimales = CType(results(9),String)
            sFormatoFecha = CType(results(10),String)
            ' Elements 11 and 12 are the two integer counts; a Nothing element would become 0.
            iDecimalesImporte = CType(results(11),Integer)
            iDecimalesCantidad = CType(results(12),Integer)
            ' sMsg is the last out value, at index 13.
            sMsg = CType(results(13),String)
            ' The integer result from element 0 is returned only after every ByRef parameter has
            ' been set.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Function BeginAutentificacionSydeRel(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByVal SessionID As String, ByVal iCliente As Integer, ByVal sNombreUsuario As String, ByVal sConexionUrl As String, ByVal sIdioma As String, ByVal sSimboloMonetario As String, ByVal sFormatoMoneda As String, ByVal sSeparadorMiles As String, ByVal sSeparadorDecimales As String, ByVal sFormatoFecha As String, ByVal iDecimalesImporte As Integer, ByVal iDecimalesCantidad As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Every ByRef parameter of the blocking form is ByVal here, since starting the call
            ' only needs the outgoing values.
            Return Me.BeginInvoke("AutentificacionSydeRel", New Object() {strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sConexionUrl, sIdioma, sSimboloMonetario, sFormatoMoneda, sSeparadorMiles, sSeparadorDecimales, sFormatoFecha, iDecimalesImporte, iDecimalesCantidad, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAutentificacionSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef SessionID As String, ByRef iCliente As Integer, ByRef sNombreUsuario As String, ByRef sConexionUrl As String, ByRef sIdioma As String, ByRef sSimboloMonetario As String, ByRef sFormatoMoneda As String, ByRef sSeparadorMiles As String, ByRef sSeparadorDecimales As String, ByRef sFormatoFecha As String, ByRef iDecimalesImporte As Integer, ByRef iDecimalesCantidad As Integer, ByRef sMsg As String) As Integer
            ' Waits for the call begun by BeginAutentificacionSydeRel and rethrows its error, in
            ' which case no ByRef parameter is assigned.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same index map as the blocking form, from SessionID at 1 to sMsg at 13.
            SessionID = CType(results(1),String)
            iCliente = CType(results(2),Integer)
            sNombreUsuario = CType(results(3),String)
            sConexionUrl = CType(results(4),String)
            sIdioma = CType(results(5),String)
            sSimboloMonetario = CType(results(6),String)
            sFormatoMoneda = CType(results(7),String)
            sSeparadorMiles = CType(results(8),String)
            sSeparadorDecimales = CType(results(9),String)
            sFormatoFecha = CType(results(10),String)
            iDecimalesImporte = CType(results(11),Integer)
            iDecimalesCantidad = CType(results(12),Integer)
            sMsg = CType(results(13),String)
            ' Element 0 is the integer result.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AutentificacionSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByVal SessionID As String, ByVal iCliente As Integer, ByVal sNombreUsuario As String, ByVal sConexionUrl As String, ByVal sIdioma As String, ByVal sSimboloMonetario As String, ByVal sFormatoMoneda As String, ByVal sSeparadorMiles As String, ByVal sSeparadorDecimales As String, ByVal sFormatoFecha As String, ByVal iDecimalesImporte As Integer, ByVal iDecimalesCantidad As Integer, ByVal sMsg As String)
            ' Forwards all sixteen values with Nothing as user state.
            Me.AutentificacionSydeRelAsync(strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sConexionUrl, sIdioma, sSimboloMonetario, sFormatoMoneda, sSeparadorMiles, sSeparadorDecimales, sFormatoFecha, iDecimalesImporte, iDecimalesCantidad, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AutentificacionSydeRelAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal IP As String, ByVal SessionID As String, ByVal iCliente As Integer, ByVal sNombreUsuario As String, ByVal sConexionUrl As String, ByVal sIdioma As String, ByVal sSimboloMonetario As String, ByVal sFormatoMoneda As String, ByVal sSeparadorMiles As String, ByVal sSeparadorDecimales As String, ByVal sFormatoFecha As String, ByVal iDecimalesImporte As Integer, ByVal iDecimalesCantidad As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate is created on the first async call and then reused.
            If (Me.AutentificacionSydeRelOperationCompleted Is Nothing) Then
                Me.AutentificacionSydeRelOperationCompleted = AddressOf Me.OnAutentificacionSydeRelOperationCompleted
            End If
            ' Sends the sixteen values asynchronously; the outcome arrives, with userState, at the
            ' delegate held in the field.
            Me.InvokeAsync("AutentificacionSydeRel", New Object() {strUsuario, strClave, IP, SessionID, iCliente, sNombreUsuario, sConexionUrl, sIdioma, sSimboloMonetario, sFormatoMoneda, sSeparadorMiles, sSeparadorDecimales, sFormatoFecha, iDecimalesImporte, iDecimalesCantidad, sMsg}, Me.AutentificacionSydeRelOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
