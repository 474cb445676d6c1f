' Client-side SOAP proxy methods that send lookup requests to a remote web service and return a
' DataSet plus a message string. The lookups cover descriptions by language, a monetary breakdown,
' locality, user and group permissions, a points breakdown and a client record. Each operation is
' offered in several forms that share one request shape: a blocking call through Invoke, a
' Begin/End pair through BeginInvoke and EndInvoke, and an event-based Async overload pair through
' InvokeAsync. The Async form's completion goes through a private handler that raises a Completed
' event. In every form the arguments travel as an object array in declaration order, and the reply
' comes back as an array whose element 0 is the DataSet and element 1 the updated sMsg. The header
' named VgeCredencialesUsuarioValue is marked InOut, so it is sent with each request and
' overwritten from each response.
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
        ''' With Wrapped parameter style each parameter name becomes an XML element name in the
        ''' request. Renaming IdClienteSydeRel, sFamilia, sIdioma or sMsg therefore changes what
        ''' the server receives, even though the code still compiles. The SOAP action and both
        ''' namespaces must match the server's values exactly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDescripcionFamiliasIdiomas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerDescripcionFamiliasIdiomas( _
                                                          ByVal IdClienteSydeRel As Integer, _
                                                          ByVal sFamilia As String, _
                                                          ByVal sIdioma As String, _
                                                          ByRef sMsg As String) As System.Data.DataSet
            ' Invoke looks up this proxy method by the name given here and reads its SOAP
            ' attributes, so the string must equal the method's own name. The array is matched to
            ' parameters by position, so its order must follow the signature. sMsg goes out as a
            ' request element as well as coming back. On a SOAP fault Invoke throws and the lines
            ' below never run, so the caller's sMsg keeps its old value.
            Dim results() As Object = Me.Invoke("ObtenerDescripcionFamiliasIdiomas", New Object() {IdClienteSydeRel, sFamilia, sIdioma, sMsg})
            ' The reply array holds only the return value and the ByRef parameters: index 0 is the
            ' DataSet and index 1 the message. Assigning it here is what makes the caller's ByRef
            ' argument show the server's reply.
            sMsg = CType(results(1), String)
            ' CType of a Nothing element yields Nothing, so a reply without a DataSet reaches the
            ' caller as Nothing rather than raising an error.
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. sMsg is ByVal here because the returned
        ''' message can only be collected by EndObtenerDescripcionFamiliasIdiomas once the call
        ''' finishes.
        ''' </summary>
        Public Function BeginObtenerDescripcionFamiliasIdiomas( _
                                                               ByVal IdClienteSydeRel As Integer, _
                                                               ByVal sFamilia As String, _
                                                               ByVal sIdioma As String, _
                                                               ByVal sMsg As String, _
                                                               ByVal callback As System.AsyncCallback, _
                                                               ByVal asyncState As Object) As System.IAsyncResult
            ' Uses the same name string and argument order as the blocking call; callback and
            ' asyncState are handed through unchanged.
            Return Me.BeginInvoke("ObtenerDescripcionFamiliasIdiomas", New Object() {IdClienteSydeRel, sFamilia, sIdioma, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by the matching Begin call. EndInvoke waits if
        ''' the request is still running and rethrows any failure, in which case sMsg is not
        ''' assigned.
        ''' </summary>
        Public Function EndObtenerDescripcionFamiliasIdiomas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' Same layout as the blocking reply: index 0 is the DataSet and index 1 the message.
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the Completed event arrives with no caller state to tell
        ''' overlapping calls apart.
        ''' </summary>
        Public Overloads Sub ObtenerDescripcionFamiliasIdiomasAsync( _
                                                                    ByVal IdClienteSydeRel As Integer, _
                                                                    ByVal sFamilia As String, _
                                                                    ByVal sIdioma As String, _
                                                                    ByVal sMsg As String)
            Me.ObtenerDescripcionFamiliasIdiomasAsync(IdClienteSydeRel, sFamilia, sIdioma, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' In the event-based form the result arrives through
        ''' ObtenerDescripcionFamiliasIdiomasCompleted, not a return value, so sMsg can only be
        ''' ByVal. userState identifies this call in the event and for CancelAsync.
        ''' </summary>
        Public Overloads Sub ObtenerDescripcionFamiliasIdiomasAsync( _
                                                                    ByVal IdClienteSydeRel As Integer, _
                                                                    ByVal sFamilia As String, _
                                                                    ByVal sIdioma As String, _
                                                                    ByVal sMsg As String, _
                                                                    ByVal userState As Object)
            ' The completion delegate is created on the first asynchronous call and reused by
            ' every later call on this instance.
            If (Me.ObtenerDescripcionFamiliasIdiomasOperationCompleted Is Nothing) Then
                Me.ObtenerDescripcionFamiliasIdiomasOperationCompleted = AddressOf Me.OnObtenerDescripcionFamiliasIdiomasOperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply arrives, the delegate is posted through
            ' the synchronization context captured here, so in a UI application the handler runs
            ' on the calling thread.
            Me.InvokeAsync("ObtenerDescripcionFamiliasIdiomas", New Object() {IdClienteSydeRel, sFamilia, sIdioma, sMsg}, Me.ObtenerDescripcionFamiliasIdiomasOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is the InvokeCompletedEventArgs built by the protocol class. Its Results array has
        ''' the same two-element layout as the blocking reply, and Error is set when the request
        ''' failed.
        ''' </summary>
        Private Sub OnObtenerDescripcionFamiliasIdiomasOperationCompleted(ByVal arg As Object)
            ' With no subscriber the reply, including any error, is dropped without notice.
            If (Not (Me.ObtenerDescripcionFamiliasIdiomasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event arguments receive the raw Results array together with the error, the
                ' cancellation flag and userState, so the DataSet and message are read from that
                ' array by that class.
                RaiseEvent ObtenerDescripcionFamiliasIdiomasCompleted(Me, New ObtenerDescripcionFamiliasIdiomasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Follows the same pattern for subfamilies; only the second request element differs
        ''' (sSubFamilia). Because parameters are wrapped, that name is an XML element name and must
        ''' match the server's.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDescripcionSubFamiliasIdiomas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerDescripcionSubFamiliasIdiomas( _
                                                             ByVal IdClienteSydeRel As Integer, _
                                                             ByVal sSubFamilia As String, _
                                                             ByVal sIdioma As String, _
                                                             ByRef sMsg As String) As System.Data.DataSet
            ' The request array has four entries, indexes 0 to 3, while the reply has only two, so
            ' sMsg is read from index 1, not 3.
            Dim results() As Object = Me.Invoke("ObtenerDescripcionSubFamiliasIdiomas", New Object() {IdClienteSydeRel, sSubFamilia, sIdioma, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Same argument order as the blocking call; the message comes back only through the End
        ''' method.
        ''' </summary>
        Public Function BeginObtenerDescripcionSubFamiliasIdiomas( _
                                                                  ByVal IdClienteSydeRel As Integer, _
                                                                  ByVal sSubFamilia As String, _
                                                                  ByVal sIdioma As String, _
                                                                  ByVal sMsg As String, _
                                                                  ByVal callback As System.AsyncCallback, _
                                                                  ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDescripcionSubFamiliasIdiomas", New Object() {IdClienteSydeRel, sSubFamilia, sIdioma, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke rethrows a failed request, leaving sMsg unassigned.
        ''' </summary>
        Public Function EndObtenerDescripcionSubFamiliasIdiomas(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerDescripcionSubFamiliasIdiomasAsync( _
                                                                       ByVal IdClienteSydeRel As Integer, _
                                                                       ByVal sSubFamilia As String, _
                                                                       ByVal sIdioma As String, _
                                                                       ByVal sMsg As String)
            Me.ObtenerDescripcionSubFamiliasIdiomasAsync(IdClienteSydeRel, sSubFamilia, sIdioma, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the completion delegate once per instance, then queues the request and
        ''' returns at once.
        ''' </summary>
        Public Overloads Sub ObtenerDescripcionSubFamiliasIdiomasAsync( _
                                                                       ByVal IdClienteSydeRel As Integer, _
                                                                       ByVal sSubFamilia As String, _
                                                                       ByVal sIdioma As String, _
                                                                       ByVal sMsg As String, _
                                                                       ByVal userState As Object)
            If (Me.ObtenerDescripcionSubFamiliasIdiomasOperationCompleted Is Nothing) Then
                Me.ObtenerDescripcionSubFamiliasIdiomasOperationCompleted = AddressOf Me.OnObtenerDescripcionSubFamiliasIdiomasOperationCompleted
            End If
            Me.InvokeAsync("ObtenerDescripcionSubFamiliasIdiomas", New Object() {IdClienteSydeRel, sSubFamilia, sIdioma, sMsg}, Me.ObtenerDescripcionSubFamiliasIdiomasOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises the Completed event only when someone has subscribed; otherwise the reply is
        ''' discarded.
        ''' </summary>
        Private Sub OnObtenerDescripcionSubFamiliasIdiomasOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerDescripcionSubFamiliasIdiomasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerDescripcionSubFamiliasIdiomasCompleted(Me, New ObtenerDescripcionSubFamiliasIdiomasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attributes are listed in a different order than on the other methods, which changes
        ''' nothing because attribute order has no meaning. dImporte is a Double, a binary
        ''' floating-point value, so an amount such as 0.1 is not held exactly.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerDesgloseMonetario", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)> _
        Public Function ObtenerDesgloseMonetario(ByVal IdClienteSydeRel As Integer, ByVal sFormaPago As String, ByVal dImporte As Double, _
                                                 ByRef sMsg As String) As System.Data.DataSet
            ' dImporte is boxed as a Double at index 2 and serialized as a numeric element; sMsg
            ' sits at index 3.
            Dim results() As Object = Me.Invoke("ObtenerDesgloseMonetario", New Object() {IdClienteSydeRel, sFormaPago, dImporte, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' The message can only be collected through EndObtenerDesgloseMonetario.
        ''' </summary>
        Public Function BeginObtenerDesgloseMonetario(ByVal IdClienteSydeRel As Integer, ByVal sFormaPago As String, ByVal dImporte As Double, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerDesgloseMonetario", New Object() {IdClienteSydeRel, sFormaPago, dImporte, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Index 0 is the DataSet and index 1 the message, as in the blocking call.
        ''' </summary>
        Public Function EndObtenerDesgloseMonetario(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerDesgloseMonetarioAsync(ByVal IdClienteSydeRel As Integer, ByVal sFormaPago As String, ByVal dImporte As Double, ByVal sMsg As String)
            Me.ObtenerDesgloseMonetarioAsync(IdClienteSydeRel, sFormaPago, dImporte, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the completion delegate on first use and reuses it; the result is delivered only
        ''' through ObtenerDesgloseMonetarioCompleted.
        ''' </summary>
        Public Overloads Sub ObtenerDesgloseMonetarioAsync(ByVal IdClienteSydeRel As Integer, ByVal sFormaPago As String, ByVal dImporte As Double, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerDesgloseMonetarioOperationCompleted Is Nothing) Then
                Me.ObtenerDesgloseMonetarioOperationCompleted = AddressOf Me.OnObtenerDesgloseMonetarioOperationCompleted
            End If
            Me.InvokeAsync("ObtenerDesgloseMonetario", New Object() {IdClienteSydeRel, sFormaPago, dImporte, sMsg}, Me.ObtenerDesgloseMonetarioOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Without subscribers the reply and any error are dropped.
        ''' </summary>
        Private Sub OnObtenerDesgloseMonetarioOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerDesgloseMonetarioCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerDesgloseMonetarioCompleted(Me, New ObtenerDesgloseMonetarioCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' sPais and sCP are strings, so a postal code such as 08001 keeps its leading zero, which
        ''' an Integer would lose.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPoblacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerPoblacion(ByVal IdClienteSydeRel As Integer, ByVal sPais As String, ByVal sCP As String, _
                                         ByRef sMsg As String) As System.Data.DataSet
            ' Request order is IdClienteSydeRel, sPais, sCP, sMsg; swapping the two strings would
            ' still compile but send each value under the other element.
            Dim results() As Object = Me.Invoke("ObtenerPoblacion", New Object() {IdClienteSydeRel, sPais, sCP, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Same four arguments; the message returns only through EndObtenerPoblacion.
        ''' </summary>
        Public Function BeginObtenerPoblacion(ByVal IdClienteSydeRel As Integer, ByVal sPais As String, ByVal sCP As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPoblacion", New Object() {IdClienteSydeRel, sPais, sCP, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' A failed request is rethrown here and sMsg is not assigned.
        ''' </summary>
        Public Function EndObtenerPoblacion(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerPoblacionAsync(ByVal IdClienteSydeRel As Integer, ByVal sPais As String, ByVal sCP As String, ByVal sMsg As String)
            Me.ObtenerPoblacionAsync(IdClienteSydeRel, sPais, sCP, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses one completion delegate per instance, created on the first call.
        ''' </summary>
        Public Overloads Sub ObtenerPoblacionAsync(ByVal IdClienteSydeRel As Integer, ByVal sPais As String, ByVal sCP As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerPoblacionOperationCompleted Is Nothing) Then
                Me.ObtenerPoblacionOperationCompleted = AddressOf Me.OnObtenerPoblacionOperationCompleted
            End If
            Me.InvokeAsync("ObtenerPoblacion", New Object() {IdClienteSydeRel, sPais, sCP, sMsg}, Me.ObtenerPoblacionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the protocol's completion arguments into the event's own argument type only
        ''' when the event has subscribers.
        ''' </summary>
        Private Sub OnObtenerPoblacionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPoblacionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerPoblacionCompleted(Me, New ObtenerPoblacionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The user and group permission lookups have identical request shapes (sCodigo, sTarea).
        ''' Only the method name and SOAP action separate them, so a wrong name string would still
        ''' compile.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPermisosUsuarios", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerPermisosUsuarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, _
                                                ByRef sMsg As String) As System.Data.DataSet
            ' sCodigo is at index 1 and sTarea at index 2. Both are strings, so swapping them is
            ' not caught by the compiler.
            Dim results() As Object = Me.Invoke("ObtenerPermisosUsuarios", New Object() {IdClienteSydeRel, sCodigo, sTarea, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' The message is collected through EndObtenerPermisosUsuarios.
        ''' </summary>
        Public Function BeginObtenerPermisosUsuarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPermisosUsuarios", New Object() {IdClienteSydeRel, sCodigo, sTarea, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows any failure of the request before sMsg is assigned.
        ''' </summary>
        Public Function EndObtenerPermisosUsuarios(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerPermisosUsuariosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByVal sMsg As String)
            Me.ObtenerPermisosUsuariosAsync(IdClienteSydeRel, sCodigo, sTarea, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Result and message arrive only through ObtenerPermisosUsuariosCompleted.
        ''' </summary>
        Public Overloads Sub ObtenerPermisosUsuariosAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerPermisosUsuariosOperationCompleted Is Nothing) Then
                Me.ObtenerPermisosUsuariosOperationCompleted = AddressOf Me.OnObtenerPermisosUsuariosOperationCompleted
            End If
            Me.InvokeAsync("ObtenerPermisosUsuarios", New Object() {IdClienteSydeRel, sCodigo, sTarea, sMsg}, Me.ObtenerPermisosUsuariosOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' No subscriber means the reply is dropped.
        ''' </summary>
        Private Sub OnObtenerPermisosUsuariosOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPermisosUsuariosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerPermisosUsuariosCompleted(Me, New ObtenerPermisosUsuariosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as the user lookup, but dispatched under the ObtenerPermisosGrupos action and
        ''' name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPermisosGrupos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)> _
        Public Function ObtenerPermisosGrupos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, _
                                              ByRef sMsg As String) As System.Data.DataSet
            ' The name string here decides which server operation runs; copying the user variant's
            ' string would silently query user permissions instead.
            Dim results() As Object = Me.Invoke("ObtenerPermisosGrupos", New Object() {IdClienteSydeRel, sCodigo, sTarea, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' The message returns only through EndObtenerPermisosGrupos.
        ''' </summary>
        Public Function BeginObtenerPermisosGrupos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPermisosGrupos", New Object() {IdClienteSydeRel, sCodigo, sTarea, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Index 0 is the DataSet and index 1 the message.
        ''' </summary>
        Public Function EndObtenerPermisosGrupos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerPermisosGruposAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByVal sMsg As String)
            Me.ObtenerPermisosGruposAsync(IdClienteSydeRel, sCodigo, sTarea, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the completion delegate once per instance, then queues the request.
        ''' </summary>
        Public Overloads Sub ObtenerPermisosGruposAsync(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerPermisosGruposOperationCompleted Is Nothing) Then
                Me.ObtenerPermisosGruposOperationCompleted = AddressOf Me.OnObtenerPermisosGruposOperationCompleted
            End If
            Me.InvokeAsync("ObtenerPermisosGrupos", New Object() {IdClienteSydeRel, sCodigo, sTarea, sMsg}, Me.ObtenerPermisosGruposOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ObtenerPermisosGruposCompleted only when it has subscribers.
        ''' </summary>
        Private Sub OnObtenerPermisosGruposOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPermisosGruposCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerPermisosGruposCompleted(Me, New ObtenerPermisosGruposCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Six Boolean flags follow the two strings. Each is sent as its own element, so the server
        ''' receives all six whatever combination is set.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPuntosDesglose", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerPuntosDesglose(ByVal IdClienteSydeRel As Integer, ByVal sPromocion As String, ByVal sArticulo As String, ByVal EsArticulo As Boolean, ByVal EsTemporada As Boolean, ByVal EsMarca As Boolean, ByVal EsFabricante As Boolean, ByVal EsSubFamilia As Boolean, ByVal EsFamilia As Boolean, _
                                              ByRef sMsg As String) As System.Data.DataSet
            ' Ten request entries, with the flags at indexes 3 to 8 and sMsg at index 9. Swapping
            ' two flags would still compile because all are Boolean. The reply still has two
            ' entries, so results(1) is the message, not sPromocion.
            Dim results() As Object = Me.Invoke("ObtenerPuntosDesglose", New Object() {IdClienteSydeRel, sPromocion, sArticulo, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' The array must list the flags in the same order as in the blocking call.
        ''' </summary>
        Public Function BeginObtenerPuntosDesglose(ByVal IdClienteSydeRel As Integer, ByVal sPromocion As String, ByVal sArticulo As String, ByVal EsArticulo As Boolean, ByVal EsTemporada As Boolean, ByVal EsMarca As Boolean, ByVal EsFabricante As Boolean, ByVal EsSubFamilia As Boolean, ByVal EsFamilia As Boolean, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPuntosDesglose", New Object() {IdClienteSydeRel, sPromocion, sArticulo, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The reply layout does not grow with the number of inputs: the DataSet is at 0 and the
        ''' message at 1.
        ''' </summary>
        Public Function EndObtenerPuntosDesglose(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards all ten request values with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerPuntosDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sPromocion As String, ByVal sArticulo As String, ByVal EsArticulo As Boolean, ByVal EsTemporada As Boolean, ByVal EsMarca As Boolean, ByVal EsFabricante As Boolean, ByVal EsSubFamilia As Boolean, ByVal EsFamilia As Boolean, ByVal sMsg As String)
            Me.ObtenerPuntosDesgloseAsync(IdClienteSydeRel, sPromocion, sArticulo, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses one completion delegate, created on the first call on this instance.
        ''' </summary>
        Public Overloads Sub ObtenerPuntosDesgloseAsync(ByVal IdClienteSydeRel As Integer, ByVal sPromocion As String, ByVal sArticulo As String, ByVal EsArticulo As Boolean, ByVal EsTemporada As Boolean, ByVal EsMarca As Boolean, ByVal EsFabricante As Boolean, ByVal EsSubFamilia As Boolean, ByVal EsFamilia As Boolean, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerPuntosDesgloseOperationCompleted Is Nothing) Then
                Me.ObtenerPuntosDesgloseOperationCompleted = AddressOf Me.OnObtenerPuntosDesgloseOperationCompleted
            End If
            Me.InvokeAsync("ObtenerPuntosDesglose", New Object() {IdClienteSydeRel, sPromocion, sArticulo, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, sMsg}, Me.ObtenerPuntosDesgloseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The reply is discarded when nothing is subscribed to ObtenerPuntosDesgloseCompleted.
        ''' </summary>
        Private Sub OnObtenerPuntosDesgloseOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPuntosDesgloseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerPuntosDesgloseCompleted(Me, New ObtenerPuntosDesgloseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CodigoDeCliente is an Integer value type, so it is always sent; a value of 0 is
        ''' transmitted rather than left out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerCliente", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ObtenerCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, _
                                       ByRef sMsg As String) As System.Data.DataSet
            ' Three request entries put sMsg at index 2, yet the reply still carries the message
            ' at index 1.
            Dim results() As Object = Me.Invoke("ObtenerCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, sMsg})
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' The message comes back only through EndObtenerCliente.
        ''' </summary>
        Public Function BeginObtenerCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Rethrows a failed request before sMsg is assigned.
        ''' </summary>
        Public Function EndObtenerCliente(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1), String)
            Return CType(results(0), DataSet)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ObtenerClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal sMsg As String)
            Me.ObtenerClienteAsync(IdClienteSydeRel, CodigoDeCliente, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Result and message are delivered through OnObtenerClienteOperationCompleted, whose
        ''' delegate is created once per instance.
        ''' </summary>
        Public Overloads Sub ObtenerClienteAsync(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerClienteOperationCompleted Is Nothing) Then
                Me.ObtenerClienteOperationCompleted = AddressOf Me.OnObtenerClienteOperationCompleted
            End If
            ' Returns at once; the reply is posted through the synchronization context captured
            ' when this call was made.
            Me.InvokeAsync("ObtenerCliente", New Object() {IdClienteSydeRel, CodigoDeCliente, sMsg}, Me.ObtenerClienteOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
