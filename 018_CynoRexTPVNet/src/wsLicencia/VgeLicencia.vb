' Calls remote SOAP operations over HTTP. Each operation takes the string sNumeroDeSerie, except
' IpClient, which takes no argument, and returns a String or Boolean from the service. Every
' operation is offered three ways: a blocking call through Invoke, a Begin/End pair built on
' BeginInvoke and EndInvoke, and an event-based Async method that passes a cached callback
' delegate to InvokeAsync. That callback, the private On...OperationCompleted method, wraps the
' framework's InvokeCompletedEventArgs in a typed args object. It raises the matching Completed
' event only when a handler is attached. The Begin/End and Async styles are independent: a Begin
' call must be finished by its own End call, while Async results arrive only through events.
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
        ''' Each Completed event is declared with its own handler delegate type, so handlers receive
        ''' typed event args rather than the raw InvokeCompletedEventArgs. VB backs every event with
        ''' a hidden field named after the event plus "Event", which stays Nothing until a handler
        ''' is attached.
        ''' </summary>
        Public Event UltimaEjecucionAgentCompleted As UltimaEjecucionAgentCompletedEventHandler
        
        Public Event ActualizarDatosRegistroCompleted As ActualizarDatosRegistroCompletedEventHandler
        
        Public Event DomicilioCompleted As DomicilioCompletedEventHandler
        
        Public Event CodigoPostalCompleted As CodigoPostalCompletedEventHandler
        
        Public Event PoblacionCompleted As PoblacionCompletedEventHandler
        
        Public Event TelefonoCompleted As TelefonoCompletedEventHandler
        
        Public Event FaxCompleted As FaxCompletedEventHandler
        
        Public Event EmailCompleted As EmailCompletedEventHandler
        
        Public Event PersonaContactoCompleted As PersonaContactoCompletedEventHandler
        
        Public Event TipoNegocioCompleted As TipoNegocioCompletedEventHandler
        
        Public Event CifDistribuidorCompleted As CifDistribuidorCompletedEventHandler
        
        ''' <summary>
        ''' The first argument is sent as the SOAPAction header. With Literal use and Wrapped style,
        ''' the request body is one element named after the operation in the request namespace, with
        ''' one child per parameter, and the reply is read from a wrapper element in the response
        ''' namespace. Changing the action, a namespace or the operation name produces requests the
        ''' server will not match.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IpClient", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IpClient() As String
            ' Invoke serialises the arguments, posts the request and blocks until the reply is
            ' parsed. New Object(-1) {} is a zero-length array because IpClient sends no
            ' parameters. A SOAP fault surfaces here as a SoapException, and an HTTP failure as a
            ' WebException.
            Dim results() As Object = Me.Invoke("IpClient", New Object(-1) {})
            ' results holds the return value first, followed by any ByRef values; this operation
            ' has none, so only index 0 is read. With Option Strict Off, the conversion is checked
            ' at run time rather than at compile time.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the request finishes,
        ''' and asyncState comes back through IAsyncResult.AsyncState. No Completed event is raised
        ''' for this style.
        ''' </summary>
        Public Function BeginIpClient(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IpClient", New Object(-1) {}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' asyncResult must be the one BeginIpClient returned. EndInvoke waits if the call is still
        ''' running and rethrows any fault or transport error, so failures of the Begin style appear
        ''' here, not in BeginIpClient.
        ''' </summary>
        Public Function EndIpClient(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so completion handlers see UserState as Nothing and cannot
        ''' tell overlapping IpClient calls apart by it.
        ''' </summary>
        Public Overloads Sub IpClientAsync()
            Me.IpClientAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is created on first use and stored in a field. Later calls reuse
        ''' that same delegate instead of building a new one per request.
        ''' </summary>
        Public Overloads Sub IpClientAsync(ByVal userState As Object)
            If (Me.IpClientOperationCompleted Is Nothing) Then
                Me.IpClientOperationCompleted = AddressOf Me.OnIpClientOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply arrives, the framework calls the stored
            ' delegate with an InvokeCompletedEventArgs, posted through the synchronization
            ' context current at this call, so in a UI application the handler runs on the calling
            ' thread.
            Me.InvokeAsync("IpClient", New Object(-1) {}, Me.IpClientOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is typed Object because it comes through the callback delegate's signature; the cast
        ''' below assumes it is the InvokeCompletedEventArgs produced by InvokeAsync.
        ''' </summary>
        Private Sub OnIpClientOperationCompleted(ByVal arg As Object)
            ' Testing the hidden event field skips building the args object when nobody listens.
            ' RaiseEvent on its own would also do nothing in that case, so the check only saves
            ' work.
            If (Not (Me.IpClientCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A fault or cancellation is not thrown here; it travels in Error and Cancelled,
                ' so every handler has to check those before using the result.
                RaiseEvent IpClientCompleted(Me, New IpClientCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding as IpClient, but with one input parameter, which becomes the only child
        ''' element of the request wrapper.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ServidorWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServidorWeb(ByVal sNumeroDeSerie As String) As String
            ' The child element is named sNumeroDeSerie after the parameter, so renaming the
            ' parameter changes the message the server receives.
            Dim results() As Object = Me.Invoke("ServidorWeb", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginServidorWeb(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument array is built at this point, so the value sent is the one passed now,
            ' whatever the caller does with its variable later.
            Return Me.BeginInvoke("ServidorWeb", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndServidorWeb(ByVal asyncResult As System.IAsyncResult) As String
            ' Index 0 is the String return value; a fault from BeginServidorWeb is thrown at this
            ' line, not earlier.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ServidorWebAsync(ByVal sNumeroDeSerie As String)
            Me.ServidorWebAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate is shared by all ServidorWebAsync calls. Overlapping calls all report
        ''' through ServidorWebCompleted and can be told apart only by the userState each was given.
        ''' </summary>
        Public Overloads Sub ServidorWebAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ServidorWebOperationCompleted Is Nothing) Then
                Me.ServidorWebOperationCompleted = AddressOf Me.OnServidorWebOperationCompleted
            End If
            Me.InvokeAsync("ServidorWeb", New Object() {sNumeroDeSerie}, Me.ServidorWebOperationCompleted, userState)
        End Sub
        
        Private Sub OnServidorWebOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServidorWebCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Runs on the synchronization context captured when ServidorWebAsync was called,
                ' not on the thread that received the reply.
                RaiseEvent ServidorWebCompleted(Me, New ServidorWebCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes sNumeroDeSerie and returns a String, with the same request shape as ServidorWeb
        ''' but its own action, element name and events.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClienteDistribuidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ClienteDistribuidor(ByVal sNumeroDeSerie As String) As String
            Dim results() As Object = Me.Invoke("ClienteDistribuidor", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginClienteDistribuidor(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ClienteDistribuidor", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndClienteDistribuidor(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ClienteDistribuidorAsync(ByVal sNumeroDeSerie As String)
            Me.ClienteDistribuidorAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub ClienteDistribuidorAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ClienteDistribuidorOperationCompleted Is Nothing) Then
                Me.ClienteDistribuidorOperationCompleted = AddressOf Me.OnClienteDistribuidorOperationCompleted
            End If
            ' userState is passed through unchanged and returns as UserState in
            ' ClienteDistribuidorCompletedEventArgs, which lets a caller match a reply to its
            ' request.
            Me.InvokeAsync("ClienteDistribuidor", New Object() {sNumeroDeSerie}, Me.ClienteDistribuidorOperationCompleted, userState)
        End Sub
        
        Private Sub OnClienteDistribuidorOperationCompleted(ByVal arg As Object)
            If (Not (Me.ClienteDistribuidorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ClienteDistribuidorCompleted(Me, New ClienteDistribuidorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Another String operation keyed on sNumeroDeSerie; its action string must match the
        ''' operation name the server exposes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ContratoDistribuidor", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ContratoDistribuidor(ByVal sNumeroDeSerie As String) As String
            Dim results() As Object = Me.Invoke("ContratoDistribuidor", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginContratoDistribuidor(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ContratoDistribuidor", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndContratoDistribuidor(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke returns the same array layout as Invoke, so index 0 is again the return
            ' value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ContratoDistribuidorAsync(ByVal sNumeroDeSerie As String)
            Me.ContratoDistribuidorAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub ContratoDistribuidorAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ContratoDistribuidorOperationCompleted Is Nothing) Then
                Me.ContratoDistribuidorOperationCompleted = AddressOf Me.OnContratoDistribuidorOperationCompleted
            End If
            ' Shares nothing with the Begin/End pair above: a call started here never produces an
            ' IAsyncResult, and EndContratoDistribuidor cannot be used to collect it.
            Me.InvokeAsync("ContratoDistribuidor", New Object() {sNumeroDeSerie}, Me.ContratoDistribuidorOperationCompleted, userState)
        End Sub
        
        Private Sub OnContratoDistribuidorOperationCompleted(ByVal arg As Object)
            If (Not (Me.ContratoDistribuidorCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ContratoDistribuidorCompleted(Me, New ContratoDistribuidorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' LicenciaWeb returns Boolean, so the reply element is read as a boolean, not as text.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LicenciaWeb", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LicenciaWeb(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("LicenciaWeb", New Object() {sNumeroDeSerie})
            ' results(0) already holds a boxed Boolean from the deserializer, so CType only
            ' unboxes it.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginLicenciaWeb(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("LicenciaWeb", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndLicenciaWeb(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Waits for the call started by BeginLicenciaWeb and rethrows its error, if any,
            ' before the Boolean is read.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LicenciaWebAsync(ByVal sNumeroDeSerie As String)
            Me.LicenciaWebAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub LicenciaWebAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.LicenciaWebOperationCompleted Is Nothing) Then
                Me.LicenciaWebOperationCompleted = AddressOf Me.OnLicenciaWebOperationCompleted
            End If
            ' Completion is reported through LicenciaWebCompleted; the Boolean result reaches
            ' handlers inside the typed args, not as a return value.
            Me.InvokeAsync("LicenciaWeb", New Object() {sNumeroDeSerie}, Me.LicenciaWebOperationCompleted, userState)
        End Sub
        
        Private Sub OnLicenciaWebOperationCompleted(ByVal arg As Object)
            If (Not (Me.LicenciaWebCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LicenciaWebCompleted(Me, New LicenciaWebCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' VersionDemo follows the Boolean pattern of LicenciaWeb; only the operation name and the
        ''' events differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VersionDemo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionDemo(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("VersionDemo", New Object() {sNumeroDeSerie})
            ' As with LicenciaWeb, the deserialised reply is unboxed directly, and a fault is
            ' thrown before this line runs.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginVersionDemo(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("VersionDemo", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndVersionDemo(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub VersionDemoAsync(ByVal sNumeroDeSerie As String)
            Me.VersionDemoAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub VersionDemoAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.VersionDemoOperationCompleted Is Nothing) Then
                Me.VersionDemoOperationCompleted = AddressOf Me.OnVersionDemoOperationCompleted
            End If
            ' Reuses the cached VersionDemo delegate; each call starts its own request even while
            ' an earlier one is still pending.
            Me.InvokeAsync("VersionDemo", New Object() {sNumeroDeSerie}, Me.VersionDemoOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionDemoOperationCompleted(ByVal arg As Object)
            If (Not (Me.VersionDemoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VersionDemoCompleted(Me, New VersionDemoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Producto returns a String like ServidorWeb. The text comes back as sent by the server,
        ''' with no parsing in this client.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Producto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Producto(ByVal sNumeroDeSerie As String) As String
            Dim results() As Object = Me.Invoke("Producto", New Object() {sNumeroDeSerie})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginProducto(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Producto", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndProducto(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ProductoAsync(ByVal sNumeroDeSerie As String)
            Me.ProductoAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub ProductoAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ProductoOperationCompleted Is Nothing) Then
                Me.ProductoOperationCompleted = AddressOf Me.OnProductoOperationCompleted
            End If
            ' Sends sNumeroDeSerie as the single wrapped element and reports through
            ' ProductoCompleted once the reply or error arrives.
            Me.InvokeAsync("Producto", New Object() {sNumeroDeSerie}, Me.ProductoOperationCompleted, userState)
        End Sub
        
        Private Sub OnProductoOperationCompleted(ByVal arg As Object)
            If (Not (Me.ProductoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are copied as well as Results, so a failed Producto call
                ' still raises the event rather than being silently dropped.
                RaiseEvent ProductoCompleted(Me, New ProductoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ModuloTallasYColores, ModuloTesoreria and ModuloFabricacion share one Boolean shape
        ''' keyed on sNumeroDeSerie and differ only in their operation names and events.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloTallasYColores", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloTallasYColores(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloTallasYColores", New Object() {sNumeroDeSerie})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginModuloTallasYColores(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ModuloTallasYColores", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndModuloTallasYColores(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 0 is the Boolean return value; a fault from BeginModuloTallasYColores is
            ' thrown by EndInvoke on the line above.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ModuloTallasYColoresAsync(ByVal sNumeroDeSerie As String)
            Me.ModuloTallasYColoresAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub ModuloTallasYColoresAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ModuloTallasYColoresOperationCompleted Is Nothing) Then
                Me.ModuloTallasYColoresOperationCompleted = AddressOf Me.OnModuloTallasYColoresOperationCompleted
            End If
            ' Each call sends its own request; the delegate stored on the first call is the one
            ' used here and for every later call.
            Me.InvokeAsync("ModuloTallasYColores", New Object() {sNumeroDeSerie}, Me.ModuloTallasYColoresOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloTallasYColoresOperationCompleted(ByVal arg As Object)
            If (Not (Me.ModuloTallasYColoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ModuloTallasYColoresCompleted(Me, New ModuloTallasYColoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same Boolean shape as ModuloTallasYColores; the action string is what distinguishes this
        ''' request on the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloTesoreria", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloTesoreria(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloTesoreria", New Object() {sNumeroDeSerie})
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginModuloTesoreria(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ModuloTesoreria", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndModuloTesoreria(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Reads the Boolean from the same results layout as the blocking ModuloTesoreria call.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ModuloTesoreriaAsync(ByVal sNumeroDeSerie As String)
            Me.ModuloTesoreriaAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub ModuloTesoreriaAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ModuloTesoreriaOperationCompleted Is Nothing) Then
                Me.ModuloTesoreriaOperationCompleted = AddressOf Me.OnModuloTesoreriaOperationCompleted
            End If
            ' userState travels with the request and comes back in
            ' ModuloTesoreriaCompletedEventArgs for matching replies to calls.
            Me.InvokeAsync("ModuloTesoreria", New Object() {sNumeroDeSerie}, Me.ModuloTesoreriaOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloTesoreriaOperationCompleted(ByVal arg As Object)
            If (Not (Me.ModuloTesoreriaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ModuloTesoreriaCompleted(Me, New ModuloTesoreriaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Last of the Boolean operations keyed on sNumeroDeSerie, using the same wrapped request
        ''' shape.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ModuloFabricacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ModuloFabricacion(ByVal sNumeroDeSerie As String) As Boolean
            Dim results() As Object = Me.Invoke("ModuloFabricacion", New Object() {sNumeroDeSerie})
            ' Blocks until the reply is parsed; any SOAP fault is thrown by Invoke before this
            ' conversion runs.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginModuloFabricacion(ByVal sNumeroDeSerie As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ModuloFabricacion", New Object() {sNumeroDeSerie}, callback, asyncState)
        End Function
        
        Public Function EndModuloFabricacion(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ModuloFabricacionAsync(ByVal sNumeroDeSerie As String)
            Me.ModuloFabricacionAsync(sNumeroDeSerie, Nothing)
        End Sub
        
        Public Overloads Sub ModuloFabricacionAsync(ByVal sNumeroDeSerie As String, ByVal userState As Object)
            If (Me.ModuloFabricacionOperationCompleted Is Nothing) Then
                Me.ModuloFabricacionOperationCompleted = AddressOf Me.OnModuloFabricacionOperationCompleted
            End If
            ' Returns immediately; the outcome arrives later through
            ' OnModuloFabricacionOperationCompleted, and then the event.
            Me.InvokeAsync("ModuloFabricacion", New Object() {sNumeroDeSerie}, Me.ModuloFabricacionOperationCompleted, userState)
        End Sub
        
        Private Sub OnModuloFabricacionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ModuloFabricacionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' As in the other callbacks, nothing is raised when no handler is attached, so a
                ' reply that arrives with no subscriber is simply discarded.
                RaiseEvent ModuloFabricacionCompleted(Me, New ModuloFabricacionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
