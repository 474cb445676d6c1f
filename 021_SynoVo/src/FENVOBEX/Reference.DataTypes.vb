' Declares the data classes that XmlSerializer writes to and reads from the XML of a web service
' exchange, and each class's XmlType attribute puts it in one shared service namespace.
' clientContext groups caller details and names its initiator by a principalId. An invoice nests
' paymentInvoiceRow lines and an amount total, a receipt nests a whole invoice, and a principal
' nests accounts that reuse amount for balance and credit limit. erswsResponse holds the result
' fields shared by responses and uses XmlInclude to list the subclasses the serializer must accept
' in its place. Every property only stores or returns its backing field, and an optional member
' paired with an ignored Specified flag is written only when that flag is True.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FENVOBEX
    
    ''' <summary>
    ''' Groups the caller's channel, identity, password and timeout into one element. Serializable
    ''' allows runtime serialization, DebuggerStepThrough makes the debugger step over the
    ''' accessors, DesignerCategory opens the class in code view, and XmlType places the type in the
    ''' service namespace. No constructor runs, so the strings and initiatorPrincipalId start as
    ''' Nothing and clientRequestTimeout starts at 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class clientContext
        
        ''' <summary>
        ''' Like every backing field in this file, it keeps exactly what the setter receives.
        ''' Nothing trims it, checks it or fills in a default.
        ''' </summary>
        Private channelField As String
        
        Private clientCommentField As String
        
        Private clientIdField As String
        
        Private clientReferenceField As String
        
        ''' <summary>
        ''' A Long with no paired Specified flag, so XmlSerializer always writes this element. A
        ''' context built without setting the timeout sends 0 rather than leaving the element out.
        ''' Contrast this with invoice.commitReservationTimeout, which has such a flag.
        ''' </summary>
        Private clientRequestTimeoutField As Long
        
        ''' <summary>
        ''' Holds a reference to a principalId object. The getter returns that same instance, so
        ''' editing the returned object also changes this context.
        ''' </summary>
        Private initiatorPrincipalIdField As principalId
        
        ''' <summary>
        ''' Serialized as ordinary element text, like the other strings. A Nothing value makes
        ''' XmlSerializer leave the element out entirely, and an absent element reads back as
        ''' Nothing.
        ''' </summary>
        Private passwordField As String
        
        ''' <summary>
        ''' Unqualified form writes the child element name without a namespace prefix, while the
        ''' enclosing type's namespace comes from XmlType. The element name is taken from the
        ''' property name, so renaming the property renames the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property channel() As String
            Get
                Return Me.channelField
            End Get
            Set
                ' No validation is done here. An empty channel string is sent as an empty element,
                ' while Nothing drops the element.
                Me.channelField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientComment() As String
            Get
                Return Me.clientCommentField
            End Get
            Set
                Me.clientCommentField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientId() As String
            Get
                Return Me.clientIdField
            End Get
            Set
                Me.clientIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientReference() As String
            Get
                Return Me.clientReferenceField
            End Get
            Set
                Me.clientReferenceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientRequestTimeout() As Long
            Get
                Return Me.clientRequestTimeoutField
            End Get
            Set
                Me.clientRequestTimeoutField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property initiatorPrincipalId() As principalId
            Get
                Return Me.initiatorPrincipalIdField
            End Get
            Set
                Me.initiatorPrincipalIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identifies a principal with three strings. The same class serves as
    ''' clientContext.initiatorPrincipalId and as principal.principalId, so both places share one
    ''' XML shape. Any member left as Nothing is omitted on output and stays Nothing when it is
    ''' absent on input.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class principalId
        
        Private idField As String
        
        Private typeField As String
        
        Private userIdField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element is named type because the serializer uses the property name. Changing the
        ''' name here would change what is written and what is matched when reading.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property userId() As String
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries receipt content as raw bytes, together with a mimeType string and a receiptType
    ''' label that travel beside the bytes. The class itself does not interpret the bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class receiptDocument
        
        Private mimeTypeField As String
        
        ''' <summary>
        ''' The array is kept by reference because the setter does not copy it. Later changes to the
        ''' caller's array show up here and in the next serialization.
        ''' </summary>
        Private receiptDataField() As Byte
        
        Private receiptTypeField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mimeType() As String
            Get
                Return Me.mimeTypeField
            End Get
            Set
                Me.mimeTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType base64Binary makes XmlSerializer write the bytes as Base64 text and decode them
        ''' back on read. For example, the three bytes 1, 2, 3 travel as the text AQID. A Nothing
        ''' array omits the element, while an empty array writes an empty element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property receiptData() As Byte()
            Get
                Return Me.receiptDataField
            End Get
            Set
                Me.receiptDataField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receiptType() As String
            Get
                Return Me.receiptTypeField
            End Get
            Set
                Me.receiptTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One line of a purchase order. It pairs a product specifier object with a count.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class purchaseOrderRow
        
        Private productSpecifierField As principalPurchaseProductSpecifier
        
        ''' <summary>
        ''' An Integer without a Specified flag, so it is always sent. A row whose count was never
        ''' set sends 0, and nothing here rejects zero or negative counts.
        ''' </summary>
        Private purchaseCountField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property productSpecifier() As principalPurchaseProductSpecifier
            Get
                Return Me.productSpecifierField
            End Get
            Set
                Me.productSpecifierField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property purchaseCount() As Integer
            Get
                Return Me.purchaseCountField
            End Get
            Set
                Me.purchaseCountField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names a product by a productId string together with a productIdType string. The class sets
    ''' no rule linking the two, and each one is omitted independently when it is Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class principalPurchaseProductSpecifier
        
        Private productIdField As String
        
        Private productIdTypeField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property productId() As String
            Get
                Return Me.productIdField
            End Get
            Set
                Me.productIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property productIdType() As String
            Get
                Return Me.productIdTypeField
            End Get
            Set
                Me.productIdTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A token record with description, id, status and value. erswsPaymentStatusResponse returns
    ''' these in its customerTokens list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class customerToken
        
        Private descriptionField As String
        
        Private idField As String
        
        ''' <summary>
        ''' status is a plain Integer with no Specified flag. It is always written, and it reads as
        ''' 0 when a token is built in code without setting it.
        ''' </summary>
        Private statusField As Integer
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property status() As Integer
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this setter, value is the setter's implicit parameter, not the property,
                ' so the line stores the incoming string. The XML element is still named value.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One invoice line. The money fields use the amount class, while quantity and tax rate are
    ''' plain Decimals, each paired with a Specified flag so it can be left out of the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class paymentInvoiceRow
        
        Private itemDescriptionField As String
        
        ''' <summary>
        ''' An amount reference. Leaving it Nothing omits the itemDiscount element. Setting it sends
        ''' the nested currency, and sends value only if that amount's valueSpecified is True.
        ''' </summary>
        Private itemDiscountField As amount
        
        Private itemEANField As String
        
        Private itemQuantityField As Decimal
        
        ''' <summary>
        ''' When this flag is False, XmlSerializer skips itemQuantity on output even if the quantity
        ''' holds a number. When reading, the serializer sets the flag to True if the element is
        ''' present. For example, a row with itemQuantity 2.5 and this flag False sends no quantity
        ''' at all.
        ''' </summary>
        Private itemQuantityFieldSpecified As Boolean
        
        Private itemSKUField As String
        
        Private itemTaxRateField As Decimal
        
        ''' <summary>
        ''' Works exactly like itemQuantityFieldSpecified, but for itemTaxRate. A tax rate of 0 is
        ''' sent only if this flag is True, which is how an explicit zero rate is told apart from an
        ''' absent one.
        ''' </summary>
        Private itemTaxRateFieldSpecified As Boolean
        
        ''' <summary>
        ''' Stored as given. Nothing here computes it from itemUnitPrice and itemQuantity or checks
        ''' it against them.
        ''' </summary>
        Private itemTotalAmountField As amount
        
        Private itemUnitField As String
        
        Private itemUnitPriceField As amount
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemDescription() As String
            Get
                Return Me.itemDescriptionField
            End Get
            Set
                Me.itemDescriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemDiscount() As amount
            Get
                Return Me.itemDiscountField
            End Get
            Set
                Me.itemDiscountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemEAN() As String
            Get
                Return Me.itemEANField
            End Get
            Set
                Me.itemEANField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemQuantity() As Decimal
            Get
                Return Me.itemQuantityField
            End Get
            Set
                Me.itemQuantityField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer pairs it with
        ''' itemQuantity through the name pattern of the member name plus Specified, so renaming
        ''' either member breaks the pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property itemQuantitySpecified() As Boolean
            Get
                Return Me.itemQuantityFieldSpecified
            End Get
            Set
                Me.itemQuantityFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemSKU() As String
            Get
                Return Me.itemSKUField
            End Get
            Set
                Me.itemSKUField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTaxRate() As Decimal
            Get
                Return Me.itemTaxRateField
            End Get
            Set
                Me.itemTaxRateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property itemTaxRateSpecified() As Boolean
            Get
                Return Me.itemTaxRateFieldSpecified
            End Get
            Set
                Me.itemTaxRateFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTotalAmount() As amount
            Get
                Return Me.itemTotalAmountField
            End Get
            Set
                Me.itemTotalAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemUnit() As String
            Get
                Return Me.itemUnitField
            End Get
            Set
                Me.itemUnitField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemUnitPrice() As amount
            Get
                Return Me.itemUnitPriceField
            End Get
            Set
                Me.itemUnitPriceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A money value with a currency string. It is reused for invoice row prices, discounts and
    ''' totals, for the invoice total, and for account balance and credit limit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class amount
        
        Private currencyField As String
        
        Private valueField As Decimal
        
        ''' <summary>
        ''' The value element is written only when this flag is True. For example, an amount with
        ''' currency set but this flag left False serializes as just a currency element. A reader
        ''' then gets value 0 and valueSpecified False.
        ''' </summary>
        Private valueFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property currency() As String
            Get
                Return Me.currencyField
            End Get
            Set
                Me.currencyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property value() As Decimal
            Get
                Return Me.valueField
            End Get
            Set
                ' Here value on the right is again the setter's parameter. The assignment does not
                ' set valueSpecified, so the caller must also set valueSpecified to True for the
                ' number to be sent.
                Me.valueField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property valueSpecified() As Boolean
            Get
                Return Me.valueFieldSpecified
            End Get
            Set
                Me.valueFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Collects an invoice's modes, issue date, identifiers, rows, total, cashier, footer and two
    ''' address strings. Four members, paymentMode, acknowledgmentMode, issueDate and
    ''' commitReservationTimeout, each have a Specified flag and are written only when that flag is
    ''' True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class invoice
        
        Private paymentModeField As paymentMode
        
        Private paymentModeFieldSpecified As Boolean
        
        Private acknowledgmentModeField As acknowledgmentMode
        
        Private acknowledgmentModeFieldSpecified As Boolean
        
        ''' <summary>
        ''' If issueDateSpecified is True but issueDate was never assigned, the Date default value
        ''' is sent. Set the date and its flag together.
        ''' </summary>
        Private issueDateField As Date
        
        Private issueDateFieldSpecified As Boolean
        
        Private titleField As String
        
        Private clientInvoiceIdField As String
        
        ''' <summary>
        ''' The rows are held by reference, and the getter returns this same array. Replacing an
        ''' element through the getter therefore changes the invoice.
        ''' </summary>
        Private invoiceRowsField() As paymentInvoiceRow
        
        ''' <summary>
        ''' The total is not derived from invoiceRows. The class sums nothing, so the total travels
        ''' exactly as the caller set it.
        ''' </summary>
        Private totalAmountField As amount
        
        Private cashierIdField As String
        
        Private footerField As String
        
        ''' <summary>
        ''' backURL and notificationUrl are plain strings. They are not parsed or checked here, and
        ''' each is omitted when it is Nothing.
        ''' </summary>
        Private backURLField As String
        
        Private notificationUrlField As String
        
        ''' <summary>
        ''' Unlike clientContext.clientRequestTimeout, this Long has a Specified flag. Leaving the
        ''' flag False keeps the element out entirely instead of sending 0.
        ''' </summary>
        Private commitReservationTimeoutField As Long
        
        Private commitReservationTimeoutFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property paymentMode() As paymentMode
            Get
                Return Me.paymentModeField
            End Get
            Set
                Me.paymentModeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property paymentModeSpecified() As Boolean
            Get
                Return Me.paymentModeFieldSpecified
            End Get
            Set
                Me.paymentModeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property acknowledgmentMode() As acknowledgmentMode
            Get
                Return Me.acknowledgmentModeField
            End Get
            Set
                Me.acknowledgmentModeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property acknowledgmentModeSpecified() As Boolean
            Get
                Return Me.acknowledgmentModeFieldSpecified
            End Get
            Set
                Me.acknowledgmentModeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property issueDate() As Date
            Get
                Return Me.issueDateField
            End Get
            Set
                Me.issueDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property issueDateSpecified() As Boolean
            Get
                Return Me.issueDateFieldSpecified
            End Get
            Set
                Me.issueDateFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientInvoiceId() As String
            Get
                Return Me.clientInvoiceIdField
            End Get
            Set
                Me.clientInvoiceIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlArray wraps the rows in an invoiceRows element, and XmlArrayItem names each child
        ''' invoiceRow. With IsNullable False, a Nothing entry is skipped rather than written as
        ''' nil. A Nothing array drops the wrapper, while an empty array writes an empty invoiceRows
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("invoiceRow", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property invoiceRows() As paymentInvoiceRow()
            Get
                Return Me.invoiceRowsField
            End Get
            Set
                Me.invoiceRowsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property totalAmount() As amount
            Get
                Return Me.totalAmountField
            End Get
            Set
                Me.totalAmountField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property cashierId() As String
            Get
                Return Me.cashierIdField
            End Get
            Set
                Me.cashierIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property footer() As String
            Get
                Return Me.footerField
            End Get
            Set
                Me.footerField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property backURL() As String
            Get
                Return Me.backURLField
            End Get
            Set
                Me.backURLField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property notificationUrl() As String
            Get
                Return Me.notificationUrlField
            End Get
            Set
                Me.notificationUrlField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property commitReservationTimeout() As Long
            Get
                Return Me.commitReservationTimeoutField
            End Get
            Set
                Me.commitReservationTimeoutField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property commitReservationTimeoutSpecified() As Boolean
            Get
                Return Me.commitReservationTimeoutFieldSpecified
            End Get
            Set
                Me.commitReservationTimeoutFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A payment record made of terminal, date, reference and name strings, with a complete invoice
    ''' object nested inside it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class receipt
        
        Private terminalIdField As String
        
        Private paymentDateField As Date
        
        ''' <summary>
        ''' paymentDate is written only when this flag is True. On read, the flag shows whether the
        ''' service actually supplied a date, as opposed to the Date default.
        ''' </summary>
        Private paymentDateFieldSpecified As Boolean
        
        ''' <summary>
        ''' This value and invoice.clientInvoiceId are stored separately. Nothing here keeps the two
        ''' equal.
        ''' </summary>
        Private clientInvoiceIdField As String
        
        Private invoiceReferenceField As String
        
        Private paymentReferenceField As String
        
        Private payerTerminalIdField As String
        
        Private receiverNameField As String
        
        Private invoiceField As invoice
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property terminalId() As String
            Get
                Return Me.terminalIdField
            End Get
            Set
                Me.terminalIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property paymentDate() As Date
            Get
                Return Me.paymentDateField
            End Get
            Set
                Me.paymentDateField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property paymentDateSpecified() As Boolean
            Get
                Return Me.paymentDateFieldSpecified
            End Get
            Set
                Me.paymentDateFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property clientInvoiceId() As String
            Get
                Return Me.clientInvoiceIdField
            End Get
            Set
                Me.clientInvoiceIdField = value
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
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property paymentReference() As String
            Get
                Return Me.paymentReferenceField
            End Get
            Set
                Me.paymentReferenceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property payerTerminalId() As String
            Get
                Return Me.payerTerminalIdField
            End Get
            Set
                Me.payerTerminalIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receiverName() As String
            Get
                Return Me.receiverNameField
            End Get
            Set
                Me.receiverNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property shares its name with its type. The nested invoice is written with the same
        ''' element layout that invoice uses elsewhere, including its own Specified rules.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property invoice() As invoice
            Get
                Return Me.invoiceField
            End Get
            Set
                Me.invoiceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identifies an account by an id string and an account type id string. principalAccount uses
    ''' it as its accountSpecifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class principalAccountSpecifier
        
        Private accountIdField As String
        
        Private accountTypeIdField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property accountId() As String
            Get
                Return Me.accountIdField
            End Get
            Set
                Me.accountIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property accountTypeId() As String
            Get
                Return Me.accountTypeIdField
            End Get
            Set
                Me.accountTypeIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' An account entry. balance and creditLimit are separate amount objects, each with its own
    ''' currency and valueSpecified, and nothing compares the two or checks that their currencies
    ''' match.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class principalAccount
        
        Private accountDescriptionField As String
        
        Private accountSpecifierField As principalAccountSpecifier
        
        Private balanceField As amount
        
        Private creditLimitField As amount
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property accountDescription() As String
            Get
                Return Me.accountDescriptionField
            End Get
            Set
                Me.accountDescriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property accountSpecifier() As principalAccountSpecifier
            Get
                Return Me.accountSpecifierField
            End Get
            Set
                Me.accountSpecifierField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property balance() As amount
            Get
                Return Me.balanceField
            End Get
            Set
                Me.balanceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property creditLimit() As amount
            Get
                Return Me.creditLimitField
            End Get
            Set
                Me.creditLimitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A principal's id object, name, status, msisdn string and list of accounts.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class principal
        
        Private principalIdField As principalId
        
        Private principalNameField As String
        
        Private accountsField() As principalAccount
        
        Private statusField As String
        
        ''' <summary>
        ''' Stored and sent as given, with no formatting or checks.
        ''' </summary>
        Private msisdnField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property principalId() As principalId
            Get
                Return Me.principalIdField
            End Get
            Set
                Me.principalIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property principalName() As String
            Get
                Return Me.principalNameField
            End Get
            Set
                Me.principalNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The accounts are wrapped in an accounts element, with each entry written as an account
        ''' child. Nothing entries are skipped, and a Nothing array leaves out the wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("account", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property accounts() As principalAccount()
            Get
                Return Me.accountsField
            End Get
            Set
                Me.accountsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property msisdn() As String
            Get
                Return Me.msisdnField
            End Get
            Set
                Me.msisdnField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds report content in two independent elements: content as Base64-encoded bytes and
    ''' contentString as text. Either, both or neither may be set, and each is omitted when it is
    ''' Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class report
        
        Private titleField As String
        
        Private mimeTypeField As String
        
        Private contentField() As Byte
        
        Private contentStringField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property mimeType() As String
            Get
                Return Me.mimeTypeField
            End Get
            Set
                Me.mimeTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The same Base64 handling as receiptDocument.receiptData applies here: the bytes are
        ''' encoded on write and decoded on read.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>  _
        Public Property content() As Byte()
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property contentString() As String
            Get
                Return Me.contentStringField
            End Get
            Set
                Me.contentStringField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The XmlInclude list tells XmlSerializer which subclasses may appear where an erswsResponse
    ''' is expected. The serializer writes an xsi:type attribute naming the subclass and uses it to
    ''' build the matching object on read. A subclass missing from this list cannot be written
    ''' through a member declared with the base type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsExecuteReportResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsPaymentStatusResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsSendInvoiceResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsTopupResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsTransferResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsPrincipalInformationResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsPurchaseResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsRegisterTerminalResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsMarkTransactionPeriodResponse))>  _
    Public Class erswsResponse
        
        Private ersReferenceField As String
        
        ''' <summary>
        ''' An Integer with no Specified flag, so it is always present in the XML. A response object
        ''' created in code without setting it holds 0.
        ''' </summary>
        Private resultCodeField As Integer
        
        Private resultDescriptionField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property ersReference() As String
            Get
                Return Me.ersReferenceField
            End Get
            Set
                Me.ersReferenceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property resultCode() As Integer
            Get
                Return Me.resultCodeField
            End Get
            Set
                Me.resultCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property resultDescription() As String
            Get
                Return Me.resultDescriptionField
            End Get
            Set
                Me.resultDescriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Extends the base ersReference, resultCode and resultDescription with a status, a receipt,
    ''' customer tokens and a version number. It is one of the subclasses listed by XmlInclude on
    ''' erswsResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://external.interfaces.ers.seamless.com/")>  _
    Public Class erswsPaymentStatusResponse
        Inherits erswsResponse
        
        Private statusField As invoiceStatus
        
        ''' <summary>
        ''' When this flag is False the status element is left out. After reading, the flag is True
        ''' only if the XML actually contained a status, so check it before trusting status.
        ''' </summary>
        Private statusFieldSpecified As Boolean
        
        ''' <summary>
        ''' The nested receipt carries its own invoice. Reading a full status response can therefore
        ''' build a deep object tree of receipt, invoice, rows and amounts.
        ''' </summary>
        Private receiptField As receipt
        
        Private customerTokensField() As customerToken
        
        ''' <summary>
        ''' version has no Specified flag, so it is always written and reads as 0 when it is not set
        ''' in code.
        ''' </summary>
        Private versionField As Integer
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property status() As invoiceStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property statusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set
                Me.statusFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property receipt() As receipt
            Get
                Return Me.receiptField
            End Get
            Set
                Me.receiptField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The tokens are wrapped in a customerTokens element, with each one written as a token
        ''' child. Nothing entries are dropped, and a Nothing array reads back as Nothing rather
        ''' than as an empty array when the wrapper is absent.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified),  _
         System.Xml.Serialization.XmlArrayItemAttribute("token", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)>  _
        Public Property customerTokens() As customerToken()
            Get
                Return Me.customerTokensField
            End Get
            Set
                Me.customerTokensField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property version() As Integer
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
    End Class
    
End Namespace
