' Drives the split-bill payment form. On load it lays out the controls and loads the payment
' methods into the payment grid. It then copies each non-zero sale line into a source table shown
' in GCO, with an empty destination table in GCD, and writes an audit entry. The amount due is the
' sum of Importe over the destination view GVD. The change is what the payment grid has received
' minus that amount; it is kept in dblImporteCambio, shown on the form and copied to
' Venta.ImporteCambio. PreparaLayout must run before CargarFormasDePago, because ActualizaCambio
' shows the strCambio caption that PreparaLayout sets.
#Region " Imports "

Imports System
Imports System.Drawing
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.BLL

Imports TelviZa.Win.Controls

Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

#End Region

Partial Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Eventos Formulario "

    ''' <summary>
    ''' PosicionarControles sets the form back to the full bounds of its screen, so any resize snaps
    ''' back to full screen and every grid and panel is placed again.
    ''' </summary>
    Private Sub frmSepararCuentas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        PosicionarControles()

    End Sub

    ''' <summary>
    ''' The order matters: captions and grid columns come first, then payment methods, then the sale
    ''' lines, and only then the grid formatting that works on the bound columns.
    ''' </summary>
    Private Sub frmSepararCuentas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PreparaLayout()

        CargarFormasDePago()

        InitData()

        FormateaGrid()

        ' Both line grids are forced to build their views now, so later code that reads rows and
        ' columns finds them ready.
        GCO.ForceInitialize()
        GCD.ForceInitialize()

        ' Capturamos el identificador del ticket ya facturado.
        If Venta.sIdentificacionTicketFacturado <> "" OrElse (Venta.Cabecera.Rows(0).Item("FacturadoEnCaja") IsNot DBNull.Value AndAlso Venta.Cabecera.Rows(0).Item("FacturadoEnCaja") > 0 AndAlso Venta.Cabecera.Rows(0).Item("FacturadoEnCaja") <> Aplicacion.intNumeroDeCaja) Then
            ' This block runs when the sale already carries an invoiced-ticket label, or when
            ' FacturadoEnCaja holds a positive till number other than this till. A label is built
            ' here only in the second case.
            If Venta.sIdentificacionTicketFacturado = "" Then
                ' The label starts with " / ", then the till and document numbers. Mid(..., 1, 30)
                ' keeps at most the first 30 characters.
                sIdentificacionTicketFacturado = Mid(" / " & Aplicacion.CadenaTraducida("frmINI", "Caja") & ": " & Venta.Cabecera.Rows(0).Item("FacturadoEnCaja") & " " & Aplicacion.CadenaTraducida("Generico", "Ticket") & ": " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), 1, 30)
            Else
                sIdentificacionTicketFacturado = Venta.sIdentificacionTicketFacturado
            End If
        End If

        ' Capturamos la sección.
        MiSeccion = Venta.Cabecera.Rows(0).Item("SeccionId")

        ' Grabar en el diario de operaciones.
        Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Ticket").ToUpper, Aplicacion.CadenaTraducidaT("Generico", "SepararCuentas") & " " & MiMesaActual, Aplicacion.CadenaTraducidaT("Diseño", "Lineas") & ": " & dttOrigen.Rows.Count, Aplicacion.CadenaTraducidaT("Generico", "SepararCuentas"))

    End Sub

#End Region

