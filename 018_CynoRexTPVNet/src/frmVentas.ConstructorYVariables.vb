#Region " Imports "

Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Parametros

Imports CynoRex.Impresora.Net.POS

Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports System.Drawing.Text

Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraNavBar

Imports Microsoft.SqlServer.Management.Smo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.ViewInfo
Imports CynoRex.TPV.Net.ToolKit


#End Region

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region " Declaración Funciones Windows "

    ''' <summary>
    ''' Builds the sales screen. The background is chosen by product edition first, and the menu is
    ''' loaded after InitializeComponent because StbMenu is created there.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        If Aplicacion.blnSydeRel Then

            ' This is checked only inside the SydeRel branch, so the GalrarelCloud background is
            ' never used unless blnSydeRel is also set.
            If Aplicacion.blnGalrarelCloud Then
                Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizadoGalrarelCloud")
            Else
                Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizadoOffice")
            End If

        ElseIf Aplicacion.blnCloud Then

            ' This is reached only when blnSydeRel is False. If both the SydeRel and Cloud
            ' flags are set, the Office background wins.
            Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizadoCloud")

        Else

            ' This is the fallback for every other edition. Unlike the other three, this resource
            ' key includes the file extension, so it must match the resource name exactly as
            ' written.
            Me.BackgroundImage = Aplicacion.resImagenes.GetResource("FondoMaximizado.jpg")

        End If

        ' Carga el menú estándar de la aplicación
        ' Y en el caso de que sea OficcePOS, se facilita el configurar los permisos del usuario
        ' generales en lo que a menú se refiere
        Mnu.CargaMenu(Me.StbMenu)

        ' User permissions are applied to the menu only for SydeRel. Other editions keep the
        ' menu exactly as CargaMenu built it.
        If Aplicacion.blnSydeRel Then
            Mnu.ConfigurarPermisos(Me.StbMenu)
        End If

        ' This is a diagnostic checkpoint. When error messages are enabled, this modal box halts
        ' construction until the user dismisses it, and reaching it shows that the menu loaded
        ' without throwing.
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("26_2 - menu cargado ok")

    End Sub

    ''' <summary>
    ''' components is disposed only on an explicit Dispose, not from the finalizer, because other
    ''' managed objects may already be collected at that point.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If

        ' Any exception from the base Dispose is reported at Informacion severity and then
        ' swallowed, so closing the form never throws to the caller.
        Try
            MyBase.Dispose(disposing)

        Catch exc As Exception
            Aplicacion.ErrorHandler(exc.Message, Aplicacion.SeveridadError.Informacion)
        End Try

    End Sub

#End Region

    Private WithEvents ColNumeroDeTienda As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColNumeroDeCaja As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColMesa As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColFecha As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColCodigoDeVendedor As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColArticulosTipoImpuesto As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColPorImpuestos As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColPorRecargoImpuestos As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColImporteBase As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColImporteImpuestos As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColImporteRecargoImpuestos As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColImporteVenta As DevExpress.XtraGrid.Columns.GridColumn

#Region " Variables Locales "

    Private WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Private WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Private WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Private WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Private WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Private WithEvents StbFecha As DevExpress.XtraBars.BarStaticItem
    Private WithEvents StbLinUn As DevExpress.XtraBars.BarStaticItem
    Private WithEvents StbDatosVenta As DevExpress.XtraBars.BarStaticItem

    ' Creamos el menú de la aplicación
    Private WithEvents Mnu As New MenuAplicacion

    ' Variables para mostrar opciones de menu
    Private strForm As String = "frmVentas"

    Private strSeccionLayout As String = "frmVentas.GridVentas"

    ''' <summary>
    ''' This starts True, so the form counts as loading from construction onward until the flag is
    ''' cleared.
    ''' </summary>
    Private blnCargando As Boolean = True

    Private iCodigoUltimoVendedorPorLinea As Integer = 0 ' Último vendedor introducido en la línea del albarán

    Private bNoAplicarSignoEspecial As Boolean = False   ' Al hacer "Rellenar días ventas", no aplicar signos especiales

    Private sVisorInactivo As String = ""

    ' Nubes de botones de seleccion de familias y articulos

    Private bActivadoClickFamilias As Boolean = False
    Private bActivadoClickAcciones As Boolean = False
    Private bPopupDeFamilias As Boolean = False

    Private sHabSupAlt As String = ""  ' Para poder gestionar si la habilitación de supervisor es alternativa o no

    Private sAccionActual As String = ""

    Private bLogoCambiado As Boolean = False

    Private blnTicketImpreso As Boolean = False
    Private blnFacturaImpresa As Boolean = False

#End Region


#Region " GridVentas " ' Declaración, inicializar, eventos Grid

    Private WithEvents Grid As DevExpress.XtraGrid.GridControl
    Private WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView

    Private WithEvents ColContador As GridColumn
    Private WithEvents ColCodigoDeArticulo As GridColumn
    Private WithEvents ColDescripcion As GridColumn
    Private WithEvents ColPrecioVenta As GridColumn
    Private WithEvents ColPorDescuento As GridColumn
    Private WithEvents ColCantidadFacturada As GridColumn
    Private WithEvents ColImporte As GridColumn


#End Region 'GridVentas

#Region " Car/Desca/Anular albaranes y facturas "

    Private blnInsertandoLinea As Boolean = False
    Private bPromocionesGlobalesCalculadas As Boolean = False

    Private sClienteTarjeta As String = ""

    Private sTooltip1 As New DevExpress.Utils.SuperToolTip
    Private titleItem1 As New DevExpress.Utils.ToolTipTitleItem

    Private bMostradoError As Boolean = False

    Private sWHEREArticulos As String = ""   ' Añadido 7/4/2016 para sustituir los delimitadores ' por #

    Private sWHEREClientes As String = ""

#End Region ' Car/Desca/Anular albaranes y facturas 

#Region " CargarPedidoSB "


    Private sCargarPedidoSB As String = ""
    Private sMensajeScannerSerie As String = ""

#End Region

    Private bNoEnviaraVisor As Boolean = False

    Private blnRefrescando As Boolean = False

    Private bCambiadoDeTicketAFactura As Boolean = False

    Private bCobrarEncargoTotalmente As Boolean = False

    Private bValidadaLinea As Boolean = False

    Private sDocumentoCobrado As String = ""


#Region " Precios de costo y esAdministrador "

    Private bRecuperandoTicket As Boolean = False

#End Region ' Precios de costo y esAdministrador


End Class
