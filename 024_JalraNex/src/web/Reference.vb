' Carries the outcome of asynchronous web-service calls back to their callers. Each
' CompletedEventArgs class keeps the raw object array of return values, and hands the error,
' cancellation flag and user state to its AsyncCompletedEventArgs base. The delegates declared
' afterwards give the (sender, e) signature that completion events use to pass these arguments to
' subscribers. Every typed property first calls RaiseExceptionIfNecessary and only then casts one
' fixed slot of the array, so a failed or cancelled call shows up as an exception when a property
' is read. The slot positions are the contract between whoever builds the array and these readers.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    ''' <summary>
    ''' DebuggerStepThroughAttribute makes the debugger step over these members.
    ''' DesignerCategoryAttribute("code") opens the class in code view instead of a designer
    ''' surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RealizarCopiaSeguridadCompactCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the call's outputs by position. It is assigned once in the constructor and never
        ''' reassigned, and it is read only through the typed properties below.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend restricts construction to the same assembly. A non-null exception or a True
        ''' cancelled flag makes every property below throw instead of reading results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Visual Basic requires the base constructor call to be the first statement, so the
            ' completion state is fixed before the array is stored.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The typed reader for slot 0. With results = {True, "x"} it returns True.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws InvalidOperationException when the call was cancelled, or
                ' TargetInvocationException wrapping Error when the call failed. Either way the
                ' array is not indexed on those paths.
                Me.RaiseExceptionIfNecessary
                ' CType turns a Nothing slot into False rather than throwing. A slot holding a
                ' value that cannot convert to Boolean raises InvalidCastException.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        ''' <summary>
        ''' A second output that shares the same failure check as Result but reads a different slot.
        ''' </summary>
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' For a String, a Nothing slot stays Nothing. If the array has only one element,
                ' this read raises IndexOutOfRangeException.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the class above: a Boolean at slot 0 and a String at slot 1, read in that
    ''' order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RealizarCopiaSeguridadCentralCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is kept as handed in. Its length must cover slot 1, or reading sMsg fails.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' With results = {False, "msg"} this returns False, and sMsg then returns "msg".
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same two-slot layout. Only the class name differs, so the event it serves decides which type
    ''' a handler receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CrearBaseDeDatosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The exception check comes before the cast, so a failed call never yields a
                ' silent False from an empty slot.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for ComprobarBaseDastosCreadaSydeRelEnServidor. The name is kept as
    ''' spelled because the handler and event names depend on it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ComprobarBaseDastosCreadaSydeRelEnServidorCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same Boolean-then-String layout as the completion classes above.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 1 again. Reordering the array producer would swap meaning without any
                ' compile error, because every slot is typed Object.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike its neighbours, this class exposes a single String at slot 0 and has no sMsg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InicializarBaseDeDatosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' With results = {"text"} this returns "text". A Boolean stored here would be
                ' converted to its string form by CType rather than rejected.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for ObtenerFiltroUsuarioSydeRel, which exposes two named strings
    ''' instead of a Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ObtenerFiltroUsuarioSydeRelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Both values are strings, so the order is the only thing telling them apart.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property sTipoFiltro() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Reads slot 0. With results = {"A", "B"} this returns "A" and sFiltro returns
                ' "B".
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        Public ReadOnly Property sFiltro() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 1. An array of length 1 makes this property throw IndexOutOfRangeException
                ' after the exception check passes.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for ObtenerDatoUsuarioSydeRel. Its Result is typed Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ObtenerDatoUsuarioSydeRelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Typed Object, so callers must test or cast the value themselves.
        ''' </summary>
        Public ReadOnly Property Result() As Object
            Get
                Me.RaiseExceptionIfNecessary
                ' No CType here, so the slot is returned exactly as stored, including Nothing.
                Return Me.results(0)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Boolean at slot 0 and String at slot 1, matching the layout used by the other
    ''' Boolean-returning classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivarFiltroCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Mirrors the class above slot for slot. Handlers for the two events cannot share a parameter
    ''' type, because the classes are distinct.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DesActivarFiltroCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Same guard-then-cast sequence. Reading Result on a cancelled call throws even
                ' though the cast itself would succeed.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Three slots: a DataSet at 0, sFechas at 1 and sMsg at 2. Here sMsg sits one slot later than
    ''' in the Boolean classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VentasPorTiendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                ' CType on a reference type does not copy. It throws InvalidCastException if slot
                ' 0 holds something other than a DataSet, and returns Nothing if slot 0 is
                ' Nothing.
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
        
        Public ReadOnly Property sFechas() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' With results = {ds, "f", "m"} this returns "f".
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Index 2, not 1. Copying an sMsg property from a two-slot class without changing
                ' the index would return the sFechas value instead.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Identical three-slot layout to the class above: DataSet, then sFechas, then sMsg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ResumenVentasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As System.Data.DataSet
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Data.DataSet)
            End Get
        End Property
        
        Public ReadOnly Property sFechas() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 1 holds sFechas in this layout, so the index must stay in step with the
                ' array producer.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property sMsg() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Requires an array of at least three elements. Shorter arrays fail here only
                ' after the exception check has passed.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the first completion event. Inside a handler, check e.Error or
    ''' e.Cancelled before reading typed properties, since those properties rethrow the failure.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AccederOficinaCompletedEventHandler(ByVal sender As Object, ByVal e As AccederOficinaCompletedEventArgs)
    
    ''' <summary>
    ''' Each delegate ties one event to one argument class. A handler written for a different args
    ''' type will not bind to it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AccederRegistroCompletedEventHandler(ByVal sender As Object, ByVal e As AccederRegistroCompletedEventArgs)
    
    ''' <summary>
    ''' Pairs with the two-slot Boolean class above whose name it shares, so handlers read e.Result
    ''' and e.sMsg.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActivarFiltroCompletedEventHandler(ByVal sender As Object, ByVal e As ActivarFiltroCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActivarTiendaCajaCompletedEventHandler(ByVal sender As Object, ByVal e As ActivarTiendaCajaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarCabeceraPedidoCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarCabeceraPedidoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarCabeceraPresupuestoCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarCabeceraPresupuestoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarComunicacionesTiendaCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarComunicacionesTiendaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarInventarioCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarInventarioCompletedEventArgs)
    
    ''' <summary>
    ''' The delegates differ only in their argument type. The sender parameter is typed Object, so
    ''' handlers must cast it to use it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub ActualizarPedidoCompletedEventHandler(ByVal sender As Object, ByVal e As ActualizarPedidoCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionCajasCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionCajasCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionMesasCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionMesasCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionSeccionesCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionSeccionesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVCrmEstadisticaCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVCrmEstadisticaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVPerifericosCharsetCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVPerifericosCharsetCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVPerifericosCodigosDeControlCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVPerifericosCodigosDeControlCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTPVPerifericosCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTPVPerifericosCompletedEventArgs)
    
    ''' <summary>
    ''' Like every delegate here, it returns nothing. Any result a handler wants to keep has to be
    ''' stored by the handler itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTiendasCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTiendasCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTpvArticulosConfiguracionCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTpvArticulosConfiguracionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTpvParametrosAlternativosCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTpvParametrosAlternativosCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AltaModificacionTpvTareasAlternativosCompletedEventHandler(ByVal sender As Object, ByVal e As AltaModificacionTpvTareasAlternativosCompletedEventArgs)
    
    ''' <summary>
    ''' A handler subscribed with AddHandler must have exactly this parameter list, or the compiler
    ''' rejects it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AutentificacionSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As AutentificacionSydeRelCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub AutentificacionUsuarioSydeRelCompletedEventHandler(ByVal sender As Object, ByVal e As AutentificacionUsuarioSydeRelCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BannerCompletedEventHandler(ByVal sender As Object, ByVal e As BannerCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BannerLoginCompletedEventHandler(ByVal sender As Object, ByVal e As BannerLoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BuscarCompletedEventHandler(ByVal sender As Object, ByVal e As BuscarCompletedEventArgs)
    
    ''' <summary>
    ''' The ñ is part of the identifier, so handler declarations and AddHandler statements must
    ''' spell it exactly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CambioDeAñoCompletedEventHandler(ByVal sender As Object, ByVal e As CambioDeAñoCompletedEventArgs)
    
    ''' <summary>
    ''' The same (sender, e) pattern as the delegates above. Reading e's properties after a
    ''' cancellation raises InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub CancelarAlbaranTraspasoCompletedEventHandler(ByVal sender As Object, ByVal e As CancelarAlbaranTraspasoCompletedEventArgs)
    
End Namespace
