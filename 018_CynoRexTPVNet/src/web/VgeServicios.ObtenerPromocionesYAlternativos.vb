' Client-side SOAP calls over HTTP for a set of remote lookups that each take a customer integer,
' one or two code strings and a message string, and return a DataSet plus the message the server
' writes back. For the first eight operations, three calling styles share one wire contract: a
' blocking call, a Begin/End pair for the IAsyncResult pattern, and an event-based Async overload
' pair that raises a completed event. The Begin and Async forms pass the same method-name string
' as the blocking method, so the attributes on the blocking method decide the message for all of
' them. Every operation sends the credentials header member with the request and reads it back
' from the response, so that member is state shared across all calls on one instance.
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
        ''' The InOut header sends the member named VgeCredencialesUsuarioValue and reads it back
        ''' from the response. In document-literal wrapped style the request is a single
        ''' ObtenerPromocion element in the tempuri namespace whose children are named after the
        ''' parameters, so renaming a parameter changes the XML the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPromocion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerPromocion(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Invoke finds this method's attributes through the name string, so a mistyped name
            ' fails at run time, not at compile time. Array order must follow the parameter list.
            ' sMsg is sent as input too, because it is ByRef.
            Dim results() As Object = Me.Invoke("ObtenerPromocion", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' The results array holds the return value first and the ByRef parameters after it in
            ' order, so index 1 is the server's sMsg. A SOAP fault throws out of Invoke before
            ' this line and leaves the caller's sMsg as it was.
            sMsg = CType(results(1),String)
            ' With Option Strict Off, CType on a Nothing element yields Nothing, so a response
            ' without a DataSet reaches the caller as Nothing rather than as an error.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' sMsg is ByVal because this call only sends; the value the server returns is collected by
        ''' EndObtenerPromocion. The callback and asyncState pass straight to BeginInvoke, so the
        ''' callback may run on a thread other than the caller's.
        ''' </summary>
        Public Function BeginObtenerPromocion(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPromocion", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The IAsyncResult must come from BeginObtenerPromocion on this same instance. EndInvoke
        ''' blocks until the call finishes and rethrows any transport or SOAP error here; after
        ''' that, the array unpacks exactly as in the blocking form.
        ''' </summary>
        Public Function EndObtenerPromocion(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with no user state. In the Async forms sMsg is ByVal, so the returned message
        ''' reaches the caller only through the ObtenerPromocionCompleted event.
        ''' </summary>
        Public Overloads Sub ObtenerPromocionAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerPromocionAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerPromocionAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate is created on first use and kept in a field, so later calls
            ' reuse one instance instead of allocating one per request.
            If (Me.ObtenerPromocionOperationCompleted Is Nothing) Then
                Me.ObtenerPromocionOperationCompleted = AddressOf Me.OnObtenerPromocionOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call ends, whether it succeeds, fails or is
            ' cancelled, it calls the stored delegate with an InvokeCompletedEventArgs through the
            ' synchronization context captured at the start.
            Me.InvokeAsync("ObtenerPromocion", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerPromocionOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerPromocionOperationCompleted(ByVal arg As Object)
            ' ObtenerPromocionCompletedEvent is the backing field that Visual Basic generates for
            ' the event. With no subscriber the outcome, including any error, is dropped.
            If (Not (Me.ObtenerPromocionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is handed over, with the DataSet at index 0 and the
                ' message at index 1. A failure travels in Error and Cancelled instead of being
                ' thrown to the caller of the Async method.
                RaiseEvent ObtenerPromocionCompleted(Me, New ObtenerPromocionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same three-argument contract as ObtenerPromocion under its own action. Only the three
        ''' name strings in this block pick the server operation, so a copied block with a stale
        ''' string would send another operation's message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPromocionEscalado", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerPromocionEscalado(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Example: ObtenerPromocionEscalado(5, "A1", msg) sends IdClienteSydeRel 5, sCodigo
            ' "A1" and msg. If the server replies with a table and the message "ok", msg becomes
            ' "ok" and that DataSet is returned.
            Dim results() As Object = Me.Invoke("ObtenerPromocionEscalado", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The returned IAsyncResult is the only handle for this call; it must reach
        ''' EndObtenerPromocionEscalado for the message and DataSet to be collected.
        ''' </summary>
        Public Function BeginObtenerPromocionEscalado(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPromocionEscalado", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerPromocionEscalado(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 carries the message, as in the blocking form, because the return value takes
            ' index 0.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerPromocionEscaladoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerPromocionEscaladoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerPromocionEscaladoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created lazily, and its field is shared by every call of this
            ' operation on the instance.
            If (Me.ObtenerPromocionEscaladoOperationCompleted Is Nothing) Then
                Me.ObtenerPromocionEscaladoOperationCompleted = AddressOf Me.OnObtenerPromocionEscaladoOperationCompleted
            End If
            ' Parameter order here must match the blocking method, because the message is built
            ' from that method's metadata.
            Me.InvokeAsync("ObtenerPromocionEscalado", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerPromocionEscaladoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerPromocionEscaladoOperationCompleted(ByVal arg As Object)
            ' Without handlers the result is discarded, so callers of the Async form must
            ' subscribe first.
            If (Not (Me.ObtenerPromocionEscaladoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled go to the handler alongside Results; the caller never sees
                ' an exception thrown.
                RaiseEvent ObtenerPromocionEscaladoCompleted(Me, New ObtenerPromocionEscaladoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same argument shape as the two promotion lookups under a separate action. The order of
        ''' the header and method attributes has no effect on the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerClientesPreciosEscalado", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerClientesPreciosEscalado(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Example: (12, "X", msg) sends three wire elements in that order; only sMsg comes
            ' back apart from the DataSet.
            Dim results() As Object = Me.Invoke("ObtenerClientesPreciosEscalado", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginObtenerClientesPreciosEscalado(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerClientesPreciosEscalado", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pairs with BeginObtenerClientesPreciosEscalado; errors raised during the call surface
        ''' here, not in Begin.
        ''' </summary>
        Public Function EndObtenerClientesPreciosEscalado(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The message is read back before the DataSet, so it is assigned even when the DataSet
            ' element is Nothing.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerClientesPreciosEscaladoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerClientesPreciosEscaladoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerClientesPreciosEscaladoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' This is the same lazy delegate setup as in the other operations, with a field of its
            ' own.
            If (Me.ObtenerClientesPreciosEscaladoOperationCompleted Is Nothing) Then
                Me.ObtenerClientesPreciosEscaladoOperationCompleted = AddressOf Me.OnObtenerClientesPreciosEscaladoOperationCompleted
            End If
            ' The user state is passed through unchanged and comes back in the completed event, so
            ' handlers can match responses to requests.
            Me.InvokeAsync("ObtenerClientesPreciosEscalado", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerClientesPreciosEscaladoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerClientesPreciosEscaladoOperationCompleted(ByVal arg As Object)
            ' Handlers attached after the call completes miss this result.
            If (Not (Me.ObtenerClientesPreciosEscaladoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array is passed whole; the DataSet and message are unpacked in the
                ' handler's event args, not here.
                RaiseEvent ObtenerClientesPreciosEscaladoCompleted(Me, New ObtenerClientesPreciosEscaladoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four-argument shape: sAlternativo sits between sCodigo and sMsg. The message still lands
        ''' at index 1, because sMsg is the only ByRef parameter; the extra input string is not
        ''' returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosAlternativos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerArticulosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Array order follows the declared parameters exactly; the wrapped request element
            ' takes its children from this order and the parameter names.
            Dim results() As Object = Me.Invoke("ObtenerArticulosAlternativos", New Object() {IdClienteSydeRel, sCodigo, sAlternativo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin sends four wire arguments, yet End takes only the ByRef sMsg, because nothing else
        ''' comes back.
        ''' </summary>
        Public Function BeginObtenerArticulosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulosAlternativos", New Object() {IdClienteSydeRel, sCodigo, sAlternativo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Only sMsg and the DataSet are recovered; sCodigo and sAlternativo are not echoed in the
        ''' response.
        ''' </summary>
        Public Function EndObtenerArticulosAlternativos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByVal sMsg As String)
            ' Passes Nothing as user state, so handlers cannot tell apart several concurrent calls
            ' made through this overload.
            Me.ObtenerArticulosAlternativosAsync(IdClienteSydeRel, sCodigo, sAlternativo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerArticulosAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerArticulosAlternativosOperationCompleted Is Nothing) Then
                ' The delegate is created once and kept for later calls of this operation.
                Me.ObtenerArticulosAlternativosOperationCompleted = AddressOf Me.OnObtenerArticulosAlternativosOperationCompleted
            End If
            ' The four inputs are sent in the same order as in the blocking method.
            Me.InvokeAsync("ObtenerArticulosAlternativos", New Object() {IdClienteSydeRel, sCodigo, sAlternativo, sMsg}, Me.ObtenerArticulosAlternativosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosAlternativosOperationCompleted(ByVal arg As Object)
            ' The result is raised only when a handler exists.
            If (Not (Me.ObtenerArticulosAlternativosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Failures arrive in Error and Cancelled, so handlers see them there instead of as
                ' a thrown exception.
                RaiseEvent ObtenerArticulosAlternativosCompleted(Me, New ObtenerArticulosAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same arguments and result layout as ObtenerArticulosAlternativos, but a different action
        ''' and request element, so the two cannot be swapped without changing which server
        ''' operation runs.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosModeloAlternativos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerArticulosModeloAlternativos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByRef sMsg As String) As System.Data.DataSet
            ' The argument order is IdClienteSydeRel, sCodigo, sAlternativo, sMsg. Swapping the
            ' two strings compiles but sends the wrong lookup.
            Dim results() As Object = Me.Invoke("ObtenerArticulosModeloAlternativos", New Object() {IdClienteSydeRel, sCodigo, sAlternativo, sMsg})
            ' As in the other four-argument calls, index 1 holds the returned message and index 0
            ' the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' sMsg is ByVal here; the updated message comes only from
        ''' EndObtenerArticulosModeloAlternativos.
        ''' </summary>
        Public Function BeginObtenerArticulosModeloAlternativos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulosModeloAlternativos", New Object() {IdClienteSydeRel, sCodigo, sAlternativo, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerArticulosModeloAlternativos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks until the response arrives and rethrows any failure from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosModeloAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByVal sMsg As String)
            Me.ObtenerArticulosModeloAlternativosAsync(IdClienteSydeRel, sCodigo, sAlternativo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerArticulosModeloAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The lazily created delegate is kept in this operation's own field.
            If (Me.ObtenerArticulosModeloAlternativosOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosModeloAlternativosOperationCompleted = AddressOf Me.OnObtenerArticulosModeloAlternativosOperationCompleted
            End If
            ' Argument order here must match the blocking method, whose attributes define the
            ' message.
            Me.InvokeAsync("ObtenerArticulosModeloAlternativos", New Object() {IdClienteSydeRel, sCodigo, sAlternativo, sMsg}, Me.ObtenerArticulosModeloAlternativosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosModeloAlternativosOperationCompleted(ByVal arg As Object)
            ' With no subscribers the completion, including errors, is discarded.
            If (Not (Me.ObtenerArticulosModeloAlternativosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosModeloAlternativosCompleted(Me, New ObtenerArticulosModeloAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same layout as the alternatives lookup, with sComplementario as the third wire element;
        ''' that element's name comes from the parameter name, so renaming the parameter changes
        ''' what the server reads.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosComplementarios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerArticulosComplementarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByRef sMsg As String) As System.Data.DataSet
            ' Example: (7, "B2", "C3", msg) sends 7, "B2", "C3" and msg in that order; the
            ' response fills msg and returns the DataSet.
            Dim results() As Object = Me.Invoke("ObtenerArticulosComplementarios", New Object() {IdClienteSydeRel, sCodigo, sComplementario, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' The callback and state are passed through unchanged to BeginInvoke.
        ''' </summary>
        Public Function BeginObtenerArticulosComplementarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulosComplementarios", New Object() {IdClienteSydeRel, sCodigo, sComplementario, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerArticulosComplementarios(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Any SOAP or transport error from the call is rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosComplementariosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByVal sMsg As String)
            Me.ObtenerArticulosComplementariosAsync(IdClienteSydeRel, sCodigo, sComplementario, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerArticulosComplementariosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created once and reused for all later calls of this operation.
            If (Me.ObtenerArticulosComplementariosOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosComplementariosOperationCompleted = AddressOf Me.OnObtenerArticulosComplementariosOperationCompleted
            End If
            ' Sent with the same four-element order as the blocking form.
            Me.InvokeAsync("ObtenerArticulosComplementarios", New Object() {IdClienteSydeRel, sCodigo, sComplementario, sMsg}, Me.ObtenerArticulosComplementariosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosComplementariosOperationCompleted(ByVal arg As Object)
            ' The event fires only with subscribers; otherwise the outcome is lost.
            If (Not (Me.ObtenerArticulosComplementariosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosComplementariosCompleted(Me, New ObtenerArticulosComplementariosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same four-argument contract as ObtenerArticulosComplementarios under its own action and
        ''' request element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosModeloComplementarios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerArticulosModeloComplementarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByRef sMsg As String) As System.Data.DataSet
            ' The array order must stay IdClienteSydeRel, sCodigo, sComplementario, sMsg; swapping
            ' the two code strings still compiles but sends each value under the other element.
            Dim results() As Object = Me.Invoke("ObtenerArticulosModeloComplementarios", New Object() {IdClienteSydeRel, sCodigo, sComplementario, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginObtenerArticulosModeloComplementarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerArticulosModeloComplementarios", New Object() {IdClienteSydeRel, sCodigo, sComplementario, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult from BeginObtenerArticulosModeloComplementarios on this
        ''' instance.
        ''' </summary>
        Public Function EndObtenerArticulosModeloComplementarios(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerArticulosModeloComplementariosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByVal sMsg As String)
            Me.ObtenerArticulosModeloComplementariosAsync(IdClienteSydeRel, sCodigo, sComplementario, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerArticulosModeloComplementariosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate field for this operation is set on first use only.
            If (Me.ObtenerArticulosModeloComplementariosOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosModeloComplementariosOperationCompleted = AddressOf Me.OnObtenerArticulosModeloComplementariosOperationCompleted
            End If
            Me.InvokeAsync("ObtenerArticulosModeloComplementarios", New Object() {IdClienteSydeRel, sCodigo, sComplementario, sMsg}, Me.ObtenerArticulosModeloComplementariosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosModeloComplementariosOperationCompleted(ByVal arg As Object)
            ' With no subscribers the completion is dropped silently.
            If (Not (Me.ObtenerArticulosModeloComplementariosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosModeloComplementariosCompleted(Me, New ObtenerArticulosModeloComplementariosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three-argument shape, with sIdColor where the other three-argument calls send sCodigo.
        ''' The wire element is named sIdColor, after the parameter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerColores", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerColores(ByVal IdClienteSydeRel As Integer, ByVal sIdColor As String, ByRef sMsg As String) As System.Data.DataSet
            ' Example: (3, "R", msg) sends IdClienteSydeRel 3 and sIdColor "R"; msg receives the
            ' server's message.
            Dim results() As Object = Me.Invoke("ObtenerColores", New Object() {IdClienteSydeRel, sIdColor, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' As elsewhere, sMsg is only sent here; the returned value comes from EndObtenerColores.
        ''' </summary>
        Public Function BeginObtenerColores(ByVal IdClienteSydeRel As Integer, ByVal sIdColor As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerColores", New Object() {IdClienteSydeRel, sIdColor, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerColores(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks until completion and rethrows any error from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerColoresAsync(ByVal IdClienteSydeRel As Integer, ByVal sIdColor As String, ByVal sMsg As String)
            Me.ObtenerColoresAsync(IdClienteSydeRel, sIdColor, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerColoresAsync(ByVal IdClienteSydeRel As Integer, ByVal sIdColor As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created lazily and kept for reuse.
            If (Me.ObtenerColoresOperationCompleted Is Nothing) Then
                Me.ObtenerColoresOperationCompleted = AddressOf Me.OnObtenerColoresOperationCompleted
            End If
            ' The arguments follow the blocking method's order.
            Me.InvokeAsync("ObtenerColores", New Object() {IdClienteSydeRel, sIdColor, sMsg}, Me.ObtenerColoresOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerColoresOperationCompleted(ByVal arg As Object)
            ' Without subscribers the result and any error are discarded.
            If (Not (Me.ObtenerColoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerColoresCompleted(Me, New ObtenerColoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four-argument shape with sIdMatriz before sIdColor. The two strings share a type, so a
        ''' swapped pair still compiles but puts each value in the other element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerColoresDesglose", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerColoresDesglose(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sIdColor As String, ByRef sMsg As String) As System.Data.DataSet
            ' Invoke uses this method's own attributes, including the InOut credentials header, to
            ' build the request.
            Dim results() As Object = Me.Invoke("ObtenerColoresDesglose", New Object() {IdClienteSydeRel, sIdMatriz, sIdColor, sMsg})
            ' Index 1 is the returned message, because the DataSet return takes index 0.
            sMsg = CType(results(1),String)
            ' A missing result element yields Nothing, which the caller receives rather than an
            ' error.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
    End Class
    
End Namespace
