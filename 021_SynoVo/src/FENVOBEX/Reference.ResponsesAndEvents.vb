' Defines the XML-mapped objects that a SOAP client in the FENVOBEX namespace reads back from the
' service: eight response classes derived from erswsResponse, a key/value parameter map, three
' enums, and one completion-argument class plus one delegate for each of nineteen asynchronous
' operations. XmlSerializer fills the response objects through their public properties. Each
' property is a plain field-backed getter and setter with no checks, so a missing element reaches
' the caller as Nothing and whatever the service sends is kept as it is. When an asynchronous call
' finishes, its event-argument object holds the raw results array together with the error, the
' cancelled flag and the user state, and the matching delegate type describes the handler that
' receives it. That handler's Result getter first rethrows any failure or cancellation and then
' casts the first slot to the operation's response type; nine of these getters return a specific
' response type and ten return erswsResponse itself.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FENVOBEX
    
    ''' <summary>
    ''' The XmlType namespace must match the service schema for these objects to be read and
    ''' written. Every type in this file uses the same namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsTopupResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' The amount asked for and the amount in topupAmount are separate fields, and nothing here
        ''' makes them equal. Read topupAmount for what was applied.
        ''' </summary>
        Private requestedTopupAmountField As amount
        
        ''' <summary>
        ''' The sender as read from the senderPrincipal element. A response without that element
        ''' never runs the setter, so this stays Nothing and callers must check it before reading
        ''' its members.
        ''' </summary>
        Private senderPrincipalField As principal
        
        ''' <summary>
        ''' Filled only from a topupAccountSpecifier element. No default object is created here, so
        ''' until the serializer or a caller assigns it, this holds Nothing.
        ''' </summary>
        Private topupAccountSpecifierField As principalAccountSpecifier
        
        ''' <summary>
        ''' Shares its type with requestedTopupAmountField but is read from a different element, so
        ''' a response can carry either amount without the other.
        ''' </summary>
        Private topupAmountField As amount
        
        ''' <summary>
        ''' Kept apart from senderPrincipalField. Nothing in this class compares the two principals
        ''' or requires both to be present, so a caller cannot assume either one exists.
        ''' </summary>
        Private topupPrincipalField As principal
        
        ''' <summary>
        ''' No element name is given, so the property name itself is the XML element name, and
        ''' renaming the property changes what goes over the wire. Unqualified writes the child
        ''' element without the type's namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property requestedTopupAmount() As amount
            Get
                ' Returns whatever was last stored, with no lazy creation or fallback, so a read
                ' before any assignment gives Nothing.
                Return Me.requestedTopupAmountField
            End Get
            Set
                ' XmlSerializer fills the field through this setter while reading, so any check or
                ' side effect added here also runs for each deserialized response that carries the
                ' element.
                Me.requestedTopupAmountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' senderPrincipal is declared separately here and in erswsTransferResponse. Changing the
        ''' element mapping of one leaves the other untouched, so the two responses can drift apart
        ''' if only one is edited.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property senderPrincipal() As principal
            Get
                Return Me.senderPrincipalField
            End Get
            Set
                Me.senderPrincipalField = value
            End Set
        End Property
        
        ''' <summary>
        ''' When the service leaves out topupAccountSpecifier, the getter below returns Nothing
        ''' rather than an empty specifier.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property topupAccountSpecifier() As principalAccountSpecifier
            Get
                Return Me.topupAccountSpecifierField
            End Get
            Set
                ' Assigning Nothing is accepted without complaint and simply clears the specifier.
                Me.topupAccountSpecifierField = value
            End Set
        End Property
        
        ''' <summary>
        ''' On writing, a Nothing value here produces no topupAmount element at all, because this
        ''' attribute leaves IsNullable at its default of false. purchasedProducts is the one member
        ''' in this file that asks for xsi:nil instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property topupAmount() As amount
            Get
                Return Me.topupAmountField
            End Get
            Set
                ' Setting topupAmount does not touch requestedTopupAmountField; the two amounts
                ' are set independently of each other.
                Me.topupAmountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The properties of this class follow the alphabetical order of their element names.
        ''' XmlSerializer writes elements in property order, so moving one property changes the
        ''' order of the written XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property topupPrincipal() As principal
            Get
                Return Me.topupPrincipalField
            End Get
            Set
                Me.topupPrincipalField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Serializable lets runtime serialization copy the private fields by their names. Renaming a
    ''' ...Field member therefore breaks data saved that way, even though the XML names depend only
    ''' on the properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsSendInvoiceResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Both strings are only read from the response. Either one is Nothing when its element is
        ''' missing.
        ''' </summary>
        Private invoiceQRCodeField As String
        
        ''' <summary>
        ''' Filled independently of invoiceQRCodeField, so one can hold text while the other is
        ''' Nothing.
        ''' </summary>
        Private invoiceReferenceField As String
        
        ''' <summary>
        ''' An empty invoiceQRCode element reads back as an empty string, while a missing one leaves
        ''' Nothing. String.IsNullOrEmpty catches both cases, whereas a plain Is Nothing test misses
        ''' the empty one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoiceQRCode() As String
            Get
                Return Me.invoiceQRCodeField
            End Get
            Set
                ' The text is kept exactly as received. No trimming, length limit or format check
                ' happens on the way in.
                Me.invoiceQRCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoiceReference() As String
            Get
                ' The same rule as invoiceQRCode applies: Nothing for a missing element and an
                ' empty string for an empty one.
                Return Me.invoiceReferenceField
            End Get
            Set
                Me.invoiceReferenceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Inherits erswsResponse like the other response classes in this file, so XmlSerializer reads
    ''' the base type's members from the same response element together with the four declared here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsTransferResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Read from receivedAmount. A response that lacks that element keeps this Nothing even
        ''' when requestedTransferAmount is present, so code reading both must handle each one on
        ''' its own.
        ''' </summary>
        Private receivedAmountField As amount
        
        ''' <summary>
        ''' The receiver as a principal, separate from senderPrincipalField. No check here stops
        ''' both from naming the same principal.
        ''' </summary>
        Private receiverPrincipalField As principal
        
        ''' <summary>
        ''' As with top-ups, the requested amount and receivedAmount are separate fields, and this
        ''' class does not relate them to each other.
        ''' </summary>
        Private requestedTransferAmountField As amount
        
        Private senderPrincipalField As principal
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receivedAmount() As amount
            Get
                ' Returns the stored amount directly. There is no fallback to the requested amount
                ' when this one is missing.
                Return Me.receivedAmountField
            End Get
            Set
                Me.receivedAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receiverPrincipal() As principal
            Get
                Return Me.receiverPrincipalField
            End Get
            Set
                ' The setter runs with no validation, so a caller may replace the receiver after
                ' the response was read, and later readers then see the new value.
                Me.receiverPrincipalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property requestedTransferAmount() As amount
            Get
                Return Me.requestedTransferAmountField
            End Get
            Set
                ' Assigning Nothing here and then serializing drops the requestedTransferAmount
                ' element from the output rather than writing an empty one.
                Me.requestedTransferAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property senderPrincipal() As principal
            Get
                Return Me.senderPrincipalField
            End Get
            Set
                Me.senderPrincipalField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' DebuggerStepThrough on this class, as on the others here, makes the debugger step over these
    ''' accessors, so stepping into a property read does not stop inside it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsPrincipalInformationResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' This is the single member this response adds to erswsResponse. A reply with no
        ''' requestedPrincipal element leaves the response with nothing beyond the base members.
        ''' </summary>
        Private requestedPrincipalField As principal
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property requestedPrincipal() As principal
            Get
                Return Me.requestedPrincipalField
            End Get
            Set
                Me.requestedPrincipalField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The one response in this file that carries a list: an array of products next to two
    ''' principals and a text reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsPurchaseResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Filled from paymentPrincipal, separately from receiverPrincipalField, and neither is
        ''' checked against the other.
        ''' </summary>
        Private paymentPrincipalField As principal
        
        ''' <summary>
        ''' purchaseReference is plain text that nothing here parses. An empty element gives an
        ''' empty string and a missing one gives Nothing.
        ''' </summary>
        Private purchaseReferenceField As String
        
        ''' <summary>
        ''' A missing element leaves this array Nothing rather than empty, so check for Nothing
        ''' before looping.
        ''' </summary>
        Private purchasedProductsField() As principalPurchaseProductSpecifier
        
        Private receiverPrincipalField As principal
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property paymentPrincipal() As principal
            Get
                Return Me.paymentPrincipalField
            End Get
            Set
                Me.paymentPrincipalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property purchaseReference() As String
            Get
                Return Me.purchaseReferenceField
            End Get
            Set
                Me.purchaseReferenceField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlElementAttribute on an array writes one "purchasedProducts" element per item, with no
        ''' wrapper element around them. IsNullable true writes a Nothing item as an element marked
        ''' xsi:nil, so it is not dropped, and readers of this array must allow Nothing items.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("purchasedProducts", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property purchasedProducts() As principalPurchaseProductSpecifier()
            Get
                ' Hands out the array itself, not a copy, so changing an item through it changes
                ' what later readers of this response see. For example, three purchasedProducts
                ' elements with the second marked xsi:nil read back as an array of length 3 whose
                ' index 1 is Nothing.
                Return Me.purchasedProductsField
            End Get
            Set
                ' Stores the caller's array reference, so later edits to that array show up here.
                ' On writing, a Nothing array yields no purchasedProducts elements at all, while
                ' each Nothing item yields one nil element.
                Me.purchasedProductsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receiverPrincipal() As principal
            Get
                Return Me.receiverPrincipalField
            End Get
            Set
                Me.receiverPrincipalField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries one report object and no other member of its own; what the report holds is defined
    ''' by the report type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsExecuteReportResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' The property and its type share the name "report". Inside this class an unqualified
        ''' "report" refers to the property.
        ''' </summary>
        Private reportField As report
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property report() As report
            Get
                Return Me.reportField
            End Get
            Set
                Me.reportField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds a single string, terminalId, to the base response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsRegisterTerminalResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' This terminalId arrives only in this response. Nothing in this file keeps or reuses it.
        ''' </summary>
        Private terminalIdField As String
        
        ''' <summary>
        ''' An empty terminalId element yields an empty string and a missing one yields Nothing, so
        ''' code that keeps the id should treat both as having none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property terminalId() As String
            Get
                Return Me.terminalIdField
            End Get
            Set
                Me.terminalIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsMarkTransactionPeriodResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' The period id is returned as text, and nothing here parses or checks it.
        ''' </summary>
        Private transactionPeriodIdField As String
        
        ''' <summary>
        ''' Because it is a String, the id keeps leading zeros and any non-numeric text exactly as
        ''' sent. Any conversion to a number is left to callers.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property transactionPeriodId() As String
            Get
                Return Me.transactionPeriodIdField
            End Get
            Set
                Me.transactionPeriodIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Not derived from erswsResponse. It is a plain pair that appears as one entry inside
    ''' parameterMap and is written as key and value child elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class parameter
        
        ''' <summary>
        ''' Key and value are both plain strings, and neither is checked for Nothing or empty.
        ''' </summary>
        Private keyField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                ' No check happens here. A key set to Nothing is left out entirely when written,
                ' which produces an entry that has a value element but no key element.
                Me.keyField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property is named "value", the same as the Set parameter, and it maps to a "value"
        ''' element. Inside Set, "value" is the incoming argument, not this property.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Example: two pairs are written as one parameter element holding two entry elements, each
    ''' with its own key and value children.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class parameterMap
        
        ''' <summary>
        ''' The key/value pairs are kept as an array, not a dictionary, so nothing here stops two
        ''' entries from sharing the same key.
        ''' </summary>
        Private parameterField() As parameter
        
        ''' <summary>
        ''' This array, unlike purchasedProducts, is wrapped. Items are written as "entry" elements
        ''' inside a single "parameter" element. IsNullable false means a Nothing item is not
        ''' written as xsi:nil. Changing either name changes the XML the service receives.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("entry", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parameter() As parameter()
            Get
                ' A missing parameter element leaves this Nothing, while an empty parameter
                ' element reads as a zero-length array, so loops over it must allow for both.
                Return Me.parameterField
            End Get
            Set
                ' Stores the array reference rather than a copy, so a caller that edits the array
                ' afterwards edits this map too.
                Me.parameterField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' XmlSerializer writes and reads enum members by their names. Renaming a member breaks the
    ''' exchange, and an unknown name coming from the service makes deserialization throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Enum acknowledgmentMode
        
        ''' <summary>
        ''' Value 0, so an acknowledgmentMode field or variable that was never assigned holds
        ''' NO_ACKNOWLEDGMENT.
        ''' </summary>
        NO_ACKNOWLEDGMENT
        
        ''' <summary>
        ''' OPTIONAL_ACKNOWLEDGMENT is 1 and REQUIRE_ACKNOWLEDGMENT is 2. Inserting a member above
        ''' them shifts these numbers but not the names written to XML.
        ''' </summary>
        OPTIONAL_ACKNOWLEDGMENT
        
        REQUIRE_ACKNOWLEDGMENT
    End Enum
    
    ''' <summary>
    ''' One of these argument classes, with its handler delegate further down, exists for each
    ''' asynchronous operation. The pairs differ only in the type that Result casts to, so a new
    ''' operation needs both a new class and a matching delegate.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class markTransactionPeriodCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw results array from the constructor. Result reads index 0, and no other code in
        ''' this class uses the array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend keeps construction inside this assembly, so callers only ever receive these
        ''' arguments through a completion event. The results array is stored by reference and is
        ''' not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps exception, cancelled and userState and exposes them as Error,
            ' Cancelled and UserState. UserState gives back the object passed here, which lets one
            ' handler tell apart several calls of the same operation.
            MyBase.New(exception, cancelled, userState)
            ' No check is made on results. If it is Nothing, a later Result read on a successful
            ' call throws NullReferenceException at results(0), and a zero-length array throws
            ' IndexOutOfRangeException instead.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Nothing is cached, so each read repeats the error check and the cast. Reading Result
        ''' twice returns the same object twice, and for a failed call each read throws again.
        ''' </summary>
        Public ReadOnly Property Result() As erswsMarkTransactionPeriodResponse
            Get
                ' Read Error and Cancelled before Result. This call throws a
                ' TargetInvocationException wrapping Error when the call failed, and an
                ' InvalidOperationException when it was cancelled, so a handler that reads Result
                ' straight away turns a failed call into a throw inside the event handler.
                Me.RaiseExceptionIfNecessary
                ' The response sits in the first slot of results. CType returns Nothing when that
                ' slot is Nothing, and throws InvalidCastException when it holds another type.
                ' Every Result getter below depends on this same rule.
                Return CType(Me.results(0),erswsMarkTransactionPeriodResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class refundPaymentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Has the same four-argument shape as the other completion classes here. The arguments
        ''' pass straight through with no checks.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Worked case: cancelled is True and results is Nothing. Result then throws
            ' InvalidOperationException from the base check before results(0) is reached, so no
            ' NullReferenceException appears.
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is typed as the base class, so any subtype fields would need a cast by the
        ''' caller.
        ''' </summary>
        Public ReadOnly Property Result() As erswsResponse
            Get
                ' An error passed to the constructor takes precedence over cancelled. The base
                ' check tests Error first, so Result throws the wrapped error even when cancelled
                ' is also True.
                Me.RaiseExceptionIfNecessary
                ' This operation answers with the base erswsResponse and nothing more. Only the
                ' fields declared on erswsResponse are available to a handler.
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result here is erswsRegisterTerminalResponse, so a handler reads terminalId directly without
    ''' a cast of its own.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class registerTerminalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsRegisterTerminalResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A slot holding a plain erswsResponse instead of the derived type fails this
                ' cast, because CType cannot narrow a base instance to a subclass.
                Return CType(Me.results(0),erswsRegisterTerminalResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result returns erswsResponse. A handler that expects a more specific type must test it with
    ''' TypeOf before casting, since CType on a mismatched object throws.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class commitReservationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                ' In a handler that has already found Error to be Nothing and Cancelled to be
                ' False, this check cannot throw. That leaves the indexing and cast below as the
                ' remaining failure points.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same base result type as commitReservation, so the code that reads e.Result
    ''' afterwards can be shared between the two handlers.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class cancelInvoiceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result gives erswsExecuteReportResponse, whose report can itself be Nothing after a
    ''' successful call when the report element is absent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class executeReportCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsExecuteReportResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsExecuteReportResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class confirmCustomerRegistrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception is handed to the base unchanged. Handlers see it as e.Error, but
            ' Result wraps it in TargetInvocationException, so catch code around Result must look
            ' at InnerException for the original.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result yields erswsPurchaseResponse. Its purchasedProducts may be Nothing or may hold
    ''' Nothing items, so a handler checks both before using a product.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class requestPurchaseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsPurchaseResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsPurchaseResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class updateInvoiceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class submitPaymentReceiptCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Declared As erswsResponse, so this cast accepts erswsResponse itself or any class
        ''' derived from it, including the response types declared in this file.
        ''' </summary>
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class assignFenvobexIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A Nothing first slot gets past this cast without error, so a handler can receive Result
        ''' as Nothing even though Error and Cancelled report success.
        ''' </summary>
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class requestPrincipalInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A non-Nothing Result does not mean a principal came back, because its requestedPrincipal
        ''' stays Nothing when the service omits that element.
        ''' </summary>
        Public ReadOnly Property Result() As erswsPrincipalInformationResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsPrincipalInformationResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class unregisterTerminalCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class requestTransferCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The transfer response exposes sender, receiver and both amounts as separate members, and
        ''' any of them may be Nothing, so each one needs its own check.
        ''' </summary>
        Public ReadOnly Property Result() As erswsTransferResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsTransferResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result is the base erswsResponse, as it is for nine other operations in this file, so no
    ''' operation-specific data reaches the handler.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class benchmarkingNopCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class changePrincipalPasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class sendInvoiceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The handler gets the invoice fields from this typed Result, because the single cast
        ''' happens here rather than in handler code.
        ''' </summary>
        Public ReadOnly Property Result() As erswsSendInvoiceResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsSendInvoiceResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class requestTopupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Result is erswsTopupResponse. A handler comparing requestedTopupAmount with topupAmount
        ''' must allow either one to be Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As erswsTopupResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsTopupResponse)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Class getPaymentStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The status type erswsPaymentStatusResponse is declared elsewhere in this namespace. Only
        ''' the cast is done here.
        ''' </summary>
        Public ReadOnly Property Result() As erswsPaymentStatusResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsPaymentStatusResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The status names are the text the service sends. A status outside this list cannot be read
    ''' into this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Enum invoiceStatus
        
        ''' <summary>
        ''' ISSUED is 0 and so is the default of an unset invoiceStatus. A variable that was never
        ''' assigned therefore reads as ISSUED rather than as an unknown state.
        ''' </summary>
        ISSUED
        
        PAID
        
        PENDING_ISSUER_ACKNOWLEDGE
        
        ''' <summary>
        ''' Spelled CANCELED with one L. XmlSerializer matches that exact text, so any other
        ''' spelling from the service fails to parse.
        ''' </summary>
        CANCELED
        
        FAILED
        
        ''' <summary>
        ''' RESERVED is 5 and EXPIRED is 6. Code that stores statuses as numbers breaks if a member
        ''' is inserted before them.
        ''' </summary>
        RESERVED
        
        EXPIRED
    End Enum
    
    ''' <summary>
    ''' Member names are sent as text, as with the other enums. The numeric order matters only to
    ''' code that stores or compares these values as numbers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Enum paymentMode
        
        ''' <summary>
        ''' IMMEDIATE_DEBIT is 0, which makes it the value of any paymentMode that was never
        ''' assigned.
        ''' </summary>
        IMMEDIATE_DEBIT
        
        RESERVATION_DESIRED
        
        RESERVATION_REQUIRED
        
        ''' <summary>
        ''' Matched as the full text. RESERVATION_REQUIRED on the wire maps to the member above,
        ''' never to this one, even though one name begins the other.
        ''' </summary>
        RESERVATION_REQUIRED_PRELIMINARY_AMOUNT
    End Enum
    
    ''' <summary>
    ''' Each handler receives the matching argument class. The sender is whatever object raised the
    ''' completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub markTransactionPeriodCompletedEventHandler(ByVal sender As Object, ByVal e As markTransactionPeriodCompletedEventArgs)
    
    ''' <summary>
    ''' Takes refundPaymentCompletedEventArgs, so a method written for another operation's argument
    ''' type does not match this signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub refundPaymentCompletedEventHandler(ByVal sender As Object, ByVal e As refundPaymentCompletedEventArgs)
    
    ''' <summary>
    ''' Pairs with registerTerminalCompletedEventArgs, whose Result carries terminalId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub registerTerminalCompletedEventHandler(ByVal sender As Object, ByVal e As registerTerminalCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub commitReservationCompletedEventHandler(ByVal sender As Object, ByVal e As commitReservationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub cancelInvoiceCompletedEventHandler(ByVal sender As Object, ByVal e As cancelInvoiceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub executeReportCompletedEventHandler(ByVal sender As Object, ByVal e As executeReportCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub confirmCustomerRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As confirmCustomerRegistrationCompletedEventArgs)
    
    ''' <summary>
    ''' requestPurchase handlers receive erswsPurchaseResponse through e.Result, after the base
    ''' error check has run.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub requestPurchaseCompletedEventHandler(ByVal sender As Object, ByVal e As requestPurchaseCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub updateInvoiceCompletedEventHandler(ByVal sender As Object, ByVal e As updateInvoiceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub submitPaymentReceiptCompletedEventHandler(ByVal sender As Object, ByVal e As submitPaymentReceiptCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub assignFenvobexIdCompletedEventHandler(ByVal sender As Object, ByVal e As assignFenvobexIdCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub requestPrincipalInformationCompletedEventHandler(ByVal sender As Object, ByVal e As requestPrincipalInformationCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub unregisterTerminalCompletedEventHandler(ByVal sender As Object, ByVal e As unregisterTerminalCompletedEventArgs)
    
    ''' <summary>
    ''' requestTransfer handlers read erswsTransferResponse from e.Result, with each of its four
    ''' members possibly Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub requestTransferCompletedEventHandler(ByVal sender As Object, ByVal e As requestTransferCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub benchmarkingNopCompletedEventHandler(ByVal sender As Object, ByVal e As benchmarkingNopCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub changePrincipalPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As changePrincipalPasswordCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub sendInvoiceCompletedEventHandler(ByVal sender As Object, ByVal e As sendInvoiceCompletedEventArgs)
    
    ''' <summary>
    ''' requestTopup handlers read erswsTopupResponse from e.Result, where both amounts come back as
    ''' separate members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub requestTopupCompletedEventHandler(ByVal sender As Object, ByVal e As requestTopupCompletedEventArgs)
    
    ''' <summary>
    ''' Like erswsResponse, the result type erswsPaymentStatusResponse that these handlers reach
    ''' through e.Result is declared outside this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub getPaymentStatusCompletedEventHandler(ByVal sender As Object, ByVal e As getPaymentStatusCompletedEventArgs)
    
End Namespace