#Region " Eventos Cobro "

    ''' <summary>
    ''' Fills the payment grid from a copy of the configured payment methods, so rows removed or
    ''' edited here leave the shared configuration untouched. It clears the amounts, focuses the
    ''' usual method and shows the sale total and change. blnAcarreoImporte is off while the cells
    ''' are being reset.
    ''' </summary>
    Private Sub CargarFormasDePago()

        Dim i As Integer

        ' Cargamos la lista de posibles formas de pago.
        dttFormasDePago = Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy

        ' Quitamos el crédito.
        If Parametros.FormasDePago.Configuracion.strCodigoCredito <> "" Then
            ' Only the first row with the credit code is removed. The loop must exit right after
            ' the removal, because the rows shift down while the upper bound was fixed when the
            ' loop began.
            For i = 0 To dttFormasDePago.Rows.Count - 1
                If dttFormasDePago.Rows(i).Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                    dttFormasDePago.Rows.Remove(dttFormasDePago.Rows(i))
                    Exit For
                End If
            Next
        End If

        ' Desactivamos el acarreo de importes.
        blnAcarreoImporte = False

        ' Negative amounts can be typed only when the sale total is negative. This overrides the
        ' AllowNegatives = False set in PreparaLayout.
        With txtImporte
            .Buttons.Clear()
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            If Venta.ImporteTotalVenta >= 0 Then .AllowNegatives = False Else .AllowNegatives = True
        End With
        GridCobro.DataSource = dttFormasDePago

        ' Every row except the payment-on-account row is set to zero, so that row keeps the amount
        ' it was loaded with.
        For i = 0 To GridView.DataRowCount - 1
            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) <> Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                GridView.SetRowCellValue(i, GridView.Columns("Importe"), 0)
                GridView.SetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"), 0)
            End If
        Next

        ' Establecemos como defecto la forma de pago habitual.
        For i = 0 To GridView.DataRowCount()
            ' The loop stops at the first row whose code is the usual payment method, and i is
            ' then used as the row handle to focus.
            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                Exit For
            End If
        Next

        ' Establecemos la línea que tenga la forma de pago como activa.
        GridView.FocusedRowHandle = i
        ' Focusing the Importe column puts typed amounts straight into the amount cell of that
        ' row.
        GridView.FocusedColumn = GridView.Columns("Importe")

        ' Establecemos el importe de la venta.
        lblImporteVenta.Text = Format(ImporteVenta, TelviZa.Helpers.[String].FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))

        ' Actualizamos el importe del cambio.
        ActualizaCambio()

        ' Reactivamos el acarreo de importes.
        blnAcarreoImporte = True

    End Sub

    ''' <summary>
    ''' Adds up Importe over every row of the destination view and rounds the sum to the company's
    ''' decimal places. For example, 3.333 + 1.111 with 2 decimals gives 4.44.
    ''' </summary>
    Private Function ImporteVenta() As Double
        Dim dblImporteVenta As Double = 0

        For i As Integer = 0 To GVD.DataRowCount - 1
            dblImporteVenta += GVD.GetRowCellValue(i, "Importe")
        Next

        Return Math.Round(dblImporteVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

    End Function

    ''' <summary>
    ''' Gives the amount actually applied: all that was received minus the change. For example, 50
    ''' received with 7.5 change gives 42.5. It relies on dblImporteCambio having been set by
    ''' ActualizaCambio.
    ''' </summary>
    Private Function CalcularTotalRepartido() As Double
        Dim dblTotalRepartido As Double = 0

        For i As Integer = 0 To GridView.DataRowCount - 1
            dblTotalRepartido += GridView.GetRowCellValue(i, "ImporteDivisaOrigen")
        Next

        Return Math.Round(dblTotalRepartido - dblImporteCambio, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

    End Function

    ''' <summary>
    ''' Works out the change as the rounded total received minus the amount due, then colours and
    ''' labels it. For example, with 42.5 due and 50 received the change is 7.5: it gets the
    ''' positive colour and the change caption.
    ''' </summary>
    Private Sub ActualizaCambio()

        dblImporteCambio = 0

        ' Sumamos todo lo recibido.
        For i As Integer = 0 To GridView.DataRowCount - 1
            dblImporteCambio += GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"))
        Next

        dblImporteCambio = Math.Round(dblImporteCambio, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

        ' The sign of the amount due decides which sign counts as change to hand back. For a
        ' refund of -10, receiving -15 gives -5, which is below zero, so it is shown as change
        ' with the positive colour. Receiving -10 gives 0, which takes the else branch: negative
        ' colour and no caption.
        If ImporteVenta() >= 0 Then
            dblImporteCambio -= ImporteVenta()

            ' Hacemos los cálculos normales.
            If dblImporteCambio >= 0 Then
                lblImporteCambio.ForeColor = clrCambioPositivo
                lblCambio.Text = strCambio
            Else
                lblImporteCambio.ForeColor = clrCambioNegativo
                lblCambio.Text = ""
            End If
        Else
            dblImporteCambio -= ImporteVenta()

            ' Hacemos los cálculos normales.
            If dblImporteCambio < 0 Then
                lblImporteCambio.ForeColor = clrCambioPositivo
                lblCambio.Text = strCambio
            Else
                lblImporteCambio.ForeColor = clrCambioNegativo
                lblCambio.Text = ""
            End If
        End If

        lblImporteCambio.Text = Format(dblImporteCambio, TelviZa.Helpers.[String].FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))

        ' The change is stored on the sale formatted with the same decimal places as the label.
        Venta.ImporteCambio = Format(dblImporteCambio, TelviZa.Helpers.[String].FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))

    End Sub

