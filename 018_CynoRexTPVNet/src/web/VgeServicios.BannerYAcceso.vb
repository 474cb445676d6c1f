' A SOAP client for one remote service: each remote operation gets a blocking call, a Begin/End
' pair and event-based Async overloads, and all of them pass an operation name and an argument
' array to the base protocol class. In a blocking call or an End method, the reply comes back as
' an object array: the return value first, then the ByRef values in declared order, which the
' method casts back into typed results. Each Async overload stores a completion delegate the first
' time it runs and reuses it on every later call. When the call finishes, the protocol invokes
' that delegate, which wraps the outcome in an operation-specific event-args object and raises the
' matching Completed event. Results reach callers only through that event, so a caller must attach
' its handler before calling an Async method.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The argument array must list the values in the same order as the remote operation's
        ''' parameters, because they are serialized by position; reordering the array while keeping
        ''' the signature would send every value under the wrong element.
        ''' </summary>
        Public Overloads Sub EnviarMensajeSydeRelAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strMensaje As String, ByVal iTienda As Integer, ByVal sMsg As String, ByVal userState As Object)
            ' The completion delegate is created only on the first call and then reused, so any
            ' number of concurrent calls share one delegate and tell themselves apart only through
            ' userState.
            If (Me.EnviarMensajeSydeRelOperationCompleted Is Nothing) Then
                Me.EnviarMensajeSydeRelOperationCompleted = AddressOf Me.OnEnviarMensajeSydeRelOperationCompleted
            End If
            ' InvokeAsync returns at once, and the outcome comes back through the delegate on the
            ' synchronization context captured at this call. userState is the token that
            ' CancelAsync uses to find this request, so passing Nothing leaves no way to single it
            ' out.
            Me.InvokeAsync("EnviarMensajeSydeRel", New Object() {IdClienteSydeRel, strUsuario, strSessionID, strMensaje, iTienda, sMsg}, Me.EnviarMensajeSydeRelOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the protocol when an EnviarMensajeSydeRel request ends, whether it succeeded,
        ''' failed or was cancelled. arg is always the InvokeCompletedEventArgs that the protocol
        ''' builds, which makes the cast below valid.
        ''' </summary>
        Private Sub OnEnviarMensajeSydeRelOperationCompleted(ByVal arg As Object)
            ' EnviarMensajeSydeRelCompletedEvent is the hidden field VB creates for the event, and
            ' it is Nothing while no handler is attached, so when nobody listens the result is
            ' dropped without building event args.
            If (Not (Me.EnviarMensajeSydeRelCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array, the Error, the Cancelled flag and the caller's UserState
                ' are passed on unchanged, and the typed args object is left to extract the values
                ' from Results.
                RaiseEvent EnviarMensajeSydeRelCompleted(Me, New EnviarMensajeSydeRelCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attribute sets the SOAPAction and a wrapped literal body, so each argument name in
        ''' the signature becomes an element name in the request; renaming a parameter changes what
        ''' the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/MisDatos", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MisDatos(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As System.Data.DataSet
            ' sMsg is sent as input and also read back, because the protocol treats a ByRef
            ' parameter as both an in and an out value.
            Dim results() As Object = Me.Invoke("MisDatos", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg})
            ' For a reply shaped as {DataSet, "texto"}, results(0) holds the DataSet and
            ' results(1) is the server's sMsg, which overwrites the caller's variable. If the
            ' reply omits it, CType of Nothing leaves sMsg as Nothing.
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' sMsg is ByVal here because only its outgoing value is needed at this point; the value
        ''' the server sends back is read by EndMisDatos.
        ''' </summary>
        Public Function BeginMisDatos(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("MisDatos", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Pass the IAsyncResult returned by BeginMisDatos on this same proxy. EndInvoke waits if
        ''' the call is still running and rethrows any failure from the call here, so the exception
        ''' surfaces at End rather than at Begin.
        ''' </summary>
        Public Function EndMisDatos(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            ' The results array has the same layout as in the blocking MisDatos, so indexes 0 and
            ' 1 mean the same thing in both paths.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' This overload supplies Nothing as userState, so calls made through it can't be cancelled
        ''' one at a time by token.
        ''' </summary>
        Public Overloads Sub MisDatosAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            Me.MisDatosAsync(IdClienteSydeRel, strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each Async overload follows one pattern: it makes sure the completion delegate exists,
        ''' then queues the request, and the result is delivered later through MisDatosCompleted.
        ''' </summary>
        Public Overloads Sub MisDatosAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.MisDatosOperationCompleted Is Nothing) Then
                Me.MisDatosOperationCompleted = AddressOf Me.OnMisDatosOperationCompleted
            End If
            Me.InvokeAsync("MisDatos", New Object() {IdClienteSydeRel, strUsuario, strSessionID, sMsg}, Me.MisDatosOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' When the request ends, this wraps the InvokeCompletedEventArgs into
        ''' MisDatosCompletedEventArgs and raises MisDatosCompleted, doing nothing if no handler is
        ''' attached.
        ''' </summary>
        Private Sub OnMisDatosOperationCompleted(ByVal arg As Object)
            If (Not (Me.MisDatosCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MisDatosCompleted(Me, New MisDatosCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The request carries the user, the session and sMsg. The reply carries a Boolean and
        ''' sMsg, which the code below reads at indexes 0 and 1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EnviarPasswordPorMail", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EnviarPasswordPorMail(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.Invoke("EnviarPasswordPorMail", New Object() {strUsuario, strSessionID, sMsg})
            ' The server's sMsg is copied back before the return value is read, so the caller's
            ' variable already holds the server's message by the time the function returns.
            sMsg = CType(results(1),String)
            ' CType of a missing element to Boolean yields False in VB, so an empty result reads
            ' as False and not as an error.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginEnviarPasswordPorMail(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("EnviarPasswordPorMail", New Object() {strUsuario, strSessionID, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndEnviarPasswordPorMail(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub EnviarPasswordPorMailAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String)
            Me.EnviarPasswordPorMailAsync(strUsuario, strSessionID, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub EnviarPasswordPorMailAsync(ByVal strUsuario As String, ByVal strSessionID As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.EnviarPasswordPorMailOperationCompleted Is Nothing) Then
                Me.EnviarPasswordPorMailOperationCompleted = AddressOf Me.OnEnviarPasswordPorMailOperationCompleted
            End If
            Me.InvokeAsync("EnviarPasswordPorMail", New Object() {strUsuario, strSessionID, sMsg}, Me.EnviarPasswordPorMailOperationCompleted, userState)
        End Sub
        
        Private Sub OnEnviarPasswordPorMailOperationCompleted(ByVal arg As Object)
            If (Not (Me.EnviarPasswordPorMailCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EnviarPasswordPorMailCompleted(Me, New EnviarPasswordPorMailCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Banner sends no session argument, unlike MisDatos, and returns its content as a DataSet
        ''' with sMsg as the second reply value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Banner", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Banner(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByRef sMsg As String) As System.Data.DataSet
            ' The array order {IdClienteSydeRel, strUsuario, sMsg} has to follow the remote
            ' parameter order, because it is serialized by position.
            Dim results() As Object = Me.Invoke("Banner", New Object() {IdClienteSydeRel, strUsuario, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginBanner(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("Banner", New Object() {IdClienteSydeRel, strUsuario, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndBanner(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        ''' <summary>
        ''' This overload delegates to the four-argument form with a Nothing userState, so both
        ''' forms share one completion delegate and one BannerCompleted event.
        ''' </summary>
        Public Overloads Sub BannerAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal sMsg As String)
            Me.BannerAsync(IdClienteSydeRel, strUsuario, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub BannerAsync(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.BannerOperationCompleted Is Nothing) Then
                Me.BannerOperationCompleted = AddressOf Me.OnBannerOperationCompleted
            End If
            Me.InvokeAsync("Banner", New Object() {IdClienteSydeRel, strUsuario, sMsg}, Me.BannerOperationCompleted, userState)
        End Sub
        
        Private Sub OnBannerOperationCompleted(ByVal arg As Object)
            If (Not (Me.BannerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BannerCompleted(Me, New BannerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ObtenerPeriodo is a Sub, so the reply holds no return value at all; the only output is
        ''' the three ByRef strings, which are sent in and filled back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerPeriodo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ObtenerPeriodo(ByVal IdClienteSydeRel As Long, ByVal iPeriodo As Integer, ByRef sFechaDesde As String, ByRef sFechaHasta As String, ByRef sFechas As String)
            ' The three string arguments go out as inputs too, so their current values are sent
            ' even though the server's values replace them afterwards.
            Dim results() As Object = Me.Invoke("ObtenerPeriodo", New Object() {IdClienteSydeRel, iPeriodo, sFechaDesde, sFechaHasta, sFechas})
            ' With no return slot in the reply, the ByRef values begin at index 0: for a reply {a,
            ' b, c}, sFechaDesde gets a, sFechaHasta gets b and sFechas gets c.
            sFechaDesde = CType(results(0),String)
            sFechaHasta = CType(results(1),String)
            sFechas = CType(results(2),String)
        End Sub
        
        ''' <summary>
        ''' The outgoing values for sFechaDesde, sFechaHasta and sFechas are passed ByVal here; the
        ''' values that come back are read by EndObtenerPeriodo.
        ''' </summary>
        Public Function BeginObtenerPeriodo(ByVal IdClienteSydeRel As Long, ByVal iPeriodo As Integer, ByVal sFechaDesde As String, ByVal sFechaHasta As String, ByVal sFechas As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerPeriodo", New Object() {IdClienteSydeRel, iPeriodo, sFechaDesde, sFechaHasta, sFechas}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The layout is the same as in the blocking ObtenerPeriodo, with indexes 0 to 2 in
        ''' declared order, and any failure from the call is rethrown here.
        ''' </summary>
        Public Sub EndObtenerPeriodo(ByVal asyncResult As System.IAsyncResult, ByRef sFechaDesde As String, ByRef sFechaHasta As String, ByRef sFechas As String)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sFechaDesde = CType(results(0),String)
            sFechaHasta = CType(results(1),String)
            sFechas = CType(results(2),String)
        End Sub
        
        Public Overloads Sub ObtenerPeriodoAsync(ByVal IdClienteSydeRel As Long, ByVal iPeriodo As Integer, ByVal sFechaDesde As String, ByVal sFechaHasta As String, ByVal sFechas As String)
            Me.ObtenerPeriodoAsync(IdClienteSydeRel, iPeriodo, sFechaDesde, sFechaHasta, sFechas, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerPeriodoAsync(ByVal IdClienteSydeRel As Long, ByVal iPeriodo As Integer, ByVal sFechaDesde As String, ByVal sFechaHasta As String, ByVal sFechas As String, ByVal userState As Object)
            If (Me.ObtenerPeriodoOperationCompleted Is Nothing) Then
                Me.ObtenerPeriodoOperationCompleted = AddressOf Me.OnObtenerPeriodoOperationCompleted
            End If
            ' The ObtenerPeriodoCompleted event args get the raw Results array, whose layout is
            ' the same three-element layout the blocking method reads.
            Me.InvokeAsync("ObtenerPeriodo", New Object() {IdClienteSydeRel, iPeriodo, sFechaDesde, sFechaHasta, sFechas}, Me.ObtenerPeriodoOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerPeriodoOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerPeriodoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerPeriodoCompleted(Me, New ObtenerPeriodoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Only strIdioma and sMsg are sent. The reply is a String at index 0 and the updated sMsg
        ''' at index 1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ObtenerUsuarioSydeRelDEMO", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ObtenerUsuarioSydeRelDEMO(ByVal strIdioma As String, ByRef sMsg As String) As String
            ' sMsg goes into the request as well, so whatever the caller last held in it is sent
            ' to the server.
            Dim results() As Object = Me.Invoke("ObtenerUsuarioSydeRelDEMO", New Object() {strIdioma, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Function BeginObtenerUsuarioSydeRelDEMO(ByVal strIdioma As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ObtenerUsuarioSydeRelDEMO", New Object() {strIdioma, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndObtenerUsuarioSydeRelDEMO(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ObtenerUsuarioSydeRelDEMOAsync(ByVal strIdioma As String, ByVal sMsg As String)
            Me.ObtenerUsuarioSydeRelDEMOAsync(strIdioma, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub ObtenerUsuarioSydeRelDEMOAsync(ByVal strIdioma As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.ObtenerUsuarioSydeRelDEMOOperationCompleted Is Nothing) Then
                Me.ObtenerUsuarioSydeRelDEMOOperationCompleted = AddressOf Me.OnObtenerUsuarioSydeRelDEMOOperationCompleted
            End If
            Me.InvokeAsync("ObtenerUsuarioSydeRelDEMO", New Object() {strIdioma, sMsg}, Me.ObtenerUsuarioSydeRelDEMOOperationCompleted, userState)
        End Sub
        
        Private Sub OnObtenerUsuarioSydeRelDEMOOperationCompleted(ByVal arg As Object)
            If (Not (Me.ObtenerUsuarioSydeRelDEMOCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ObtenerUsuarioSydeRelDEMOCompleted(Me, New ObtenerUsuarioSydeRelDEMOCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply's String is returned from index 0, while the server's sMsg replaces the
        ''' caller's value from index 1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AccederOficina", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AccederOficina(ByVal strUsuario As String, ByRef sMsg As String) As String
            Dim results() As Object = Me.Invoke("AccederOficina", New Object() {strUsuario, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Function BeginAccederOficina(ByVal strUsuario As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AccederOficina", New Object() {strUsuario, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndAccederOficina(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AccederOficinaAsync(ByVal strUsuario As String, ByVal sMsg As String)
            Me.AccederOficinaAsync(strUsuario, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub AccederOficinaAsync(ByVal strUsuario As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.AccederOficinaOperationCompleted Is Nothing) Then
                Me.AccederOficinaOperationCompleted = AddressOf Me.OnAccederOficinaOperationCompleted
            End If
            Me.InvokeAsync("AccederOficina", New Object() {strUsuario, sMsg}, Me.AccederOficinaOperationCompleted, userState)
        End Sub
        
        Private Sub OnAccederOficinaOperationCompleted(ByVal arg As Object)
            If (Not (Me.AccederOficinaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AccederOficinaCompleted(Me, New AccederOficinaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' sMsg is the only parameter, so it is the only value sent, and it comes back at index 1
        ''' next to the returned String at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AccederRegistro", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AccederRegistro(ByRef sMsg As String) As String
            ' Because the array has a single element, the request body holds just sMsg; adding a
            ' parameter means extending this array in the same order.
            Dim results() As Object = Me.Invoke("AccederRegistro", New Object() {sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Function BeginAccederRegistro(ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("AccederRegistro", New Object() {sMsg}, callback, asyncState)
        End Function
        
        Public Function EndAccederRegistro(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AccederRegistroAsync(ByVal sMsg As String)
            Me.AccederRegistroAsync(sMsg, Nothing)
        End Sub
        
        Public Overloads Sub AccederRegistroAsync(ByVal sMsg As String, ByVal userState As Object)
            If (Me.AccederRegistroOperationCompleted Is Nothing) Then
                Me.AccederRegistroOperationCompleted = AddressOf Me.OnAccederRegistroOperationCompleted
            End If
            Me.InvokeAsync("AccederRegistro", New Object() {sMsg}, Me.AccederRegistroOperationCompleted, userState)
        End Sub
        
        Private Sub OnAccederRegistroOperationCompleted(ByVal arg As Object)
            If (Not (Me.AccederRegistroCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AccederRegistroCompleted(Me, New AccederRegistroCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' sApp selects what is requested, and the content comes back as a DataSet, with sMsg
        ''' following it in the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BannerLogin", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BannerLogin(ByVal sApp As String, ByRef sMsg As String) As System.Data.DataSet
            ' The layout matches Banner, with the DataSet at index 0 and sMsg at index 1, though
            ' the two operations send different arguments.
            Dim results() As Object = Me.Invoke("BannerLogin", New Object() {sApp, sMsg})
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Function BeginBannerLogin(ByVal sApp As String, ByVal sMsg As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("BannerLogin", New Object() {sApp, sMsg}, callback, asyncState)
        End Function
        
        Public Function EndBannerLogin(ByVal asyncResult As System.IAsyncResult, ByRef sMsg As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            sMsg = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function
        
        Public Overloads Sub BannerLoginAsync(ByVal sApp As String, ByVal sMsg As String)
            Me.BannerLoginAsync(sApp, sMsg, Nothing)
        End Sub
        
        Public Overloads Sub BannerLoginAsync(ByVal sApp As String, ByVal sMsg As String, ByVal userState As Object)
            If (Me.BannerLoginOperationCompleted Is Nothing) Then
                Me.BannerLoginOperationCompleted = AddressOf Me.OnBannerLoginOperationCompleted
            End If
            Me.InvokeAsync("BannerLogin", New Object() {sApp, sMsg}, Me.BannerLoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnBannerLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.BannerLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BannerLoginCompleted(Me, New BannerLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The InOut SoapHeader attribute makes the protocol serialize the
        ''' VgeCredencialesUsuarioValue member into the request header. After the reply arrives, it
        ''' also assigns the header returned by the server back to that member, so the member must
        ''' be set before calling, and it may differ once the call returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ActualizarComunicacionesTienda", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function ActualizarComunicacionesTienda(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sTabla As String, ByVal sFecha As String) As String
            ' IdClienteSydeRel is an Integer here, while the other operations take a Long. A
            ' Long id passed in must be narrowed first, and values outside the Integer range will
            ' not fit.
            Dim results() As Object = Me.Invoke("ActualizarComunicacionesTienda", New Object() {IdClienteSydeRel, iTienda, sTabla, sFecha})
            ' This operation has no ByRef parameters, so the reply holds only the String at index
            ' 0, and no sMsg is copied back.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The header attribute sits only on the blocking method, and the protocol takes the SOAP
        ''' settings from the method it resolves by name, so the same header exchange applies here.
        ''' </summary>
        Public Function BeginActualizarComunicacionesTienda(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sTabla As String, ByVal sFecha As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ActualizarComunicacionesTienda", New Object() {IdClienteSydeRel, iTienda, sTabla, sFecha}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Only the String result is read. Any header the server sends back is written to
        ''' VgeCredencialesUsuarioValue, not to this method's output.
        ''' </summary>
        Public Function EndActualizarComunicacionesTienda(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ActualizarComunicacionesTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sTabla As String, ByVal sFecha As String)
            Me.ActualizarComunicacionesTiendaAsync(IdClienteSydeRel, iTienda, sTabla, sFecha, Nothing)
        End Sub
        
        ''' <summary>
        ''' The outgoing array {IdClienteSydeRel, iTienda, sTabla, sFecha} has to keep the order
        ''' used by the blocking method and by the Begin method, or the fields will be sent under
        ''' the wrong names.
        ''' </summary>
        Public Overloads Sub ActualizarComunicacionesTiendaAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sTabla As String, ByVal sFecha As String, ByVal userState As Object)
            If (Me.ActualizarComunicacionesTiendaOperationCompleted Is Nothing) Then
                Me.ActualizarComunicacionesTiendaOperationCompleted = AddressOf Me.OnActualizarComunicacionesTiendaOperationCompleted
            End If
            Me.InvokeAsync("ActualizarComunicacionesTienda", New Object() {IdClienteSydeRel, iTienda, sTabla, sFecha}, Me.ActualizarComunicacionesTiendaOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' When the call ends, this raises ActualizarComunicacionesTiendaCompleted with the
        ''' outcome, doing nothing if no handler is attached.
        ''' </summary>
        Private Sub OnActualizarComunicacionesTiendaOperationCompleted(ByVal arg As Object)
            If (Not (Me.ActualizarComunicacionesTiendaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ActualizarComunicacionesTiendaCompleted(Me, New ActualizarComunicacionesTiendaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
