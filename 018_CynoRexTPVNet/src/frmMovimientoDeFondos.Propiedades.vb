' Exposes the funds-movement form's state through properties and adds two helpers: one sets up the
' customer button, one totals what the grid has collected. Values that must match the company's
' decimal places are rounded through Venta.RedondearDecimalesImporte. The number of decimals is
' read from the first row of Parametros.General.Empresa.dttEmpresa, so that table must already
' hold a row before either rounding path runs.
Imports Presentacion
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.Helpers
Imports CynoRex.Helpers.ControlesDeUsuario
Imports CynoRex.CommonModule
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.TPV.Net.Parametros.PantallaPrincipal.Acciones
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports TelviZa.Win.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars
Imports CynoRex.Exportar
Imports CynoRex.Exportar.Controlador
Imports CynoRex.Helpers.Traductor
Imports CynoRex.TPV.Net.Parametros.PantallaPrincipal
Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region

#Region "Propiedades"

    Public Property ImporteValesSeleccionados() As Double
        Get
            Return dblImporteValesSeleccionados
        End Get
        Set(ByVal value As Double)
            ' The value is rounded as it is stored, so the getter always returns an amount with
            ' the company's DecimalesImporte precision; with DecimalesImporte 2, an assigned
            ' 12.3456 is stored at two decimals.
            dblImporteValesSeleccionados = Venta.RedondearDecimalesImporte(value, CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
        End Set
    End Property

    Public Property TipoMovimientoDeFondos() As Constantes.TipoMovimientoDeFondos
        Get
            Return enmTipoMovimientoDeFondos
        End Get
        Set(ByVal value As Constantes.TipoMovimientoDeFondos)
            enmTipoMovimientoDeFondos = value
        End Set
    End Property

    Public Property RestoACobrar() As Double
        Get
            Return dRestoACobrar
        End Get
        Set(ByVal Value As Double)
            dRestoACobrar = Value
        End Set
    End Property

    Public Property CancelarEncargo() As String
        Get
            Return sEncargoACancelar
        End Get
        Set(ByVal Value As String)
            sEncargoACancelar = Value
        End Set
    End Property

    Public Property CobrarEncargoTotal() As Boolean
        Get
            Return blnCobrarEncargoTotal
        End Get
        Set(ByVal Value As Boolean)
            blnCobrarEncargoTotal = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The customer photo is shown only when both display flags are on and row 0 of dttCliente
    ''' holds an image; otherwise the button gets the generic icon, if images are enabled, plus the
    ''' text from Literales.BotonCliente. Row 0 must exist in both cases.
    ''' </summary>
    Private Sub MostrarImagenBotones(ByVal dttCliente As DataTable)

        If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoCliente = True _
        AndAlso Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen = True _
        AndAlso Not dttCliente.Rows(0)("Imagen") Is DBNull.Value _
        AndAlso Not dttCliente.Rows(0)("Imagen") Is Nothing Then
            Dim Bmap As Byte()
            Bmap = dttCliente.Rows(0)("Imagen")
            ' The Imagen column holds raw bytes, and they are turned into a Bitmap through a
            ' memory stream.
            Dim MStream As New MemoryStream(Bmap)
            BtCliente.ImageButton = New System.Drawing.Bitmap(MStream)
            ' Clearing the caption leaves the photo alone on the button.
            DirectCast(BtCliente, SimpleButton).Text = ""
        Else
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                BtCliente.ImageButton = Aplicacion.resImagenes.GetResource("General.Cliente.png")
            End If
            DirectCast(BtCliente, SimpleButton).Text = Helpers.Literales.BotonCliente(dttCliente)
        End If
    End Sub

    ''' <summary>
    ''' Sums ImporteDivisaOrigen over every data row and rounds only once at the end; rows 10.004
    ''' and 5.003 give 15.007, which is then rounded to DecimalesImporte. An empty grid yields 0.
    ''' </summary>
    Private Function CalcularTotalCobrado() As Double
        Dim dTotal As Double
        Dim iCont As Integer
        Dim ImporteCobrado As Double


        ImporteCobrado = 0

        For iCont = 0 To GridView.DataRowCount - 1
            ImporteCobrado = ImporteCobrado + GridView.GetRowCellValue(iCont, GridView.Columns("ImporteDivisaOrigen"))
        Next

        dTotal = Venta.RedondearDecimalesImporte(ImporteCobrado, CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

        Return dTotal
    End Function

End Class
