' Client side of a SOAP web service. VgeServicios sends a client id, sometimes a store number, and
' a DataTable of records to remote operations, and hands back the string each operation answers.
' Each operation can be called three ways over the base protocol class: a blocking call through
' Invoke, a Begin/End pair over BeginInvoke and EndInvoke, or an event-based Async overload. The
' Async overload's completion runs through a lazily cached delegate into an On...Completed handler
' that raises the matching event. Every operation carries the VgeCredencialesUsuario header in
' both directions. The other classes are XML-serializable parameter shapes and completion argument
' types that read a results array by position, throwing the stored failure instead of returning a
' value.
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
        ''' Completion delegate for event-based ErroresSincronizacion calls. The first Async call
        ''' creates it, and later calls on this proxy instance reuse it, so every such call reaches
        ''' the same handler.
        ''' </summary>
        Private ErroresSincronizacionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for AltaModificacionMesasAsync. It is built on first use and
        ''' shared by later calls, like the one above.
        ''' </summary>
        Private AltaModificacionMesasOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for AltaInventarioFisicoAsync. It is created the first time
        ''' that overload runs.
        ''' </summary>
        Private AltaInventarioFisicoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion delegate for AltaModificacionSeccionesAsync. It is created the first
        ''' time that overload runs.
        ''' </summary>
        Private AltaModificacionSeccionesOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ErroresSincronizacion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ErroresSincronizacion(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal dtt As System.Data.DataTable) As String
            ' Invoke serializes the argument array in the order given, which must match the
            ' parameter order of the remote method. It attaches the credential header, sends the
            ' request and blocks until the reply arrives. A SOAP fault or transport failure
            ' surfaces here as an exception, not as a return value.
            Dim results() As Object = Me.Invoke("ErroresSincronizacion", New Object() {IdClienteSydeRel, iTienda, dtt})
            ' Slot 0 of the results array is the operation's return value. With Option Strict Off,
            ' CType converts it, so a Nothing in that slot comes back as Nothing instead of
            ' failing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginErroresSincronizacion(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal dtt As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. callback and asyncState travel with the
            ' IAsyncResult, and the caller must later pass that result to EndErroresSincronizacion
            ' to get the string or the failure.
            Return Me.BeginInvoke("ErroresSincronizacion", New Object() {IdClienteSydeRel, iTienda, dtt}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndErroresSincronizacion(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the call is still running and rethrows any failure of the call.
            ' Errors from a Begin call therefore appear here, not in BeginErroresSincronizacion.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ErroresSincronizacionAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal dtt As System.Data.DataTable)
            ' Passes Nothing as userState, so the completion event for this call carries no token
            ' to tell it apart from other calls started the same way.
            Me.ErroresSincronizacionAsync(IdClienteSydeRel, iTienda, dtt, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ErroresSincronizacionAsync(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal dtt As System.Data.DataTable, ByVal userState As Object)
            ' The delegate is created only once per proxy instance. Checking for Nothing avoids
            ' allocating a new delegate on every call.
            If (Me.ErroresSincronizacionOperationCompleted Is Nothing) Then
                Me.ErroresSincronizacionOperationCompleted = AddressOf Me.OnErroresSincronizacionOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call ends, the base class calls the cached
            ' delegate with an InvokeCompletedEventArgs that holds the results array, any error,
            ' the cancelled flag and the userState given here.
            Me.InvokeAsync("ErroresSincronizacion", New Object() {IdClienteSydeRel, iTienda, dtt}, Me.ErroresSincronizacionOperationCompleted, userState)
        End Sub
        
        Private Sub OnErroresSincronizacionOperationCompleted(ByVal arg As Object)
            ' ErroresSincronizacionCompletedEvent is the hidden backing field that Visual Basic
            ' creates for the ErroresSincronizacionCompleted event. With no subscriber, the
            ' outcome of the call, including any error, is dropped silently.
            If (Not (Me.ErroresSincronizacionCompletedEvent) Is Nothing) Then
                ' The argument arrives as Object through SendOrPostCallback. It is cast back to
                ' InvokeCompletedEventArgs to reach the results and the error.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Nothing is thrown at this point. Results, error, cancelled flag and userState
                ' are repackaged into the operation's own event arguments for the subscriber.
                RaiseEvent ErroresSincronizacionCompleted(Me, New ErroresSincronizacionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionMesas", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)>  _
        Public Function AltaModificacionMesas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Same flow as ErroresSincronizacion but without a store number. The client id and the
            ' DataTable of records are serialized in that order.
            Dim results() As Object = Me.Invoke("AltaModificacionMesas", New Object() {IdClienteSydeRel, dttRegistro})
            ' The string the service returns is in slot 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginAltaModificacionMesas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Non-blocking start. The result, or the failure, is collected only through
            ' EndAltaModificacionMesas.
            Return Me.BeginInvoke("AltaModificacionMesas", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAltaModificacionMesas(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the call finishes and rethrows any error the call produced.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AltaModificacionMesasAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Convenience overload that passes Nothing as userState.
            Me.AltaModificacionMesasAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AltaModificacionMesasAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Lazily creates the shared completion delegate for this operation.
            If (Me.AltaModificacionMesasOperationCompleted Is Nothing) Then
                Me.AltaModificacionMesasOperationCompleted = AddressOf Me.OnAltaModificacionMesasOperationCompleted
            End If
            ' Returns immediately. The outcome reaches OnAltaModificacionMesasOperationCompleted
            ' through the cached delegate.
            Me.InvokeAsync("AltaModificacionMesas", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionMesasOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionMesasOperationCompleted(ByVal arg As Object)
            ' Checks the event's backing field. Without a subscriber the completion, errors
            ' included, is ignored.
            If (Not (Me.AltaModificacionMesasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The failure or cancellation stays inside the event arguments rather than being
                ' thrown here.
                RaiseEvent AltaModificacionMesasCompleted(Me, New AltaModificacionMesasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaInventarioFisico", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AltaInventarioFisico(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Sends the client id and the records table for this operation, then blocks for the
            ' reply. Faults arrive as exceptions.
            Dim results() As Object = Me.Invoke("AltaInventarioFisico", New Object() {IdClienteSydeRel, dttRegistro})
            ' Slot 0 holds the returned string. A Nothing result stays Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginAltaInventarioFisico(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Begins the request asynchronously. Pair it with EndAltaInventarioFisico on the
            ' returned IAsyncResult.
            Return Me.BeginInvoke("AltaInventarioFisico", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAltaInventarioFisico(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits for completion and rethrows errors from the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AltaInventarioFisicoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Delegates to the three-argument overload with no userState.
            Me.AltaInventarioFisicoAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AltaInventarioFisicoAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' The completion delegate is built only on the first event-based call.
            If (Me.AltaInventarioFisicoOperationCompleted Is Nothing) Then
                Me.AltaInventarioFisicoOperationCompleted = AddressOf Me.OnAltaInventarioFisicoOperationCompleted
            End If
            ' Queues the request and returns. Completion is reported through
            ' OnAltaInventarioFisicoOperationCompleted.
            Me.InvokeAsync("AltaInventarioFisico", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaInventarioFisicoOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaInventarioFisicoOperationCompleted(ByVal arg As Object)
            ' Raises the event only when a handler is attached. Otherwise the result and any error
            ' are lost.
            If (Not (Me.AltaInventarioFisicoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw results and status into AltaInventarioFisicoCompletedEventArgs
                ' for the subscriber.
                RaiseEvent AltaInventarioFisicoCompleted(Me, New AltaInventarioFisicoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("VgeCredencialesUsuarioValue", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AltaModificacionSecciones", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AltaModificacionSecciones(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable) As String
            ' Same two-argument shape as the other record operations: client id first, then the
            ' DataTable, serialized in that order.
            Dim results() As Object = Me.Invoke("AltaModificacionSecciones", New Object() {IdClienteSydeRel, dttRegistro})
            ' Returns the string in slot 0 of the reply.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginAltaModificacionSecciones(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous start. EndAltaModificacionSecciones must be called with the returned
            ' IAsyncResult to obtain the answer.
            Return Me.BeginInvoke("AltaModificacionSecciones", New Object() {IdClienteSydeRel, dttRegistro}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndAltaModificacionSecciones(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits if needed and rethrows any failure of the call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AltaModificacionSeccionesAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable)
            ' Passes Nothing as userState.
            Me.AltaModificacionSeccionesAsync(IdClienteSydeRel, dttRegistro, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AltaModificacionSeccionesAsync(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As System.Data.DataTable, ByVal userState As Object)
            ' Creates the completion delegate once and keeps it in the field for later calls.
            If (Me.AltaModificacionSeccionesOperationCompleted Is Nothing) Then
                Me.AltaModificacionSeccionesOperationCompleted = AddressOf Me.OnAltaModificacionSeccionesOperationCompleted
            End If
            ' Fire-and-return. The outcome arrives in
            ' OnAltaModificacionSeccionesOperationCompleted.
            Me.InvokeAsync("AltaModificacionSecciones", New Object() {IdClienteSydeRel, dttRegistro}, Me.AltaModificacionSeccionesOperationCompleted, userState)
        End Sub
        
        Private Sub OnAltaModificacionSeccionesOperationCompleted(ByVal arg As Object)
            ' Skips raising when nothing is subscribed, which also drops any error from the call.
            If (Not (Me.AltaModificacionSeccionesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation are carried in the event arguments, not thrown.
                RaiseEvent AltaModificacionSeccionesCompleted(Me, New AltaModificacionSeccionesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Hands the request to the base class, which cancels the pending event-based call
            ' started with this same userState.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing or empty URL is treated as not local before the Uri constructor is
            ' reached.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A string that is not an absolute URI makes this constructor throw
            ' UriFormatException, so only well-formed URLs get past this line.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Local means the host is localhost in any letter case and the port is 1024 or higher.
            ' A localhost URL on port 8080 gives True. A localhost URL with no port uses 80 for
            ' http and gives False, and so does any other host on port 8080.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/", IsNullable:=false)>  _
    Public Class VgeCredencialesUsuario
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' SOAP header class holding a user name and a password. Each operation above sends it and
        ''' may refresh it from the reply, serialized as elements in the service namespace.
        ''' </summary>
        Private usuarioField As String
        
        Private passwordField As String
        
        ''' <summary>
        ''' Collects any attributes on the header element that match no declared member, so
        ''' XmlSerializer keeps them when reading a reply and writes them back when sending.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        '''<comentarios/>
        Public Property Usuario() As String
            Get
                Return Me.usuarioField
            End Get
            Set
                Me.usuarioField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SqlParameter)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DbParameter))>  _
    Public MustInherit Class MarshalByRefObject
        
        '''<comentarios/>
        Public Sub New()
            ' Abstract base with no members of its own, declared in this namespace and distinct
            ' from System.MarshalByRefObject. Its XmlInclude attributes let the serializer
            ' recognize DbParameter and SqlParameter values where this base type is declared.
            MyBase.New()
        End Sub
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SqlParameter))>  _
    Public MustInherit Class DbParameter
        Inherits CynoRex.TPV.Net.web.MarshalByRefObject
        
        ''' <summary>
        ''' Serializable shape of a database parameter's settings. It only stores values for XML
        ''' transfer and runs no database logic, and SqlParameter extends it through the XmlInclude
        ''' on this class.
        ''' </summary>
        Private dbTypeField As DbType
        
        Private directionField As ParameterDirection
        
        Private isNullableField As Boolean
        
        Private parameterNameField As String
        
        Private sizeField As Integer
        
        Private sourceColumnField As String
        
        Private sourceColumnNullMappingField As Boolean
        
        Private sourceVersionField As DataRowVersion
        
        ''' <summary>
        ''' Value is typed as Object, so the serializer records its runtime type with an xsi:type
        ''' marker. Only types the serializer knows can make the round trip.
        ''' </summary>
        Private valueField As Object
        
        '''<comentarios/>
        Public Sub New()
            ' DbType, IsNullable, Size and Value keep their type defaults here (zero value, False,
            ' 0, Nothing) and have no DefaultValue attribute.
            MyBase.New()
            ' These starting values match the DefaultValue attributes on the properties: Input,
            ' empty names, no null mapping and the Current version. XmlSerializer omits a member
            ' whose value equals its DefaultValue, so a new parameter writes none of these
            ' elements until one is changed.
            Me.directionField = ParameterDirection.Input
            Me.parameterNameField = ""
            Me.sourceColumnField = ""
            Me.sourceColumnNullMappingField = false
            Me.sourceVersionField = DataRowVersion.Current
        End Sub
        
        '''<comentarios/>
        Public Property DbType() As DbType
            Get
                Return Me.dbTypeField
            End Get
            Set
                Me.dbTypeField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute(ParameterDirection.Input)>  _
        Public Property Direction() As ParameterDirection
            Get
                Return Me.directionField
            End Get
            Set
                Me.directionField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property IsNullable() As Boolean
            Get
                Return Me.isNullableField
            End Get
            Set
                Me.isNullableField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute("")>  _
        Public Property ParameterName() As String
            Get
                Return Me.parameterNameField
            End Get
            Set
                Me.parameterNameField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property Size() As Integer
            Get
                Return Me.sizeField
            End Get
            Set
                Me.sizeField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute("")>  _
        Public Property SourceColumn() As String
            Get
                Return Me.sourceColumnField
            End Get
            Set
                Me.sourceColumnField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property SourceColumnNullMapping() As Boolean
            Get
                Return Me.sourceColumnNullMappingField
            End Get
            Set
                Me.sourceColumnNullMappingField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute(DataRowVersion.Current)>  _
        Public Property SourceVersion() As DataRowVersion
            Get
                Return Me.sourceVersionField
            End Get
            Set
                Me.sourceVersionField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property Value() As Object
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SqlParameter
        Inherits CynoRex.TPV.Net.web.DbParameter
        
        ''' <summary>
        ''' Adds SQL Server-specific settings on top of DbParameter. Like its base, it holds values
        ''' only.
        ''' </summary>
        Private compareInfoField As SqlCompareOptions
        
        Private xmlSchemaCollectionDatabaseField As String
        
        Private xmlSchemaCollectionOwningSchemaField As String
        
        Private xmlSchemaCollectionNameField As String
        
        Private localeIdField As Integer
        
        ''' <summary>
        ''' Precision and Scale start at 0, which equals their DefaultValue of Byte "0". A zero
        ''' value is therefore left out of the XML, and a missing element reads back as 0.
        ''' </summary>
        Private precisionField As Byte = 0
        
        Private scaleField As Byte = 0
        
        Private sqlDbTypeField As SqlDbType
        
        ''' <summary>
        ''' SqlValue is Object like Value in the base class, so its runtime type also travels as
        ''' xsi:type.
        ''' </summary>
        Private sqlValueField As Object
        
        Private udtTypeNameField As String
        
        Private typeNameField As String
        
        Private offsetField As Integer
        
        '''<comentarios/>
        Public Property CompareInfo() As SqlCompareOptions
            Get
                Return Me.compareInfoField
            End Get
            Set
                Me.compareInfoField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property XmlSchemaCollectionDatabase() As String
            Get
                Return Me.xmlSchemaCollectionDatabaseField
            End Get
            Set
                Me.xmlSchemaCollectionDatabaseField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property XmlSchemaCollectionOwningSchema() As String
            Get
                Return Me.xmlSchemaCollectionOwningSchemaField
            End Get
            Set
                Me.xmlSchemaCollectionOwningSchemaField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property XmlSchemaCollectionName() As String
            Get
                Return Me.xmlSchemaCollectionNameField
            End Get
            Set
                Me.xmlSchemaCollectionNameField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property LocaleId() As Integer
            Get
                Return Me.localeIdField
            End Get
            Set
                Me.localeIdField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute(GetType(Byte), "0")>  _
        Public Property Precision() As Byte
            Get
                Return Me.precisionField
            End Get
            Set
                Me.precisionField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.ComponentModel.DefaultValueAttribute(GetType(Byte), "0")>  _
        Public Property Scale() As Byte
            Get
                Return Me.scaleField
            End Get
            Set
                Me.scaleField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property SqlDbType() As SqlDbType
            Get
                Return Me.sqlDbTypeField
            End Get
            Set
                Me.sqlDbTypeField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property SqlValue() As Object
            Get
                Return Me.sqlValueField
            End Get
            Set
                Me.sqlValueField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property UdtTypeName() As String
            Get
                Return Me.udtTypeNameField
            End Get
            Set
                Me.udtTypeNameField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property TypeName() As String
            Get
                Return Me.typeNameField
            End Get
            Set
                Me.typeNameField = value
            End Set
        End Property
        
        '''<comentarios/>
        Public Property Offset() As Integer
            Get
                Return Me.offsetField
            End Get
            Set
                Me.offsetField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDataPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments for an event-based call that returns a DataSet. The raw results
        ''' array is kept unchanged and read by position.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' RaiseExceptionIfNecessary throws a TargetInvocationException wrapping Error when
                ' the call failed and an InvalidOperationException when it was cancelled. Result
                ' can only be read after a successful call.
                Me.RaiseExceptionIfNecessary
                ' Slot 0 is the return value. The cast throws InvalidCastException if the slot
                ' holds something other than a DataSet, and a Nothing stays Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStocksPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' DataSet-returning completion, built the same way as the one above.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                ' Guarded read: a failed or cancelled call throws here instead of yielding a
                ' DataSet.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InsertCustomerPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Two-value completion. Slot 0 holds the string return value and slot 1 holds an output
        ''' value exposed as CodigoDeCliente.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Both properties run the same guard, so neither value can be read after a failure
                ' or cancellation.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        '''<comentarios/>
        Public ReadOnly Property CodigoDeCliente() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Under Option Strict Off, CType of Nothing to Integer yields 0. A missing slot-1
                ' value therefore reads as client code 0 instead of failing.
                Return CType(Me.results(1),Integer)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ExecutePSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Single string result kept in slot 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws the stored failure or cancellation before touching the results array.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InsertOrderXMLPSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Order of values is the reverse of InsertCustomerPS. Slot 0 is an Integer return value
        ''' and slot 1 is the sMensajeError text.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 converts to 0, so 0 can mean either a real zero or an empty
                ' reply.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
        
        '''<comentarios/>
        Public ReadOnly Property sMensajeError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Also guarded, so the error text cannot be read when the call itself failed or
                ' was cancelled. In that case the failure is in Error instead.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTPVCrmEstadisticaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments with one string result in slot 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result rethrows a failure or a cancellation of the call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTPVPerifericosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' String result in slot 0, read only after the call succeeded.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Guard first, then the conversion of slot 0 to String.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTPVPerifericosCharsetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same single-string layout as the other AltaModificacion completions.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' A failed or cancelled call throws here instead of returning text.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTPVPerifericosCodigosDeControlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw results array. Only slot 0 is exposed.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failure or cancellation, otherwise converts slot 0 to String.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTpvParametrosAlternativosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' One string result in slot 0, read through the guarded Result property.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary keeps Result from being read after an unsuccessful
                ' call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTpvTareasAlternativosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Stores the results array as passed in. Result reads slot 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Failure and cancellation surface as exceptions here, before the conversion runs.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionTpvArticulosConfiguracionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Single string result, following the same positional layout.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Guarded read of slot 0. A Nothing in that slot comes back as Nothing.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AltaModificacionCajasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Completion arguments whose only value is the string in slot 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<comentarios/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows a failure or cancellation first, then returns slot 0 as String.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
