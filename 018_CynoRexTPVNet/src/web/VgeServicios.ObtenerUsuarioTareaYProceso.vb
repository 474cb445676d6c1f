' Wraps remote SOAP operations that each take a client id and lookup values and return a DataSet
' plus a message string, offering each operation as a blocking call, a Begin/End pair and an
' event-based Async call. Every style packs its arguments into an object array in the exact order
' the service declares, and the result readers take the DataSet from index 0 and the message from
' index 1. The operation name string passed to Invoke, BeginInvoke and InvokeAsync selects the
' SOAP metadata declared on the blocking method of that name, so it must match exactly. Async
' methods cache a completion delegate in a per-operation field on first use and pass it to
' InvokeAsync. The private On...Completed handler then turns the framework's
' InvokeCompletedEventArgs into a typed event.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Starts ObtenerPais without blocking. sMsg is taken by value here because the returned
        ''' message is only available later, through EndObtenerPais; callback runs when the response
        ''' arrives and asyncState is handed back on the returned IAsyncResult.
        ''' </summary>
        Public Function BeginObtenerPais(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The order IdClienteSydeRel, sCodigo, sMsg must match the service's parameter order,
            ' since the array is serialized by position.
            Return Me.BeginInvoke("ObtenerPais", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needs the IAsyncResult returned by BeginObtenerPais. It waits if the exchange has not
        ''' finished and rethrows any fault the call produced, so sMsg is left untouched on failure.
        ''' </summary>
        Public Function EndObtenerPais(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke returns the return value first and then each ByRef parameter in
            ' declaration order, so this array has two entries.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 holds the message sent back by the service and is assigned into the caller's
            ' sMsg before the DataSet is returned.
            sMsg = CType(results(1),String)
            ' Index 0 is the DataSet; CType passes Nothing through as Nothing and throws
            ' InvalidCastException for any other type.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completion event carries Nothing in UserState and
        ''' overlapping calls made through this overload cannot be told apart by it.
        ''' </summary>
        Public Overloads Sub ObtenerPaisAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerPaisAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerPaisAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate is created once per instance and reused, so every
            ' ObtenerPais call on this proxy reports through the same handler.
            If (Me.ObtenerPaisOperationCompleted Is Nothing) Then
                Me.ObtenerPaisOperationCompleted = AddressOf Me.OnObtenerPaisOperationCompleted
            End If
            ' InvokeAsync returns at once; when the exchange ends the framework calls
            ' OnObtenerPaisOperationCompleted. The sMsg sent here is never written back to a
            ' variable, and the reply's values reach the caller only through the Results forwarded
            ' to the completion event.
            Me.InvokeAsync("ObtenerPais", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerPaisOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerPaisOperationCompleted(ByVal arg As Object)
            ' Checks the delegate behind the ObtenerPaisCompleted event (VB names it with an Event
            ' suffix); with no subscriber the outcome, including any error, is dropped silently.
            If (Not (Me.ObtenerPaisCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands this callback an InvokeCompletedEventArgs boxed as Object,
                ' which is why the cast is needed before its fields can be read.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards Results, Error, Cancelled and UserState unchanged into the typed
                ' arguments, with this proxy as the sender.
                RaiseEvent ObtenerPaisCompleted(Me, New ObtenerPaisCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking ObtenerProvincia call. The header attribute sends the
        ''' VgeCredencialesUsuarioValue member with the request and, being InOut, overwrites that
        ''' member with the header found in the response; the document attribute sets the SOAPAction
        ''' and wraps the parameters in a literal element in the given namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerProvincia", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerProvincia(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Invoke blocks the calling thread until the reply arrives and throws on a SOAP fault,
            ' in which case neither sMsg nor a result is produced.
            Dim results() As Object = Me.Invoke("ObtenerProvincia", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' Example: a reply carrying a DataSet and a message yields a two-item array;
            ' results(1), the message, replaces whatever value the caller passed in sMsg.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin half of ObtenerProvincia; the outgoing sMsg is sent with the request, but the
        ''' returned message is read only by EndObtenerProvincia.
        ''' </summary>
        Public Function BeginObtenerProvincia(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerProvincia", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a call started by BeginObtenerProvincia and unpacks it exactly like the
        ''' blocking method: DataSet at 0, message at 1.
        ''' </summary>
        Public Function EndObtenerProvincia(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Overload with no userState; it forwards Nothing as the state object.
        ''' </summary>
        Public Overloads Sub ObtenerProvinciaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerProvinciaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerProvinciaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Lazily binds the handler so the delegate field is filled only on the first
            ' asynchronous request from this instance.
            If (Me.ObtenerProvinciaOperationCompleted Is Nothing) Then
                Me.ObtenerProvinciaOperationCompleted = AddressOf Me.OnObtenerProvinciaOperationCompleted
            End If
            ' The framework reports completion to OnObtenerProvinciaOperationCompleted rather than
            ' to the caller, which learns the outcome only through the ObtenerProvinciaCompleted
            ' event.
            Me.InvokeAsync("ObtenerProvincia", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerProvinciaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerProvinciaOperationCompleted(ByVal arg As Object)
            ' Raising is skipped when nothing is subscribed, so an unobserved failure produces no
            ' exception anywhere.
            If (Not (Me.ObtenerProvinciaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the untyped completion data in ObtenerProvinciaCompletedEventArgs so
                ' subscribers get the result, error, cancel flag and user state together.
                RaiseEvent ObtenerProvinciaCompleted(Me, New ObtenerProvinciaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking ObtenerUsuario call with the same header exchange: the credentials member is
        ''' sent out and refreshed from the reply on each successful call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerUsuario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerUsuario(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Argument order IdClienteSydeRel, sCodigo, sMsg follows the service signature; the
            ' string must match the service's operation name.
            Dim results() As Object = Me.Invoke("ObtenerUsuario", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Starts ObtenerUsuario asynchronously; pair every call with EndObtenerUsuario to obtain
        ''' the DataSet and message.
        ''' </summary>
        Public Function BeginObtenerUsuario(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerUsuario", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' results(1) is the only ByRef value, so the message is always at index 1 and the DataSet
        ''' at index 0.
        ''' </summary>
        Public Function EndObtenerUsuario(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerUsuarioAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerUsuarioAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Four-argument form; userState is handed back unchanged in the completion event so
        ''' callers can match replies to requests.
        ''' </summary>
        Public Overloads Sub ObtenerUsuarioAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerUsuarioOperationCompleted Is Nothing) Then
                Me.ObtenerUsuarioOperationCompleted = AddressOf Me.OnObtenerUsuarioOperationCompleted
            End If
            ' Shares the cached ObtenerUsuarioOperationCompleted delegate across calls; returns
            ' before any network reply.
            Me.InvokeAsync("ObtenerUsuario", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerUsuarioOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerUsuarioOperationCompleted(ByVal arg As Object)
            ' A missing subscriber makes this a no-op, discarding both result and error.
            If (Not (Me.ObtenerUsuarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerUsuarioCompleted(Me, New ObtenerUsuarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The two attributes appear in the opposite order from the other operations; attribute
        ''' order has no effect on how the call is sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTarea", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTarea(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Blocking ObtenerTarea call; throws on fault before any assignment to sMsg takes
            ' place.
            Dim results() As Object = Me.Invoke("ObtenerTarea", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin half of ObtenerTarea; callback and asyncState are passed straight through to
        ''' BeginInvoke.
        ''' </summary>
        Public Function BeginObtenerTarea(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerTarea", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unpacks the completed ObtenerTarea call: message from index 1 into sMsg, DataSet from
        ''' index 0 as the return value.
        ''' </summary>
        Public Function EndObtenerTarea(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerTareaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerTareaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the completion delegate on first use, then queues the request without waiting
        ''' for the service.
        ''' </summary>
        Public Overloads Sub ObtenerTareaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerTareaOperationCompleted Is Nothing) Then
                Me.ObtenerTareaOperationCompleted = AddressOf Me.OnObtenerTareaOperationCompleted
            End If
            Me.InvokeAsync("ObtenerTarea", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTareaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTareaOperationCompleted(ByVal arg As Object)
            ' Delivers the result only if some code has attached to ObtenerTareaCompleted.
            If (Not (Me.ObtenerTareaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTareaCompleted(Me, New ObtenerTareaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking ObtenerProceso call sending and receiving the VgeCredencialesUsuarioValue
        ''' header, with parameters wrapped in a literal element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerProceso", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerProceso(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Same three-value payload as the other lookup operations; only the operation name
            ' differs.
            Dim results() As Object = Me.Invoke("ObtenerProceso", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start of ObtenerProceso; no result is available until EndObtenerProceso is
        ''' called.
        ''' </summary>
        Public Function BeginObtenerProceso(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerProceso", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Expects the IAsyncResult from BeginObtenerProceso; results keep the fixed layout of
        ''' DataSet then message.
        ''' </summary>
        Public Function EndObtenerProceso(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerProcesoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerProcesoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based variant; the reply arrives through OnObtenerProcesoOperationCompleted and
        ''' then the ObtenerProcesoCompleted event.
        ''' </summary>
        Public Overloads Sub ObtenerProcesoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerProcesoOperationCompleted Is Nothing) Then
                Me.ObtenerProcesoOperationCompleted = AddressOf Me.OnObtenerProcesoOperationCompleted
            End If
            Me.InvokeAsync("ObtenerProceso", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerProcesoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerProcesoOperationCompleted(ByVal arg As Object)
            ' Guards the raise so no event fires when the handler list is empty.
            If (Not (Me.ObtenerProcesoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerProcesoCompleted(Me, New ObtenerProcesoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking ObtenerTemporada call; the InOut header means the credentials member may change
        ''' after each call returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTemporada", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTemporada(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Packs IdClienteSydeRel, sCodigo and sMsg in service order; the reply supplies the
            ' DataSet and the updated message.
            Dim results() As Object = Me.Invoke("ObtenerTemporada", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin half of ObtenerTemporada; the sMsg passed here is only sent, never assigned back.
        ''' </summary>
        Public Function BeginObtenerTemporada(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerTemporada", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes ObtenerTemporada; any fault from the exchange surfaces here instead of in the
        ''' Begin call.
        ''' </summary>
        Public Function EndObtenerTemporada(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerTemporadaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            Me.ObtenerTemporadaAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the handler on first use so later calls skip delegate creation.
        ''' </summary>
        Public Overloads Sub ObtenerTemporadaAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerTemporadaOperationCompleted Is Nothing) Then
                Me.ObtenerTemporadaOperationCompleted = AddressOf Me.OnObtenerTemporadaOperationCompleted
            End If
            Me.InvokeAsync("ObtenerTemporada", New Object() {IdClienteSydeRel, sCodigo, sMsg}, Me.ObtenerTemporadaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTemporadaOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to ObtenerTemporadaCompleted the finished call is ignored.
            If (Not (Me.ObtenerTemporadaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTemporadaCompleted(Me, New ObtenerTemporadaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ObtenerConceptosCuentasAlternativa sends four values, but only sMsg is ByRef, so the
        ''' reply layout stays the same as in the three-value operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerConceptosCuentasAlternativa", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerConceptosCuentasAlternativa(ByVal IdClienteSydeRel As Integer, ByVal Almacen As Integer, ByVal sConcepto As String, ByRef sMsg As String) As System.Data.DataSet
            ' Almacen and sConcepto sit between IdClienteSydeRel and sMsg. Reordering the array
            ' would send values to the wrong parameters.
            Dim results() As Object = Me.Invoke("ObtenerConceptosCuentasAlternativa", New Object() {IdClienteSydeRel, Almacen, sConcepto, sMsg})
            ' Example: with arguments (client id, Almacen, sConcepto, sMsg) the array has return
            ' value at 0 and sMsg at 1; Almacen and sConcepto are not echoed back because they are
            ' passed by value.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin form keeps the same four-value order as the blocking call, followed by callback
        ''' and state.
        ''' </summary>
        Public Function BeginObtenerConceptosCuentasAlternativa(ByVal IdClienteSydeRel As Integer, ByVal Almacen As Integer, ByVal sConcepto As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerConceptosCuentasAlternativa", New Object() {IdClienteSydeRel, Almacen, sConcepto, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Unpacks with the fixed two-slot layout regardless of how many inputs were sent.
        ''' </summary>
        Public Function EndObtenerConceptosCuentasAlternativa(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Three inputs plus sMsg, with Nothing forwarded as userState.
        ''' </summary>
        Public Overloads Sub ObtenerConceptosCuentasAlternativaAsync(ByVal IdClienteSydeRel As Integer, ByVal Almacen As Integer, ByVal sConcepto As String, ByVal sMsg As String)
            Me.ObtenerConceptosCuentasAlternativaAsync(IdClienteSydeRel, Almacen, sConcepto, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerConceptosCuentasAlternativaAsync(ByVal IdClienteSydeRel As Integer, ByVal Almacen As Integer, ByVal sConcepto As String, ByVal sMsg As String, ByVal userState As Object)
            ' Binds the completion handler once per instance before queuing the request.
            If (Me.ObtenerConceptosCuentasAlternativaOperationCompleted Is Nothing) Then
                Me.ObtenerConceptosCuentasAlternativaOperationCompleted = AddressOf Me.OnObtenerConceptosCuentasAlternativaOperationCompleted
            End If
            ' Argument order must stay identical to the blocking and Begin forms, since the
            ' service maps values by position.
            Me.InvokeAsync("ObtenerConceptosCuentasAlternativa", New Object() {IdClienteSydeRel, Almacen, sConcepto, sMsg}, Me.ObtenerConceptosCuentasAlternativaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerConceptosCuentasAlternativaOperationCompleted(ByVal arg As Object)
            ' Raises ObtenerConceptosCuentasAlternativaCompleted only when a subscriber exists.
            If (Not (Me.ObtenerConceptosCuentasAlternativaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerConceptosCuentasAlternativaCompleted(Me, New ObtenerConceptosCuentasAlternativaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking ObtenerDireccionesEnvioCliente call; Cliente is an integer and sCentro a
        ''' string, placed between the client id and sMsg.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDireccionesEnvioCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerDireccionesEnvioCliente(ByVal IdClienteSydeRel As Integer, ByVal Cliente As Integer, ByVal sCentro As String, ByRef sMsg As String) As System.Data.DataSet
            ' Values are sent in the order IdClienteSydeRel, Cliente, sCentro, sMsg; swapping
            ' Cliente with IdClienteSydeRel would still compile but query the wrong client.
            Dim results() As Object = Me.Invoke("ObtenerDireccionesEnvioCliente", New Object() {IdClienteSydeRel, Cliente, sCentro, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Asynchronous start; sMsg is sent by value and its returned value is available only from
        ''' EndObtenerDireccionesEnvioCliente.
        ''' </summary>
        Public Function BeginObtenerDireccionesEnvioCliente(ByVal IdClienteSydeRel As Integer, ByVal Cliente As Integer, ByVal sCentro As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDireccionesEnvioCliente", New Object() {IdClienteSydeRel, Cliente, sCentro, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Message at index 1 goes into sMsg; DataSet at index 0 is returned.
        ''' </summary>
        Public Function EndObtenerDireccionesEnvioCliente(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerDireccionesEnvioClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Cliente As Integer, ByVal sCentro As String, ByVal sMsg As String)
            Me.ObtenerDireccionesEnvioClienteAsync(IdClienteSydeRel, Cliente, sCentro, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues the request with the cached completion delegate, creating it on first use.
        ''' </summary>
        Public Overloads Sub ObtenerDireccionesEnvioClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal Cliente As Integer, ByVal sCentro As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerDireccionesEnvioClienteOperationCompleted Is Nothing) Then
                Me.ObtenerDireccionesEnvioClienteOperationCompleted = AddressOf Me.OnObtenerDireccionesEnvioClienteOperationCompleted
            End If
            Me.InvokeAsync("ObtenerDireccionesEnvioCliente", New Object() {IdClienteSydeRel, Cliente, sCentro, sMsg}, Me.ObtenerDireccionesEnvioClienteOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerDireccionesEnvioClienteOperationCompleted(ByVal arg As Object)
            ' A finished call with no subscriber is discarded silently.
            If (Not (Me.ObtenerDireccionesEnvioClienteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerDireccionesEnvioClienteCompleted(Me, New ObtenerDireccionesEnvioClienteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking ObtenerDescripcionArticulosIdioma call; sArticulo and sIdioma are both strings,
        ''' so swapping them compiles and is sent without any check.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDescripcionArticulosIdioma", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerDescripcionArticulosIdioma(ByVal IdClienteSydeRel As Integer, ByVal sArticulo As String, ByVal sIdioma As String, ByRef sMsg As String) As System.Data.DataSet
            ' Packs IdClienteSydeRel, sArticulo, sIdioma, sMsg in that order for the service.
            Dim results() As Object = Me.Invoke("ObtenerDescripcionArticulosIdioma", New Object() {IdClienteSydeRel, sArticulo, sIdioma, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' Begin half; callback runs when the reply arrives and asyncState is returned on the
        ''' IAsyncResult.
        ''' </summary>
        Public Function BeginObtenerDescripcionArticulosIdioma(ByVal IdClienteSydeRel As Integer, ByVal sArticulo As String, ByVal sIdioma As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDescripcionArticulosIdioma", New Object() {IdClienteSydeRel, sArticulo, sIdioma, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the call; CType rejects a non-DataSet result with InvalidCastException.
        ''' </summary>
        Public Function EndObtenerDescripcionArticulosIdioma(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub ObtenerDescripcionArticulosIdiomaAsync(ByVal IdClienteSydeRel As Integer, ByVal sArticulo As String, ByVal sIdioma As String, ByVal sMsg As String)
            Me.ObtenerDescripcionArticulosIdiomaAsync(IdClienteSydeRel, sArticulo, sIdioma, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Event-based form; userState returns unchanged in the completion event.
        ''' </summary>
        Public Overloads Sub ObtenerDescripcionArticulosIdiomaAsync(ByVal IdClienteSydeRel As Integer, ByVal sArticulo As String, ByVal sIdioma As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerDescripcionArticulosIdiomaOperationCompleted Is Nothing) Then
                Me.ObtenerDescripcionArticulosIdiomaOperationCompleted = AddressOf Me.OnObtenerDescripcionArticulosIdiomaOperationCompleted
            End If
            ' Returns immediately; the outcome arrives later through
            ' OnObtenerDescripcionArticulosIdiomaOperationCompleted.
            Me.InvokeAsync("ObtenerDescripcionArticulosIdioma", New Object() {IdClienteSydeRel, sArticulo, sIdioma, sMsg}, Me.ObtenerDescripcionArticulosIdiomaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerDescripcionArticulosIdiomaOperationCompleted(ByVal arg As Object)
            ' Skips raising when the event has no handler, dropping any result or error.
            If (Not (Me.ObtenerDescripcionArticulosIdiomaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the framework's result, error, cancel flag and state unchanged into the
                ' typed event arguments.
                RaiseEvent ObtenerDescripcionArticulosIdiomaCompleted(Me, New ObtenerDescripcionArticulosIdiomaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
