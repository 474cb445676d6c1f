' Calls a remote SOAP web service synchronously, through Begin/End pairs, or through the
' event-based Async pattern. The lookups fetch sizes, size breakdowns, document types, customer
' types, breakdown types, warehouse movement types, warehouses, zones and store profiles. Every
' operation sends the customer id, a lookup key and the message string, and returns a DataSet. The
' text message comes back separately through sMsg. The member named VgeCredencialesUsuarioValue
' travels as a SOAP header on every operation and is refreshed from the response. Each Async call
' lazily caches its completion delegate in a field, so that delegate must exist before InvokeAsync
' runs. The matching On...Completed handler then turns the raw results into the public Completed
' event.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTalla", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTalla(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Invoke finds the SOAP metadata by the method name string, so that string must stay
            ' identical to this function's name. The object array must follow the parameter order
            ' of this declaration. The parameter names become the XML element names of the wrapped
            ' request, so renaming a parameter changes the wire message. sMsg is ByRef, so its
            ' current value is also sent to the server.
            Dim results() As Object = Me.Invoke("ObtenerTalla", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' Invoke returns the return value at index 0, followed by each ByRef parameter in
            ' declaration order, so sMsg is at index 1. If the server answers with a fault, Invoke
            ' throws before this line and the caller's sMsg is left unchanged.
            sMsg = CType(results(1),String)
            ' A response without a DataSet element deserializes to Nothing, and CType passes
            ' Nothing through, so callers must handle a Nothing result as well as an empty
            ' DataSet.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTalla(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the outgoing copy of sMsg exists at this point, so it is ByVal. The returned
            ' IAsyncResult must later be given to EndObtenerTalla, which is where the reply's sMsg
            ' and DataSet are read.
            Return Me.BeginInvoke("ObtenerTalla", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTalla(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke waits for the call begun by BeginObtenerTalla if it has not finished. Any
            ' SOAP fault or transport error surfaces here as an exception rather than in the Begin
            ' call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Uses the same index layout as the synchronous call, so both paths hand the caller
            ' the same sMsg for the same reply.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTallaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Passing Nothing as userState means the caller cannot tell overlapping ObtenerTalla
            ' calls apart in the Completed event.
            Me.ObtenerTallaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTallaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the SendOrPostCallback only on the first asynchronous call, then reuses it
            ' for every later ObtenerTalla call on this instance.
            If (Me.ObtenerTallaOperationCompleted Is Nothing) Then
                Me.ObtenerTallaOperationCompleted = AddressOf Me.OnObtenerTallaOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply or an error arrives, the cached delegate
            ' runs OnObtenerTallaOperationCompleted on the synchronization context that was
            ' current when this method was called, such as a Windows Forms UI thread. sMsg is only
            ' sent here. The reply's sMsg reaches the caller solely through the event arguments.
            Me.InvokeAsync("ObtenerTalla", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTallaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each finished ObtenerTallaAsync call, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Private Sub OnObtenerTallaOperationCompleted(ByVal arg As Object)
            ' ObtenerTallaCompletedEvent is the hidden backing field Visual Basic creates for the
            ' ObtenerTallaCompleted event. It is Nothing while no handler is attached, and in that
            ' case the reply, including any error, is dropped without notice.
            If (Not (Me.ObtenerTallaCompletedEvent) Is Nothing) Then
                ' InvokeAsync always delivers InvokeCompletedEventArgs to its callback, so this
                ' cast matches what the framework passes.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results holds the same array as the synchronous path, with the DataSet at index
                ' 0 and sMsg at index 1. When Error is set or Cancelled is True, the Results array
                ' should not be relied on.
                RaiseEvent ObtenerTallaCompleted(Me, New ObtenerTallaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTallasDesglose", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTallasDesglose(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sTalla As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends four values: the customer id, the matriz id, the size and the message, in that
            ' order. The order matches the declaration, which the wrapped-literal serializer maps
            ' to elements by position.
            Dim results() As Object = Me.Invoke("ObtenerTallasDesglose", New Object() {IdClienteSydeRel, sIdMatriz, sTalla, sMsg})
            ' sMsg is the only ByRef parameter, so it is index 1 even though four values were
            ' sent.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTallasDesglose(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sTalla As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same four values as the synchronous call. Hand the returned IAsyncResult
            ' only to EndObtenerTallasDesglose.
            Return Me.BeginInvoke("ObtenerTallasDesglose", New Object() {IdClienteSydeRel, sIdMatriz, sTalla, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTallasDesglose(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Any failure of the remote call is raised here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTallasDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sTalla As String, ByVal sMsg As String)
            ' Delegates with a Nothing userState, so overlapping calls share one identity in the
            ' Completed event.
            Me.ObtenerTallasDesgloseAsync(IdClienteSydeRel, sIdMatriz, sTalla, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTallasDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sTalla As String, ByVal sMsg As String, ByVal userState As Object)
            ' The callback field is separate from the one ObtenerTalla uses, so each operation's
            ' completion is routed only to its own handler.
            If (Me.ObtenerTallasDesgloseOperationCompleted Is Nothing) Then
                Me.ObtenerTallasDesgloseOperationCompleted = AddressOf Me.OnObtenerTallasDesgloseOperationCompleted
            End If
            ' sMsg is sent as input. The reply's sMsg comes back only inside the Completed event
            ' arguments.
            Me.InvokeAsync("ObtenerTallasDesglose", New Object() {IdClienteSydeRel, sIdMatriz, sTalla, sMsg}, Me.ObtenerTallasDesgloseOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTallasDesgloseOperationCompleted(ByVal arg As Object)
            ' With no subscriber to ObtenerTallasDesgloseCompleted, the finished call is ignored.
            If (Not (Me.ObtenerTallasDesgloseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event arguments receive the raw results array, with the DataSet at index 0
                ' and sMsg at index 1.
                RaiseEvent ObtenerTallasDesgloseCompleted(Me, New ObtenerTallasDesgloseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTipoDeDocumento", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTipoDeDocumento(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends the customer id, the document-type code and sMsg. The response follows the
            ' same layout as the other lookups: the DataSet at index 0 and the returned sMsg at
            ' index 1.
            Dim results() As Object = Me.Invoke("ObtenerTipoDeDocumento", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTipoDeDocumento(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The outgoing sMsg is only an input here. The reply's value is read through
            ' EndObtenerTipoDeDocumento.
            Return Me.BeginInvoke("ObtenerTipoDeDocumento", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTipoDeDocumento(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' If a different operation's IAsyncResult is passed in, the casts below depend on that
            ' operation's result layout.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoDeDocumentoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Uses Nothing as userState.
            Me.ObtenerTipoDeDocumentoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoDeDocumentoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The handler delegate is built on the first call only.
            If (Me.ObtenerTipoDeDocumentoOperationCompleted Is Nothing) Then
                Me.ObtenerTipoDeDocumentoOperationCompleted = AddressOf Me.OnObtenerTipoDeDocumentoOperationCompleted
            End If
            ' Completion is posted to OnObtenerTipoDeDocumentoOperationCompleted through the
            ' cached delegate.
            Me.InvokeAsync("ObtenerTipoDeDocumento", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTipoDeDocumentoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTipoDeDocumentoOperationCompleted(ByVal arg As Object)
            ' When no handler is attached to ObtenerTipoDeDocumentoCompleted, the result is
            ' discarded.
            If (Not (Me.ObtenerTipoDeDocumentoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied unchanged from the framework's
                ' arguments.
                RaiseEvent ObtenerTipoDeDocumentoCompleted(Me, New ObtenerTipoDeDocumentoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTipoDeCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTipoDeCliente(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' The header and method attributes appear here in the opposite order to the other
            ' operations, but attribute order has no effect on the request. The same credentials
            ' header is still sent and read back.
            Dim results() As Object = Me.Invoke("ObtenerTipoDeCliente", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTipoDeCliente(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the call without waiting. The caller must later call EndObtenerTipoDeCliente
            ' to collect the DataSet and sMsg.
            Return Me.BeginInvoke("ObtenerTipoDeCliente", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTipoDeCliente(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Failures of the remote call are thrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoDeClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Passes Nothing as userState.
            Me.ObtenerTipoDeClienteAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoDeClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created lazily and kept for the instance's lifetime.
            If (Me.ObtenerTipoDeClienteOperationCompleted Is Nothing) Then
                Me.ObtenerTipoDeClienteOperationCompleted = AddressOf Me.OnObtenerTipoDeClienteOperationCompleted
            End If
            ' The request carries the customer id, the customer-type code and sMsg.
            Me.InvokeAsync("ObtenerTipoDeCliente", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTipoDeClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTipoDeClienteOperationCompleted(ByVal arg As Object)
            ' The result is dropped when ObtenerTipoDeClienteCompleted has no subscriber.
            If (Not (Me.ObtenerTipoDeClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTipoDeClienteCompleted(Me, New ObtenerTipoDeClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTipoDeDesglose", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTipoDeDesglose(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Same three-value request shape as the other code-based lookups, with the
            ' breakdown-type code as the key.
            Dim results() As Object = Me.Invoke("ObtenerTipoDeDesglose", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTipoDeDesglose(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must be paired with EndObtenerTipoDeDesglose on the returned IAsyncResult.
            Return Me.BeginInvoke("ObtenerTipoDeDesglose", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTipoDeDesglose(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 holds the server's sMsg, and index 0 below holds the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoDeDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Passes Nothing as userState.
            Me.ObtenerTipoDeDesgloseAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoDeDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Only the first asynchronous call assigns this field. Later calls reuse it.
            If (Me.ObtenerTipoDeDesgloseOperationCompleted Is Nothing) Then
                Me.ObtenerTipoDeDesgloseOperationCompleted = AddressOf Me.OnObtenerTipoDeDesgloseOperationCompleted
            End If
            ' Returns immediately, and completion arrives through
            ' OnObtenerTipoDeDesgloseOperationCompleted.
            Me.InvokeAsync("ObtenerTipoDeDesglose", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTipoDeDesgloseOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTipoDeDesgloseOperationCompleted(ByVal arg As Object)
            ' If no handler is attached to ObtenerTipoDeDesgloseCompleted, the finished call is
            ' ignored.
            If (Not (Me.ObtenerTipoDeDesgloseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTipoDeDesgloseCompleted(Me, New ObtenerTipoDeDesgloseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTiposMovimientoAlmacen", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTiposMovimientoAlmacen(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends the customer id, the movement-type code and sMsg. The key is a String here,
            ' unlike ObtenerAlmacen.
            Dim results() As Object = Me.Invoke("ObtenerTiposMovimientoAlmacen", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTiposMovimientoAlmacen(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The call's outcome, including errors, is collected by
            ' EndObtenerTiposMovimientoAlmacen.
            Return Me.BeginInvoke("ObtenerTiposMovimientoAlmacen", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTiposMovimientoAlmacen(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same layout as the synchronous call: index 1 is sMsg and index 0 is the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiposMovimientoAlmacenAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerTiposMovimientoAlmacenAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiposMovimientoAlmacenAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is cached, so repeated asynchronous calls do not allocate a new one.
            If (Me.ObtenerTiposMovimientoAlmacenOperationCompleted Is Nothing) Then
                Me.ObtenerTiposMovimientoAlmacenOperationCompleted = AddressOf Me.OnObtenerTiposMovimientoAlmacenOperationCompleted
            End If
            Me.InvokeAsync("ObtenerTiposMovimientoAlmacen", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTiposMovimientoAlmacenOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTiposMovimientoAlmacenOperationCompleted(ByVal arg As Object)
            ' The reply is ignored when ObtenerTiposMovimientoAlmacenCompleted has no handler.
            If (Not (Me.ObtenerTiposMovimientoAlmacenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTiposMovimientoAlmacenCompleted(Me, New ObtenerTiposMovimientoAlmacenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerAlmacen", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerAlmacen(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' This is the one lookup whose key, iCodigo, is an Integer, so it is serialized as an
            ' integer element. Passing a text code needs a different operation, and a change of
            ' type here must match the service contract.
            Dim results() As Object = Me.Invoke("ObtenerAlmacen", New Object() {IdClienteSydeRel, iCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerAlmacen(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the integer key unchanged, in the same position as in the synchronous call.
            Return Me.BeginInvoke("ObtenerAlmacen", New Object() {IdClienteSydeRel, iCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerAlmacen(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The returned message is taken from index 1, as in every other operation.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerAlmacenAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String)
            ' The integer key is forwarded with Nothing as userState.
            Me.ObtenerAlmacenAsync(IdClienteSydeRel, iCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerAlmacenAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerAlmacenOperationCompleted Is Nothing) Then
                ' The delegate is assigned once per instance.
                Me.ObtenerAlmacenOperationCompleted = AddressOf Me.OnObtenerAlmacenOperationCompleted
            End If
            Me.InvokeAsync("ObtenerAlmacen", New Object() {IdClienteSydeRel, iCodigo, sMsg}, Me.ObtenerAlmacenOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerAlmacenOperationCompleted(ByVal arg As Object)
            ' When ObtenerAlmacenCompleted has no subscribers, the result is discarded.
            If (Not (Me.ObtenerAlmacenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerAlmacenCompleted(Me, New ObtenerAlmacenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerZona", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerZona(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends the customer id, the zone code and sMsg.
            Dim results() As Object = Me.Invoke("ObtenerZona", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerZona(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here must go to EndObtenerZona.
            Return Me.BeginInvoke("ObtenerZona", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerZona(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 is the server's message text.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerZonaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Passes Nothing as userState.
            Me.ObtenerZonaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerZonaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerZonaOperationCompleted Is Nothing) Then
                ' Created lazily on the first asynchronous zone lookup.
                Me.ObtenerZonaOperationCompleted = AddressOf Me.OnObtenerZonaOperationCompleted
            End If
            Me.InvokeAsync("ObtenerZona", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerZonaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerZonaOperationCompleted(ByVal arg As Object)
            ' The zone result is dropped when ObtenerZonaCompleted has no handler.
            If (Not (Me.ObtenerZonaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Completed event receives the raw results array together with Error,
                ' Cancelled and UserState.
                RaiseEvent ObtenerZonaCompleted(Me, New ObtenerZonaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPerfilesTienda", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerPerfilesTienda(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends the customer id, the store-profile code and sMsg, and returns the profiles
            ' DataSet plus the server's message.
            Dim results() As Object = Me.Invoke("ObtenerPerfilesTienda", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerPerfilesTienda(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the store-profile lookup without blocking. Collect its result with
            ' EndObtenerPerfilesTienda.
            Return Me.BeginInvoke("ObtenerPerfilesTienda", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerPerfilesTienda(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Failures of the remote call surface here. The array then yields the message at index
            ' 1 and the DataSet at index 0.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerPerfilesTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Forwards to the overload that takes a userState, passing Nothing.
            Me.ObtenerPerfilesTiendaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
    End Class
    
End Namespace
