' Client-side calls to a SOAP web service. It sends register and shop rows as DataTables and
' fetches sync data, articles, article models, language descriptions, barcodes, sellers and
' company records as DataSets. Each remote operation is exposed as a blocking call through Invoke,
' a Begin/End pair over BeginInvoke and EndInvoke, and an event-based Async call whose private
' On...Completed handler raises a public ...Completed event. Every form sends the same ordered
' argument array and reads replies the same way: slot 0 is the return value, and later slots hold
' the ByRef values in declaration order. Every operation carries the VgeCredencialesUsuarioValue
' member as an in/out SOAP header, so that member must be set before calling and may be replaced
' by the reply's header.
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
        
        ''' <summary>
        ''' Completion callback for the event-based AltaModificacionTpvArticulosConfiguracion call;
        ''' it runs once per finished InvokeAsync and forwards the outcome to subscribers.
        ''' </summary>
        Private Sub OnAltaModificacionTpvArticulosConfiguracionOperationCompleted(ByVal arg As Object)
            ' AltaModificacionTpvArticulosConfiguracionCompletedEvent is the backing delegate
            ' field VB creates for the event; with no subscriber, the result, any error and the
            ' cancel flag are dropped without notice.
            If (Not (Me.AltaModificacionTpvArticulosConfiguracionCompletedEvent) Is Nothing) Then
                ' The proxy base passes an InvokeCompletedEventArgs to this callback, so the cast
                ' only narrows the Object parameter.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here; they travel in the Error property, next to Cancelled
                ' and UserState, for the handler to check.
                RaiseEvent AltaModificacionTpvArticulosConfiguracionCompleted(Me, New AltaModificacionTpvArticulosConfiguracionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking call that sends a client id and a DataTable of register rows and returns the
        ''' server's String reply; the header attribute makes the proxy write
        ''' VgeCredencialesUsuarioValue into the request and overwrite it from the response header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionCajas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AltaModificacionCajas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Invoke serializes the array in order as the wrapped request elements and blocks
            ' until the reply arrives; a SOAP fault or transport failure is thrown from here, not
            ' returned. A DataTable with no TableName cannot be XML-serialized, so callers must
            ' name it.
            Dim results() As Object = Me.Invoke("AltaModificacionCajas", New Object() {IdClienteSydeRel, dttRegistro})
            ' Slot 0 holds the return value; when the reply carries no result element it is
            ' Nothing, and CType passes that through as a null String.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same call without blocking; hand the returned IAsyncResult to
        ''' EndAltaModificacionCajas to get the String. The callback, which may be Nothing, runs
        ''' when the reply arrives.
        ''' </summary>
        Public Function BeginAltaModificacionCajas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name string must match the blocking method, because the proxy reads that
            ' method's SOAP attributes to build the message.
            Return Me.BeginInvoke("AltaModificacionCajas", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Finishes a BeginAltaModificacionCajas call, blocking if the reply is not in yet and
        ''' rethrowing any failure from the exchange.
        ''' </summary>
        Public Function EndAltaModificacionCajas(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so completion handlers cannot tell concurrent calls apart
        ''' by their state.
        ''' </summary>
        Public Overloads Sub AltaModificacionCajasAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            Me.AltaModificacionCajasAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form that returns at once and later raises AltaModificacionCajasCompleted
        ''' through OnAltaModificacionCajasOperationCompleted.
        ''' </summary>
        Public Overloads Sub AltaModificacionCajasAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' The callback delegate is built on first use and kept in the field, so every later
            ' call on this proxy reuses it.
            If (Me.AltaModificacionCajasOperationCompleted Is Nothing) Then
                Me.AltaModificacionCajasOperationCompleted = AddressOf Me.OnAltaModificacionCajasOperationCompleted
            End If
            ' userState identifies this call in the completion args; InvokeAsync posts the
            ' callback through the synchronization context current at this point, so a UI caller
            ' receives the event on its own thread.
            Me.InvokeAsync("AltaModificacionCajas", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionCajasOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionCajasOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the String reply and any error are discarded.
            If (Not (Me.AltaModificacionCajasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The reply stays inside invokeArgs.Results; the typed args wrap the whole array
                ' rather than unpacking it here.
                RaiseEvent AltaModificacionCajasCompleted(Me, New AltaModificacionCajasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as AltaModificacionCajas, but for shop rows: a client id and a DataTable go
        ''' out, one String comes back, and the same in/out credential header applies.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionTiendas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AltaModificacionTiendas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Invoke pairs array entries with the method's parameters by position, so this order
            ' must follow the parameter list.
            Dim results() As Object = Me.Invoke("AltaModificacionTiendas", New Object() {IdClienteSydeRel, dttRegistro})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin half of the shop call; pair it with EndAltaModificacionTiendas on the returned
        ''' IAsyncResult.
        ''' </summary>
        Public Function BeginAltaModificacionTiendas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AltaModificacionTiendas", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the Begin call finishes and surfaces any exception it hit.
        ''' </summary>
        Public Function EndAltaModificacionTiendas(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AltaModificacionTiendasAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            Me.AltaModificacionTiendasAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        Public Overloads Sub AltaModificacionTiendasAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Lazy delegate creation: the field is shared by all AltaModificacionTiendasAsync
            ' calls on this instance.
            If (Me.AltaModificacionTiendasOperationCompleted Is Nothing) Then
                Me.AltaModificacionTiendasOperationCompleted = AddressOf Me.OnAltaModificacionTiendasOperationCompleted
            End If
            ' Returns at once; the outcome only comes back through the
            ' AltaModificacionTiendasCompleted event.
            Me.InvokeAsync("AltaModificacionTiendas", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionTiendasOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionTiendasOperationCompleted(ByVal arg As Object)
            ' A completion with no handler attached is silently lost, including its error.
            If (Not (Me.AltaModificacionTiendasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AltaModificacionTiendasCompleted(Me, New AltaModificacionTiendasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches sync data for a client and shop, returning a DataSet plus two ByRef strings.
        ''' sFechaUltimaSincronizacion travels as plain text, so its format is whatever the server
        ''' parses; the proxy neither checks nor converts it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDatosSincronizar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerDatosSincronizar(ByVal IdClienteSydeRel As Integer, ByVal sFechaUltimaSincronizacion As String, ByVal iTienda As Integer, ByRef sSQL As String, ByRef sMsg As String) As System.Data.DataSet
            ' sSQL and sMsg are also sent as inputs, because ByRef parameters appear in both
            ' request and reply: five entries go out and three come back.
            Dim results() As Object = Me.Invoke("ObtenerDatosSincronizar", New Object() {IdClienteSydeRel, sFechaUltimaSincronizacion, iTienda, sSQL, sMsg})
            ' Reply slots after the return value follow the ByRef order. For a reply array {ds, a,
            ' b}, sSQL becomes a and sMsg becomes b.
            sSQL = CType(results(1),String)
            sMsg = CType(results(2),String)
            ' The ByRef outputs are assigned before the DataSet is returned; a missing result
            ' element yields Nothing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Here sSQL and sMsg are ByVal, so they are only sent; the server's values come back
        ''' through EndObtenerDatosSincronizar.
        ''' </summary>
        Public Function BeginObtenerDatosSincronizar(ByVal IdClienteSydeRel As Integer, ByVal sFechaUltimaSincronizacion As String, ByVal iTienda As Integer, ByVal sSQL As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDatosSincronizar", New Object() {IdClienteSydeRel, sFechaUltimaSincronizacion, iTienda, sSQL, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Collects the BeginObtenerDatosSincronizar reply and writes the server's sSQL and sMsg
        ''' into the caller's variables, using the blocking form's slot mapping.
        ''' </summary>
        Public Function EndObtenerDatosSincronizar(ByVal asyncResult As System.IAsyncResult, ByRef sSQL As String, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sSQL = CType(results(1),String)
            sMsg = CType(results(2),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerDatosSincronizarAsync(ByVal IdClienteSydeRel As Integer, ByVal sFechaUltimaSincronizacion As String, ByVal iTienda As Integer, ByVal sSQL As String, ByVal sMsg As String)
            Me.ObtenerDatosSincronizarAsync(IdClienteSydeRel, sFechaUltimaSincronizacion, iTienda, sSQL, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' In the event-based form sSQL and sMsg are inputs only, so the returned strings are
        ''' reachable solely from the ObtenerDatosSincronizarCompleted args, which wrap the full
        ''' results array.
        ''' </summary>
        Public Overloads Sub ObtenerDatosSincronizarAsync(ByVal IdClienteSydeRel As Integer, ByVal sFechaUltimaSincronizacion As String, ByVal iTienda As Integer, ByVal sSQL As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerDatosSincronizarOperationCompleted Is Nothing) Then
                Me.ObtenerDatosSincronizarOperationCompleted = AddressOf Me.OnObtenerDatosSincronizarOperationCompleted
            End If
            ' Uses the same five-element order as the blocking call.
            Me.InvokeAsync("ObtenerDatosSincronizar", New Object() {IdClienteSydeRel, sFechaUltimaSincronizacion, iTienda, sSQL, sMsg}, Me.ObtenerDatosSincronizarOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerDatosSincronizarOperationCompleted(ByVal arg As Object)
            ' Raising is skipped when no handler is attached.
            If (Not (Me.ObtenerDatosSincronizarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The three-slot result array (DataSet, sSQL, sMsg) is passed whole to the typed
                ' args.
                RaiseEvent ObtenerDatosSincronizarCompleted(Me, New ObtenerDatosSincronizarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches model data for an article code, returning a DataSet and setting sMsg from the
        ''' reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosModelo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerArticulosModelo(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Three-slot order is IdClienteSydeRel, sCodigo, sMsg. The reply puts the DataSet in
            ' results(0) and sMsg in results(1).
            Dim results() As Object = Me.Invoke("ObtenerArticulosModelo", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' sMsg is only sent here; the server's value returns through EndObtenerArticulosModelo.
        ''' </summary>
        Public Function BeginObtenerArticulosModelo(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulosModelo", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the Begin call, assigning sMsg before returning the DataSet and rethrowing any
        ''' failure.
        ''' </summary>
        Public Function EndObtenerArticulosModelo(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosModeloAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerArticulosModeloAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerArticulosModeloAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created once and reused by later ObtenerArticulosModeloAsync calls.
            If (Me.ObtenerArticulosModeloOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosModeloOperationCompleted = AddressOf Me.OnObtenerArticulosModeloOperationCompleted
            End If
            ' Returns before the server answers; the DataSet and message arrive only in the
            ' completion event.
            Me.InvokeAsync("ObtenerArticulosModelo", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerArticulosModeloOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosModeloOperationCompleted(ByVal arg As Object)
            ' With no subscriber the result is dropped.
            If (Not (Me.ObtenerArticulosModeloCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosModeloCompleted(Me, New ObtenerArticulosModeloCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Article lookup by code, with the same three-element request and two-slot reply as
        ''' ObtenerArticulosModelo. The attributes are listed in the other order, which does not
        ''' change the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerArticulos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' sMsg goes out with its current value, since ByRef parameters are sent in both
            ' directions.
            Dim results() As Object = Me.Invoke("ObtenerArticulos", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' A reply without a message element leaves sMsg as Nothing.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin form; pass the returned IAsyncResult to EndObtenerArticulos.
        ''' </summary>
        Public Function BeginObtenerArticulos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulos", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Writes the server's sMsg back to the caller and returns the DataSet from slot 0.
        ''' </summary>
        Public Function EndObtenerArticulos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerArticulosAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; the outcome is delivered only through ObtenerArticulosCompleted.
        ''' </summary>
        Public Overloads Sub ObtenerArticulosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The handler delegate is cached on first use.
            If (Me.ObtenerArticulosOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosOperationCompleted = AddressOf Me.OnObtenerArticulosOperationCompleted
            End If
            Me.InvokeAsync("ObtenerArticulos", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerArticulosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosOperationCompleted(ByVal arg As Object)
            ' No handler means no notification, even on failure.
            If (Not (Me.ObtenerArticulosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosCompleted(Me, New ObtenerArticulosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches article descriptions in a shop language; the request has four elements, with
        ''' sIdiomaTienda third.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosDescripcionIdioma", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerArticulosDescripcionIdioma(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sIdiomaTienda As String, ByRef sMsg As String) As System.Data.DataSet
            ' Even with four inputs the reply has only two slots, because only sMsg is ByRef.
            Dim results() As Object = Me.Invoke("ObtenerArticulosDescripcionIdioma", New Object() {IdClienteSydeRel, sCodigo, sIdiomaTienda, sMsg})
            ' So results(1) is sMsg, not the language string.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' sMsg is ByVal here; read the server's value from EndObtenerArticulosDescripcionIdioma.
        ''' </summary>
        Public Function BeginObtenerArticulosDescripcionIdioma(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sIdiomaTienda As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulosDescripcionIdioma", New Object() {IdClienteSydeRel, sCodigo, sIdiomaTienda, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Same two-slot read as the blocking form.
        ''' </summary>
        Public Function EndObtenerArticulosDescripcionIdioma(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosDescripcionIdiomaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sIdiomaTienda As String, ByVal sMsg As String)
            Me.ObtenerArticulosDescripcionIdiomaAsync(IdClienteSydeRel, sCodigo, sIdiomaTienda, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerArticulosDescripcionIdiomaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sIdiomaTienda As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is built once per proxy instance.
            If (Me.ObtenerArticulosDescripcionIdiomaOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosDescripcionIdiomaOperationCompleted = AddressOf Me.OnObtenerArticulosDescripcionIdiomaOperationCompleted
            End If
            ' Same four-element order as the blocking call.
            Me.InvokeAsync("ObtenerArticulosDescripcionIdioma", New Object() {IdClienteSydeRel, sCodigo, sIdiomaTienda, sMsg}, Me.ObtenerArticulosDescripcionIdiomaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosDescripcionIdiomaOperationCompleted(ByVal arg As Object)
            ' Skips raising when nobody subscribed.
            If (Not (Me.ObtenerArticulosDescripcionIdiomaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosDescripcionIdiomaCompleted(Me, New ObtenerArticulosDescripcionIdiomaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Barcodes for an article code, with the same request and reply shape as ObtenerArticulos.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerCodigosDeBarras", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerCodigosDeBarras(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends client id, code and the current sMsg, in that order.
            Dim results() As Object = Me.Invoke("ObtenerCodigosDeBarras", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' Slot 1 is the only ByRef output.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin form; collect the result with EndObtenerCodigosDeBarras.
        ''' </summary>
        Public Function BeginObtenerCodigosDeBarras(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerCodigosDeBarras", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until done, sets sMsg and returns the DataSet.
        ''' </summary>
        Public Function EndObtenerCodigosDeBarras(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerCodigosDeBarrasAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerCodigosDeBarrasAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerCodigosDeBarrasAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Lazy, cached completion delegate.
            If (Me.ObtenerCodigosDeBarrasOperationCompleted Is Nothing) Then
                Me.ObtenerCodigosDeBarrasOperationCompleted = AddressOf Me.OnObtenerCodigosDeBarrasOperationCompleted
            End If
            ' Returns immediately; the result comes through ObtenerCodigosDeBarrasCompleted.
            Me.InvokeAsync("ObtenerCodigosDeBarras", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerCodigosDeBarrasOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerCodigosDeBarrasOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.ObtenerCodigosDeBarrasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerCodigosDeBarrasCompleted(Me, New ObtenerCodigosDeBarrasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Seller lookup; unlike the article calls the key is an Integer iCodigo, serialized as an
        ''' integer element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerVendedores", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerVendedores(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' Three inputs out; the reply carries the DataSet and sMsg.
            Dim results() As Object = Me.Invoke("ObtenerVendedores", New Object() {IdClienteSydeRel, iCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin form; the returned IAsyncResult goes to EndObtenerVendedores.
        ''' </summary>
        Public Function BeginObtenerVendedores(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerVendedores", New Object() {IdClienteSydeRel, iCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any failure, then assigns sMsg and returns the DataSet.
        ''' </summary>
        Public Function EndObtenerVendedores(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerVendedoresAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String)
            Me.ObtenerVendedoresAsync(IdClienteSydeRel, iCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerVendedoresAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' Delegate created on first call and reused afterwards.
            If (Me.ObtenerVendedoresOperationCompleted Is Nothing) Then
                Me.ObtenerVendedoresOperationCompleted = AddressOf Me.OnObtenerVendedoresOperationCompleted
            End If
            ' Same three-element order as the blocking call.
            Me.InvokeAsync("ObtenerVendedores", New Object() {IdClienteSydeRel, iCodigo, sMsg}, Me.ObtenerVendedoresOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerVendedoresOperationCompleted(ByVal arg As Object)
            ' No subscriber means the result is dropped.
            If (Not (Me.ObtenerVendedoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerVendedoresCompleted(Me, New ObtenerVendedoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Company lookup by integer code, with the same two-slot reply as ObtenerVendedores.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerEmpresa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerEmpresa(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' Client id, code and sMsg go out in parameter order.
            Dim results() As Object = Me.Invoke("ObtenerEmpresa", New Object() {IdClienteSydeRel, iCodigo, sMsg})
            ' sMsg takes the server's value from slot 1 before the DataSet is returned.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin form of the company lookup; the returned IAsyncResult identifies the pending call,
        ''' whose reply array has the same two-slot layout as ObtenerEmpresa.
        ''' </summary>
        Public Function BeginObtenerEmpresa(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name string selects the ObtenerEmpresa attributes, so the request matches the
            ' blocking form.
            Return Me.BeginInvoke("ObtenerEmpresa", New Object() {IdClienteSydeRel, iCodigo, sMsg}, callback, asyncState)
        End Function
        
    End Class
    
End Namespace
