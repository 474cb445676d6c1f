' Declares the enumerations and event-handler signatures that a generated SOAP client uses to
' exchange values with the service. The three enums are plain value types. XmlSerializer turns
' them into element text by member name and back, so they hold no state and need no call order.
' Each delegate ties one asynchronous operation to its own completion-argument type, so a handler
' has to match the operation it is attached to.
Imports CynoRex.TPV.Net.wsSipec
Imports System.Xml.Serialization


Namespace FENVOBEX

    ''' <summary>
    ''' XmlSerializer writes and reads these members by name, as text in this namespace. Names must
    ''' match the service's values exactly, case included. An unknown value in a response makes
    ''' deserialization throw InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Enum acknowledgmentMode

        ''' <summary>
        ''' Underlying value 0. A new acknowledgmentMode field or an unassigned variable therefore
        ''' holds this member and is sent as NO_ACKNOWLEDGMENT unless the caller sets it explicitly.
        ''' </summary>
        NO_ACKNOWLEDGMENT

        ''' <summary>
        ''' Value 1. It goes out as the literal text OPTIONAL_ACKNOWLEDGMENT, so the integer never
        ''' appears in the message.
        ''' </summary>
        OPTIONAL_ACKNOWLEDGMENT

        ''' <summary>
        ''' Value 2. Renaming this member locally without a matching change on the service side
        ''' breaks both sending and reading this mode.
        ''' </summary>
        REQUIRE_ACKNOWLEDGMENT
    End Enum

    ''' <summary>
    ''' Reordering members changes their underlying numbers. That matters only where a value is
    ''' stored or compared as an integer, since the XML uses the names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Enum invoiceStatus

        ''' <summary>
        ''' Value 0 and so the default. An invoiceStatus that was never assigned reads as ISSUED and
        ''' cannot be told apart from a genuine ISSUED status by its value alone.
        ''' </summary>
        ISSUED

        PAID

        ''' <summary>
        ''' Value 2. The underscores are part of the wire text and must stay exactly as written.
        ''' </summary>
        PENDING_ISSUER_ACKNOWLEDGE

        ''' <summary>
        ''' Spelled with a single L, matching the service's text. Changing the spelling here makes
        ''' responses that carry this status fail to deserialize.
        ''' </summary>
        CANCELED

        FAILED

        RESERVED

        ''' <summary>
        ''' Last member, value 6. Appending a new member after it leaves every existing number
        ''' unchanged, whereas inserting one earlier shifts all members that follow.
        ''' </summary>
        EXPIRED
    End Enum

    ''' <summary>
    ''' Same name-based mapping as acknowledgmentMode: the member text is what goes on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5485"), _
    System.SerializableAttribute(), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://external.interfaces.ers.seamless.com/")> _
    Public Enum paymentMode

        ''' <summary>
        ''' Value 0, so any paymentMode left unset is sent as IMMEDIATE_DEBIT.
        ''' </summary>
        IMMEDIATE_DEBIT

        RESERVATION_DESIRED

        RESERVATION_REQUIRED

        ''' <summary>
        ''' Value 3, the highest member. Its long name is the exact text the service expects and
        ''' returns.
        ''' </summary>
        RESERVATION_REQUIRED_PRELIMINARY_AMOUNT
    End Enum


    ''' <summary>
    ''' Handler signatures for the Completed events of the asynchronous calls. Each handler receives
    ''' the call's outcome in e; check e.Error and e.Cancelled before reading any result property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub assignFenvobexIdCompletedEventHandler(ByVal sender As Object, ByVal e As assignFenvobexIdCompletedEventArgs)

    ''' <summary>
    ''' Like every delegate here, it takes sender as Object, so a handler must cast sender before it
    ''' can use any member of the object that raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub benchmarkingNopCompletedEventHandler(ByVal sender As Object, ByVal e As benchmarkingNopCompletedEventArgs)


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub cancelInvoiceCompletedEventHandler(ByVal sender As Object, ByVal e As cancelInvoiceCompletedEventArgs)


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub changePrincipalPasswordCompletedEventHandler(ByVal sender As Object, ByVal e As changePrincipalPasswordCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub commitReservationCompletedEventHandler(ByVal sender As Object, ByVal e As commitReservationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub confirmCustomerRegistrationCompletedEventHandler(ByVal sender As Object, ByVal e As confirmCustomerRegistrationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub executeReportCompletedEventHandler(ByVal sender As Object, ByVal e As executeReportCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub getPaymentStatusCompletedEventHandler(ByVal sender As Object, ByVal e As getPaymentStatusCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub markTransactionPeriodCompletedEventHandler(ByVal sender As Object, ByVal e As markTransactionPeriodCompletedEventArgs)


    ''' <summary>
    ''' The argument type is specific to refundPayment. A method written for another operation's
    ''' arguments therefore does not fit this signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub refundPaymentCompletedEventHandler(ByVal sender As Object, ByVal e As refundPaymentCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub registerTerminalCompletedEventHandler(ByVal sender As Object, ByVal e As registerTerminalCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub requestPrincipalInformationCompletedEventHandler(ByVal sender As Object, ByVal e As requestPrincipalInformationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub requestPurchaseCompletedEventHandler(ByVal sender As Object, ByVal e As requestPurchaseCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub requestTopupCompletedEventHandler(ByVal sender As Object, ByVal e As requestTopupCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub requestTransferCompletedEventHandler(ByVal sender As Object, ByVal e As requestTransferCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub sendInvoiceCompletedEventHandler(ByVal sender As Object, ByVal e As sendInvoiceCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub submitPaymentReceiptCompletedEventHandler(ByVal sender As Object, ByVal e As submitPaymentReceiptCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub unregisterTerminalCompletedEventHandler(ByVal sender As Object, ByVal e As unregisterTerminalCompletedEventArgs)

    ''' <summary>
    ''' Last of the handler signatures. Adding a new asynchronous operation follows the same
    ''' pattern: one delegate whose second parameter is that operation's own completed-arguments
    ''' type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")> _
    Public Delegate Sub updateInvoiceCompletedEventHandler(ByVal sender As Object, ByVal e As updateInvoiceCompletedEventArgs)

End Namespace
