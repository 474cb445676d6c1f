' Builds a Venta for a table (Mesa) from the customer order identified by Pedido. It first reads
' the parked header in TPVVentasEnReposo for this store, table and section, then fetches the order
' header from the web service or from PedidosClientes. When the parked row has Situacion 0, the
' header is filled from the order, its client and its tariff, and the order's open lines are
' loaded through InsertaLinea. Otherwise the stored client, tariff, discount and parked lines are
' resumed. Either way the header is written back with Situacion 2, and empty tax and payment
' tables are prepared before InicializarPromociones runs.
Imports System.Data
Imports System.Linq
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Brisatec.Enums
Imports System.Windows.Forms

Imports System.Data.Common
Imports CynoRex.TPV.Net.Helpers.DAL.VGSQL

Partial Public Class Venta

#Region " Implementación de la Clase Venta "

#Region " Constructor de la Clase "

    ''' <summary>
    ''' Constructor de la Clase de Ventas, este método deja todo listo para
    '''     que se puedan venir a mayores las líneas de detalle.
    ''' </summary>
    Public Sub New(ByVal Pedido As String, ByVal Mesa As Integer)
        Dim UltimaSerie As String
        Dim Año As Integer = 0
        Dim Numero As Long = 0

        ' Clears PromocionGlobalFRFamilias for this sale, since InicializarPromociones runs at the
        ' end of the constructor.
        PromocionGlobalFRFamilias = ""

        Dim blnAbrirTicket As Boolean = False
        Dim n As Integer

        ' After CodigoDeDocumento runs with Pedido, UltimaSerie, Numero and Año are the year,
        ' series and number used for the order header lookup and for Tablas.DetallePedidos.
        UltimaSerie = ""
        CodigoDeDocumento(Pedido, UltimaSerie, Numero, Año)

        ' Every later step reads Cabecera.Rows(0), so a parked row must already exist for this
        ' store, table and section. Single quotes in the section are doubled to keep the SQL
        ' string literal intact.
        Cabecera = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda _
                                 & " AND Mesa=" & Mesa & " AND SeccionId='" & Replace(SeccionActual(), "'", "''") & "'")
        ' The order header comes from the web service only when the application uses it and the
        ' store row's OnlineEncargos flag is set. Copy takes the first table out of the returned
        ' DataSet as a separate table.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos") Then
            CabeceraPed = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, Año, UltimaSerie, Numero).Tables(0).Copy
        Else
            CabeceraPed = ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & Año & " AND Serie='" & Replace(UltimaSerie, "'", "''") & "' AND Numero=" & Numero)
        End If

        With Cabecera
            ' Situacion 0 marks a parked row that has not been opened yet, so the header is
            ' rebuilt from the order. Any other value resumes the sale already stored for the
            ' table.
            If .Rows(0).Item("Situacion") = 0 Then
                blnAbrirTicket = True
                .Rows(0).Item("TipoDeDocumento") = ""
                .Rows(0).Item("SerieDocumento") = UltimaSerie
                .Rows(0).Item("NumeroDeDocumento") = 0
                ' Records the order as the origin (type PC, number Pedido). It also resets the
                ' document number, tape position, format and printed flag for a new ticket.
                .Rows(0).Item("NumeroDeDocumentoOrigen") = Pedido
                .Rows(0).Item("TipoDeDocumentoOrigen") = "PC"

                .Rows(0).Item("PosicionCinta") = 0
                .Rows(0).Item("FormatoDocumento") = ""
                .Rows(0).Item("DocumentoImpreso") = False

                ' In the RES sector the parked row keeps its own Observaciones and SeccionId.
                ' Other sectors copy the order's observations when present and stamp the current
                ' section.
                If (Configuracion.strSector.ToUpper = "RES") Then


                Else
                    If CabeceraPed.Rows(0).Item("Observaciones") IsNot System.DBNull.Value Then
                        .Rows(0).Item("Observaciones") = CabeceraPed.Rows(0).Item("Observaciones")
                    End If
                    .Rows(0).Item("SeccionId") = SeccionActual()
                End If

                ' The client comes from the order. If no row is found, the configured habitual
                ' client is loaded instead, so Cliente.Rows(0) is available below.
                Cliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & (CabeceraPed.Rows(0).Item("CodigoDeCliente")))
                If Cliente Is Nothing OrElse Cliente.Rows.Count = 0 Then
                    Cliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
                End If
                ' A null Descuento1 is stored as 0 so the CDbl below receives a number.
                If Cliente.Rows(0).Item("Descuento1") Is DBNull.Value Then Cliente.Rows(0).Item("Descuento1") = 0

                ' Tariff priority is the store's habitual tariff when blnAplicarTarifaDeTienda is
                ' on, otherwise the client's tariff, otherwise whatever CargaTipoDeTarifa returns
                ' for Nothing.
                If Configuracion.blnAplicarTarifaDeTienda Then
                    TipoDeTarifa = CargaTipoDeTarifa(Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa"))
                Else
                    If (Cliente.Rows(0).Item("Tarifa") Is DBNull.Value) Then
                        TipoDeTarifa = CargaTipoDeTarifa(Nothing)
                    Else
                        TipoDeTarifa = CargaTipoDeTarifa(Cliente.Rows(0).Item("Tarifa"))
                    End If
                End If

                ' The chosen tariff code and its tax-included flag are copied to the header. The
                ' line price conversion further down depends on TarifaImpuestosIncluidos.
                .Rows(0).Item("Tarifa") = TipoDeTarifa.Rows(0).Item("Tarifa")
                .Rows(0).Item("TarifaImpuestosIncluidos") = TipoDeTarifa.Rows(0).Item("IvaIncluido")

                .Rows(0).Item("CodigoDeCliente") = Cliente.Rows(0).Item("CodigoDeCliente")

                ' The vendor, plus the client's tax-included, surcharge and exemption flags, are
                ' copied onto the header so the UPDATE below persists them.
                .Rows(0).Item("CodigoDeVendedorUltimo") = CabeceraPed.Rows(0).Item("Vendedor")
                .Rows(0).Item("ClienteVentasConImpuestosIncluido") = Cliente.Rows(0).Item("VentasConIvaIncluido")
                .Rows(0).Item("ClienteRegargoEnImpuestos") = Cliente.Rows(0).Item("RecargoEnElIva")
                .Rows(0).Item("ClienteExentoDeImpuestos") = Cliente.Rows(0).Item("ExentoDeIva")
                If Cliente.Rows(0).Item("Descuento1") IsNot DBNull.Value Then
                    PorDescuento = CDbl(Cliente.Rows(0).Item("Descuento1"))
                Else
                    PorDescuento = 0
                End If
            Else
                ' When resuming, the client is reloaded from the code already stored on the parked
                ' header.
                Cliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & (Cabecera.Rows(0).Item("CodigoDeCliente")))
                If Cliente.Rows(0).Item("Descuento1") Is DBNull.Value Then Cliente.Rows(0).Item("Descuento1") = 0
                ' A stored tariff of "0" is resolved with the same priority as a new ticket. Any
                ' other code is reloaded from TiposDeTarifa as it stands.
                If .Rows(0).Item("Tarifa") = "0" Then
                    If Configuracion.blnAplicarTarifaDeTienda Then
                        TipoDeTarifa = CargaTipoDeTarifa(Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa"))
                    Else
                        If (Cliente.Rows(0).Item("Tarifa") Is DBNull.Value) Then
                            TipoDeTarifa = CargaTipoDeTarifa(Nothing)
                        Else
                            TipoDeTarifa = CargaTipoDeTarifa(Cliente.Rows(0).Item("Tarifa"))
                        End If
                    End If
                    .Rows(0).Item("Tarifa") = TipoDeTarifa.Rows(0).Item("Tarifa")
                    .Rows(0).Item("TarifaImpuestosIncluidos") = TipoDeTarifa.Rows(0).Item("IvaIncluido")
                Else
                    TipoDeTarifa = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(Cabecera.Rows(0).Item("Tarifa"), "'", "''") & "'")
                End If
                ' The resumed discount comes from PorDescuentoUltimo, which CDbl expects to be
                ' non-null.
                PorDescuento = CDbl(.Rows(0).Item("PorDescuentoUltimo"))
            End If
        End With

        ' A positive discount on the order header overrides the client or stored discount in both
        ' branches. For example, client 5 and order 10 give PorDescuento 10, while order 0 leaves
        ' 5.
        If Not CabeceraPed Is Nothing AndAlso CabeceraPed.Rows.Count > 0 AndAlso CabeceraPed.Rows(0).Item("Descuento1") IsNot DBNull.Value AndAlso CabeceraPed.Rows(0).Item("Descuento1") > 0 Then
            PorDescuento = CDbl(CabeceraPed.Rows(0).Item("Descuento1"))
        End If

        ' Voucher and credit flags start cleared for every newly constructed sale.
        ValeEmitido = False
        ValeRecibido = False
        ACredito = False

        Try
            ' A null vendor code is set to 0 so the query text stays valid. When no vendor row
            ' comes back, or the lookup throws, the configured habitual vendor is used.
            If Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") Is System.DBNull.Value Then
                Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") = 0
            End If

            Vendedor = ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"))

            If Vendedor Is Nothing OrElse Vendedor.Rows.Count = 0 Then
                Vendedor = Configuracion.dttVendedorHabitual.Copy
            End If

        Catch ex As Exception
            Vendedor = Configuracion.dttVendedorHabitual
        End Try

        CantidadPorDefecto = Configuracion.intCantidadPorDefecto
        DescripcionMacro = ""


        ' The header is stamped with this till and Situacion 2. Because only 0 opens from the
        ' order, a later construction for this table takes the resume branch.
        Cabecera.Rows(0).Item("NumeroDeCaja") = Aplicacion.intNumeroDeCaja
        Cabecera.Rows(0).Item("Situacion") = 2

        'Actualizo los datos de la Cabecera de 'TPVVentasEnReposo' **
        Dim strSQL As String = "UPDATE TPVVentasEnReposo SET "
        ' The UPDATE is built field by field, each fragment ending in a comma. Null columns are
        ' written as SQL null, except boolean flags, which become 0; non-null booleans become 1 or
        ' 0.
        If Cabecera.Rows(0).Item("Capacidad") Is System.DBNull.Value Then
            strSQL = strSQL & "Capacidad=null,"
        Else
            strSQL = strSQL & " Capacidad=" & Cabecera.Rows(0).Item("Capacidad") & ","
        End If
        If Cabecera.Rows(0).Item("Situacion") Is System.DBNull.Value Then
            strSQL = strSQL & "Situacion=null,"
        Else
            strSQL = strSQL & " Situacion='" & Cabecera.Rows(0).Item("Situacion") & "',"
        End If
        If Cabecera.Rows(0).Item("TipoDeDocumento") Is System.DBNull.Value Then
            strSQL = strSQL & "TipoDeDocumento=null,"
        Else
            strSQL = strSQL & " TipoDeDocumento='" & Replace(Cabecera.Rows(0).Item("TipoDeDocumento"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("NumeroDeDocumento") Is System.DBNull.Value Then
            strSQL = strSQL & "NumeroDeDocumento=null,"
        Else
            strSQL = strSQL & " NumeroDeDocumento=" & Cabecera.Rows(0).Item("NumeroDeDocumento") & ","
        End If
        If Cabecera.Rows(0).Item("Observaciones") Is System.DBNull.Value Then
            strSQL = strSQL & "Observaciones=null,"
        Else
            strSQL = strSQL & " Observaciones=N'" & Replace(Cabecera.Rows(0).Item("Observaciones"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("CodigoDeCliente") Is System.DBNull.Value Then
            strSQL = strSQL & "CodigoDeCliente=null,"
        Else
            strSQL = strSQL & " CodigoDeCliente=" & Cabecera.Rows(0).Item("CodigoDeCliente") & ","
        End If
        If Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido") Is System.DBNull.Value Then
            strSQL = strSQL & "ClienteVentasConImpuestosIncluido=0,"
        Else
            strSQL = strSQL & " ClienteVentasConImpuestosIncluido=" & IIf(CBool(Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido")) = True, 1, 0) & ","
        End If
        If Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos") Is System.DBNull.Value Then
            strSQL = strSQL & "ClienteRegargoEnImpuestos=0,"
        Else
            strSQL = strSQL & " ClienteRegargoEnImpuestos=" & IIf(CBool(Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos")) = True, 1, 0) & ","
        End If
        If Cabecera.Rows(0).Item("ClienteExentoDeImpuestos") Is System.DBNull.Value Then
            strSQL = strSQL & "ClienteExentoDeImpuestos=0,"
        Else
            strSQL = strSQL & " ClienteExentoDeImpuestos=" & IIf(CBool(Cabecera.Rows(0).Item("ClienteExentoDeImpuestos")) = True, 1, 0) & ","
        End If
        If Cabecera.Rows(0).Item("Tarifa") Is System.DBNull.Value Then
            strSQL = strSQL & "Tarifa=null,"
        Else
            strSQL = strSQL & " Tarifa='" & Replace(Cabecera.Rows(0).Item("Tarifa"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("TarifaImpuestosIncluidos") Is System.DBNull.Value Then
            strSQL = strSQL & "TarifaImpuestosIncluidos=0,"
        Else
            strSQL = strSQL & " TarifaImpuestosIncluidos=" & IIf(CBool(Cabecera.Rows(0).Item("TarifaImpuestosIncluidos")) = True, 1, 0) & ","
        End If
        If Cabecera.Rows(0).Item("ClienteHabitual") Is System.DBNull.Value Then
            strSQL = strSQL & "ClienteHabitual=null,"
        Else
            strSQL = strSQL & " ClienteHabitual=" & Cabecera.Rows(0).Item("ClienteHabitual") & ","
        End If
        If Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") Is System.DBNull.Value Then
            strSQL = strSQL & "CodigoDeVendedorUltimo=null,"
        Else
            strSQL = strSQL & " CodigoDeVendedorUltimo=" & Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") & ","
        End If

        If Cabecera.Rows(0).Item("PorDescuentoUltimo") Is System.DBNull.Value Then
            strSQL = strSQL & "PorDescuentoUltimo=null,"
        Else
            ' The local decimal separator is replaced by a period for SQL. For example, 12,5
            ' becomes 12.5 where the separator is a comma.
            strSQL = strSQL & " PorDescuentoUltimo=" & Replace(Cabecera.Rows(0).Item("PorDescuentoUltimo"), Aplicacion.sSeparadorDecimales, ".") & ","
        End If

        If Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") Is System.DBNull.Value Then
            strSQL = strSQL & "TipoDeDocumentoOrigen=null,"
        Else
            strSQL = strSQL & " TipoDeDocumentoOrigen='" & Replace(Cabecera.Rows(0).Item("TipoDeDocumentoOrigen"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("SerieDocumento") Is System.DBNull.Value Then
            strSQL = strSQL & "SerieDocumento=null,"
        Else
            strSQL = strSQL & " SerieDocumento='" & Replace(Cabecera.Rows(0).Item("SerieDocumento"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen") Is System.DBNull.Value Then
            strSQL = strSQL & "NumeroDeDocumentoOrigen=null,"
        Else
            strSQL = strSQL & " NumeroDeDocumentoOrigen='" & Replace(Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("PosicionCinta") Is System.DBNull.Value Then
            strSQL = strSQL & "PosicionCinta=null,"
        Else
            strSQL = strSQL & " PosicionCinta=" & Cabecera.Rows(0).Item("PosicionCinta") & ","
        End If
        If Cabecera.Rows(0).Item("FormatoDocumento") Is System.DBNull.Value Then
            strSQL = strSQL & "FormatoDocumento=null,"
        Else
            strSQL = strSQL & " FormatoDocumento='" & Replace(Cabecera.Rows(0).Item("FormatoDocumento"), "'", "''") & "',"
        End If
        If Cabecera.Rows(0).Item("FechaOperacion") Is System.DBNull.Value Then
            strSQL = strSQL & "FechaOperacion=null,"
        Else
            ' Style 103 tells SQL Server to read the date text as day/month/year.
            strSQL = strSQL & " FechaOperacion=CONVERT(Datetime,'" & Cabecera.Rows(0).Item("FechaOperacion") & "',103),"
        End If
        If Cabecera.Rows(0).Item("DocumentoImpreso") Is System.DBNull.Value Then
            strSQL = strSQL & "DocumentoImpreso=0,"
        Else
            strSQL = strSQL & " DocumentoImpreso=" & IIf(CBool(Cabecera.Rows(0).Item("DocumentoImpreso")) = True, 1, 0) & ","
        End If
        If Cabecera.Rows(0).Item("NumeroDeCaja") Is System.DBNull.Value Then
            strSQL = strSQL & "NumeroDeCaja=null,"
        Else
            strSQL = strSQL & " NumeroDeCaja=" & Cabecera.Rows(0).Item("NumeroDeCaja") & ","
        End If

        If Cabecera.Rows(0).Item("SeccionID") Is System.DBNull.Value Then
            ' SeccionID is the last assignment, so it carries no trailing comma before the WHERE
            ' clause.
            strSQL = strSQL & "SeccionID=null"
        Else
            strSQL = strSQL & " SeccionID='" & Replace(Cabecera.Rows(0).Item("SeccionID"), "'", "''") & "'"
        End If

        ' The row to update is located by the store, table and section held on the header row
        ' itself.
        strSQL = strSQL & " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND SeccionID='" & Replace(Cabecera.Rows(0).Item("SeccionId"), "'", "''") & "'"
        ExecuteSQL(strSQL)

        '<LINAS>
        Lineas = New DataTable
        ' A newly opened ticket takes its lines from the order. A resumed one reloads this table's
        ' parked lines in the Else branch.
        If blnAbrirTicket Then
            ' Mesa=-1 is queried to give Lineas the parked-line columns. The order's lines are
            ' then added through InsertaLinea.
            Lineas = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & -1)
            ' Both branches add the same extra columns, plus Almacen when blnAlmacenPorLinea is
            ' set, so Lineas has one layout either way.
            Lineas.Columns.Add("Promocion", GetType(String))
            Lineas.Columns.Add("CodigoPromocion", GetType(String))
            Lineas.Columns.Add("ImportePVP", GetType(Double))
            Lineas.Columns.Add("CBPLU", GetType(String))
            If Configuracion.blnAlmacenPorLinea Then Lineas.Columns.Add("Almacen", GetType(String))

            Dim CantF As Double
            Dim PvpOri As Double
            Dim ImportePte As Double
            Dim Fila As Integer
            ' Only order lines whose EstadoLin is null, empty or 'D' are loaded.
            Dim strWHERE As String = " AND (EstadoLin is null OR EstadoLin='' Or EstadoLin='D')"
            Dim dttLin As New DataTable

            dttLin = Tablas.DetallePedidos(Año, UltimaSerie, Numero, 0, strWHERE)

            For Fila = 0 To dttLin.Rows.Count - 1

                ' A null invoiced quantity counts as 0, which also skips the unit-price
                ' rederivation below.
                If dttLin.Rows(Fila).Item("CantidadFacturada") Is DBNull.Value Then
                    CantF = 0
                Else
                    CantF = dttLin.Rows(Fila).Item("CantidadFacturada")
                End If
                PvpOri = dttLin.Rows(Fila).Item("PrecioVenta")
                ImportePte = dttLin.Rows(Fila).Item("ImportePte")
                ' Prices are converted when the client is not on tax-included sales or is exempt,
                ' and the tariff includes tax. Ignoring rounding, price 10 at 21% becomes 12.1,
                ' and pending amount 90 with a 10% line discount becomes 90*100/90 = 100.
                If (Not Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido") OrElse Cabecera.Rows(0).Item("ClienteExentoDeImpuestos")) AndAlso Cabecera.Rows(0).Item("TarifaImpuestosIncluidos") Then
                    PvpOri = Math.Round(RedondearDecimalesImporte(CDbl(((PvpOri / 100) * dttLin.Rows(Fila).Item("PorImpuestos")) + PvpOri), -1), Empresa.intDecimalesPrecio)
                    ' A 100% discount is skipped because 100 minus PorDescuento would put zero in
                    ' the divisor.
                    If dttLin.Rows(Fila).Item("PorDescuento") IsNot DBNull.Value AndAlso CDbl(dttLin.Rows(Fila).Item("PorDescuento")) <> 100 Then
                        ImportePte = Math.Round(RedondearDecimalesImporte(CDbl((ImportePte * 100) / (100 - dttLin.Rows(Fila).Item("PorDescuento"))), -1), Empresa.intDecimalesPrecio)
                    End If
                    ' With a non-zero quantity, the price is rederived from the pending amount so
                    ' that quantity times price matches it. For example, 100 over quantity 8 gives
                    ' 12.5 when that differs from the converted price.
                    If CantF <> 0 AndAlso PvpOri <> RedondearDecimalesImporte(ImportePte / CantF, Empresa.intDecimalesPrecio) Then PvpOri = RedondearDecimalesImporte(ImportePte / CantF, Empresa.intDecimalesPrecio)
                End If

                ' With picking on, lines are inserted with quantity 0 and the invoiced quantity is
                ' placed at the start of the comment, so 3 with comment X gives "3   #X". Without
                ' picking, the quantity is passed directly. Descriptions are cut to 50 characters,
                ' and a line with no or zero discount takes the header PorDescuento.
                If PedidoCliente.Configuracion.blnActivarPicking Then
                    InsertaLinea(dttLin.Rows(Fila).Item("CodigoDeArticulo"), _
                                     Mid(dttLin.Rows(Fila).Item("Descripcion"), 1, 50), _
                                     PvpOri,
                                     IIf(dttLin.Rows(Fila).Item("PorDescuento") Is DBNull.Value OrElse dttLin.Rows(Fila).Item("PorDescuento") = 0, PorDescuento, dttLin.Rows(Fila).Item("PorDescuento")), _
                                     0, _
                                     dttLin.Rows(Fila).Item("Contador"), _
                                     "", _
                                     CantF & IIf(dttLin.Rows(Fila).Item("Comentario") Is DBNull.Value, "", "   #" & dttLin.Rows(Fila).Item("Comentario")), False, True, -1)
                Else
                    InsertaLinea(dttLin.Rows(Fila).Item("CodigoDeArticulo"), _
                                  Mid(dttLin.Rows(Fila).Item("Descripcion"), 1, 50), _
                                  PvpOri,
                                  IIf(dttLin.Rows(Fila).Item("PorDescuento") Is DBNull.Value OrElse dttLin.Rows(Fila).Item("PorDescuento") = 0, PorDescuento, dttLin.Rows(Fila).Item("PorDescuento")), _
                                  CantF, _
                                  dttLin.Rows(Fila).Item("Contador"), _
                                  "", _
                                  IIf(dttLin.Rows(Fila).Item("Comentario") Is DBNull.Value, "", dttLin.Rows(Fila).Item("Comentario")), True, False, -1)
                End If

            Next

        Else
            ' When resuming, the table's parked lines are reloaded by store, table and section.
            Lineas = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & Mesa & " AND NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND SeccionId='" & Replace(Cabecera.Rows(0).Item("SeccionId"), "'", "''") & "'")
            Lineas.Columns.Add("Promocion", GetType(String))
            Lineas.Columns.Add("CodigoPromocion", GetType(String))
            Lineas.Columns.Add("ImportePVP", GetType(Double))
            Lineas.Columns.Add("CBPLU", GetType(String))
            If Configuracion.blnAlmacenPorLinea Then Lineas.Columns.Add("Almacen", GetType(String))
        End If

        ' With AutoIncrement off, Contador values passed from the order or read from the stored
        ' lines are kept instead of being generated.
        Lineas.Columns("Contador").AutoIncrement = False

        ' Totals and change amounts start at zero for this sale.
        ImporteTotalVenta = 0
        ImporteCambio = 0
        ImporteCambioVales = 0

        Impuestos = New DataTable
        ' One row per tax rate, highest first. The literal description columns are made writable
        ' so the loop can fill them, for example Valor 21 gives "(21%)", and every amount column
        ' starts at 0.
        Impuestos = ExecuteSQL2DT("SELECT Tipo, Valor, RecargoEquivalencia, '' AS DescripcionImpuesto, '' AS DescripcionRecargo FROM IVAEmpresa ORDER BY Valor DESC")
        With Impuestos
            .Columns("DescripcionImpuesto").ReadOnly = False
            .Columns("DescripcionRecargo").ReadOnly = False
            .Columns.Add("ImporteBase", GetType(System.Double))
            .Columns.Add("ImporteImpuestos", GetType(System.Double))
            .Columns.Add("ImporteRecargoImpuestos", GetType(System.Double))
            .Columns.Add("ImporteVenta", GetType(System.Double))
        End With
        For n = 0 To Impuestos.Rows.Count - 1
            'Formato descripción
            Impuestos.Rows(n).Item("DescripcionImpuesto") = "(" & Impuestos.Rows(n).Item("Valor") & "%)"
            Impuestos.Rows(n).Item("DescripcionRecargo") = "(" & Impuestos.Rows(n).Item("RecargoEquivalencia") & "%)"

            Impuestos.Rows(n).Item("ImporteBase") = 0
            Impuestos.Rows(n).Item("ImporteImpuestos") = 0
            Impuestos.Rows(n).Item("ImporteRecargoImpuestos") = 0
            Impuestos.Rows(n).Item("ImporteVenta") = 0

        Next

        ' The payment table starts with no rows, holding each payment's amount, its
        ' origin-currency amount and their new counterparts.
        ImportesDePago = New DataTable
        With ImportesDePago
            .Columns.Add("FormaDePago", GetType(String))
            .Columns.Add("DocumentoDePago", GetType(String))
            .Columns.Add("Importe", GetType(Double))
            .Columns.Add("ImporteDivisaOrigen", GetType(Double))
            .Columns.Add("ImporteNuevo", GetType(Double))
            .Columns.Add("ImporteDivOrigenNuevo", GetType(Double))
        End With


        '</LINEAS>
        InicializarPromociones()

    End Sub

#End Region

#End Region

End Class
