' Copies an existing customer order, found through CodigoEncargo, into a new customer order of
' type PRT that is addressed to the central store, all inside one database transaction.
' GenerarDocumentoPRT reads the source header and lines and picks the ordering client and series
' from the current store. It then builds the new header and lines in two DataTables. Depending on
' blnUtilizarWS and the store's OnlinePedidosClientePRT flag, it either writes them with
' hand-built INSERT statements or passes both tables to DAL.Rutinas.InsertarPedidosClienteWS. The
' transaction sits in TransactionCobrarCOMPACT or TransactionCobrarSQL, chosen by the SQL Compact
' flag, and after the commit the source order is marked 'AU' and the user may print the new order.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Printer
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmPedidoDeClienteAcciones
    Inherits DevExpress.XtraEditors.XtraForm


    ' ------------------------------------------------------------------------------
    ' GenerarDocumentoPRT
    ' Genera un Pedido a Proveedor a partir de un Pedido de Cliente MAYOR de la tienda a la CENTRAL
    ' ------------------------------------------------------------------------------
    Private Function GenerarDocumentoPRT() As Boolean
        ' iRes is only the index of the three loops over the source order lines; it never holds a
        ' result.
        Dim iRes As Int32
        Dim StrResultado As String = ""
        Dim aLineas As New ArrayList

        ' dos and dNumero first receive the year and number of the source order from
        ' CodigoDeDocumento; dNumero is later overwritten with the number of the new order, and
        ' that new number goes to the web service and to printing.
        Dim dos As Int32
        Dim dNumero As Long

        ' dttPedidos and dttDetallePedidos hold the new header and the new lines, and they feed
        ' both the INSERT text and the web-service call.
        Dim dttPedidos As DataTable
        Dim dttDetallePedidos As DataTable
        Dim drDocumento As DataRow
        Dim dttTiendaCentral As DataTable
        ' Set only once a transaction has begun, so the Catch block rolls back only when one is
        ' open, and cleared right after the commit.
        Dim blnTransaccionAbierta As Boolean = False

        Try
            ' Every exit path below, including the error handler, restores Cursors.Default.
            Me.Cursor = DAL.Rutinas.CargarCursorWS(False)

            'Comprobar si existe la tienda Central
            dttTiendaCentral = ExecuteSQL2DT("SELECT * FROM Tiendas WHERE InstalacionCentral=1", False, True)

            '-----------------------------------------------------------------------------------------------------------------------
            'Calculos
            DAL.Rutinas.CodigoDeDocumento(CodigoEncargo, StrResultado, dNumero, dos)
            ' CodigoDeDocumento splits CodigoEncargo into series (StrResultado), number (dNumero)
            ' and year (dos), which together form the key of the source order; quotes in the
            ' series are doubled so the SQL literal stays closed.
            Dim dttPedido As DataTable = ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & dos & " AND Serie='" & Replace(StrResultado, "'", "''") & "' AND Numero=" & dNumero, False, True)
            Dim strWhere As String = "Año=" & dos & " AND Serie='" & Replace(StrResultado, "'", "''") & "' AND Numero=" & dNumero
            ' Source lines are read in Contador order, and that order becomes the NumLinea
            ' sequence of the new lines.
            Dim dttLineasPedido As DataTable = ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strWhere & " ORDER BY Contador", False, True)

            ' When the lines fail the catalog check made with EsUnicoCatalogo and MiFabricante,
            ' the function stops before any transaction is opened, so nothing has to be rolled
            ' back.
            If Not DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(EsUnicoCatalogo, MiFabricante, dttLineasPedido) Then
                Me.Cursor = Cursors.Default
                Return False
            End If

            Dim dttCliente As DataTable
            ' A franchise store orders under its franchise billing client and takes that client's
            ' Serie; any other store orders under its own CodigoDeCliente and takes the store's
            ' SerieFacturas. From here on StrResultado holds the series of the new order, not that
            ' of the source order.
            If dttTienda.Rows(0).Item("Franquicia") Then
                'Cliente de facturación 
                dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0).Item("ClienteFacturacionFranquicias"), False, True)
                ' If the client is missing, the process ends here, still before the transaction
                ' starts.
                If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                    XtraMessageBox.Show("No existe el cliente asociado a la tienda", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Me.Cursor = Cursors.Default
                    Return False
                End If
                StrResultado = dttCliente.Rows(0).Item("Serie")
            Else
                dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0).Item("CodigoDeCliente"), False, True)
                If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                    XtraMessageBox.Show("No existe el cliente asociado a la tienda", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                    Me.Cursor = Cursors.Default
                    Return False
                End If
                StrResultado = dttTienda.Rows(0).Item("SerieFacturas")
            End If

            ' The CASE turns a NULL parameter value into 0, so an unset warehouse and an explicit
            ' 0 are treated alike below.
            Dim strAlmacenDestino As String = "SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'"
            Dim sAlmacenDestinoPCC As String = ExecuteSQLScalar(strAlmacenDestino, True)
            Dim intAlmacenDestinoPCC As Int32
            ' Empty or 0 falls back to the current store's number; any other text is converted
            ' implicitly to Int32, and a non-numeric value throws and ends in the Catch block.
            ' Example: a parameter of 3 gives warehouse 3, and a missing one in store 12 gives 12.
            If sAlmacenDestinoPCC = "" OrElse sAlmacenDestinoPCC = "0" Then
                intAlmacenDestinoPCC = Aplicacion.intNumeroDeTienda
            Else
                intAlmacenDestinoPCC = sAlmacenDestinoPCC
            End If


            'Si está parametrizado el almacen de Entrada y salida utilizaremos ese como almacen de salida
            If General.Configuracion.intAlmacenSalida > 0 Then intAlmacenDestinoPCC = General.Configuracion.intAlmacenSalida

            'TODO EL PROCESO DENTRO DE UNA TRANSACCIÓN
            If Aplicacion.blnSQLCompac Then
                ' The transaction is opened on VGSQL.VGCnn and kept in a form-level field, and the
                ' rollback and commit calls below use that field.
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If
            blnTransaccionAbierta = True

            ' A new number is requested for the target series; 0 means the series does not exist,
            ' and the process ends with a rollback.
            dNumero = DAL.Rutinas.NuevoNumeroPedidoCliente(StrResultado)
            If dNumero = 0 Then
                MsgBox("No existe la serie: " & StrResultado, MsgBoxStyle.Critical)
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
                Me.Cursor = Cursors.Default
                Return False
            End If

            ' dblDtoEnPDE becomes a header-level discount only when all lines share one
            ' percentage. The start value comes from the first sale line, or from the first source
            ' line when the sale has none; with no lines in either, Rows(0) throws and the Catch
            ' block rolls back.
            Dim dblDtoEnPDE As Double
            If Venta.Lineas.Rows.Count > 0 Then
                dblDtoEnPDE = Venta.Lineas.Rows(0).Item("PorDescuento")
            Else
                dblDtoEnPDE = dttLineasPedido.Rows(0).Item("PorDescuento")
            End If

            For iRes = 0 To dttLineasPedido.Rows.Count - 1
                If dblDtoEnPDE <> dttLineasPedido.Rows(iRes).Item("PorDescuento") Then
                    dblDtoEnPDE = 0
                    Exit For
                End If
            Next


            ' A common discount is also dropped when the client has its own Descuento1 that
            ' differs from it; a NULL Descuento1 on the client leaves it in place.
            If dblDtoEnPDE > 0 AndAlso dttCliente.Rows(0).Item("Descuento1") IsNot DBNull.Value AndAlso dttCliente.Rows(0).Item("Descuento1") <> dblDtoEnPDE Then
                dblDtoEnPDE = 0
            End If

            ' Both queries only supply empty tables with the right columns for NewRow. Later steps
            ' read dttPedidos.Rows(0) as the new header, so these filters must match no row.
            dttPedidos = ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Posicion=-1", False, True)
            dttDetallePedidos = ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=-1", False, True)

            drDocumento = dttPedidos.NewRow
            ' The year comes from the source order, while the series and number are the new ones.
            drDocumento("Año") = dttPedido.Rows(0).Item("Año")
            ' SuPedido tags the order with the sending store, e.g. store 7 gives PRT7.
            drDocumento.Item("SuPedido") = "PRT" & Aplicacion.intNumeroDeTienda
            drDocumento.Item("TipoPedidoTienda") = "PRT"
            drDocumento.Item("Serie") = StrResultado
            drDocumento("CodigoDeCliente") = dttCliente.Rows(0).Item("CodigoDeCliente")
            ' Shipping details are filled only when a central store exists. Prefixing with an
            ' empty string turns DBNull into empty text, and Pais is copied only when not null, so
            ' otherwise PaisEnvio stays DBNull.
            If dttTiendaCentral IsNot Nothing AndAlso dttTiendaCentral.Rows.Count > 0 Then
                drDocumento("NombreEnvio") = "" & dttTiendaCentral.Rows(0).Item("Nombre")
                drDocumento("DomicilioEnvio") = "" & dttTiendaCentral.Rows(0).Item("Domicilio")
                drDocumento("PoblacionEnvio") = "" & dttTiendaCentral.Rows(0).Item("Poblacion")
                drDocumento("CodigoPostalEnvio") = "" & dttTiendaCentral.Rows(0).Item("CodigoPostal")
                If dttTiendaCentral.Rows(0).Item("Pais") IsNot DBNull.Value Then
                    drDocumento("PaisEnvio") = dttTiendaCentral.Rows(0).Item("Pais")
                End If
            End If

            ' With a single catalog ('S', in any case) and a known maker, SuPedido gains a '#'
            ' followed by MiFabricante, e.g. PRT7# plus that value.
            If EsUnicoCatalogo IsNot Nothing AndAlso EsUnicoCatalogo.ToUpper = "S" AndAlso MiFabricante IsNot Nothing Then
                drDocumento.Item("SuPedido") &= "#" & MiFabricante
            End If


            drDocumento("Numero") = dNumero
            ' The header takes its date from ObtenerFecha and its seller from the first row of
            ' Venta.Vendedor; an empty Vendedor table throws and ends in the Catch block.
            drDocumento("FechaDocumento") = ObtenerFecha(False)
            drDocumento("Vendedor") = Venta.Vendedor.Rows(0).Item("Vendedor")
            drDocumento("CodigoDeAlmacen") = intAlmacenDestinoPCC
            drDocumento("Tienda") = intNumeroDeTienda
            drDocumento.Item("ClienteExentoDeIva") = dttCliente.Rows(0).Item("ExentoDeIva")
            drDocumento.Item("ClienteConVentasIvaIncluido") = dttCliente.Rows(0).Item("VentasConIvaIncluido")
            drDocumento.Item("ClienteConRecargoDeEquivalencia") = dttCliente.Rows(0).Item("RecargoEnElIva")
            drDocumento.Item("FormaDePago") = dttCliente.Rows(0).Item("FormaDePago")

            ' Optional client fields are copied only when present, so the header column otherwise
            ' stays DBNull and is written as SQL null in the INSERT.
            If dttCliente.Rows(0).Item("Portes") IsNot DBNull.Value Then drDocumento.Item("Portes") = dttCliente.Rows(0).Item("Portes")
            If dttCliente.Rows(0).Item("TipoFacturacion") IsNot DBNull.Value Then drDocumento.Item("TipoDeFacturacion") = dttCliente.Rows(0).Item("TipoFacturacion")
            If dttCliente.Rows(0).Item("Nombre") IsNot DBNull.Value Then drDocumento.Item("Nombre") = dttCliente.Rows(0).Item("Nombre")
            If dttPedido.Rows(0).Item("Observaciones") IsNot DBNull.Value Then drDocumento.Item("Observaciones") = dttPedido.Rows(0).Item("Observaciones")
            ' The INSERT below writes Situacion 'P' and EsPedidoTienda as fixed values as well, so
            ' the row and the statement must change together.
            drDocumento.Item("Situacion") = "P"
            drDocumento.Item("EsPedidoTienda") = True

            If dttTienda.Rows(0).Item("Pais") IsNot DBNull.Value Then drDocumento("Pais") = dttTienda.Rows(0).Item("Pais")
            If dttTienda.Rows(0).Item("Provincia") IsNot DBNull.Value Then drDocumento("Provincia") = dttTienda.Rows(0).Item("Provincia")

            ' Company number and currency come from the first row of General.Empresa.dttEmpresa.
            drDocumento("NumeroDeEmpresa") = General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeEmpresa")
            drDocumento("Divisa") = General.Empresa.dttEmpresa.Rows(0).Item("Divisa")

            ' Without a second currency the factor is 1 and Divisa1 stays DBNull; otherwise the
            ' form-level dblFactorCambioDeDivisaADivisa1 is stored with it.
            If General.Empresa.dttEmpresa.Rows(0).Item("Divisa1") Is DBNull.Value Then
                drDocumento("FactorCambio") = 1
            Else
                drDocumento.Item("Divisa1") = General.Empresa.dttEmpresa.Rows(0).Item("Divisa1")
                drDocumento.Item("FactorCambio") = dblFactorCambioDeDivisaADivisa1
            End If


            'Porcentaje de descuento 
            drDocumento.Item("Descuento1") = dblDtoEnPDE

            ' ImporteDto1 is set only when a common discount survived; with dblDtoEnPDE of 0 both
            ' ImporteDto1 and ImporteDto1a stay DBNull and go to SQL as null.
            If dblDtoEnPDE > 0 Then
                ' With 100% and a zero sale total, the formula below would divide by zero, so the
                ' discount is taken as the sum of the source line Importe values.
                If dblDtoEnPDE = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                    'Casos en los que la base imponible es cero. Utilizamos los datos del documento

                    drDocumento("ImporteDto1") = 0
                    For iRes = 0 To dttLineasPedido.Rows.Count - 1
                        drDocumento("ImporteDto1") += dttLineasPedido.Rows(iRes).Item("Importe")
                    Next

                Else
                    ' Recovers the discount amount from the discounted total: total = gross × (100
                    ' − d) / 100, so gross = 100 × total / (100 − d), and the discount is gross −
                    ' total. Example: d = 20 and ImporteTotalVenta = 80 give 100 × 80 / 80 − 80 =
                    ' 20.
                    drDocumento.Item("ImporteDto1") = (100 * Venta.ImporteTotalVenta) / (100 - dblDtoEnPDE) - Venta.ImporteTotalVenta
                End If
                ' The second-currency discount uses the same factor as the header, e.g. 20 × 1 =
                ' 20 when there is no second currency.
                drDocumento.Item("ImporteDto1a") = drDocumento.Item("ImporteDto1") * dblFactorCambioDeDivisaADivisa1
            End If

            ' Total and the three VAT bands are copied from the source order and are not
            ' recalculated from the lines. The surcharge columns of a band are copied only when
            ' its PorRecargo is not null.
            drDocumento("Total") = dttPedido.Rows(0).Item("Total")
            drDocumento("BaseImponible1") = dttPedido.Rows(0).Item("BaseImponible1")
            drDocumento("PorIva1") = dttPedido.Rows(0).Item("PorIva1")
            drDocumento("CuotaIva1") = dttPedido.Rows(0).Item("CuotaIva1")
            If dttPedido.Rows(0).Item("PorRecargo1") IsNot DBNull.Value Then
                drDocumento.Item("PorRecargo1") = dttPedido.Rows(0).Item("PorRecargo1")
                drDocumento.Item("CuotaRecargo1") = dttPedido.Rows(0).Item("CuotaRecargo1")
                drDocumento.Item("CuotaRecargo1a") = dttPedido.Rows(0).Item("CuotaRecargo1a")
            End If
            drDocumento.Item("BaseImponible2") = dttPedido.Rows(0).Item("BaseImponible2")
            drDocumento.Item("PorIva2") = dttPedido.Rows(0).Item("PorIva2")
            drDocumento.Item("CuotaIva2") = dttPedido.Rows(0).Item("CuotaIva2")
            If dttPedido.Rows(0).Item("PorRecargo2") IsNot DBNull.Value Then
                drDocumento.Item("PorRecargo2") = dttPedido.Rows(0).Item("PorRecargo2")
                drDocumento.Item("CuotaRecargo2") = dttPedido.Rows(0).Item("CuotaRecargo2")
                drDocumento.Item("CuotaRecargo2a") = dttPedido.Rows(0).Item("CuotaRecargo2a")
            End If
            drDocumento.Item("BaseImponible3") = dttPedido.Rows(0).Item("BaseImponible3")
            drDocumento.Item("PorIva3") = dttPedido.Rows(0).Item("PorIva3")
            drDocumento.Item("CuotaIva3") = dttPedido.Rows(0).Item("CuotaIva3")
            If dttPedido.Rows(0).Item("PorRecargo3") IsNot DBNull.Value Then
                drDocumento.Item("PorRecargo3") = dttPedido.Rows(0).Item("PorRecargo3")
                drDocumento.Item("CuotaRecargo3") = dttPedido.Rows(0).Item("CuotaRecargo3")
                drDocumento.Item("CuotaRecargo3a") = dttPedido.Rows(0).Item("CuotaRecargo3a")
            End If

            ' The columns ending in 'a' are copied exactly as stored in the source order; the
            ' factor is not applied to them here.
            drDocumento.Item("BaseImponible1a") = dttPedido.Rows(0).Item("BaseImponible1a")
            drDocumento.Item("CuotaIva1a") = dttPedido.Rows(0).Item("CuotaIva1a")

            drDocumento.Item("BaseImponible2a") = dttPedido.Rows(0).Item("BaseImponible2a")
            drDocumento.Item("CuotaIva2a") = dttPedido.Rows(0).Item("CuotaIva2a")

            drDocumento.Item("BaseImponible3a") = dttPedido.Rows(0).Item("BaseImponible3a")
            drDocumento.Item("CuotaIva3a") = dttPedido.Rows(0).Item("CuotaIva3a")

            drDocumento.Item("TotalA") = dttPedido.Rows(0).Item("TotalA")

            ' NotasPie joins client name, address, postcode, town and first phone with spaces, and
            ' the leading empty string turns DBNull values into empty text.
            If Parametros.Impresion.PedidoCliente.blnUsarNotasPie Then _
                drDocumento("NotasPie") = "" & dttCliente.Rows(0).Item("Nombre") & " " & dttCliente.Rows(0).Item("Domicilio") _
                    & " " & dttCliente.Rows(0).Item("CodigoPostal") & " " & dttCliente.Rows(0).Item("Poblacion") & " " & dttCliente.Rows(0).Item("Telefono1")


            'Añadir la cabecera a la tabla temporal
            dttPedidos.Rows.Add(drDocumento)
            ' AcceptChanges marks the header row Unchanged; it stays in dttPedidos as Rows(0), the
            ' source for the INSERT text, the line keys and the web-service call.
            drDocumento.AcceptChanges()
            ' The local INSERT runs when the web service is off or the store does not send PRT
            ' orders online. The test after the line loop is the exact opposite, so only one of
            ' the two paths writes the order.
            If Not blnUtilizarWS OrElse Not dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                With dttPedidos
                    ' The column list and the VALUES sequence must stay in the same order. Each
                    ' value is appended with its own trailing comma, and the last one closes the
                    ' parenthesis.
                    StrResultado = "INSERT INTO PedidosClientes (Año, Serie, Numero, SuPedido,TipoPedidoTienda,CodigoDeCliente, Vendedor,CodigoDeAlmacen,"
                    StrResultado &= "ClienteExentoDeIva,ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,CodigoDeCuenta,NombreEnvio,DomicilioEnvio,"
                    StrResultado &= "PoblacionEnvio,CodigoPostalEnvio,PaisEnvio,TipoDeFacturacion,"
                    StrResultado &= "Observaciones,Pais,Provincia,Nombre,Descuento1,NotasPie,FechaDocumento,Tienda,NumeroDeEmpresa,Total,"
                    StrResultado &= "BaseImponible1, PorIva1, CuotaIva1,CuotaIva1a, PorRecargo1, CuotaRecargo1,CuotaRecargo1a, "
                    StrResultado &= "BaseImponible2, PorIva2, CuotaIva2,CuotaIva2a, PorRecargo2, CuotaRecargo2,CuotaRecargo2a, "
                    StrResultado &= "BaseImponible3, PorIva3, CuotaIva3,CuotaIva3a, PorRecargo3, CuotaRecargo3,CuotaRecargo3a, "
                    StrResultado &= "Divisa,Divisa1, FactorCambio, FormaDePago,BaseImponible1a,BaseImponible2a,BaseImponible3a,ImporteDto1,ImporteDto1a,"
                    StrResultado &= "TotalA,Situacion,EsPedidoTienda,Modista)"

                    ' TipoPedidoTienda is written as the literal 'PRT' and not read from the row.
                    StrResultado &= " VALUES ( " & .Rows(0).Item("Año") & ",'" & Replace(.Rows(0).Item("Serie"), "'", "''") & "'," & .Rows(0).Item("Numero") & ",'" & Replace(.Rows(0).Item("SuPedido"), "'", "''") & "','PRT',"
                    StrResultado &= .Rows(0).Item("CodigoDeCliente") & "," & .Rows(0).Item("Vendedor") & "," & .Rows(0).Item("CodigoDeAlmacen") & ","

                    ' Boolean flags are written as 1 or 0, and DBNull as null.
                    If .Rows(0).Item("ClienteExentoDeIva") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= IIf(CBool(.Rows(0).Item("ClienteExentoDeIva")), 1, 0) & ","
                    End If

                    If .Rows(0).Item("ClienteConVentasIvaIncluido") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= IIf(CBool(.Rows(0).Item("ClienteConVentasIvaIncluido")), 1, 0) & ","
                    End If

                    If .Rows(0).Item("ClienteConRecargoDeEquivalencia") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= IIf(CBool(.Rows(0).Item("ClienteConRecargoDeEquivalencia")), 1, 0) & ","
                    End If

                    ' CodigoDeCuenta is not assigned above, so it carries whatever value NewRow
                    ' gave it.
                    If .Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("NombreEnvio") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        ' The N prefix makes NombreEnvio a Unicode literal; the other header text
                        ' columns use plain literals.
                        StrResultado &= "N'" & Replace(.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("DomicilioEnvio") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("PoblacionEnvio") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("CodigoPostalEnvio") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("PaisEnvio") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("PaisEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("TipoDeFacturacion") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("TipoDeFacturacion"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Observaciones") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Pais") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("Pais"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Provincia") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("Provincia"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Nombre") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("Nombre"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("Descuento1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        ' Numbers become text in the current culture, and the decimal separator is
                        ' then swapped for a point so SQL can parse them, e.g. 12,5 becomes 12.5
                        ' when sSeparadorDecimales is a comma.
                        StrResultado &= Replace(.Rows(0).Item("Descuento1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("NotasPie") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("NotasPie"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("FechaDocumento") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        ' Style 103 makes SQL Server read the text as day/month/year, so this
                        ' relies on the date's string form following that order.
                        StrResultado &= "CONVERT(Datetime,'" & Replace(.Rows(0).Item("FechaDocumento"), "'", "''") & "',103),"
                    End If

                    If .Rows(0).Item("Tienda") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= .Rows(0).Item("Tienda") & ","
                    End If

                    If .Rows(0).Item("NumeroDeEmpresa") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= .Rows(0).Item("NumeroDeEmpresa") & ","
                    End If

                    If .Rows(0).Item("Total") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("Total"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("BaseImponible1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("BaseImponible1"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("PorIva1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("PorIva1"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaIva1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaIva1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("CuotaIva1a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaIva1a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("PorRecargo1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("PorRecargo1"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaRecargo1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo1a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaRecargo1a"), sSeparadorDecimales, ".") & ","
                    End If


                    If .Rows(0).Item("BaseImponible2") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("BaseImponible2"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("PorIva2") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("PorIva2"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaIva2") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaIva2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("CuotaIva2a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaIva2a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("PorRecargo2") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("PorRecargo2"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo2") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaRecargo2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo2a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaRecargo2a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("BaseImponible3") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("BaseImponible3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("PorIva3") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("PorIva3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaIva3") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaIva3"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("CuotaIva3a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaIva3a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("PorRecargo3") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("PorRecargo3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo3") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaRecargo3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("CuotaRecargo3a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("CuotaRecargo3a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("Divisa") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("Divisa"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("Divisa1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("Divisa1"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("FactorCambio") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("FactorCambio"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("FormaDePago") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(.Rows(0).Item("FormaDePago"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("BaseImponible1a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("BaseImponible1a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("BaseImponible2a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("BaseImponible2a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("BaseImponible3a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("BaseImponible3a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("ImporteDto1") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("ImporteDto1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("ImporteDto1a") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("ImporteDto1a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0).Item("TotalA") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(.Rows(0).Item("TotalA"), sSeparadorDecimales, ".") & ","
                    End If
                    ' Situacion and EsPedidoTienda close the list of fixed-value columns before
                    ' Modista.
                    StrResultado &= "'P'," & IIf(CBool(.Rows(0).Item("EsPedidoTienda")), 1, 0) & ","

                    ' Modista is not assigned above either; its value is whatever NewRow produced.
                    If .Rows(0).Item("Modista") Is DBNull.Value Then
                        StrResultado &= "null)"
                    Else
                        StrResultado &= .Rows(0).Item("Modista") & ")"
                    End If
                End With
                ' ExecuteSQL2DT is used here only to run the INSERT, and its result is discarded.
                ExecuteSQL2DT(StrResultado, False, True)
            End If


            'Grabar el detalle

            For iRes = 0 To dttLineasPedido.Rows.Count - 1
                ' drDocumento is reused for each source line; every new line is keyed by the new
                ' header's Año, Serie and Numero and takes its warehouse.
                drDocumento = dttDetallePedidos.NewRow
                With dttPedidos
                    drDocumento("Año") = .Rows(0).Item("Año")
                    drDocumento("Serie") = .Rows(0).Item("Serie")
                    drDocumento("Numero") = .Rows(0).Item("Numero")
                    drDocumento("Almacen") = .Rows(0).Item("CodigoDeAlmacen")
                End With

                ' NumLinea runs 1, 2, 3… in Contador order, whatever the source line numbers were.
                drDocumento("NumLinea") = iRes + 1

                drDocumento("CodigoDeArticulo") = dttLineasPedido.Rows(iRes).Item("CodigoDeArticulo")
                If dttLineasPedido.Rows(iRes).Item("Modelo") IsNot DBNull.Value Then drDocumento("Modelo") = dttLineasPedido.Rows(iRes).Item("Modelo")
                drDocumento("Descripcion") = dttLineasPedido.Rows(iRes).Item("Descripcion")
                ' ComentarioImpreso is True exactly when the line carries a comment.
                If dttLineasPedido.Rows(iRes).Item("Comentario") IsNot DBNull.Value Then
                    drDocumento("Comentario") = dttLineasPedido.Rows(iRes).Item("Comentario")
                    drDocumento("ComentarioImpreso") = True
                Else
                    drDocumento("ComentarioImpreso") = False
                End If
                drDocumento("Cantidad") = dttLineasPedido.Rows(iRes).Item("Cantidad")
                drDocumento("CantidadPteServir") = dttLineasPedido.Rows(iRes).Item("CantidadPteServir")
                ' When a common discount went into the header, line discounts are set to 0 so it
                ' is not applied twice; otherwise each line keeps its own percentage.
                If dblDtoEnPDE = 0 Then
                    drDocumento("PorDescuento") = dttLineasPedido.Rows(iRes).Item("PorDescuento")
                Else
                    drDocumento("PorDescuento") = 0
                End If
                ' Prices, VAT data and amounts are copied line by line from the source order,
                ' which keeps them consistent with the header totals copied above.
                drDocumento("PrecioVenta") = dttLineasPedido.Rows(iRes).Item("PrecioVenta")
                drDocumento("TipoDeIva") = dttLineasPedido.Rows(iRes).Item("TipoDeIva")
                drDocumento("PorIva") = dttLineasPedido.Rows(iRes).Item("PorIva")
                drDocumento("PorRecargoDeEquivalencia") = dttLineasPedido.Rows(iRes).Item("PorRecargoDeEquivalencia")
                drDocumento("Precio1") = dttLineasPedido.Rows(iRes).Item("Precio1")

                drDocumento("Importe") = dttLineasPedido.Rows(iRes).Item("Importe")
                drDocumento("Importe1") = dttLineasPedido.Rows(iRes).Item("Importe1")

                dttDetallePedidos.Rows.Add(drDocumento)
                drDocumento.AcceptChanges()

                ' Same condition as the header INSERT; on the online path the lines only build up
                ' in dttDetallePedidos.
                If Not blnUtilizarWS OrElse Not dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                    StrResultado = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                    StrResultado &= " Modelo,Comentario,Descripcion,Cantidad,CantidadPteServir, PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    StrResultado &= " PorRecargoDeEquivalencia, Precio1, Importe,Importe1,ComentarioImpreso)"
                    ' Key values come from the row just filled, so they match the header written
                    ' above.
                    StrResultado &= " VALUES( " & drDocumento("Año") & ",'" & Replace(drDocumento("Serie"), "'", "''") & "'," & drDocumento("Numero") & "," & drDocumento("Almacen") & "," & drDocumento("NumLinea") & ",'"
                    StrResultado &= Replace(drDocumento("CodigoDeArticulo"), "'", "''") & "',"

                    ' Model, comment and description go out as null when absent; comment and
                    ' description use Unicode literals.
                    If drDocumento("Modelo") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "'" & Replace(drDocumento("Modelo"), "'", "''") & "',"
                    End If
                    If drDocumento("Comentario") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "N'" & Replace(drDocumento("Comentario"), "'", "''") & "',"
                    End If
                    If drDocumento("Descripcion") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= "N'" & Replace(drDocumento("Descripcion"), "'", "''") & "',"
                    End If

                    ' Cantidad and CantidadPteServir have no null branch and are written directly
                    ' as numbers.
                    StrResultado &= Replace(drDocumento("Cantidad"), sSeparadorDecimales, ".") & "," & Replace(drDocumento("CantidadPteServir"), sSeparadorDecimales, ".") & ","

                    If drDocumento("PorDescuento") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(drDocumento("PorDescuento"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDocumento("PrecioVenta") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(drDocumento("PrecioVenta"), sSeparadorDecimales, ".") & ","
                    End If
                    ' TipoDeIva is written as a quoted literal without a null branch.
                    StrResultado &= "'" & drDocumento("TipoDeIva") & "',"
                    If drDocumento("PorIva") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(drDocumento("PorIva"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDocumento("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        StrResultado &= "null,"
                    Else
                        StrResultado &= Replace(drDocumento("PorRecargoDeEquivalencia"), sSeparadorDecimales, ".") & ","
                    End If
                    ' Precio1 is rounded to the company's DecimalesPrecio only in the SQL text,
                    ' e.g. 2 decimals turn 3.14159 into 3.14; the row keeps the unrounded value.
                    StrResultado &= Replace(Math.Round(drDocumento.Item("Precio1"), General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")), sSeparadorDecimales, ".") & ","

                    ' Importe is written as copied, while Importe1 is multiplied by
                    ' dblFactorCambioDeDivisaADivisa1 only in the SQL text; the value kept in
                    ' dttDetallePedidos is the copied one.
                    StrResultado &= Replace(drDocumento.Item("Importe"), sSeparadorDecimales, ".") & "," & Replace(drDocumento.Item("Importe1") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                    If drDocumento.Item("ComentarioImpreso") Then
                        StrResultado &= "1)"
                    Else
                        StrResultado &= "0)"
                    End If

                    ' Each line is executed as soon as its statement is complete.
                    ExecuteSQL(StrResultado, False, True)
                End If
            Next


            ' On the online path, the header and every line go together in one call with the new
            ' number, and a failure rolls back the local transaction.
            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                Me.Cursor = DAL.Rutinas.CargarCursorWS(True)
                If Not DAL.Rutinas.InsertarPedidosClienteWS(dttPedidos, dttDetallePedidos, dNumero, Nothing) Then
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    ' Exit Function leaves the Boolean result at its default, False.
                    Exit Function
                End If
            End If


            ' The commit comes before the source order is updated and the print prompt is shown.
            ' Clearing the flag right after it keeps the Catch block from rolling back a committed
            ' transaction.
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            blnTransaccionAbierta = False
            Me.Cursor = Cursors.Default

            ' Outside the transaction, the source order is marked 'AU' unless it is already 'RE'.
            ' An error here reaches the Catch block and returns False even though the new order is
            ' already committed.
            If dttPedido.Rows(0).Item("Situacion") <> "RE" Then
                ExecuteSQL("UPDATE PedidosClientes SET Situacion='AU' WHERE Año=" & dttPedido.Rows(0).Item("Año") & " AND Serie='" & Replace(dttPedido.Rows(0).Item("Serie"), "'", "''") & "' AND Numero=" & dttPedido.Rows(0).Item("Numero"), False, True)
            End If

            ' Both message texts are looked up by key through CadenaTraducida.
            Dim dRes As DialogResult = XtraMessageBox.Show(CadenaTraducida(Name, "msg_DocOk", False), CadenaTraducida("Generico", "msg_Aviso", False), _
                                         MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dRes = Windows.Forms.DialogResult.Yes Then
                ' Printing uses the new order's year and series together with dNumero, which now
                ' holds the new number.
                Call DAL.Rutinas.ImprimirPedido(dttPedidos.Rows(0).Item("Año"), dttPedidos.Rows(0).Item("Serie"), dNumero, 1, 0)
            End If

            ' True is returned whether or not the user chose to print.
            Return True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' ErrorHandler receives only the exception message, marked as critical.
            Call ErrorHandler(ex.Message, SeveridadError.Critico)
            ' Any exception rolls back the open transaction, whichever type is in use, and
            ' reports the failure as False.
            If blnTransaccionAbierta Then
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
            End If
            Return False
        End Try
    End Function

End Class
