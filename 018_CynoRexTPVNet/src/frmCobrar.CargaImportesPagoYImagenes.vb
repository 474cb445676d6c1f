' Builds the sale's payment lines from the payment grid, and sets the images on the customer and
' seller buttons. CargaImportesPago clears Venta.ImportesDePago and the sale's payment flags. It
' scans the grid once for an on-account delivery row, then walks the grid rows to copy their
' amounts, deduct the pending change from the cash or on-account row, and add the delivery
' difference there. It then adds a received-voucher row when voucher payments are being cancelled,
' calls CancelarRecibosVale, and adds a negative emitted-voucher row for leftover change when
' DevolverRestoEnVale is set. MostrarImagenBotones decodes a stored photo for the requested button
' and falls back to a resource icon with a text label.
#Region " Imports  "

Imports System.Math
Imports TelviZa.Win.Controls
Imports TelviZa.Comun.Functions
Imports System.Data.SqlClient
Imports CynoRex.Helpers.Zen
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Cobros
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.My.Resources

#End Region

Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones "
#End Region

    Private Sub CargaImportesPago()

        Dim drNew As DataRow
        Dim dbFColCalculada, dbFColOrigen As Double
        Dim dbDescuadre As Double = 0
        Dim dbDescuadreDivisaOrigen As Double = 0
        Dim dbFactorCambioDivOrigen As Double
        Dim strFormaACuenta As String = ""

        ' The lines are rebuilt completely on every call, so the reset must come first;
        ' ImporteCambioVales starts at the full change and is used up by the cash rows below.
        Call Venta.ImportesDePago.Rows.Clear()
        Venta.ImporteCambioVales = Venta.ImporteCambio
        Venta.ImporteACredito = 0
        Venta.ImporteVales = 0
        Venta.ValeEmitido = False
        Venta.ACredito = False
        Venta.ValeRecibido = False

        ' Comprobar si el descuadre se debe a un pago a una cuenta
        For i As Integer = 0 To GridView.DataRowCount - 1
            ' Because of Exit For, only the first on-account delivery row is read; its amounts
            ' become the difference added later, and they stay 0 when no such row exists.
            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                dbDescuadre = Math.Round(IIf(GridView.GetRowCellValue(i, "Importe") Is DBNull.Value, 0, GridView.GetRowCellValue(i, GridView.Columns("Importe"))), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                dbDescuadreDivisaOrigen = Math.Round(IIf(GridView.GetRowCellValue(i, "ImporteDivisaOrigen") Is DBNull.Value, 0, GridView.GetRowCellValue(i, "ImporteDivisaOrigen")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                ' An on-account form is chosen only when the delivery equals the whole sale total
                ' in origin currency and exactly one on-account form is configured; otherwise
                ' strFormaACuenta stays empty and the habitual form takes the difference.
                If dbDescuadreDivisaOrigen = Venta.ImporteTotalVenta AndAlso _
                 Not dttFormasPagoACuenta Is Nothing AndAlso dttFormasPagoACuenta.Rows.Count = 1 Then
                    strFormaACuenta = dttFormasPagoACuenta.Rows(0)("FormaDePago")
                End If
                Exit For
            End If
        Next

        For i As Integer = 0 To GridView.DataRowCount - 1

            Dim strFormaDePago As String

            strFormaDePago = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago"))
            ' Null cells count as 0, and both amounts are rounded to DecimalesImporte before any
            ' comparison.
            dbFColCalculada = Math.Round(IIf(GridView.GetRowCellValue(i, "Importe") Is DBNull.Value, 0, GridView.GetRowCellValue(i, "Importe")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            dbFColOrigen = Math.Round(IIf(GridView.GetRowCellValue(i, "ImporteDivisaOrigen") Is DBNull.Value, 0, GridView.GetRowCellValue(i, "ImporteDivisaOrigen")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strCodigoCredito Then
                ' This is assigned, not summed, so with several credit rows only the last row's
                ' amount remains.
                Venta.ImporteACredito = dbFColOrigen
            End If

            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strCodigoValeEmitido _
             OrElse GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strCodigoValeRecibido Then
                Venta.ImporteVales += dbFColOrigen
            End If

            ' Zero-amount rows are skipped, except the row that must carry a non-zero delivery
            ' difference: the habitual form when no on-account form was chosen, or else the chosen
            ' on-account form.
            If dbFColOrigen = 0 AndAlso Not (strFormaACuenta = "" AndAlso strFormaDePago = FormasDePago.Configuracion.strFormaDePagoHabitual AndAlso dbDescuadre <> 0) Then

                If strFormaACuenta <> "" AndAlso strFormaDePago = strFormaACuenta AndAlso dbDescuadre <> 0 Then
                    'OK
                Else
                    'Forma de Pago que no nos interesa salvar porque no es válida para pagos y cambios
                    Continue For
                End If

            End If

            drNew = Venta.ImportesDePago.NewRow
            drNew("FormaDePago") = strFormaDePago
            drNew("DocumentoDePago") = GridView.GetRowCellValue(i, GridView.Columns("DocumentoDePago"))
            drNew("ImporteDivisaOrigen") = dbFColOrigen
            ' The grid amounts are stored unchanged here; the amounts after change and difference
            ' go to ImporteDivOrigenNuevo and ImporteNuevo.
            drNew("Importe") = dbFColCalculada


            ' Si el descuadre existe y si es efectivo o la forma de pago a cuenta 
            If ((strFormaDePago = FormasDePago.Configuracion.strFormaDePagoHabitual) OrElse (strFormaDePago = strFormaACuenta)) Then

                ' Change is deducted in origin currency. With change 20 and a cash row of 10, the
                ' change drops to 10 and the row becomes 0. With change 5 and a row of 50, the row
                ' becomes 45, its company amount becomes 45 divided by FactorCambioDivisa, and the
                ' change becomes 0.
                If Venta.ImporteCambioVales >= Abs(dbFColOrigen) Then
                    Venta.ImporteCambioVales -= dbFColOrigen
                    dbFColOrigen = 0
                    dbFColCalculada = 0
                Else
                    dbFColOrigen = dbFColOrigen - Venta.ImporteCambioVales
                    dbFColCalculada = Math.Round(dbFColOrigen / GridView.GetRowCellValue(i, GridView.Columns("FactorCambioDivisa")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                    Venta.ImporteCambioVales = 0
                End If
                ' This factor is kept after the loop, so the emitted-voucher row uses the factor
                ' of the last cash or on-account row that was processed.
                dbFactorCambioDivOrigen = GridView.GetRowCellValue(i, GridView.Columns("FactorCambioDivisa"))

                ' The difference is added after the change is deducted, and it is added to every
                ' row that reaches this branch.
                dbFColOrigen += dbDescuadreDivisaOrigen
                dbFColCalculada += dbDescuadre

            End If

            drNew("ImporteDivOrigenNuevo") = dbFColOrigen
            drNew("ImporteNuevo") = dbFColCalculada

            Venta.ImportesDePago.Rows.Add(drNew)

            ' These flags are set only for rows that passed the zero-amount filter.
            If FormasDePago.Configuracion.strCodigoValeEmitido = strFormaDePago Then
                'Damos valor al estado de vale emitido
                Venta.ValeEmitido = True
            End If

            If FormasDePago.Configuracion.strCodigoCredito = strFormaDePago Then Venta.ACredito = True 'Estado de venta

            If FormasDePago.Configuracion.strCodigoValeRecibido = strFormaDePago Then Venta.ValeRecibido = True 'Colocamos estado de vale recibido

        Next

        Venta.CancelandoValesPagos = False
        ' ImporteValesPagos replaces whatever ImporteVales summed from the grid, and the new row
        ' carries the same rounded amount in all four amount columns, with no currency conversion.
        If Me.CancelandoValesPagos AndAlso Me.ImporteValesPagos <> 0 Then

            Venta.ImporteVales = Me.ImporteValesPagos
            Venta.CancelandoValesPagos = True

            drNew = Venta.ImportesDePago.NewRow
            drNew("FormaDePago") = FormasDePago.Configuracion.strCodigoValeRecibido
            drNew("DocumentoDePago") = FormasDePago.Configuracion.strDescripcionValeRecibido
            drNew("Importe") = Venta.RedondearDecimalesImporte(Me.ImporteValesPagos, CType(General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"), Integer))
            drNew("ImporteDivisaOrigen") = drNew("Importe")
            drNew("ImporteDivOrigenNuevo") = drNew("ImporteDivisaOrigen")
            drNew("ImporteNuevo") = drNew("Importe")
            Venta.ImportesDePago.Rows.Add(drNew)
            Venta.ValeRecibido = True

        End If

        ' This runs after the received-voucher row is added and before the leftover change is
        ' rounded and written as a voucher.
        Me.CancelarRecibosVale()

        ' Añade la línea del cambio
        If Venta.ImporteCambioVales <> 0 Then
            ' Rounding here means a remainder smaller than the company's precision becomes 0 and
            ' creates no voucher row.
            Venta.ImporteCambioVales = Venta.RedondearDecimalesImporte(Venta.ImporteCambioVales, General.Empresa.intDecimalesImporte)
        End If
        If Venta.ImporteCambioVales <> 0 AndAlso Me.DevolverRestoEnVale Then
            drNew = Venta.ImportesDePago.NewRow
            drNew("FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido
            drNew("DocumentoDePago") = FormasDePago.Configuracion.strDescripcionValeEmitido
            ' The amounts are stored negated; the company-currency columns divide the change by
            ' dbFactorCambioDivOrigen and then round.
            drNew("ImporteDivisaOrigen") = Venta.ImporteCambioVales * -1
            drNew("Importe") = Math.Round(Venta.ImporteCambioVales / dbFactorCambioDivOrigen, General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) * -1
            drNew("ImporteDivOrigenNuevo") = Venta.ImporteCambioVales * -1
            drNew("ImporteNuevo") = Math.Round(Venta.ImporteCambioVales / dbFactorCambioDivOrigen, General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) * -1
            Venta.ImportesDePago.Rows.Add(drNew)
            Venta.ValeEmitido = True 'Estado de venta

        End If

    End Sub
#Region " Barras Imagenes "

    ''' <summary>
    ''' Only "CLIENTE" and "VENDEDOR" are handled; any other value leaves both buttons unchanged.
    ''' </summary>
    Private Sub MostrarImagenBotones(ByVal sTipo As String)

        Select Case sTipo

            Case "CLIENTE"

                ' Rows(0) requires the customer table to hold at least one row; the photo is used
                ' only when both options are on and the image is non-null.
                If PantallaPrincipal.Acciones.blnMostrarFotoCliente AndAlso PantallaPrincipal.Acciones.blnBarraMostrarImagen _
                   AndAlso Not Venta.Cliente.Rows(0)("Imagen") Is DBNull.Value _
                   AndAlso Not Venta.Cliente.Rows(0)("Imagen") Is Nothing Then

                    Try
                        ' Any failure while casting or decoding the bytes falls back to the
                        ' generic icon and the text label, the same result as when no photo is
                        ' shown.
                        Dim Binary As Byte() = CType(Venta.Cliente.Rows(0)("Imagen"), Byte())
                        Dim lBinaryStream As New System.IO.MemoryStream(Binary)
                        BtCliente.ImageButton = New Bitmap(lBinaryStream)
                        BtCliente.Text = ""
                    Catch ex As Exception
                        BtCliente.ImageButton = Aplicacion.resImagenes.GetResource("General.Cliente.png")
                        BtCliente.Text = BotonCliente(Venta.Cliente)
                    End Try

                Else

                    ' When bar images are off, the button keeps its current image and only its
                    ' text is refreshed.
                    If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then BtCliente.ImageButton = Aplicacion.resImagenes.GetResource("General.Cliente.png")
                    BtCliente.Text = BotonCliente(Venta.Cliente)

                End If

            Case "VENDEDOR"

                If PantallaPrincipal.Acciones.blnMostrarFotoVendedor AndAlso PantallaPrincipal.Acciones.blnBarraMostrarImagen _
                   AndAlso Not Venta.Vendedor.Rows(0)("Imagen") Is DBNull.Value _
                   AndAlso Not Venta.Vendedor.Rows(0)("Imagen") Is Nothing Then

                    Try
                        Dim Binary As Byte() = CType(Venta.Vendedor.Rows(0)("Imagen"), Byte())
                        Dim lBinaryStream As New System.IO.MemoryStream(Binary)
                        BtVendedor.ImageButton = New Bitmap(lBinaryStream)
                        BtVendedor.Text = ""
                    Catch ex As Exception
                        ' The "RES" sector uses the waiter icon instead of the seller icon, both
                        ' here and in the default branch below.
                        If General.Configuracion.strSector = "RES" Then
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                        Else
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("General.Vendedor.png")
                        End If
                        BtVendedor.Text = Helpers.Literales.BotonVendedor(Venta.Vendedor)
                    End Try

                Else

                    If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                        If General.Configuracion.strSector = "RES" Then
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                        Else
                            BtVendedor.ImageButton = Aplicacion.resImagenes.GetResource("General.Vendedor.png")
                        End If
                    End If

                    BtVendedor.Text = Helpers.Literales.BotonVendedor(Venta.Vendedor)

                End If
        End Select
    End Sub

#End Region
End Class
