' Holds the data exchanged as XML with a remote service: a caller context, principals and their
' accounts, purchase and invoice rows, invoices, receipts, reports, and a common response type
' that the payment-status and top-up responses extend. Every class is a plain holder of private
' fields behind get/set properties with no logic of its own, so XmlSerializer alone decides how
' each object becomes XML and back. Objects nest rather than share state: an invoice holds rows
' and amounts, a receipt holds an invoice, and a principal holds accounts that hold amounts.
' Optional members with a companion Specified flag are written only while that flag is True, and
' after reading, the flag is True exactly when the element was present.
Namespace FENVOBEX

    ''' <summary>
    ''' Holds the caller's context: channel, comment, client id and reference, a timeout, the
    ''' initiating principal and a password. XmlType places the type in the service namespace, while
    ''' each Unqualified element inside is written with no namespace, so the receiving schema must
    ''' expect unqualified children. The class relies on its implicit parameterless constructor,
    ''' which XmlSerializer requires; adding a constructor with parameters must keep a parameterless
    ''' one. Serializable covers runtime serialization of the private fields, which is separate from
    ''' the XML path that goes through the public properties.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class clientContext

        ''' <summary>
        ''' String members left Nothing are omitted from the XML because their XmlElement attributes
        ''' keep the default IsNullable of False, while an empty string still produces an empty
        ''' element such as an empty channel tag.
        ''' </summary>
        Private channelField As String

        Private clientCommentField As String

        Private clientIdField As String

        Private clientReferenceField As String

        ''' <summary>
        ''' A Long with no companion Specified flag, so it is always serialized: an instance whose
        ''' timeout was never set sends 0 instead of leaving the element out. The unit is not fixed
        ''' anywhere in this code.
        ''' </summary>
        Private clientRequestTimeoutField As Long

        ''' <summary>
        ''' A nested principalId object; when Nothing, the whole initiatorPrincipalId element is
        ''' dropped, otherwise its id, type and userId are written as child elements beneath it.
        ''' </summary>
        Private initiatorPrincipalIdField As principalId

        ''' <summary>
        ''' Written as an ordinary string element; the class applies no transformation of its own,
        ''' so the assigned text appears as is in the XML.
        ''' </summary>
        Private passwordField As String

        ''' <summary>
        ''' Form Unqualified makes the element local to its parent instead of taking the namespace
        ''' of the containing type; removing it would put channel into the service namespace and
        ''' change the XML the other side receives. The element name comes from the property name
        ''' because no ElementName is given, so renaming a property renames its element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property channel() As String
            Get
                Return Me.channelField
            End Get
            Set(ByVal value As String)
                ' The setter accepts any value, including Nothing, with no trimming or length
                ' check; the same holds for every setter in these classes.
                Me.channelField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property clientComment() As String
            Get
                Return Me.clientCommentField
            End Get
            Set(ByVal value As String)
                Me.clientCommentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property clientId() As String
            Get
                Return Me.clientIdField
            End Get
            Set(ByVal value As String)
                Me.clientIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property clientReference() As String
            Get
                Return Me.clientReferenceField
            End Get
            Set(ByVal value As String)
                Me.clientReferenceField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property clientRequestTimeout() As Long
            Get
                ' No Specified pattern applies here, so a timeout of 0 and a timeout that was
                ' never set produce identical XML.
                Return Me.clientRequestTimeoutField
            End Get
            Set(ByVal value As Long)
                Me.clientRequestTimeoutField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property initiatorPrincipalId() As principalId
            Get
                Return Me.initiatorPrincipalIdField
            End Get
            Set(ByVal value As principalId)
                Me.initiatorPrincipalIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set(ByVal value As String)
                Me.passwordField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identifies a principal by id, type and userId, all free-form strings with no validation
    ''' here. It is reused as clientContext.initiatorPrincipalId and as principal.principalId, so
    ''' any change to its members alters both XML shapes at once.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class principalId

        ''' <summary>
        ''' All three strings are optional; nothing in this class requires that any of them be
        ''' filled, and an instance with all three Nothing serializes as an empty element.
        ''' </summary>
        Private idField As String

        Private typeField As String

        Private userIdField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(ByVal value As String)
                Me.idField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As String)
                Me.typeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property userId() As String
            Get
                Return Me.userIdField
            End Get
            Set(ByVal value As String)
                Me.userIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries a receipt as raw bytes together with a MIME type string and a receipt type string;
    ''' the class does not check that the bytes actually match the declared MIME type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class receiptDocument

        Private mimeTypeField As String

        ''' <summary>
        ''' The array is held by reference: the getter returns the same array the setter stored, so
        ''' edits made to it after assignment show up in whatever is serialized later.
        ''' </summary>
        Private receiptDataField() As Byte

        Private receiptTypeField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property mimeType() As String
            Get
                Return Me.mimeTypeField
            End Get
            Set(ByVal value As String)
                Me.mimeTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' DataType base64Binary makes XmlSerializer write the bytes as Base64 text. For example, 3
        ''' bytes become 4 characters and 4 bytes become 8 with padding, so the element grows by
        ''' about a third. A Nothing array omits the element entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
        Public Property receiptData() As Byte()
            Get
                Return Me.receiptDataField
            End Get
            Set(ByVal value As Byte())
                Me.receiptDataField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property receiptType() As String
            Get
                Return Me.receiptTypeField
            End Get
            Set(ByVal value As String)
                Me.receiptTypeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One line of a purchase order: which product, given by a specifier object, and how many of
    ''' it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class purchaseOrderRow

        ''' <summary>
        ''' When Nothing, the row serializes with only purchaseCount, leaving the product
        ''' unidentified in the XML.
        ''' </summary>
        Private productSpecifierField As principalPurchaseProductSpecifier

        ''' <summary>
        ''' An Integer without a Specified flag, so it is always written; a row built without
        ''' setting it sends 0, and negative values are not rejected here.
        ''' </summary>
        Private purchaseCountField As Integer

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property productSpecifier() As principalPurchaseProductSpecifier
            Get
                Return Me.productSpecifierField
            End Get
            Set(ByVal value As principalPurchaseProductSpecifier)
                Me.productSpecifierField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property purchaseCount() As Integer
            Get
                Return Me.purchaseCountField
            End Get
            Set(ByVal value As Integer)
                Me.purchaseCountField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a product identifier with a productIdType string; both are free text and neither is
    ''' checked here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class principalPurchaseProductSpecifier

        Private productIdField As String

        Private productIdTypeField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property productId() As String
            Get
                Return Me.productIdField
            End Get
            Set(ByVal value As String)
                Me.productIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property productIdType() As String
            Get
                Return Me.productIdTypeField
            End Get
            Set(ByVal value As String)
                Me.productIdTypeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A token entry that appears as an item of customerTokens in erswsPaymentStatusResponse. Its
    ''' attributes are listed in a different order from the other classes, which has no effect on
    ''' serialization.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/"), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
         Global.System.SerializableAttribute(), _
         Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
         Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class customerToken

        Private descriptionField As String

        Private idField As String

        ''' <summary>
        ''' A numeric status that is always serialized, as 0 when unset; the meaning of its values
        ''' is not defined in this code.
        ''' </summary>
        Private statusField As Integer

        Private valueField As String

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set(ByVal value As String)
                Me.descriptionField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(ByVal value As String)
                Me.idField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property status() As Integer
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As Integer)
                Me.statusField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                ' Inside the setter the bare name value binds to the parameter, not to the
                ' property of the same name, so this line stores the incoming string; the same
                ' shadowing applies in amount.value.
                Me.valueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One invoice line: description, EAN and SKU codes, unit, quantity, tax rate, and three amount
    ''' objects for unit price, discount and line total. Nothing here derives one member from
    ''' another: setting itemQuantity to 3 and itemUnitPrice to 2.50 leaves itemTotalAmount Nothing
    ''' until it is assigned, and whatever amounts are assigned are sent as given.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class paymentInvoiceRow

        Private itemDescriptionField As String

        ''' <summary>
        ''' Each amount member holds a reference to its own object; assigning one amount instance to
        ''' two fields or rows shares it, so a later edit to it changes every place it is
        ''' referenced.
        ''' </summary>
        Private itemDiscountField As amount

        ''' <summary>
        ''' The EAN is kept as a String, so leading zeros survive serialization; a code starting
        ''' with 00 keeps both zeros, which a numeric type would drop.
        ''' </summary>
        Private itemEANField As String

        ''' <summary>
        ''' A Decimal, so fractional quantities such as 1.5 are representable exactly; it is paired
        ''' with itemQuantityFieldSpecified below.
        ''' </summary>
        Private itemQuantityField As Decimal

        ''' <summary>
        ''' Defaults to False, so a quantity assigned without also setting itemQuantitySpecified to
        ''' True is silently left out: itemQuantity = 2 on its own sends no itemQuantity element at
        ''' all.
        ''' </summary>
        Private itemQuantityFieldSpecified As Boolean

        Private itemSKUField As String

        ''' <summary>
        ''' The tax rate is sent exactly as assigned; this code does not fix whether a rate is
        ''' written as a percentage or a fraction.
        ''' </summary>
        Private itemTaxRateField As Decimal

        ''' <summary>
        ''' The same opt-in rule as the quantity flag: itemTaxRate is written only while this is
        ''' True, and after deserialization it is True exactly when the element was present.
        ''' </summary>
        Private itemTaxRateFieldSpecified As Boolean

        Private itemTotalAmountField As amount

        Private itemUnitField As String

        Private itemUnitPriceField As amount

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemDescription() As String
            Get
                Return Me.itemDescriptionField
            End Get
            Set(ByVal value As String)
                Me.itemDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemDiscount() As amount
            Get
                Return Me.itemDiscountField
            End Get
            Set(ByVal value As amount)
                Me.itemDiscountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemEAN() As String
            Get
                Return Me.itemEANField
            End Get
            Set(ByVal value As String)
                Me.itemEANField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemQuantity() As Decimal
            Get
                Return Me.itemQuantityField
            End Get
            Set(ByVal value As Decimal)
                Me.itemQuantityField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer recognizes the naming
        ''' pattern of a property name followed by Specified and consults it instead, so this
        ''' property must keep the exact name itemQuantitySpecified for the rule to work.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property itemQuantitySpecified() As Boolean
            Get
                Return Me.itemQuantityFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.itemQuantityFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemSKU() As String
            Get
                Return Me.itemSKUField
            End Get
            Set(ByVal value As String)
                Me.itemSKUField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemTaxRate() As Decimal
            Get
                Return Me.itemTaxRateField
            End Get
            Set(ByVal value As Decimal)
                Me.itemTaxRateField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property itemTaxRateSpecified() As Boolean
            Get
                Return Me.itemTaxRateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.itemTaxRateFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemTotalAmount() As amount
            Get
                Return Me.itemTotalAmountField
            End Get
            Set(ByVal value As amount)
                Me.itemTotalAmountField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemUnit() As String
            Get
                Return Me.itemUnitField
            End Get
            Set(ByVal value As String)
                Me.itemUnitField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property itemUnitPrice() As amount
            Get
                Return Me.itemUnitPriceField
            End Get
            Set(ByVal value As amount)
                Me.itemUnitPriceField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A money value made of a currency string plus a Decimal, where the Decimal is optional
    ''' through valueSpecified; an amount with only currency set serializes as just the currency
    ''' element. Decimal keeps base-ten fractions exact, so 0.10 plus 0.20 stays exactly 0.30.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/"), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
         Global.System.SerializableAttribute(), _
         Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
         Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class amount

        Private currencyField As String

        Private valueField As Decimal

        ''' <summary>
        ''' Must be set True alongside value: an amount built with value 12.50 but valueSpecified
        ''' left False is written with no value element, and code reading that XML back gets value 0
        ''' with valueSpecified False.
        ''' </summary>
        Private valueFieldSpecified As Boolean

        ''' <summary>
        ''' The currency is not validated or normalized; any string, including an empty one, is
        ''' written as given, and Nothing omits the element.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property currency() As String
            Get
                Return Me.currencyField
            End Get
            Set(ByVal value As String)
                Me.currencyField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property value() As Decimal
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As Decimal)
                Me.valueField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property valueSpecified() As Boolean
            Get
                Return Me.valueFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.valueFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An invoice for payment: payment and acknowledgment modes, an optional issue date, title,
    ''' client invoice id, rows, total, cashier, footer, two URLs and an optional reservation commit
    ''' timeout. Four members carry Specified flags and are omitted unless those flags are True; the
    ''' string, array and amount members are omitted only when Nothing.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class invoice

        ''' <summary>
        ''' Paired with paymentModeFieldSpecified below; while that flag is False the serializer
        ''' ignores this member, whatever it holds.
        ''' </summary>
        Private paymentModeField As paymentMode

        Private acknowledgmentModeField As acknowledgmentMode

        Private paymentModeFieldSpecified As Boolean

        Private acknowledgmentModeFieldSpecified As Boolean

        ''' <summary>
        ''' Written as xs:dateTime text only while issueDateSpecified is True. An unset Date holds
        ''' the minimum DateTime value, and without the flag that value would be sent.
        ''' </summary>
        Private issueDateField As Date

        Private issueDateFieldSpecified As Boolean

        Private titleField As String

        Private clientInvoiceIdField As String

        ''' <summary>
        ''' Nothing omits the invoiceRows wrapper entirely, while a zero-length array writes an
        ''' empty wrapper element.
        ''' </summary>
        Private invoiceRowsField() As paymentInvoiceRow

        ''' <summary>
        ''' Not derived from invoiceRows; the total is whatever amount object is assigned, and its
        ''' value still needs its own valueSpecified.
        ''' </summary>
        Private totalAmountField As amount

        Private cashierIdField As String

        Private footerField As String

        ''' <summary>
        ''' Both URLs are plain strings with no format check. The casing differs between backURL and
        ''' notificationUrl, and each element name follows its property's casing exactly, which
        ''' matters because XML names are case-sensitive.
        ''' </summary>
        Private backURLField As String

        Private notificationUrlField As String

        ''' <summary>
        ''' A Long written only while commitReservationTimeoutSpecified is True; for example,
        ''' assigning 60 without setting the flag leaves the element out of the XML.
        ''' </summary>
        Private commitReservationTimeoutField As Long

        Private commitReservationTimeoutFieldSpecified As Boolean

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property paymentMode() As paymentMode
            Get
                Return Me.paymentModeField
            End Get
            Set(ByVal value As paymentMode)
                Me.paymentModeField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property acknowledgmentMode() As acknowledgmentMode
            Get
                Return Me.acknowledgmentModeField
            End Get
            Set(ByVal value As acknowledgmentMode)
                Me.acknowledgmentModeField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property paymentModeSpecified() As Boolean
            Get
                Return Me.paymentModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.paymentModeFieldSpecified = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property acknowledgmentModeSpecified() As Boolean
            Get
                Return Me.acknowledgmentModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.acknowledgmentModeFieldSpecified = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property issueDate() As Date
            Get
                Return Me.issueDateField
            End Get
            Set(ByVal value As Date)
                Me.issueDateField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property issueDateSpecified() As Boolean
            Get
                Return Me.issueDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.issueDateFieldSpecified = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property title() As String
            Get
                Return Me.titleField
            End Get
            Set(ByVal value As String)
                Me.titleField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property clientInvoiceId() As String
            Get
                Return Me.clientInvoiceIdField
            End Get
            Set(ByVal value As String)
                Me.clientInvoiceIdField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlArray plus XmlArrayItem produce a wrapper element invoiceRows holding one invoiceRow
        ''' child per entry. IsNullable False means a Nothing entry is skipped rather than written
        ''' as a nil element, so an array of three entries with one Nothing serializes as two
        ''' invoiceRow elements.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
                         Global.System.Xml.Serialization.XmlArrayItemAttribute("invoiceRow", Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
        Public Property invoiceRows() As paymentInvoiceRow()
            Get
                Return Me.invoiceRowsField
            End Get
            Set(ByVal value As paymentInvoiceRow())
                Me.invoiceRowsField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property totalAmount() As amount
            Get
                Return Me.totalAmountField
            End Get
            Set(ByVal value As amount)
                Me.totalAmountField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property cashierId() As String
            Get
                Return Me.cashierIdField
            End Get
            Set(ByVal value As String)
                Me.cashierIdField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property footer() As String
            Get
                Return Me.footerField
            End Get
            Set(ByVal value As String)
                Me.footerField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property backURL() As String
            Get
                Return Me.backURLField
            End Get
            Set(ByVal value As String)
                Me.backURLField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property notificationUrl() As String
            Get
                Return Me.notificationUrlField
            End Get
            Set(ByVal value As String)
                Me.notificationUrlField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property commitReservationTimeout() As Long
            Get
                Return Me.commitReservationTimeoutField
            End Get
            Set(ByVal value As Long)
                Me.commitReservationTimeoutField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property commitReservationTimeoutSpecified() As Boolean
            Get
                Return Me.commitReservationTimeoutFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.commitReservationTimeoutFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A payment receipt, exposed by erswsPaymentStatusResponse: terminal and payer terminal ids,
    ''' an optional payment date, invoice and payment references, a receiver name, and a nested
    ''' invoice object.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class receipt

        Private terminalIdField As String

        Private paymentDateField As Date

        ''' <summary>
        ''' When read back, this flag is True only if the XML contained paymentDate; code reading a
        ''' receipt should test it before using paymentDate, because a missing date leaves the
        ''' minimum Date value.
        ''' </summary>
        Private paymentDateFieldSpecified As Boolean

        ''' <summary>
        ''' Shares its element name with invoice.clientInvoiceId, so a receipt can carry the id both
        ''' at its top level and inside its nested invoice; the class does not keep the two in sync.
        ''' </summary>
        Private clientInvoiceIdField As String

        Private invoiceReferenceField As String

        Private paymentReferenceField As String

        Private payerTerminalIdField As String

        Private receiverNameField As String

        ''' <summary>
        ''' Nests a full invoice under the receipt, including its rows and amounts with their own
        ''' Specified rules; Nothing omits it.
        ''' </summary>
        Private invoiceField As invoice

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property terminalId() As String
            Get
                Return Me.terminalIdField
            End Get
            Set(ByVal value As String)
                Me.terminalIdField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property paymentDate() As Date
            Get
                Return Me.paymentDateField
            End Get
            Set(ByVal value As Date)
                Me.paymentDateField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property paymentDateSpecified() As Boolean
            Get
                Return Me.paymentDateFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.paymentDateFieldSpecified = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property clientInvoiceId() As String
            Get
                Return Me.clientInvoiceIdField
            End Get
            Set(ByVal value As String)
                Me.clientInvoiceIdField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property invoiceReference() As String
            Get
                Return Me.invoiceReferenceField
            End Get
            Set(ByVal value As String)
                Me.invoiceReferenceField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property paymentReference() As String
            Get
                Return Me.paymentReferenceField
            End Get
            Set(ByVal value As String)
                Me.paymentReferenceField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property payerTerminalId() As String
            Get
                Return Me.payerTerminalIdField
            End Get
            Set(ByVal value As String)
                Me.payerTerminalIdField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property receiverName() As String
            Get
                Return Me.receiverNameField
            End Get
            Set(ByVal value As String)
                Me.receiverNameField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property invoice() As invoice
            Get
                Return Me.invoiceField
            End Get
            Set(ByVal value As invoice)
                Me.invoiceField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identifies one account by account id and account type id. It is used inside principalAccount
    ''' and on its own as the top-up target in erswsTopupResponse.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class principalAccountSpecifier

        Private accountIdField As String

        Private accountTypeIdField As String

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property accountId() As String
            Get
                Return Me.accountIdField
            End Get
            Set(ByVal value As String)
                Me.accountIdField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property accountTypeId() As String
            Get
                Return Me.accountTypeIdField
            End Get
            Set(ByVal value As String)
                Me.accountTypeIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One account of a principal: a description, its specifier, and two amounts for balance and
    ''' credit limit. Each amount's value is written only if its own valueSpecified is True, so a
    ''' balance of zero must still set that flag to appear as zero rather than be absent.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class principalAccount

        Private accountDescriptionField As String

        Private accountSpecifierField As principalAccountSpecifier

        Private balanceField As amount

        Private creditLimitField As amount

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property accountDescription() As String
            Get
                Return Me.accountDescriptionField
            End Get
            Set(ByVal value As String)
                Me.accountDescriptionField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property accountSpecifier() As principalAccountSpecifier
            Get
                Return Me.accountSpecifierField
            End Get
            Set(ByVal value As principalAccountSpecifier)
                Me.accountSpecifierField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property balance() As amount
            Get
                Return Me.balanceField
            End Get
            Set(ByVal value As amount)
                Me.balanceField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property creditLimit() As amount
            Get
                Return Me.creditLimitField
            End Get
            Set(ByVal value As amount)
                Me.creditLimitField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A principal with its id object, name, status, MSISDN string and list of accounts;
    ''' erswsTopupResponse uses it for both the sender and the top-up principal.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class principal

        Private principalIdField As principalId

        Private principalNameField As String

        Private accountsField() As principalAccount

        ''' <summary>
        ''' This status is a string, unlike the Integer status of customerToken and the
        ''' invoiceStatus of erswsPaymentStatusResponse; the three members share a name but have
        ''' unrelated types.
        ''' </summary>
        Private statusField As String

        Private msisdnField As String

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property principalId() As principalId
            Get
                Return Me.principalIdField
            End Get
            Set(ByVal value As principalId)
                Me.principalIdField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property principalName() As String
            Get
                Return Me.principalNameField
            End Get
            Set(ByVal value As String)
                Me.principalNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialized as an accounts wrapper with one account child per entry, as with invoiceRows;
        ''' the two attributes are listed in the other order here, which makes no difference to the
        ''' output.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlArrayItemAttribute("account", Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False), _
        Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property accounts() As principalAccount()
            Get
                Return Me.accountsField
            End Get
            Set(ByVal value As principalAccount())
                Me.accountsField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As String)
                Me.statusField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property msisdn() As String
            Get
                Return Me.msisdnField
            End Get
            Set(ByVal value As String)
                Me.msisdnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Report output held both as binary content and as a string, with a title and a MIME type;
    ''' nothing here links the two forms, so either, both or neither may be filled.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class report

        Private titleField As String

        Private mimeTypeField As String

        Private contentField() As Byte

        Private contentStringField As String

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property title() As String
            Get
                Return Me.titleField
            End Get
            Set(ByVal value As String)
                Me.titleField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property mimeType() As String
            Get
                Return Me.mimeTypeField
            End Get
            Set(ByVal value As String)
                Me.mimeTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' content is written as Base64 text, so arbitrary bytes survive the XML; contentString is
        ''' written as ordinary element text and is escaped by the XML writer.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
        Public Property content() As Byte()
            Get
                Return Me.contentField
            End Get
            Set(ByVal value As Byte())
                Me.contentField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property contentString() As String
            Get
                Return Me.contentStringField
            End Get
            Set(ByVal value As String)
                Me.contentStringField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The common result part of the responses: a reference string, an integer result code and its
    ''' description. The XmlInclude list registers each derived response type so XmlSerializer can
    ''' read or write it where erswsResponse is declared, marking the concrete type with xsi:type. A
    ''' new response subclass must be added to this list, or serializing it through the base type
    ''' fails.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/"), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsRegisterTerminalResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsPurchaseResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsSendInvoiceResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsTopupResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsTransferResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsPrincipalInformationResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsMarkTransactionPeriodResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsExecuteReportResponse)), _
    Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(erswsPaymentStatusResponse))> _
    Public Class erswsResponse

        Private ersReferenceField As String

        ''' <summary>
        ''' Always serialized, with no Specified flag, so a response object that was never filled
        ''' reports 0; the meaning of the codes is not defined here.
        ''' </summary>
        Private resultCodeField As Integer

        Private resultDescriptionField As String

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ersReference() As String
            Get
                Return Me.ersReferenceField
            End Get
            Set(ByVal value As String)
                Me.ersReferenceField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property resultCode() As Integer
            Get
                Return Me.resultCodeField
            End Get
            Set(ByVal value As Integer)
                Me.resultCodeField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property resultDescription() As String
            Get
                Return Me.resultDescriptionField
            End Get
            Set(ByVal value As String)
                Me.resultDescriptionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The payment status answer: the inherited result fields, followed by an optional status, a
    ''' receipt, customer tokens and a version number. XmlSerializer writes inherited members first,
    ''' so the XML starts with ersReference, resultCode and resultDescription before these.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class erswsPaymentStatusResponse
        Inherits erswsResponse

        Private statusField As invoiceStatus

        ''' <summary>
        ''' After reading a response where status was absent, status holds its default, and only
        ''' this flag shows that it was missing.
        ''' </summary>
        Private statusFieldSpecified As Boolean

        Private receiptField As receipt

        Private customerTokensField() As customerToken

        ''' <summary>
        ''' An Integer that is always written, as 0 when unset.
        ''' </summary>
        Private versionField As Integer

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property status() As invoiceStatus
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As invoiceStatus)
                Me.statusField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property statusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.statusFieldSpecified = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property receipt() As receipt
            Get
                Return Me.receiptField
            End Get
            Set(ByVal value As receipt)
                Me.receiptField = value
            End Set
        End Property

        ''' <summary>
        ''' Serialized as a customerTokens wrapper holding token children; the item name token
        ''' differs from the class name customerToken, so the XML shows token elements.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlArrayItemAttribute("token", Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False), _
        Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property customerTokens() As customerToken()
            Get
                Return Me.customerTokensField
            End Get
            Set(ByVal value As customerToken())
                Me.customerTokensField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property version() As Integer
            Get
                Return Me.versionField
            End Get
            Set(ByVal value As Integer)
                Me.versionField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The top-up answer: the inherited result fields plus requested and actual top-up amounts, the
    ''' sender and receiving principals, and the account specifier that was topped up.
    ''' requestedTopupAmount and topupAmount are independent objects, and nothing here compares
    ''' them.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    Global.System.SerializableAttribute(), _
    Global.System.Diagnostics.DebuggerStepThroughAttribute(), _
    Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
    Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Class erswsTopupResponse
        Inherits erswsResponse

        Private requestedTopupAmountField As amount

        ''' <summary>
        ''' senderPrincipal and topupPrincipal are separate principal objects, each with its own
        ''' accounts list; either one is omitted when Nothing.
        ''' </summary>
        Private senderPrincipalField As principal

        ''' <summary>
        ''' The top-up target is given only by account id and account type id, not by a full
        ''' principalAccount, so no balance is carried in this member.
        ''' </summary>
        Private topupAccountSpecifierField As principalAccountSpecifier

        Private topupAmountField As amount

        Private topupPrincipalField As principal

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property requestedTopupAmount() As amount
            Get
                Return Me.requestedTopupAmountField
            End Get
            Set(ByVal value As amount)
                Me.requestedTopupAmountField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property senderPrincipal() As principal
            Get
                Return Me.senderPrincipalField
            End Get
            Set(ByVal value As principal)
                Me.senderPrincipalField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property topupAccountSpecifier() As principalAccountSpecifier
            Get
                Return Me.topupAccountSpecifierField
            End Get
            Set(ByVal value As principalAccountSpecifier)
                Me.topupAccountSpecifierField = value
            End Set
        End Property

        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property topupAmount() As amount
            Get
                Return Me.topupAmountField
            End Get
            Set(ByVal value As amount)
                Me.topupAmountField = value
            End Set
        End Property

        ''' <summary>
        ''' The receiving principal is written after topupAmount because XmlSerializer follows
        ''' member order; reordering these properties changes the element order in the XML.
        ''' </summary>
        <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property topupPrincipal() As principal
            Get
                Return Me.topupPrincipalField
            End Get
            Set(ByVal value As principal)
                Me.topupPrincipalField = value
            End Set
        End Property
    End Class

End Namespace
