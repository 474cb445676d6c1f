' Partial SOAP client proxy that sends document-literal, wrapped requests to a web service and
' returns each reply as a DataSet, writing the service's message string back into sMsg. Most
' operations can be called three ways: as a blocking call through Invoke, as a Begin/End pair
' built on BeginInvoke and EndInvoke, or as an event-based call where an Async method starts
' InvokeAsync and a private handler turns the completion into a typed Completed event. In every
' form, the outgoing argument array follows the service's parameter order. The reply array holds
' the DataSet at index 0 and the returned message at index 1. Each synchronous method shown
' carries the VgeCredencialesUsuarioValue SOAP header as InOut, so that member's value is sent
' with the request and replaced by the header in the reply.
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
        Public Function EndObtenerEmpresa(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke waits for the call tied to asyncResult if it is still running, and
            ' rethrows any exception or SOAP fault that call raised. In that case the assignment
            ' below never runs and the caller's sMsg keeps its earlier value.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The reply array holds only outputs. Index 1 is the message the service returned for
            ' sMsg, and it is copied into the caller's ByRef variable before the DataSet is
            ' returned.
            sMsg = CType(results(1),String)
            ' Index 0 is the service's return value. CType passes Nothing through, so a reply
            ' without a DataSet yields Nothing rather than an exception.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerEmpresaAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String)
            ' Forwards with Nothing as userState, so the completed event reports a Nothing
            ' UserState and handlers cannot tell apart concurrent calls started through this
            ' overload.
            Me.ObtenerEmpresaAsync(IdClienteSydeRel, iCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerEmpresaAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate is built on first use and cached in the field, so later
            ' calls on this instance reuse it instead of creating a new one.
            If (Me.ObtenerEmpresaOperationCompleted Is Nothing) Then
                Me.ObtenerEmpresaOperationCompleted = AddressOf Me.OnObtenerEmpresaOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply arrives, the base class calls the cached
            ' delegate through the synchronization context captured here, so under a UI context
            ' the handler runs on that thread. sMsg is passed by value and only sent; the returned
            ' message reaches the caller through the event args.
            Me.InvokeAsync("ObtenerEmpresa", New Object() {IdClienteSydeRel, iCodigo, sMsg}, Me.ObtenerEmpresaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class with an InvokeCompletedEventArgs typed as Object, which is the
        ''' single-argument shape a SendOrPostCallback requires.
        ''' </summary>
        Private Sub OnObtenerEmpresaOperationCompleted(ByVal arg As Object)
            ' ObtenerEmpresaCompletedEvent is the hidden delegate field Visual Basic generates for
            ' the ObtenerEmpresaCompleted event. When no handler is attached, the outcome is
            ' dropped without building event args.
            If (Not (Me.ObtenerEmpresaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is the same two-slot output array the End methods read, and Error is set
                ' instead when the call failed or faulted. The typed args therefore carry either a
                ' reply or the failure, together with the cancel flag and the caller's userState.
                RaiseEvent ObtenerEmpresaCompleted(Me, New ObtenerEmpresaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerBanco", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerBanco(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' Invoke blocks until the reply arrives, and on a SOAP fault or network error it
            ' throws before sMsg is touched. The array must follow this method's parameter order,
            ' because the serializer maps values to request elements by position.
            Dim results() As Object = Me.Invoke("ObtenerBanco", New Object() {IdClienteSydeRel, iCodigo, sMsg})
            ' Because only outputs come back, the message sits at index 1 no matter which position
            ' sMsg had in the request array.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerBanco(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The name string must match the attributed ObtenerBanco method, because the base
            ' class reads the SOAP action, namespaces and header direction from that method. The
            ' reply is collected only by passing the returned IAsyncResult to EndObtenerBanco,
            ' either from the callback or later.
            Return Me.BeginInvoke("ObtenerBanco", New Object() {IdClienteSydeRel, iCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerBanco(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks while the call is still pending, and rethrows its failure so that the DataSet
            ' and sMsg are never assigned from a failed call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerBancoAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String)
            ' Convenience overload; the ObtenerBancoCompleted event will report Nothing as
            ' UserState.
            Me.ObtenerBancoAsync(IdClienteSydeRel, iCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerBancoAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' One-time wiring of OnObtenerBancoOperationCompleted, shared by every later
            ' ObtenerBancoAsync call on this proxy instance.
            If (Me.ObtenerBancoOperationCompleted Is Nothing) Then
                Me.ObtenerBancoOperationCompleted = AddressOf Me.OnObtenerBancoOperationCompleted
            End If
            ' Uses the same operation name as ObtenerBanco, so the same SOAP action and
            ' credentials header apply. The result arrives only through ObtenerBancoCompleted.
            Me.InvokeAsync("ObtenerBanco", New Object() {IdClienteSydeRel, iCodigo, sMsg}, Me.ObtenerBancoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerBancoOperationCompleted(ByVal arg As Object)
            ' Skips building event args when nothing is subscribed to ObtenerBancoCompleted.
            If (Not (Me.ObtenerBancoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised with this proxy as sender; handlers should check Error and Cancelled in
                ' the args before reading the result.
                RaiseEvent ObtenerBancoCompleted(Me, New ObtenerBancoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDireccionesVarias", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerDireccionesVarias(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' The request shape is the same as ObtenerBanco. Since IdClienteSydeRel and iCodigo
            ' are both Integer, swapping them in this array would still serialize, and the service
            ' would receive each value under the other's element name.
            Dim results() As Object = Me.Invoke("ObtenerDireccionesVarias", New Object() {IdClienteSydeRel, iCodigo, sMsg})
            sMsg = CType(results(1),String)
            ' The DataSet arrives as XML and is rebuilt on this side, so its tables and columns
            ' are whatever the service put in the reply.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerDireccionesVarias(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' asyncState comes back as the IAsyncResult's AsyncState, letting the callback recover
            ' its own context before calling EndObtenerDireccionesVarias.
            Return Me.BeginInvoke("ObtenerDireccionesVarias", New Object() {IdClienteSydeRel, iCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerDireccionesVarias(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Needs the IAsyncResult returned by BeginObtenerDireccionesVarias for this call. A
            ' failure of the request surfaces here as an exception rather than in the Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerDireccionesVariasAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String)
            ' Starts the event-based call without a userState token.
            Me.ObtenerDireccionesVariasAsync(IdClienteSydeRel, iCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerDireccionesVariasAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' Lazily creates the delegate only once, so the handler stays the same across repeated
            ' calls.
            If (Me.ObtenerDireccionesVariasOperationCompleted Is Nothing) Then
                Me.ObtenerDireccionesVariasOperationCompleted = AddressOf Me.OnObtenerDireccionesVariasOperationCompleted
            End If
            ' The sMsg value is serialized into the request. The service's reply message is
            ' exposed only through ObtenerDireccionesVariasCompleted.
            Me.InvokeAsync("ObtenerDireccionesVarias", New Object() {IdClienteSydeRel, iCodigo, sMsg}, Me.ObtenerDireccionesVariasOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerDireccionesVariasOperationCompleted(ByVal arg As Object)
            ' No subscribers means no args object and no event.
            If (Not (Me.ObtenerDireccionesVariasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Packs the base-class outcome into ObtenerDireccionesVariasCompletedEventArgs and
                ' raises the event on the captured context.
                RaiseEvent ObtenerDireccionesVariasCompleted(Me, New ObtenerDireccionesVariasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTiendas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTiendas(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' Blocking call with three inputs in the service's order. An exception here means
            ' neither a DataSet nor a new sMsg was produced.
            Dim results() As Object = Me.Invoke("ObtenerTiendas", New Object() {IdClienteSydeRel, iCodigo, sMsg})
            sMsg = CType(results(1),String)
            ' Can be Nothing when the reply carries no DataSet element.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTiendas(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of ObtenerTiendas; the operation name must stay identical to the
            ' synchronous method's name so both share the same SOAP settings.
            Return Me.BeginInvoke("ObtenerTiendas", New Object() {IdClienteSydeRel, iCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTiendas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Completes the pending ObtenerTiendas call, blocking the caller if the reply has not
            ' arrived yet.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            ' Index 0 holds the return value and index 1 the message, as in the synchronous form.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiendasAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String)
            ' Delegates to the full overload with a Nothing userState.
            Me.ObtenerTiendasAsync(IdClienteSydeRel, iCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiendasAsync(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' The field guards against building the handler delegate on every call.
            If (Me.ObtenerTiendasOperationCompleted Is Nothing) Then
                Me.ObtenerTiendasOperationCompleted = AddressOf Me.OnObtenerTiendasOperationCompleted
            End If
            ' Non-blocking. Exceptions from the request do not propagate here; they come back in
            ' the Error of ObtenerTiendasCompleted.
            Me.InvokeAsync("ObtenerTiendas", New Object() {IdClienteSydeRel, iCodigo, sMsg}, Me.ObtenerTiendasOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTiendasOperationCompleted(ByVal arg As Object)
            ' Nothing is raised when no handler is attached.
            If (Not (Me.ObtenerTiendasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args wrap Results, Error, Cancelled and UserState from the base class.
                RaiseEvent ObtenerTiendasCompleted(Me, New ObtenerTiendasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerCajas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerCajas(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' Four inputs are sent in this order: {IdClienteSydeRel, iTienda, iCaja, sMsg}.
            ' iTienda and iCaja must stay in these positions to match the service's parameter
            ' order.
            Dim results() As Object = Me.Invoke("ObtenerCajas", New Object() {IdClienteSydeRel, iTienda, iCaja, sMsg})
            ' Even with sMsg fourth in the request, the reply has just two entries, the DataSet at
            ' 0 and the message at 1, because only outputs are returned.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerCajas(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four-value request as ObtenerCajas; callback and asyncState go to the base
            ' class, not into the SOAP message.
            Return Me.BeginInvoke("ObtenerCajas", New Object() {IdClienteSydeRel, iTienda, iCaja, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerCajas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Rethrows the failure of the ObtenerCajas call, if any, before touching sMsg.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerCajasAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sMsg As String)
            ' Passes Nothing as userState, so concurrent calls cannot be told apart in the event.
            Me.ObtenerCajasAsync(IdClienteSydeRel, iTienda, iCaja, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerCajasAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' Cached delegate shared by all ObtenerCajasAsync calls.
            If (Me.ObtenerCajasOperationCompleted Is Nothing) Then
                Me.ObtenerCajasOperationCompleted = AddressOf Me.OnObtenerCajasOperationCompleted
            End If
            ' The array mirrors the synchronous request order, and userState travels unchanged to
            ' the completed event.
            Me.InvokeAsync("ObtenerCajas", New Object() {IdClienteSydeRel, iTienda, iCaja, sMsg}, Me.ObtenerCajasOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerCajasOperationCompleted(ByVal arg As Object)
            ' Skips raising when ObtenerCajasCompleted has no handlers.
            If (Not (Me.ObtenerCajasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerCajasCompleted(Me, New ObtenerCajasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTiendasGrupo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTiendasGrupo(ByVal IdClienteSydeRel As Integer, ByVal iTiendaMaster As Integer, ByVal iTienda As Integer, ByRef sMsg As String) As System.Data.DataSet
            ' Sends iTiendaMaster before iTienda. Both are Integer, so reversing them would not
            ' fail at compile time or during serialization.
            Dim results() As Object = Me.Invoke("ObtenerTiendasGrupo", New Object() {IdClienteSydeRel, iTiendaMaster, iTienda, sMsg})
            ' The message is read from index 1 regardless of the four-value request.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTiendasGrupo(ByVal IdClienteSydeRel As Integer, ByVal iTiendaMaster As Integer, ByVal iTienda As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form with the same argument order as ObtenerTiendasGrupo; collect the result
            ' with EndObtenerTiendasGrupo.
            Return Me.BeginInvoke("ObtenerTiendasGrupo", New Object() {IdClienteSydeRel, iTiendaMaster, iTienda, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTiendasGrupo(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Waits for completion if needed, and throws on fault before assigning anything.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiendasGrupoAsync(ByVal IdClienteSydeRel As Integer, ByVal iTiendaMaster As Integer, ByVal iTienda As Integer, ByVal sMsg As String)
            ' Convenience overload without a userState token.
            Me.ObtenerTiendasGrupoAsync(IdClienteSydeRel, iTiendaMaster, iTienda, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiendasGrupoAsync(ByVal IdClienteSydeRel As Integer, ByVal iTiendaMaster As Integer, ByVal iTienda As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' Created once and then reused for every ObtenerTiendasGrupoAsync call on this
            ' instance.
            If (Me.ObtenerTiendasGrupoOperationCompleted Is Nothing) Then
                Me.ObtenerTiendasGrupoOperationCompleted = AddressOf Me.OnObtenerTiendasGrupoOperationCompleted
            End If
            ' Returns immediately. The DataSet and message come back only through
            ' ObtenerTiendasGrupoCompleted.
            Me.InvokeAsync("ObtenerTiendasGrupo", New Object() {IdClienteSydeRel, iTiendaMaster, iTienda, sMsg}, Me.ObtenerTiendasGrupoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTiendasGrupoOperationCompleted(ByVal arg As Object)
            ' Event args are built only if a handler is subscribed.
            If (Not (Me.ObtenerTiendasGrupoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTiendasGrupoCompleted(Me, New ObtenerTiendasGrupoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTPVPerifericosCharset", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTPVPerifericosCharset(ByVal IdClienteSydeRel As Integer, ByVal iCharset As Integer, ByVal sSecuenciaEntrada As String, ByRef sMsg As String) As System.Data.DataSet
            ' sSecuenciaEntrada is a string written into the request XML, so the serializer
            ' escapes markup characters such as < and & rather than sending them raw. Order:
            ' client id, iCharset, sSecuenciaEntrada, sMsg.
            Dim results() As Object = Me.Invoke("ObtenerTPVPerifericosCharset", New Object() {IdClienteSydeRel, iCharset, sSecuenciaEntrada, sMsg})
            sMsg = CType(results(1),String)
            ' Returns the DataSet from index 0 once sMsg has been updated from index 1.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTPVPerifericosCharset(ByVal IdClienteSydeRel As Integer, ByVal iCharset As Integer, ByVal sSecuenciaEntrada As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four inputs as the synchronous form; the IAsyncResult returned must be passed
            ' to EndObtenerTPVPerifericosCharset.
            Return Me.BeginInvoke("ObtenerTPVPerifericosCharset", New Object() {IdClienteSydeRel, iCharset, sSecuenciaEntrada, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTPVPerifericosCharset(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks until the reply for this IAsyncResult is available, and rethrows any failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTPVPerifericosCharsetAsync(ByVal IdClienteSydeRel As Integer, ByVal iCharset As Integer, ByVal sSecuenciaEntrada As String, ByVal sMsg As String)
            ' Forwards with a Nothing userState.
            Me.ObtenerTPVPerifericosCharsetAsync(IdClienteSydeRel, iCharset, sSecuenciaEntrada, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTPVPerifericosCharsetAsync(ByVal IdClienteSydeRel As Integer, ByVal iCharset As Integer, ByVal sSecuenciaEntrada As String, ByVal sMsg As String, ByVal userState As Object)
            ' Lazy, one-time creation of the completion delegate.
            If (Me.ObtenerTPVPerifericosCharsetOperationCompleted Is Nothing) Then
                Me.ObtenerTPVPerifericosCharsetOperationCompleted = AddressOf Me.OnObtenerTPVPerifericosCharsetOperationCompleted
            End If
            ' Input order matches ObtenerTPVPerifericosCharset. Results arrive via
            ' ObtenerTPVPerifericosCharsetCompleted.
            Me.InvokeAsync("ObtenerTPVPerifericosCharset", New Object() {IdClienteSydeRel, iCharset, sSecuenciaEntrada, sMsg}, Me.ObtenerTPVPerifericosCharsetOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTPVPerifericosCharsetOperationCompleted(ByVal arg As Object)
            ' Does nothing when there are no subscribers.
            If (Not (Me.ObtenerTPVPerifericosCharsetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTPVPerifericosCharsetCompleted(Me, New ObtenerTPVPerifericosCharsetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTipoTarifa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTipoTarifa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Unlike the Integer codes of the other lookups, sCodigo is a String and is sent as
            ' text in the request element.
            Dim results() As Object = Me.Invoke("ObtenerTipoTarifa", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTipoTarifa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begin form of ObtenerTipoTarifa; asyncState is returned through the IAsyncResult.
            Return Me.BeginInvoke("ObtenerTipoTarifa", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTipoTarifa(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Rethrows failures of the ObtenerTipoTarifa call and otherwise unpacks the two
            ' outputs.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoTarifaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' The completed event will carry Nothing as UserState.
            Me.ObtenerTipoTarifaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTipoTarifaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Handler delegate is made only on the first asynchronous call.
            If (Me.ObtenerTipoTarifaOperationCompleted Is Nothing) Then
                Me.ObtenerTipoTarifaOperationCompleted = AddressOf Me.OnObtenerTipoTarifaOperationCompleted
            End If
            ' The sMsg passed in is sent as input; the reply message is read from the event args.
            Me.InvokeAsync("ObtenerTipoTarifa", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTipoTarifaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTipoTarifaOperationCompleted(ByVal arg As Object)
            ' Skips work when ObtenerTipoTarifaCompleted has no handlers.
            If (Not (Me.ObtenerTipoTarifaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTipoTarifaCompleted(Me, New ObtenerTipoTarifaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTarifa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTarifa(ByVal IdClienteSydeRel As Integer, ByVal sTarifa As String, ByVal sArticulo As String, ByRef sMsg As String) As System.Data.DataSet
            ' sTarifa and sArticulo are both String, so their order in this array must match the
            ' service's, or each value lands in the other element.
            Dim results() As Object = Me.Invoke("ObtenerTarifa", New Object() {IdClienteSydeRel, sTarifa, sArticulo, sMsg})
            sMsg = CType(results(1),String)
            ' Nothing when no DataSet is returned.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTarifa(ByVal IdClienteSydeRel As Integer, ByVal sTarifa As String, ByVal sArticulo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same four-value request; the reply is obtained with EndObtenerTarifa.
            Return Me.BeginInvoke("ObtenerTarifa", New Object() {IdClienteSydeRel, sTarifa, sArticulo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTarifa(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Waits for and unpacks the ObtenerTarifa reply, or rethrows its failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTarifaAsync(ByVal IdClienteSydeRel As Integer, ByVal sTarifa As String, ByVal sArticulo As String, ByVal sMsg As String)
            ' Calls the full overload with no userState.
            Me.ObtenerTarifaAsync(IdClienteSydeRel, sTarifa, sArticulo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTarifaAsync(ByVal IdClienteSydeRel As Integer, ByVal sTarifa As String, ByVal sArticulo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Cached once per instance and reused by every ObtenerTarifaAsync call.
            If (Me.ObtenerTarifaOperationCompleted Is Nothing) Then
                Me.ObtenerTarifaOperationCompleted = AddressOf Me.OnObtenerTarifaOperationCompleted
            End If
            ' Non-blocking. Completion, failure or cancellation is reported through
            ' ObtenerTarifaCompleted.
            Me.InvokeAsync("ObtenerTarifa", New Object() {IdClienteSydeRel, sTarifa, sArticulo, sMsg}, Me.ObtenerTarifaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTarifaOperationCompleted(ByVal arg As Object)
            ' Raises nothing when no handler is subscribed.
            If (Not (Me.ObtenerTarifaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The handler receives this proxy as sender and the typed args wrapping the
                ' base-class outcome.
                RaiseEvent ObtenerTarifaCompleted(Me, New ObtenerTarifaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
