' Exposes a remote licensing SOAP service as ordinary methods on a client proxy. Almost every
' operation takes a serial-number string. Each operation comes in three shapes that all reach the
' same wire call: a blocking function that calls Invoke and casts the first reply element, a
' Begin/End pair over BeginInvoke and EndInvoke, and an event-based Async method that gives
' InvokeAsync a per-operation callback. That callback raises the matching Completed event, so
' callers must subscribe before calling an Async method. The operation name strings must match the
' attributed synchronous method names, because the base class finds each SOAP binding by that
' name.
Namespace wsLicencia
Partial Public Class VgeLicencia
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    '''<remarks/>
    Public Overloads Sub MensajeUsuarioAsync(ByVal sNumeroDeSerie As String)
        ' Passing Nothing means the completion event reports Nothing as UserState, so overlapping
        ' MensajeUsuario calls made this way cannot be told apart in the handler.
        Me.MensajeUsuarioAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub MensajeUsuarioAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        ' The callback delegate is created on the first Async call for this proxy instance and
        ' reused afterwards, so later calls don't allocate a new delegate each time.
        If (Me.MensajeUsuarioOperationCompleted Is Nothing) Then
            Me.MensajeUsuarioOperationCompleted = AddressOf Me.OnMensajeUsuarioOperationCompleted
        End If
        ' InvokeAsync returns at once. Success, failure and cancellation all come back through the
        ' callback set above, posted to the synchronization context captured at this call, which
        ' in a UI application is the calling thread.
        Me.InvokeAsync("MensajeUsuario", New Object() {sNumeroDeSerie}, Me.MensajeUsuarioOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Runs when a MensajeUsuario request started by InvokeAsync finishes. It repackages the base
    ''' class's generic completion arguments as the operation-specific event arguments.
    ''' </summary>
    Private Sub OnMensajeUsuarioOperationCompleted(ByVal arg As Object)
        ' Testing the event's backing field skips all work when nobody has subscribed. In that
        ' case the reply and any error are dropped without notice, so a handler has to be attached
        ' before MensajeUsuarioAsync is called.
        If (Not (Me.MensajeUsuarioCompletedEvent) Is Nothing) Then
            ' InvokeAsync hands this callback an InvokeCompletedEventArgs, which is why the cast
            ' from Object holds.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The whole Results array is passed on together with Error, Cancelled and the caller's
            ' UserState, unchanged.
            RaiseEvent MensajeUsuarioCompleted(Me, New MensajeUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ContratoVigente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function ContratoVigente(ByVal sNumeroDeSerie As String) As Boolean
        ' Invoke sends sNumeroDeSerie as the only child of a wrapped, literal ContratoVigente
        ' request element and blocks until the reply arrives. A SOAP fault or a transport failure
        ' is thrown here instead of returning a value.
        Dim results() As Object = Me.Invoke("ContratoVigente", New Object() {sNumeroDeSerie})
        ' Element 0 of the reply array is the operation's return value. If it is Nothing, CType
        ' yields False, so a missing value looks the same as a real False.
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Function BeginContratoVigente(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' Starts the same request as ContratoVigente without blocking. The callback is invoked
        ' when the request completes, and asyncState is carried on the returned IAsyncResult for
        ' the caller to recover.
        Return Me.BeginInvoke("ContratoVigente", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndContratoVigente(ByVal asyncResult As System.IAsyncResult) As Boolean
        ' EndInvoke waits if the request is still running and rethrows any fault or transport
        ' error from it. The outcome of a Begin call is known only once this is called with that
        ' call's IAsyncResult.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Same conversion as the blocking version: a Nothing element becomes False.
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Overloads Sub ContratoVigenteAsync(ByVal sNumeroDeSerie As String)
        ' Nothing is supplied as user state, so the completion event carries no caller token.
        Me.ContratoVigenteAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub ContratoVigenteAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        ' Lazily built once per instance, like the other operations' callbacks, and shared by
        ' every ContratoVigente Async call on this proxy.
        If (Me.ContratoVigenteOperationCompleted Is Nothing) Then
            Me.ContratoVigenteOperationCompleted = AddressOf Me.OnContratoVigenteOperationCompleted
        End If
        ' The single-element object array must match the parameter list of the attributed
        ' ContratoVigente method, because the base class serializes values by position.
        Me.InvokeAsync("ContratoVigente", New Object() {sNumeroDeSerie}, Me.ContratoVigenteOperationCompleted, userState)
    End Sub

    Private Sub OnContratoVigenteOperationCompleted(ByVal arg As Object)
        ' With no handler attached, the Boolean reply and any error from ContratoVigenteAsync are
        ' discarded.
        If (Not (Me.ContratoVigenteCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The ContratoVigente event arguments receive the raw reply array, not an already
            ' converted Boolean.
            RaiseEvent ContratoVigenteCompleted(Me, New ContratoVigenteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Bloqueada", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Bloqueada(ByVal sNumeroDeSerie As String) As Boolean
        ' Blocking call with the same wire shape as ContratoVigente, addressed through the
        ' Bloqueada SOAPAction and request element.
        Dim results() As Object = Me.Invoke("Bloqueada", New Object() {sNumeroDeSerie})
        ' A Nothing reply element converts to False here as well.
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Function BeginBloqueada(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Bloqueada", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndBloqueada(ByVal asyncResult As System.IAsyncResult) As Boolean
        ' Rethrows any failure of the Bloqueada request begun with this IAsyncResult.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Boolean)
    End Function

    '''<remarks/>
    Public Overloads Sub BloqueadaAsync(ByVal sNumeroDeSerie As String)
        Me.BloqueadaAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub BloqueadaAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.BloqueadaOperationCompleted Is Nothing) Then
            Me.BloqueadaOperationCompleted = AddressOf Me.OnBloqueadaOperationCompleted
        End If
        ' The completion for this request goes only to OnBloqueadaOperationCompleted, never to the
        ' handlers of other operations.
        Me.InvokeAsync("Bloqueada", New Object() {sNumeroDeSerie}, Me.BloqueadaOperationCompleted, userState)
    End Sub

    Private Sub OnBloqueadaOperationCompleted(ByVal arg As Object)
        ' When the event has no subscribers, a Bloqueada reply started through BloqueadaAsync is
        ' lost.
        If (Not (Me.BloqueadaCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent BloqueadaCompleted(Me, New BloqueadaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UsuariosTPV", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UsuariosTPV(ByVal sNumeroDeSerie As String) As Integer
        ' Blocks until the UsuariosTPV reply arrives, or throws on a fault or connection error.
        Dim results() As Object = Me.Invoke("UsuariosTPV", New Object() {sNumeroDeSerie})
        ' CType turns a Nothing element into 0, so an absent value cannot be told apart from a
        ' returned 0.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginUsuariosTPV(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UsuariosTPV", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndUsuariosTPV(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Same Integer conversion as the blocking call, applied after EndInvoke has rethrown any
        ' error.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Overloads Sub UsuariosTPVAsync(ByVal sNumeroDeSerie As String)
        Me.UsuariosTPVAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub UsuariosTPVAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.UsuariosTPVOperationCompleted Is Nothing) Then
            Me.UsuariosTPVOperationCompleted = AddressOf Me.OnUsuariosTPVOperationCompleted
        End If
        ' userState is handed back unchanged in the completion event, so a caller running several
        ' UsuariosTPV requests at once can match each reply to its request.
        Me.InvokeAsync("UsuariosTPV", New Object() {sNumeroDeSerie}, Me.UsuariosTPVOperationCompleted, userState)
    End Sub

    Private Sub OnUsuariosTPVOperationCompleted(ByVal arg As Object)
        If (Not (Me.UsuariosTPVCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent UsuariosTPVCompleted(Me, New UsuariosTPVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UsuariosRS", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function UsuariosRS(ByVal sNumeroDeSerie As String) As Integer
        ' Same Integer-returning pattern as UsuariosTPV, sent as the UsuariosRS operation.
        Dim results() As Object = Me.Invoke("UsuariosRS", New Object() {sNumeroDeSerie})
        ' A Nothing element becomes 0 here too.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginUsuariosRS(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("UsuariosRS", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndUsuariosRS(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' EndInvoke must be given the IAsyncResult returned by BeginUsuariosRS for this request.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Overloads Sub UsuariosRSAsync(ByVal sNumeroDeSerie As String)
        Me.UsuariosRSAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub UsuariosRSAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.UsuariosRSOperationCompleted Is Nothing) Then
            Me.UsuariosRSOperationCompleted = AddressOf Me.OnUsuariosRSOperationCompleted
        End If
        Me.InvokeAsync("UsuariosRS", New Object() {sNumeroDeSerie}, Me.UsuariosRSOperationCompleted, userState)
    End Sub

    Private Sub OnUsuariosRSOperationCompleted(ByVal arg As Object)
        ' Without a subscriber the UsuariosRS result is dropped.
        If (Not (Me.UsuariosRSCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent UsuariosRSCompleted(Me, New UsuariosRSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Usuarios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Usuarios(ByVal sNumeroDeSerie As String) As Integer
        ' Sends the serial number as the Usuarios operation and blocks for the Integer reply.
        Dim results() As Object = Me.Invoke("Usuarios", New Object() {sNumeroDeSerie})
        ' A Nothing element converts to 0.
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Function BeginUsuarios(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Usuarios", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndUsuarios(ByVal asyncResult As System.IAsyncResult) As Integer
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), Integer)
    End Function

    '''<remarks/>
    Public Overloads Sub UsuariosAsync(ByVal sNumeroDeSerie As String)
        Me.UsuariosAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub UsuariosAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.UsuariosOperationCompleted Is Nothing) Then
            Me.UsuariosOperationCompleted = AddressOf Me.OnUsuariosOperationCompleted
        End If
        ' Completion for this call is routed only through OnUsuariosOperationCompleted.
        Me.InvokeAsync("Usuarios", New Object() {sNumeroDeSerie}, Me.UsuariosOperationCompleted, userState)
    End Sub

    Private Sub OnUsuariosOperationCompleted(ByVal arg As Object)
        If (Not (Me.UsuariosCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent UsuariosCompleted(Me, New UsuariosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Empresa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Empresa(ByVal sNumeroDeSerie As String) As String
        ' Blocks for the Empresa reply and throws on a SOAP fault or transport error.
        Dim results() As Object = Me.Invoke("Empresa", New Object() {sNumeroDeSerie})
        ' For a String result CType keeps Nothing as Nothing, so callers must handle Nothing as
        ' well as an empty string.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Function BeginEmpresa(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Empresa", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndEmpresa(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' As in the blocking call, the String can be Nothing.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Overloads Sub EmpresaAsync(ByVal sNumeroDeSerie As String)
        Me.EmpresaAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub EmpresaAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.EmpresaOperationCompleted Is Nothing) Then
            Me.EmpresaOperationCompleted = AddressOf Me.OnEmpresaOperationCompleted
        End If
        Me.InvokeAsync("Empresa", New Object() {sNumeroDeSerie}, Me.EmpresaOperationCompleted, userState)
    End Sub

    Private Sub OnEmpresaOperationCompleted(ByVal arg As Object)
        ' When no handler is attached, the Empresa reply and any error are dropped.
        If (Not (Me.EmpresaCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent EmpresaCompleted(Me, New EmpresaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Usuario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Usuario(ByVal sNumeroDeSerie As String) As String
        ' Same String-returning shape as Empresa, sent as the Usuario operation.
        Dim results() As Object = Me.Invoke("Usuario", New Object() {sNumeroDeSerie})
        ' A Nothing element stays Nothing.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Function BeginUsuario(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Usuario", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndUsuario(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Overloads Sub UsuarioAsync(ByVal sNumeroDeSerie As String)
        Me.UsuarioAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub UsuarioAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.UsuarioOperationCompleted Is Nothing) Then
            Me.UsuarioOperationCompleted = AddressOf Me.OnUsuarioOperationCompleted
        End If
        ' The serial number is the only payload, and userState travels back unchanged in the
        ' completion event.
        Me.InvokeAsync("Usuario", New Object() {sNumeroDeSerie}, Me.UsuarioOperationCompleted, userState)
    End Sub

    Private Sub OnUsuarioOperationCompleted(ByVal arg As Object)
        If (Not (Me.UsuarioCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent UsuarioCompleted(Me, New UsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/NumeroRegistro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function NumeroRegistro(ByVal sNumeroDeSerie As String) As String
        ' Blocks for the NumeroRegistro String reply.
        Dim results() As Object = Me.Invoke("NumeroRegistro", New Object() {sNumeroDeSerie})
        ' A Nothing element stays Nothing rather than becoming an empty string.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Function BeginNumeroRegistro(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("NumeroRegistro", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndNumeroRegistro(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Any failure of the request begun with this IAsyncResult surfaces here, not in
        ' BeginNumeroRegistro.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Overloads Sub NumeroRegistroAsync(ByVal sNumeroDeSerie As String)
        Me.NumeroRegistroAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub NumeroRegistroAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.NumeroRegistroOperationCompleted Is Nothing) Then
            Me.NumeroRegistroOperationCompleted = AddressOf Me.OnNumeroRegistroOperationCompleted
        End If
        Me.InvokeAsync("NumeroRegistro", New Object() {sNumeroDeSerie}, Me.NumeroRegistroOperationCompleted, userState)
    End Sub

    Private Sub OnNumeroRegistroOperationCompleted(ByVal arg As Object)
        If (Not (Me.NumeroRegistroCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent NumeroRegistroCompleted(Me, New NumeroRegistroCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Clave", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function Clave(ByVal sNumeroDeSerie As String) As String
        ' Blocks for the Clave String reply. A fault or connection failure throws here.
        Dim results() As Object = Me.Invoke("Clave", New Object() {sNumeroDeSerie})
        ' A Nothing element stays Nothing.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Function BeginClave(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("Clave", New Object() {sNumeroDeSerie}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndClave(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Overloads Sub ClaveAsync(ByVal sNumeroDeSerie As String)
        Me.ClaveAsync(sNumeroDeSerie, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub ClaveAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
        If (Me.ClaveOperationCompleted Is Nothing) Then
            Me.ClaveOperationCompleted = AddressOf Me.OnClaveOperationCompleted
        End If
        ' As with the other operations, the completion is raised only through ClaveCompleted.
        Me.InvokeAsync("Clave", New Object() {sNumeroDeSerie}, Me.ClaveOperationCompleted, userState)
    End Sub

    Private Sub OnClaveOperationCompleted(ByVal arg As Object)
        If (Not (Me.ClaveCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ClaveCompleted(Me, New ClaveCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CrearUsuarioAccesoWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Sub CrearUsuarioAccesoWeb(ByVal sNumeroDeSerie As String, ByVal sRegistro As String)
        ' The operation returns no value, so the array from Invoke is ignored. Returning without
        ' an exception is the only sign that the service accepted the call.
        Me.Invoke("CrearUsuarioAccesoWeb", New Object() {sNumeroDeSerie, sRegistro})
    End Sub

    '''<remarks/>
    Public Function BeginCrearUsuarioAccesoWeb(ByVal sNumeroDeSerie As String, ByVal sRegistro As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' sNumeroDeSerie and sRegistro must stay in this order, matching the attributed method's
        ' parameters, because the base class pairs values with parameters by position.
        Return Me.BeginInvoke("CrearUsuarioAccesoWeb", New Object() {sNumeroDeSerie, sRegistro}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Sub EndCrearUsuarioAccesoWeb(ByVal asyncResult As System.IAsyncResult)
        ' Nothing is returned, but EndInvoke still has to be called, because it is where any fault
        ' from the request gets rethrown.
        Me.EndInvoke(asyncResult)
    End Sub

    '''<remarks/>
    Public Overloads Sub CrearUsuarioAccesoWebAsync(ByVal sNumeroDeSerie As String, ByVal sRegistro As String)
        ' Forwards both strings with Nothing as user state.
        Me.CrearUsuarioAccesoWebAsync(sNumeroDeSerie, sRegistro, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub CrearUsuarioAccesoWebAsync(ByVal sNumeroDeSerie As String, ByVal sRegistro As String, ByVal userState As Object)
        If (Me.CrearUsuarioAccesoWebOperationCompleted Is Nothing) Then
            Me.CrearUsuarioAccesoWebOperationCompleted = AddressOf Me.OnCrearUsuarioAccesoWebOperationCompleted
        End If
        ' Same two-value array and order as the blocking CrearUsuarioAccesoWeb.
        Me.InvokeAsync("CrearUsuarioAccesoWeb", New Object() {sNumeroDeSerie, sRegistro}, Me.CrearUsuarioAccesoWebOperationCompleted, userState)
    End Sub

    Private Sub OnCrearUsuarioAccesoWebOperationCompleted(ByVal arg As Object)
        ' Without a subscriber, even a failure of CrearUsuarioAccesoWebAsync goes unseen.
        If (Not (Me.CrearUsuarioAccesoWebCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' There is no return value, so the plain AsyncCompletedEventArgs is raised without the
            ' Results array. Handlers can inspect only Error, Cancelled and UserState.
            RaiseEvent CrearUsuarioAccesoWebCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AutentificarUsuario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
    Public Function AutentificarUsuario(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String) As String
        ' The six values go out in this order as children of the wrapped AutentificarUsuario
        ' element. Reordering the array without reordering the parameters would send each value
        ' under the wrong element name.
        Dim results() As Object = Me.Invoke("AutentificarUsuario", New Object() {sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave})
        ' A Nothing element stays Nothing, so callers must handle Nothing as well as any text.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Function BeginAutentificarUsuario(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The array order here must match the synchronous method's parameters, as in the blocking
        ' version.
        Return Me.BeginInvoke("AutentificarUsuario", New Object() {sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave}, callback, asyncState)
    End Function

    '''<remarks/>
    Public Function EndAutentificarUsuario(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        ' Any fault from the request is rethrown by EndInvoke before this conversion runs.
        Return CType(results(0), String)
    End Function

    '''<remarks/>
    Public Overloads Sub AutentificarUsuarioAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String)
        ' Passes all six values through unchanged and adds Nothing as user state.
        Me.AutentificarUsuarioAsync(sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave, Nothing)
    End Sub

    '''<remarks/>
    Public Overloads Sub AutentificarUsuarioAsync(ByVal sNumeroDeSerie As String, ByVal sUsuarioMacMail As String, ByVal sNombreMaquina As String, ByVal sTipoAplicacion As String, ByVal IP As String, ByVal sClave As String, ByVal userState As Object)
        If (Me.AutentificarUsuarioOperationCompleted Is Nothing) Then
            Me.AutentificarUsuarioOperationCompleted = AddressOf Me.OnAutentificarUsuarioOperationCompleted
        End If
        ' Same six-element array and order as the blocking AutentificarUsuario call.
        Me.InvokeAsync("AutentificarUsuario", New Object() {sNumeroDeSerie, sUsuarioMacMail, sNombreMaquina, sTipoAplicacion, IP, sClave}, Me.AutentificarUsuarioOperationCompleted, userState)
    End Sub

    Private Sub OnAutentificarUsuarioOperationCompleted(ByVal arg As Object)
        ' When no handler is attached, the AutentificarUsuario reply and any error are discarded.
        If (Not (Me.AutentificarUsuarioCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The raw reply array is passed on with Error, Cancelled and the caller's UserState.
            RaiseEvent AutentificarUsuarioCompleted(Me, New AutentificarUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

End Class

End Namespace
