Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Math
Imports TelviZa.Win.Controls

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Drawing.Text

Partial Public Class Venta

    '-variables para bloqueos
    Public Shared Cabecera As DataTable
    ''' <summary>
    ''' Parked-sale lines are kept in a table separate from Lines, so changes to one do not
    ''' touch the other.
    ''' </summary>
    Public Shared VentaEnReposoLin As DataTable
    Public Shared CabeceraPed As DataTable

    ''' <summary>
    ''' All three tables are declared in one statement and stay Nothing until assigned. Code
    ''' that uses them must create or load them first.
    ''' </summary>
    Public Shared Vendedor, Cliente, TipoDeTarifa As DataTable

    ''' <summary>
    ''' Every field declared Shared holds one sale for the whole process. All Venta instances
    ''' read and write the same tables and amounts, so only one sale can be rung up at a time.
    ''' </summary>
    Public Shared Lineas As DataTable                       '---lineas (totales) que forman el ticket
    Public Shared LineasAntesPromociones As DataTable       '-- Utlizado para los mensajes de oferta
    Public Shared AplicadaAlgunaPromocion As Boolean        '-- Indica si se ha aplicado alguna promoción

    Public Shared LineasAnulacion As DataTable              '---almacena las lineas de anulacion (lo que sale por el visor)

    Public Shared PorDescuento As Double                    '---% de descuento global que se aplica a la venta
    Public Shared CantidadPorDefecto As Double              '-- Utilizada para la tecla multiplicar o intro directo sin cantidad
    Public Shared PrecioVentaMacro1 As Boolean '--para saber si el precio se cambio antes con la macrotecla 1,2 o 3
    Public Shared PrecioVentaMacro2 As Boolean
    Public Shared PrecioVentaMacro3 As Boolean
    Public Shared PrecioVentaMacro4 As Boolean
    Public Shared DescuentoMacro As Boolean  '--para saber si el descuento se cambio antes con la macrotecla 1,2 o 3
    ''' <summary>
    ''' Initialised to "" so that concatenation or comparison never runs into Nothing. The same
    ''' applies to UltimoArticuloIntroducido and sEticket.
    ''' </summary>
    Public Shared DescripcionMacro As String = ""
    Public Shared CancelandoValesPagos As Boolean = False

    Public Shared LiteralUltimoDocumentoAlCobrar As String '-- Almacena la referencia del ultimo ticket o factura de un cobro rapido

    Public Shared UltimoArticuloIntroducido As String = "" '-- Para obtener la descripcion del macro en "Parametros"

    '-- Declarar importes necesarios en el proceso de cobro

    Public Shared ImporteTotalVenta As Double            '-- TOTAL IMPORTE VENTA SIN REDONDEO
    ''' <summary>
    ''' The change, voucher and credit amounts start at 0 and are not reset here. They keep the
    ''' last value written until the next sale assigns them.
    ''' </summary>
    Public Shared ImporteCambio As Double                     '-- Para indicar la cantidad de cambio
    Public Shared ImporteCambioVales As Double '-- Para indicar la cantidad de cambio en vales
    Public Shared ImporteACredito As Double
    Public Shared ImporteVales As Double

    '-- Almacena las distintas líneas de pago (dinero, tarjeta, etc.)
    Public Shared ImportesDePago As DataTable

    '-- Almacena las impuestos de la venta actual
    Public Shared Impuestos As DataTable

    '--Para saber si se ha emitido o recibido un vale / credito
    Public Shared ValeEmitido As Boolean
    Public Shared ValeRecibido As Boolean
    Public Shared ACredito As Boolean

    '-- Bandera que indica el tipo de promoción global que se ha dado
    Public Shared sTipoPromocionGlobal As String

    '-- ÚLTIMA UNIDAD APLICADA
    Public Shared dUnidadesUltimaLinea As Double

    '-- Mostrar mensajes de ruptura de escandallos (MACROS)
    Public Shared blnMostrarMsgRuptura As Boolean

    '-- Promociones globales (si se ha aplicado)
    Private blnPromocionGlobalAPU As Boolean '-- ALL PRODUCTS X UNIT
    ''' <summary>
    ''' These promotion flags, the deferred amount and PromocionIDActiva are instance fields,
    ''' unlike the Shared sale data above. Each Venta object keeps its own copy, and a new
    ''' instance starts with every flag False and the amount at 0.
    ''' </summary>
    Private blnPromocionGlobalAxB As Boolean '-- Promocion M x N
    Private blnPromocionGlobalCD As Boolean '-- Promocion Cupón Descuento
    Private blnPromocionGlobalCP As Boolean '-- Promocion Cupón Physical
    Private blnPromocionGlobalCR As Boolean '-- Promocion Cupón Regalo
    Private blnPromocionGlobalID As Boolean '-- Promocion imagen descuento
    Private blnPromocionGlobalIP As Boolean '-- Promocion imagen promocional
    Private blnPromocionGlobalTD As Boolean '-- Promocion % descuento en total
    Private blnPromocionGlobalFR As Boolean '-- Promocion de familia de regalos
    ''' <summary>
    ''' This list starts as Nothing, not "", so it must be checked for Nothing before string
    ''' operations.
    ''' </summary>
    Private PromocionGlobalFRFamilias As String '-- Lista de promociones de familia aplicadas
    Private blnPromocionGlobalCPX As Boolean '-- Promocion Cupón Physical por Lineas
    Private blnPromocionGlobalCDX As Boolean '-- Promocion Cupón Descuento por Lineas
    Private blnPromocionGlobalCRX As Boolean '-- Promocion Cupón Regalo por Lineas
    Private blnPromocionGlobalRBX As Boolean '-- Promocion Auto Rebaje por Lineas
    Private blnPromocionGlobalABPX As Boolean '-- Promocion Al segundo por Lineas
    Private blnPromocionGlobalRBXn As Boolean '-- Promocion Auto Rebaje por Lineas
    Private blnPromocionGlobalCPN As Boolean '-- Promocion de Cupón Physical
    Private blnPromocionGlobalCPNX As Boolean '-- Promocion de Cupón Physical
    Private blnPromocionGlobalADB As Boolean '-- Promocion Al Descuento en la segunda Unidad
    Private blnPromocionGlobalCDD As Boolean '-- Promocion Cupón Descuento por Descripcion

    '-- Importe diferido total para promociones a + USUARIO
    Private dblPromocionDiferidaImporte As Double

    '-- Var. para saber si esta activada la promoción en el ticket
    Private PromocionIDActiva As Boolean '-- Importante: pues cuando se ejecute una promoción axb mesa solo se genere 1 vez

    '- Para los casos en que se registren anulaciones y no haya regularización
    Public Shared ContadorUltimaLineaModificada As Integer

    '-- Indica si se cambio la descripcion (pe. cuando se analize XRecord) para poder
    '-- obtener una buena descripcion en 'Impresion.Imprimir()'
    Public Shared sEticket As String = ""

    Public Shared blnEticketTbImprimir As Boolean

    '-- Tickets posteriiormente impresos
    Public Shared dsTicketUltimaImpresion As DataSet

    ''' <summary>
    ''' This starts as "" rather than Nothing, so it can be compared as a string before any
    ''' invoice request sets it.
    ''' </summary>
    Public Shared sIdentificacionTicketFacturado As String = "" 'Para saber si se ha solicitado factura para un ticket

#Region "--EVENTOS DE LA VENTA"

    ' Disparar el método de control cuando se produce un error
    Public Event VentaError As VentaErrorEventHandler

    '-- Disparar el evento para cambio en los totales
    Public Event CambioEnTotales As CambioEnTotalesEventHandler

    '-- Disparar el evento para mostrar un articulo en el visor
    Public Event MuestraArticuloVisor As MuestraArticuloVisorEventHandler

    '-- Disparar el evento para cambio de posicion de fila (scroll)
    Public Event CambioPosicionFila As CambioPosicionFilaEventHandler

#End Region

End Class
