' Defines the XML shapes of service replies and the event-argument wrappers that carry those
' replies back from asynchronous calls. Each reply class extends erswsResponse and adds plain
' get/set properties over private backing fields, and XmlSerializer maps each property to a child
' element of the same name. The completed-event-args classes take a results array, an exception, a
' cancellation flag and a user state object. Their Result property first lets the base class
' rethrow any failure or cancellation, and only then casts the first array slot to the expected
' reply type. No property validates or transforms what it stores, so values come back exactly as
' the serializer or caller set them.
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
    ''' Reply to an invoice send, adding two strings to the common erswsResponse fields. The XmlType
    ''' namespace places the serialized type in the service's namespace, while each Unqualified
    ''' element below is written without a namespace. Both must match the service schema:
    ''' XmlSerializer skips elements it cannot match, which leaves the corresponding properties at
    ''' Nothing instead of raising an error. DebuggerStepThrough makes the debugger step over these
    ''' accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsSendInvoiceResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Stays Nothing when the reply carries no invoiceQRCode element; a Nothing string is
        ''' omitted entirely when the object is serialized.
        ''' </summary>
        Private invoiceQRCodeField As String
        
        Private invoiceReferenceField As String
        
        ''' <summary>
        ''' The element name is taken from the property name, so renaming the property changes the
        ''' XML element it binds to and stops existing replies from filling it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoiceQRCode() As String
            Get
                Return Me.invoiceQRCodeField
            End Get
            Set
                Me.invoiceQRCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoiceReference() As String
            Get
                Return Me.invoiceReferenceField
            End Get
            Set
                Me.invoiceReferenceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply to a transfer request, carrying two amounts and two principals as nested objects
    ''' rather than strings. Each is serialized as a child element with its own inner structure. Any
    ''' that the reply omits stays Nothing, so callers must check each one before dereferencing it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsTransferResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Kept separate from requestedTransferAmountField, and nothing here relates the two, so
        ''' any difference between the requested and received amounts is exactly what the reply
        ''' reported.
        ''' </summary>
        Private receivedAmountField As amount
        
        ''' <summary>
        ''' Paired with senderPrincipalField; the two principals are independent objects, and either
        ''' may be Nothing if the reply leaves it out.
        ''' </summary>
        Private receiverPrincipalField As principal
        
        Private requestedTransferAmountField As amount
        
        Private senderPrincipalField As principal
        
        ''' <summary>
        ''' The getter returns the stored amount object itself, not a copy, so changing its members
        ''' changes what this response holds.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receivedAmount() As amount
            Get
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
                Me.receiverPrincipalField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property requestedTransferAmount() As amount
            Get
                Return Me.requestedTransferAmountField
            End Get
            Set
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
    ''' Reply to a principal information request; its only addition to erswsResponse is one nested
    ''' principal element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsPrincipalInformationResponse
        Inherits erswsResponse
        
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
    ''' Reply to a purchase, combining two principals, a reference string and a repeated list of
    ''' purchased product specifiers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsPurchaseResponse
        Inherits erswsResponse
        
        Private paymentPrincipalField As principal
        
        Private purchaseReferenceField As String
        
        ''' <summary>
        ''' Array of product specifiers; it can be Nothing, and individual entries can also be
        ''' Nothing (see the attribute on the property).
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
        ''' Because this array carries XmlElement rather than XmlArray, items are written as
        ''' repeated sibling purchasedProducts elements with no wrapper element. IsNullable true
        ''' writes a Nothing item as an element marked xsi:nil rather than dropping it, so code
        ''' reading the array must allow for Nothing entries at any index.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("purchasedProducts", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property purchasedProducts() As principalPurchaseProductSpecifier()
            Get
                Return Me.purchasedProductsField
            End Get
            Set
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
    ''' Reply to a report execution, wrapping a single report object as a child element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsExecuteReportResponse
        Inherits erswsResponse
        
        Private reportField As report
        
        ''' <summary>
        ''' The property shares its name and element name with its type, report; XML binding goes by
        ''' the property name, not the type name.
        ''' </summary>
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
    ''' Reply to a terminal registration, returning the terminal identifier as a plain string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsRegisterTerminalResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Holds the identifier exactly as received; no format or emptiness check is applied, so an
        ''' empty element yields an empty string, while a missing one yields Nothing.
        ''' </summary>
        Private terminalIdField As String
        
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
    
    ''' <summary>
    ''' Reply to marking a transaction period, returning the period identifier as a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsMarkTransactionPeriodResponse
        Inherits erswsResponse
        
        ''' <summary>
        ''' Nothing when the reply has no transactionPeriodId element; callers cannot tell an
        ''' omitted element from one the service chose not to send.
        ''' </summary>
        Private transactionPeriodIdField As String
        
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
    ''' Simple key/value pair of strings, used as the item type of parameterMap. Neither side is
    ''' required, and duplicate keys are not detected here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class parameter
        
        ''' <summary>
        ''' Kept independent of valueField; a pair may have a key with a Nothing value or the
        ''' reverse.
        ''' </summary>
        Private keyField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this Set, the name value refers to the setter's implicit argument, not to
                ' the property of the same name, so this stores the incoming string rather than
                ' calling the property again.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Map of parameters serialized as a wrapped list; lookup by key is not provided, so callers
    ''' search the array themselves.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class parameterMap
        
        ''' <summary>
        ''' Ordered array of pairs; order is preserved through serialization, and entries sharing a
        ''' key are all kept.
        ''' </summary>
        Private parameterField() As parameter
        
        ''' <summary>
        ''' XmlArray writes one wrapper element, named after the property (parameter), containing
        ''' one entry element per item. IsNullable false on the items means a Nothing item produces
        ''' no element, so a round trip can shorten the array. Example: an array of three with a
        ''' Nothing middle item serializes as two entry elements and reads back with length 2. A
        ''' Nothing array writes no wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("entry", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property parameter() As parameter()
            Get
                Return Me.parameterField
            End Get
            Set
                Me.parameterField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the outcome of an asynchronous markTransactionPeriod call to a completion handler.
    ''' The base class holds Error, Cancelled and UserState; this class adds only the typed Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class markTransactionPeriodCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the results array by reference, so later changes to that array by its creator show
        ''' through Result; only slot 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly. The exception and cancellation flag must go
        ''' to the base constructor, because Result relies on them to decide whether to throw.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result on a failed or cancelled call throws instead of returning.
        ''' RaiseExceptionIfNecessary raises a TargetInvocationException wrapping Error when one was
        ''' supplied, or an InvalidOperationException when cancelled is True, before the array is
        ''' touched. Handlers should test Error and Cancelled before reading Result.
        ''' </summary>
        Public ReadOnly Property Result() As erswsMarkTransactionPeriodResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Even with Option Strict Off, CType here is a checked conversion: a Nothing slot
                ' returns Nothing, while an object of an unrelated type throws
                ' InvalidCastException.
                Return CType(Me.results(0),erswsMarkTransactionPeriodResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for a refund; this operation exposes only the common erswsResponse type
    ''' rather than a dedicated reply class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class refundPaymentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' The results argument is stored as given. Passing Nothing is accepted here, but then
        ''' reading Result on a successful call fails with NullReferenceException at the index.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Casting to the base type accepts erswsResponse and any subclass of it, so a more
                ' specific reply object passes through unchanged and can be cast further by the
                ' caller.
                Return CType(Me.results(0),erswsResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for terminal registration, typed to erswsRegisterTerminalResponse so
    ''' the handler can read terminalId directly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
                ' An empty results array passes the error check and then fails on index 0 with
                ' IndexOutOfRangeException, so the array must hold at least one element.
                Return CType(Me.results(0),erswsRegisterTerminalResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for committing a reservation; the outcome is the common erswsResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class commitReservationCompletedEventArgs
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
    ''' Completion arguments for cancelling an invoice; the same check-then-cast sequence applies,
    ''' typed to the base response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
    ''' Completion arguments for report execution; Result yields the reply whose report property may
    ''' itself be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
                ' The cast is to the specific report reply type, so a base erswsResponse object
                ' placed in slot 0 would throw InvalidCastException here, although it would pass
                ' in the classes typed to the base response.
                Return CType(Me.results(0),erswsExecuteReportResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for confirming a customer registration, returning the common response
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class confirmCustomerRegistrationCompletedEventArgs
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
    ''' Completion arguments for a purchase request; the returned erswsPurchaseResponse can contain
    ''' Nothing entries in purchasedProducts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
    
    ''' <summary>
    ''' Completion arguments for updating an invoice, returning the common response type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
    
    ''' <summary>
    ''' Completion arguments for submitting a payment receipt; the cast to the base type accepts any
    ''' reply subclass.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class submitPaymentReceiptCompletedEventArgs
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
    ''' Completion arguments for assignFenvobexId, returning the common response type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class assignFenvobexIdCompletedEventArgs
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
    ''' Completion arguments for a principal information request, typed so the handler can read
    ''' requestedPrincipal without a further cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class requestPrincipalInformationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsPrincipalInformationResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsPrincipalInformationResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for unregistering a terminal; unlike registration, the outcome is only
    ''' the common erswsResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
    
    ''' <summary>
    ''' Completion arguments for a transfer request, exposing both amounts and both principals
    ''' through erswsTransferResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class requestTransferCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsTransferResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsTransferResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for benchmarkingNop, whose result is just the common response type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
    
    ''' <summary>
    ''' Completion arguments for changing a principal's password, returning the common response
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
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
    
    ''' <summary>
    ''' Completion arguments for sending an invoice, typed to the reply that carries invoiceQRCode
    ''' and invoiceReference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class sendInvoiceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsSendInvoiceResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsSendInvoiceResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for a top-up request, typed to erswsTopupResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class requestTopupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As erswsTopupResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),erswsTopupResponse)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getPaymentStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' As in the other classes, UserState is passed through from the base class unchanged,
        ''' letting a handler match this completion to the call that started it; Result adds nothing
        ''' to it.
        ''' </summary>
        Public ReadOnly Property Result() As erswsPaymentStatusResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast target is erswsPaymentStatusResponse; a Nothing slot gives Nothing, and
                ' any other type throws InvalidCastException.
                Return CType(Me.results(0),erswsPaymentStatusResponse)
            End Get
        End Property
    End Class
    
End Namespace
