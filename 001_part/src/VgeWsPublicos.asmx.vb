' Takes a customer order sent by a remote store as a DataSet and writes it into the central
' database inside one SQL transaction. It returns True with the assigned order number, or False
' with a message. Once the SOAP credential header passes against the client's connection string,
' it reserves the next order number for the header's series and inserts the header row, then one
' detail row per order line. When cash-journal rows are supplied, it also inserts a customer
' movement and a receipt for each of them. All statements share the connection and transaction
' opened here, so the order, its lines and its payments are committed or rolled back together.
' TextoNumericoSQL formats the numeric values spliced into the SQL text, and a FormatException
' from it ends in the same rollback.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Pedidos Clientes - Director"
    ''' <summary>
    ''' Exposed as a SOAP web method whose credential header travels both ways. dsPedido must hold a
    ''' CabeceraPedidos table, whose first row is the only header read, and a DetallePedidos table
    ''' with one row per line; dttDiarioCaja may be Nothing. NumeroDePedidoCentral is written only
    ''' after a successful commit. When the credential check fails, no branch runs and the function
    ''' falls through to the Boolean default False, leaving sMensajeError and the ByRef outputs as
    ''' the caller passed them.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function InsertPedidoCliente(ByVal IdClienteSydeRel As Integer, ByVal dsPedido As DataSet, ByRef NumeroDePedidoCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As DataTable) As Boolean

        Dim cnEnlaceCentral As SqlConnection = Nothing
        Dim sSQL As String
        Dim sCadenaConexion As String
        Dim tran As SqlTransaction
        Dim dttSerie As DataTable

#Region " Conexión a Base de Datos"
        ' The client id selects the connection string, so the same call with a different
        ' IdClienteSydeRel writes to a different database.
        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
#End Region

#Region " Insercion del Pedido "
        ' sSQL always holds the last statement built, and the outer handler appends it to the
        ' error message; starting it empty keeps that text defined even if the first query fails.
        sSQL = ""

        ' Credentials are checked against the target database before any input is read or any
        ' connection is opened for writing; a failure skips everything below.
        If oCredenciales.ComprobarCredenciales(sCadenaConexion) Then
            ' Both inputs pass through AdjustDSTimeZone before any value is read from them, so
            ' every date written below comes from the adjusted tables.
            AdjustDSTimeZone(dsPedido)
            AdjustDSTimeZone(dttDiarioCaja)

            cnEnlaceCentral = Aplicacion.AbrirConexion(sCadenaConexion)
            ' Every later statement passes this transaction. The early returns inside the Try roll
            ' it back themselves, while exceptions reach the outer Catch.
            tran = cnEnlaceCentral.BeginTransaction()
            Try

#Region " Series "
                Dim currentTienda As Integer = 0
                Dim dttTiendas As DataTable
                Dim NumeroDePedidoCentralTienda As Long

                Try
                    ' UPDLOCK with HOLDLOCK keeps the series row locked until commit or rollback,
                    ' so two orders on the same series in parallel read and increment the counter
                    ' one after the other rather than both reading the same value. The series is
                    ' taken from the first header row.
                    sSQL = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='" & Replace(dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie").ToString, "'", "''") & "'"
                    dttSerie = Aplicacion.ExecuteSQL2DT(cnEnlaceCentral, sSQL, tran)
                Catch Exc As Exception
                    ' Only an exception from the query lands here. A query that returns no rows
                    ' does not throw here; the Rows(0) access that follows then fails into the
                    ' outer handler instead.
                    sMensajeError = "La serie " & dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie") & " no existe en central: " & Exc.Message
                    tran.Rollback()
                    Aplicacion.CerrarConexion(cnEnlaceCentral)
                    Return False
                End Try


                ' A NULL counter starts the series at 1; otherwise the stored value is
                ' incremented, so a counter of 41 gives order number 42. That number is written
                ' back and then reused for the header, every detail line, each movement and each
                ' receipt.
                If dttSerie.Rows(0)("UltimoPedidoClienteAñoActual") Is DBNull.Value Then
                    NumeroDePedidoCentralTienda = 1
                Else
                    NumeroDePedidoCentralTienda = dttSerie.Rows(0)("UltimoPedidoClienteAñoActual") + 1
                End If
                sSQL = "UPDATE SeriesDocumentos SET UltimoPedidoClienteAñoActual=" & NumeroDePedidoCentralTienda & " WHERE Serie='" & Replace(dsPedido.Tables("CabeceraPedidos").Rows(0)("Serie").ToString, "'", "''") & "'"
                ' The new counter is written through the same transaction, so a rollback anywhere
                ' later restores the previous value and the number is not consumed.
                Aplicacion.ExecuteSQL(cnEnlaceCentral, sSQL, tran)
#End Region

                'Aquí está el pedido a insertar

#Region " Tiendas "
                ' Selects the stores flagged InstalacionCentral. Only the first row returned is
                ' used, both as the central store for warehouse remapping and to decide the "C"
                ' prefix in the cash journal.
                sSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
                dttTiendas = Aplicacion.ExecuteSQL2DT(cnEnlaceCentral, sSQL, tran)
#End Region

#Region " Cabecera Pedido "
                Dim rCabeceraPedido As DataRow
                With dsPedido.Tables("CabeceraPedidos")
                    rCabeceraPedido = .Rows(0)
                    ' currentTienda starts as the header warehouse. It is the value written to the
                    ' header's CodigoDeAlmacen and to matching detail lines, and it is used to
                    ' look up the fallback article.
                    currentTienda = rCabeceraPedido("CodigoDeAlmacen")
                    ' The warehouse is redirected to the central store only when three things
                    ' hold: SuPedido begins with PRT or PCC, the header warehouse equals the
                    ' header Tienda, and a central store exists. Example: SuPedido "PRT88",
                    ' CodigoDeAlmacen 5, Tienda 5 and central store 1 give currentTienda 1; with
                    ' Tienda 6 it stays 5.
                    If rCabeceraPedido("SuPedido").ToString.Length > 2 AndAlso _
                            (Mid(rCabeceraPedido("SuPedido"), 1, 3) = "PRT" OrElse Mid(rCabeceraPedido("SuPedido"), 1, 3) = "PCC") AndAlso _
                            currentTienda = rCabeceraPedido("Tienda") AndAlso Not dttTiendas Is Nothing AndAlso dttTiendas.Rows.Count > 0 Then

                        currentTienda = dttTiendas.Rows(0)("NumeroDeTienda")

                    End If

                    ' The column list and the value list built below are matched only by position,
                    ' so adding, removing or reordering a column means changing both in step.
                    ' Nullable columns get a literal null, text values have single quotes doubled,
                    ' some text carries the N prefix for Unicode literals, and numbers pass
                    ' through TextoNumericoSQL.
                    sSQL = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                    sSQL &= " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                    sSQL &= " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                    sSQL &= " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                    sSQL &= " EntregaACuenta, BaseImponible1, PorIva1, "
                    sSQL &= " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                    sSQL &= " BaseImponible2, PorIva2, CuotaIva2, "
                    sSQL &= " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                    sSQL &= " PorIva3, CuotaIva3, PorRecargo3, "
                    sSQL &= " CuotaRecargo3, Total, Divisa, Divisa1, "
                    sSQL &= " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                    sSQL &= " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                    sSQL &= " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                    sSQL &= " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                    sSQL &= " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                    sSQL &= " DomicilioCliente, PoblacionCliente, CodigoPostalCliente, ProvinciaCliente, PaisCliente, CifCliente, "
                    sSQL &= " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, ImportePortes,EnviadoACentral,Modista,AgenciaDeTransporte)"
                    ' Año, Serie and CodigoDeCliente come from the header row, but Numero is the
                    ' counter reserved above, not any number sent by the store.
                    sSQL &= " VALUES ( " & TextoNumericoSQL(.Rows(0)("Año")) & ",'" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "'," & NumeroDePedidoCentralTienda & "," & TextoNumericoSQL(.Rows(0)("CodigoDeCliente")) & ",'"
                    sSQL &= Replace(rCabeceraPedido("FechaDocumento"), "'", "''") & "',"
                    If rCabeceraPedido("FechaEntrega") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("FechaEntrega"), "'", "''") & "',"
                    End If
                    If rCabeceraPedido("NombreEnvio") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "N'" & Replace(rCabeceraPedido("NombreEnvio"), "'", "''") & "',"
                    End If
                    If rCabeceraPedido("DomicilioEnvio") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "N'" & Replace(rCabeceraPedido("DomicilioEnvio"), "'", "''") & "',"
                    End If
                    If rCabeceraPedido("PoblacionEnvio") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "N'" & Replace(rCabeceraPedido("PoblacionEnvio"), "'", "''") & "',"
                    End If
                    If rCabeceraPedido("CodigoPostalEnvio") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("CodigoPostalEnvio"), "'", "''") & "',"
                    End If
                    If rCabeceraPedido("PaisEnvio") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("PaisEnvio"), "'", "''") & "',"
                    End If
                    ' The CodigoDeAlmacen column receives currentTienda, which may differ from the
                    ' warehouse the store sent.
                    sSQL &= TextoNumericoSQL(rCabeceraPedido("Vendedor")) & "," & currentTienda & ","

                    If rCabeceraPedido("FormaDePago") Is DBNull.Value Then
                        ' A missing payment method falls back to the company's value, and to the
                        ' literal in the ISNULL when that is NULL too.
                        Dim FormaDePago As String = Aplicacion.ExecuteScalar(cnEnlaceCentral, "SELECT ISNULL(FormaDePago,'11') FROM Empresa", tran)
                        sSQL &= "'" & Replace(FormaDePago, "'", "''") & "',"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("FormaDePago"), "'", "''") & "',"
                    End If

                    ' These three flags have no DBNull branch, so the header must carry values for
                    ' them; each is written as 1 or 0.
                    sSQL &= IIf(rCabeceraPedido("ClienteExentoDeIva"), 1, 0) & "," & IIf(rCabeceraPedido("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                    ' Portes goes through ToString, so a DBNull here becomes an empty quoted
                    ' string rather than null.
                    sSQL &= IIf(rCabeceraPedido("ClienteConVentasIvaIncluido"), 1, 0) & ",'" & Replace(rCabeceraPedido("Portes").ToString, "'", "''") & "',"
                    If rCabeceraPedido("Descuento1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("Descuento1")) & ","
                    End If

                    If rCabeceraPedido("ImporteDto1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("ImporteDto1")) & ","
                    End If

                    If rCabeceraPedido("EntregaACuenta") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("EntregaACuenta")) & ","
                    End If

                    If rCabeceraPedido("BaseImponible1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("BaseImponible1")) & ","
                    End If

                    If rCabeceraPedido("PorIva1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("PorIva1")) & ","
                    End If

                    If rCabeceraPedido("CuotaIva1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaIva1")) & ","
                    End If

                    If rCabeceraPedido("PorRecargo1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("PorRecargo1")) & ","
                    End If

                    If rCabeceraPedido("CuotaRecargo1") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaRecargo1")) & ","
                    End If

                    If rCabeceraPedido("BaseImponible2") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("BaseImponible2")) & ","
                    End If

                    If rCabeceraPedido("PorIva2") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("PorIva2")) & ","
                    End If

                    If rCabeceraPedido("CuotaIva2") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaIva2")) & ","
                    End If

                    If rCabeceraPedido("PorRecargo2") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("PorRecargo2")) & ","
                    End If

                    If rCabeceraPedido("CuotaRecargo2") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaRecargo2")) & ","
                    End If

                    If rCabeceraPedido("BaseImponible3") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("BaseImponible3")) & ","
                    End If

                    If rCabeceraPedido("PorIva3") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("PorIva3")) & ","
                    End If

                    If rCabeceraPedido("CuotaIva3") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaIva3")) & ","
                    End If

                    If rCabeceraPedido("PorRecargo3") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("PorRecargo3")) & ","
                    End If

                    If rCabeceraPedido("CuotaRecargo3") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaRecargo3")) & ","
                    End If

                    If rCabeceraPedido("Total") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("Total")) & ","
                    End If

                    ' Both currency codes go through ToString, so a missing currency is stored as
                    ' an empty string, not null.
                    sSQL &= "'" & Replace(rCabeceraPedido("Divisa").ToString, "'", "''") & "','" & Replace(rCabeceraPedido("Divisa1").ToString, "'", "''") & "',"

                    ' Añadimos estas lineas para controlar que los importes con decimales sean tratados con punto y no con coma.
                    If rCabeceraPedido("BaseImponible1a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("BaseImponible1a")) & ","
                    End If

                    If rCabeceraPedido("CuotaIva1a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaIva1a")) & ","
                    End If

                    If rCabeceraPedido("CuotaRecargo1a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaRecargo1a")) & ","
                    End If

                    If rCabeceraPedido("BaseImponible2a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("BaseImponible2a")) & ","
                    End If

                    If rCabeceraPedido("CuotaIva2a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaIva2a")) & ","
                    End If

                    If rCabeceraPedido("CuotaRecargo2a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaRecargo2a")) & ","
                    End If

                    If rCabeceraPedido("BaseImponible3a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("BaseImponible3a")) & ","
                    End If

                    If rCabeceraPedido("CuotaIva3a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaIva3a")) & ","
                    End If

                    If rCabeceraPedido("CuotaRecargo3a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("CuotaRecargo3a")) & ","
                    End If

                    If rCabeceraPedido("TotalA") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("TotalA")) & ","
                    End If

                    If rCabeceraPedido("ImporteDto1a") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("ImporteDto1a")) & ","
                    End If

                    If rCabeceraPedido("FactorCambio") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("FactorCambio")) & ","
                    End If

                    If rCabeceraPedido("Observaciones") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("Observaciones"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("Situacion") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("Situacion"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("SuPedido") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("SuPedido"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("EsPedidoTienda") Is DBNull.Value Then
                        ' A missing store-order flag is stored as 0 rather than null.
                        sSQL &= "0,"
                    Else
                        sSQL &= IIf(rCabeceraPedido("EsPedidoTienda"), 1, 0) & ","
                    End If

                    If rCabeceraPedido("TipoPedidoTienda") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("TipoPedidoTienda"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("Pais") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("Pais"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("DomicilioCliente") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("DomicilioCliente"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("PoblacionCliente") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("PoblacionCliente"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("CodigoPostalCliente") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("CodigoPostalCliente"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("ProvinciaCliente") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("ProvinciaCliente"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("PaisCliente") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("PaisCliente"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("CifCliente") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("CifCliente"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("Provincia") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "'" & Replace(rCabeceraPedido("Provincia"), "'", "''") & "',"
                    End If

                    ' Nombre has no DBNull branch and must be present for the statement to be
                    ' built.
                    sSQL &= "'" & Replace(rCabeceraPedido("Nombre"), "'", "''") & "',"

                    ' Tienda and NumeroDeEmpresa go straight to TextoNumericoSQL and so must hold
                    ' valid numbers.
                    sSQL &= TextoNumericoSQL(rCabeceraPedido("Tienda")) & "," & TextoNumericoSQL(rCabeceraPedido("NumeroDeEmpresa")) & ","

                    If rCabeceraPedido("NotasPie") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= "N'" & Replace(rCabeceraPedido("NotasPie"), "'", "''") & "',"
                    End If

                    If rCabeceraPedido("ImportePortes") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("ImportePortes")) & ","
                    End If

                    ' EnviadoACentral is 0 only when the company is flagged MasterFranquicia and
                    ' SuPedido starts with PRT; every other combination stores 1, PCC orders
                    ' included. The company flag is read through the open transaction on each
                    ' call.
                    If Aplicacion.ExecuteScalar(cnEnlaceCentral, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", tran) AndAlso
                        rCabeceraPedido("SuPedido").ToString().Length > 2 AndAlso Mid(rCabeceraPedido("SuPedido"), 1, 3) = "PRT" Then
                        sSQL &= "0,"
                    Else
                        sSQL &= "1,"
                    End If

                    If rCabeceraPedido("Modista") Is DBNull.Value Then
                        sSQL &= "null,"
                    Else
                        sSQL &= TextoNumericoSQL(rCabeceraPedido("Modista")) & ","
                    End If
                    If rCabeceraPedido("AgenciaDeTransporte") Is DBNull.Value Then
                        ' This last value closes the parenthesis of the VALUES list, so a column
                        ' appended after it needs the closing bracket moved.
                        sSQL &= "null)"
                    Else
                        sSQL &= "N'" & Replace(rCabeceraPedido("AgenciaDeTransporte"), "'", "''") & "')"
                    End If
                End With
                ' The header is inserted before the lines, but nothing becomes visible to other
                ' transactions until the commit at the end.
                Aplicacion.ExecuteSQL(cnEnlaceCentral, sSQL, tran)
#End Region

#Region " Detalle Albaran "
                Dim numeroLinea As Integer = 0
                Dim Articulo As String
                Dim fila As Integer
                Dim dttArticulosVarios As DataTable
                Dim dRow As DataRow
                For fila = 0 To dsPedido.Tables("DetallePedidos").Rows.Count - 1
                    dRow = dsPedido.Tables("DetallePedidos").Rows(fila)

                    ' The lookup returns the central article code itself, and that code, not the
                    ' incoming text, is used in the line insert.
                    sSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dRow("CodigoDeArticulo"), "'", "''") & "'"
                    Articulo = Aplicacion.ExecuteScalar(cnEnlaceCentral, sSQL, tran)

                    ' An article missing from central is replaced by the store's generic
                    ' ArticuloVarios. This only happens when the store has no exclusive catalogue
                    ' and has a non-empty generic article. Otherwise the whole order is rolled
                    ' back and False is returned with the article named in sMensajeError.
                    If Articulo Is Nothing OrElse Articulo = "" Then
                        'Articulo varios
                        sSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & currentTienda
                        ' Only the first row is read, so the store in currentTienda must exist in
                        ' Tiendas; a missing row throws into the outer handler.
                        dttArticulosVarios = Aplicacion.ExecuteSQL2DT(cnEnlaceCentral, sSQL, tran)
                        If Not dttArticulosVarios.Rows(0)("CatalogoArticulosTratamientoExclusivo") AndAlso _
                            Not dttArticulosVarios.Rows(0)("ArticuloVarios") Is DBNull.Value AndAlso _
                            dttArticulosVarios.Rows(0)("ArticuloVarios") <> "" Then
                            Articulo = dttArticulosVarios.Rows(0)("ArticuloVarios")
                        Else
                            sMensajeError = " Articulo: " & dsPedido.Tables("DetallePedidos").Rows(fila)("CodigoDeArticulo") & " no existe en central. "
                            tran.Rollback()
                            Aplicacion.CerrarConexion(cnEnlaceCentral)
                            Return False
                        End If
                    End If

                    With dsPedido.Tables("DetallePedidos")
                        numeroLinea += 1
                        sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                        sSQL &= " Modelo,Talla,Color,Comentario,Descripcion,Cantidad,CantidadReservada,"
                        sSQL &= " CantidadPteServir, PorDescuento,"
                        sSQL &= " PrecioVenta,TipoDeIva,PorIva,"
                        sSQL &= " PorRecargoDeEquivalencia, Precio1,"
                        sSQL &= " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso,NumeroDePresupuesto,DetallePresupuesto,FechaPresupuesto)"

                        ' Año and Serie come from each detail row while Numero is the central
                        ' counter, so a line is tied to the header only if its Año and Serie equal
                        ' the header's.
                        sSQL &= " VALUES( " & TextoNumericoSQL(.Rows(fila)("Año")) & ",'" & Replace(.Rows(fila)("Serie").ToString, "'", "''") & "'," & NumeroDePedidoCentralTienda & ","
                        ' Lines from the header warehouse get the same remapping as the header,
                        ' and lines from other warehouses keep their own value. Example: a header
                        ' warehouse 5 remapped to 1 turns a line with Almacen 5 into 1 and leaves
                        ' a line with Almacen 7 as 7.
                        If .Rows(fila)("Almacen") = dsPedido.Tables("CabeceraPedidos").Rows(0)("CodigoDeAlmacen") Then
                            sSQL &= currentTienda & ","
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("Almacen")) & ","
                        End If

                        ' The article written is the central code or the store's generic article,
                        ' while Modelo, Descripcion and the other text fields keep what the store
                        ' sent.
                        sSQL &= numeroLinea & ",'" & Replace(Articulo, "'", "''") & "',"

                        If .Rows(fila)("Modelo") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(fila)("Modelo"), "'", "''") & "',"
                        End If

                        If .Rows(fila)("Talla") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(fila)("Talla"), "'", "''") & "',"
                        End If

                        If .Rows(fila)("Color") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(fila)("Color"), "'", "''") & "',"
                        End If

                        If .Rows(fila)("Comentario") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(fila)("Comentario"), "'", "''") & "',"
                        End If

                        If .Rows(fila)("Descripcion") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= "N'" & Replace(.Rows(fila)("Descripcion"), "'", "''") & "',"
                        End If

                        ' Cantidad has no DBNull branch and is required on every line.
                        sSQL &= TextoNumericoSQL(.Rows(fila)("Cantidad")) & ","

                        If .Rows(fila)("CantidadReservada") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("CantidadReservada")) & ","
                        End If

                        If .Rows(fila)("CantidadPteServir") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("CantidadPteServir")) & ","
                        End If

                        If .Rows(fila)("PorDescuento") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("PorDescuento")) & ","
                        End If

                        If .Rows(fila)("PrecioVenta") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("PrecioVenta")) & ","
                        End If

                        ' ToString turns a missing VAT type into an empty string.
                        sSQL &= "'" & Replace(.Rows(fila)("TipoDeIva").ToString, "'", "''") & "',"

                        If .Rows(fila)("PorIva") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("PorIva")) & ","
                        End If

                        If .Rows(fila)("PorRecargoDeEquivalencia") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("PorRecargoDeEquivalencia")) & ","
                        End If

                        If .Rows(fila)("Precio1") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("Precio1")) & ","
                        End If

                        If .Rows(fila)("Importe") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("Importe")) & ","
                        End If

                        If .Rows(fila)("Importe1") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("Importe1")) & ","
                        End If

                        If .Rows(fila)("ImportePte") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("ImportePte")) & ","
                        End If

                        If .Rows(fila)("ImportePte1") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("ImportePte1")) & ","
                        End If

                        If .Rows(fila)("ComentarioImpreso") Is DBNull.Value Then
                            ' A missing printed-comment flag is stored as 0.
                            sSQL &= "0,"
                        Else
                            sSQL &= IIf(.Rows(fila)("ComentarioImpreso"), 1, 0) & ","
                        End If


                        If .Rows(fila)("NumeroDePresupuesto") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("NumeroDePresupuesto")) & ","
                        End If

                        If .Rows(fila)("DetallePresupuesto") Is DBNull.Value Then
                            sSQL &= "null,"
                        Else
                            sSQL &= TextoNumericoSQL(.Rows(fila)("DetallePresupuesto")) & ","
                        End If

                        If .Rows(fila)("FechaPresupuesto") Is DBNull.Value Then
                            sSQL &= "null)"
                        Else
                            sSQL &= "'" & Replace(.Rows(fila)("FechaPresupuesto"), "'", "''") & "')"
                        End If

                    End With
                    ' Each line is inserted as soon as it is built. An exception on a later line
                    ' rolls back the earlier ones together with the header and the series counter.
                    Aplicacion.ExecuteSQL(cnEnlaceCentral, sSQL, tran)
                Next
#End Region


#Region " Diario Caja "
                ' With no cash-journal table the order is committed without movements or receipts;
                ' an empty table has the same effect, since the loop below does not run.
                If Not dttDiarioCaja Is Nothing Then
                    Dim rPedido As DataRow = dsPedido.Tables("CabeceraPedidos").Rows(0)
                    Dim NumeroMovimiento As Long

                    Dim numeroRecibo As Long
                    Dim cambioDivisa As Double

                    ' TiendaEmpresa is the prefix of the movement id: the header store number as
                    ' text, or "C" when that store is the central one found above.
                    Dim TiendaEmpresa As String = rPedido("Tienda")
                    If Not dttTiendas Is Nothing AndAlso dttTiendas.Rows.Count > 0 AndAlso dttTiendas.Rows(0)("NumeroDeTienda") = TiendaEmpresa Then
                        TiendaEmpresa = "C"
                    End If

                    Dim DescripcionConcepto As String = Aplicacion.ExecuteScalar(cnEnlaceCentral, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", tran)

                    ' Mid from the third character keeps the last two digits of a four-digit year.
                    ' With Serie "A", order 42 and a year ending in 25, this appends " Pedido
                    ' A-42/25" when TipoPedidoTienda has a value and " Encargo A-42/25" when it is
                    ' empty or null.
                    DescripcionConcepto &= IIf(rPedido("TipoPedidoTienda") Is DBNull.Value OrElse rPedido("TipoPedidoTienda") = "", " Encargo ", " Pedido ") & rPedido("Serie") & "-" & NumeroDePedidoCentralTienda & "/" & Mid(rPedido("Año").ToString, 3)


                    ' Each journal row produces one movement and one receipt with its own receipt
                    ' number, all linked to the same order number.
                    For fila = 0 To dttDiarioCaja.Rows.Count - 1
                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                        sSQL &= " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
                        ' The placeholders are filled by String.Format below. The quoted ones
                        ' receive quote-doubled text; the bare ones receive numbers from
                        ' TextoNumericoSQL or the order counter.
                        sSQL &= " VALUES ({0},'{1}','AN','{2}',{3},{4},"
                        sSQL &= " {5},'{6}',"
                        ' The document type code follows the same TipoPedidoTienda test used for
                        ' the description, and the receipt repeats it, so movement and receipt
                        ' agree.
                        If rPedido("TipoPedidoTienda") Is DBNull.Value OrElse rPedido("TipoPedidoTienda") = "" Then
                            sSQL &= " 57,"
                        Else
                            sSQL &= " 63,"
                        End If
                        sSQL &= "'H',1)"
                        ' The batch ends with SELECT scope_identity(), so ExecuteScalar returns
                        ' the identity generated by this insert in this scope, which becomes
                        ' NumeroMovimiento.
                        sSQL &= " ;SELECT scope_identity();"
                        sSQL = String.Format(sSQL, TextoNumericoSQL(rPedido("CodigoDeCliente")), Replace(rPedido("FechaDocumento"), "'", "''"), Replace(rPedido("Serie").ToString, "'", "''"), NumeroDePedidoCentralTienda, TextoNumericoSQL(rPedido("Tienda")), TextoNumericoSQL(dttDiarioCaja.Rows(fila)("Importe")), Replace(DescripcionConcepto, "'", "''"))
                        NumeroMovimiento = Aplicacion.ExecuteScalar(cnEnlaceCentral, sSQL, tran)

                        ' The movement is found again by Posicion equal to that identity and then
                        ' receives its readable id and voucher code, both of which need the
                        ' identity and so cannot be set in the insert.
                        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        ' IdMovimientoCliente is TiendaEmpresa, a dash and the identity, for
                        ' example "C-1234". Justificante is MC, then the series padded with zeros
                        ' or cut to three characters, the last two digits of the document year,
                        ' and the identity left-padded to eight digits. Serie "A", a year ending
                        ' in 25 and identity 1234 give "MCA002500001234".
                        sSQL = String.Format(sSQL, Replace(TiendaEmpresa & "-" & NumeroMovimiento.ToString, "'", "''"), Replace("MC" & Left(rPedido("Serie") & "000", 3) & Right(rPedido("FechaDocumento").Year, 2) & Right("00000000" & NumeroMovimiento.ToString, 8), "'", "''"), NumeroMovimiento)
                        Aplicacion.ExecuteSQL(cnEnlaceCentral, sSQL, tran)

                        ' The identity is written back into the caller's journal row, so the
                        ' caller can match each row to the movement it produced.
                        dttDiarioCaja.Rows(fila)("IdMovimientoCliente") = NumeroMovimiento


                        'Insercion del recibo que se hará presente en el POS de cliente.
                        sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        ' The company row is locked like the series row, so concurrent calls take
                        ' receipt numbers one at a time; ISNULL makes the first receipt number 1.
                        numeroRecibo = Aplicacion.ExecuteScalar(cnEnlaceCentral, sSQL, tran)
                        numeroRecibo += 1

                        sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        sSQL = String.Format(sSQL, numeroRecibo)
                        ' The counter is stored within the transaction, so a rollback also returns
                        ' the receipt number.
                        Aplicacion.ExecuteSQL(cnEnlaceCentral, sSQL, tran)

                        '************* Calculo de cambio de divisa ***********************
                        If rPedido("Divisa1").ToString <> "" Then
                            ' With a second currency the amount is converted by the factor from
                            ' FactorCambioDeDivisa. Without one the factor is 1, and Importe2
                            ' equals the base amount negated.
                            cambioDivisa = FactorCambioDeDivisa(IdClienteSydeRel, rPedido("Divisa"), rPedido("Divisa1"))
                        Else
                            cambioDivisa = 1
                        End If

                        ' Placeholders repeat: {1} fills the issue, document and due dates with
                        ' the order date, {2} fills both NumeroDocumento and
                        ' NumeroDocumentoOrigen, {5} both Importe and Importe1, and {8} both Serie
                        ' and SerieDocumentoOrigen. The header's Divisa goes into column Divisa1,
                        ' and its Divisa1 into column Divisa2.
                        sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"

                        sSQL &= " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,"
                        sSQL &= " Situacion, Serie, Divisa1, Importe1, Divisa2, "
                        sSQL &= " Importe2, "
                        sSQL &= " Justificante, "
                        sSQL &= " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                        sSQL &= " VALUES ({0},'{1}',{2},'{1}','{1}',{3},{4},"
                        If rPedido("TipoPedidoTienda") Is DBNull.Value OrElse rPedido("TipoPedidoTienda") = "" Then
                            sSQL &= " 57,"
                        Else
                            sSQL &= " 63,"
                        End If
                        sSQL &= " {5},{6},'{7}',"
                        sSQL &= " 'AN','{8}','{9}',{5},'{10}',"
                        sSQL &= " {11},"
                        sSQL &= " '{12}',"
                        sSQL &= " {13},{2},'{8}',1)"

                        ' Receipt amounts are the journal amount negated, with any comma replaced
                        ' by a dot, while the movement stores the amount positive. An Importe of
                        ' 50 with a factor of 1.2 gives Importe and Importe1 of -50 and Importe2
                        ' of -60. The Justificante uses the same formula as the movement's, so
                        ' both records share the voucher code.
                        sSQL = String.Format(sSQL, numeroRecibo, Replace(rPedido("FechaDocumento"), "'", "''"), NumeroDePedidoCentralTienda, TextoNumericoSQL(rPedido("Tienda")), TextoNumericoSQL(rPedido("Vendedor")),
                                             Replace(-1 * dttDiarioCaja.Rows(fila)("Importe"), ",", "."), TextoNumericoSQL(rPedido("CodigoDeCliente")), Replace(dttDiarioCaja.Rows(fila)("FormaDePago").ToString, "'", "''"),
                                             Replace(rPedido("Serie").ToString, "'", "''"), Replace(rPedido("Divisa").ToString, "'", "''"), Replace(rPedido("Divisa1").ToString, "'", "''"),
                                             Replace(-1 * (dttDiarioCaja.Rows(fila)("Importe") * cambioDivisa), ",", "."),
                                             Replace("MC" & Left(rPedido("Serie") & "000", 3) & Right(rPedido("FechaDocumento").Year, 2) & Right("00000000" & NumeroMovimiento.ToString, 8), "'", "''"),
                                             rPedido("FechaDocumento").year.ToString)

                        Aplicacion.ExecuteSQL(cnEnlaceCentral, sSQL, tran)
                    Next
                End If
#End Region


                ' The commit comes only after the header, every line and every journal entry have
                ' succeeded; only then is the reserved number handed back through
                ' NumeroDePedidoCentral.
                tran.Commit()
                NumeroDePedidoCentral = NumeroDePedidoCentralTienda
                Aplicacion.CerrarConexion(cnEnlaceCentral)
                Return True

            Catch ex As Exception
                ' The message is appended rather than replaced, so text the caller passed in
                ' stays in front of the exception text and the last SQL tried.
                sMensajeError &= " " & ex.Message & " sSQL= " & sSQL
                ' The rollback is wrapped so that an exception from it, for example when the
                ' transaction can no longer be rolled back, does not skip closing the connection
                ' and returning False.
                Try
                    tran.Rollback()
                Catch
                End Try
                Aplicacion.CerrarConexion(cnEnlaceCentral)
                Return False
            End Try
        End If
#End Region

    End Function

    ''' <summary>
    ''' Turns a value into numeric SQL text. The value is converted with CStr and any comma becomes
    ''' a dot; the result must then parse as a floating-point number under the invariant culture, or
    ''' a FormatException is thrown, which InsertPedidoCliente turns into a rollback. The checked
    ''' string itself is returned, not a reformatted number: "12,5" is written as 12.5, while
    ''' "1.234,5" becomes "1.234.5", fails to parse and is rejected.
    ''' </summary>
    Private Shared Function TextoNumericoSQL(ByVal valor As Object) As String
        Dim sValor As String = Replace(CStr(valor), ",", ".")
        Dim dValor As Double
        ' NumberStyles.Float allows a sign, a decimal point, an exponent and surrounding spaces,
        ' but no thousands separators. NaN and infinity are tested separately because the
        ' invariant parse accepts their symbols.
        If Not Double.TryParse(sValor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) _
                OrElse Double.IsNaN(dValor) OrElse Double.IsInfinity(dValor) Then
            Throw New FormatException("Valor numérico no válido.")
        End If
        Return sValor
    End Function

#End Region


End Class
