' Turns an online customer order, whose header and lines are fetched through the web service, into
' a new store-to-warehouse order of type PRT. The new order is numbered in the local series of the
' billing customer linked to the store. One function does everything inside a transaction on
' VGSQL.VGCnn: it works out the destination warehouse, the billing customer and series, and a
' shared header discount, then builds header and line rows. It then either writes those rows with
' literal INSERT statements or passes them to InsertarPedidosClienteWS. After commit it marks the
' online order AU through the web service and prints the new order; every failure path ends with
' the function returning False. Option Strict Off is needed for the late-bound comparisons and
' implicit conversions between DataRow values, strings and numbers used throughout.
Option Strict Off
Option Explicit On

Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Helpers.DAL

Imports CynoRex.TPV.Net.Helpers.DAL.Clases


Imports System.Drawing.Image
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors

Partial Public Class frmPedidoDeClienteAcciones
    Inherits DevExpress.XtraEditors.XtraForm
#Region "TPV OnLine PRT"

    ''' <summary>
    ''' Returns True only after the new order is committed, the online order is updated and printing
    ''' is requested; Return False, Exit Function and the Catch all leave the result False. Needs
    ''' CodigoEncargo set, at least one row in dttTienda and a seller row in Venta.Vendedor. The
    ''' transaction opens only after every read and check that needs no rollback.
    ''' </summary>
    Private Function GenerarDocumentoPRTEncargoOnline() As Boolean
        Dim sSerie As String = ""
        Dim sDocumento As String = ""

        Dim iArrayPRT As New ArrayList

        Dim Encargo As DataTable
        Dim DocRow As DataRow
        Dim dttPedidosPRT As New DataTable
        Dim dttLineasPedidosPRT As New DataTable
        ' Tells the Catch whether it must roll back; it is cleared right after commit, so a
        ' failure in the later web-service update or in printing leaves the committed order in
        ' place.
        Dim blnTransaccionIniciada As Boolean = False


        Try
            Me.Cursor = CargarCursorWS(False)

            ' Only the first row of the central-installation store is used, and only for the
            ' delivery address; an empty result leaves those fields unset. The customer, series,
            ' country and online flag come from dttTienda instead.
            Dim Tienda As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE InstalacionCentral=1", False, True)


            Dim iAño As Integer
            Dim iNumero As Long
            ' Splits CodigoEncargo into series, number and year through its reference arguments;
            ' these three values key both the header load and the line query.
            CodigoDeDocumento(CodigoEncargo, sSerie, iNumero, iAño)
            ' Copy detaches the table from the returned DataSet. Only Rows(0) is read later, so an
            ' empty result throws there and ends in the Catch.
            Encargo = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, iAño, sSerie, iNumero).Tables(0).Copy

            sDocumento = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            ' Single quotes in the series are doubled so the literal stays valid, while year and
            ' number go in unquoted. Example: series O'A is written as 'O''A'.
            sDocumento = String.Format(sDocumento, iAño, Replace(sSerie, "'", "''"), iNumero)
            Dim Lineas As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sDocumento).Tables(0).Copy

            CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(Lineas)


            ' Aborts before any transaction exists, so only the cursor needs restoring.
            ' EsUnicoCatalogo and MiFabricante are read again later to tag SuPedido.
            If Not ComprobarPosibilidadDeCatalogosDiferentes(EsUnicoCatalogo, MiFabricante, Lineas) Then
                Me.Cursor = Cursors.Default
                Return False
            End If


            Dim pstrAlmacenDestino As String
            Dim pintAlmacenDestino As Integer
            ' The CASE turns a NULL Valor into 0, so a missing value and an explicit 0 both fall
            ' back to the store number below.
            sDocumento = "SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros " & _
                    "WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'"
            pstrAlmacenDestino = VGSQL.ExecuteSQLScalar(sDocumento, True)
            ' A scalar of Nothing compares equal to "" in VB, so an absent row, an empty value or
            ' 0 all select this terminal's store number as the warehouse.
            If pstrAlmacenDestino = "" OrElse pstrAlmacenDestino = "0" Then
                pintAlmacenDestino = Aplicacion.intNumeroDeTienda
            Else
                ' Implicit string-to-Integer conversion is allowed by Option Strict Off; a
                ' non-numeric setting throws here and reaches the Catch with no transaction yet to
                ' roll back.
                pintAlmacenDestino = pstrAlmacenDestino
            End If

            ' A positive configured exit warehouse overrides both cases above. Example: setting 7
            ' with intAlmacenSalida 0 gives 7, while intAlmacenSalida 12 gives 12.
            If CynoRex.TPV.Net.Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                pintAlmacenDestino = CynoRex.TPV.Net.Parametros.General.Configuracion.intAlmacenSalida
            End If

            'Iniciamos la transacción
            If (blnSQLCompac) Then
                ' Only one of the two transaction fields is used per run, chosen by blnSQLCompac.
                ' Every rollback and the commit below branch on the same flag and must stay in
                ' step with this choice.
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If
            ' Set immediately after the transaction opens so that any later exception is rolled
            ' back in the Catch.
            blnTransaccionIniciada = True

            Dim dttCliente As DataTable
            Dim strSerie As String

            ' Franchise stores bill through the customer named in ClienteFacturacionFranquicias
            ' and number the order in that customer's own Serie; other stores use their own
            ' customer and SerieFacturas. The code is concatenated unquoted into the SQL, so it
            ' must be numeric.
            If CBool(dttTienda.Rows(0)("Franquicia")) Then

                dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0)("ClienteFacturacionFranquicias"), False, True)
                ' A missing customer rolls back the freshly opened transaction before returning;
                ' nothing has been written yet.
                If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("No existe el cliente asociado a la tienda", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    If (blnSQLCompac) Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If
                ' Assigning DBNull to the String throws an InvalidCastException, which reaches the
                ' Catch and rolls back.
                strSerie = dttCliente.Rows(0)("Serie")
            Else

                dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0)("CodigoDeCliente"), False, True)
                ' The series is read before the customer check here, unlike the franchise branch;
                ' nothing is written in between, so the order of the two steps has no effect.
                strSerie = dttTienda.Rows(0)("SerieFacturas")
                If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show("No existe el cliente asociado a la tienda", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    If (blnSQLCompac) Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If
            End If

            ' A result of 0 is treated as an unknown series; any other value becomes the number of
            ' the new order in the header and in every line.
            Dim iNumeroPedidoAlmacen As Long = NuevoNumeroPedidoCliente(strSerie)
            If iNumeroPedidoAlmacen = 0 Then
                MsgBox("No existe la serie: " & strSerie, MsgBoxStyle.Critical)
                If (blnSQLCompac) Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
                Me.Cursor = Cursors.Default
                Return False
            End If


            Dim dblDescuento As Double
            ' The candidate header discount is seeded from the first line of the current sale when
            ' it has one, otherwise from the first online line. If both are empty, Lineas.Rows(0)
            ' throws and the Catch rolls back.
            If Venta.Lineas.Rows.Count > 0 Then
                dblDescuento = Venta.Lineas.Rows(0)("PorDescuento")
            Else
                dblDescuento = Lineas.Rows(0)("PorDescuento")
            End If

            Dim i As Integer
            ' Any online line whose discount differs from the candidate drops it to 0, which means
            ' the lines keep their own discounts. Example: 10, 10, 10 keeps 10, while 10, 10, 5
            ' gives 0.
            For i = 0 To Lineas.Rows.Count - 1
                If dblDescuento <> Lineas.Rows(i)("PorDescuento") Then
                    dblDescuento = 0
                    Exit For
                End If
            Next

            ' A uniform discount survives only if the customer has no Descuento1 or has the same
            ' one. Example: lines at 10 with customer Descuento1 10 keep 10, but with customer
            ' Descuento1 5 the discount becomes 0.
            If dblDescuento > 0 Then
                If dttCliente.Rows(0)("Descuento1") IsNot DBNull.Value AndAlso dttCliente.Rows(0)("Descuento1") <> dblDescuento Then
                    dblDescuento = 0
                End If
            End If

            ' These queries only supply the column layout for NewRow. Later code reads the new
            ' header back as Rows(0), which relies on the -1 filters matching no rows.
            dttPedidosPRT = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Posicion=-1", False, True)
            dttLineasPedidosPRT = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=-1", False, True)

            'Pedidos del TPV al Almacen
            DocRow = dttPedidosPRT.NewRow

            ' The year comes from the online order, while number and series are the new local
            ' ones. The header is built first because each line copies Año, Serie, Numero and
            ' CodigoDeAlmacen from it.
            DocRow("Año") = Encargo.Rows(0)("Año")
            DocRow("Numero") = iNumeroPedidoAlmacen
            DocRow("Serie") = strSerie
            ' Tags the order with PRT and this terminal's store number, plus #MiFabricante when a
            ' single catalog applies. Example: store 4 and manufacturer F01 give PRT4#F01.
            DocRow("SuPedido") = "PRT" & CStr(Aplicacion.intNumeroDeTienda)
            If EsUnicoCatalogo IsNot Nothing AndAlso _
             EsUnicoCatalogo.ToUpper = "S" AndAlso _
              MiFabricante IsNot Nothing Then

                DocRow("SuPedido") &= "#" & MiFabricante
            End If
            DocRow("TipoPedidoTienda") = "PRT"
            DocRow("CodigoDeCliente") = dttCliente.Rows(0)("CodigoDeCliente")
            ' Delivery fields use the central store's address. "" & turns a DBNull into an empty
            ' string, so these columns get '' rather than null; PaisEnvio alone stays null when
            ' Pais is null.
            If Tienda IsNot Nothing AndAlso Tienda.Rows.Count > 0 Then
                DocRow("NombreEnvio") = "" & Tienda.Rows(0)("Nombre")
                DocRow("DomicilioEnvio") = "" & Tienda.Rows(0)("Domicilio")
                DocRow("PoblacionEnvio") = "" & Tienda.Rows(0)("Poblacion")
                DocRow("CodigoPostalEnvio") = "" & Tienda.Rows(0)("CodigoPostal")
                If Tienda.Rows(0)("Pais") IsNot DBNull.Value Then
                    DocRow("PaisEnvio") = "" & Tienda.Rows(0)("Pais")
                End If
            End If
            ' Requires the current sale to have a seller row; an empty table throws into the
            ' Catch, which rolls back.
            DocRow("Vendedor") = Venta.Vendedor.Rows(0)("Vendedor")
            DocRow("EsPedidoTienda") = True
            DocRow("CodigoDeAlmacen") = pintAlmacenDestino
            ' These three flags are later written as 1/0 through IIf in the local INSERT, which
            ' requires them to be non-null there.
            DocRow("ClienteExentoDeIva") = dttCliente.Rows(0)("ExentoDeIva")
            DocRow("ClienteConVentasIvaIncluido") = dttCliente.Rows(0)("VentasConIvaIncluido")
            DocRow("ClienteConRecargoDeEquivalencia") = dttCliente.Rows(0)("RecargoEnElIva")
            DocRow("FechaDocumento") = Aplicacion.ObtenerFecha(False)
            DocRow("Tienda") = Aplicacion.intNumeroDeTienda
            DocRow("FormaDePago") = dttCliente.Rows(0)("FormaDePago")
            ' Optional customer fields are copied only when present. A missing Portes or Nombre
            ' later becomes '' in the INSERT, and TipoDeFacturacion is not part of that INSERT.
            If dttCliente.Rows(0)("Portes") IsNot DBNull.Value Then
                DocRow("Portes") = dttCliente.Rows(0)("Portes")
            End If
            If dttCliente.Rows(0)("TipoFacturacion") IsNot DBNull.Value Then
                DocRow("TipoDeFacturacion") = dttCliente.Rows(0)("TipoFacturacion")
            End If
            If dttCliente.Rows(0)("Nombre") IsNot DBNull.Value Then
                DocRow("Nombre") = dttCliente.Rows(0)("Nombre")
            End If

            ' The online order's notes are carried over; when absent the column stays null.
            If Encargo.Rows(0)("Observaciones") IsNot DBNull.Value Then
                DocRow("Observaciones") = Encargo.Rows(0)("Observaciones")
            End If

            'Pedido
            DocRow("Situacion") = "P"
            ' Country and province come from dttTienda, not from the central store row used for
            ' shipping.
            If dttTienda.Rows(0)("Pais") IsNot DBNull.Value Then
                DocRow("Pais") = dttTienda.Rows(0)("Pais")
            End If
            If dttTienda.Rows(0)("Provincia") IsNot DBNull.Value Then
                DocRow("Provincia") = dttTienda.Rows(0)("Provincia")
            End If
            ' Company number and currency are taken from the first row of the loaded company
            ' table.
            DocRow("NumeroDeEmpresa") = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")
            DocRow("Divisa") = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa")
            ' Without a secondary currency, Divisa1 is stored empty with a factor of 1; otherwise
            ' the application's current conversion factor is stored.
            If CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                DocRow("Divisa1") = ""
                DocRow("FactorCambio") = 1

            Else
                DocRow("Divisa1") = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                DocRow("FactorCambio") = Aplicacion.dblFactorCambioDeDivisaADivisa1

            End If

            ' Descuento1 is always set, even when it is 0, so the header never carries a null
            ' discount rate.
            DocRow("Descuento1") = dblDescuento
            If dblDescuento > 0 Then
                ' Recovers the discounted amount from the already-discounted Total: gross =
                ' Total*100/(100-d) and discount = gross - Total. Example: Total 90 and d 10 give
                ' 100 - 90 = 10, and ImporteDto1a is 10 times the conversion factor. Both stay
                ' null when d is 0.
                DocRow("ImporteDto1") = ((100 * Encargo.Rows(0)("Total")) / (100 - dblDescuento)) - (Encargo.Rows(0)("Total"))
                DocRow("ImporteDto1a") = DocRow("ImporteDto1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            End If

            ' Total, taxable bases, VAT rates and amounts for the three VAT brackets, and their
            ' 'a' counterparts, are copied unchanged from the online order; nothing is
            ' recalculated from the lines.
            DocRow("Total") = Encargo.Rows(0)("Total")
            DocRow("BaseImponible1") = Encargo.Rows(0)("BaseImponible1")
            DocRow("PorIva1") = Encargo.Rows(0)("PorIva1")
            DocRow("CuotaIva1") = Encargo.Rows(0)("CuotaIva1")
            ' Each bracket's surcharge rate and amounts are copied together only when that
            ' bracket's rate is non-null; otherwise all three stay null.
            If Encargo.Rows(0)("PorRecargo1") IsNot DBNull.Value Then
                DocRow("PorRecargo1") = Encargo.Rows(0)("PorRecargo1")
                DocRow("CuotaRecargo1") = Encargo.Rows(0)("CuotaRecargo1")
                DocRow("CuotaRecargo1a") = Encargo.Rows(0)("CuotaRecargo1a")
            End If
            DocRow("BaseImponible2") = Encargo.Rows(0)("BaseImponible2")
            DocRow("PorIva2") = Encargo.Rows(0)("PorIva2")
            DocRow("CuotaIva2") = Encargo.Rows(0)("CuotaIva2")
            If Encargo.Rows(0)("PorRecargo2") IsNot DBNull.Value Then
                DocRow("PorRecargo2") = Encargo.Rows(0)("PorRecargo2")
                DocRow("CuotaRecargo2") = Encargo.Rows(0)("CuotaRecargo2")
                DocRow("CuotaRecargo2a") = Encargo.Rows(0)("CuotaRecargo2a")
            End If
            DocRow("BaseImponible3") = Encargo.Rows(0)("BaseImponible3")
            DocRow("PorIva3") = Encargo.Rows(0)("PorIva3")
            DocRow("CuotaIva3") = Encargo.Rows(0)("CuotaIva3")
            If Encargo.Rows(0)("PorRecargo3") IsNot DBNull.Value Then
                DocRow("PorRecargo3") = Encargo.Rows(0)("PorRecargo3")
                DocRow("CuotaRecargo3") = Encargo.Rows(0)("CuotaRecargo3")
                DocRow("CuotaRecargo3a") = Encargo.Rows(0)("CuotaRecargo3a")
            End If
            DocRow("BaseImponible1a") = Encargo.Rows(0)("BaseImponible1a")
            DocRow("CuotaIva1a") = Encargo.Rows(0)("CuotaIva1a")

            DocRow("BaseImponible2a") = Encargo.Rows(0)("BaseImponible2a")
            DocRow("CuotaIva2a") = Encargo.Rows(0)("CuotaIva2a")
            DocRow("BaseImponible3a") = Encargo.Rows(0)("BaseImponible3a")
            DocRow("CuotaIva3a") = Encargo.Rows(0)("CuotaIva3a")
            DocRow("TotalA") = Encargo.Rows(0)("TotalA")

            ' With the print option on, the customer's name, address, postcode, town and first
            ' phone are joined with spaces. "" & turns nulls into empty strings, so missing parts
            ' leave extra spaces.
            If CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnUsarNotasPie = True Then
                DocRow("NotasPie") = "" & _
                            dttCliente.Rows(0)("Nombre") & " " & _
                          dttCliente.Rows(0)("Domicilio") & " " & _
                          dttCliente.Rows(0)("CodigoPostal") & " " & _
                          dttCliente.Rows(0)("Poblacion") & " " & _
                          dttCliente.Rows(0)("Telefono1")
            End If

            ' AcceptChanges marks the row Unchanged right after it is added, so the table holds it
            ' as existing data rather than as a pending insert; each line gets the same treatment.
            dttPedidosPRT.Rows.Add(DocRow)
            DocRow.AcceptChanges()


            ' Local path: the header is written with SQL when the web service is off or the store
            ' does not send PRT orders online. This condition is the exact negation of the one
            ' before InsertarPedidosClienteWS, so exactly one of the two writes happens.
            If (Not blnUtilizarWS) OrElse (Not dttTienda.Rows(0)("OnlinePedidosClientePRT")) Then


                ' The column list and the VALUES built below must match in order and count. Each
                ' value is appended with its trailing comma, and the last one closes the list.
                sDocumento = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                sDocumento = sDocumento & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                sDocumento = sDocumento & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                sDocumento = sDocumento & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                sDocumento = sDocumento & " EntregaACuenta, BaseImponible1, PorIva1, "
                sDocumento = sDocumento & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                sDocumento = sDocumento & " BaseImponible2, PorIva2, CuotaIva2, "
                sDocumento = sDocumento & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                sDocumento = sDocumento & " PorIva3, CuotaIva3, PorRecargo3, "
                sDocumento = sDocumento & " CuotaRecargo3, Total, Divisa, Divisa1, "
                sDocumento = sDocumento & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                sDocumento = sDocumento & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                sDocumento = sDocumento & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                sDocumento = sDocumento & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                sDocumento = sDocumento & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                sDocumento = sDocumento & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, EnviadoACentral)"
                ' Style 103 makes SQL Server read the date as day/month/year, so this relies on
                ' the date's string form following that order.
                sDocumento = sDocumento & " VALUES ( " & DocRow("Año") & ",'" & Replace("" & DocRow("Serie"), "'", "''") & "'," & iNumeroPedidoAlmacen & "," _
                    & DocRow("CodigoDeCliente") & ",CONVERT(Datetime,'" & DocRow("FechaDocumento") & "',103),"
                ' FechaEntrega and EntregaACuenta are never set above, so in practice they are
                ' written as null.
                If DocRow("FechaEntrega") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "CONVERT(Datetime,'" & Replace(DocRow("FechaEntrega"), "'", "''") & "',103),"
                End If

                ' Text values are wrapped in single quotes with embedded quotes doubled; a null
                ' column is written as the keyword null instead of ''.
                If DocRow("NombreEnvio") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("NombreEnvio"), "'", "''") & "',"
                End If
                If DocRow("DomicilioEnvio") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("DomicilioEnvio"), "'", "''") & "',"
                End If
                If DocRow("PoblacionEnvio") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("PoblacionEnvio"), "'", "''") & "',"
                End If

                If DocRow("CodigoPostalEnvio") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("CodigoPostalEnvio"), "'", "''") & "',"
                End If

                If DocRow("PaisEnvio") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("PaisEnvio"), "'", "''") & "',"
                End If
                ' Vendedor and the warehouse go in unquoted as numbers. FormaDePago and Portes are
                ' always quoted, so a null becomes ''.
                sDocumento = sDocumento & DocRow("Vendedor") & "," & pintAlmacenDestino & ",'"
                sDocumento = sDocumento & Replace("" & DocRow("FormaDePago"), "'", "''") & "',"
                ' Booleans become 1/0 for the bit columns; IIf evaluates both branches, and both
                ' are constants here.
                sDocumento = sDocumento & IIf(DocRow("ClienteExentoDeIva"), 1, 0) & ","
                sDocumento = sDocumento & IIf(DocRow("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                sDocumento = sDocumento & IIf(DocRow("ClienteConVentasIvaIncluido"), 1, 0) & ",'" _
                    & Replace("" & DocRow("Portes"), "'", "''") & "',"

                ' Numbers are turned into text with the current culture, then the local decimal
                ' separator is replaced by a point so SQL receives an invariant literal. Example:
                ' with separator "," the value 12,5 is written as 12.5.
                If DocRow("Descuento1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("Descuento1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("ImporteDto1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("ImporteDto1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("EntregaACuenta") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("EntregaACuenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("BaseImponible1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("BaseImponible1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("PorIva1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("PorIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("CuotaIva1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("PorRecargo1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("PorRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("CuotaRecargo1") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("BaseImponible2") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("BaseImponible2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("PorIva2") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("PorIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("CuotaIva2") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("PorRecargo2") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("PorRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("CuotaRecargo2") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("BaseImponible3") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("BaseImponible3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("PorIva3") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("PorIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("CuotaIva3") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("PorRecargo3") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("PorRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("CuotaRecargo3") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("Total") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("Total"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' Currency codes are always quoted; Divisa1 is '' when the company has no
                ' secondary currency.
                sDocumento = sDocumento & "'" & Replace("" & DocRow("Divisa"), "'", "''") & "','" & Replace("" & DocRow("Divisa1"), "'", "''") & "',"
                If DocRow("BaseImponible1a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("BaseImponible1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("CuotaIva1a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaIva1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("CuotaRecargo1a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaRecargo1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("BaseImponible2a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("BaseImponible2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("CuotaIva2a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaIva2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("CuotaRecargo2a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaRecargo2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("BaseImponible3a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("BaseImponible3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("CuotaIva3a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaIva3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("CuotaRecargo3a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("CuotaRecargo3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("TotalA") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("TotalA"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If DocRow("ImporteDto1a") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("ImporteDto1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("FactorCambio") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & Replace(DocRow("FactorCambio"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If DocRow("Observaciones") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("Observaciones"), "'", "''") & "',"
                End If

                ' Situacion is P, SuPedido is the PRT tag, EsPedidoTienda is 1 and
                ' TipoPedidoTienda is the constant PRT. Pais is always quoted, so a null country
                ' becomes ''.
                sDocumento = sDocumento & "'" & Replace("" & DocRow("Situacion"), "'", "''") & "','" & Replace("" & DocRow("SuPedido"), "'", "''") & "'," _
                    & IIf(DocRow("EsPedidoTienda"), 1, 0) & ",'"


                sDocumento = sDocumento & DocRow("TipoPedidoTienda") & "','" & Replace("" & DocRow("Pais"), "'", "''") & "',"

                If DocRow("Provincia") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,"
                Else
                    sDocumento = sDocumento & "'" & Replace("" & DocRow("Provincia"), "'", "''") & "',"
                End If

                ' Nombre becomes '' when null; Tienda and NumeroDeEmpresa are written unquoted as
                ' numbers.
                sDocumento = sDocumento & "'" & Replace("" & DocRow("Nombre"), "'", "''") & "',"
                sDocumento = sDocumento & DocRow("Tienda") & "," & DocRow("NumeroDeEmpresa") & ","

                ' The statement ends with NotasPie followed by a literal 0 for EnviadoACentral.
                If DocRow("NotasPie") Is DBNull.Value Then
                    sDocumento = sDocumento & "null,0)"
                Else
                    sDocumento = sDocumento & "'" & Replace(DocRow("NotasPie"), "'", "''") & "',0)"
                End If
                ' Any exception raised by this statement reaches the Catch, which rolls back the
                ' open transaction.
                VGSQL.ExecuteSQL(sDocumento, False, True)


            End If

            ' Each online line becomes a line of the new order, in the same order. All lines are
            ' also collected in dttLineasPedidosPRT for the web-service path.
            For i = 0 To Lineas.Rows.Count - 1
                'Lineas del Pedido
                DocRow = dttLineasPedidosPRT.NewRow

                ' Key and warehouse come from the header row built above, so each line's key
                ' matches the new header.
                DocRow("Año") = dttPedidosPRT.Rows(0)("Año")
                DocRow("Serie") = dttPedidosPRT.Rows(0)("Serie")
                DocRow("Numero") = dttPedidosPRT.Rows(0)("Numero")
                DocRow("Almacen") = dttPedidosPRT.Rows(0)("CodigoDeAlmacen")
                ' Lines are renumbered from 1 regardless of their online numbering. Example: the
                ' third row gets NumLinea 3.
                DocRow("NumLinea") = (i + 1)
                DocRow("CodigoDeArticulo") = Lineas.Rows(i)("CodigoDeArticulo")
                If Lineas.Rows(i)("Modelo") IsNot DBNull.Value Then
                    DocRow("Modelo") = Lineas.Rows(i)("Modelo")
                End If
                DocRow("Descripcion") = Lineas.Rows(i)("Descripcion")
                ' ComentarioImpreso records whether the line has a comment; lines without one get
                ' False and a null Comentario.
                If Lineas.Rows(i)("Comentario") IsNot DBNull.Value Then
                    DocRow("Comentario") = Lineas.Rows(i)("Comentario")
                    DocRow("ComentarioImpreso") = True
                Else
                    DocRow("ComentarioImpreso") = False
                End If
                DocRow("Cantidad") = Lineas.Rows(i)("Cantidad")
                DocRow("CantidadPteServir") = Lineas.Rows(i)("CantidadPteServir")
                ' When a header discount was kept, line discounts are set to 0 so the discount is
                ' not applied twice; otherwise each line keeps its own. Prices and amounts are
                ' copied unchanged in both cases.
                If dblDescuento = 0 Then
                    DocRow("PorDescuento") = Lineas.Rows(i)("PorDescuento")
                Else
                    DocRow("PorDescuento") = 0
                End If

                DocRow("PrecioVenta") = Lineas.Rows(i)("PrecioVenta")
                DocRow("TipoDeIva") = Lineas.Rows(i)("TipoDeIva")
                DocRow("PorIva") = Lineas.Rows(i)("PorIva")
                DocRow("PorRecargoDeEquivalencia") = Lineas.Rows(i)("PorRecargoDeEquivalencia")
                DocRow("Precio1") = Lineas.Rows(i)("Precio1")
                DocRow("Importe") = Lineas.Rows(i)("Importe")
                DocRow("Importe1") = Lineas.Rows(i)("Importe1")
                DocRow("ImportePte") = Lineas.Rows(i)("ImportePte")
                DocRow("ImportePte1") = Lineas.Rows(i)("ImportePte1")

                ' Same local-path condition as the header, so lines are inserted exactly when the
                ' header was.
                If (Not blnUtilizarWS) OrElse (Not dttTienda.Rows(0)("OnlinePedidosClientePRT")) Then
                    'Enviamos la línea de pedido del TPV al Almacen
                    sDocumento = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                    sDocumento = sDocumento & " Modelo,Comentario,Descripcion,Cantidad,"
                    sDocumento = sDocumento & " CantidadPteServir, PorDescuento,"
                    sDocumento = sDocumento & " PrecioVenta,TipoDeIva,PorIva,"
                    sDocumento = sDocumento & " PorRecargoDeEquivalencia, Precio1,"
                    sDocumento = sDocumento & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                    ' Number and warehouse use the same variables that filled the header, so the
                    ' inserted line key matches the inserted header.
                    sDocumento = sDocumento & " VALUES( " & DocRow("Año") & ",'" & Replace("" & DocRow("Serie"), "'", "''") & "'," & iNumeroPedidoAlmacen & "," & pintAlmacenDestino & "," & DocRow("NumLinea") & ",'"
                    ' Modelo is always quoted, so a null Modelo is written as an empty string
                    ' rather than null.
                    sDocumento = sDocumento & Replace("" & DocRow("CodigoDeArticulo"), "'", "''") & "','" & Replace("" & DocRow("Modelo"), "'", "''") & "',"
                    If DocRow("Comentario") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        ' Comentario and Descripcion use N'...' Unicode literals, unlike the text
                        ' values of the header.
                        sDocumento = sDocumento & "N'" & Replace(DocRow("Comentario"), "'", "''") & "',"
                    End If
                    If DocRow("Descripcion") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & "N'" & Replace(DocRow("Descripcion"), "'", "''") & "',"
                    End If
                    ' Cantidad has no null branch, so every online line must carry a quantity.
                    sDocumento = sDocumento & Replace(DocRow("Cantidad"), Aplicacion.sSeparadorDecimales, ".") & ","

                    If DocRow("CantidadPteServir") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("CantidadPteServir"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("PorDescuento") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("PrecioVenta") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    sDocumento = sDocumento & "'" & Replace("" & DocRow("TipoDeIva"), "'", "''") & "',"
                    If DocRow("PorIva") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("PorIva"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("PorRecargoDeEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("Precio1") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("Precio1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("Importe") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("Importe1") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("Importe1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("ImportePte") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("ImportePte"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If DocRow("ImportePte1") Is DBNull.Value Then
                        sDocumento = sDocumento & "null,"
                    Else
                        sDocumento = sDocumento & Replace(DocRow("ImportePte1"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    ' Closes the VALUES list with ComentarioImpreso as 1/0.
                    If DocRow("ComentarioImpreso") Is DBNull.Value Then
                        sDocumento = sDocumento & "0)"
                    Else
                        sDocumento = sDocumento & IIf(DocRow("ComentarioImpreso"), 1, 0) & ")"
                    End If
                    VGSQL.ExecuteSQL(sDocumento, False, True)
                End If
                ' The row is added after the optional insert, so the table holds every line in
                ' both paths.
                dttLineasPedidosPRT.Rows.Add(DocRow)
                DocRow.AcceptChanges()
            Next

            ' Online path: the complete header and line tables are sent together. If that fails,
            ' the local transaction, which holds no inserts from this function on this path, is
            ' rolled back and the function returns False.
            If (blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlinePedidosClientePRT")) Then
                Me.Cursor = CargarCursorWS(True)
                If Not InsertarPedidosClienteWS(dttPedidosPRT, dttLineasPedidosPRT, iNumeroPedidoAlmacen, Nothing) Then
                    If (blnSQLCompac) Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Exit Function
                End If
            End If

            ' Commit uses the same connection type that was chosen when the transaction began.
            If (blnSQLCompac) Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            ' From here on a failure no longer rolls back; the new order stays committed even if
            ' the online update or printing throws.
            blnTransaccionIniciada = False

            Me.Cursor = Cursors.Default


            'UPDATE al Pedido del cliente
            sDocumento = "UPDATE PedidosClientes SET Situacion='AU' WHERE Año={0} AND Serie='{1}' AND Numero={2} AND Situacion<>'{3}'"
            ' Marks the original online order AU unless it is already RE, keyed by its own year,
            ' series and number rather than the new local ones. This goes through the web service
            ' outside the local transaction.
            sDocumento = String.Format(sDocumento, Encargo.Rows(0)("Año"), Replace("" & Encargo.Rows(0)("Serie"), "'", "''"), Encargo.Rows(0)("Numero"), "RE")
            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sDocumento)

            'Imprimiendo el PEDIDO
            ImprimirPedido(CLng(dttPedidosPRT.Rows(0)("Año")), CStr(dttPedidosPRT.Rows(0)("Serie")), iNumeroPedidoAlmacen, 1, 0) 'Pedido TPV


            ' Reached only after commit, the online update and printing have all finished without
            ' an exception.
            Return True

        Catch ex As Exception

            ' The cursor is reset and the error reported first. The rollback runs only if the
            ' transaction is still open, and the function then falls through, returning False.
            Me.Cursor = Cursors.Default
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)

            If blnTransaccionIniciada Then
                If (blnSQLCompac) Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
            End If

        End Try

    End Function
#End Region


End Class
