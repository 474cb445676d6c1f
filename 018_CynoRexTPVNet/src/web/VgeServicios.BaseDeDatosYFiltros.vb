' Exposes a set of remote SOAP operations as local methods, through the inherited
' SoapHttpClientProtocol: database backup removal, creation, check and initialization; reading,
' activating and deactivating a user's filter; a single user value lookup; and sales per store.
' Each operation comes four ways: a blocking call, a Begin/End pair that splits the same call
' around an IAsyncResult, and two event-based overloads that start the call and report through a
' Completed event. All four send the same argument array in the same order. The reply comes back
' as an object array whose first slot is the return value (or the first output, for a Sub),
' followed by the ByRef outputs in declaration order. The event-based path lazily caches one
' callback delegate per operation in a field, and raises the matching Completed event only when a
' handler is attached, so handlers must be wired before the call finishes.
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
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EliminarBackUpBaseDeDatos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EliminarBackUpBaseDeDatos(ByVal iCliente As Integer, ByRef sMsg As String) As Boolean
            ' Invoke sends iCliente and the current sMsg in this order and blocks until the reply
            ' arrives; a SOAP fault from the server is thrown here as an exception rather than
            ' being reported through sMsg.
            Dim results() As Object = Me.Invoke("EliminarBackUpBaseDeDatos", New Object() {iCliente, sMsg})
            ' The reply array puts the return value at index 0 and the ByRef outputs after it, so
            ' sMsg is read from index 1; an absent element leaves sMsg as Nothing.
            sMsg = CType(results(1),String)
            ' CType of an Object holding Nothing to Boolean yields False, so an empty return slot
            ' reads the same as a False reply.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginEliminarBackUpBaseDeDatos(ByVal iCliente As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking; sMsg goes out as an input only, and the
            ' reply's message can be read only by passing the returned IAsyncResult to
            ' EndEliminarBackUpBaseDeDatos.
            Return Me.BeginInvoke("EliminarBackUpBaseDeDatos", New Object() {iCliente, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndEliminarBackUpBaseDeDatos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' EndInvoke waits for the call started by BeginEliminarBackUpBaseDeDatos if it is
            ' still running, and rethrows any error it hit; the slot layout is the same as in the
            ' blocking call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub EliminarBackUpBaseDeDatosAsync(ByVal iCliente As Integer, ByVal sMsg As String)
            ' Forwards with Nothing as userState, so handlers of overlapping calls started this
            ' way cannot tell them apart through UserState.
            Me.EliminarBackUpBaseDeDatosAsync(iCliente, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EliminarBackUpBaseDeDatosAsync(ByVal iCliente As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' The callback delegate is created on first use and kept in the field, so every later
            ' event-based call reuses the same instance.
            If (Me.EliminarBackUpBaseDeDatosOperationCompleted Is Nothing) Then
                Me.EliminarBackUpBaseDeDatosOperationCompleted = AddressOf Me.OnEliminarBackUpBaseDeDatosOperationCompleted
            End If
            ' InvokeAsync returns at once; the outcome, including any exception, is handed to the
            ' cached callback as InvokeCompletedEventArgs instead of being thrown here.
            Me.InvokeAsync("EliminarBackUpBaseDeDatos", New Object() {iCliente, sMsg}, Me.EliminarBackUpBaseDeDatosOperationCompleted, userState)
        End Sub
        
        Private Sub OnEliminarBackUpBaseDeDatosOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden backing field so no args object is built when nobody has
            ' subscribed; a reply that arrives with no handler attached is dropped.
            If (Not (Me.EliminarBackUpBaseDeDatosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied from the framework's args
                ' into this operation's own args type, which is what subscribers receive.
                RaiseEvent EliminarBackUpBaseDeDatosCompleted(Me, New EliminarBackUpBaseDeDatosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CrearBaseDeDatos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CrearBaseDeDatos(ByVal IdClienteSydeRel As Long, ByRef sMsg As String) As Boolean
            ' Unlike EliminarBackUpBaseDeDatos, the identifier here is a Long; it and the current
            ' sMsg are sent in this order.
            Dim results() As Object = Me.Invoke("CrearBaseDeDatos", New Object() {IdClienteSydeRel, sMsg})
            ' sMsg is overwritten with the reply's value, so any text the caller placed in it
            ' before the call is lost.
            sMsg = CType(results(1),String)
            ' Example: a reply of True with a message gives results = {True, message}; sMsg gets
            ' the message and the method returns True.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginCrearBaseDeDatos(ByVal IdClienteSydeRel As Long, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The arguments are copied into the array at this moment, so changing the caller's
            ' variables after Begin returns does not alter the request.
            Return Me.BeginInvoke("CrearBaseDeDatos", New Object() {IdClienteSydeRel, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCrearBaseDeDatos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' EndInvoke hands back the same two-slot array as the blocking call, which is the only
            ' way to get the message that the Begin call could not return.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CrearBaseDeDatosAsync(ByVal IdClienteSydeRel As Long, ByVal sMsg As String)
            ' Forwards with no user state to the overload that does the work.
            Me.CrearBaseDeDatosAsync(IdClienteSydeRel, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CrearBaseDeDatosAsync(ByVal IdClienteSydeRel As Long, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate stays unset until the first event-based call, and is then shared by all
            ' later ones.
            If (Me.CrearBaseDeDatosOperationCompleted Is Nothing) Then
                Me.CrearBaseDeDatosOperationCompleted = AddressOf Me.OnCrearBaseDeDatosOperationCompleted
            End If
            ' Passing the cached field routes the completion to
            ' OnCrearBaseDeDatosOperationCompleted, and userState is returned untouched in the
            ' event args.
            Me.InvokeAsync("CrearBaseDeDatos", New Object() {IdClienteSydeRel, sMsg}, Me.CrearBaseDeDatosOperationCompleted, userState)
        End Sub
        
        Private Sub OnCrearBaseDeDatosOperationCompleted(ByVal arg As Object)
            ' RaiseEvent on its own would do nothing without subscribers; this check also skips
            ' the cast and the args allocation.
            If (Not (Me.CrearBaseDeDatosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers read the Boolean and the message from the args, because the event-based
                ' overloads take sMsg by value and cannot write it back.
                RaiseEvent CrearBaseDeDatosCompleted(Me, New CrearBaseDeDatosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ComprobarBaseDastosCreadaSydeRelEnServidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ComprobarBaseDastosCreadaSydeRelEnServidor(ByVal IdClienteSydeRel As Long, ByRef sMsg As String) As Boolean
            ' The name given to Invoke is matched, spelling included, against this class's method
            ' of the same name to find the SOAP action and parameter layout, so renaming one
            ' without the other breaks the call.
            Dim results() As Object = Me.Invoke("ComprobarBaseDastosCreadaSydeRelEnServidor", New Object() {IdClienteSydeRel, sMsg})
            ' The message again sits at index 1, after the Boolean answer at index 0.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginComprobarBaseDastosCreadaSydeRelEnServidor(ByVal IdClienteSydeRel As Long, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult is the only handle to this call; without it the reply and
            ' its message cannot be read.
            Return Me.BeginInvoke("ComprobarBaseDastosCreadaSydeRelEnServidor", New Object() {IdClienteSydeRel, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndComprobarBaseDastosCreadaSydeRelEnServidor(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' Blocks if the call has not finished, so calling it from the callback given to the
            ' Begin method avoids any wait.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ComprobarBaseDastosCreadaSydeRelEnServidorAsync(ByVal IdClienteSydeRel As Long, ByVal sMsg As String)
            ' Forwards with no user state.
            Me.ComprobarBaseDastosCreadaSydeRelEnServidorAsync(IdClienteSydeRel, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ComprobarBaseDastosCreadaSydeRelEnServidorAsync(ByVal IdClienteSydeRel As Long, ByVal sMsg As String, ByVal userState As Object)
            ' Lazy creation of the shared completion delegate, done once per client instance.
            If (Me.ComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted Is Nothing) Then
                Me.ComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted = AddressOf Me.OnComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted
            End If
            ' When several calls overlap on one client, the userState passed here is the only
            ' value a handler can use to match a completion to its request.
            Me.InvokeAsync("ComprobarBaseDastosCreadaSydeRelEnServidor", New Object() {IdClienteSydeRel, sMsg}, Me.ComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted, userState)
        End Sub
        
        Private Sub OnComprobarBaseDastosCreadaSydeRelEnServidorOperationCompleted(ByVal arg As Object)
            ' The CompletedEvent field is the backing delegate VB creates for the Completed event;
            ' it is Nothing while no handler is attached.
            If (Not (Me.ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args object carries the raw reply array, so the Boolean and the message keep
                ' their positions 0 and 1.
                RaiseEvent ComprobarBaseDastosCreadaSydeRelEnServidorCompleted(Me, New ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/InicializarBaseDeDatos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InicializarBaseDeDatos(ByVal IdClienteSydeRel As Long) As String
            ' Only the identifier goes out; with no ByRef parameters the reply array holds a
            ' single element, the returned string.
            Dim results() As Object = Me.Invoke("InicializarBaseDeDatos", New Object() {IdClienteSydeRel})
            ' An absent return element converts to Nothing, so callers should test for Nothing as
            ' well as for the text itself.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginInicializarBaseDeDatos(ByVal IdClienteSydeRel As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array has one element, matching the single parameter of the blocking
            ' call.
            Return Me.BeginInvoke("InicializarBaseDeDatos", New Object() {IdClienteSydeRel}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndInicializarBaseDeDatos(ByVal asyncResult As System.IAsyncResult) As String
            ' Same single-slot reply as the blocking call, read after the call has completed.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InicializarBaseDeDatosAsync(ByVal IdClienteSydeRel As Long)
            ' Forwards with Nothing as the user state.
            Me.InicializarBaseDeDatosAsync(IdClienteSydeRel, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InicializarBaseDeDatosAsync(ByVal IdClienteSydeRel As Long, ByVal userState As Object)
            ' Creates the completion delegate once and keeps it for later calls.
            If (Me.InicializarBaseDeDatosOperationCompleted Is Nothing) Then
                Me.InicializarBaseDeDatosOperationCompleted = AddressOf Me.OnInicializarBaseDeDatosOperationCompleted
            End If
            ' Starts the request and returns at once; the string reply reaches handlers through
            ' InicializarBaseDeDatosCompletedEventArgs.
            Me.InvokeAsync("InicializarBaseDeDatos", New Object() {IdClienteSydeRel}, Me.InicializarBaseDeDatosOperationCompleted, userState)
        End Sub
        
        Private Sub OnInicializarBaseDeDatosOperationCompleted(ByVal arg As Object)
            ' Skips building the args object when no handler is subscribed.
            If (Not (Me.InicializarBaseDeDatosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error is set and Results is not usable when the call failed, so handlers should
                ' check Error and Cancelled first.
                RaiseEvent InicializarBaseDeDatosCompleted(Me, New InicializarBaseDeDatosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerFiltroUsuarioSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ObtenerFiltroUsuarioSydeRel(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sTipoFiltro As String, ByRef sFiltro As String)
            ' Both ByRef values are also sent in the request, so whatever the caller holds in
            ' sTipoFiltro and sFiltro travels with the user and session.
            Dim results() As Object = Me.Invoke("ObtenerFiltroUsuarioSydeRel", New Object() {strUsuario, strSessionID, sTipoFiltro, sFiltro})
            ' A Sub has no return slot, so the outputs start at index 0: results is {tipo,
            ' filtro}, and index 1 here is the filter, not a message as in the Boolean operations.
            sTipoFiltro = CType(results(0),String)
            ' Both outputs are replaced even when the reply leaves them empty, in which case they
            ' become Nothing.
            sFiltro = CType(results(1),String)
        End Sub
        
        '''<remarks/>
        Public Function BeginObtenerFiltroUsuarioSydeRel(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sTipoFiltro As String, ByVal sFiltro As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sTipoFiltro and sFiltro are only inputs here; the values returned by the service
            ' come back through EndObtenerFiltroUsuarioSydeRel.
            Return Me.BeginInvoke("ObtenerFiltroUsuarioSydeRel", New Object() {strUsuario, strSessionID, sTipoFiltro, sFiltro}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Sub EndObtenerFiltroUsuarioSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sTipoFiltro As String, ByRef sFiltro As String)
            ' The same zero-based layout applies when ending the asynchronous call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sTipoFiltro = CType(results(0),String)
            sFiltro = CType(results(1),String)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerFiltroUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sTipoFiltro As String, ByVal sFiltro As String)
            ' Forwards with no user state; the two filter values are inputs only in this form.
            Me.ObtenerFiltroUsuarioSydeRelAsync(strUsuario, strSessionID, sTipoFiltro, sFiltro, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerFiltroUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sTipoFiltro As String, ByVal sFiltro As String, ByVal userState As Object)
            ' Creates the completion delegate on first use.
            If (Me.ObtenerFiltroUsuarioSydeRelOperationCompleted Is Nothing) Then
                Me.ObtenerFiltroUsuarioSydeRelOperationCompleted = AddressOf Me.OnObtenerFiltroUsuarioSydeRelOperationCompleted
            End If
            ' The four inputs are sent in the same order as in the blocking call; the returned
            ' filter values reach handlers only through the event args.
            Me.InvokeAsync("ObtenerFiltroUsuarioSydeRel", New Object() {strUsuario, strSessionID, sTipoFiltro, sFiltro}, Me.ObtenerFiltroUsuarioSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerFiltroUsuarioSydeRelOperationCompleted(ByVal arg As Object)
            ' Builds the args only when a handler is attached.
            If (Not (Me.ObtenerFiltroUsuarioSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' In the args, the two outputs keep their positions 0 and 1 from the reply array.
                RaiseEvent ObtenerFiltroUsuarioSydeRelCompleted(Me, New ObtenerFiltroUsuarioSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatoUsuarioSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerDatoUsuarioSydeRel(ByVal strUsuario As String, ByVal sCampo As String) As Object
            ' strUsuario and sCampo are sent as they are; the reply element is returned with no
            ' conversion.
            Dim results() As Object = Me.Invoke("ObtenerDatoUsuarioSydeRel", New Object() {strUsuario, sCampo})
            ' No CType here: the caller gets whatever type the XML serializer built from the
            ' reply, or Nothing when it is absent, and must check the runtime type before casting.
            Return results(0)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerDatoUsuarioSydeRel(ByVal strUsuario As String, ByVal sCampo As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDatoUsuarioSydeRel", New Object() {strUsuario, sCampo}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerDatoUsuarioSydeRel(ByVal asyncResult As System.IAsyncResult) As Object
            ' Waits for the pending call and rethrows its error, if any.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' CType to Object changes nothing; the value is identical to what the blocking call
            ' returns.
            Return CType(results(0),Object)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerDatoUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal sCampo As String)
            ' Forwards with no user state.
            Me.ObtenerDatoUsuarioSydeRelAsync(strUsuario, sCampo, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerDatoUsuarioSydeRelAsync(ByVal strUsuario As String, ByVal sCampo As String, ByVal userState As Object)
            ' Lazy creation of the shared completion delegate.
            If (Me.ObtenerDatoUsuarioSydeRelOperationCompleted Is Nothing) Then
                Me.ObtenerDatoUsuarioSydeRelOperationCompleted = AddressOf Me.OnObtenerDatoUsuarioSydeRelOperationCompleted
            End If
            ' Starts the lookup; the untyped result is delivered in the event args.
            Me.InvokeAsync("ObtenerDatoUsuarioSydeRel", New Object() {strUsuario, sCampo}, Me.ObtenerDatoUsuarioSydeRelOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerDatoUsuarioSydeRelOperationCompleted(ByVal arg As Object)
            ' Skips the args when nobody listens.
            If (Not (Me.ObtenerDatoUsuarioSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the same untyped value, so the runtime-type check still applies
                ' there.
                RaiseEvent ObtenerDatoUsuarioSydeRelCompleted(Me, New ObtenerDatoUsuarioSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActivarFiltro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActivarFiltro(ByVal strUsuario As String, ByVal strSessionID As String, ByVal TipoFiltro As String, ByVal Filtro As String, ByRef sMsg As String) As Boolean
            ' Five values are sent in declaration order; only sMsg is written back, so the filter
            ' values passed in are never updated by the reply.
            Dim results() As Object = Me.Invoke("ActivarFiltro", New Object() {strUsuario, strSessionID, TipoFiltro, Filtro, sMsg})
            ' sMsg is at index 1, after the Boolean at index 0.
            sMsg = CType(results(1),String)
            ' Example: a reply {False, text} sets sMsg to the text and returns False.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginActivarFiltro(ByVal strUsuario As String, ByVal strSessionID As String, ByVal TipoFiltro As String, ByVal Filtro As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sMsg is only an input here; its reply value is read through EndActivarFiltro.
            Return Me.BeginInvoke("ActivarFiltro", New Object() {strUsuario, strSessionID, TipoFiltro, Filtro, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndActivarFiltro(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' Gives back the Boolean and the message from the same slots as the blocking call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ActivarFiltroAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal TipoFiltro As String, ByVal Filtro As String, ByVal sMsg As String)
            ' Forwards with no user state.
            Me.ActivarFiltroAsync(strUsuario, strSessionID, TipoFiltro, Filtro, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ActivarFiltroAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal TipoFiltro As String, ByVal Filtro As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the completion delegate once per client.
            If (Me.ActivarFiltroOperationCompleted Is Nothing) Then
                Me.ActivarFiltroOperationCompleted = AddressOf Me.OnActivarFiltroOperationCompleted
            End If
            ' Sends the same five values as the blocking call and returns immediately.
            Me.InvokeAsync("ActivarFiltro", New Object() {strUsuario, strSessionID, TipoFiltro, Filtro, sMsg}, Me.ActivarFiltroOperationCompleted, userState)
        End Sub
        
        Private Sub OnActivarFiltroOperationCompleted(ByVal arg As Object)
            ' Builds the args only when a handler is attached.
            If (Not (Me.ActivarFiltroCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers get the Boolean and the message through the args, since sMsg is passed
                ' by value in this form.
                RaiseEvent ActivarFiltroCompleted(Me, New ActivarFiltroCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DesActivarFiltro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DesActivarFiltro(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As Boolean
            ' Sends only the user and the session plus sMsg, with no filter values; the reply
            ' overwrites sMsg.
            Dim results() As Object = Me.Invoke("DesActivarFiltro", New Object() {strUsuario, strSessionID, sMsg})
            ' The message comes from index 1, as in the other Boolean operations.
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginDesActivarFiltro(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The message from the reply is reachable only through EndDesActivarFiltro.
            Return Me.BeginInvoke("DesActivarFiltro", New Object() {strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndDesActivarFiltro(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' Waits for the pending call and rethrows its error, if any.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DesActivarFiltroAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            ' Forwards with no user state.
            Me.DesActivarFiltroAsync(strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DesActivarFiltroAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' Lazy creation of the completion delegate.
            If (Me.DesActivarFiltroOperationCompleted Is Nothing) Then
                Me.DesActivarFiltroOperationCompleted = AddressOf Me.OnDesActivarFiltroOperationCompleted
            End If
            ' Starts the request; the outcome goes to the cached callback, not to the caller.
            Me.InvokeAsync("DesActivarFiltro", New Object() {strUsuario, strSessionID, sMsg}, Me.DesActivarFiltroOperationCompleted, userState)
        End Sub
        
        Private Sub OnDesActivarFiltroOperationCompleted(ByVal arg As Object)
            ' Builds the args only when a handler is attached.
            If (Not (Me.DesActivarFiltroCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reply slots 0 and 1 reach handlers unchanged inside the args.
                RaiseEvent DesActivarFiltroCompleted(Me, New DesActivarFiltroCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VentasPorTienda", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VentasPorTienda(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByRef sFechas As String, ByRef sMsg As String) As System.Data.DataSet
            ' Six values are sent in this order, including the current contents of sFechas and
            ' sMsg.
            Dim results() As Object = Me.Invoke("VentasPorTienda", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg})
            ' Two ByRef outputs follow the DataSet, so results is {DataSet, fechas, mensaje}:
            ' index 1 is sFechas and index 2 is sMsg.
            sFechas = CType(results(1),String)
            sMsg = CType(results(2),String)
            ' Both strings are assigned before this cast, so if the element is not a DataSet and
            ' CType throws InvalidCastException, the caller's sFechas and sMsg have already
            ' changed; an absent element returns Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginVentasPorTienda(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sFechas and sMsg are sent as inputs; their reply values can be read only through
            ' EndVentasPorTienda.
            Return Me.BeginInvoke("VentasPorTienda", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndVentasPorTienda(ByVal asyncResult As System.IAsyncResult, ByRef sFechas As String, ByRef sMsg As String) As System.Data.DataSet
            ' Waits for the call and rethrows its error before any output is touched.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The strings are filled before the DataSet cast, in the same order as the blocking
            ' call.
            sFechas = CType(results(1),String)
            sMsg = CType(results(2),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VentasPorTiendaAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String)
            ' Forwards with no user state.
            Me.VentasPorTiendaAsync(IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VentasPorTiendaAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the completion delegate on first use.
            If (Me.VentasPorTiendaOperationCompleted Is Nothing) Then
                Me.VentasPorTiendaOperationCompleted = AddressOf Me.OnVentasPorTiendaOperationCompleted
            End If
            ' Sends the same six values as the blocking call and returns at once.
            Me.InvokeAsync("VentasPorTienda", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg}, Me.VentasPorTiendaOperationCompleted, userState)
        End Sub
        
        Private Sub OnVentasPorTiendaOperationCompleted(ByVal arg As Object)
            ' Builds the args only when a handler is attached.
            If (Not (Me.VentasPorTiendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the three-slot reply array, with the DataSet at index 0 and the
                ' two strings after it.
                RaiseEvent VentasPorTiendaCompleted(Me, New VentasPorTiendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
    End Class
    
End Namespace
