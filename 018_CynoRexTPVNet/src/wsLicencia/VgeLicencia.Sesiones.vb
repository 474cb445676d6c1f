' Exposes the user and session operations of a SOAP web service as methods of a client proxy,
' offering each operation in three calling styles that send the same wire message. The blocking
' method packs its arguments into an Object array, calls Invoke and unpacks the reply array: slot
' 0 holds the return value and the following slots hold the ByRef values, in the order they are
' declared. The Begin/End pair splits that round trip around an IAsyncResult, and End must be
' given the object returned by its own Begin. The Async overloads pass the call to InvokeAsync.
' When the call completes, a private handler raises that operation's Completed event. The handler
' delegates live in per-operation fields that are created the first time they are needed and then
' reused.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsLicencia
    
    Partial Public Class VgeLicencia
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The action string is sent as the SOAPAction header. The Wrapped style places every
        ''' parameter, ByRef ones included, as children of a single element named after the
        ''' operation, and Literal means the XML follows the serializer's schema for each type.
        ''' These settings must keep matching the service description, or the server will not bind
        ''' the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerificarUsuarioCloud", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerificarUsuarioCloud(ByVal strUsuario As String, ByVal strClave As String, ByRef sSerie As String, ByRef sNombreUsuario As String, ByRef sServidorWeb As String, ByRef sIdioma As String, ByRef sUsuarioBackOffice As String, ByRef sPwdBackOffice As String) As Integer
            ' ByRef values go out in the request as well as coming back, so whatever sSerie
            ' through sPwdBackOffice hold before the call is sent to the service. The array order
            ' here must stay the same as the parameter order.
            Dim results() As Object = Me.Invoke("VerificarUsuarioCloud", New Object() {strUsuario, strClave, sSerie, sNombreUsuario, sServidorWeb, sIdioma, sUsuarioBackOffice, sPwdBackOffice})
            ' The reply array has seven slots: slot 0 is the Integer result and slots 1 to 6 are
            ' the six ByRef strings in declaration order, so slot 1 goes to sSerie and slot 6 to
            ' sPwdBackOffice. Reordering the parameters without changing these indexes would
            ' silently swap values between outputs.
            sSerie = CType(results(1),String)
            sNombreUsuario = CType(results(2),String)
            sServidorWeb = CType(results(3),String)
            sIdioma = CType(results(4),String)
            sUsuarioBackOffice = CType(results(5),String)
            sPwdBackOffice = CType(results(6),String)
            ' The return value is read last, after every ByRef output has been assigned. If slot 0
            ' were Nothing, CType to Integer would yield 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' The ByRef parameters of the blocking form are ByVal here because the reply does not
        ''' exist yet. Their returned values come back only through EndVerificarUsuarioCloud. The
        ''' callback and asyncState are handed back through the IAsyncResult when the call
        ''' completes.
        ''' </summary>
        Public Function BeginVerificarUsuarioCloud(ByVal strUsuario As String, ByVal strClave As String, ByVal sSerie As String, ByVal sNombreUsuario As String, ByVal sServidorWeb As String, ByVal sIdioma As String, ByVal sUsuarioBackOffice As String, ByVal sPwdBackOffice As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("VerificarUsuarioCloud", New Object() {strUsuario, strClave, sSerie, sNombreUsuario, sServidorWeb, sIdioma, sUsuarioBackOffice, sPwdBackOffice}, callback, asyncState)
        End Function
        
        Public Function EndVerificarUsuarioCloud(ByVal asyncResult As System.IAsyncResult, ByRef sSerie As String, ByRef sNombreUsuario As String, ByRef sServidorWeb As String, ByRef sIdioma As String, ByRef sUsuarioBackOffice As String, ByRef sPwdBackOffice As String) As Integer
            ' EndInvoke waits if the call is still running and rethrows any error from the round
            ' trip, so the slot reads below run only after a successful reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' This uses the same seven-slot layout as the blocking form: slot 0 is the result and
            ' slots 1 to 6 are the outputs, in the order the parameters are declared.
            sSerie = CType(results(1),String)
            sNombreUsuario = CType(results(2),String)
            sServidorWeb = CType(results(3),String)
            sIdioma = CType(results(4),String)
            sUsuarioBackOffice = CType(results(5),String)
            sPwdBackOffice = CType(results(6),String)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Passing Nothing as userState means a completion handler cannot use that value to tell
        ''' this call apart from other outstanding calls.
        ''' </summary>
        Public Overloads Sub VerificarUsuarioCloudAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sSerie As String, ByVal sNombreUsuario As String, ByVal sServidorWeb As String, ByVal sIdioma As String, ByVal sUsuarioBackOffice As String, ByVal sPwdBackOffice As String)
            Me.VerificarUsuarioCloudAsync(strUsuario, strClave, sSerie, sNombreUsuario, sServidorWeb, sIdioma, sUsuarioBackOffice, sPwdBackOffice, Nothing)
        End Sub
        
        Public Overloads Sub VerificarUsuarioCloudAsync(ByVal strUsuario As String, ByVal strClave As String, ByVal sSerie As String, ByVal sNombreUsuario As String, ByVal sServidorWeb As String, ByVal sIdioma As String, ByVal sUsuarioBackOffice As String, ByVal sPwdBackOffice As String, ByVal userState As Object)
            ' The delegate is built once per proxy instance and reused by every later call to this
            ' operation.
            If (Me.VerificarUsuarioCloudOperationCompleted Is Nothing) Then
                Me.VerificarUsuarioCloudOperationCompleted = AddressOf Me.OnVerificarUsuarioCloudOperationCompleted
            End If
            ' InvokeAsync returns at once. Whether the call succeeds, fails or is cancelled, it
            ' reaches OnVerificarUsuarioCloudOperationCompleted with this userState attached. The
            ' ByRef-style outputs are not written back to these arguments; they travel in the
            ' event arguments instead.
            Me.InvokeAsync("VerificarUsuarioCloud", New Object() {strUsuario, strClave, sSerie, sNombreUsuario, sServidorWeb, sIdioma, sUsuarioBackOffice, sPwdBackOffice}, Me.VerificarUsuarioCloudOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerificarUsuarioCloudOperationCompleted(ByVal arg As Object)
            ' VerificarUsuarioCloudCompletedEvent is the hidden field Visual Basic creates for the
            ' event. It is Nothing while no handler is attached, so in that case the cast and the
            ' new event-argument object are skipped.
            If (Not (Me.VerificarUsuarioCloudCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied across unchanged. A handler
                ' should check Error and Cancelled before reading any result.
                RaiseEvent VerificarUsuarioCloudCompleted(Me, New VerificarUsuarioCloudCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Uses the same document/literal wrapped binding as the other operations; only the action
        ''' and element name change.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AutentificacionUsuario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AutentificacionUsuario(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String, ByRef SessionID As String) As String
            ' SessionID is ByRef, so its current value is sent with the six inputs and may be
            ' replaced by the reply.
            Dim results() As Object = Me.Invoke("AutentificacionUsuario", New Object() {sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave, SessionID})
            ' This reply has two slots: slot 0 is the String result and slot 1 is the returned
            ' SessionID. For example, a reply of {"X", "S2"} sets SessionID to "S2" and returns
            ' "X".
            SessionID = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' SessionID is taken ByVal here; the value returned by the service arrives only through
        ''' EndAutentificacionUsuario.
        ''' </summary>
        Public Function BeginAutentificacionUsuario(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String, ByVal SessionID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AutentificacionUsuario", New Object() {sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave, SessionID}, callback, asyncState)
        End Function
        
        Public Function EndAutentificacionUsuario(ByVal asyncResult As System.IAsyncResult, ByRef SessionID As String) As String
            ' Wait for completion and rethrow any failure before touching the reply slots.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reads the same two-slot layout as the blocking form.
            SessionID = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AutentificacionUsuarioAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String, ByVal SessionID As String)
            ' Delegates to the full overload with no userState.
            Me.AutentificacionUsuarioAsync(sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave, SessionID, Nothing)
        End Sub
        
        Public Overloads Sub AutentificacionUsuarioAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String, ByVal SessionID As String, ByVal userState As Object)
            ' The completion delegate is created once per instance, then shared by all calls to
            ' this operation.
            If (Me.AutentificacionUsuarioOperationCompleted Is Nothing) Then
                Me.AutentificacionUsuarioOperationCompleted = AddressOf Me.OnAutentificacionUsuarioOperationCompleted
            End If
            ' The returned session id is not written back to the SessionID argument here; it is
            ' delivered in AutentificacionUsuarioCompletedEventArgs.
            Me.InvokeAsync("AutentificacionUsuario", New Object() {sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave, SessionID}, Me.AutentificacionUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnAutentificacionUsuarioOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is subscribed to
            ' AutentificacionUsuarioCompleted.
            If (Not (Me.AutentificacionUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the raw completion data in the operation-specific argument type, which is
                ' raised with this proxy as sender.
                RaiseEvent AutentificacionUsuarioCompleted(Me, New AutentificacionUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CerrarSesionAbierta", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CerrarSesionAbierta(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sQuien As String) As Boolean
            ' There are no ByRef parameters, so the reply array carries only the Boolean result in
            ' slot 0.
            Dim results() As Object = Me.Invoke("CerrarSesionAbierta", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sQuien})
            ' CType converts the boxed reply; a Nothing slot would give False.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginCerrarSesionAbierta(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sQuien As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Four inputs, callback and state are passed to BeginInvoke; EndCerrarSesionAbierta
            ' must later receive the returned IAsyncResult.
            Return Me.BeginInvoke("CerrarSesionAbierta", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sQuien}, callback, asyncState)
        End Function
        
        Public Function EndCerrarSesionAbierta(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Waits for the call and rethrows a failed round trip before reading slot 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub CerrarSesionAbiertaAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sQuien As String)
            ' Convenience overload that leaves userState as Nothing.
            Me.CerrarSesionAbiertaAsync(sNumeroDeSerie, sUsuarioMacMail, sSessionID, sQuien, Nothing)
        End Sub
        
        Public Overloads Sub CerrarSesionAbiertaAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sQuien As String, ByVal userState As Object)
            ' The delegate is assigned only while the field is Nothing, so concurrent first calls
            ' may each create one, but they all point to the same handler.
            If (Me.CerrarSesionAbiertaOperationCompleted Is Nothing) Then
                Me.CerrarSesionAbiertaOperationCompleted = AddressOf Me.OnCerrarSesionAbiertaOperationCompleted
            End If
            ' Returns immediately; the Boolean result reaches subscribers through
            ' CerrarSesionAbiertaCompleted.
            Me.InvokeAsync("CerrarSesionAbierta", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sQuien}, Me.CerrarSesionAbiertaOperationCompleted, userState)
        End Sub
        
        Private Sub OnCerrarSesionAbiertaOperationCompleted(ByVal arg As Object)
            ' With no subscriber to CerrarSesionAbiertaCompleted, the completion is dropped
            ' without further work.
            If (Not (Me.CerrarSesionAbiertaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CerrarSesionAbiertaCompleted(Me, New CerrarSesionAbiertaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarSesion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarSesion(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sVendedor As String) As Boolean
            ' As with CerrarSesionAbierta, four strings go out and a single Boolean comes back in
            ' slot 0.
            Dim results() As Object = Me.Invoke("ActualizarSesion", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sVendedor})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginActualizarSesion(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sVendedor As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of ActualizarSesion; the result is available only from
            ' EndActualizarSesion.
            Return Me.BeginInvoke("ActualizarSesion", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sVendedor}, callback, asyncState)
        End Function
        
        Public Function EndActualizarSesion(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Blocks until the reply arrives if called before completion.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ActualizarSesionAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sVendedor As String)
            ' Same as the next overload with userState set to Nothing.
            Me.ActualizarSesionAsync(sNumeroDeSerie, sUsuarioMacMail, sSessionID, sVendedor, Nothing)
        End Sub
        
        Public Overloads Sub ActualizarSesionAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal sVendedor As String, ByVal userState As Object)
            ' Lazily binds OnActualizarSesionOperationCompleted once per proxy instance.
            If (Me.ActualizarSesionOperationCompleted Is Nothing) Then
                Me.ActualizarSesionOperationCompleted = AddressOf Me.OnActualizarSesionOperationCompleted
            End If
            ' The argument array order must match the parameter order of the blocking form,
            ' because both build the same request.
            Me.InvokeAsync("ActualizarSesion", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID, sVendedor}, Me.ActualizarSesionOperationCompleted, userState)
        End Sub
        
        Private Sub OnActualizarSesionOperationCompleted(ByVal arg As Object)
            ' The handler runs only if ActualizarSesionCompleted has at least one subscriber.
            If (Not (Me.ActualizarSesionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarSesionCompleted(Me, New ActualizarSesionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarUserPwdBackOffice", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarUserPwdBackOffice(ByVal sNumeroDeSerie As String, ByVal sUsuario As String, ByVal sClave As String, ByVal sUserBackOffice As String, ByVal sPwdBackOffice As String) As Boolean
            ' Five strings are sent, including the back-office user and password pair; the reply
            ' carries only the Boolean in slot 0.
            Dim results() As Object = Me.Invoke("ActualizarUserPwdBackOffice", New Object() {sNumeroDeSerie, sUsuario, sClave, sUserBackOffice, sPwdBackOffice})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginActualizarUserPwdBackOffice(ByVal sNumeroDeSerie As String, ByVal sUsuario As String, ByVal sClave As String, ByVal sUserBackOffice As String, ByVal sPwdBackOffice As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without waiting; pair it with
            ' EndActualizarUserPwdBackOffice.
            Return Me.BeginInvoke("ActualizarUserPwdBackOffice", New Object() {sNumeroDeSerie, sUsuario, sClave, sUserBackOffice, sPwdBackOffice}, callback, asyncState)
        End Function
        
        Public Function EndActualizarUserPwdBackOffice(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Any error raised during the round trip surfaces here rather than in Begin.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ActualizarUserPwdBackOfficeAsync(ByVal sNumeroDeSerie As String, ByVal sUsuario As String, ByVal sClave As String, ByVal sUserBackOffice As String, ByVal sPwdBackOffice As String)
            ' Forwards with a Nothing userState.
            Me.ActualizarUserPwdBackOfficeAsync(sNumeroDeSerie, sUsuario, sClave, sUserBackOffice, sPwdBackOffice, Nothing)
        End Sub
        
        Public Overloads Sub ActualizarUserPwdBackOfficeAsync(ByVal sNumeroDeSerie As String, ByVal sUsuario As String, ByVal sClave As String, ByVal sUserBackOffice As String, ByVal sPwdBackOffice As String, ByVal userState As Object)
            ' The delegate is cached in its field after the first call.
            If (Me.ActualizarUserPwdBackOfficeOperationCompleted Is Nothing) Then
                Me.ActualizarUserPwdBackOfficeOperationCompleted = AddressOf Me.OnActualizarUserPwdBackOfficeOperationCompleted
            End If
            ' The request sent here is the same one the blocking form builds.
            Me.InvokeAsync("ActualizarUserPwdBackOffice", New Object() {sNumeroDeSerie, sUsuario, sClave, sUserBackOffice, sPwdBackOffice}, Me.ActualizarUserPwdBackOfficeOperationCompleted, userState)
        End Sub
        
        Private Sub OnActualizarUserPwdBackOfficeOperationCompleted(ByVal arg As Object)
            ' Avoids the cast and allocation when ActualizarUserPwdBackOfficeCompleted has no
            ' handlers.
            If (Not (Me.ActualizarUserPwdBackOfficeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarUserPwdBackOfficeCompleted(Me, New ActualizarUserPwdBackOfficeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LiberarSesionAntiguaYCrearNueva", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LiberarSesionAntiguaYCrearNueva(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sTipoAplicacion As String, ByRef sSessionID As String) As Boolean
            ' sSessionID is ByRef, so its incoming value is sent alongside the serial number, user
            ' and application type.
            Dim results() As Object = Me.Invoke("LiberarSesionAntiguaYCrearNueva", New Object() {sNumeroDeSerie, sUsuarioMacMail, sTipoAplicacion, sSessionID})
            ' Reply layout: slot 0 is the Boolean result and slot 1 is the session id written back
            ' to sSessionID. For example, {True, "S9"} leaves sSessionID as "S9" and returns True.
            sSessionID = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginLiberarSesionAntiguaYCrearNueva(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sTipoAplicacion As String, ByVal sSessionID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sSessionID is passed ByVal here; the value returned by the service comes back only
            ' through EndLiberarSesionAntiguaYCrearNueva.
            Return Me.BeginInvoke("LiberarSesionAntiguaYCrearNueva", New Object() {sNumeroDeSerie, sUsuarioMacMail, sTipoAplicacion, sSessionID}, callback, asyncState)
        End Function
        
        Public Function EndLiberarSesionAntiguaYCrearNueva(ByVal asyncResult As System.IAsyncResult, ByRef sSessionID As String) As Boolean
            ' Wait for completion and rethrow any error before reading the two reply slots.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Follows the same slot layout as the blocking form: the session id is in slot 1 and
            ' the result is in slot 0.
            sSessionID = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LiberarSesionAntiguaYCrearNuevaAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sTipoAplicacion As String, ByVal sSessionID As String)
            ' Forwards with no userState.
            Me.LiberarSesionAntiguaYCrearNuevaAsync(sNumeroDeSerie, sUsuarioMacMail, sTipoAplicacion, sSessionID, Nothing)
        End Sub
        
        Public Overloads Sub LiberarSesionAntiguaYCrearNuevaAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sTipoAplicacion As String, ByVal sSessionID As String, ByVal userState As Object)
            ' Creates the completion delegate only on the first asynchronous call through this
            ' instance.
            If (Me.LiberarSesionAntiguaYCrearNuevaOperationCompleted Is Nothing) Then
                Me.LiberarSesionAntiguaYCrearNuevaOperationCompleted = AddressOf Me.OnLiberarSesionAntiguaYCrearNuevaOperationCompleted
            End If
            ' The returned session id is delivered in
            ' LiberarSesionAntiguaYCrearNuevaCompletedEventArgs, not through the sSessionID
            ' argument.
            Me.InvokeAsync("LiberarSesionAntiguaYCrearNueva", New Object() {sNumeroDeSerie, sUsuarioMacMail, sTipoAplicacion, sSessionID}, Me.LiberarSesionAntiguaYCrearNuevaOperationCompleted, userState)
        End Sub
        
        Private Sub OnLiberarSesionAntiguaYCrearNuevaOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is attached to
            ' LiberarSesionAntiguaYCrearNuevaCompleted.
            If (Not (Me.LiberarSesionAntiguaYCrearNuevaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LiberarSesionAntiguaYCrearNuevaCompleted(Me, New LiberarSesionAntiguaYCrearNuevaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SesionActiva", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SesionActiva(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String) As Boolean
            ' Three inputs go out; the reply holds just the Boolean in slot 0.
            Dim results() As Object = Me.Invoke("SesionActiva", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginSesionActiva(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the check without blocking; the answer is read through EndSesionActiva.
            Return Me.BeginInvoke("SesionActiva", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID}, callback, asyncState)
        End Function
        
        Public Function EndSesionActiva(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Blocks until the service answers and rethrows a failed call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SesionActivaAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String)
            ' Uses Nothing as the userState.
            Me.SesionActivaAsync(sNumeroDeSerie, sUsuarioMacMail, sSessionID, Nothing)
        End Sub
        
        Public Overloads Sub SesionActivaAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sSessionID As String, ByVal userState As Object)
            ' The delegate is built once and kept for later calls.
            If (Me.SesionActivaOperationCompleted Is Nothing) Then
                Me.SesionActivaOperationCompleted = AddressOf Me.OnSesionActivaOperationCompleted
            End If
            ' The Boolean answer reaches subscribers through SesionActivaCompleted.
            Me.InvokeAsync("SesionActiva", New Object() {sNumeroDeSerie, sUsuarioMacMail, sSessionID}, Me.SesionActivaOperationCompleted, userState)
        End Sub
        
        Private Sub OnSesionActivaOperationCompleted(ByVal arg As Object)
            ' Skips all work when SesionActivaCompleted has no subscriber.
            If (Not (Me.SesionActivaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SesionActivaCompleted(Me, New SesionActivaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TotalSesionesActivas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TotalSesionesActivas(ByVal sNumeroDeSerie As String, ByVal sTipoAplicacion As String) As System.Data.DataSet
            ' The reply's slot 0 is a DataSet that the XML serializer rebuilds from the response.
            Dim results() As Object = Me.Invoke("TotalSesionesActivas", New Object() {sNumeroDeSerie, sTipoAplicacion})
            ' CType leaves a Nothing slot as Nothing and throws InvalidCastException for any other
            ' type, so callers should allow for a Nothing DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginTotalSesionesActivas(ByVal sNumeroDeSerie As String, ByVal sTipoAplicacion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Two inputs, callback and state are passed on; the DataSet is obtained from
            ' EndTotalSesionesActivas.
            Return Me.BeginInvoke("TotalSesionesActivas", New Object() {sNumeroDeSerie, sTipoAplicacion}, callback, asyncState)
        End Function
        
        Public Function EndTotalSesionesActivas(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            ' Waits for the reply and rethrows any error before the DataSet is cast.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub TotalSesionesActivasAsync(ByVal sNumeroDeSerie As String, ByVal sTipoAplicacion As String)
            ' Forwards to the overload that takes userState, passing Nothing.
            Me.TotalSesionesActivasAsync(sNumeroDeSerie, sTipoAplicacion, Nothing)
        End Sub
        
        Public Overloads Sub TotalSesionesActivasAsync(ByVal sNumeroDeSerie As String, ByVal sTipoAplicacion As String, ByVal userState As Object)
            ' The completion delegate is cached after its first creation.
            If (Me.TotalSesionesActivasOperationCompleted Is Nothing) Then
                Me.TotalSesionesActivasOperationCompleted = AddressOf Me.OnTotalSesionesActivasOperationCompleted
            End If
            ' Returns at once; the DataSet is delivered through TotalSesionesActivasCompleted.
            Me.InvokeAsync("TotalSesionesActivas", New Object() {sNumeroDeSerie, sTipoAplicacion}, Me.TotalSesionesActivasOperationCompleted, userState)
        End Sub
        
        Private Sub OnTotalSesionesActivasOperationCompleted(ByVal arg As Object)
            ' The event arguments are built and raised only when TotalSesionesActivasCompleted has
            ' a handler.
            If (Not (Me.TotalSesionesActivasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TotalSesionesActivasCompleted(Me, New TotalSesionesActivasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
