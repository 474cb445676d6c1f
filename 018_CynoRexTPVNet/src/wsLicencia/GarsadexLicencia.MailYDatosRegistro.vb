' Client-side proxy for a remote SOAP web service that sends mail, records an agent's last run
' result, updates registration data and reads single registration fields by serial number. Each
' remote operation is offered three ways: a blocking call through Invoke, a Begin/End pair
' following the IAsyncResult pattern, and Async overloads that report back through a Completed
' event. The Async overloads build one callback delegate per operation on first use and keep it in
' a field of this partial class. That callback repackages the library's InvokeCompletedEventArgs
' into the operation's own event arguments. A Begin call must be finished by the matching End call
' with the same IAsyncResult to obtain the reply or the error.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsLicencia
    
    Partial Public Class VgeLicencia
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Blocking call of the EnviarMail operation. The attribute sets the SOAP action and sends
        ''' the seven arguments as literal child elements of a wrapper element in the stated
        ''' namespace. Parameter names and order are therefore part of the wire contract, and
        ''' renaming or reordering them changes the message the server receives. A SOAP fault
        ''' surfaces as an exception thrown by Invoke, not as a returned string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarMail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarMail(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String) As String
            ' Invoke looks up this method's metadata by the name in the string, so it must match
            ' the method name exactly. The object array is serialized by position and must list
            ' the arguments in parameter order.
            Dim results() As Object = Me.Invoke("EnviarMail", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje})
            ' Index 0 of the results holds the operation's return value.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs once the reply arrives, and
        ''' asyncState is exposed through the returned IAsyncResult for the caller's own
        ''' bookkeeping.
        ''' </summary>
        Public Function BeginEnviarMail(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EnviarMail", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Accepts only the IAsyncResult returned by BeginEnviarMail. EndInvoke waits if the call
        ''' is still running, and transport or SOAP errors are thrown here rather than from the
        ''' Begin call.
        ''' </summary>
        Public Function EndEnviarMail(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as the user state, so handlers of EnviarMailCompleted see Nothing
        ''' in UserState.
        ''' </summary>
        Public Overloads Sub EnviarMailAsync(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String)
            Me.EnviarMailAsync(sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start: the reply is delivered through the EnviarMailCompleted event instead
        ''' of a return value, and the method returns as soon as the request is queued.
        ''' </summary>
        Public Overloads Sub EnviarMailAsync(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal userState As Object)
            ' The callback delegate is created only once per proxy instance and then reused by
            ' every later EnviarMailAsync call.
            If (Me.EnviarMailOperationCompleted Is Nothing) Then
                Me.EnviarMailOperationCompleted = AddressOf Me.OnEnviarMailOperationCompleted
            End If
            ' userState travels with the request and comes back in the completion arguments,
            ' letting a handler tell which call a reply belongs to when several are pending.
            Me.InvokeAsync("EnviarMail", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje}, Me.EnviarMailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback passed to InvokeAsync. The event-based model delivers it through the
        ''' synchronization context captured when the call started, so in a forms application it
        ''' runs on the starting UI thread.
        ''' </summary>
        Private Sub OnEnviarMailOperationCompleted(ByVal arg As Object)
            ' EnviarMailCompletedEvent is the hidden delegate field VB creates for the event. It
            ' is Nothing while no handler is attached, and in that case the reply is dropped
            ' without building event arguments.
            If (Not (Me.EnviarMailCompletedEvent) Is Nothing) Then
                ' The library hands this callback an InvokeCompletedEventArgs, which is why the
                ' Object argument can be cast back to that type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. The reply is
                ' not unpacked here, so handlers receive the raw results together with the error
                ' flag and can test it first.
                RaiseEvent EnviarMailCompleted(Me, New EnviarMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call of EnviarMailCliente, with the same mail fields as EnviarMail plus two
        ''' attachment names and the SMTP server, user, password and port. All of these are sent as
        ''' elements of the SOAP body.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarMailCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarMailCliente(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal sNombreAdjuntoFtp As String, ByVal sNombreAdjuntoCliente As String, ByVal sSMTP As String, ByVal sSMTPUsuario As String, ByVal sSMTPPwd As String, ByVal iPuertoSMTP As Integer) As String
            ' The thirteen entries mirror the parameter list, with iPuertoSMTP last as a boxed
            ' Integer. For example, a port of 587 is written as the element text 587.
            Dim results() As Object = Me.Invoke("EnviarMailCliente", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje, sNombreAdjuntoFtp, sNombreAdjuntoCliente, sSMTP, sSMTPUsuario, sSMTPPwd, iPuertoSMTP})
            ' The server's string reply is taken from the first results slot.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of EnviarMailCliente; callback and asyncState behave as in
        ''' BeginEnviarMail.
        ''' </summary>
        Public Function BeginEnviarMailCliente(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal sNombreAdjuntoFtp As String, ByVal sNombreAdjuntoCliente As String, ByVal sSMTP As String, ByVal sSMTPUsuario As String, ByVal sSMTPPwd As String, ByVal iPuertoSMTP As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EnviarMailCliente", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje, sNombreAdjuntoFtp, sNombreAdjuntoCliente, sSMTP, sSMTPUsuario, sSMTPPwd, iPuertoSMTP}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs with BeginEnviarMailCliente; waits for completion if needed and throws any failure
        ''' of the call.
        ''' </summary>
        Public Function EndEnviarMailCliente(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Overload without user state; completion handlers receive Nothing as UserState.
        ''' </summary>
        Public Overloads Sub EnviarMailClienteAsync(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal sNombreAdjuntoFtp As String, ByVal sNombreAdjuntoCliente As String, ByVal sSMTP As String, ByVal sSMTPUsuario As String, ByVal sSMTPPwd As String, ByVal iPuertoSMTP As Integer)
            Me.EnviarMailClienteAsync(sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje, sNombreAdjuntoFtp, sNombreAdjuntoCliente, sSMTP, sSMTPUsuario, sSMTPPwd, iPuertoSMTP, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through the EnviarMailClienteCompleted event.
        ''' </summary>
        Public Overloads Sub EnviarMailClienteAsync(ByVal sAsunto As String, ByVal sBody As String, ByVal sPara As String, ByVal sParaCC As String, ByVal sParaCO As String, ByVal sMailDe As String, ByVal sTituloMensaje As String, ByVal sNombreAdjuntoFtp As String, ByVal sNombreAdjuntoCliente As String, ByVal sSMTP As String, ByVal sSMTPUsuario As String, ByVal sSMTPPwd As String, ByVal iPuertoSMTP As Integer, ByVal userState As Object)
            ' Lazily creates the shared callback, as the other Async operations do.
            If (Me.EnviarMailClienteOperationCompleted Is Nothing) Then
                Me.EnviarMailClienteOperationCompleted = AddressOf Me.OnEnviarMailClienteOperationCompleted
            End If
            ' The argument array here must stay in step with the synchronous and Begin versions,
            ' because all three serialize the same operation.
            Me.InvokeAsync("EnviarMailCliente", New Object() {sAsunto, sBody, sPara, sParaCC, sParaCO, sMailDe, sTituloMensaje, sNombreAdjuntoFtp, sNombreAdjuntoCliente, sSMTP, sSMTPUsuario, sSMTPPwd, iPuertoSMTP}, Me.EnviarMailClienteOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the EnviarMailCliente request finishes, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Private Sub OnEnviarMailClienteOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when nobody listens to EnviarMailClienteCompleted.
            If (Not (Me.EnviarMailClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded so a handler can check them before reading the
                ' result.
                RaiseEvent EnviarMailClienteCompleted(Me, New EnviarMailClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call of UltimaEjecucionAgent, which sends a serial number and an integer result
        ''' code and gets a Boolean reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UltimaEjecucionAgent", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UltimaEjecucionAgent(ByVal sNumeroDeSerie As String, ByVal iResultado As Integer) As Boolean
            ' The Integer is boxed into the Object array; for example, iResultado 0 is written as
            ' the element text 0.
            Dim results() As Object = Me.Invoke("UltimaEjecucionAgent", New Object() {sNumeroDeSerie, iResultado})
            ' If results(0) is Nothing, VB converts it to False, so a missing value reads the same
            ' as a false reply.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of UltimaEjecucionAgent; the call is finished with
        ''' EndUltimaEjecucionAgent.
        ''' </summary>
        Public Function BeginUltimaEjecucionAgent(ByVal sNumeroDeSerie As String, ByVal iResultado As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UltimaEjecucionAgent", New Object() {sNumeroDeSerie, iResultado}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginUltimaEjecucionAgent.
        ''' </summary>
        Public Function EndUltimaEjecucionAgent(ByVal asyncResult As System.IAsyncResult) As Boolean
            ' Waits if the call is still running and throws any error from it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same Boolean conversion as the blocking version, including False for Nothing.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Forwards with no user state.
        ''' </summary>
        Public Overloads Sub UltimaEjecucionAgentAsync(ByVal sNumeroDeSerie As String, ByVal iResultado As Integer)
            Me.UltimaEjecucionAgentAsync(sNumeroDeSerie, iResultado, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start; the Boolean arrives through UltimaEjecucionAgentCompleted.
        ''' </summary>
        Public Overloads Sub UltimaEjecucionAgentAsync(ByVal sNumeroDeSerie As String, ByVal iResultado As Integer, ByVal userState As Object)
            ' The delegate field is filled on first use and reused afterwards.
            If (Me.UltimaEjecucionAgentOperationCompleted Is Nothing) Then
                Me.UltimaEjecucionAgentOperationCompleted = AddressOf Me.OnUltimaEjecucionAgentOperationCompleted
            End If
            ' userState is returned untouched in the completion arguments.
            Me.InvokeAsync("UltimaEjecucionAgent", New Object() {sNumeroDeSerie, iResultado}, Me.UltimaEjecucionAgentOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for UltimaEjecucionAgent.
        ''' </summary>
        Private Sub OnUltimaEjecucionAgentOperationCompleted(ByVal arg As Object)
            ' Raises nothing when no handler is attached.
            If (Not (Me.UltimaEjecucionAgentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The reply is passed on as the raw results array together with the error and
                ' cancel flags.
                RaiseEvent UltimaEjecucionAgentCompleted(Me, New UltimaEjecucionAgentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call of ActualizarDatosRegistro, which sends the serial number and thirteen
        ''' registration fields and gets a Boolean reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarDatosRegistro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ActualizarDatosRegistro(ByVal sNumeroDeSerie As String, ByVal sEmpresa As String, ByVal sUsuario As String, ByVal sDomicilio As String, ByVal sCodigoPostal As String, ByVal sPoblacion As String, ByVal sTelefono As String, ByVal sFax As String, ByVal sEmail As String, ByVal sTipoNegocio As String, ByVal sPersonaContacto As String, ByVal sCIF As String, ByVal sDistribuidorCliente As String, ByVal sDistribuidorContrato As String) As Boolean
            ' All fourteen arguments are strings, so swapping two of them would still compile and
            ' serialize, but each value would then be sent under the other's element name. The
            ' order must match the parameter list exactly.
            Dim results() As Object = Me.Invoke("ActualizarDatosRegistro", New Object() {sNumeroDeSerie, sEmpresa, sUsuario, sDomicilio, sCodigoPostal, sPoblacion, sTelefono, sFax, sEmail, sTipoNegocio, sPersonaContacto, sCIF, sDistribuidorCliente, sDistribuidorContrato})
            ' A Nothing result converts to False under VB's conversion rules.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Asynchronous start that carries the same fourteen strings; finish it with
        ''' EndActualizarDatosRegistro.
        ''' </summary>
        Public Function BeginActualizarDatosRegistro(ByVal sNumeroDeSerie As String, ByVal sEmpresa As String, ByVal sUsuario As String, ByVal sDomicilio As String, ByVal sCodigoPostal As String, ByVal sPoblacion As String, ByVal sTelefono As String, ByVal sFax As String, ByVal sEmail As String, ByVal sTipoNegocio As String, ByVal sPersonaContacto As String, ByVal sCIF As String, ByVal sDistribuidorCliente As String, ByVal sDistribuidorContrato As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActualizarDatosRegistro", New Object() {sNumeroDeSerie, sEmpresa, sUsuario, sDomicilio, sCodigoPostal, sPoblacion, sTelefono, sFax, sEmail, sTipoNegocio, sPersonaContacto, sCIF, sDistribuidorCliente, sDistribuidorContrato}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the Begin call to finish and throws any failure from it.
        ''' </summary>
        Public Function EndActualizarDatosRegistro(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Forwards to the full overload with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub ActualizarDatosRegistroAsync(ByVal sNumeroDeSerie As String, ByVal sEmpresa As String, ByVal sUsuario As String, ByVal sDomicilio As String, ByVal sCodigoPostal As String, ByVal sPoblacion As String, ByVal sTelefono As String, ByVal sFax As String, ByVal sEmail As String, ByVal sTipoNegocio As String, ByVal sPersonaContacto As String, ByVal sCIF As String, ByVal sDistribuidorCliente As String, ByVal sDistribuidorContrato As String)
            Me.ActualizarDatosRegistroAsync(sNumeroDeSerie, sEmpresa, sUsuario, sDomicilio, sCodigoPostal, sPoblacion, sTelefono, sFax, sEmail, sTipoNegocio, sPersonaContacto, sCIF, sDistribuidorCliente, sDistribuidorContrato, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based start; the result comes back through ActualizarDatosRegistroCompleted.
        ''' </summary>
        Public Overloads Sub ActualizarDatosRegistroAsync(ByVal sNumeroDeSerie As String, ByVal sEmpresa As String, ByVal sUsuario As String, ByVal sDomicilio As String, ByVal sCodigoPostal As String, ByVal sPoblacion As String, ByVal sTelefono As String, ByVal sFax As String, ByVal sEmail As String, ByVal sTipoNegocio As String, ByVal sPersonaContacto As String, ByVal sCIF As String, ByVal sDistribuidorCliente As String, ByVal sDistribuidorContrato As String, ByVal userState As Object)
            ' The delegate is built only when the field is still Nothing.
            If (Me.ActualizarDatosRegistroOperationCompleted Is Nothing) Then
                Me.ActualizarDatosRegistroOperationCompleted = AddressOf Me.OnActualizarDatosRegistroOperationCompleted
            End If
            ' The array must match the one in the blocking and Begin versions, entry for entry.
            Me.InvokeAsync("ActualizarDatosRegistro", New Object() {sNumeroDeSerie, sEmpresa, sUsuario, sDomicilio, sCodigoPostal, sPoblacion, sTelefono, sFax, sEmail, sTipoNegocio, sPersonaContacto, sCIF, sDistribuidorCliente, sDistribuidorContrato}, Me.ActualizarDatosRegistroOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for ActualizarDatosRegistro.
        ''' </summary>
        Private Sub OnActualizarDatosRegistroOperationCompleted(ByVal arg As Object)
            ' Returns without doing anything when no handler is attached.
            If (Not (Me.ActualizarDatosRegistroCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the library's results, error, cancel flag and user state in the
                ' operation's own arguments.
                RaiseEvent ActualizarDatosRegistroCompleted(Me, New ActualizarDatosRegistroCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup of Domicilio by serial number. CodigoPostal, Poblacion, Telefono, Fax
        ''' and Email below follow the same one-string-in, one-string-out pattern.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Domicilio", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Domicilio(ByVal sNumeroDeSerie As String) As String
            ' The single-element array holds only the serial number.
            Dim results() As Object = Me.Invoke("Domicilio", New Object() {sNumeroDeSerie})
            ' The reply string is read from the first slot.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous Domicilio lookup; finish it with EndDomicilio.
        ''' </summary>
        Public Function BeginDomicilio(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Domicilio", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Accepts the IAsyncResult from BeginDomicilio and throws any error from that call.
        ''' </summary>
        Public Function EndDomicilio(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as the user state.
        ''' </summary>
        Public Overloads Sub DomicilioAsync(ByVal sNumeroDeSerie As String)
            Me.DomicilioAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        ''' <summary>
        ''' The reply arrives through DomicilioCompleted.
        ''' </summary>
        Public Overloads Sub DomicilioAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' The callback is created once and then reused.
            If (Me.DomicilioOperationCompleted Is Nothing) Then
                Me.DomicilioOperationCompleted = AddressOf Me.OnDomicilioOperationCompleted
            End If
            ' userState lets a handler match replies when several lookups are pending at the same
            ' time.
            Me.InvokeAsync("Domicilio", New Object() {sNumeroDeSerie}, Me.DomicilioOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for Domicilio.
        ''' </summary>
        Private Sub OnDomicilioOperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is attached.
            If (Not (Me.DomicilioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards results, error, cancel flag and user state.
                RaiseEvent DomicilioCompleted(Me, New DomicilioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup of CodigoPostal for a serial number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CodigoPostal", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CodigoPostal(ByVal sNumeroDeSerie As String) As String
            ' The operation name string must match this method's name for Invoke to find its
            ' metadata.
            Dim results() As Object = Me.Invoke("CodigoPostal", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous CodigoPostal lookup; finish it with EndCodigoPostal.
        ''' </summary>
        Public Function BeginCodigoPostal(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CodigoPostal", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Throws here if the call failed.
        ''' </summary>
        Public Function EndCodigoPostal(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with no user state.
        ''' </summary>
        Public Overloads Sub CodigoPostalAsync(ByVal sNumeroDeSerie As String)
            Me.CodigoPostalAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through CodigoPostalCompleted.
        ''' </summary>
        Public Overloads Sub CodigoPostalAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Lazy, one-time creation of the callback delegate.
            If (Me.CodigoPostalOperationCompleted Is Nothing) Then
                Me.CodigoPostalOperationCompleted = AddressOf Me.OnCodigoPostalOperationCompleted
            End If
            Me.InvokeAsync("CodigoPostal", New Object() {sNumeroDeSerie}, Me.CodigoPostalOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for CodigoPostal.
        ''' </summary>
        Private Sub OnCodigoPostalOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.CodigoPostalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw completion data on to handlers.
                RaiseEvent CodigoPostalCompleted(Me, New CodigoPostalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup of Poblacion for a serial number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Poblacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Poblacion(ByVal sNumeroDeSerie As String) As String
            ' The serial number is the only argument sent.
            Dim results() As Object = Me.Invoke("Poblacion", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous Poblacion lookup; finish it with EndPoblacion.
        ''' </summary>
        Public Function BeginPoblacion(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Poblacion", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginPoblacion.
        ''' </summary>
        Public Function EndPoblacion(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with no user state.
        ''' </summary>
        Public Overloads Sub PoblacionAsync(ByVal sNumeroDeSerie As String)
            Me.PoblacionAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through PoblacionCompleted.
        ''' </summary>
        Public Overloads Sub PoblacionAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Reuses the delegate once it has been created.
            If (Me.PoblacionOperationCompleted Is Nothing) Then
                Me.PoblacionOperationCompleted = AddressOf Me.OnPoblacionOperationCompleted
            End If
            Me.InvokeAsync("Poblacion", New Object() {sNumeroDeSerie}, Me.PoblacionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for Poblacion.
        ''' </summary>
        Private Sub OnPoblacionOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.PoblacionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion data.
                RaiseEvent PoblacionCompleted(Me, New PoblacionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup of Telefono for a serial number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Telefono", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Telefono(ByVal sNumeroDeSerie As String) As String
            ' The serial number is the only argument sent.
            Dim results() As Object = Me.Invoke("Telefono", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous Telefono lookup; finish it with EndTelefono.
        ''' </summary>
        Public Function BeginTelefono(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Telefono", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Throws any error from the Begin call.
        ''' </summary>
        Public Function EndTelefono(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with no user state.
        ''' </summary>
        Public Overloads Sub TelefonoAsync(ByVal sNumeroDeSerie As String)
            Me.TelefonoAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through TelefonoCompleted.
        ''' </summary>
        Public Overloads Sub TelefonoAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Creates the callback on first use only.
            If (Me.TelefonoOperationCompleted Is Nothing) Then
                Me.TelefonoOperationCompleted = AddressOf Me.OnTelefonoOperationCompleted
            End If
            Me.InvokeAsync("Telefono", New Object() {sNumeroDeSerie}, Me.TelefonoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for Telefono.
        ''' </summary>
        Private Sub OnTelefonoOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.TelefonoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion data.
                RaiseEvent TelefonoCompleted(Me, New TelefonoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup of Fax for a serial number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Fax", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Fax(ByVal sNumeroDeSerie As String) As String
            ' The serial number is the only argument sent.
            Dim results() As Object = Me.Invoke("Fax", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous Fax lookup; finish it with EndFax.
        ''' </summary>
        Public Function BeginFax(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Fax", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Accepts only the IAsyncResult from BeginFax.
        ''' </summary>
        Public Function EndFax(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with no user state.
        ''' </summary>
        Public Overloads Sub FaxAsync(ByVal sNumeroDeSerie As String)
            Me.FaxAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reports through FaxCompleted.
        ''' </summary>
        Public Overloads Sub FaxAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Creates the callback on first use only.
            If (Me.FaxOperationCompleted Is Nothing) Then
                Me.FaxOperationCompleted = AddressOf Me.OnFaxOperationCompleted
            End If
            Me.InvokeAsync("Fax", New Object() {sNumeroDeSerie}, Me.FaxOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for Fax.
        ''' </summary>
        Private Sub OnFaxOperationCompleted(ByVal arg As Object)
            ' Skipped when no handler is attached.
            If (Not (Me.FaxCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the completion data.
                RaiseEvent FaxCompleted(Me, New FaxCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking lookup of Email for a serial number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Email", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Email(ByVal sNumeroDeSerie As String) As String
            ' The serial number is the only argument sent.
            Dim results() As Object = Me.Invoke("Email", New Object() {sNumeroDeSerie})
            ' The reply string comes from the first slot of the results.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Asynchronous Email lookup; finish it with EndEmail.
        ''' </summary>
        Public Function BeginEmail(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Email", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Waits for the Begin call if needed and throws any error from it.
        ''' </summary>
        Public Function EndEmail(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the event-based Email lookup without a user state.
        ''' </summary>
        Public Overloads Sub EmailAsync(ByVal sNumeroDeSerie As String)
            ' Passes Nothing as the user state, so completion handlers see Nothing in UserState.
            Me.EmailAsync(sNumeroDeSerie, Nothing)
        End Sub
        
    End Class
    
End Namespace
