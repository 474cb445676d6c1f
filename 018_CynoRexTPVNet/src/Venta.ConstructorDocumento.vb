' Builds an in-progress sale (Venta) from an existing document's lines, reusing the parked-sale
' header row for the current store, table and section. It sets up that header's client, tariff,
' seller and discount, and writes the header back to TPVVentasEnReposo. It then feeds each source
' line through InsertaLinea, prepares empty per-rate tax and payment tables, and starts
' promotions. The header must be set up before the lines are loaded, because line prices and
' discounts read the header's tax flags and PorDescuento.
Imports System.Xml.XPath
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlServerCe
Imports System.Web.Mail
Imports CynoRex.TPV.Net.Helpers.DAL

Partial Public Class Venta

    ''' <summary>
    ''' sDocumento is the document code to load from and Mesa is the table whose parked header is
    ''' reused. sTipoDocumento records the origin type and defaults to "AT"; only "PP" changes
    ''' behaviour here. dttLineasDocumento must provide the columns read in the line loop.
    ''' </summary>
    Public Sub New(ByVal dttLineasDocumento As DataTable, ByVal sDocumento As String, ByVal Mesa As Integer, Optional ByVal sTipoDocumento As String = "AT")
        Dim iAño As Integer : Dim lNumero As Long
        Dim strSQL As String
        Dim objException As Exception
        Dim iCont As Integer : Dim iPos As Integer
        Dim sCodParLotSerie As String : Dim sDescripcion As String
        Dim sSerieDocumento As String = ""
        Dim dttPresupuesto As DataTable = Nothing
        Dim dPrecioVenta As Double

        ' Clears any family promotion left from an earlier sale before promotions are started
        ' again at the end.
        PromocionGlobalFRFamilias = ""

        ' Splits the document code into series, number and year; the later Presupuestos query and
        ' the header's SerieDocumento use these values.
        Rutinas.CodigoDeDocumento(sDocumento, sSerieDocumento, lNumero, iAño)

        ' The code below always uses Rows(0), so exactly one parked header is expected for this
        ' store, table and section.
        Me.Cabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & Rutinas.SeccionActual & "'")

        Me.CabeceraPed = Nothing

        If sTipoDocumento = "PP" Then
            strSQL = "SELECT * FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            ' Single quotes in the series are doubled so the value stays inside its SQL string
            ' literal.
            strSQL = String.Format(strSQL, iAño, Replace(sSerieDocumento, "'", "''"), lNumero)

            ' When the web service is enabled and the store has online quotes switched on, the
            ' quote is fetched remotely. The returned table is copied and its dates are adjusted
            ' to the local time zone; otherwise the local database is queried.
            If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlinePresupuestos")) Then
                dttPresupuesto = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                Rutinas.AdjustDSTimeZone(dttPresupuesto)
            Else
                dttPresupuesto = VGSQL.ExecuteSQL2DT(strSQL)
            End If
        End If

        With Me.Cabecera
            ' A header whose Situacion is 0 is filled in fresh from the source document. Any other
            ' value keeps the client, tariff and discount already stored on the header.
            If .Rows(0)("Situacion") = 0 Then
                .Rows(0)("TipoDeDocumento") = ""
                .Rows(0)("SerieDocumento") = sSerieDocumento
                .Rows(0)("NumeroDeDocumento") = 0

                .Rows(0)("NumeroDeDocumentoOrigen") = sDocumento
                .Rows(0)("TipoDeDocumentoOrigen") = sTipoDocumento

                .Rows(0)("PosicionCinta") = 0
                .Rows(0)("FormatoDocumento") = ""
                .Rows(0)("DocumentoImpreso") = False

                ' With sector "RES" the SeccionId already on the header is kept; other sectors
                ' force it to the current section.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                Else
                    .Rows(0)("SeccionId") = Rutinas.SeccionActual
                End If

                ' A "PP" document takes its client from the quote row; any other type starts with
                ' the configured usual client.
                If sTipoDocumento = "PP" Then
                    Me.Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttPresupuesto.Rows(0).Item("CodigoDeCliente"))
                Else
                    Me.Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & _
                                                     CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
                End If

                ' If the client lookup returns nothing, the configured usual client is used, so
                ' Rows(0) below has a row to read.
                If Me.Cliente Is Nothing OrElse Me.Cliente.Rows.Count = 0 Then
                    Me.Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & _
                                                     CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
                End If

                ' A null Descuento1 is stored as 0 so later reads of the client discount get a
                ' number.
                If Me.Cliente.Rows(0).Item("Descuento1") Is DBNull.Value Then
                    Me.Cliente.Rows(0).Item("Descuento1") = 0
                End If

                ' The store-wide tariff takes priority over the client's own tariff when
                ' configured. A client with no tariff gets whatever CargaTipoDeTarifa returns for
                ' Nothing.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then
                    Me.TipoDeTarifa = Rutinas.CargaTipoDeTarifa(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa"))
                Else
                    If Me.Cliente.Rows(0).Item("Tarifa") Is DBNull.Value Then
                        Me.TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Nothing)
                    Else
                        Me.TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Me.Cliente.Rows(0).Item("Tarifa"))
                    End If
                End If

                ' The header keeps the tariff code and whether its prices include tax; these flags
                ' drive the price adjustment in the line loop.
                .Rows(0)("Tarifa") = Me.TipoDeTarifa.Rows(0).Item("Tarifa")
                .Rows(0)("TarifaImpuestosIncluidos") = Me.TipoDeTarifa.Rows(0).Item("IvaIncluido")

                .Rows(0)("CodigoDeCliente") = Me.Cliente.Rows(0).Item("CodigoDeCliente")

                If sTipoDocumento = "PP" Then
                    .Rows(0)("CodigoDeVendedorUltimo") = dttPresupuesto.Rows(0).Item("Vendedor")
                Else
                    .Rows(0)("CodigoDeVendedorUltimo") = Me.Vendedor.Rows(0).Item("Vendedor")
                End If

                .Rows(0)("ClienteVentasConImpuestosIncluido") = Me.Cliente.Rows(0).Item("VentasConIvaIncluido")
                .Rows(0)("ClienteRegargoEnImpuestos") = Me.Cliente.Rows(0).Item("RecargoEnElIva")
                .Rows(0)("ClienteExentoDeImpuestos") = Me.Cliente.Rows(0).Item("ExentoDeIva")

                If Me.Cliente.Rows(0).Item("Descuento1") IsNot DBNull.Value Then
                    Me.PorDescuento = CDbl(Me.Cliente.Rows(0).Item("Descuento1"))
                Else
                    Me.PorDescuento = 0
                End If
            Else
                Me.Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Me.Cabecera.Rows(0).Item("CodigoDeCliente"))
                If Me.Cliente.Rows(0).Item("Descuento1") Is DBNull.Value Then
                    Me.Cliente.Rows(0).Item("Descuento1") = 0
                End If

                ' A stored tariff of "0" counts as no tariff, so it is chosen with the same rules
                ' as a fresh header. Otherwise the stored tariff row is reloaded by its code.
                If Me.Cabecera.Rows(0).Item("Tarifa") = "0" Then
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then
                        Me.TipoDeTarifa = Rutinas.CargaTipoDeTarifa(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa"))
                    Else
                        If Me.Cliente.Rows(0).Item("Tarifa") Is DBNull.Value Then
                            Me.TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Nothing)
                        Else
                            Me.TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Me.Cliente.Rows(0).Item("Tarifa"))
                        End If
                    End If

                    .Rows(0)("Tarifa") = Me.TipoDeTarifa.Rows(0).Item("Tarifa")
                    .Rows(0)("TarifaImpuestosIncluidos") = Me.TipoDeTarifa.Rows(0).Item("IvaIncluido")
                Else
                    Me.TipoDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Me.Cabecera.Rows(0).Item("Tarifa") & "'")
                End If

                ' A reused header keeps the last discount applied to it rather than the client's
                ' Descuento1.
                Me.PorDescuento = .Rows(0).Item("PorDescuentoUltimo")
            End If
        End With

        ' A new sale starts with no voucher issued or received and no credit sale.
        Me.ValeEmitido = False
        Me.ValeRecibido = False
        Me.ACredito = False

        Try
            ' The seller comes from the header's last seller code. An empty result falls back to a
            ' copy of the usual-seller table. An exception falls back to that configured table
            ' itself, so changes to Me.Vendedor in that case reach the shared table.
            Me.Vendedor = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Me.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"))
            If Me.Vendedor Is Nothing OrElse Me.Vendedor.Rows.Count = 0 Then
                Me.Vendedor = CynoRex.TPV.Net.Parametros.General.Configuracion.dttVendedorHabitual.Copy
            End If
        Catch ex As Exception
            Me.Vendedor = CynoRex.TPV.Net.Parametros.General.Configuracion.dttVendedorHabitual
        End Try

        Me.CantidadPorDefecto = CynoRex.TPV.Net.Parametros.General.Configuracion.intCantidadPorDefecto

        Me.DescripcionMacro = ""

        ' Situacion is set to 2 and the till number is recorded before the UPDATE below, so the
        ' stored row shows the header as in use by this till.
        Me.Cabecera.Rows(0).Item("NumeroDeCaja") = Aplicacion.intNumeroDeCaja
        Me.Cabecera.Rows(0).Item("Situacion") = 2

        ' The UPDATE is built column by column from the header row. Null values become SQL null,
        ' except the boolean columns, which become 0. Booleans are written as 1 or 0 and text
        ' values have single quotes doubled where Replace is applied.
        strSQL = "UPDATE TPVVentasEnReposo SET "

        If Me.Cabecera.Rows(0).Item("Capacidad") Is DBNull.Value Then
            strSQL = strSQL & "Capacidad=null,"
        Else
            strSQL = strSQL & " Capacidad=" & Me.Cabecera.Rows(0).Item("Capacidad") & ","
        End If

        If Me.Cabecera.Rows(0).Item("Situacion") Is DBNull.Value Then
            strSQL = strSQL & "Situacion=null,"
        Else
            strSQL = strSQL & " Situacion='" & Me.Cabecera.Rows(0).Item("Situacion") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("TipoDeDocumento") Is DBNull.Value Then
            strSQL = strSQL & "TipoDeDocumento=null,"
        Else
            strSQL = strSQL & " TipoDeDocumento='" & Me.Cabecera.Rows(0).Item("TipoDeDocumento") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("NumeroDeDocumento") Is DBNull.Value Then
            strSQL = strSQL & "NumeroDeDocumento=null,"
        Else
            strSQL = strSQL & " NumeroDeDocumento=" & Me.Cabecera.Rows(0).Item("NumeroDeDocumento") & ","
        End If

        If Me.Cabecera.Rows(0).Item("Observaciones") Is DBNull.Value Then
            strSQL = strSQL & "Observaciones=null,"
        Else
            strSQL = strSQL & " Observaciones=N'" & Replace(CStr(Me.Cabecera.Rows(0).Item("Observaciones")), "'", "''") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
            strSQL = strSQL & "CodigoDeCliente=null,"
        Else
            strSQL = strSQL & " CodigoDeCliente=" & Me.Cabecera.Rows(0).Item("CodigoDeCliente") & ","
        End If

        If Me.Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido") Is DBNull.Value Then
            strSQL = strSQL & "ClienteVentasConImpuestosIncluido=0,"
        Else
            strSQL = strSQL & " ClienteVentasConImpuestosIncluido=" & IIf(CBool(Me.Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido")), 1, 0) & ","
        End If

        If Me.Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos") Is DBNull.Value Then
            strSQL = strSQL & "ClienteRegargoEnImpuestos=0,"
        Else
            strSQL = strSQL & " ClienteRegargoEnImpuestos=" & IIf(CBool(Me.Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos")), 1, 0) & ","
        End If

        If Me.Cabecera.Rows(0).Item("ClienteExentoDeImpuestos") Is DBNull.Value Then
            strSQL = strSQL & "ClienteExentoDeImpuestos=0,"
        Else
            strSQL = strSQL & " ClienteExentoDeImpuestos=" & IIf(CBool(Me.Cabecera.Rows(0).Item("ClienteExentoDeImpuestos")), 1, 0) & ","
        End If

        If Me.Cabecera.Rows(0).Item("Tarifa") Is DBNull.Value Then
            strSQL = strSQL & "Tarifa=null,"
        Else
            strSQL = strSQL & " Tarifa='" & Me.Cabecera.Rows(0).Item("Tarifa") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos") Is DBNull.Value Then
            strSQL = strSQL & "TarifaImpuestosIncluidos=0,"
        Else
            strSQL = strSQL & " TarifaImpuestosIncluidos=" & IIf(CBool(Me.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos")), 1, 0) & ","
        End If

        If Me.Cabecera.Rows(0).Item("ClienteHabitual") Is DBNull.Value Then
            strSQL = strSQL & "ClienteHabitual=null,"
        Else
            strSQL = strSQL & " ClienteHabitual=" & Me.Cabecera.Rows(0).Item("ClienteHabitual") & ","
        End If

        If Me.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") Is DBNull.Value Then
            strSQL = strSQL & "CodigoDeVendedorUltimo=null,"
        Else
            strSQL = strSQL & " CodigoDeVendedorUltimo=" & Me.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") & ","
        End If

        If Me.Cabecera.Rows(0).Item("PorDescuentoUltimo") Is DBNull.Value Then
            strSQL = strSQL & "PorDescuentoUltimo=null,"
        Else
            ' The decimal separator is switched to a dot for SQL. For example, with "," as
            ' separator, 12,5 is written as 12.5.
            strSQL = strSQL & " PorDescuentoUltimo=" & Replace(CStr(Me.Cabecera.Rows(0).Item("PorDescuentoUltimo")), Aplicacion.sSeparadorDecimales, ".") & ","
        End If

        If Me.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") Is DBNull.Value Then
            strSQL = strSQL & "TipoDeDocumentoOrigen=null,"
        Else
            strSQL = strSQL & " TipoDeDocumentoOrigen='" & Replace(CStr(Me.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen")), "'", "''") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("SerieDocumento") Is DBNull.Value Then
            strSQL = strSQL & "SerieDocumento=null,"
        Else
            strSQL = strSQL & " SerieDocumento='" & Replace(CStr(Me.Cabecera.Rows(0).Item("SerieDocumento")), "'", "''") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen") Is DBNull.Value Then
            strSQL = strSQL & "NumeroDeDocumentoOrigen=null,"
        Else
            strSQL = strSQL & " NumeroDeDocumentoOrigen='" & Replace(CStr(Me.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen")), "'", "''") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("PosicionCinta") Is DBNull.Value Then
            strSQL = strSQL & "PosicionCinta=null,"
        Else
            strSQL = strSQL & " PosicionCinta=" & Me.Cabecera.Rows(0).Item("PosicionCinta") & ","
        End If

        If Me.Cabecera.Rows(0).Item("FormatoDocumento") Is DBNull.Value Then
            strSQL = strSQL & "FormatoDocumento=null,"
        Else
            strSQL = strSQL & " FormatoDocumento='" & Me.Cabecera.Rows(0).Item("FormatoDocumento") & "',"
        End If

        If Me.Cabecera.Rows(0).Item("FechaOperacion") Is DBNull.Value Then
            strSQL = strSQL & "FechaOperacion=null,"
        Else
            ' Style 103 makes SQL Server read the date text as day/month/year.
            strSQL = strSQL & " FechaOperacion=CONVERT(Datetime,'" & Me.Cabecera.Rows(0).Item("FechaOperacion") & "',103),"
        End If

        If Me.Cabecera.Rows(0).Item("DocumentoImpreso") Is DBNull.Value Then
            strSQL = strSQL & "DocumentoImpreso=0,"
        Else
            strSQL = strSQL & " DocumentoImpreso=" & IIf(CBool(Me.Cabecera.Rows(0).Item("DocumentoImpreso")), 1, 0) & ","
        End If

        If Me.Cabecera.Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
            strSQL = strSQL & "NumeroDeCaja=null,"
        Else
            strSQL = strSQL & " NumeroDeCaja=" & Me.Cabecera.Rows(0).Item("NumeroDeCaja") & ","
        End If

        ' SeccionID is the last SET column, so it has no trailing comma before WHERE.
        If Me.Cabecera.Rows(0).Item("SeccionID") Is DBNull.Value Then
            strSQL = strSQL & "SeccionID=null"
        Else
            strSQL = strSQL & " SeccionID='" & Me.Cabecera.Rows(0).Item("SeccionID") & "'"
        End If

        ' The row is matched on the same store, table and section keys that were used to load the
        ' header.
        strSQL = strSQL + " WHERE NumeroDeTienda=" & Me.Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Me.Cabecera.Rows(0).Item("Mesa") & " AND SeccionID='" & Me.Cabecera.Rows(0).Item("SeccionId") & "'"

        VGSQL.ExecuteSQL(strSQL)

        Me.Lineas = New DataTable
        ' This query supplies the line table's columns; the rows come from the InsertaLinea calls
        ' below. Extra columns for promotions, PVP amount and barcode/PLU are added because the
        ' query does not return them.
        Me.Lineas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & -1)
        Me.Lineas.Columns.Add("Promocion", GetType(String))
        Me.Lineas.Columns.Add("CodigoPromocion", GetType(String))
        Me.Lineas.Columns.Add("ImportePVP", GetType(Double))
        Me.Lineas.Columns.Add("CBPLU", GetType(String))
        ' The Almacen column exists only when per-line warehouses are configured, so other code
        ' must check the setting before reading it.
        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAlmacenPorLinea Then
            Me.Lineas.Columns.Add("Almacen", GetType(String))
        End If

        For iCont = 0 To dttLineasDocumento.Rows.Count - 1
            sCodParLotSerie = "" : sDescripcion = ""

            ' CodigoParLotSerie overwrites Comentario when both are present; the comment is used
            ' only when there is no lot/serial code.
            If dttLineasDocumento.Rows(iCont).Item("Comentario") IsNot DBNull.Value Then sCodParLotSerie = dttLineasDocumento.Rows(iCont).Item("Comentario")
            If dttLineasDocumento.Rows(iCont).Item("CodigoParLotSerie") IsNot DBNull.Value Then sCodParLotSerie = dttLineasDocumento.Rows(iCont).Item("CodigoParLotSerie")
            ' Descriptions are cut to their first 50 characters.
            If dttLineasDocumento.Rows(iCont).Item("Descripcion") IsNot DBNull.Value Then sDescripcion = Mid(dttLineasDocumento.Rows(iCont).Item("Descripcion"), 1, 50)

            dPrecioVenta = CDbl(dttLineasDocumento.Rows(iCont).Item("PrecioVenta"))

            ' For "PP" documents the price gets tax added, unless the client sells with tax
            ' included and is not exempt. Tax is added only when the tariff includes tax. For
            ' example, 100 at PorIva 21 becomes 121 before rounding to the company's price
            ' decimals.
            If sTipoDocumento = "PP" Then
                If CBool(Me.Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido")) AndAlso Not CBool(Me.Cabecera.Rows(0).Item("ClienteExentoDeImpuestos")) Then
                Else
                    If CBool(Me.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos")) Then
                        dPrecioVenta = Math.Round(Me.RedondearDecimalesImporte((dPrecioVenta / 100) * dttLineasDocumento.Rows(iCont).Item("PorIva") + dPrecioVenta, -1), _
                                                  CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                    End If
                End If
            End If

            InsertaLinea(dttLineasDocumento.Rows(iCont).Item("CodigoDeArticulo"), sDescripcion, dPrecioVenta, _
                         IIf(dttLineasDocumento.Rows(iCont).Item("PorDescuento") = 0, PorDescuento, dttLineasDocumento.Rows(iCont).Item("PorDescuento")), _
                         CDbl(dttLineasDocumento.Rows(iCont).Item("Cantidad")), CInt(dttLineasDocumento.Rows(iCont).Item("Contador")), "", sCodParLotSerie, True, False, -1)
        Next

        ' After loading, Contador is no longer generated by the table, so rows added later must
        ' set it themselves.
        Me.Lineas.Columns("Contador").AutoIncrement = False

        'Calcular el importe total de la venta:
        Me.ImporteTotalVenta = 0
        Me.ImporteCambio = 0
        Me.ImporteCambioVales = 0

        'Establecer impuestos a aplicar:
        'Cargamos todos los tipos de iva que hay en la empresa y que son susceptibles de aplicarle a un determinado determinado.
        Me.Impuestos = New DataTable
        ' One row per company VAT rate, ordered from highest to lowest rate, with zeroed
        ' accumulators for base, tax, surcharge and sale amount.
        Me.Impuestos = VGSQL.ExecuteSQL2DT("SELECT Tipo, Valor, RecargoEquivalencia, '' AS DescripcionImpuesto, '' AS DescripcionRecargo FROM IVAEmpresa ORDER BY Valor DESC")

        With Me.Impuestos
            ' The empty description columns come from the query and are made writable so the loop
            ' below can fill them.
            .Columns("DescripcionImpuesto").ReadOnly = False
            .Columns("DescripcionRecargo").ReadOnly = False

            .Columns.Add("ImporteBase", GetType(Double))
            .Columns.Add("ImporteImpuestos", GetType(Double))
            .Columns.Add("ImporteRecargoImpuestos", GetType(Double))
            .Columns.Add("ImporteVenta", GetType(Double))
        End With

        For iPos = 0 To Me.Impuestos.Rows.Count - 1
            ' Labels show the rate in brackets, so a Valor of 21 becomes "(21%)"; the surcharge
            ' label is built the same way.
            Me.Impuestos.Rows(iPos).Item("DescripcionImpuesto") = "(" & Me.Impuestos.Rows(iPos).Item("Valor") & "%)"
            Me.Impuestos.Rows(iPos).Item("DescripcionRecargo") = "(" & Me.Impuestos.Rows(iPos).Item("RecargoEquivalencia") & "%)"
            Me.Impuestos.Rows(iPos).Item("ImporteBase") = 0
            Me.Impuestos.Rows(iPos).Item("ImporteImpuestos") = 0
            Me.Impuestos.Rows(iPos).Item("ImporteRecargoImpuestos") = 0
            Me.Impuestos.Rows(iPos).Item("ImporteVenta") = 0
        Next

        ' Starts with no payments; each row will hold a payment method, its document, the amount
        ' in local and original currency, and new values for both.
        Me.ImportesDePago = New DataTable
        With Me.ImportesDePago
            .Columns.Add("FormaDePago", GetType(String))
            .Columns.Add("DocumentoDePago", GetType(String))
            .Columns.Add("Importe", GetType(Double))
            .Columns.Add("ImporteDivisaOrigen", GetType(Double))
            .Columns.Add("ImporteNuevo", GetType(Double))
            .Columns.Add("ImporteDivOrigenNuevo", GetType(Double))
        End With

        ' Promotions are started last, once the lines, tax and payment tables all exist.
        InicializarPromociones()
    End Sub

End Class
