' Carries the outcome of asynchronous web-service calls to code that handles their completion.
' Each class in this namespace wraps one call's result array together with the error, the
' cancelled flag and the caller state kept by AsyncCompletedEventArgs. Code in the same assembly
' builds an instance from an object array that holds a DataSet in slot 0 and a message string in
' slot 1. A handler should test Error and Cancelled first and only then read Result and sMsg,
' because both getters rerun the base failure check before casting their slot. The classes differ
' in code only by name, so any change to the array order has to be made in each of them.
Namespace web

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerPromocionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Holds the raw outcome of the call as it was passed in. Slot 0 is read as the data set and
    ''' slot 1 as the message text. Only the array reference is stored, so if a caller changes the
    ''' array afterwards, both properties return the changed contents.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Friend, so only code in this assembly can create one. exception, cancelled and userState go
    ''' to the base class, which exposes them as Error, Cancelled and UserState. The results array
    ''' is not checked here, so a short or misordered array fails only later, when a property is
    ''' read.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' Visual Basic requires this base call to be the first statement. The base keeps the three
        ' values as given and nothing here checks that they agree with the array, so a call can be
        ' marked cancelled while still carrying full results.
        MyBase.New(exception, cancelled, userState)
        ' A Nothing array is accepted. It does no harm on a failed or cancelled call, because the
        ' getters throw before indexing. On a successful call, though, either getter then fails
        ' with NullReferenceException.
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' A typed data set derived from DataSet passes the cast in this getter unchanged, so a handler
    ''' may cast the returned value back to that derived type.
    ''' </summary>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Runs before the array is touched, so a failed or cancelled call never reaches the
            ' cast. With Error set it throws TargetInvocationException carrying that error as
            ' InnerException. With Cancelled set it throws InvalidOperationException. A handler
            ' that only needs to know about failure should test Error and Cancelled rather than
            ' reading this property.
            Me.RaiseExceptionIfNecessary()
            ' Every read returns the same DataSet instance, so all handlers of one completion
            ' share it and see each other's changes. A Nothing slot gives Nothing, an empty array
            ' throws IndexOutOfRangeException, and a value of another type throws
            ' InvalidCastException.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    ''' <summary>
    ''' The conversion from Object to String uses the Visual Basic runtime conversion rather than a
    ''' plain cast. A boxed number in slot 1 therefore comes back as text, for example 42 becomes
    ''' "42".
    ''' </summary>
    Public ReadOnly Property sMsg() As String
        Get
            ' Repeated here because either property may be read first or on its own. A handler
            ' that reads only sMsg still gets the failure instead of the slot's contents.
            Me.RaiseExceptionIfNecessary()
            ' The message sits after the data set, so the array needs at least two elements. With
            ' only one, this read throws IndexOutOfRangeException even though Result works. A
            ' Nothing slot gives Nothing, not an empty string.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerPromocionEscaladoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and failure checks as ObtenerPromocionCompletedEventArgs. The call
    ''' without parentheses on the check below is the same method call.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' The class is Public but this constructor is Friend. Other assemblies can receive and read
    ''' these arguments, but they cannot build one, for example to fake a completion in a test.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' When both exception and cancelled are given, the error wins. The getters throw
        ' TargetInvocationException, not InvalidOperationException, because the base tests Error
        ' before it tests Cancelled.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' On success, a Nothing in slot 0 is returned as is, so a handler must check for Nothing
    ''' before it touches Tables.
    ''' </summary>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Nothing is cached. After a failure, reading this property twice throws twice, and
            ' each throw is a new TargetInvocationException wrapping the same Error object.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    ''' <summary>
    ''' On success the message may be empty or Nothing. String.IsNullOrEmpty treats both alike when
    ''' a handler only needs to know whether any text came back.
    ''' </summary>
    Public ReadOnly Property sMsg() As String
        Get
            ' Because the check comes first, any text left in slot 1 on a failed or cancelled call
            ' can't be read through this property.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerClientesPreciosEscaladoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs: data set at slot 0, message at slot 1,
    ''' and both getters throw when Error or Cancelled is set.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' userState is kept untouched and returned by UserState. A handler that serves overlapping
    ''' calls can compare it with the object it supplied and so tell the completions apart.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' Elements beyond slot 1 are stored but never read. An array of three items behaves like
        ' its first two, so {ds, "ok", 5} reads as ds and "ok".
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Declared ReadOnly, so a handler can't swap in a different DataSet. It can only work with the
    ''' object that is already in slot 0.
    ''' </summary>
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' A cancelled call throws InvalidOperationException here even when slot 0 holds a
            ' complete DataSet. That data then can't be reached through this class.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    ''' <summary>
    ''' This property doesn't depend on Result. Either property may be read alone, first or
    ''' repeatedly, and each read goes through the same check.
    ''' </summary>
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' A boxed Boolean in slot 1 reads back as "True" or "False" through the runtime string
            ' conversion.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerArticulosAlternativosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout and checks as ObtenerPromocionCompletedEventArgs. Result and sMsg each throw on
    ''' a failed or cancelled call.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' This constructor only stores its arguments, so every check happens later, in the getters,
    ''' when they are read.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' With Error set, the throw happens before slot 0 is indexed. Even an empty or Nothing
            ' array then gives the wrapped error, not an index or null failure.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            ' With cancelled True and results {ds, "ok"}, this read throws
            ' InvalidOperationException and the text "ok" is never returned.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerArticulosModeloAlternativosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout as ObtenerArticulosAlternativosCompletedEventArgs. Reading either
    ''' property after a failure throws instead of returning data.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' ByVal on an array parameter does not copy the elements. It only keeps the constructor from
    ''' reassigning the caller's variable, so the same array object ends up in the field.
    ''' </summary>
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
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' A DataSet misplaced into slot 1 can't be converted to text, so this read throws
            ' InvalidCastException.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerArticulosComplementariosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout and checks as ObtenerPromocionCompletedEventArgs: the data set at slot 0, the
    ''' message at slot 1.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' With exception Nothing and cancelled False this check does nothing, and the getter
            ' goes straight on to slot 0. For results {ds, "ok"} it returns ds.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    ''' <summary>
    ''' The stored text is returned without trimming or any default, so a message made only of
    ''' spaces comes back with its spaces.
    ''' </summary>
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerArticulosModeloComplementariosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerArticulosComplementariosCompletedEventArgs. Both getters run the
    ''' failure check before touching the array.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' An exception passed without cancelled still makes both getters throw. Cancelled stays False,
    ''' so a handler that branches on Cancelled alone misses the failure and then throws on reading
    ''' Result.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Both getters call the same base check, so a failure makes the whole outcome
            ' unreadable. Neither slot can be read on its own.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerColoresCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs. A Nothing slot reads
    ''' back as Nothing.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' With cancelled True and exception Nothing, both getters throw InvalidOperationException,
        ' while UserState still returns the object given here.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' The field is written only in the constructor, so several threads reading this at the
            ' same time each run the check and index the same unchanging array reference.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerColoresDesgloseCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerColoresCompletedEventArgs: data set first, message second, both
    ''' guarded by the failure check.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Nothing for userState is allowed and just makes UserState return Nothing.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' The cast doesn't look inside the DataSet, so a data set with no tables, or with
            ' tables of zero rows, is returned as a normal result.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerFabricanteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout and checks as ObtenerPromocionCompletedEventArgs. Each property read repeats the
    ''' check.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' A successful call with results {Nothing, "none"} gives Nothing here and "none" from
            ' sMsg, so a message can arrive without a data set.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            ' The check runs again even if Result was already read without error. Error and
            ' Cancelled are read-only on the base, so the second check gives the same outcome.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerFamiliaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout as ObtenerPromocionCompletedEventArgs. A misordered array surfaces as
    ''' InvalidCastException on read.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The exception object is kept as is. The getters wrap it in a fresh
        ' TargetInvocationException on each read, while Error keeps returning this original
        ' object.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' Slot 0 is cast on every read rather than once. This class never writes the array
            ' after construction, so repeated reads return the same object.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerFormaDePagoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout and checks as ObtenerPromocionCompletedEventArgs: data set at slot 0, message at
    ''' slot 1.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' Slot 0 exists whenever slot 1 does, so any array long enough for sMsg is also long
            ' enough for this property.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' A String in slot 1 is returned as the same string object, because the runtime
            ' conversion passes strings through unchanged.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerIvaEmpresaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs. Result returns the shared DataSet
    ''' instance on every read.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' If several calls are given the same userState object, their completions can't be told
        ' apart by UserState, only by their other contents.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            ' Called without arguments. The base decides from its own Error and Cancelled values
            ' and never from anything in the results array.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerMarcaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' Success means exception Nothing and cancelled False, and only then do the getters reach
        ' the array.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' Boxed numbers and Booleans are turned into text here. Objects the conversion can't
            ' handle, such as a DataSet, throw InvalidCastException.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerModistaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs. Both getters throw when the call failed
    ''' or was cancelled.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' This line runs after the base has stored the failure state. No getter can run before the
        ' constructor finishes, so the order of these two lines has no visible effect.
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' On success, slot 0 is returned whatever it contains. Table names and schemas are not
            ' checked, so a handler that reads a named table must first test that the table
            ' exists.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerSerieCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Each parameter goes straight to storage, three to the base and one to the field, and nothing
    ''' is derived or checked.
    ''' </summary>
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
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' For results {ds, 3.5}, this returns the text of 3.5 from the runtime conversion
            ' instead of failing the cast.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerSubFamiliaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerFamiliaCompletedEventArgs: data set at slot 0, message at slot 1.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' Keeping the array keeps the DataSet and the message reachable for as long as this
        ' instance is referenced. A handler that stores the event arguments also keeps the data
        ' alive.
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTallaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' With results Nothing and an exception set, construction still succeeds, and both getters
    ''' throw TargetInvocationException without touching the array.
    ''' </summary>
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
    
    ''' <summary>
    ''' Callers that need a non-Nothing value must supply their own default, for example If(e.sMsg,
    ''' ""), which gives "" for both an empty and a missing message.
    ''' </summary>
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTallasDesgloseCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerTallaCompletedEventArgs. Each read runs the failure check first.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The exception reaches the base unchanged and wrapping happens only when a getter throws,
        ' so Error is never the wrapper.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTipoDeDocumentoCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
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
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' With results {ds, 0}, this returns "0", because the boxed zero is converted to text
            ' and not treated as a missing message.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTipoDeClienteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs: the data set, then the message.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' The array itself is never exposed. Only its first two slots can be reached, through the
        ' two getters.
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            ' This getter runs the same check as Result. A handler that reads both after a failure
            ' gets the throw from whichever one it reads first.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTipoDeDesgloseCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' With exception E, cancelled False and userState 7, Error is E, Cancelled is False and
        ' UserState is the boxed 7, and both getters throw with E as InnerException.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' If slot 0 holds a DataTable instead of a DataSet, the cast throws
            ' InvalidCastException, because a table is not converted into a set.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTiposMovimientoAlmacenCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs. A one-element array breaks only sMsg.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' For a two-element array {Nothing, Nothing} on success, this returns Nothing and so
            ' does sMsg, and neither getter throws.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerAlmacenCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' The base check is Protected, so only code in these classes can call it. Outside code
            ' sees a failure only through the getters or through Error and Cancelled.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerZonaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs: data set at slot 0, message at slot 1.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The base allows Error to be non-Nothing and Cancelled to be True at the same time, so a
        ' handler may see both set on one instance.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerPerfilesTiendaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' With results {ds, "ok"}, exception Nothing, cancelled False and userState Nothing,
        ' Result gives ds, sMsg gives "ok" and UserState gives Nothing.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerPerfilesCajaCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPerfilesTiendaCompletedEventArgs. Both getters throw after a failed or
    ''' cancelled call.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' This constructor makes no request and keeps no link back to the call that produced it.
    ''' Everything a handler learns comes from the four stored values.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' A misordered array such as {"ok", ds} throws InvalidCastException here and also from
            ' sMsg, since a DataSet can't be converted to text.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTpvTareasCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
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
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' A boxed Integer -1 in slot 1 reads back as "-1". No value of slot 1 is treated as a
            ' failure marker here.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTpvTareasAlternativosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerTpvTareasCompletedEventArgs: data set first, message second.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' The array is kept even when the call failed. It stays referenced by this instance although
    ''' neither getter will ever read it.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' A DataSet whose rows carry errors is returned normally. The check looks only at the
            ' base Error and Cancelled values, never at HasErrors.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerMesasCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Like each constructor in this namespace, it takes the results array first and the base
    ''' values after it, so the arguments line up by position across all these classes.
    ''' </summary>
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
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerSeccionesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs. Every read of either property repeats the
    ''' check.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' On a cancelled call whose slot 0 is Nothing, reading this still throws
            ' InvalidOperationException, not NullReferenceException, because the check comes
            ' before the index.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTPVPerifericosCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same two-slot layout and checks as ObtenerPromocionCompletedEventArgs.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As System.Data.DataSet
        Get
            Me.RaiseExceptionIfNecessary
            ' With Error Nothing, Cancelled False and results {ds, "ok"}, the check returns
            ' without effect and this getter returns ds on every read.
            Return CType(Me.results(0),System.Data.DataSet)
        End Get
    End Property
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The Object to String conversion accepts a Char in slot 1 and returns a one-character
            ' string.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Partial Public Class ObtenerTpvArticulosConfiguracionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Same layout as ObtenerPromocionCompletedEventArgs: data set at slot 0, message at slot 1,
    ''' both guarded by the failure check.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' This class uses the same two-slot layout as the others, so adding a third value to the array
    ''' would need a new getter in every class that should expose it.
    ''' </summary>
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
    
    Public ReadOnly Property sMsg() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' For results {ds, 12} this returns "12", and for {ds, Nothing} it returns Nothing.
            ' Neither case throws on success.
            Return CType(Me.results(1),String)
        End Get
    End Property
End Class

End Namespace
