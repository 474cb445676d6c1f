' Wraps eight remote SOAP operations of one web service, each taking an integer client id plus one
' or two string keys and returning a DataSet with a text message passed back through sMsg. Each
' operation comes in up to four forms that share one wire call: a blocking call through Invoke, a
' Begin/End pair built on the IAsyncResult pattern, and an event-based pair built on InvokeAsync.
' In the event-based form, control goes from the public Async overload to InvokeAsync, then to a
' private On…OperationCompleted handler, which raises the matching …Completed event. The only
' per-operation state this class touches is the lazily created completion delegate, which is
' reused by every later call. The Begin form must always be followed by the matching End form on
' the same IAsyncResult to get the result and the message.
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
        Public Function BeginObtenerColoresDesglose(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sIdColor As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only starts the request and returns at once. sMsg is passed by value here because
            ' only its outgoing value is serialized; the value the service sends back is read
            ' later through EndObtenerColoresDesglose. The four arguments must stay in the order
            ' of the service method's parameters, because the base class matches them by position.
            Return Me.BeginInvoke("ObtenerColoresDesglose", New Object() {IdClienteSydeRel, sIdMatriz, sIdColor, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerColoresDesglose(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke waits for the call from BeginObtenerColoresDesglose to finish if it has
            ' not yet done so, and rethrows any fault or transport error that the call raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The base class returns the return value at index 0 and then each ByRef parameter in
            ' declaration order, so sMsg, the only ByRef one, is at index 1. For a reply such as
            ' {dataset, "ok"}, sMsg becomes "ok" and the dataset is returned.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerColoresDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sIdColor As String, ByVal sMsg As String)
            ' Passing Nothing as userState lets several calls run at once without an identifying
            ' token, but then handlers of the Completed event cannot tell which call a given event
            ' belongs to.
            Me.ObtenerColoresDesgloseAsync(IdClienteSydeRel, sIdMatriz, sIdColor, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerColoresDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sIdColor As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is built only on the first call and then cached in the field, so
            ' repeated calls do not allocate a new delegate each time.
            If (Me.ObtenerColoresDesgloseOperationCompleted Is Nothing) Then
                Me.ObtenerColoresDesgloseOperationCompleted = AddressOf Me.OnObtenerColoresDesgloseOperationCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context, so
            ' OnObtenerColoresDesgloseOperationCompleted runs on that context, for example the UI
            ' thread of a forms application. A non-Nothing userState must differ from the state of
            ' any call that is still pending.
            Me.InvokeAsync("ObtenerColoresDesglose", New Object() {IdClienteSydeRel, sIdMatriz, sIdColor, sMsg}, Me.ObtenerColoresDesgloseOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerColoresDesgloseOperationCompleted(ByVal arg As Object)
            ' ObtenerColoresDesgloseCompletedEvent is the hidden backing field that Visual Basic
            ' creates for the event. It is Nothing when no handler is attached, and in that case
            ' the result is dropped without building event arguments.
            If (Not (Me.ObtenerColoresDesgloseCompletedEvent) Is Nothing) Then
                ' The base class always hands this callback an InvokeCompletedEventArgs, so the
                ' cast succeeds. It carries the Results array, the Error and Cancelled flags and
                ' the caller's userState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four values are copied into the operation-specific argument type, so
                ' handlers receive the DataSet and message through that type rather than through a
                ' raw array.
                RaiseEvent ObtenerColoresDesgloseCompleted(Me, New ObtenerColoresDesgloseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerFabricante", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerFabricante(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Invoke blocks until the reply arrives and locates the SOAP metadata by this method
            ' name. Renaming the method without updating the string breaks the call. The
            ' credentials header field named in the attribute is sent with the request and,
            ' because its direction is InOut, replaced by the header in the reply.
            Dim results() As Object = Me.Invoke("ObtenerFabricante", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' As in every operation here, index 1 holds the returned sMsg, which overwrites the
            ' caller's variable even when the call succeeds.
            sMsg = CType(results(1),String)
            ' CType of a Nothing reply yields Nothing, so callers should check for an empty result
            ' before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerFabricante(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This starts the same remote operation as ObtenerFabricante, using the same metadata.
            ' Its result is available only through EndObtenerFabricante.
            Return Me.BeginInvoke("ObtenerFabricante", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerFabricante(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' This must receive the exact IAsyncResult returned by BeginObtenerFabricante. Errors
            ' from the call surface here, not in Begin.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerFabricanteAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' This is a convenience overload that forwards Nothing as userState to the full
            ' overload below.
            Me.ObtenerFabricanteAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerFabricanteAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The check-then-assign on the field is not locked. Two threads calling this overload
            ' for the first time may each create a delegate, and both delegates point to the same
            ' handler.
            If (Me.ObtenerFabricanteOperationCompleted Is Nothing) Then
                Me.ObtenerFabricanteOperationCompleted = AddressOf Me.OnObtenerFabricanteOperationCompleted
            End If
            ' This returns immediately. Completion is reported only through the
            ' ObtenerFabricanteCompleted event, never through a return value or sMsg.
            Me.InvokeAsync("ObtenerFabricante", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerFabricanteOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerFabricanteOperationCompleted(ByVal arg As Object)
            ' No handler means there is no listener to inform, so the arguments are not unpacked.
            If (Not (Me.ObtenerFabricanteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerFabricanteCompleted(Me, New ObtenerFabricanteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerFamilia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerFamilia(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' This blocks the calling thread for the full round trip. The three arguments map in
            ' order to the service's IdClienteSydeRel, sCodigo and sMsg parameters.
            Dim results() As Object = Me.Invoke("ObtenerFamilia", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerFamilia(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Because the request sends sMsg, the caller's outgoing value goes to the service even
            ' though the reply's value arrives later through EndObtenerFamilia.
            Return Me.BeginInvoke("ObtenerFamilia", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerFamilia(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' This reads the same two-element Results layout as the synchronous ObtenerFamilia, so
            ' the two forms give callers identical values.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerFamiliaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' This delegates to the overload with userState so that only one code path registers
            ' the completion handler.
            Me.ObtenerFamiliaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerFamiliaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The same cached delegate serves every concurrent ObtenerFamiliaAsync call. The calls
            ' are told apart only by their userState.
            If (Me.ObtenerFamiliaOperationCompleted Is Nothing) Then
                Me.ObtenerFamiliaOperationCompleted = AddressOf Me.OnObtenerFamiliaOperationCompleted
            End If
            ' The operation name string must match the synchronous method's name, because that
            ' method supplies the SOAP action, namespaces and header binding.
            Me.InvokeAsync("ObtenerFamilia", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerFamiliaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerFamiliaOperationCompleted(ByVal arg As Object)
            ' Handlers attached after the reply is dispatched miss that completion, because the
            ' check happens only when the callback runs.
            If (Not (Me.ObtenerFamiliaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerFamiliaCompleted(Me, New ObtenerFamiliaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerFormaDePago", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerFormaDePago(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' The service's message comes back through sMsg even when a DataSet is also returned,
            ' so callers can read both after the call.
            Dim results() As Object = Me.Invoke("ObtenerFormaDePago", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerFormaDePago(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This shares the method name with ObtenerFormaDePago, so both forms send an identical
            ' SOAP request.
            Return Me.BeginInvoke("ObtenerFormaDePago", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerFormaDePago(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Calling this a second time on the same IAsyncResult is not supported by the base
            ' pattern. The result must be read once.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerFormaDePagoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' This passes Nothing as userState, the same as the other convenience overloads in
            ' this class.
            Me.ObtenerFormaDePagoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerFormaDePagoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Lazy creation here mirrors the other operations. Each operation keeps its own
            ' delegate field, so the handlers never mix results.
            If (Me.ObtenerFormaDePagoOperationCompleted Is Nothing) Then
                Me.ObtenerFormaDePagoOperationCompleted = AddressOf Me.OnObtenerFormaDePagoOperationCompleted
            End If
            ' The argument array is built fresh for each call, so later changes to the caller's
            ' variables do not affect a request already queued.
            Me.InvokeAsync("ObtenerFormaDePago", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerFormaDePagoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerFormaDePagoOperationCompleted(ByVal arg As Object)
            ' If an event handler throws, the exception propagates on the captured context rather
            ' than back to the code that called ObtenerFormaDePagoAsync.
            If (Not (Me.ObtenerFormaDePagoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerFormaDePagoCompleted(Me, New ObtenerFormaDePagoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerIvaEmpresa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerIvaEmpresa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Attribute order on this method differs from the others but has no effect, because
            ' the base class reads both attributes regardless of order.
            Dim results() As Object = Me.Invoke("ObtenerIvaEmpresa", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerIvaEmpresa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the request is started here. Any exception from connecting or from the reply is
            ' deferred to EndObtenerIvaEmpresa.
            Return Me.BeginInvoke("ObtenerIvaEmpresa", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerIvaEmpresa(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' The DataSet at index 0 and the message at index 1 follow the same layout as the
            ' blocking ObtenerIvaEmpresa.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerIvaEmpresaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' This is the short form for callers that do not need to correlate completions with a
            ' state object.
            Me.ObtenerIvaEmpresaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerIvaEmpresaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Once set, the delegate field is never reset, so it lives as long as this proxy
            ' instance.
            If (Me.ObtenerIvaEmpresaOperationCompleted Is Nothing) Then
                Me.ObtenerIvaEmpresaOperationCompleted = AddressOf Me.OnObtenerIvaEmpresaOperationCompleted
            End If
            ' Completion flows to OnObtenerIvaEmpresaOperationCompleted and then to the
            ' ObtenerIvaEmpresaCompleted event.
            Me.InvokeAsync("ObtenerIvaEmpresa", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerIvaEmpresaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerIvaEmpresaOperationCompleted(ByVal arg As Object)
            ' The event is raised only when at least one handler is subscribed at dispatch time.
            If (Not (Me.ObtenerIvaEmpresaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerIvaEmpresaCompleted(Me, New ObtenerIvaEmpresaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerMarca", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerMarca(ByVal IdClienteSydeRel As Integer, ByVal sFabricante As String, ByVal sMarca As String, ByRef sMsg As String) As System.Data.DataSet
            ' This operation takes two string keys, sFabricante and sMarca, and their order in the
            ' array must follow the service signature. Swapping them would send each value to the
            ' other parameter.
            Dim results() As Object = Me.Invoke("ObtenerMarca", New Object() {IdClienteSydeRel, sFabricante, sMarca, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerMarca(ByVal IdClienteSydeRel As Integer, ByVal sFabricante As String, ByVal sMarca As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The four request values are sent in the same order as in ObtenerMarca. sMsg is
            ' included as the outgoing message value.
            Return Me.BeginInvoke("ObtenerMarca", New Object() {IdClienteSydeRel, sFabricante, sMarca, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerMarca(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Even with two key parameters, the reply has only one ByRef value, so sMsg is still
            ' at index 1.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerMarcaAsync(ByVal IdClienteSydeRel As Integer, ByVal sFabricante As String, ByVal sMarca As String, ByVal sMsg As String)
            ' This forwards both keys unchanged and adds Nothing as userState.
            Me.ObtenerMarcaAsync(IdClienteSydeRel, sFabricante, sMarca, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerMarcaAsync(ByVal IdClienteSydeRel As Integer, ByVal sFabricante As String, ByVal sMarca As String, ByVal sMsg As String, ByVal userState As Object)
            ' The cached delegate lets every ObtenerMarcaAsync call on this instance share one
            ' completion handler.
            If (Me.ObtenerMarcaOperationCompleted Is Nothing) Then
                Me.ObtenerMarcaOperationCompleted = AddressOf Me.OnObtenerMarcaOperationCompleted
            End If
            ' The argument order must match the synchronous ObtenerMarca, because both calls use
            ' its metadata.
            Me.InvokeAsync("ObtenerMarca", New Object() {IdClienteSydeRel, sFabricante, sMarca, sMsg}, Me.ObtenerMarcaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerMarcaOperationCompleted(ByVal arg As Object)
            ' With no subscribers, the completed call's results and any error are discarded
            ' without notice.
            If (Not (Me.ObtenerMarcaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerMarcaCompleted(Me, New ObtenerMarcaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerModista", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerModista(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Like the other single-key operations, this sends IdClienteSydeRel, sCodigo and sMsg
            ' and expects a DataSet followed by the updated message.
            Dim results() As Object = Me.Invoke("ObtenerModista", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerModista(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The IAsyncResult returned here must be passed to EndObtenerModista to finish the
            ' call and free its resources.
            Return Me.BeginInvoke("ObtenerModista", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerModista(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke throws here if the remote call failed, before either result element is
            ' read.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerModistaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' The three-argument form always uses Nothing as userState.
            Me.ObtenerModistaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerModistaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created on the first call to the full overload and reused on every
            ' later call.
            If (Me.ObtenerModistaOperationCompleted Is Nothing) Then
                Me.ObtenerModistaOperationCompleted = AddressOf Me.OnObtenerModistaOperationCompleted
            End If
            ' The call is queued without blocking. The result arrives through the
            ' ObtenerModistaCompleted event on the captured context.
            Me.InvokeAsync("ObtenerModista", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerModistaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerModistaOperationCompleted(ByVal arg As Object)
            ' This checks the backing field of the event, so no event arguments are built when
            ' nobody listens.
            If (Not (Me.ObtenerModistaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerModistaCompleted(Me, New ObtenerModistaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerSerie", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerSerie(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' The reply's credentials header replaces the proxy's header field after this call,
            ' because the header direction is InOut.
            Dim results() As Object = Me.Invoke("ObtenerSerie", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerSerie(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Callers may pass a callback, poll the returned IAsyncResult, or wait on its handle
            ' before calling EndObtenerSerie.
            Return Me.BeginInvoke("ObtenerSerie", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerSerie(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Index 0 is cast to DataSet and index 1 to String. A reply whose shape differs from
            ' the service contract fails here with a cast error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerSerieAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' This forwards to the overload that takes userState, passing Nothing.
            Me.ObtenerSerieAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerSerieAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Each operation keeps a separate delegate, so ObtenerSerie completions never reach
            ' another operation's handler.
            If (Me.ObtenerSerieOperationCompleted Is Nothing) Then
                Me.ObtenerSerieOperationCompleted = AddressOf Me.OnObtenerSerieOperationCompleted
            End If
            ' The operation name must stay in step with the blocking ObtenerSerie method, which
            ' carries the SOAP attributes.
            Me.InvokeAsync("ObtenerSerie", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerSerieOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerSerieOperationCompleted(ByVal arg As Object)
            ' Event arguments are built only when handlers exist, and they carry any error or
            ' cancellation rather than throwing it here.
            If (Not (Me.ObtenerSerieCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerSerieCompleted(Me, New ObtenerSerieCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerSubFamilia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerSubFamilia(ByVal IdClienteSydeRel As Integer, ByVal sFamilia As String, ByVal sSubFamilia As String, ByRef sMsg As String) As System.Data.DataSet
            ' The two keys sFamilia and sSubFamilia are sent in that order. For example, a call
            ' with family "A" and subfamily "" sends both values, leaving any filtering on the
            ' empty value to the service.
            Dim results() As Object = Me.Invoke("ObtenerSubFamilia", New Object() {IdClienteSydeRel, sFamilia, sSubFamilia, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerSubFamilia(ByVal IdClienteSydeRel As Integer, ByVal sFamilia As String, ByVal sSubFamilia As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This sends the same four values as ObtenerSubFamilia and defers the reply to
            ' EndObtenerSubFamilia.
            Return Me.BeginInvoke("ObtenerSubFamilia", New Object() {IdClienteSydeRel, sFamilia, sSubFamilia, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerSubFamilia(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' The reply layout matches the blocking form: the DataSet first, then the message.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerSubFamiliaAsync(ByVal IdClienteSydeRel As Integer, ByVal sFamilia As String, ByVal sSubFamilia As String, ByVal sMsg As String)
            ' This keeps both keys, adds a Nothing userState, and shares the full overload's
            ' registration logic.
            Me.ObtenerSubFamiliaAsync(IdClienteSydeRel, sFamilia, sSubFamilia, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerSubFamiliaAsync(ByVal IdClienteSydeRel As Integer, ByVal sFamilia As String, ByVal sSubFamilia As String, ByVal sMsg As String, ByVal userState As Object)
            ' The unlocked lazy initialization can at most create a duplicate delegate to the same
            ' handler, so later calls are unaffected.
            If (Me.ObtenerSubFamiliaOperationCompleted Is Nothing) Then
                Me.ObtenerSubFamiliaOperationCompleted = AddressOf Me.OnObtenerSubFamiliaOperationCompleted
            End If
            ' This is the last operation in the class and follows the same flow: queue the call,
            ' then complete through OnObtenerSubFamiliaOperationCompleted.
            Me.InvokeAsync("ObtenerSubFamilia", New Object() {IdClienteSydeRel, sFamilia, sSubFamilia, sMsg}, Me.ObtenerSubFamiliaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerSubFamiliaOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, the completed subfamily call produces no event, and its
            ' error, if any, is not reported anywhere.
            If (Not (Me.ObtenerSubFamiliaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerSubFamiliaCompleted(Me, New ObtenerSubFamiliaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