#End Region


#Region " Carga datos formulario "

    ''' <summary>
    ''' Builds the two line tables with matching columns and loads the source table from the sale
    ''' lines. The destination table also has a Proporcional column. It binds both tables to their
    ''' grids and reads the table and the number of diners from the sale header.
    ''' </summary>
    Private Sub InitData()

        Try
            ' Creamos el datatable.
            Dim keyColumns(1) As DataColumn
            Dim keyValues(0) As Object
            dttOrigen = New DataTable
            dttDestino = New DataTable

            With dttOrigen
                .Columns.Add("CodigoDeArticulo", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("CantidadFacturada", GetType(Double))
                .Columns.Add("PrecioVenta", GetType(Double))
                .Columns.Add("Importe", GetType(Double))
                .Columns.Add("Contador", GetType(Int64))
                .Columns.Add("PorDescuento", GetType(Double))

                ' Ahora creamos el array donde se almacenan las columnas que forman la clave de identificación de cada Row.
                keyColumns(0) = .Columns("Contador")
                .PrimaryKey = keyColumns
            End With

            ' The destination table mirrors the source columns and adds Proporcional, which the
            ' source table does not have.
            With dttDestino
                .Columns.Add("CodigoDeArticulo", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("CantidadFacturada", GetType(Double))
                .Columns.Add("PrecioVenta", GetType(Double))
                .Columns.Add("Importe", GetType(Double))
                .Columns.Add("Contador", GetType(Int64))
                .Columns.Add("Proporcional", GetType(String))
                .Columns.Add("PorDescuento", GetType(Double))

                ' Ahora creamos el array donde se almacenan las columnas que forman la clave de identificación de cada Row.
                keyColumns(0) = .Columns("Contador")
                .PrimaryKey = keyColumns
            End With

            ' Añadimos una línea desde dttVentas.
            Dim dttRow As DataRow
            ' Lines whose Importe is zero are skipped, so only lines with an amount can be moved
            ' between the grids. Each Importe is rounded to the company's decimal places as it is
            ' copied.
            For i As Integer = 0 To Venta.Lineas.Rows.Count - 1
                If Venta.Lineas.Rows(i).Item("Importe") <> 0 Then
                    dttRow = dttOrigen.NewRow()
                    dttRow.Item("CodigoDeArticulo") = Venta.Lineas.Rows(i).Item("CodigoDeArticulo")
                    dttRow.Item("Descripcion") = Venta.Lineas.Rows(i).Item("Descripcion")
                    dttRow.Item("CantidadFacturada") = Venta.Lineas.Rows(i).Item("CantidadFacturada")
                    dttRow.Item("PrecioVenta") = Venta.Lineas.Rows(i).Item("PrecioVenta")
                    dttRow.Item("Importe") = Math.Round(Venta.Lineas.Rows(i).Item("Importe"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    dttRow.Item("Contador") = Venta.Lineas.Rows(i).Item("Contador")
                    dttRow.Item("PorDescuento") = Venta.Lineas.Rows(i).Item("PorDescuento")
                    dttOrigen.Rows.Add(dttRow)
                End If
            Next

            GCO.DataSource = dttOrigen
            GCD.DataSource = dttDestino

            ' The number of diners is taken from the header Capacidad only when the sale is not
            ' proportional, and it is never set below 1. For example, a Capacidad of 0 gives 1.
            MiMesaActual = Venta.Cabecera.Rows(0).Item("Mesa")
            If bVentaProporcional = False Then
                SEComensales.Value = IIf(Venta.Cabecera.Rows(0).Item("Capacidad") > 0, Venta.Cabecera.Rows(0).Item("Capacidad"), 1)
            End If
        Catch ex As Exception
            ' The error is logged with the number of sale lines. The form then carries on with
            ' whatever tables and bindings were built before the failure.
            Aplicacion.GuardarError("Error InitData, lineas venta: " & Venta.Lineas.Rows.Count & " -> " & ex.Message, ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Sets translated captions, images, grid column formats and fonts, then places the controls.
    ''' It also stores strCambio, the caption ActualizaCambio shows when there is change to give.
    ''' </summary>
    Private Sub PreparaLayout()

        With Me
            ' Parámetros generales del formulario.
            Me.Text = Aplicacion.CadenaTraducida("Generico", "SepararCuentas") & "  " & Aplicacion.CadenaTraducida("frmSeleccionMesa", "Grid_Col_Mesa", True) & ": " & Venta.Cabecera.Rows(0).Item("Mesa") & " " & Parametros.SeleccionMesa.Formulario.sLiteralSala & "  " & Aplicacion.Seccion.ToUpper
            BtSalir.Text = Parametros.Navegacion.strSalir
            BtCobrar.Text = Aplicacion.CadenaTraducida("Accion", "OcultoCobrar")
            lbComensales.Text = Aplicacion.CadenaTraducida("Generico", "Comensales")
            RBM.Text = Aplicacion.CadenaTraducida("Generico", "Manual")
            RBP.Text = Aplicacion.CadenaTraducida("Generico", "Proporcional")
            BtMenos.Text = ""
            btMas.Text = ""


            ' The Cobrar and Salir buttons get images only when the action bar is configured to
            ' show them. The arrow buttons always get theirs.
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen = True Then
                .BtCobrar.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoCobrar.png")
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            End If
            .BtMenos.ImageButton = Aplicacion.resImagenes.GetResource("General.Previo.png")
            .btMas.ImageButton = Aplicacion.resImagenes.GetResource("General.Next.png")

            lblImporte.Text = Aplicacion.CadenaTraducida("frmCobrar", "lblImporte")
            strCambio = Aplicacion.CadenaTraducida("frmCobrar", "lblCambio")
            lblCambio.Text = strCambio
            STD.Text = Aplicacion.CadenaTraducida("Generico", "SeleccionarTodo")
            STO.Text = Aplicacion.CadenaTraducida("Generico", "SeleccionarTodo")
        End With


        ' A VisibleIndex of -1 hides the payment-method code column. Its values are still read by
        ' column name in CargarFormasDePago.
        Dim gcForma As GridColumn = GridView.Columns.ColumnByName("ColFormaDePago")
        With gcForma
            .VisibleIndex = -1
        End With

        Dim gcDocPag As GridColumn = GridView.Columns.ColumnByName("ColDocumentoDePago")
        With gcDocPag
            .Caption = Aplicacion.CadenaTraducida("frmCobrar", "Grid_Col_DocumentoDePago")
            .Width = 300
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With

        Dim gcImporte As GridColumn = GridView.Columns.ColumnByName("ColImporte")
        With gcImporte
            .Caption = Aplicacion.CadenaTraducida("frmCobrar", "Grid_Col_Importe")
            .AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
            .DisplayFormat.FormatType = FormatType.Numeric
            ' The display format is "n" followed by the company's decimal places, for example "n2"
            ' for two decimals.
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            .SetColumnHAlignment(HorzAlignment.Far)
            .Width = 90
        End With

        With txtImporte
            .AllowNegatives = False
            .Mask.EditMask = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .Buttons.Clear()
        End With


        ' Configuramos las fuentes.
        GridView.SetFont(0, Parametros.Cobros.Formulario.fntFuenteCabecera)
        GridView.SetFont(1, Parametros.Cobros.Formulario.fntFuenteLineas)

        ' The payment grid is built here, after its fonts are set and before CargarFormasDePago
        ' binds its data.
        GridCobro.ForceInitialize()

        GVO.SetFont(1, Parametros.PedidoCliente.Formulario.fntFuenteLineas)
        GVD.SetFont(1, Parametros.PedidoCliente.Formulario.fntFuenteLineas)

        GCO.ForceInitialize()
        GCD.ForceInitialize()

        GridView.OptionsCustomization.AllowColumnMoving = False

        ' Posicionamos los controles.
        PosicionarControles()

    End Sub

    ''' <summary>
    ''' Stretches the form over its whole screen and places the two line grids side by side, with
    ''' the arrow buttons between them. The line grids take 60% of the free height and the payment
    ''' grid 40%. For example, on a 1920×1080 screen with btMas 60 wide, intAncho is 1820 and each
    ''' line grid is 910 wide.
    ''' </summary>
    Private Sub PosicionarControles()

        Me.Width = Screen.GetBounds(Me).Width
        Me.Height = Screen.GetBounds(Me).Height
        Me.Top = 0
        Me.Left = 0

        GCO.Top = 8
        GCO.Left = 8

        GCD.Top = GCO.Top

        Dim intAncho As Integer = Me.Width - btMas.Width() - 40
        Dim intAlto As Integer = Me.Height - STO.Height - PnCobro.Height - 80

        ' Int truncates the result. For example, with intAlto at 870 the line grids get 522 pixels
        ' and the payment grid gets 348.
        Dim intAlt1 As Integer = Int(intAlto / 100 * 60)
        Dim intAncho1 As Integer = Int(intAncho / 2)

        GCO.Width = intAncho1
        GCD.Width = intAncho1

        GCO.Height = intAlt1
        GCD.Height = GCO.Height

        GridCobro.Height = Int(intAlto / 100 * 40)

        CDescripcionO.BestFit()
        CCantidadO.BestFit()
        CImporteO.BestFit()

        ' The destination columns copy the widths of the best-fitted source columns, so the two
        ' grids line up.
        GridColumn2.Width = CDescripcionO.Width
        GridColumn3.Width = CCantidadO.Width
        GridColumn5.Width = CImporteO.Width

        ColDocumentoDePago.BestFit()
        ColImporte.BestFit()

        ' btMas is placed from the width of GCO, so GCD can only be placed after both are set.
        btMas.Left = GCO.Left + GCO.Width + 5
        BtMenos.Left = btMas.Left
        GCD.Left = btMas.Left + btMas.Width + 5

        STO.Top = GCO.Top + GCO.Height
        STD.Top = STO.Top
        STO.Width = GCO.Width
        STD.Width = GCD.Width
        STD.Left = GCD.Left
        GridCobro.Top = (STO.Top + STO.Height) + 20
        ' The payment grid sits just to the right of the options panel, and that panel is moved to
        ' the same top edge.
        GridCobro.Left = PnOpciones.Left + PnOpciones.Width + 5
        PnOpciones.Top = GridCobro.Top

        PnCobro.Top = GridCobro.Top + GridCobro.Height + 5
        PnCobro.Left = GridCobro.Left

        PnBotones.Top = GridCobro.Top
        ' The buttons panel is aligned to the right edge of GCD plus 10 pixels, and it is tall
        ' enough to span both the payment grid and the payment panel.
        PnBotones.Left = GCD.Left + GCD.Width - PnBotones.Width + 10
        PnBotones.Height = GridCobro.Height + PnCobro.Height + 5

        GridCobro.Width = Me.Width - GridCobro.Left - PnBotones.Width - 20
        PnCobro.Width = GridCobro.Width

        ' The exit button is pinned 2 pixels above the bottom of the buttons panel.
        BtSalir.Top = PnBotones.Height - BtSalir.Height - 2

        ' Both amount labels are right-aligned 10 pixels in from the payment panel's right edge.
        lblImporteVenta.Left = PnCobro.Width - lblImporteVenta.Width - 10
        lblImporteCambio.Left = lblImporteVenta.Left

    End Sub

#End Region

End Class
