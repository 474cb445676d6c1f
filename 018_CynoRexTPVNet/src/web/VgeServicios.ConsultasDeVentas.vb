' Calls a remote SOAP web service for sales and store queries and hands each answer back to the
' caller, mostly as a DataSet. Most operations come in three forms that share one wire layout: a
' blocking call through Invoke, a Begin/End pair through BeginInvoke and EndInvoke, and an
' event-based form through InvokeAsync. The event-based form reports back through a private
' completion handler and a typed Completed event. In each form the arguments are packed into an
' Object array in parameter order, and the answer comes back as an Object array with the return
' value at index 0 followed by the ByRef values. The per-operation completion delegate fields are
' the only state these methods share, and each is filled when still Nothing. Option Strict Off
' lets late-bound and implicit narrowing conversions compile in this file, although the
' conversions shown here all use CType.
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
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ResumenVentas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ResumenVentas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByRef sFechas As String, ByRef sMsg As String) As System.Data.DataSet
            ' The operation name must match a method of this class that carries the SOAP method
            ' attribute, because Invoke looks up the message layout by that name. The array must
            ' follow the parameter order of this method. sFechas and sMsg are sent as well, so
            ' whatever the caller holds in them reaches the server.
            Dim results() As Object = Me.Invoke("ResumenVentas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg})
            ' The response array holds the return value first and then the ByRef values in
            ' declaration order, so index 1 is sFechas and index 2 is sMsg. Adding or reordering
            ' ByRef parameters shifts these indexes.
            sFechas = CType(results(1),String)
            ' CType of a Nothing element to String yields Nothing, so sMsg may come back as
            ' Nothing, and callers should test for it before treating it as text.
            sMsg = CType(results(2),String)
            ' A fault or transport failure makes Invoke throw before the assignments above run, so
            ' sFechas and sMsg keep the caller's values when the call fails.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginResumenVentas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The in/out values are taken ByVal here because their returned values only become
            ' available when EndResumenVentas is called with the IAsyncResult returned here.
            Return Me.BeginInvoke("ResumenVentas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndResumenVentas(ByVal asyncResult As System.IAsyncResult, ByRef sFechas As String, ByRef sMsg As String) As System.Data.DataSet
            ' asyncResult must be the one returned by BeginResumenVentas. Errors from the call
            ' surface here when EndInvoke rethrows them, not at the begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' EndInvoke hands back the same array shape as Invoke, so index 1 is sFechas. This is
            ' the server's value, not the one passed to BeginResumenVentas.
            sFechas = CType(results(1),String)
            ' Index 2 is sMsg, read from the response, and it overwrites any value given to the
            ' begin call.
            sMsg = CType(results(2),String)
            ' A DataSet element at index 0 is returned as is. An element of another type would
            ' make CType throw InvalidCastException here, after both ByRef values have already
            ' been set.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ResumenVentasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String)
            ' With a Nothing user state, the completed event gives no way to tell this call apart
            ' from another ResumenVentas call that is still running.
            Me.ResumenVentasAsync(IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResumenVentasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String, ByVal userState As Object)
            ' The check keeps one delegate per operation instead of allocating a new one on every
            ' call.
            If (Me.ResumenVentasOperationCompleted Is Nothing) Then
                ' AddressOf builds a callback bound to this proxy instance, and later
                ' ResumenVentasAsync calls on the same instance reuse it through this field.
                Me.ResumenVentasOperationCompleted = AddressOf Me.OnResumenVentasOperationCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context, so when a call starts on
            ' a Windows Forms thread, the completed event is raised back on that thread. sFechas
            ' and sMsg go out with the request, and their returned values arrive only through the
            ' event arguments.
            Me.InvokeAsync("ResumenVentas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg}, Me.ResumenVentasOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the framework's completion arguments and republishes them as this operation's
        ''' typed event.
        ''' </summary>
        Private Sub OnResumenVentasOperationCompleted(ByVal arg As Object)
            ' The test reads the event's backing field. With no subscriber, the result is dropped
            ' without notice, and so is any error.
            If (Not (Me.ResumenVentasCompletedEvent) Is Nothing) Then
                ' The argument comes from InvokeAsync, and its Results array has the same layout
                ' as the synchronous call, with the return value first.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed through rather than thrown, so handlers must
                ' check them before reading the results.
                RaiseEvent ResumenVentasCompleted(Me, New ResumenVentasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UltimasVentas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UltimasVentas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As System.Data.DataSet
            ' This operation has no date output, so sMsg is the only ByRef value and sits at index
            ' 1 of the response.
            Dim results() As Object = Me.Invoke("UltimasVentas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg})
            ' For a two-element response such as a DataSet followed by the text ok, sMsg becomes
            ' ok. Index 2 does not exist here, unlike in ResumenVentas.
            sMsg = CType(results(1),String)
            ' Index 0 holds the DataSet. A Nothing element gives a Nothing result rather than an
            ' exception, so callers should check it before reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginUltimasVentas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the request is started here. sMsg is sent by value, and the server's reply for
            ' it is read back through EndUltimasVentas.
            Return Me.BeginInvoke("UltimasVentas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndUltimasVentas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' The same index layout as the synchronous call applies here. A mismatch between this
            ' method and UltimasVentas would read the wrong element.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The array has two elements, the result and sMsg, so sMsg must be read from index 1.
            sMsg = CType(results(1),String)
            ' Any fault rethrown by EndInvoke above stops the method before this point, so no
            ' partial DataSet is returned.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UltimasVentasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            ' Passing Nothing as the user state means a handler cannot tell overlapping
            ' UltimasVentas calls apart. Use the longer overload with a distinct token when
            ' several may run at once.
            Me.UltimasVentasAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UltimasVentasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' When the field is still Nothing it is filled here, and from then on every
            ' UltimasVentasAsync call on this proxy reuses it.
            If (Me.UltimasVentasOperationCompleted Is Nothing) Then
                ' The delegate points at OnUltimasVentasOperationCompleted, which turns the
                ' framework result into the typed event.
                Me.UltimasVentasOperationCompleted = AddressOf Me.OnUltimasVentasOperationCompleted
            End If
            ' The call returns at once. The response, sMsg included, reaches the caller only as
            ' UltimasVentasCompleted event arguments, raised through the cached delegate.
            Me.InvokeAsync("UltimasVentas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, Me.UltimasVentasOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the untyped completion argument from InvokeAsync and republishes it as
        ''' UltimasVentasCompleted, with this proxy as sender.
        ''' </summary>
        Private Sub OnUltimasVentasOperationCompleted(ByVal arg As Object)
            ' Without a handler the event is skipped, so code that needs the outcome must
            ' subscribe before the request completes, most simply before calling
            ' UltimasVentasAsync.
            If (Not (Me.UltimasVentasCompletedEvent) Is Nothing) Then
                ' InvokeAsync passes an InvokeCompletedEventArgs to this callback. Any other
                ' argument type would make the cast throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results keeps the layout of the synchronous call, with the DataSet at index 0
                ' and sMsg at index 1. It is handed on together with Error, Cancelled and
                ' UserState, in that order.
                RaiseEvent UltimasVentasCompleted(Me, New UltimasVentasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VentasPorFamilias", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VentasPorFamilias(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByRef sFechas As String, ByRef sMsg As String) As System.Data.DataSet
            ' Same parameter layout as ResumenVentas, so the response holds sFechas at index 1 and
            ' sMsg at index 2.
            Dim results() As Object = Me.Invoke("VentasPorFamilias", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg})
            ' sFechas at index 1 is overwritten with the server's value, so the value the caller
            ' sent is not kept, even when the server returns Nothing.
            sFechas = CType(results(1),String)
            ' Like sFechas, sMsg receives Nothing when its response element is Nothing.
            sMsg = CType(results(2),String)
            ' Index 0 is cast to DataSet. A Nothing element returns Nothing rather than throwing.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginVentasPorFamilias(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sFechas and sMsg go out by value, as in the blocking call. Their returned values are
            ' read in EndVentasPorFamilias, using the IAsyncResult from here.
            Return Me.BeginInvoke("VentasPorFamilias", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndVentasPorFamilias(ByVal asyncResult As System.IAsyncResult, ByRef sFechas As String, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks until the call started by BeginVentasPorFamilias finishes, if it has not
            ' already, and rethrows any error from it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Index 1 is sFechas, the first ByRef value, as in VentasPorFamilias.
            sFechas = CType(results(1),String)
            ' Index 2 is sMsg. This three-element layout holds only while the operation keeps two
            ' ByRef values.
            sMsg = CType(results(2),String)
            ' The DataSet is cast last, so both ByRef values are already set if this cast fails.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VentasPorFamiliasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String)
            ' Forwards with Nothing as the user state, so completion handlers receive Nothing in
            ' UserState for calls started this way.
            Me.VentasPorFamiliasAsync(IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VentasPorFamiliasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByVal sFechas As String, ByVal sMsg As String, ByVal userState As Object)
            ' Only the first VentasPorFamiliasAsync call on this proxy creates the delegate. Later
            ' calls pass the same one.
            If (Me.VentasPorFamiliasOperationCompleted Is Nothing) Then
                Me.VentasPorFamiliasOperationCompleted = AddressOf Me.OnVentasPorFamiliasOperationCompleted
            End If
            ' The array mirrors the synchronous call, with six values in parameter order.
            ' InvokeAsync starts the request, and this method returns without waiting for it.
            Me.InvokeAsync("VentasPorFamilias", New Object() {IdClienteSydeRel, strUsuario, strSessionID, iPeriodo, sFechas, sMsg}, Me.VentasPorFamiliasOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called when each VentasPorFamiliasAsync request completes, whether it succeeded, failed
        ''' or was cancelled, and passes the outcome to the typed event.
        ''' </summary>
        Private Sub OnVentasPorFamiliasOperationCompleted(ByVal arg As Object)
            ' Reads the event's backing field, so once the last handler is removed this test is
            ' false and the result is dropped.
            If (Not (Me.VentasPorFamiliasCompletedEvent) Is Nothing) Then
                ' Its Results array holds the DataSet, sFechas and sMsg at indexes 0, 1 and 2.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' This proxy is the sender, so one handler shared by several proxies can tell them
                ' apart by sender.
                RaiseEvent VentasPorFamiliasCompleted(Me, New VentasPorFamiliasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SituacionActualTiendas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SituacionActualTiendas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As System.Data.DataSet
            ' SituacionActualTiendas, VentasPorMeses, PedidosPendientes and FichaArticuloStock
            ' share one layout: three identifying arguments plus sMsg, with sMsg returned at index
            ' 1.
            Dim results() As Object = Me.Invoke("SituacionActualTiendas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg})
            ' sMsg is taken from the response even if the server returns Nothing for it, which
            ' replaces the caller's value.
            sMsg = CType(results(1),String)
            ' The DataSet at index 0 is returned. A cast failure here would come after sMsg has
            ' been updated.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginSituacionActualTiendas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts SituacionActualTiendas without blocking. The callback, if given, runs when
            ' the response arrives and should call EndSituacionActualTiendas with the IAsyncResult
            ' it receives.
            Return Me.BeginInvoke("SituacionActualTiendas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndSituacionActualTiendas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke must get the IAsyncResult from BeginSituacionActualTiendas. It waits for
            ' completion and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SituacionActualTiendasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            Me.SituacionActualTiendasAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SituacionActualTiendasAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the completion delegate for this operation once per proxy instance.
            If (Me.SituacionActualTiendasOperationCompleted Is Nothing) Then
                Me.SituacionActualTiendasOperationCompleted = AddressOf Me.OnSituacionActualTiendasOperationCompleted
            End If
            ' Sends four values in parameter order. The result arrives as
            ' SituacionActualTiendasCompleted on the synchronization context captured here.
            Me.InvokeAsync("SituacionActualTiendas", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, Me.SituacionActualTiendasOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for SituacionActualTiendasAsync. It turns the framework argument
        ''' into SituacionActualTiendasCompletedEventArgs.
        ''' </summary>
        Private Sub OnSituacionActualTiendasOperationCompleted(ByVal arg As Object)
            ' No subscriber means no event and no notice of errors.
            If (Not (Me.SituacionActualTiendasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState go to the constructor in that order.
                ' UserState is whatever the caller passed to the five-argument overload, or
                ' Nothing.
                RaiseEvent SituacionActualTiendasCompleted(Me, New SituacionActualTiendasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VentasPorMeses", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VentasPorMeses(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As System.Data.DataSet
            ' The SOAPAction header and the request and response namespaces come from the
            ' attribute on this method, so the server must expect exactly those values for
            ' VentasPorMeses.
            Dim results() As Object = Me.Invoke("VentasPorMeses", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg})
            sMsg = CType(results(1),String)
            ' The returned DataSet is whatever the response element at index 0 holds, Nothing
            ' included.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginVentasPorMeses(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sMsg goes by value here. asyncState comes back as the AsyncState of the returned
            ' IAsyncResult.
            Return Me.BeginInvoke("VentasPorMeses", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndVentasPorMeses(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Waits for the VentasPorMeses request if it is still running, then reads the same
            ' layout as the synchronous call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VentasPorMesesAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            ' Uses a Nothing user state. Pass a token through the longer overload when several
            ' VentasPorMeses calls may overlap.
            Me.VentasPorMesesAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VentasPorMesesAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the VentasPorMeses completion delegate once and reuses it on later calls.
            If (Me.VentasPorMesesOperationCompleted Is Nothing) Then
                Me.VentasPorMesesOperationCompleted = AddressOf Me.OnVentasPorMesesOperationCompleted
            End If
            ' Returns immediately. The results and sMsg come back only through
            ' VentasPorMesesCompleted.
            Me.InvokeAsync("VentasPorMeses", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, Me.VentasPorMesesOperationCompleted, userState)
        End Sub
        
        Private Sub OnVentasPorMesesOperationCompleted(ByVal arg As Object)
            ' The check avoids building event arguments when nobody listens. The response is then
            ' discarded.
            If (Not (Me.VentasPorMesesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results array layout: the DataSet at 0 and sMsg at 1.
                RaiseEvent VentasPorMesesCompleted(Me, New VentasPorMesesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PedidosPendientes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PedidosPendientes(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As System.Data.DataSet
            ' The identifiers go first and sMsg last, matching the parameter list.
            Dim results() As Object = Me.Invoke("PedidosPendientes", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg})
            sMsg = CType(results(1),String)
            ' The DataSet at index 0 is returned after sMsg is set.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginPedidosPendientes(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts PedidosPendientes. Nothing is returned to sMsg until EndPedidosPendientes.
            Return Me.BeginInvoke("PedidosPendientes", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndPedidosPendientes(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Any SOAP fault or transport error from the request is thrown from this call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PedidosPendientesAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            ' Forwards with Nothing as the user state.
            Me.PedidosPendientesAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PedidosPendientesAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the PedidosPendientes completion delegate only if this proxy has none yet.
            If (Me.PedidosPendientesOperationCompleted Is Nothing) Then
                Me.PedidosPendientesOperationCompleted = AddressOf Me.OnPedidosPendientesOperationCompleted
            End If
            ' Each call sends its current four values. Nothing from an earlier call is reused
            ' except the delegate.
            Me.InvokeAsync("PedidosPendientes", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, Me.PedidosPendientesOperationCompleted, userState)
        End Sub
        
        Private Sub OnPedidosPendientesOperationCompleted(ByVal arg As Object)
            ' Drops the outcome without notice when no handler is attached.
            If (Not (Me.PedidosPendientesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the typed event with this proxy as sender and the framework's results,
                ' error, cancel flag and user state.
                RaiseEvent PedidosPendientesCompleted(Me, New PedidosPendientesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/FichaArticuloStock", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FichaArticuloStock(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends the same four-value request as the other query operations; only the operation
            ' name differs.
            Dim results() As Object = Me.Invoke("FichaArticuloStock", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginFichaArticuloStock(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("FichaArticuloStock", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndFichaArticuloStock(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Waits for and completes the request begun by BeginFichaArticuloStock.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' sMsg is at index 1 and the DataSet at index 0, as in the blocking call.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub FichaArticuloStockAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            Me.FichaArticuloStockAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub FichaArticuloStockAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            ' Keeps one delegate per proxy for FichaArticuloStock completions.
            If (Me.FichaArticuloStockOperationCompleted Is Nothing) Then
                Me.FichaArticuloStockOperationCompleted = AddressOf Me.OnFichaArticuloStockOperationCompleted
            End If
            ' Starts the request and returns at once. The results reach
            ' FichaArticuloStockCompleted handlers.
            Me.InvokeAsync("FichaArticuloStock", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, Me.FichaArticuloStockOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns each FichaArticuloStockAsync completion into the typed event.
        ''' </summary>
        Private Sub OnFichaArticuloStockOperationCompleted(ByVal arg As Object)
            ' With no handler there is no event, and errors are lost.
            If (Not (Me.FichaArticuloStockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results hold the DataSet at 0 and sMsg at 1.
                RaiseEvent FichaArticuloStockCompleted(Me, New FichaArticuloStockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Buscar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Buscar(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strBuscar As String, ByRef sMsg As String) As System.Data.DataSet
            ' strBuscar sits between the session and sMsg. It must stay fourth in this array to
            ' match the method's parameter list.
            Dim results() As Object = Me.Invoke("Buscar", New Object() {IdClienteSydeRel, strUsuario, strSessionID, strBuscar, sMsg})
            ' The request carries five values but the response only two, because strBuscar is
            ' ByVal and not sent back. sMsg is therefore at index 1.
            sMsg = CType(results(1),String)
            ' A Nothing DataSet element is returned as Nothing, so callers should check it before
            ' reading tables.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginBuscar(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strBuscar As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same five-value order as Buscar, with strBuscar fourth and sMsg fifth.
            ' callback and asyncState are not part of the request.
            Return Me.BeginInvoke("Buscar", New Object() {IdClienteSydeRel, strUsuario, strSessionID, strBuscar, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndBuscar(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Completes the search begun by BeginBuscar and rethrows any error from it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' sMsg is at index 1, because strBuscar does not come back.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub BuscarAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strBuscar As String, ByVal sMsg As String)
            ' Uses a Nothing user state, so concurrent searches cannot be matched to their results
            ' in the event without a token.
            Me.BuscarAsync(IdClienteSydeRel, strUsuario, strSessionID, strBuscar, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub BuscarAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strBuscar As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the Buscar completion delegate once per proxy.
            If (Me.BuscarOperationCompleted Is Nothing) Then
                Me.BuscarOperationCompleted = AddressOf Me.OnBuscarOperationCompleted
            End If
            ' The asynchronous array mirrors the synchronous one and must also keep strBuscar in
            ' fourth place.
            Me.InvokeAsync("Buscar", New Object() {IdClienteSydeRel, strUsuario, strSessionID, strBuscar, sMsg}, Me.BuscarOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for BuscarAsync. It republishes the framework result as
        ''' BuscarCompleted.
        ''' </summary>
        Private Sub OnBuscarOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the search result is discarded.
            If (Not (Me.BuscarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results has two elements, the DataSet and sMsg, like the synchronous search.
                RaiseEvent BuscarCompleted(Me, New BuscarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarMensajeSydeRel", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarMensajeSydeRel(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strMensaje As String, ByVal iTienda As Integer, ByRef sMsg As String) As Boolean
            ' iTienda follows strMensaje both in the method and in the array. Swapping them in
            ' only one place would send each value under the other parameter.
            Dim results() As Object = Me.Invoke("EnviarMensajeSydeRel", New Object() {IdClienteSydeRel, strUsuario, strSessionID, strMensaje, iTienda, sMsg})
            ' sMsg is set before the Boolean is converted, so it holds the server's text even if
            ' the conversion below throws.
            sMsg = CType(results(1),String)
            ' The result is a Boolean rather than a DataSet. sMsg is still the only ByRef value,
            ' at index 1.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Function BeginEnviarMensajeSydeRel(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strMensaje As String, ByVal iTienda As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends six values in the same order as the blocking call. The Boolean result is read
            ' by EndEnviarMensajeSydeRel.
            Return Me.BeginInvoke("EnviarMensajeSydeRel", New Object() {IdClienteSydeRel, strUsuario, strSessionID, strMensaje, iTienda, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndEnviarMensajeSydeRel(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            ' Reads the same layout as the synchronous call: the Boolean at index 0 and sMsg at
            ' index 1.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            ' CType to Boolean of a Nothing element yields False, so a missing result reads as
            ' False rather than throwing.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub EnviarMensajeSydeRelAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strMensaje As String, ByVal iTienda As Integer, ByVal sMsg As String)
            ' Forwards with a Nothing user state, like the other short overloads.
            Me.EnviarMensajeSydeRelAsync(IdClienteSydeRel, strUsuario, strSessionID, strMensaje, iTienda, sMsg, Nothing)
        End Sub
        
    End Class
    
End Namespace
