' Prepares the cash-movement form before it is shown and keeps its paid-amount label current.
' PreparaLayout picks the title, the buttons and the button-panel position from
' TipoMovimientoDeFondos and from configuration flags. PreparaGrid locks the grid view against
' user filtering, grouping, sorting, menus and column moves, shows only the document and amount
' columns, and sets up the amount editor. The company's DecimalesImporte value, read from the
' first row of dttEmpresa, sets the number format for the labels, the grid column and the editor
' mask. ActualizaImporteTotal later rewrites lbIImportes, which PreparaLayout first sets to zero.
Imports System.Resources
Imports Common.Win32
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.TPV.Net.Accesos
Imports CynoRex.TPV.Net.Constantes
Imports CynoRex.TPV.Net.Clases.CntadoMovimientoDeFondos
Imports TelviZa.Win.Controls

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Controles "

#End Region

#Region " Constructores y destructores "

#End Region

#Region " Declaraciones "


#End Region

#Region " Métodos privados "

    ' Preparar la pantalla antes de mostrar el cliente y el artículo
    Private Sub PreparaLayout()
        ' Only a positive configured height replaces the grid's row height; zero or a negative
        ' value keeps the view's own height.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GridView.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        End If

        ' The series button is hidden first, so only a customer delivery note with
        ' blnModificarSerieEnAlbaranes set shows it again.
        BtSerie.Visible = False
        ' Cobro is the only listed type that leaves BtRecibos as it is; any type not listed here
        ' keeps the form's title and button visibility unchanged.
        Select Case TipoMovimientoDeFondos
            Case Constantes.TipoMovimientoDeFondos.AlbaranCliente
                Me.Text = CadenaTraducida(Name, "FormText_AlbaranCliente", False)
                BtRecibos.Visible = False
                If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes Then
                    BtSerie.Visible = True
                End If

            Case Constantes.TipoMovimientoDeFondos.Cobro
                Me.Text = CadenaTraducida(Name, "FormText_Cobro", False)

            Case Constantes.TipoMovimientoDeFondos.Pago
                Me.Text = CadenaTraducida(Name, "FormText_Pago", False)
                BtRecibos.Visible = False

            Case Constantes.TipoMovimientoDeFondos.SalidaDeFondos
                Me.Text = CadenaTraducida(Name, "FormText_SalidaDeFondos", False)
                BtRecibos.Visible = False

        End Select

        lbIImportes.Text = Format(0, TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
        lbITot.Text = Format(0, TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
        lbTotal.Text = CadenaTraducida("Generico", "Total", False)
        lbImportes.Text = CadenaTraducida("Generico", "ACuenta", False)

        If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.AlbaranCliente Then
            lblDescripcion.Text = CadenaTraducida("Generico", "Observaciones", False)
        Else
            lblDescripcion.Text = CadenaTraducida(Name, "lblDescripcion", False)
        End If
        ' The editor's Tag gets the label text chosen just above, so this line must stay after
        ' that If.
        txtDescripcion.Tag = lblDescripcion.Text


        BtRecibos.Text = Parametros.Navegacion.strRecibos

        BtCancelar.Text = Parametros.Navegacion.strCancelar
        BtAceptar.Text = Parametros.Navegacion.strAceptar


        ' The customer button is shown for Cobro and AlbaranCliente, and for Pago only when the
        ' vouchers payment option is active.
        If Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro _
                OrElse Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.AlbaranCliente _
                OrElse (Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago AndAlso Parametros.Pagos.Configuracion.blnActivarFPVales) Then

            ' A customer other than the habitual one takes its button images from dttCliente;
            ' otherwise the habitual-customer table is used.
            If intIdCliente <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                MostrarImagenBotones(dttCliente)
            Else
                MostrarImagenBotones(Parametros.General.Configuracion.dttClienteHabitual)
            End If
            BtCliente.Visible = True
        Else
            BtCliente.Visible = False

        End If

        ' Si tiene imagen y el parámetro blnBarraMostrarImagen está activo cargamos las imágenes
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            ' Botones de Totales
            BtRecibos.ImageButton = Aplicacion.resImagenes.GetResource("General.Seleccionar.png")
            BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            BtSerie.ImageButton = Aplicacion.resImagenes.GetResource("General.Series.png")
        End If
        ' The panel is placed at 200, 100 or 0 depending on which buttons are visible. For
        ' example, an AlbaranCliente with series editing on hides Recibos but shows Cliente and
        ' Serie, so Serie moves to the Recibos position and the panel goes to 200.
        If BtRecibos.Visible Then
            PnlBotones.Top = 200
        ElseIf BtCliente.Visible Then
            If BtSerie.Visible Then
                BtSerie.Top = BtRecibos.Top
                PnlBotones.Top = 200
            Else
                PnlBotones.Top = 100
            End If

        Else
            PnlBotones.Top = 0
        End If
    End Sub



    ' Preparar el grid
    Private Sub PreparaGrid()
        Dim columna As GridColumn

        With GridView
            ' Opciones de comportamiento
            With .OptionsBehavior
                .KeepGroupExpandedOnSorting = False
                .SmartVertScrollBar = False
            End With

            ' Opciones de  personalización
            With .OptionsCustomization
                .AllowFilter = False
                .AllowGroup = False
                .AllowSort = False
            End With

            ' Opciones de menú desplegable
            With .OptionsMenu
                .EnableColumnMenu = False
                .EnableFooterMenu = False
                .EnableGroupPanelMenu = False
            End With

            ' Opciones de vista
            With .OptionsView
                .ShowIndicator = False
                .ShowDetailButtons = False
                .ShowFilterPanelMode = ShowFilterPanelMode.Never
                .ShowFooter = False
                .ShowGroupPanel = False
                .NewItemRowPosition = NewItemRowPosition.None
            End With

            ' Opciones de navegación
            With .OptionsNavigation

            End With

            ' A VisibleIndex of -1 hides the column but keeps its values, which
            ' ActualizaImporteTotal reads for ImporteDivisaOrigen.
            columna = .Columns("FormaDePago")
            With columna
                .VisibleIndex = -1
            End With

            columna = .Columns("DocumentoDePago")
            With columna
                .Caption = CadenaTraducida(Name, "Grid_Col_DocumentoDePago", False)
                .VisibleIndex = 0
                .Width = 300
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
            End With

            columna = .Columns("Importe")
            With columna
                .Caption = CadenaTraducida(Name, "Grid_Col_Importe", False)
                .DisplayFormat.FormatType = FormatType.Numeric
                ' The decimal count is added to the standard "n" format; a DecimalesImporte of 2
                ' gives "n2".
                .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
                TelviZa.Win.Helpers.Grid.SetColumnHAlignment(columna, HorzAlignment.Far)
                .VisibleIndex = 1
                .Width = 90
            End With

            columna = .Columns("FactorCambioDivisa")
            With columna
                .VisibleIndex = -1
            End With

            columna = .Columns("ImporteDivisaOrigen")
            With columna
                .VisibleIndex = -1
            End With
        End With

        With Me.txtImporte
            ' sólo importes positivos
            .AllowNegatives = False

            ' The editor mask uses the same decimal count as the grid column, so typed amounts
            ' match the displayed ones.
            .Mask.EditMask = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            ' All of the editor's built-in buttons are removed, so input comes only from typing or
            ' the touch keyboard.
            .Buttons.Clear()
        End With

        TelviZa.Win.Helpers.Grid.SetFont(GridView, GridSection.Header, Parametros.MovimientoDeFondos.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GridView, GridSection.Lines, Parametros.MovimientoDeFondos.Formulario.fntFuenteLineas)

        ' Column moving is turned off after the fonts are set, so the column order stays as set
        ' above.
        GridView.OptionsCustomization.AllowColumnMoving = False

    End Sub


    ''' <summary>
    ''' The total is the sum of the hidden ImporteDivisaOrigen column, not the visible Importe
    ''' column. For example, rows holding 10 and 5.5 give 15.5, which is formatted with the
    ''' company's decimals. With no rows the loop does not run and the label shows zero.
    ''' </summary>
    Private Sub ActualizaImporteTotal()
        Dim dblTotal As Double
        For i As Integer = 0 To GridView.DataRowCount - 1
            dblTotal = dblTotal + GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"))
        Next
        lbIImportes.Text = Format(dblTotal, TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
    End Sub

#End Region

End Class
