' Calls a SOAP web service over HTTP. It sends a serial-number string as the only argument of each
' operation shown and hands back the service's answer in one of three ways: blocking, through
' Begin/End pairs, or through the event-based asynchronous pattern. For the event path, each
' XxxAsync method creates its completion delegate on first use and passes it to InvokeAsync. The
' matching OnXxxOperationCompleted then wraps the InvokeCompletedEventArgs in a typed
' CompletedEventArgs and raises the event. Every reply arrives as an object array whose first
' element is the return value. Every CompletedEventArgs class below stores that array and releases
' element zero, cast to the operation's type, only after checking for failure or cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsLicencia
    
    Partial Public Class VgeLicencia
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Overloads Sub EmailAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' The delegate field starts as Nothing and is built only on the first call. Every
            ' later EmailAsync call reuses the same instance, so repeated calls allocate no new
            ' delegate.
            If (Me.EmailOperationCompleted Is Nothing) Then
                Me.EmailOperationCompleted = AddressOf Me.OnEmailOperationCompleted
            End If
            ' InvokeAsync returns at once. The base protocol captures the caller's synchronization
            ' context and later posts the cached delegate back to it with an
            ' InvokeCompletedEventArgs, so the event can be raised on, for example, the UI thread
            ' that started the call. userState lets a caller tell overlapping calls apart and is
            ' the key CancelAsync looks for.
            Me.InvokeAsync("Email", New Object() {sNumeroDeSerie}, Me.EmailOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per finished Email call, whether the call succeeded, failed or was cancelled.
        ''' arg is typed Object because the delegate handed to InvokeAsync is a SendOrPostCallback.
        ''' </summary>
        Private Sub OnEmailOperationCompleted(ByVal arg As Object)
            ' EmailCompletedEvent is the backing field of the EmailCompleted event. With no
            ' subscriber it is Nothing, and the outcome, including any error, is discarded without
            ' notice.
            If (Not (Me.EmailCompletedEvent) Is Nothing) Then
                ' The callback signature carries only an Object, so this cast recovers Results,
                ' Error, Cancelled and UserState from the base protocol.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four parts are forwarded unchanged. A subscriber that reads Result on a
                ' failed call meets the exception at that point, not inside this handler.
                RaiseEvent EmailCompleted(Me, New EmailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PersonaContacto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PersonaContacto(ByVal sNumeroDeSerie As String) As String
            ' Invoke blocks until the reply arrives and throws on a SOAP fault or a transport
            ' failure. Its array holds the return value first, followed by any out parameters, and
            ' this operation has none.
            Dim results() As Object = Me.Invoke("PersonaContacto", New Object() {sNumeroDeSerie})
            ' A Nothing element converts to Nothing, not to an empty string, so callers should
            ' test for Nothing before using the text.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginPersonaContacto(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The IAsyncResult returned here must later
            ' be passed to EndPersonaContacto to obtain the answer, and asyncState travels inside
            ' it unchanged.
            Return Me.BeginInvoke("PersonaContacto", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPersonaContacto(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the request is still running and rethrows any failure from it. On
            ' the Begin/End path, errors therefore surface only here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PersonaContactoAsync(ByVal sNumeroDeSerie As String)
            ' A call started through this overload carries Nothing as its userState, so its
            ' completion event reports UserState as Nothing.
            Me.PersonaContactoAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PersonaContactoAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Uses the same build-once delegate caching as EmailAsync: one delegate per operation,
            ' created on first use and kept for the life of the proxy object.
            If (Me.PersonaContactoOperationCompleted Is Nothing) Then
                Me.PersonaContactoOperationCompleted = AddressOf Me.OnPersonaContactoOperationCompleted
            End If
            ' The operation name given here must match the name on the SoapDocumentMethod
            ' attribute of PersonaContacto, because the base protocol finds the method description
            ' through it.
            Me.InvokeAsync("PersonaContacto", New Object() {sNumeroDeSerie}, Me.PersonaContactoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for PersonaContactoAsync. It is reached only through the delegate
        ''' cached in PersonaContactoOperationCompleted.
        ''' </summary>
        Private Sub OnPersonaContactoOperationCompleted(ByVal arg As Object)
            ' If nothing is subscribed to PersonaContactoCompleted, the finished call leaves no
            ' trace.
            If (Not (Me.PersonaContactoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The new PersonaContactoCompletedEventArgs receives the raw results array. Its
                ' Result property is what later performs the checks and the cast.
                RaiseEvent PersonaContactoCompleted(Me, New PersonaContactoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/TipoNegocio", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TipoNegocio(ByVal sNumeroDeSerie As String) As String
            ' Sends the serial number and waits for the reply. The request is document/literal and
            ' wrapped, with the request and response elements in the namespace named on the
            ' attribute.
            Dim results() As Object = Me.Invoke("TipoNegocio", New Object() {sNumeroDeSerie})
            ' Element zero is the string the service returned for this serial number, or Nothing
            ' if the reply carried none.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginTipoNegocio(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking form of TipoNegocio. The caller owns the returned IAsyncResult and must
            ' end it with EndTipoNegocio.
            Return Me.BeginInvoke("TipoNegocio", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndTipoNegocio(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the request started by BeginTipoNegocio finishes. Passing an
            ' IAsyncResult from a different Begin method is not what this pairing expects.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TipoNegocioAsync(ByVal sNumeroDeSerie As String)
            ' Convenience overload; it delegates to the two-argument form with no userState.
            Me.TipoNegocioAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TipoNegocioAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' The TipoNegocio delegate is built once and then reused by every later
            ' TipoNegocioAsync call on this instance.
            If (Me.TipoNegocioOperationCompleted Is Nothing) Then
                Me.TipoNegocioOperationCompleted = AddressOf Me.OnTipoNegocioOperationCompleted
            End If
            ' The result reaches subscribers through TipoNegocioCompleted, raised by
            ' OnTipoNegocioOperationCompleted on the captured context.
            Me.InvokeAsync("TipoNegocio", New Object() {sNumeroDeSerie}, Me.TipoNegocioOperationCompleted, userState)
        End Sub
        
        Private Sub OnTipoNegocioOperationCompleted(ByVal arg As Object)
            ' Raising is skipped entirely when TipoNegocioCompleted has no handlers.
            If (Not (Me.TipoNegocioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error and the cancelled flag are carried inside the event args, not thrown,
                ' so subscribers must read Error or Cancelled, or call Result, to learn the
                ' outcome.
                RaiseEvent TipoNegocioCompleted(Me, New TipoNegocioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CifDistribuidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CifDistribuidor(ByVal sNumeroDeSerie As String) As String
            ' Sends the serial number as the single wrapped parameter and blocks for the answer.
            ' Faults arrive as exceptions from Invoke.
            Dim results() As Object = Me.Invoke("CifDistribuidor", New Object() {sNumeroDeSerie})
            ' The reply's first element is converted to String. A Nothing element stays Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginCifDistribuidor(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begins the CifDistribuidor request on the Begin/End path. The optional callback
            ' fires when it finishes, and EndCifDistribuidor must still be called to get the
            ' value.
            Return Me.BeginInvoke("CifDistribuidor", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndCifDistribuidor(ByVal asyncResult As System.IAsyncResult) As String
            ' Collects the answer of a request started by BeginCifDistribuidor and rethrows any
            ' failure it hit.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CifDistribuidorAsync(ByVal sNumeroDeSerie As String)
            ' Same as the two-argument overload with userState left as Nothing.
            Me.CifDistribuidorAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CifDistribuidorAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            ' Caches the CifDistribuidor completion delegate on first use, so later calls skip the
            ' AddressOf.
            If (Me.CifDistribuidorOperationCompleted Is Nothing) Then
                Me.CifDistribuidorOperationCompleted = AddressOf Me.OnCifDistribuidorOperationCompleted
            End If
            ' Queues the request and returns immediately. The answer comes back through
            ' CifDistribuidorCompleted.
            Me.InvokeAsync("CifDistribuidor", New Object() {sNumeroDeSerie}, Me.CifDistribuidorOperationCompleted, userState)
        End Sub
        
        Private Sub OnCifDistribuidorOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the CifDistribuidor result is dropped here.
            If (Not (Me.CifDistribuidorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the four parts of the completed call in CifDistribuidorCompletedEventArgs
                ' and raises the event with this proxy as sender.
                RaiseEvent CifDistribuidorCompleted(Me, New CifDistribuidorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Declared Shadows, and it forwards straight to the base. The base looks up a pending
            ' event-based call by userState and, when it finds one, stops it, so its completion
            ' event reports Cancelled as True. Requests started through a Begin method are not
            ' tracked there.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URL whose host text is localhost, in any letter case,
        ''' and whose port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing returns False before a Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes this constructor throw UriFormatException, and
            ' nothing here catches it.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Worked cases: an http URL on host LOCALHOST with port 8080 gives True. The same host
            ' with no port takes http's default of 80, which is below 1024, so it gives False. A
            ' numeric loopback host fails the text comparison and gives False even though it names
            ' the same machine.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class IpClientCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array taken from InvokeCompletedEventArgs.Results. Only element zero is read,
        ''' and only after the outcome has been checked.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build one. The base constructor keeps the
        ''' exception, the cancelled flag and the userState that Result checks.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed, and an InvalidOperationException when it was cancelled. Only a
                ' successful call reaches the array read.
                Me.RaiseExceptionIfNecessary
                ' Element zero is the service's reply. A Nothing element comes back as Nothing,
                ' not an empty string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ServidorWebCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array, stored as given and read only through Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the reply array by reference, so whatever the array holds at that moment is what
        ''' Result later returns.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Guards the read: a failed or cancelled call throws here instead of returning a
                ' value.
                Me.RaiseExceptionIfNecessary
                ' Returns element zero as text, and Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ClienteDistribuidorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ClienteDistribuidor; its first element is the only one used.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is kept as received, and no copy or validation happens at construction.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Subscribers that skip Error and Cancelled and go straight to Result get the
                ' failure as an exception at this line.
                Me.RaiseExceptionIfNecessary
                ' The conversion to String is direct; a non-string element would fail at this
                ' cast.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ContratoDistribuidorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ContratoDistribuidor.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call before the array is touched.
                Me.RaiseExceptionIfNecessary
                ' Returns the first element of the reply, converted to String.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LicenciaWebCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for LicenciaWeb; element zero is expected to be a Boolean.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Any error or cancellation is raised here, so a False from the next line always
                ' means the call itself succeeded.
                Me.RaiseExceptionIfNecessary
                ' Under these conversion rules CType(Nothing, Boolean) yields False, so a missing
                ' element reads the same as a genuine False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VersionDemoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for VersionDemo.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Checks the recorded outcome first, so a failed call never returns False by
                ' mistake.
                Me.RaiseExceptionIfNecessary
                ' Converts element zero to Boolean. A Nothing element gives False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ProductoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for Producto.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the Producto call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                ' Returns the text reply, or Nothing when the service sent none.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloTallasYColoresCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloTallasYColores.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Raises the stored failure or cancellation before the flag is read.
                Me.RaiseExceptionIfNecessary
                ' The Boolean from the reply. A Nothing element becomes False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloTesoreriaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloTesoreria.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws for a failed or cancelled call.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply. An absent value converts to False, not to an exception.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloFabricacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloFabricacion.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' Converts element zero to Boolean, and Nothing gives False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloFranquiciaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloFranquicia.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloTerminalesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloTerminales.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloPromocionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloPromociones.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloCRMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloCRM.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloPLSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloPLS.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloFidelizacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloFidelizacion.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloGeneradorInformesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloGeneradorInformes.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloPrestaShopCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloPrestaShop.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModuloTEFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ModuloTEF.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply, with False when the element is Nothing.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TipoLicenciaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for TipoLicencia, whose element zero is text.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' Returns the text as sent, and Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DiasSinLicenciaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for DiasSinLicencia, whose element zero is an Integer.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws on error or cancellation, so the 0 below can only come from a successful
                ' call.
                Me.RaiseExceptionIfNecessary
                ' CType(Nothing, Integer) yields 0, so a missing element and a real zero look the
                ' same to callers.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MensajeUsuarioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for MensajeUsuario.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' Returns the text reply, which is Nothing when the service sent none.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ContratoVigenteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for ContratoVigente.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply. A Nothing element gives False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BloqueadaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for Bloqueada.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws on error or cancellation, so a False here always comes from a completed
                ' call.
                Me.RaiseExceptionIfNecessary
                ' The Boolean reply. A Nothing element gives False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UsuariosTPVCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for UsuariosTPV, whose element zero is an Integer.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' Converts element zero to Integer. Nothing becomes 0, and a value outside the
                ' Integer range would throw OverflowException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UsuariosRSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for UsuariosRS.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Integer reply. A Nothing element gives 0.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UsuariosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for Usuarios.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws on error or cancellation before reading.
                Me.RaiseExceptionIfNecessary
                ' The Integer reply. A Nothing element gives 0.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EmpresaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The reply array for Empresa, whose element zero is text.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation, the same guard every Result in this namespace
                ' applies.
                Me.RaiseExceptionIfNecessary
                ' Returns the text reply unchanged. Nothing stays Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
