' Defines the data shapes exchanged with the wsSipec web service, and the argument objects passed
' back when its asynchronous calls complete. Header, ExtraInfo, PrintableData, Message and Result
' are plain property bags. XmlSerializer fills them from XML elements and writes them back out,
' all in one shared XML namespace, and each public property is backed by one private field with no
' validation. Message nests a PrintableData and an ExtraInfo, so a message read from the service
' arrives as a single object graph. Each CompletedEventArgs class wraps the object array returned
' by one asynchronous call and exposes its slots as typed properties. It reads those slots only
' after checking the completion for an error or cancellation.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsSipec
    
    ''' <summary>
    ''' Serializable lets the type go through binary serialization as well as XML.
    ''' DebuggerStepThrough makes the debugger step over these accessors, and
    ''' DesignerCategory("code") keeps Visual Studio opening the file in code view. The XmlType
    ''' namespace must match the namespace of the incoming elements; if it does not, XmlSerializer
    ''' does not recognise them and the properties keep their defaults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Header
        
        ''' <summary>
        ''' All five values are strings, so an element missing from the XML leaves its field as
        ''' Nothing; code that reads these properties has to allow for Nothing.
        ''' </summary>
        Private clientIdField As String
        
        Private storeIdField As String
        
        Private posIdField As String
        
        Private langField As String
        
        Private extraData1Field As String
        
        ''' <summary>
        ''' XmlSerializer maps each public read/write property to a child element of the same name
        ''' and writes them in declaration order. Renaming or reordering properties therefore
        ''' changes the XML this class produces.
        ''' </summary>
        Public Property ClientId() As String
            Get
                Return Me.clientIdField
            End Get
            Set
                Me.clientIdField = value
            End Set
        End Property
        
        Public Property StoreId() As String
            Get
                Return Me.storeIdField
            End Get
            Set
                Me.storeIdField = value
            End Set
        End Property
        
        Public Property PosId() As String
            Get
                Return Me.posIdField
            End Get
            Set
                Me.posIdField = value
            End Set
        End Property
        
        Public Property Lang() As String
            Get
                Return Me.langField
            End Get
            Set
                Me.langField = value
            End Set
        End Property
        
        Public Property ExtraData1() As String
            Get
                Return Me.extraData1Field
            End Get
            Set
                Me.extraData1Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups a tax-free value and four numeric feature values with two strings. The class assigns
    ''' no meaning to any of the integers; it only stores what the XML carried.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ExtraInfo
        
        ''' <summary>
        ''' Integer fields default to 0. A missing element therefore cannot be told apart from one
        ''' that explicitly carried 0, because there is no companion Specified flag to record
        ''' presence.
        ''' </summary>
        Private taxFreeEnabledField As Integer
        
        Private feature1Field As Integer
        
        Private feature2Field As Integer
        
        Private feature3Field As Integer
        
        Private feature4Field As Integer
        
        Private authorizationCodeField As String
        
        Private featureInfoField As String
        
        ''' <summary>
        ''' Typed as Integer rather than Boolean, so any whole number can arrive here; callers
        ''' decide how values other than 0 are read.
        ''' </summary>
        Public Property TaxFreeEnabled() As Integer
            Get
                Return Me.taxFreeEnabledField
            End Get
            Set
                Me.taxFreeEnabledField = value
            End Set
        End Property
        
        Public Property Feature1() As Integer
            Get
                Return Me.feature1Field
            End Get
            Set
                Me.feature1Field = value
            End Set
        End Property
        
        Public Property Feature2() As Integer
            Get
                Return Me.feature2Field
            End Get
            Set
                Me.feature2Field = value
            End Set
        End Property
        
        Public Property Feature3() As Integer
            Get
                Return Me.feature3Field
            End Get
            Set
                Me.feature3Field = value
            End Set
        End Property
        
        Public Property Feature4() As Integer
            Get
                Return Me.feature4Field
            End Get
            Set
                Me.feature4Field = value
            End Set
        End Property
        
        ''' <summary>
        ''' The two string members of ExtraInfo stay Nothing when their elements are absent, unlike
        ''' the Integer members, which fall back to 0.
        ''' </summary>
        Public Property AuthorizationCode() As String
            Get
                Return Me.authorizationCodeField
            End Get
            Set
                Me.authorizationCodeField = value
            End Set
        End Property
        
        Public Property FeatureInfo() As String
            Get
                Return Me.featureInfoField
            End Get
            Set
                Me.featureInfoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds every field as a string, including amount, date-time and sequence values. Values
    ''' therefore keep exactly the text the XML contained, and no parsing or culture-dependent
    ''' conversion happens on read or write.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PrintableData
        
        Private operationTypeField As String
        
        Private authorizationModeField As String
        
        Private aCRCodeField As String
        
        Private dataInputTypeField As String
        
        Private dataVerificationTypeField As String
        
        Private fUCCodeField As String
        
        Private terminalField As String
        
        Private hCPField As String
        
        Private storeField As String
        
        Private cityField As String
        
        Private cardHolderField As String
        
        Private aIDField As String
        
        Private dDFNameField As String
        
        Private appLabelField As String
        
        Private contactlessLiteralField As String
        
        Private cardNumberField As String
        
        Private sequenceNumberField As String
        
        Private terminalLabelField As String
        
        Private dateTimeField As String
        
        Private terminalSequenceField As String
        
        Private authorizationNumberField As String
        
        ''' <summary>
        ''' Amount stays text, and turning it into a number is left to the caller, who must know the
        ''' decimal separator in use. For example, "12,50" and "12.50" give different results when
        ''' parsed under the same culture.
        ''' </summary>
        Private amountField As String
        
        Private currencySimbolField As String
        
        Private infoTextField As String
        
        Private aclaratoryField As String
        
        Private extraData1Field As String
        
        Private extraData2Field As String
        
        Public Property OperationType() As String
            Get
                Return Me.operationTypeField
            End Get
            Set
                Me.operationTypeField = value
            End Set
        End Property
        
        Public Property AuthorizationMode() As String
            Get
                Return Me.authorizationModeField
            End Get
            Set
                Me.authorizationModeField = value
            End Set
        End Property
        
        Public Property ACRCode() As String
            Get
                Return Me.aCRCodeField
            End Get
            Set
                Me.aCRCodeField = value
            End Set
        End Property
        
        Public Property DataInputType() As String
            Get
                Return Me.dataInputTypeField
            End Get
            Set
                Me.dataInputTypeField = value
            End Set
        End Property
        
        Public Property DataVerificationType() As String
            Get
                Return Me.dataVerificationTypeField
            End Get
            Set
                Me.dataVerificationTypeField = value
            End Set
        End Property
        
        Public Property FUCCode() As String
            Get
                Return Me.fUCCodeField
            End Get
            Set
                Me.fUCCodeField = value
            End Set
        End Property
        
        Public Property Terminal() As String
            Get
                Return Me.terminalField
            End Get
            Set
                Me.terminalField = value
            End Set
        End Property
        
        Public Property HCP() As String
            Get
                Return Me.hCPField
            End Get
            Set
                Me.hCPField = value
            End Set
        End Property
        
        Public Property Store() As String
            Get
                Return Me.storeField
            End Get
            Set
                Me.storeField = value
            End Set
        End Property
        
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property CardHolder() As String
            Get
                Return Me.cardHolderField
            End Get
            Set
                Me.cardHolderField = value
            End Set
        End Property
        
        Public Property AID() As String
            Get
                Return Me.aIDField
            End Get
            Set
                Me.aIDField = value
            End Set
        End Property
        
        Public Property DDFName() As String
            Get
                Return Me.dDFNameField
            End Get
            Set
                Me.dDFNameField = value
            End Set
        End Property
        
        Public Property AppLabel() As String
            Get
                Return Me.appLabelField
            End Get
            Set
                Me.appLabelField = value
            End Set
        End Property
        
        Public Property ContactlessLiteral() As String
            Get
                Return Me.contactlessLiteralField
            End Get
            Set
                Me.contactlessLiteralField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Like every member of this class, CardNumber is stored and returned exactly as received,
        ''' with no formatting or masking applied here.
        ''' </summary>
        Public Property CardNumber() As String
            Get
                Return Me.cardNumberField
            End Get
            Set
                Me.cardNumberField = value
            End Set
        End Property
        
        Public Property SequenceNumber() As String
            Get
                Return Me.sequenceNumberField
            End Get
            Set
                Me.sequenceNumberField = value
            End Set
        End Property
        
        Public Property TerminalLabel() As String
            Get
                Return Me.terminalLabelField
            End Get
            Set
                Me.terminalLabelField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Inside PrintableData this property name hides the System.DateTime type, so any code
        ''' added to this class that needs the framework type must write System.DateTime in full.
        ''' </summary>
        Public Property DateTime() As String
            Get
                Return Me.dateTimeField
            End Get
            Set
                Me.dateTimeField = value
            End Set
        End Property
        
        Public Property TerminalSequence() As String
            Get
                Return Me.terminalSequenceField
            End Get
            Set
                Me.terminalSequenceField = value
            End Set
        End Property
        
        Public Property AuthorizationNumber() As String
            Get
                Return Me.authorizationNumberField
            End Get
            Set
                Me.authorizationNumberField = value
            End Set
        End Property
        
        Public Property Amount() As String
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property name, spelling included, is also the XML element name, so changing it would
        ''' stop the element from matching.
        ''' </summary>
        Public Property CurrencySimbol() As String
            Get
                Return Me.currencySimbolField
            End Get
            Set
                Me.currencySimbolField = value
            End Set
        End Property
        
        Public Property InfoText() As String
            Get
                Return Me.infoTextField
            End Get
            Set
                Me.infoTextField = value
            End Set
        End Property
        
        Public Property Aclaratory() As String
            Get
                Return Me.aclaratoryField
            End Get
            Set
                Me.aclaratoryField = value
            End Set
        End Property
        
        Public Property ExtraData1() As String
            Get
                Return Me.extraData1Field
            End Get
            Set
                Me.extraData1Field = value
            End Set
        End Property
        
        Public Property ExtraData2() As String
            Get
                Return Me.extraData2Field
            End Get
            Set
                Me.extraData2Field = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Combines a numeric code and text with optional nested printable data, extra info and an
    ''' expansion string. GetNextMessageCompletedEventArgs returns this object from slot 1 of its
    ''' results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Message
        
        ''' <summary>
        ''' MessageCode falls back to 0 when its element is absent, the same as the other Integer
        ''' fields.
        ''' </summary>
        Private messageCodeField As Integer
        
        Private messageTextField As String
        
        Private printableDataField As PrintableData
        
        Private extraInfoField As ExtraInfo
        
        Private expansionDataField As String
        
        Public Property MessageCode() As Integer
            Get
                Return Me.messageCodeField
            End Get
            Set
                Me.messageCodeField = value
            End Set
        End Property
        
        Public Property MessageText() As String
            Get
                Return Me.messageTextField
            End Get
            Set
                Me.messageTextField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable:=true makes XmlSerializer write a Nothing value as an empty element marked
        ''' xsi:nil instead of omitting it, and read such an element back as Nothing. Callers must
        ''' check PrintableData for Nothing before reading any of its fields.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property PrintableData() As PrintableData
            Get
                Return Me.printableDataField
            End Get
            Set
                Me.printableDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' ExtraInfo follows the same nil rule, so a message without it yields Nothing here rather
        ''' than an ExtraInfo filled with zeros.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ExtraInfo() As ExtraInfo
            Get
                Return Me.extraInfoField
            End Get
            Set
                Me.extraInfoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' For this string, a nil element and an absent element both give Nothing, while an empty
        ''' element without the nil marker gives a zero-length string.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property ExpansionData() As String
            Get
                Return Me.expansionDataField
            End Get
            Set
                Me.expansionDataField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Code and Description form the status that each asynchronous operation below hands back in
    ''' slot 0 of its results array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class Result
        
        ''' <summary>
        ''' Code is 0 when its element is missing; this class gives no meaning to particular values.
        ''' </summary>
        Private codeField As Integer
        
        Private descriptionField As String
        
        Public Property Code() As Integer
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous InitializeDevice call. The base class holds the
    ''' error, the cancelled flag and the user state, and this class adds typed access to the
    ''' returned values.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class InitializeDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The returned values, in the order the operation defines them. The reference passed in is
        ''' stored directly, so later changes to that array show through the Result property.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly; code outside it can only receive these
        ''' objects from completion events.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result on a failed or cancelled completion throws instead of returning a value,
        ''' so handlers should check Error and Cancelled before touching it.
        ''' </summary>
        Public ReadOnly Property Result() As Result
            Get
                ' The check runs before the array is touched. It throws TargetInvocationException
                ' wrapping Error when an error was recorded, otherwise InvalidOperationException
                ' when Cancelled is True. Because of this, a Nothing or short array on a failed
                ' call surfaces as that exception rather than as an index error.
                Me.RaiseExceptionIfNecessary
                ' With Option Strict Off the cast still happens at run time. A slot holding
                ' another type raises InvalidCastException, while a Nothing slot makes Result
                ' return Nothing.
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the InitializeDevice completion, carrying the Result of a sell-transaction
    ''' start; only slot 0 is exposed.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class BeginSellTransactionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                ' Same guard as above: an error or cancellation throws here before slot 0 is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for a devolution start, again exposing only the Result in slot 0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class BeginDevolutionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for a pinpad connection restart. Result is read from slot 0 behind the same
    ''' error and cancellation guard.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class RestartPinpadConnectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike the other completion classes, this one exposes two slots: Result from slot 0 and
    ''' Message from slot 1. The results array must therefore hold at least two entries for both
    ''' properties to work.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class GetNextMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
        
        ''' <summary>
        ''' Message is guarded the same way as Result, so after an error or cancellation both
        ''' properties throw and neither can be read to inspect partial data.
        ''' </summary>
        Public ReadOnly Property Message() As Message
            Get
                Me.RaiseExceptionIfNecessary
                ' For a results array holding {aResult, aMessage}, Result returns aResult and
                ' Message returns aMessage. With a one-element array, Message raises
                ' IndexOutOfRangeException even though Result still works.
                Return CType(Me.results(1),Message)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for a call to a specific device function. Only the status in slot 0 is
    ''' exposed, so any other values the operation returns are not reachable through this class.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class CallSpecificFunctionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for a pre-authorization start, exposing only slot 0 as Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class BeginPreAuthorizationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for processing a pre-authorization. It follows the same single-slot pattern,
    ''' with the same throw on error or cancellation.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class ProcessPreAuthorizationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for cancelling a pre-authorization. As with the other single-slot classes,
    ''' Result is the only value available to the handler.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class CancelPreAuthorizationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Result
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 is cast to Result exactly as in the classes above; a Nothing slot yields
                ' Nothing and a wrong type raises InvalidCastException.
                Return CType(Me.results(0),Result)
            End Get
        End Property
    End Class
End Namespace
