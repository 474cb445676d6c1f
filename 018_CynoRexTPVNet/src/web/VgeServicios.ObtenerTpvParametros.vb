' Calls remote SOAP web operations that each take a client identifier plus query values and return
' a DataSet along with a message string. Each operation is built on the inherited
' SoapHttpClientProtocol machinery and can be offered in three forms. The synchronous form packs
' its arguments into an Object array in the order the service expects, calls Invoke, and unpacks
' the reply array, where element 0 is the DataSet and element 1 is the returned message. The Begin
' and End pair splits that same round trip across an IAsyncResult, so End must be given the object
' that Begin returned. The event-based form lazily creates one completion delegate per operation
' and starts InvokeAsync; on completion it turns the library's InvokeCompletedEventArgs into an
' operation-specific argument and raises the matching Completed event. Methods marked with the
' SoapHeader attribute send the header held in VgeCredencialesUsuarioValue and, being InOut, read
' it back from the response.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Xml.Serialization
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Runs when an InvokeAsync call for ObtenerTpvArticulosConfiguracion finishes, and
        ''' receives the library's completion data as a plain Object so that it can serve as a
        ''' SendOrPostCallback target.
        ''' </summary>
        Private Sub OnObtenerTpvArticulosConfiguracionOperationCompleted(ByVal arg As Object)
            ' ObtenerTpvArticulosConfiguracionCompletedEvent is the hidden backing field VB
            ' creates for the event; when no handler is attached it is Nothing, and the result is
            ' dropped without building any event argument.
            If (Not (Me.ObtenerTpvArticulosConfiguracionCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands this method an InvokeCompletedEventArgs boxed as Object, so
                ' the cast is needed to reach Results, Error, Cancelled and UserState; any other
                ' object here would throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four values are forwarded unchanged, so a fault or a cancellation reaches
                ' the handler through Error or Cancelled instead of being thrown here; handlers
                ' should check those before reading any result.
                RaiseEvent ObtenerTpvArticulosConfiguracionCompleted(Me, New ObtenerTpvArticulosConfiguracionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvCrm", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTpvCrm(ByVal IdClienteSydeRel As Integer, ByVal sPregunta As String, ByVal sRespuesta As String, ByRef sMsg As String) As System.Data.DataSet
            ' The element order must match the wrapped request elements of the service operation,
            ' and sMsg is sent with its current value because it is an in-out parameter. Invoke
            ' blocks until the reply arrives and throws on a SOAP fault or a transport failure, so
            ' the lines below run only on success.
            Dim results() As Object = Me.Invoke("ObtenerTpvCrm", New Object() {IdClienteSydeRel, sPregunta, sRespuesta, sMsg})
            ' The reply array holds the return value first and then the ByRef parameters in
            ' declaration order; sMsg is the only ByRef parameter, so it lands at index 1, and a
            ' reply {ds, "text"} sets sMsg to "text".
            sMsg = CType(results(1),String)
            ' CType turns a missing DataSet into Nothing rather than failing, so callers must
            ' allow for a Nothing return.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvCrm(ByVal IdClienteSydeRel As Integer, ByVal sPregunta As String, ByVal sRespuesta As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' sMsg is passed ByVal here, so only its outgoing value is sent; the message the
            ' service returns is obtained by calling EndObtenerTpvCrm with the IAsyncResult
            ' returned here.
            Return Me.BeginInvoke("ObtenerTpvCrm", New Object() {IdClienteSydeRel, sPregunta, sRespuesta, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvCrm(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke waits for the call if it is still running and rethrows any error it met,
            ' so the unpacking below sees only a successful reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The layout is the same as in the synchronous form: index 1 is the returned message,
            ' and index 0, read next, is the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvCrmAsync(ByVal IdClienteSydeRel As Integer, ByVal sPregunta As String, ByVal sRespuesta As String, ByVal sMsg As String)
            ' Passing Nothing as userState means completion handlers receive Nothing in UserState
            ' and cannot tell concurrent calls of this operation apart.
            Me.ObtenerTpvCrmAsync(IdClienteSydeRel, sPregunta, sRespuesta, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvCrmAsync(ByVal IdClienteSydeRel As Integer, ByVal sPregunta As String, ByVal sRespuesta As String, ByVal sMsg As String, ByVal userState As Object)
            ' The delegate is created once and kept in the field, so later calls reuse the same
            ' callback rather than allocating a new one each time.
            If (Me.ObtenerTpvCrmOperationCompleted Is Nothing) Then
                Me.ObtenerTpvCrmOperationCompleted = AddressOf Me.OnObtenerTpvCrmOperationCompleted
            End If
            ' Returns at once; the DataSet, the returned message and any error arrive only through
            ' ObtenerTpvCrmCompleted, raised from OnObtenerTpvCrmOperationCompleted.
            Me.InvokeAsync("ObtenerTpvCrm", New Object() {IdClienteSydeRel, sPregunta, sRespuesta, sMsg}, Me.ObtenerTpvCrmOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTpvCrmOperationCompleted(ByVal arg As Object)
            ' Skips building the event argument when nothing is subscribed to
            ' ObtenerTpvCrmCompleted.
            If (Not (Me.ObtenerTpvCrmCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array goes into the event argument, so the DataSet and the
                ' returned message sit at the same indexes, 0 and 1, used by the synchronous form.
                RaiseEvent ObtenerTpvCrmCompleted(Me, New ObtenerTpvCrmCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerEscandallos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerEscandallos(ByVal IdClienteSydeRel As Integer, ByVal sCodigoDeArticulo As String, ByVal sArticuloAlQueCompone As String, ByRef sMsg As String) As System.Data.DataSet
            ' Four values go out in this order: IdClienteSydeRel, sCodigoDeArticulo,
            ' sArticuloAlQueCompone, and sMsg as the in-out value.
            Dim results() As Object = Me.Invoke("ObtenerEscandallos", New Object() {IdClienteSydeRel, sCodigoDeArticulo, sArticuloAlQueCompone, sMsg})
            ' Index 1 is the returned message because sMsg is the sole ByRef parameter; if another
            ' ByRef parameter were declared before it, this index and the one in
            ' EndObtenerEscandallos would shift.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerEscandallos(ByVal IdClienteSydeRel As Integer, ByVal sCodigoDeArticulo As String, ByVal sArticuloAlQueCompone As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array must list the same values in the same order as ObtenerEscandallos, since
            ' both calls target the same service operation.
            Return Me.BeginInvoke("ObtenerEscandallos", New Object() {IdClienteSydeRel, sCodigoDeArticulo, sArticuloAlQueCompone, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerEscandallos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Must be given the IAsyncResult from BeginObtenerEscandallos; EndInvoke rethrows any
            ' fault from the call here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerEscandallosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigoDeArticulo As String, ByVal sArticuloAlQueCompone As String, ByVal sMsg As String)
            ' Forwards to the overload that does the work, with Nothing as userState.
            Me.ObtenerEscandallosAsync(IdClienteSydeRel, sCodigoDeArticulo, sArticuloAlQueCompone, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerEscandallosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigoDeArticulo As String, ByVal sArticuloAlQueCompone As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates, once, the callback shared by every later ObtenerEscandallosAsync call on
            ' this proxy instance.
            If (Me.ObtenerEscandallosOperationCompleted Is Nothing) Then
                Me.ObtenerEscandallosOperationCompleted = AddressOf Me.OnObtenerEscandallosOperationCompleted
            End If
            ' The userState travels with the call and comes back in UserState of the
            ' ObtenerEscandallosCompleted arguments, which is how a handler can match a result to
            ' the call that produced it.
            Me.InvokeAsync("ObtenerEscandallos", New Object() {IdClienteSydeRel, sCodigoDeArticulo, sArticuloAlQueCompone, sMsg}, Me.ObtenerEscandallosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerEscandallosOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing field for Nothing; without handlers the completed call is
            ' discarded silently, including any error it carried.
            If (Not (Me.ObtenerEscandallosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerEscandallosCompleted(Me, New ObtenerEscandallosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvParametros", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTpvParametros(ByVal IdClienteSydeRel As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As System.Data.DataSet
            ' Five values are sent, with sAmbito, sSeccion and sClave in that order after the
            ' client id; the compiler would not catch a swap of these three, since they share the
            ' String type.
            Dim results() As Object = Me.Invoke("ObtenerTpvParametros", New Object() {IdClienteSydeRel, sAmbito, sSeccion, sClave, sMsg})
            ' With one ByRef parameter, the returned message is at index 1 and the DataSet at
            ' index 0.
            sMsg = CType(results(1),String)
            ' A reply without a DataSet gives Nothing here.
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvParametros(ByVal IdClienteSydeRel As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The outgoing sMsg is sent by value; the reply's message comes back only through
            ' EndObtenerTpvParametros.
            Return Me.BeginInvoke("ObtenerTpvParametros", New Object() {IdClienteSydeRel, sAmbito, sSeccion, sClave, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvParametros(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Blocks until the call completes if necessary and rethrows any error from it before
            ' the reply array is unpacked.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvParametrosAsync(ByVal IdClienteSydeRel As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String)
            ' Convenience overload that leaves userState as Nothing.
            Me.ObtenerTpvParametrosAsync(IdClienteSydeRel, sAmbito, sSeccion, sClave, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvParametrosAsync(ByVal IdClienteSydeRel As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String, ByVal userState As Object)
            ' The null test keeps a single delegate for this operation for the lifetime of the
            ' proxy.
            If (Me.ObtenerTpvParametrosOperationCompleted Is Nothing) Then
                Me.ObtenerTpvParametrosOperationCompleted = AddressOf Me.OnObtenerTpvParametrosOperationCompleted
            End If
            ' Returns without waiting; errors from the remote call are delivered later through
            ' Error of the ObtenerTpvParametrosCompleted argument instead of being thrown here.
            Me.InvokeAsync("ObtenerTpvParametros", New Object() {IdClienteSydeRel, sAmbito, sSeccion, sClave, sMsg}, Me.ObtenerTpvParametrosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTpvParametrosOperationCompleted(ByVal arg As Object)
            ' Completions with no handler attached are dropped here.
            If (Not (Me.ObtenerTpvParametrosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled and Error are copied exactly as InvokeAsync recorded them, so handlers
                ' see the same outcome flags the library saw.
                RaiseEvent ObtenerTpvParametrosCompleted(Me, New ObtenerTpvParametrosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvParametrosAlternativos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTpvParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As System.Data.DataSet
            ' Seven values are sent, with NumeroDeTienda and NumeroDeCaja between the client id
            ' and the three strings; with three Integers in a row, only this order decides which
            ' value the service receives as which.
            Dim results() As Object = Me.Invoke("ObtenerTpvParametrosAlternativos", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, sAmbito, sSeccion, sClave, sMsg})
            ' Although there are seven parameters, only sMsg is ByRef, so the returned message is
            ' still at index 1.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must list the same seven values in the same order as the synchronous form.
            Return Me.BeginInvoke("ObtenerTpvParametrosAlternativos", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, sAmbito, sSeccion, sClave, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvParametrosAlternativos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Unpacks the same two-part reply layout as ObtenerTpvParametrosAlternativos: DataSet
            ' at index 0, message at index 1.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvParametrosAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String)
            ' Forwards to the fuller overload with Nothing as userState.
            Me.ObtenerTpvParametrosAlternativosAsync(IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, sAmbito, sSeccion, sClave, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvParametrosAlternativosAsync(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the completion delegate on first use and keeps it for later calls.
            If (Me.ObtenerTpvParametrosAlternativosOperationCompleted Is Nothing) Then
                Me.ObtenerTpvParametrosAlternativosOperationCompleted = AddressOf Me.OnObtenerTpvParametrosAlternativosOperationCompleted
            End If
            ' Returns without waiting; the outcome arrives through
            ' ObtenerTpvParametrosAlternativosCompleted.
            Me.InvokeAsync("ObtenerTpvParametrosAlternativos", New Object() {IdClienteSydeRel, NumeroDeTienda, NumeroDeCaja, sAmbito, sSeccion, sClave, sMsg}, Me.ObtenerTpvParametrosAlternativosOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTpvParametrosAlternativosOperationCompleted(ByVal arg As Object)
            ' No event argument is built when nobody is subscribed.
            If (Not (Me.ObtenerTpvParametrosAlternativosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' UserState here is the object passed to ObtenerTpvParametrosAlternativosAsync, or
                ' Nothing when the shorter overload was used.
                RaiseEvent ObtenerTpvParametrosAlternativosCompleted(Me, New ObtenerTpvParametrosAlternativosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTpvPermisosVendedores", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerTpvPermisosVendedores(ByVal IdClienteSydeRel As Integer, ByVal iVendedor As Integer, ByVal sTPVTareaID As String, ByRef sMsg As String) As System.Data.DataSet
            ' IdClienteSydeRel and iVendedor are both Integer, so their positions must not be
            ' exchanged.
            Dim results() As Object = Me.Invoke("ObtenerTpvPermisosVendedores", New Object() {IdClienteSydeRel, iVendedor, sTPVTareaID, sMsg})
            ' The reply for this operation also has the DataSet at index 0 and the message at
            ' index 1.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTpvPermisosVendedores(ByVal IdClienteSydeRel As Integer, ByVal iVendedor As Integer, ByVal sTPVTareaID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Keeps the IdClienteSydeRel, iVendedor, sTPVTareaID, sMsg order of the synchronous
            ' call.
            Return Me.BeginInvoke("ObtenerTpvPermisosVendedores", New Object() {IdClienteSydeRel, iVendedor, sTPVTareaID, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTpvPermisosVendedores(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' EndInvoke rethrows faults from the asynchronous call before any unpacking happens.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvPermisosVendedoresAsync(ByVal IdClienteSydeRel As Integer, ByVal iVendedor As Integer, ByVal sTPVTareaID As String, ByVal sMsg As String)
            ' Shorter overload that passes Nothing as userState.
            Me.ObtenerTpvPermisosVendedoresAsync(IdClienteSydeRel, iVendedor, sTPVTareaID, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTpvPermisosVendedoresAsync(ByVal IdClienteSydeRel As Integer, ByVal iVendedor As Integer, ByVal sTPVTareaID As String, ByVal sMsg As String, ByVal userState As Object)
            ' The first call stores the callback, and later calls find it set and reuse it.
            If (Me.ObtenerTpvPermisosVendedoresOperationCompleted Is Nothing) Then
                Me.ObtenerTpvPermisosVendedoresOperationCompleted = AddressOf Me.OnObtenerTpvPermisosVendedoresOperationCompleted
            End If
            ' The DataSet and returned message are delivered through
            ' ObtenerTpvPermisosVendedoresCompleted, not through sMsg, which is passed ByVal.
            Me.InvokeAsync("ObtenerTpvPermisosVendedores", New Object() {IdClienteSydeRel, iVendedor, sTPVTareaID, sMsg}, Me.ObtenerTpvPermisosVendedoresOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTpvPermisosVendedoresOperationCompleted(ByVal arg As Object)
            ' The event is raised only when a handler is attached.
            If (Not (Me.ObtenerTpvPermisosVendedoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTpvPermisosVendedoresCompleted(Me, New ObtenerTpvPermisosVendedoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerArticulosTienda", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ObtenerArticulosTienda(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sArticulo As String, ByRef sMsg As String) As System.Data.DataSet
            ' IdClienteSydeRel and iTienda are both Integer, so the compiler cannot catch them
            ' being swapped in this array.
            Dim results() As Object = Me.Invoke("ObtenerArticulosTienda", New Object() {IdClienteSydeRel, iTienda, sArticulo, sMsg})
            ' Index 1 of the reply holds the message returned for the ByRef sMsg, and index 0
            ' holds the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerArticulosTienda(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sArticulo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same value order as ObtenerArticulosTienda.
            Return Me.BeginInvoke("ObtenerArticulosTienda", New Object() {IdClienteSydeRel, iTienda, sArticulo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerArticulosTienda(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Must receive the IAsyncResult from BeginObtenerArticulosTienda; a fault from the
            ' call is rethrown here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerArticulosTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sArticulo As String, ByVal sMsg As String)
            ' Forwards with Nothing as userState.
            Me.ObtenerArticulosTiendaAsync(IdClienteSydeRel, iTienda, sArticulo, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerArticulosTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sArticulo As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the single delegate for this operation on first use.
            If (Me.ObtenerArticulosTiendaOperationCompleted Is Nothing) Then
                Me.ObtenerArticulosTiendaOperationCompleted = AddressOf Me.OnObtenerArticulosTiendaOperationCompleted
            End If
            ' Does not block; the result reaches ObtenerArticulosTiendaCompleted handlers together
            ' with the given userState.
            Me.InvokeAsync("ObtenerArticulosTienda", New Object() {IdClienteSydeRel, iTienda, sArticulo, sMsg}, Me.ObtenerArticulosTiendaOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerArticulosTiendaOperationCompleted(ByVal arg As Object)
            ' Skips the event when no handler is attached.
            If (Not (Me.ObtenerArticulosTiendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerArticulosTiendaCompleted(Me, New ObtenerArticulosTiendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTPVPerifericosCodigosDeControl", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTPVPerifericosCodigosDeControl(ByVal IdClienteSydeRel As Integer, ByVal iControl As Integer, ByVal sMacro As String, ByRef sMsg As String) As System.Data.DataSet
            ' IdClienteSydeRel and iControl are both Integer, so their order in the array is
            ' what decides which element each value fills.
            Dim results() As Object = Me.Invoke("ObtenerTPVPerifericosCodigosDeControl", New Object() {IdClienteSydeRel, iControl, sMacro, sMsg})
            ' As with the other operations, the reply puts the DataSet at index 0 and the returned
            ' message at index 1.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTPVPerifericosCodigosDeControl(ByVal IdClienteSydeRel As Integer, ByVal iControl As Integer, ByVal sMacro As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same value order as the synchronous form.
            Return Me.BeginInvoke("ObtenerTPVPerifericosCodigosDeControl", New Object() {IdClienteSydeRel, iControl, sMacro, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTPVPerifericosCodigosDeControl(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Rethrows any error recorded by the asynchronous call before reading the reply.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTPVPerifericosCodigosDeControlAsync(ByVal IdClienteSydeRel As Integer, ByVal iControl As Integer, ByVal sMacro As String, ByVal sMsg As String)
            ' Overload that passes Nothing as userState.
            Me.ObtenerTPVPerifericosCodigosDeControlAsync(IdClienteSydeRel, iControl, sMacro, sMsg, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ObtenerTPVPerifericosCodigosDeControlAsync(ByVal IdClienteSydeRel As Integer, ByVal iControl As Integer, ByVal sMacro As String, ByVal sMsg As String, ByVal userState As Object)
            ' Creates the callback delegate only once per proxy instance.
            If (Me.ObtenerTPVPerifericosCodigosDeControlOperationCompleted Is Nothing) Then
                Me.ObtenerTPVPerifericosCodigosDeControlOperationCompleted = AddressOf Me.OnObtenerTPVPerifericosCodigosDeControlOperationCompleted
            End If
            ' Completion is reported through ObtenerTPVPerifericosCodigosDeControlCompleted, with
            ' the DataSet and message inside its arguments.
            Me.InvokeAsync("ObtenerTPVPerifericosCodigosDeControl", New Object() {IdClienteSydeRel, iControl, sMacro, sMsg}, Me.ObtenerTPVPerifericosCodigosDeControlOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerTPVPerifericosCodigosDeControlOperationCompleted(ByVal arg As Object)
            ' With no handler attached, no event argument is built and the result is dropped.
            If (Not (Me.ObtenerTPVPerifericosCodigosDeControlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerTPVPerifericosCodigosDeControlCompleted(Me, New ObtenerTPVPerifericosCodigosDeControlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerTiposDeReparto", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerTiposDeReparto(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As System.Data.DataSet
            ' Sends three values, the shortest request here, with sMsg last to match its position
            ' in the signature.
            Dim results() As Object = Me.Invoke("ObtenerTiposDeReparto", New Object() {IdClienteSydeRel, sCodigo, sMsg})
            ' Reply index 1 holds the returned message, and index 0 the DataSet.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Function BeginObtenerTiposDeReparto(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Keeps the IdClienteSydeRel, sCodigo, sMsg order of the synchronous form.
            Return Me.BeginInvoke("ObtenerTiposDeReparto", New Object() {IdClienteSydeRel, sCodigo, sMsg}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndObtenerTiposDeReparto(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' Waits if needed and rethrows a fault from the call before unpacking.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ObtenerTiposDeRepartoAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sMsg As String)
            ' Forwards with Nothing as userState to the overload that also takes a userState.
            Me.ObtenerTiposDeRepartoAsync(IdClienteSydeRel, sCodigo, sMsg, Nothing)
        End Sub
        
    End Class
    
End Namespace
