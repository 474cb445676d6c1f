' Builds a customer invoice (header plus one detail line per sale line) from the sale held in
' Venta. It picks the invoice series and number, collapses a discount shared by every line into a
' header discount, and copies the three tax brackets of Venta.Impuestos into base, rate, quota and
' surcharge amounts, each also multiplied into Divisa1. It then either runs INSERT statements
' through VGSQL or, when web services and the store's OnlineFacturasAlbaranes are both on, adds
' rows to two in-memory tables handed back in dsFactura. The header goes first because a
' duplicate-key retry there can change lNumeroFactura, and every detail line reuses that number.
' Returns False when a failure is caught.
Imports CynoRex.TPV.Net.BBDD
Imports System.Data.SqlClient

Namespace Helpers.DAL
    Partial Public Class Rutinas

#Region "Ventas"


        ''' <summary>
        ''' Genera la factura del cliente (cabecera y lineas) a partir de la venta actual
        ''' </summary>
        Public Shared Function LlenaFacturaClienteDesdeVenta(ByRef dsFactura As DataSet, ByRef lNumeroFactura As Long, Optional ByVal bGrabar As Boolean = True, Optional ByVal Transaccion As SqlClient.SqlTransaction = Nothing) As Boolean

            ' Holds the header INSERT first, then is rebuilt from scratch for each detail line
            ' inside the loop.
            Dim strSQL As String = ""
            ' Function result. It stays True unless the header insert fails with a non-duplicate
            ' error or the outer Catch runs.
            Dim bln As Boolean = True

            'VARIABLES PARA GUARDAR LOS DATOS DE LOS IMPUESTOS APLICABLES
            Dim dblImpBI1, dblImpBI1a, dblImpBI2, dblImpBI2a, dblImpBI3, dblImpBI3a As Double
            ' Tax quotas per bracket. The "a" variants are the same amount multiplied by
            ' Aplicacion.dblFactorCambioDeDivisaADivisa1, the Divisa1 counterpart of each column.
            Dim dblImpCuota1, dblImpCuota1a, dblImpCuota2, dblImpCuota2a, dblImpCuota3, dblImpCuota3a As Double
            ' Equivalence surcharge amounts per bracket. They stay zero unless the client row has
            ' RecargoEnElIva set.
            Dim dblImpRec1, dblImpRec1a, dblImpRec2, dblImpRec2a, dblImpRec3, dblImpRec3a As Double
            ' VAT rate per bracket. It is forced to zero when the client is exempt or the bracket
            ' base is zero.
            Dim dblIvaPorcentajeTipoImpuesto1, dblIvaPorcentajeTipoImpuesto2, dblIvaPorcentajeTipoImpuesto3 As Double
            ' Surcharge rate per bracket, taken from the RecargoEquivalencia column of the
            ' matching Venta.Impuestos row.
            Dim dblIvaPorcentajeRecargoImpuesto1, dblIvaPorcentajeRecargoImpuesto2, dblIvaPorcentajeRecargoImpuesto3 As Double
            ' dblImpr2 is the header discount amount and dblImprA2 its Divisa1 value.
            ' dblFactorDeCambio is only what gets stored in the FactorCambio column.
            Dim dblImpr2, dblImprA2, dblFactorDeCambio As Double
            Dim i As Integer
            ' strFormaPago comes from the single payment when there is exactly one, otherwise from
            ' the client or the configured default.
            Dim strDivisa1, strFormaPago As String
            Dim strObservaciones As String = ""
            ' Stays empty unless the sale came from an order whose Portes value is not null. An
            ' empty string is written as N'' rather than null.
            Dim strPortes As String = ""
            ' Stays 0 unless the originating order supplies ImportePortes.
            Dim dblImportePortes As Double = 0
            ' Looked up per line from Articulos. An article with a null Modelo yields an empty
            ' string through the CASE expression.
            Dim strModelo As String

            ' Reused for the header row and then for every detail row in the web-service branch.
            Dim fila As DataRow

            Dim dttCabecera As DataTable
            Dim dttDetalle As DataTable

            dttCabecera = New DataTable
            dttDetalle = New DataTable

            'CABECERA DE FACTURA
            dttCabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM FacturasClientes WHERE Posicion=-1", False, True)
            ' The table name identifies the header table inside the returned dsFactura. Its
            ' columns must match the names assigned through fila(...) in the web-service branch.
            dttCabecera.TableName = "CabeceraFactura"

            ' Same approach for the detail table. It is filled only when rows are built in memory
            ' instead of inserted.
            dttDetalle = VGSQL.ExecuteSQL2DT("SELECT * FROM DetalleFacturaCliente WHERE Contador=-1", False, True)
            dttDetalle.TableName = "DetalleFactura"

            ' Any exception in this block (missing rows, bad casts, SQL errors outside the inner
            ' Try) ends in the outer Catch, which shows a message box, logs the error and returns
            ' False.
            Try
                'RECOGEMOS EL PORCENTAJE DE DESCUENTO DE LA VENTA
                Dim dblPorcentajeDescVenta As Double
                ' The first line's discount is the candidate for a header-wide discount. If
                ' Venta.Lineas has no rows this indexing throws and the function returns False
                ' through the outer Catch.
                dblPorcentajeDescVenta = Venta.Lineas.Rows(0)("PorDescuento")

                ' Keeps the candidate only if every line carries the same PorDescuento. Example:
                ' lines at 10, 10, 10 keep 10; lines at 10, 10, 5 drop to 0 on the third line and
                ' stop scanning.
                For n As Integer = 1 To Venta.Lineas.Rows.Count - 1
                    If dblPorcentajeDescVenta <> Venta.Lineas.Rows(n)("PorDescuento") Then
                        'No hay descuento o es distinto para alguna linea
                        dblPorcentajeDescVenta = 0
                        Exit For
                    End If
                Next
                'Comprobacion de seguridad
                If dblPorcentajeDescVenta > 0 Then
                    ' A shared line discount is promoted to the header only when it equals the
                    ' client's Descuento1. For example, lines all at 10 with a client at 5 give 0,
                    ' and the discount then stays expressed per line.
                    If Venta.Cliente.Rows(0)("Descuento1") <> dblPorcentajeDescVenta Then
                        'El cliente no tiene descuento o tiene uno distinto. No aplicamos dto. a la factura
                        dblPorcentajeDescVenta = 0
                    End If
                End If

                'Portes del pedido de origen
                If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Not Venta.CabeceraPed Is Nothing Then
                    ' Freight data is copied only when the sale's origin type is "PC" and an order
                    ' header is loaded. Null columns leave the defaults set above.
                    If Venta.CabeceraPed.Rows(0)("Portes") IsNot DBNull.Value Then strPortes = Venta.CabeceraPed.Rows(0)("Portes")
                    ' A null ImportePortes leaves dblImportePortes at 0, which is then written as
                    ' a numeric literal.
                    If Venta.CabeceraPed.Rows(0)("ImportePortes") IsNot DBNull.Value Then dblImportePortes = Venta.CabeceraPed.Rows(0)("ImportePortes")
                End If

                ' Series priority: the order's series (if inheriting is enabled), then the sale's
                ' own SerieDocumento, then the store's default SerieFacturas.
                Dim strSerieFactura As String
                'Gestion del caso de que la venta sea de un pedido
                If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Not Venta.CabeceraPed Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Impresion.Ticket.blnHeredarSeriePedido = True Then
                    ' Inherits the order's Serie only when the origin is "PC", an order header
                    ' exists and blnHeredarSeriePedido is set.
                    strSerieFactura = Venta.CabeceraPed.Rows(0)("Serie")
                ElseIf Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0)("SerieDocumento") <> "" Then
                    ' Used when the sale header already names a non-empty series.
                    strSerieFactura = Venta.Cabecera.Rows(0)("SerieDocumento")
                Else
                    ' Falls back to the first row of the store configuration table.
                    strSerieFactura = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas")
                End If

                ' Writes the chosen series back to the sale header so the sale and the invoice
                ' agree on it after this call.
                Venta.Cabecera.Rows(0)("SerieDocumento") = strSerieFactura

                ' A zero lNumeroFactura means the caller supplied no number. The sale's
                ' NumeroDeDocumento is raised to the value from NuevoNumeroDeFactura when that is
                ' higher. Example: sale at 12 and lookup 15 gives 15; sale at 20 and lookup 15
                ' keeps 20.
                If lNumeroFactura = 0 Then
                    'No se envió un número de factura a esta función
                    If NuevoNumeroDeFactura(strSerieFactura, False, Transaccion).Rows(0)("UltimaFacturaClienteAñoActual") > Venta.Cabecera.Rows(0)("NumeroDeDocumento") Then
                        ' NuevoNumeroDeFactura is called a second time here to read the value that
                        ' is assigned. The comparison above and this assignment each come from
                        ' their own call.
                        Venta.Cabecera.Rows(0)("NumeroDeDocumento") = NuevoNumeroDeFactura(strSerieFactura, False, Transaccion).Rows(0)("UltimaFacturaClienteAñoActual")
                    End If
                    ' Returned to the caller through the ByRef parameter and used for the header
                    ' and every detail line.
                    lNumeroFactura = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                End If


                'CALCULO DE IMPORTE DE DESCUENTO (SI LO HAY)
                If dblPorcentajeDescVenta > 0 Then
                    ' At 100% the gross-up formula below would divide by 100 - 100 = 0. The
                    ' discount is instead the full list value: the sum of PrecioVenta times
                    ' CantidadFacturada over all lines.
                    If dblPorcentajeDescVenta = 100 Then
                        'Seguridad para dividir por cero
                        dblImpr2 = 0
                        For n As Integer = 0 To Venta.Lineas.Rows.Count - 1
                            dblImpr2 = dblImpr2 + Venta.Lineas.Rows(n)("PrecioVenta") * Venta.Lineas.Rows(n)("CantidadFacturada")
                        Next
                    Else
                        ' Rebuilds the pre-discount total from the discounted one and keeps the
                        ' difference. Example: total 90 at 10% gives 90*100/90 = 100, so the
                        ' discount is 100 - 90 = 10.
                        dblImpr2 = ((Venta.ImporteTotalVenta * 100 / (100 - dblPorcentajeDescVenta)) - Venta.ImporteTotalVenta)
                    End If
                    ' Converted with the application factor even when the company has no Divisa1
                    ' configured.
                    dblImprA2 = dblImpr2 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                Else
                    dblImpr2 = 0
                    dblImprA2 = 0
                End If

                'dblImpBI1 Importe en divisa base del tipo 1
                If Venta.Impuestos.Rows(0)("ImporteBase") <> 0 Then
                    dblImpBI1 = CType(Venta.Impuestos.Rows(0)("ImporteBase"), Double)
                    dblImpBI1a = dblImpBI1 * Aplicacion.dblFactorCambioDeDivisaADivisa1

                    'Aplicamos o no la exencion de iva al cliente
                    If Not Venta.Cliente.Rows(0)("ExentoDeIva") Then
                        dblIvaPorcentajeTipoImpuesto1 = Venta.Impuestos.Rows(0)("Valor")
                        dblImpCuota1 = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                        dblImpCuota1a = dblImpCuota1 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    Else
                        dblIvaPorcentajeTipoImpuesto1 = 0
                        dblImpCuota1 = 0
                        dblImpCuota1a = 0
                    End If

                    'Recargos 
                    If Venta.Cliente.Rows(0)("RecargoEnElIva") Then
                        dblIvaPorcentajeRecargoImpuesto1 = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                        dblImpRec1 = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                        dblImpRec1a = dblImpRec1 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    Else
                        dblIvaPorcentajeRecargoImpuesto1 = 0
                        dblImpRec1 = 0
                        dblImpRec1a = 0
                    End If
                Else
                    ' A zero base zeroes every figure of the bracket, so no rate is printed for an
                    ' unused bracket.
                    dblImpBI1 = 0
                    dblImpBI1a = 0
                    dblIvaPorcentajeTipoImpuesto1 = 0
                    dblImpCuota1 = 0
                    dblImpCuota1a = 0
                    dblIvaPorcentajeRecargoImpuesto1 = 0
                    dblImpRec1 = 0
                    dblImpRec1a = 0
                End If

                'dblImpBI2 Importe en divisa base del tipo 2
                If Venta.Impuestos.Rows(1)("ImporteBase") <> 0 Then
                    dblImpBI2 = CType(Venta.Impuestos.Rows(1)("ImporteBase"), Double)
                    dblImpBI2a = dblImpBI2 * Aplicacion.dblFactorCambioDeDivisaADivisa1

                    'Aplicación exencion de impuestos
                    If Not Venta.Cliente.Rows(0)("ExentoDeIva") Then
                        dblIvaPorcentajeTipoImpuesto2 = Venta.Impuestos.Rows(1)("Valor")
                        dblImpCuota2 = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                        dblImpCuota2a = dblImpCuota2 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    Else
                        dblIvaPorcentajeTipoImpuesto2 = 0
                        dblImpCuota2 = 0
                        dblImpCuota2a = 0
                    End If

                    'Recargos
                    If Venta.Cliente.Rows(0)("RecargoEnElIva") Then
                        dblIvaPorcentajeRecargoImpuesto2 = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                        dblImpRec2 = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                        dblImpRec2a = dblImpRec2 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    Else
                        dblIvaPorcentajeRecargoImpuesto2 = 0
                        dblImpRec2 = 0
                        dblImpRec2a = 0
                    End If
                Else
                    dblImpBI2 = 0
                    dblImpBI2a = 0
                    dblIvaPorcentajeTipoImpuesto2 = 0
                    dblImpCuota2 = 0
                    dblImpCuota2a = 0
                    dblIvaPorcentajeRecargoImpuesto2 = 0
                    dblImpRec2 = 0
                    dblImpRec2a = 0
                End If

                'dblImpBI3 Importe en divisa base del tipo 3
                If Venta.Impuestos.Rows(2)("ImporteBase") <> 0 Then
                    dblImpBI3 = CType(Venta.Impuestos.Rows(2)("ImporteBase"), Double)
                    dblImpBI3a = dblImpBI3 * Aplicacion.dblFactorCambioDeDivisaADivisa1


                    If Not Venta.Cliente.Rows(0)("ExentoDeIva") Then
                        dblIvaPorcentajeTipoImpuesto3 = Venta.Impuestos.Rows(2)("Valor")
                        dblImpCuota3 = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                        dblImpCuota3a = dblImpCuota3 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    Else
                        dblIvaPorcentajeTipoImpuesto3 = 0
                        dblImpCuota3 = 0
                        dblImpCuota3a = 0
                    End If

                    If Venta.Cliente.Rows(0)("RecargoEnElIva") Then
                        dblIvaPorcentajeRecargoImpuesto3 = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                        dblImpRec3 = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                        dblImpRec3a = dblImpRec3 * Aplicacion.dblFactorCambioDeDivisaADivisa1
                    Else
                        dblIvaPorcentajeRecargoImpuesto3 = 0
                        dblImpRec3 = 0
                        dblImpRec3a = 0
                    End If
                Else
                    dblImpBI3 = 0
                    dblImpBI3a = 0
                    dblIvaPorcentajeTipoImpuesto3 = 0
                    dblImpCuota3 = 0
                    dblImpCuota3a = 0
                    dblIvaPorcentajeRecargoImpuesto3 = 0
                    dblImpRec3 = 0
                    dblImpRec3a = 0
                End If

                'DIVISAS
                If CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                    dblFactorDeCambio = 1
                    strDivisa1 = ""
                Else
                    strDivisa1 = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                    dblFactorDeCambio = Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If


                ' Exactly one payment row fixes the payment method. Zero or several payment rows
                ' fall back to the client's FormaDePago, or to the configured habitual method when
                ' that is null.
                If Venta.ImportesDePago.Rows.Count = 1 Then
                    strFormaPago = Venta.ImportesDePago.Rows(0)("FormaDePago")
                Else
                    If Venta.Cliente.Rows(0)("FormaDePago") Is DBNull.Value Then
                        strFormaPago = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                    Else
                        strFormaPago = Venta.Cliente.Rows(0)("FormaDePago")
                    End If
                End If

                ' Starts from the sale header's notes. A null value leaves the empty default.
                If Venta.Cabecera.Rows(0)("Observaciones") IsNot DBNull.Value Then
                    strObservaciones = Venta.Cabecera.Rows(0)("Observaciones")
                End If
                ' Appends the sale's tariff as a tag when tariff changes are allowed. Example:
                ' Tarifa 2 and empty notes give " [TAR2]", with a leading space.
                If CynoRex.TPV.Net.Parametros.Especiales.Clientes.blnPermitirCambiarTarifas Then
                    'Si se permite cambiar la tarifa al cliente, introducimos la tarifa
                    strObservaciones &= " [TAR" & Venta.Cabecera.Rows(0)("Tarifa") & "]"
                End If

                'REDONDEO DE LOS CALCULOS DE IVA POR LINEA
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnRedondeoIVALineal Then
                    'Redondear decimales
                    dblImpBI1 = Venta.RedondearDecimalesImporte(dblImpBI1, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    ' Divisa1 counterparts are rounded to the same intDecimalesImporte as the
                    ' base-currency values.
                    dblImpBI1a = Venta.RedondearDecimalesImporte(dblImpBI1a, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpBI2 = Venta.RedondearDecimalesImporte(dblImpBI2, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    dblImpBI2a = Venta.RedondearDecimalesImporte(dblImpBI2a, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpBI3 = Venta.RedondearDecimalesImporte(dblImpBI3, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    dblImpBI3a = Venta.RedondearDecimalesImporte(dblImpBI3a, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpCuota1 = Venta.RedondearDecimalesImporte(dblImpCuota1, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    dblImpCuota1a = Venta.RedondearDecimalesImporte(dblImpCuota1a, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpCuota2 = Venta.RedondearDecimalesImporte(dblImpCuota2, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    dblImpCuota2a = Venta.RedondearDecimalesImporte(dblImpCuota2a, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpCuota3 = Venta.RedondearDecimalesImporte(dblImpCuota3, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    dblImpCuota3a = Venta.RedondearDecimalesImporte(dblImpCuota3a, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpRec1 = Venta.RedondearDecimalesImporte(dblImpRec1, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpRec2 = Venta.RedondearDecimalesImporte(dblImpRec2, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    '//
                    dblImpRec3 = Venta.RedondearDecimalesImporte(dblImpRec3, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                    ' Tratamiento de IVA con redondeo lineal: Puede pasar que al sumar los importes de IVA por linea, la suma de bases y cuotas no sea igual al Total de la factura
                    ' En ese caso ajustamos la diferencia en una de las cuotas de IVA.
                    Dim dblDiferencia As Double
                    ' Compares the sale total with the rounded bases plus VAT quotas. Surcharges
                    ' are not part of this sum. Example: total 121.00, base 100.00, quota 20.99
                    ' gives a difference of 0.01.
                    dblDiferencia = Math.Round(Venta.ImporteTotalVenta - (dblImpBI1 + dblImpBI2 + dblImpBI3 + dblImpCuota1 + dblImpCuota2 + dblImpCuota3), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    ' The correction is applied only for a non-zero gap of at most 0.1. Larger
                    ' gaps are left as they are.
                    If dblDiferencia <> 0 AndAlso Math.Abs(dblDiferencia) <= 0.1 Then 'SEGURIDAD: SOLO SI LA DIFERENCIA ES MENOR DE 0.1 EURO
                        ' The whole gap goes onto the first non-zero quota, in bracket order 1, 2,
                        ' 3. In the example quota 1 becomes 21.00. If all quotas are zero nothing
                        ' is adjusted, and the "a" quotas are not touched.
                        If dblImpCuota1 <> 0 Then
                            dblImpCuota1 = dblImpCuota1 + dblDiferencia
                        ElseIf dblImpCuota2 <> 0 Then
                            dblImpCuota2 = dblImpCuota2 + dblDiferencia
                        ElseIf dblImpCuota3 <> 0 Then
                            dblImpCuota3 = dblImpCuota3 + dblDiferencia

                        End If
                    End If
                End If
                ' Fin de ajuste


                strSQL = "INSERT INTO FacturasClientes (Año,Numero,Serie,CodigoDeCliente,Nombre,FechaDocumento,Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
                strSQL = strSQL & " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Situacion,DomicilioCliente,PoblacionCliente,CodigoPostalCliente,"
                strSQL = strSQL & " CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro,NombreCobro,PoblacionCobro,Pais,Provincia,Tienda,NumeroDeEmpresa,Descuento1,ImporteDto1,"
                strSQL = strSQL & " ImporteDto1a,BaseImponible1,BaseImponible1a,PorIva1,CuotaIva1,CuotaIva1a,PorRecargo1,CuotaRecargo1,CuotaRecargo1a,"
                strSQL = strSQL & " BaseImponible2,BaseImponible2a,PorIva2,CuotaIva2,CuotaIva2a,PorRecargo2,CuotaRecargo2,CuotaRecargo2a,"
                strSQL = strSQL & " BaseImponible3,BaseImponible3a,PorIva3,CuotaIva3,CuotaIva3a,PorRecargo3,CuotaRecargo3,CuotaRecargo3a,"
                strSQL = strSQL & " Total,TotalA,Divisa,Divisa1,FactorCambio,FormaDePago,EntregaACuenta,EntregaACuentaA,Observaciones,"


                ' The AEAT, tax-id, cost-centre, programme and client province/country columns are
                ' filled by the AEAT and lookup blocks further down, in this same order.
                strSQL = strSQL & "AEAT_ClaveOperacion,AEAT_TipoDocIdentificativo,AEAT_NIFRepresentanteLegal,CifCliente,CentroCoste,Programa,ProvinciaCliente,PaisCliente,TipoTratamientoIVA,"
                ' Freight columns and the transport agency close the list. The agency value also
                ' closes the VALUES parenthesis.
                strSQL = strSQL & "Portes,ImportePortes,AgenciaDeTransporte)"

                ' This exact prefix (year of FechaOperacion, number, quoted series) is rebuilt
                ' textually by the duplicate-key handler to swap in a new number. Any change to
                ' its format must be repeated there or the Replace will not match.
                strSQL = strSQL & " VALUES (" & Year(CDate(Venta.Cabecera.Rows(0)("FechaOperacion"))) & "," & lNumeroFactura & ",'" & Replace(strSerieFactura, "'", "''") & "',"

                ' The client code is written unquoted, as a numeric literal.
                strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ","

                'NOMBRE CLIENTE
                If Venta.Cliente.Rows(0)("Nombre") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    ' Text values use N'...' literals with single quotes doubled. A null column
                    ' becomes SQL null so the value count stays aligned.
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Nombre"), "'", "''") & "',"
                End If

                'FECHA DOCUMENTO, VENDEDOR y ALMACEN
                strSQL = strSQL & "CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").Date.ToString & "',103)," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ","
                ' The store number fills CodigoDeAlmacen here and is written again later for the
                ' Tienda column.
                strSQL = strSQL & CStr(CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda) & ","

                'EXENTO DE IVA DEL CLIENTE
                strSQL = strSQL & IIf(Venta.Cliente.Rows(0)("ExentoDeIva"), 1, 0) & ","
                'PRECIOS DE LAS LINEAS CON IVA INCLUIDO Y RECARGOS DE EQUIVALENCIA
                strSQL = strSQL & IIf(Venta.Cliente.Rows(0)("VentasConIvaIncluido"), 1, 0) & "," & IIf(Venta.Cliente.Rows(0)("RecargoEnElIva"), 1, 0) & ","
                ' Situacion is a fixed literal. The in-memory branch sets the same "P".
                strSQL = strSQL & "'P',"


                'DOMICILIO,POBLACION,CODIGO POSTAL
                If Venta.Cliente.Rows(0)("Domicilio") Is DBNull.Value Then
                    ' Each nullable client text column follows the same pattern, null or N'...',
                    ' so every column still gets exactly one value.
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Domicilio"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("Poblacion") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Poblacion"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("CodigoPostal") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("CodigoPostal"), "'", "''") & "',"
                End If

                'CODIGO C/C,CODIGO POSTAL COBRO,DOMICILIO COBRO
                If Venta.Cliente.Rows(0)("CodigoDeCuenta") Is DBNull.Value Then
                    ' The SQL branch always uses CodigoDeCuenta. Only the in-memory branch
                    ' switches to the IBAN when UsarIBAN is set.
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("CodigoDeCuenta"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0)("CodigoPostalCobro") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("CodigoPostalCobro"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("DomicilioAgenciaCobro") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("DomicilioAgenciaCobro"), "'", "''") & "',"
                End If

                'NOMBRE COBRO, POBLACION COBRO, PAIS Y PROVINCIA
                If Venta.Cliente.Rows(0)("EntidadParaCobro") Is DBNull.Value Then
                    ' The client's EntidadParaCobro fills the NombreCobro column.
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("EntidadParaCobro"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("PoblacionCobro") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("PoblacionCobro"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Pais"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("Provincia") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Provincia"), "'", "''") & "',"
                End If
                'TIENDA,NUMEROEMPRESA,DtoCabecera
                strSQL = strSQL & CStr(CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda) & "," & CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa") & ","
                ' CStr formats with the current culture, so the local decimal separator is
                ' replaced by "." for SQL. Example: "12,5" becomes "12.5"; with "." as separator
                ' the Replace changes nothing.
                strSQL = strSQL & Replace(CStr(dblPorcentajeDescVenta), Aplicacion.sSeparadorDecimales, ".") & ","
                'Importes cabecera
                strSQL = strSQL & Replace(CStr(dblImpr2), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImprA2), Aplicacion.sSeparadorDecimales, ".") & ","
                'IMPORTES DEL TIPO 1
                strSQL = strSQL & Replace(CStr(dblImpBI1), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpBI1a), Aplicacion.sSeparadorDecimales, ".") & ","
                ' The type 1 figures are written in the column order rate, quota, quota in
                ' Divisa1, surcharge rate, surcharge, surcharge in Divisa1.
                strSQL = strSQL & Replace(CStr(dblIvaPorcentajeTipoImpuesto1), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpCuota1), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL = strSQL & Replace(CStr(dblImpCuota1a), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblIvaPorcentajeRecargoImpuesto1), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL = strSQL & Replace(CStr(dblImpRec1), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpRec1a), Aplicacion.sSeparadorDecimales, ".") & ","

                'IMPORTES DEL TIPO 2
                strSQL = strSQL & Replace(CStr(dblImpBI2), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpBI2a), Aplicacion.sSeparadorDecimales, ".") & ","
                ' Type 2 follows the same six-value order as type 1.
                strSQL = strSQL & Replace(CStr(dblIvaPorcentajeTipoImpuesto2), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpCuota2), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL = strSQL & Replace(CStr(dblImpCuota2a), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblIvaPorcentajeRecargoImpuesto2), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL = strSQL & Replace(CStr(dblImpRec2), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpRec2a), Aplicacion.sSeparadorDecimales, ".") & ","

                'IMPORTES DEL TIPO 3
                strSQL = strSQL & Replace(CStr(dblImpBI3), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpBI3a), Aplicacion.sSeparadorDecimales, ".") & ","
                ' Type 3 follows the same six-value order, ending the tax block before Total.
                strSQL = strSQL & Replace(CStr(dblIvaPorcentajeTipoImpuesto3), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpCuota3), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL = strSQL & Replace(CStr(dblImpCuota3a), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblIvaPorcentajeRecargoImpuesto3), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL = strSQL & Replace(CStr(dblImpRec3), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblImpRec3a), Aplicacion.sSeparadorDecimales, ".") & ","

                'TOTAL
                strSQL = strSQL & Replace(CStr(Venta.ImporteTotalVenta), Aplicacion.sSeparadorDecimales, ".") & ","
                ' TotalA is the sale total multiplied by the application factor, unrounded.
                strSQL = strSQL & Replace(CStr(Venta.ImporteTotalVenta * Aplicacion.dblFactorCambioDeDivisaADivisa1), Aplicacion.sSeparadorDecimales, ".") & ","

                'DIVISA,FACTOR CAMBIO
                strSQL = strSQL & "'" & Replace(Aplicacion.strDivisa, "'", "''") & "','" & Replace(strDivisa1, "'", "''") & "'," & Replace(CStr(dblFactorDeCambio), Aplicacion.sSeparadorDecimales, ".") & ","

                'FORMA DE PAGO,ENTREGA A CTA,ENTREGA A CTA DIVISA1,OBSERVACIONES
                strSQL = strSQL & "'" & Replace(Convert.ToString(strFormaPago), "'", "''") & "',0,0,N'" & Replace(strObservaciones, "'", "''") & "',"

                'DATOS AEAT
                If Venta.ImporteTotalVenta >= 0 Then
                    ' For a zero or positive total the client's AEAT key is used, unquoted. A
                    ' negative total gets the fixed value 4 whatever the client has.
                    If Venta.Cliente.Rows(0)("AEAT_ClaveOperacion") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & Venta.Cliente.Rows(0)("AEAT_ClaveOperacion") & ","
                    End If
                Else
                    strSQL = strSQL & "4,"
                End If

                ' The document-type code is also written unquoted, as a numeric literal.
                If Venta.Cliente.Rows(0)("AEAT_TipoDocIdentificativo") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Venta.Cliente.Rows(0)("AEAT_TipoDocIdentificativo") & ","
                End If

                If Venta.Cliente.Rows(0)("AEAT_NIFRepresentanteLegal") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("AEAT_NIFRepresentanteLegal"), "'", "''") & "',"
                End If

                ' The client's CIF fills the CifCliente column.
                If Venta.Cliente.Rows(0)("CIF") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("CIF"), "'", "''") & "',"
                End If

                ' A client without a cost centre inherits the one of the invoice series from
                ' SeriesDocumentos. A missing series row or null value gives SQL null.
                If Venta.Cliente.Rows(0)("CentroCoste") Is DBNull.Value Then
                    Dim dttCentroCoste As DataTable
                    dttCentroCoste = VGSQL.ExecuteSQL2DT("SELECT CentroCoste FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
                    If Not dttCentroCoste Is Nothing AndAlso dttCentroCoste.Rows.Count > 0 AndAlso dttCentroCoste.Rows(0)("CentroCoste") IsNot DBNull.Value Then
                        strSQL = strSQL & "N'" & Replace(dttCentroCoste.Rows(0)("CentroCoste"), "'", "''") & "',"
                    Else
                        strSQL = strSQL & "null,"
                    End If
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("CentroCoste"), "'", "''") & "',"
                End If

                ' Programa is resolved the same way: client value first, then the series value,
                ' else null.
                If Venta.Cliente.Rows(0)("Programa") Is DBNull.Value Then
                    Dim dttPrograma As DataTable
                    dttPrograma = VGSQL.ExecuteSQL2DT("SELECT Programa FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
                    If Not dttPrograma Is Nothing AndAlso dttPrograma.Rows.Count > 0 AndAlso dttPrograma.Rows(0)("Programa") IsNot DBNull.Value Then
                        strSQL = strSQL & "N'" & Replace(dttPrograma.Rows(0)("Programa"), "'", "''") & "',"
                    Else
                        strSQL = strSQL & "null,"
                    End If
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Programa"), "'", "''") & "',"
                End If

                'PROVINCIA Y PAIS DEL CLIENTE
                If Venta.Cliente.Rows(0)("Provincia") Is DBNull.Value Then
                    ' Province and country are written a second time, here for the
                    ' ProvinciaCliente and PaisCliente columns.
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Provincia"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("Pais"), "'", "''") & "',"
                End If

                ' TipoTratamientoIVA is written as null.
                strSQL = strSQL & "null,"


                'Portes y Importe de Portes
                strSQL = strSQL & "N'" & Replace(strPortes, "'", "''") & "'," & Replace(CStr(dblImportePortes), Aplicacion.sSeparadorDecimales, ".") & ","

                ' The last value closes the VALUES parenthesis in both cases.
                If Venta.Cliente.Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then
                    strSQL = strSQL & "null)"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0)("AgenciaDeTransporte"), "'", "''") & "')"
                End If
                ' Header failures are handled here, so the detail loop still runs after a caught
                ' header error.
                Try
                    'ejecutar insert cabecera
                    If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                        ' With bGrabar False the header insert is skipped. The detail inserts
                        ' check the same flag, so nothing is written while the number and series
                        ' are still assigned on the sale.
                        If Not bGrabar Then
                            Exit Try
                        End If

                        ' Runs outside the Transaccion argument, which here only reaches
                        ' NuevoNumeroDeFactura.
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    Else

                        ' The in-memory header mirrors the SQL values column by column, so changes
                        ' to one branch need matching changes in the other.
                        fila = dttCabecera.NewRow
                        fila("Año") = Year(CDate(Venta.Cabecera.Rows(0)("FechaOperacion")))
                        fila("Numero") = lNumeroFactura
                        fila("Serie") = strSerieFactura
                        ' FechaDocumento receives the date's culture-formatted string, leaving the
                        ' conversion to the column's type.
                        fila("FechaDocumento") = Venta.Cabecera.Rows(0)("FechaOperacion").Date.ToString
                        fila("CodigoDeCliente") = Venta.Cliente.Rows(0)("CodigoDeCliente")
                        fila("Nombre") = Venta.Cliente.Rows(0)("Nombre")
                        fila("Vendedor") = Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")
                        fila("CodigoDeAlmacen") = CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda
                        fila("ClienteExentoDeIva") = Venta.Cliente.Rows(0)("ExentoDeIva")
                        fila("ClienteConVentasIvaIncluido") = Venta.Cliente.Rows(0)("VentasConIvaIncluido")
                        fila("ClienteConRecargoDeEquivalencia") = Venta.Cliente.Rows(0)("RecargoEnElIva")
                        fila("EntregaACuenta") = 0
                        fila("Situacion") = "P"
                        fila("DomicilioCliente") = Venta.Cliente.Rows(0)("Domicilio")
                        fila("PoblacionCliente") = Venta.Cliente.Rows(0)("Poblacion")
                        fila("CodigoPostalCliente") = Venta.Cliente.Rows(0)("CodigoPostal")
                        fila("ProvinciaCliente") = Venta.Cliente.Rows(0)("Provincia")
                        fila("PaisCliente") = Venta.Cliente.Rows(0)("Pais")

                        'Si utilizamos el IBAN en lugar del codigo de cuenta antiguo
                        If (Venta.Cliente.Rows(0)("UsarIBAN") IsNot DBNull.Value AndAlso Venta.Cliente.Rows(0)("UsarIBAN")) Then
                            If Venta.Cliente.Rows(0)("IBAN") IsNot DBNull.Value Then
                                fila("CodigoDeCuenta") = Venta.Cliente.Rows(0)("IBAN")
                            Else
                                fila("CodigoDeCuenta") = ""
                            End If
                        Else
                            'Codigo de banco antiguo
                            If Venta.Cliente.Rows(0)("CodigoDeCuenta") IsNot DBNull.Value Then
                                fila("CodigoDeCuenta") = Venta.Cliente.Rows(0)("CodigoDeCuenta")
                            Else
                                fila("CodigoDeCuenta") = ""
                            End If
                        End If

                        ' The collection fields become empty strings when null, whereas the SQL
                        ' branch writes null.
                        If Venta.Cliente.Rows(0)("CodigoPostalCobro") IsNot DBNull.Value Then
                            fila("CodigoPostalCobro") = Venta.Cliente.Rows(0)("CodigoPostalCobro")
                        Else
                            fila("CodigoPostalCobro") = ""
                        End If

                        If Venta.Cliente.Rows(0)("DomicilioAgenciaCobro") IsNot DBNull.Value Then
                            fila("DomicilioAgenciaCobro") = Venta.Cliente.Rows(0)("DomicilioAgenciaCobro")
                        Else
                            fila("DomicilioAgenciaCobro") = ""
                        End If

                        If Venta.Cliente.Rows(0)("EntidadParaCobro") IsNot DBNull.Value Then
                            fila("NombreCobro") = Venta.Cliente.Rows(0)("EntidadParaCobro")
                        Else
                            fila("NombreCobro") = ""
                        End If

                        If Venta.Cliente.Rows(0)("PoblacionCobro") IsNot DBNull.Value Then
                            fila("PoblacionCobro") = Venta.Cliente.Rows(0)("PoblacionCobro")
                        Else
                            fila("PoblacionCobro") = ""
                        End If

                        ' Pais and Provincia are only assigned when present. Otherwise the new row
                        ' keeps its default.
                        If Venta.Cliente.Rows(0)("Pais") IsNot DBNull.Value Then
                            fila("Pais") = Venta.Cliente.Rows(0)("Pais")
                        End If
                        If Venta.Cliente.Rows(0)("Provincia") IsNot DBNull.Value Then
                            fila("Provincia") = Venta.Cliente.Rows(0)("Provincia")
                        End If

                        ' Notes include any tariff tag added earlier.
                        fila("Observaciones") = strObservaciones
                        fila("Tienda") = CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda
                        fila("NumeroDeEmpresa") = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")
                        fila("Descuento1") = dblPorcentajeDescVenta
                        fila("ImporteDto1") = dblImpr2
                        fila("ImporteDto1a") = dblImprA2
                        fila("BaseImponible1") = dblImpBI1
                        fila("BaseImponible1a") = dblImpBI1a
                        fila("PorIva1") = dblIvaPorcentajeTipoImpuesto1
                        fila("CuotaIva1") = dblImpCuota1
                        fila("CuotaIva1a") = dblImpCuota1a
                        fila("PorRecargo1") = dblIvaPorcentajeRecargoImpuesto1
                        fila("CuotaRecargo1") = dblImpRec1
                        fila("CuotaRecargo1a") = dblImpRec1a
                        'IMPORTES DEL TIPO 2
                        fila("BaseImponible2") = dblImpBI2
                        fila("BaseImponible2a") = dblImpBI2a
                        fila("PorIva2") = dblIvaPorcentajeTipoImpuesto2
                        fila("CuotaIva2") = dblImpCuota2
                        fila("CuotaIva2a") = dblImpCuota2a
                        fila("PorRecargo2") = dblIvaPorcentajeRecargoImpuesto2
                        fila("CuotaRecargo2") = dblImpRec2
                        fila("CuotaRecargo2a") = dblImpRec2a

                        'IMPORTES DEL TIPO 3
                        fila("BaseImponible3") = dblImpBI3
                        fila("BaseImponible3a") = dblImpBI3a
                        fila("PorIva3") = dblIvaPorcentajeTipoImpuesto3
                        fila("CuotaIva3") = dblImpCuota3
                        fila("CuotaIva3a") = dblImpCuota3a
                        fila("PorRecargo3") = dblIvaPorcentajeRecargoImpuesto3
                        fila("CuotaRecargo3") = dblImpRec3
                        fila("CuotaRecargo3a") = dblImpRec3a
                        'TOTAL
                        fila("Total") = Venta.ImporteTotalVenta
                        fila("TotalA") = Venta.ImporteTotalVenta * Aplicacion.dblFactorCambioDeDivisaADivisa1
                        fila("Divisa") = Aplicacion.strDivisa
                        fila("Divisa1") = strDivisa1
                        fila("FactorCambio") = dblFactorDeCambio
                        fila("FormaDePago") = strFormaPago
                        fila("EntregaACuenta") = 0
                        fila("EntregaACuentaA") = 0
                        ' Sets the client's AEAT key, which the block below may then replace.
                        If Venta.Cliente.Rows(0)("AEAT_ClaveOperacion") IsNot DBNull.Value Then fila("AEAT_ClaveOperacion") = Venta.Cliente.Rows(0)("AEAT_ClaveOperacion")


                        ' Mirrors the SQL branch: a negative total forces the key to 4 and
                        ' overrides the assignment above.
                        If Venta.ImporteTotalVenta >= 0 Then
                            If Venta.Cliente.Rows(0)("AEAT_ClaveOperacion") IsNot DBNull.Value Then fila("AEAT_ClaveOperacion") = Venta.Cliente.Rows(0)("AEAT_ClaveOperacion")
                        Else
                            fila("AEAT_ClaveOperacion") = 4
                        End If

                        If Venta.Cliente.Rows(0)("AEAT_TipoDocIdentificativo") IsNot DBNull.Value Then fila("AEAT_TipoDocIdentificativo") = Venta.Cliente.Rows(0)("AEAT_TipoDocIdentificativo")
                        If Venta.Cliente.Rows(0)("AEAT_NIFRepresentanteLegal") IsNot DBNull.Value Then fila("AEAT_NIFRepresentanteLegal") = Venta.Cliente.Rows(0)("AEAT_NIFRepresentanteLegal")
                        If Venta.Cliente.Rows(0)("CIF") IsNot DBNull.Value Then fila("CifCliente") = Venta.Cliente.Rows(0)("CIF")

                        ' Same cost-centre fallback as the SQL branch. When nothing is found the
                        ' column is left unset instead of null.
                        If Venta.Cliente.Rows(0)("CentroCoste") Is DBNull.Value Then
                            Dim dttCentroCoste As DataTable
                            dttCentroCoste = VGSQL.ExecuteSQL2DT("SELECT CentroCoste FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
                            If Not dttCentroCoste Is Nothing AndAlso dttCentroCoste.Rows.Count > 0 AndAlso dttCentroCoste.Rows(0)("CentroCoste") IsNot DBNull.Value Then
                                fila("CentroCoste") = dttCentroCoste.Rows(0)("CentroCoste")
                            End If
                        Else
                            fila("CentroCoste") = Venta.Cliente.Rows(0)("CentroCoste")
                        End If

                        If Venta.Cliente.Rows(0)("Programa") Is DBNull.Value Then
                            Dim dttPrograma As DataTable
                            dttPrograma = VGSQL.ExecuteSQL2DT("SELECT Programa FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
                            If Not dttPrograma Is Nothing AndAlso dttPrograma.Rows.Count > 0 AndAlso dttPrograma.Rows(0)("Programa") IsNot DBNull.Value Then
                                fila("Programa") = dttPrograma.Rows(0)("Programa")
                            End If
                        Else
                            fila("Programa") = Venta.Cliente.Rows(0)("Programa")
                        End If

                        ' Freight text and amount are the values taken from the originating order,
                        ' or the empty/zero defaults.
                        fila("Portes") = strPortes
                        fila("ImportePortes") = dblImportePortes
                        fila("AgenciaDeTransporte") = Venta.Cliente.Rows(0)("AgenciaDeTransporte")


                        ' The header row only reaches the database through whatever consumes
                        ' dsFactura.
                        dttCabecera.Rows.Add(fila)
                    End If
                Catch ex As Exception
                    ' Every header error is logged before deciding whether to retry.
                    Aplicacion.GuardarError(ex.Message, ex.StackTrace.ToString)
                    ' A duplicate key is detected by the text "PRIMARY KEY" in the message. A
                    ' fresh number is fetched and the INSERT is run once more. A failure of that
                    ' retry is not caught here and ends in the outer Catch with False.
                    If InStr(ex.Message.ToUpper, "PRIMARY KEY") > 0 Then
                        'Error de clave duplicada
                        'Obtenemos el siguiente numero de factura
                        Dim lNumFact2 As Long
                        ' The old number is needed to rebuild the original VALUES prefix exactly.
                        lNumFact2 = lNumeroFactura
                        Venta.Cabecera.Rows(0)("NumeroDeDocumento") = NuevoNumeroDeFactura(strSerieFactura, False, Transaccion).Rows(0)("UltimaFacturaClienteAñoActual")
                        ' Swaps only the number inside the prefix. Example: a prefix holding
                        ' number 15 for series A becomes the same prefix with the new number, say
                        ' 16, while year and series stay unchanged.
                        strSQL = Replace(strSQL, " VALUES (" & Year(CDate(Venta.Cabecera.Rows(0)("FechaOperacion"))) & "," & lNumFact2 & ",'" & Replace(strSerieFactura, "'", "''") & "',", " VALUES (" & Year(CDate(Venta.Cabecera.Rows(0)("FechaOperacion"))) & "," & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ",'" & Replace(strSerieFactura, "'", "''") & "',")
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        ' The retried number replaces the ByRef value, so the detail lines are
                        ' written under the invoice that was actually inserted.
                        lNumeroFactura = Venta.Cabecera.Rows(0)("NumeroDeDocumento")

                    Else
                        ' Any other header error marks the result False, yet the detail lines are
                        ' still processed.
                        bln = False
                    End If
                End Try

                ' Fallback for a number still at zero, taken from the sale header.
                If lNumeroFactura = 0 Then lNumeroFactura = Venta.Cabecera.Rows(0)("NumeroDeDocumento")

                'BUCLE LINEAS
                Dim dblImporteConDescuento As Double = 0
                ' Only assigned when there is no header discount. Because dblPorcentajeDescVenta
                ' is fixed for the whole loop, this stays 0 on every line whenever a header
                ' discount applies.
                Dim dblDescuentoPorcentaje As Double = 0
                ' Reset on each iteration, so a line without notes writes empty text rather than
                ' the previous line's notes.
                Dim strPosicionDeArticuloEnTalla As String = ""
                Dim strDescripcionItem As String = ""
                ' Set to 1 only for lines with notes and written as ComentarioImpreso.
                Dim sngImprimirItem As Integer = 0


                ' Runs before the loop, so the lines written are Venta.Lineas as that call leaves
                ' them.
                OptimizarVentaRestauracion()

                With Venta.Lineas
                    ' NumLinea is i + 1, giving one-based line numbers in sale-line order.
                    For i = 0 To .Rows.Count - 1
                        strPosicionDeArticuloEnTalla = ""
                        strDescripcionItem = ""
                        sngImprimirItem = 0

                        'TEXTOS DE LA LINEA
                        If .Rows(i)("Observaciones") IsNot DBNull.Value AndAlso .Rows(i)("Observaciones") <> "" Then
                            strPosicionDeArticuloEnTalla = .Rows(i)("Observaciones")
                            strDescripcionItem = .Rows(i)("Observaciones")
                            sngImprimirItem = 1
                        End If

                        'MODELO
                        strModelo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", True)

                        'CALCULAMOS EL IMPORTE DE LA LINEA
                        If dblPorcentajeDescVenta = 0 Then
                            ' Without a header discount, the line keeps its own discounted Importe
                            ' and its own PorDescuento.
                            dblImporteConDescuento = .Rows(i)("Importe")
                            dblDescuentoPorcentaje = .Rows(i)("PorDescuento")
                        ElseIf dblPorcentajeDescVenta = 100 Then
                            'El descuento del ticket es del 100% así que dejamos todos los importes a cero por seguridad
                            dblImporteConDescuento = 0
                        Else
                            ' With a header discount, the line amount is grossed up so the
                            ' discount appears once, in the header. Example: Importe 45 at 10%
                            ' gives 45*100/90 = 50.
                            dblImporteConDescuento = (.Rows(i)("Importe") * 100) / (100 - dblPorcentajeDescVenta)
                        End If

                        ' Rounded with DecimalesImporte from the company row, which covers all
                        ' three branches above.
                        dblImporteConDescuento = Math.Round(dblImporteConDescuento, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                        Dim dblPrecioPagadoPorArticulo As Double

                        ' A null price is written as 0.
                        If .Rows(i)("PrecioVenta") Is DBNull.Value Then
                            dblPrecioPagadoPorArticulo = 0
                        Else
                            dblPrecioPagadoPorArticulo = .Rows(i)("PrecioVenta")
                        End If

                        Dim blnTarifaConImpuestos As Boolean
                        ' Tax-included tariff handling applies when the client is not a non-exempt
                        ' VAT-included client and the sale header's TarifaImpuestosIncluidos is
                        ' set. Example: an exempt client with the flag set gives True; a
                        ' non-exempt VAT-included client gives False and keeps the prices as they
                        ' are.
                        If (Not Venta.Cliente.Rows(0)("ExentoDeIva") AndAlso Venta.Cliente.Rows(0)("VentasConIvaIncluido")) = False AndAlso Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos") Then
                            blnTarifaConImpuestos = True
                        Else
                            blnTarifaConImpuestos = False
                        End If

                        If blnTarifaConImpuestos Then
                            'He de quitar el IVA. Si tiene recargo de Eq. en el IVA, el hecho de que la base sea menor porcentualmente indica que el recargo de Eq. también será menor
                            'porque los dos importes son un porcentaje del Importe del IVA calculado como base+IVA
                            dblPrecioPagadoPorArticulo = Venta.RedondearDecimalesImporte((dblPrecioPagadoPorArticulo * 100) / (100 + .Rows(i)("PorImpuestos")), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                            ' Removes the VAT from the line amount the same way, rounded to amount
                            ' decimals.
                            dblImporteConDescuento = Venta.RedondearDecimalesImporte((dblImporteConDescuento * 100) / (100 + .Rows(i)("PorImpuestos")), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        End If

                        'LINEAS FACTURAS

                        strSQL = "INSERT INTO DetalleFacturaCliente (Año,Serie,Numero,NumLinea,CodigoDeArticulo,Modelo,Descripcion, Cantidad,PorDescuento,PrecioVenta,"
                        ' As with the header, these columns and the VALUES below are positional
                        ' and must stay in the same order.
                        strSQL = strSQL & " TipoDeIva,PorIva,PorRecargoDeEquivalencia,Precio1,Importe,Importe1,Almacen,ComentarioImpreso,Comentario,CodigoParLotSerie)"

                        ' Year, series and number match the header just written, including any
                        ' number changed by the duplicate-key retry.
                        strSQL = strSQL & " VALUES ( " & Year(CDate(Venta.Cabecera.Rows(0)("FechaOperacion"))) & ",'" & Replace(strSerieFactura, "'", "''") & "'," & lNumeroFactura & "," & CStr(i + 1) & ","
                        strSQL = strSQL & "'" & Replace(Convert.ToString(.Rows(i)("CodigoDeArticulo")), "'", "''") & "','" & Replace(strModelo, "'", "''") & "',"

                        If .Rows(i)("Descripcion") Is DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(.Rows(i)("Descripcion"), "'", "''") & "',"
                        End If


                        ' The quantity is the invoiced quantity. The discount is 0 whenever the
                        ' discount was moved to the header.
                        strSQL = strSQL & Replace(CStr(.Rows(i)("CantidadFacturada")), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(dblDescuentoPorcentaje), Aplicacion.sSeparadorDecimales, ".") & ","
                        strSQL = strSQL & Replace(CStr(dblPrecioPagadoPorArticulo), Aplicacion.sSeparadorDecimales, ".") & ","


                        ' The line's tax type is written as a quoted text literal.
                        strSQL = strSQL & "'" & Replace(Convert.ToString(.Rows(i)("ArticulosTipoImpuesto")), "'", "''") & "',"
                        strSQL = strSQL & Replace(CStr(.Rows(i)("PorImpuestos")), Aplicacion.sSeparadorDecimales, ".") & ","
                        strSQL = strSQL & Replace(CStr(.Rows(i)("PorRecargoImpuestos")), Aplicacion.sSeparadorDecimales, ".") & ","


                        ' Precio1 is the unit price converted to Divisa1 and rounded to
                        ' DecimalesPrecio.
                        strSQL = strSQL & Replace(CStr(Math.Round(dblPrecioPagadoPorArticulo * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))), Aplicacion.sSeparadorDecimales, ".") & ","
                        strSQL = strSQL & Replace(CStr(Math.Round(dblImporteConDescuento, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))), Aplicacion.sSeparadorDecimales, ".") & ","


                        ' Importe1 is the Divisa1 line amount, rounded after the conversion.
                        strSQL = strSQL & Replace(CStr(Math.Round(dblImporteConDescuento * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))), Aplicacion.sSeparadorDecimales, ".") & ","

                        strSQL = strSQL & CStr(CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda) & ","
                        ' The print flag, the comment and the lot/serial text close the VALUES, in
                        ' the column order of the list.
                        strSQL = strSQL & CStr(sngImprimirItem) & ",N'" & Replace(strDescripcionItem, "'", "''") & "','" & Replace(strPosicionDeArticuloEnTalla, "'", "''") & "')"


                        'ejecutar insert de linea
                        If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                            ' With bGrabar False the statement is built but never run.
                            If bGrabar Then VGSQL.ExecuteSQL(strSQL, False, True)
                        Else
                            ' In-memory detail row with the same values as the SQL branch, keyed
                            ' by year, series, number and NumLinea.
                            fila = dttDetalle.NewRow
                            fila("Año") = Year(CDate(Venta.Cabecera.Rows(0)("FechaOperacion")))
                            fila("Serie") = strSerieFactura
                            fila("Numero") = lNumeroFactura
                            fila("NumLinea") = i + 1
                            fila("CodigoDeArticulo") = .Rows(i)("CodigoDeArticulo")
                            fila("Modelo") = strModelo
                            fila("Descripcion") = .Rows(i)("Descripcion")
                            fila("Cantidad") = .Rows(i)("CantidadFacturada")
                            fila("PorDescuento") = dblDescuentoPorcentaje
                            fila("Importe") = dblImporteConDescuento
                            fila("PrecioVenta") = dblPrecioPagadoPorArticulo
                            fila("TipoDeIva") = .Rows(i)("ArticulosTipoImpuesto")
                            fila("PorIva") = .Rows(i)("PorImpuestos")
                            fila("PorRecargoDeEquivalencia") = .Rows(i)("PorRecargoImpuestos")


                            fila("Precio1") = Math.Round(dblPrecioPagadoPorArticulo * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                            fila("Importe1") = Math.Round(dblImporteConDescuento * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                            fila("Almacen") = CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda
                            fila("ComentarioImpreso") = sngImprimirItem
                            fila("Comentario") = strDescripcionItem
                            fila("CodigoParLotSerie") = strPosicionDeArticuloEnTalla
                            ' Rows accumulate in dttDetalle and are returned together with the
                            ' header table.
                            dttDetalle.Rows.Add(fila)
                        End If
                    Next i
                End With

                'VOLCADO DE DS
                If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                Else
                    ' dsFactura is replaced only in web-service mode. In direct SQL mode the
                    ' caller's DataSet is left as passed.
                    dsFactura = New DataSet
                    dsFactura.Tables.Add(dttCabecera)
                    dsFactura.Tables.Add(dttDetalle)
                End If
            Catch ex As Exception
                ' A message box is shown to the user before logging, so this routine expects to
                ' run where a UI is available.
                MsgBox(ex.Message)
                Aplicacion.GuardarError(ex.Message, ex.StackTrace.ToString)
                bln = False
            End Try
            ' The result is returned by assigning to the function name: True unless one of the
            ' failure paths set bln to False.
            LlenaFacturaClienteDesdeVenta = bln

        End Function

#End Region

    End Class
End Namespace
