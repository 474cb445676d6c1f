' Reopens a sale held for a restaurant-style table. The constructor loads the table's header row
' from TPVVentasEnReposo, falling back to section '0' or to a table the user picks, then settles
' the sale's customer, tariff, seller and discount. A header whose Situacion is 0 is reset and
' filled from configured defaults. Any other header keeps its customer and tariff, and only
' rebuilds them where they are missing. The header is then claimed for this till with Situacion 2
' and written back in one UPDATE keyed on the section it was read under. Its lines are moved to
' the same till and section and loaded, empty tax and payment tables are built, and promotions are
' initialised and loaded onto the lines last.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers
Imports System.Drawing.Printing
Imports CynoRex.TPV.Net.BusinessEntities
Imports CynoRex.TPV.Net.IFactories
Imports CynoRex.TPV.Net.Productos
Imports Microsoft.PointOfService
Imports COMMETROLib
Imports CynoRex.TPV.Net.Clientes


Partial Public Class Venta
    ''' <summary>
    ''' iMesa is ByRef, so when the table is not found and the user picks another through
    ''' Mesa.Selecciona, the caller's variable ends up holding the new table number, and every later
    ''' query on lines uses that value.
    ''' </summary>
    Sub New(ByRef iMesa As Integer)

        Try

            ' When blnMostrarMensajesError is set, message boxes trace each loading stage; they
            ' change no data.
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox(" Cargando cabecera: " & Aplicacion.intNumeroDeTienda & " ," & iMesa & ", " & Rutinas.SeccionActual)
            End If

            ' The header is looked up by store, table and current section, and apostrophes in the
            ' section are doubled so the value stays inside its quotes.
            Cabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & iMesa & " AND SeccionId='" & Replace(Convert.ToString(Rutinas.SeccionActual), "'", "''") & "'", False, True)
            CabeceraPed = Nothing
            ' A header under section '0' is tried only when the query returns Nothing and the
            ' current section is "1"; an empty table that is not Nothing skips this fallback.
            If Cabecera Is Nothing AndAlso Rutinas.SeccionActual = "1" Then Cabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & iMesa & " AND SeccionId='0'", False, True)


            ' With still no header, the event is logged to the control tape, the user chooses
            ' another table, and the header is read again for that table in the current section.
            If Cabecera Is Nothing OrElse (Cabecera.Rows.Count = 0) Then
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Mesa no encontrada  " & iMesa)
                iMesa = Mesa.Selecciona()
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Nueva mesa  " & iMesa)
                Cabecera = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & iMesa & " AND SeccionId='" & Replace(Convert.ToString(Rutinas.SeccionActual), "'", "''") & "'", False, True)
            End If

            ' The section the row was read under is kept because SeccionId can be changed below,
            ' where non-RES sectors set it to the current section. The final UPDATE and the move
            ' of the lines must find the row and the lines by this old key.
            Dim sSeccionOriginal As String = Convert.ToString(Cabecera.Rows(0).Item("SeccionId"))
            With (Cabecera)

                ' Situacion 0 marks a header with no sale in progress, so its document fields are
                ' cleared and its customer, tariff and seller are rebuilt from defaults. Any other
                ' value takes the Else branch, which keeps what the header already holds.
                If .Rows(0).Item("Situacion") = 0 Then

                    .Rows(0).Item("TipoDeDocumento") = ""
                    .Rows(0).Item("SerieDocumento") = ""
                    .Rows(0).Item("NumeroDeDocumento") = 0
                    .Rows(0).Item("NumeroDeDocumentoOrigen") = ""
                    .Rows(0).Item("TipoDeDocumentoOrigen") = ""
                    .Rows(0).Item("PosicionCinta") = 0
                    .Rows(0).Item("FormatoDocumento") = ""
                    .Rows(0).Item("DocumentoImpreso") = False
                    ' In the "RES" sector the header's own customer is kept. Elsewhere the header
                    ' gets "Venta " plus the table number as observations, moves to the current
                    ' section and always uses the usual customer.
                    If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                        Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & .Rows(0).Item("CodigoDeCliente"), False, True)
                        ' A customer no longer on the till gives way to the usual one, as below.
                        If Cliente Is Nothing OrElse Cliente.Rows.Count = 0 Then Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Parametros.General.Configuracion.dttClienteHabitual.Rows.Item(0).Item("CodigoDeCliente"), False, True)
                    Else
                        .Rows(0).Item("Observaciones") = "Venta " & .Rows(0).Item("Mesa")
                        .Rows(0).Item("SeccionId") = Rutinas.SeccionActual
                        Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Parametros.General.Configuracion.dttClienteHabitual.Rows.Item(0).Item("CodigoDeCliente"), False, True)
                    End If
                    ' A null first discount is set to 0 on the in-memory customer row, so the
                    ' discount read further down gets a number.
                    If Cliente.Rows.Item(0).Item("Descuento1") Is DBNull.Value Then
                        Cliente.Rows.Item(0).Item("Descuento1") = 0
                    End If
                    If Parametros.General.Configuracion.blnMostrarMensajesError Then
                        MsgBox(" Cargando tarifas para la cabecera")
                    End If
                    ' With the store tariff option on, the store's usual tariff wins over the
                    ' customer's. Otherwise the customer's tariff is used, and a customer without
                    ' one is passed as Nothing to CargaTipoDeTarifa.
                    If Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then
                        TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows.Item(0).Item("Tarifa"))
                    Else
                        If Cliente.Rows(0).Item("Tarifa") Is DBNull.Value Then
                            TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Nothing)
                        Else
                            TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Cliente.Rows(0).Item("Tarifa"))
                        End If

                    End If

                    ' If the chosen tariff loads no row, CargaTipoDeTarifa(Nothing) is called so
                    ' that Rows(0) below has a row to read.
                    If TipoDeTarifa Is Nothing OrElse (TipoDeTarifa.Rows.Count = 0) Then TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Nothing)
                    ' The header stores the tariff code and whether its prices include tax, both
                    ' taken from the loaded tariff row.
                    .Rows(0).Item("Tarifa") = TipoDeTarifa.Rows(0).Item("Tarifa")
                    .Rows(0).Item("TarifaImpuestosIncluidos") = TipoDeTarifa.Rows(0).Item("IvaIncluido")

                    .Rows(0).Item("CodigoDeCliente") = Cliente.Rows(0).Item("CodigoDeCliente")
                    If Parametros.General.Configuracion.blnMostrarMensajesError Then
                        MsgBox(" Cargando vendedor para la cabecera")
                    End If
                    ' Vendedor is whatever the instance holds at this point; if it has no rows,
                    ' the usual seller from configuration is recorded as the last seller.
                    If (Vendedor Is Nothing) OrElse (Vendedor.Rows.Count = 0) Then
                        .Rows(0).Item("CodigoDeVendedorUltimo") = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0).Item("Vendedor")
                    Else
                        .Rows(0).Item("CodigoDeVendedorUltimo") = Vendedor.Rows(0).Item("Vendedor")
                    End If
                    ' The customer's tax-included, surcharge and exemption flags are copied onto
                    ' the header, where the UPDATE below stores each as 1 or 0.
                    .Rows(0).Item("ClienteVentasConImpuestosIncluido") = Cliente.Rows.Item(0).Item("VentasConIvaIncluido")
                    .Rows(0).Item("ClienteRegargoEnImpuestos") = Cliente.Rows.Item(0).Item("RecargoEnElIva")
                    .Rows(0).Item("ClienteExentoDeImpuestos") = Cliente.Rows.Item(0).Item("ExentoDeIva")

                    ' The sale's discount percentage starts from the customer's first discount.
                    If Not Cliente.Rows.Item(0).Item("Descuento1") Is DBNull.Value Then
                        PorDescuento = Cliente.Rows.Item(0).Item("Descuento1")
                    Else
                        PorDescuento = 0
                    End If
                Else
                    If Parametros.General.Configuracion.blnMostrarMensajesError Then
                        MsgBox(" Cargando cabecera con situacion<>0 para el cliente:")
                    End If
                    If Parametros.General.Configuracion.blnMostrarMensajesError Then
                        MsgBox(.Rows(0).Item("CodigoDeCliente"))
                    End If
                    ' A reopened sale keeps the customer stored on its header rather than
                    ' switching to the usual one.
                    Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & .Rows(0).Item("CodigoDeCliente"), False, True)
                    ' The usual customer replaces the header's customer when the query returns
                    ' Nothing or no row (a customer deleted since the table was served).
                    If Cliente Is Nothing OrElse Cliente.Rows.Count = 0 Then Cliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Parametros.General.Configuracion.dttClienteHabitual.Rows.Item(0).Item("CodigoDeCliente"), False, True)

                    If Cliente.Rows.Item(0).Item("Descuento1") Is DBNull.Value Then
                        Cliente.Rows.Item(0).Item("Descuento1") = 0
                    End If

                    ' A stored tariff of "0" means none was set, so it is chosen again exactly as
                    ' in the Situacion 0 branch. Any other code is reloaded directly from
                    ' TiposDeTarifa, and the header's tariff columns stay as they are.
                    If .Rows(0).Item("Tarifa") = "0" Then
                        If Parametros.General.Configuracion.blnMostrarMensajesError Then
                            MsgBox(" Cabeza tarifa=0")
                        End If
                        If Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then
                            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                                MsgBox(" Tarifa habitual de la tienda= " & Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows.Item(0).Item("Tarifa"))
                            End If
                            TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows.Item(0).Item("Tarifa"))
                        Else
                            If Cliente.Rows(0).Item("Tarifa") Is DBNull.Value Then
                                TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Nothing)
                            Else
                                TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Cliente.Rows(0).Item("Tarifa"))
                            End If
                        End If

                        If TipoDeTarifa Is Nothing OrElse (TipoDeTarifa.Rows.Count = 0) Then TipoDeTarifa = Rutinas.CargaTipoDeTarifa(Nothing)
                        .Rows(0).Item("Tarifa") = TipoDeTarifa.Rows(0).Item("Tarifa")
                        .Rows(0).Item("TarifaImpuestosIncluidos") = TipoDeTarifa.Rows(0).Item("IvaIncluido")
                    Else
                        TipoDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(Convert.ToString(.Rows(0).Item("Tarifa")), "'", "''") & "'", False, True)
                    End If
                    ' The discount continues from the last one saved on the header, not from the
                    ' customer's.
                    PorDescuento = .Rows(0).Item("PorDescuentoUltimo")
                End If
            End With

            ' Voucher and credit flags start cleared for every opened table.
            ValeEmitido = False
            ValeRecibido = False
            ACredito = False

            ' The seller is reloaded from the code now on the header; a failing query and a query
            ' with no matching row both fall back to the usual seller table.
            Try
                Vendedor = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"), False, True)
            Catch ex As Exception
                Vendedor = Parametros.General.Configuracion.dttVendedorHabitual
            End Try
            If Vendedor Is Nothing OrElse (Vendedor.Rows.Count = 0) Then Vendedor = Parametros.General.Configuracion.dttVendedorHabitual

            CantidadPorDefecto = Parametros.General.Configuracion.intCantidadPorDefecto

            DescripcionMacro = ""
            sIdentificacionTicketFacturado = ""
            Dim nNumeroTabletFacturacion As Integer = 0
            ' A header last used on another till that already carries a document number, and that
            ' is not yet marked as invoiced on a till, gets a label naming that till and ticket,
            ' cut to 30 characters by Mid. With translations "Caja" and "Ticket", till 3 and
            ' ticket 125 give " / Caja: 3 Ticket: 125", which is 22 characters and kept whole.
            If Cabecera.Rows(0).Item("NumeroDeCaja") <> Aplicacion.intNumeroDeCaja AndAlso Cabecera.Rows(0).Item("NumeroDeDocumento") > 0 Then
                If Cabecera.Rows(0).Item("FacturadoEnCaja") Is DBNull.Value OrElse Cabecera.Rows(0).Item("FacturadoEnCaja") = 0 Then
                    sIdentificacionTicketFacturado = Mid(" / " & Aplicacion.CadenaTraducida("frmINI", "Caja", False) & ": " & Cabecera.Rows(0).Item("NumeroDeCaja") & " " & Aplicacion.CadenaTraducida("Generico", "Ticket", False) & ": " & Cabecera.Rows(0).Item("NumeroDeDocumento"), 1, 30)
                    nNumeroTabletFacturacion = Cabecera.Rows(0).Item("NumeroDeCaja")
                End If
            End If

            ' The header is then claimed by this till and set to Situacion 2; both values go into
            ' the UPDATE built next.
            Cabecera.Rows(0).Item("NumeroDeCaja") = Aplicacion.intNumeroDeCaja
            Cabecera.Rows(0).Item("Situacion") = 2

            ' Every column of the in-memory header is written back in one statement. Nulls become
            ' null, except the boolean flags, which become 0; set booleans are written as 1 or 0
            ' through IIf, and text values have apostrophes doubled.
            Dim sSQL As String = "UPDATE TPVVentasEnReposo SET "
            If Cabecera.Rows(0).Item("Capacidad") Is DBNull.Value Then
                sSQL &= "Capacidad=null,"
            Else
                sSQL &= " Capacidad=" & Cabecera.Rows(0).Item("Capacidad") & ","
            End If
            If Cabecera.Rows(0).Item("Situacion") Is DBNull.Value Then
                sSQL &= "Situacion=null,"
            Else
                sSQL &= " Situacion='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("Situacion")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("TipoDeDocumento") Is DBNull.Value Then
                sSQL &= "TipoDeDocumento=null,"
            Else
                sSQL &= " TipoDeDocumento='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("TipoDeDocumento")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("NumeroDeDocumento") Is DBNull.Value Then
                sSQL &= "NumeroDeDocumento=null,"
            Else
                sSQL &= " NumeroDeDocumento=" & Cabecera.Rows(0).Item("NumeroDeDocumento") & ","
            End If
            If Cabecera.Rows(0).Item("Observaciones") Is DBNull.Value Then
                sSQL &= "Observaciones=null,"
            Else
                ' Observaciones is sent as an N'' literal so non-ASCII text keeps its characters.
                sSQL &= " Observaciones=N'" & Replace(Cabecera.Rows(0).Item("Observaciones"), "'", "''") & "',"
            End If

            If Cabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                sSQL &= "CodigoDeCliente=null,"
            Else
                sSQL &= " CodigoDeCliente=" & Cabecera.Rows(0).Item("CodigoDeCliente") & ","
            End If

            If Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido") Is DBNull.Value Then
                sSQL &= "ClienteVentasConImpuestosIncluido=0,"
            Else
                sSQL &= " ClienteVentasConImpuestosIncluido=" & IIf(Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido"), 1, 0) & ","
            End If
            If Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos") Is DBNull.Value Then
                sSQL &= "ClienteRegargoEnImpuestos=0,"
            Else
                sSQL &= " ClienteRegargoEnImpuestos=" & IIf(Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos"), 1, 0) & ","
            End If
            If Cabecera.Rows(0).Item("ClienteExentoDeImpuestos") Is DBNull.Value Then
                sSQL &= "ClienteExentoDeImpuestos=0,"
            Else
                sSQL &= " ClienteExentoDeImpuestos=" & IIf(Cabecera.Rows(0).Item("ClienteExentoDeImpuestos"), 1, 0) & ","
            End If

            If Cabecera.Rows(0).Item("Tarifa") Is DBNull.Value Then
                sSQL &= "Tarifa=null,"
            Else
                sSQL &= " Tarifa='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("Tarifa")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("TarifaImpuestosIncluidos") Is DBNull.Value Then
                sSQL &= "TarifaImpuestosIncluidos=0,"
            Else
                sSQL &= " TarifaImpuestosIncluidos=" & IIf(Cabecera.Rows(0).Item("TarifaImpuestosIncluidos"), 1, 0) & ","
            End If
            If Cabecera.Rows(0).Item("ClienteHabitual") Is DBNull.Value Then
                sSQL &= "ClienteHabitual=null,"
            Else
                sSQL &= " ClienteHabitual=" & Cabecera.Rows(0).Item("ClienteHabitual") & ","
            End If
            If Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") Is DBNull.Value Then
                sSQL &= "CodigoDeVendedorUltimo=null,"
            Else
                sSQL &= " CodigoDeVendedorUltimo=" & Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") & ","
            End If
            If Cabecera.Rows(0).Item("PorDescuentoUltimo") Is DBNull.Value Then
                sSQL &= "PorDescuentoUltimo=null,"
            Else
                ' The local decimal separator is swapped for a point so SQL reads the value as a
                ' number; with "," as separator, 12,5 is sent as 12.5.
                sSQL &= " PorDescuentoUltimo=" & Replace(Cabecera.Rows(0).Item("PorDescuentoUltimo"), Aplicacion.sSeparadorDecimales, ".") & ","
            End If

            If Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") Is DBNull.Value Then
                sSQL &= "TipoDeDocumentoOrigen=null,"
            Else
                sSQL &= " TipoDeDocumentoOrigen='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("TipoDeDocumentoOrigen")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("SerieDocumento") Is DBNull.Value Then
                sSQL &= "SerieDocumento=null,"
            Else
                sSQL &= " SerieDocumento='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("SerieDocumento")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen") Is DBNull.Value Then
                sSQL &= "NumeroDeDocumentoOrigen=null,"
            Else
                sSQL &= " NumeroDeDocumentoOrigen='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("PosicionCinta") Is DBNull.Value Then
                sSQL &= "PosicionCinta=null,"
            Else
                sSQL &= " PosicionCinta=" & Cabecera.Rows(0).Item("PosicionCinta") & ","
            End If
            If Cabecera.Rows(0).Item("FormatoDocumento") Is DBNull.Value Then
                sSQL &= "FormatoDocumento=null,"
            Else
                sSQL &= " FormatoDocumento='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("FormatoDocumento")), "'", "''") & "',"
            End If
            If Cabecera.Rows(0).Item("FechaOperacion") Is DBNull.Value Then
                sSQL &= "FechaOperacion=null,"
            Else
                ' Style 103 makes SQL Server parse the text as day/month/year, so the date's
                ' string form must come in that order.
                sSQL &= " FechaOperacion=CONVERT(Datetime,'" & Cabecera.Rows(0).Item("FechaOperacion") & "',103),"
            End If
            If Cabecera.Rows(0).Item("DocumentoImpreso") Is DBNull.Value Then
                sSQL &= "DocumentoImpreso=0,"
            Else
                sSQL &= " DocumentoImpreso=" & IIf(Cabecera.Rows(0).Item("DocumentoImpreso"), 1, 0) & ","
            End If

            If Cabecera.Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                sSQL &= "NumeroDeCaja=null,"
            Else
                sSQL &= " NumeroDeCaja=" & Cabecera.Rows(0).Item("NumeroDeCaja") & ","
            End If
            ' SeccionID is the last column set, so it carries no trailing comma before the WHERE.
            If Cabecera.Rows(0).Item("SeccionID") Is DBNull.Value Then
                sSQL &= "SeccionID=null"
            Else
                sSQL &= " SeccionID='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("SeccionID")), "'", "''") & "'"
            End If
            ' The row is found by store, table and the section it was read under, since this same
            ' statement may have just changed SeccionID.
            sSQL &= " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & _
                        " AND SeccionID='" & Replace(sSeccionOriginal, "'", "''") & "'"
            VGSQL.ExecuteSQL(sSQL, False, True)

            ' The other till's number is recorded in FacturadoEnCaja in a separate statement keyed
            ' on the header's current section, and any error here is ignored so loading goes on.
            If sIdentificacionTicketFacturado <> "" AndAlso nNumeroTabletFacturacion > 0 Then
                sSQL = "UPDATE TPVVentasEnReposo SET FacturadoEnCaja=" & nNumeroTabletFacturacion
                sSQL &= " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & _
                           " AND SeccionID='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("SeccionId")), "'", "''") & "'"
                Try
                    VGSQL.ExecuteSQL(sSQL, False, True)
                Catch ex As Exception

                End Try
            End If

            Lineas = New DataTable

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox(" Obtener Lineas cabecera")
            End If

            ' The item lines are moved to this till and to the header's section before they
            ' are read, and they are keyed on iMesa, which may have been reselected above.
            VGSQL.ExecuteSQL("UPDATE TPVVentasEnReposoLin SET NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & _
                ", SeccionId='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("SeccionId")), "'", "''") & "'" & _
                " WHERE Mesa=" & iMesa & " AND NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND SeccionId='" & Replace(sSeccionOriginal, "'", "''") & "'", False, True)
            ' Lines are read after the move, so this filter uses the header's current section
            ' rather than the original one.
            Lineas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & iMesa & " AND NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND SeccionId='" & Replace(Convert.ToString(Cabecera.Rows(0).Item("SeccionId")), "'", "''") & "'", False, True)
            ' With auto-increment off, rows can be added to the table with Contador values set by
            ' the code instead of generated by the DataTable.
            Lineas.Columns("Contador").AutoIncrement = False
            ' These columns exist only in memory and start null on every loaded line; Almacen is
            ' added only when warehouses are kept per line.
            Lineas.Columns.Add("Promocion", GetType(System.String))
            Lineas.Columns.Add("CodigoPromocion", GetType(System.String))
            Lineas.Columns.Add("ImportePVP", GetType(System.Double))
            Lineas.Columns.Add("CBPLU", GetType(System.String))
            If Parametros.General.Configuracion.blnAlmacenPorLinea Then
                Lineas.Columns.Add("Almacen", GetType(System.String))
            End If

            ' A line whose observations contain "#" carries a code after it, so "Sin sal#8412345"
            ' gives CBPLU "8412345" and observations "Sin sal". CBPLU is set first because
            ' Observaciones is overwritten next, and only the first "#" splits the text.
            For Each Row As DataRow In Lineas.Rows
                If Row.Item("Observaciones") IsNot DBNull.Value AndAlso (InStr(Row.Item("Observaciones"), "#") > 0) Then
                    Row.Item("CBPLU") = Mid(Row.Item("Observaciones"), InStr(Row.Item("Observaciones"), "#") + 1)
                    Row.Item("Observaciones") = Mid(Row.Item("Observaciones"), 1, InStr(Row.Item("Observaciones"), "#") - 1)
                End If
            Next

            ' Sale total and change amounts start at zero for the reopened table.
            ImporteTotalVenta = 0
            ImporteCambio = 0
            ImporteCambioVales = 0

            'Obtenemos los impuestos
            Impuestos = New DataTable 'Partimos de unos impuestos vacios
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox(" Obtener impuestos cabecera")
            End If
            ' Tax rates come ordered by surcharge, then by rate, both descending. The two empty
            ' text columns are made writable so each row can get labels such as "(21%)", and its
            ' four amount columns are set to 0 as starting accumulators.
            Impuestos = VGSQL.ExecuteSQL2DT("SELECT Tipo, Valor, RecargoEquivalencia, '' AS DescripcionImpuesto, '' AS DescripcionRecargo FROM IVAEmpresa ORDER BY RecargoEquivalencia DESC, Valor DESC", False, True)
            With Impuestos
                .Columns("DescripcionImpuesto").ReadOnly = False
                .Columns("DescripcionRecargo").ReadOnly = False
                .Columns.Add("ImporteBase", GetType(System.Double))
                .Columns.Add("ImporteImpuestos", GetType(System.Double))
                .Columns.Add("ImporteRecargoImpuestos", GetType(System.Double))
                .Columns.Add("ImporteVenta", GetType(System.Double))
                For i = 0 To .Rows.Count - 1
                    .Rows.Item(i).Item("DescripcionImpuesto") = "(" & .Rows.Item(i).Item("Valor") & "%)"
                    .Rows.Item(i).Item("DescripcionRecargo") = "(" & .Rows.Item(i).Item("RecargoEquivalencia") & "%)"
                    .Rows.Item(i).Item("ImporteBase") = 0
                    .Rows.Item(i).Item("ImporteImpuestos") = 0
                    .Rows.Item(i).Item("ImporteRecargoImpuestos") = 0
                    .Rows.Item(i).Item("ImporteVenta") = 0
                Next
            End With

            'Obtenemos los IMPORTES DE PAGO
            ImportesDePago = New DataTable
            ' Payments start as a table with columns only and no rows.
            With ImportesDePago
                .Columns.Add("FormaDePago", GetType(System.String))
                .Columns.Add("DocumentoDePago", GetType(System.String))
                .Columns.Add("Importe", GetType(System.Double))
                .Columns.Add("ImporteDivisaOrigen", GetType(System.Double))
                .Columns.Add("ImporteNuevo", GetType(System.Double))
                .Columns.Add("ImporteDivOrigenNuevo", GetType(System.Double))
            End With

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox(" Inicializar promociones cabecera")
            End If
            ' Promotions are initialised before being loaded onto the lines, which by now hold the
            ' Promocion and CodigoPromocion columns added above.
            InicializarPromociones()
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox(" Cargar promociones cabecera")
            End If
            CargarPromocionesEnLineas()
        Catch ex As Exception
            ' Any exception during loading ends here with a message, leaving fields as they were
            ' set up to the failing step.
            MsgBox("error creando mesa cabecera: " & ex.Message)
        End Try
    End Sub
End Class
