' Hands out the next document numbers for the current store and till: ticket numbers from the
' Cajas row, invoice numbers per series from SeriesDocumentos (through the web service or direct
' SQL), and receipt numbers from the Empresa row. It also checks whether the current sale's ticket
' number is already in DiarioCaja. The ticket and invoice routines read the stored last number,
' raise it in the returned row, and write it back only when pre-printing. The receipt routine
' always writes it back. The sale header in Venta.Cabecera is shared state read by these routines
' and by ImprimirVale, which builds a "Vale" DataSet, saves it as XML and renders it as a ticket
' or as a report.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Entidades
Imports CynoRex.TPV.Net.Helpers.DAL.Tablas

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace Helpers.DAL

    Partial Public Class Rutinas

#Region " Funciones "

#Region " Funciones de Datos "


        ''' <summary>
        ''' Returns True when DiarioCaja already has a row with the header's NumeroDeDocumento for
        ''' this store and till. Venta.Cabecera must hold at least one row.
        ''' </summary>
        Public Shared Function NumeracionRepetida() As Boolean

            Dim strSql As String = "SELECT * FROM DiarioCaja WHERE Ticket=" & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & " AND Tienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja
            Dim Tabla As DataTable = VGSQL.ExecuteSQL2DT(strSql, False, True)

            ' A Nothing table from the query is treated the same as an empty result, so it counts
            ' as not repeated.
            If Not Tabla Is Nothing AndAlso Tabla.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Devuelve el Siguiente Numero de Ticket en esa Caja
        ''' </summary>
        ''' <param name="Transaccion">Si la obtencion del Nuevo Numero esta encapsulada en una transaccion</param>
        Public Shared Function NuevoNumeroDeTicket(ByRef sSerieDocumento As String, Optional ByVal EsPreImpresion As Boolean = False, Optional ByVal Transaccion As SqlClient.SqlTransaction = Nothing) As DataTable

            '--- Obtenemos el ID de la Caja
            Dim Tabla As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)

            ' The increment happens only on the in-memory Cajas row, which is assumed to exist. A
            ' NULL counter gives 1, and a stored 57 gives 58.
            If Tabla.Rows(0)("NumeroDeTicketCliente") Is DBNull.Value Then
                Tabla.Rows(0)("NumeroDeTicketCliente") = 1
            Else
                '--- obtenemos el siguiente
                Tabla.Rows(0)("NumeroDeTicketCliente") += 1
            End If

            ' Only pre-printing stores the new counter. Otherwise the database keeps the old
            ' value, so two calls without pre-printing return the same number.
            If EsPreImpresion Then
                Dim sSQL As String = "UPDATE Cajas SET NumeroDeTicketCliente=" & Tabla.Rows(0)("NumeroDeTicketCliente")
                sSQL &= " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If

            ' The series comes back through ByRef. An empty series falls back to the store's
            ' Serie. For a sale whose origin is an order ("PC"), the store's Serie also replaces
            ' any passed series unless blnHeredarSeriePedido is set.
            If sSerieDocumento = "" Then sSerieDocumento = Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")
            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                If Not Parametros.Impresion.Ticket.blnHeredarSeriePedido Then
                    sSerieDocumento = Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")
                End If
            End If

            ' Callers read the new number from the NumeroDeTicketCliente column of the returned
            ' Cajas table.
            Return Tabla

        End Function

        ''' <summary>
        ''' Devuelve el Siguiente Numero de factura en esa tienda
        ''' </summary>
        ''' <param name="Transaccion">Si la obtencion del Nuevo Numero esta encapsulada en una transaccion</param>
        Public Shared Function NuevoNumeroDeFactura(ByRef SerieDocumento As String, Optional ByVal EsPreImpresion As Boolean = False, Optional ByVal Transaccion As SqlClient.SqlTransaction = Nothing) As DataTable

            ' Any exception is logged with Informacion severity and Nothing is returned, so
            ' callers must test the result before using it.
            Try

                '--- Obtenemos los datos de la enumeración de facturas de la tienda
                Dim strSQL, strSerieDocumento As String
                ' An empty series uses the store's SerieFacturas. Otherwise, the order's own Serie
                ' is used only when the origin is "PC", an order header is loaded and
                ' blnHeredarSeriePedido is on. In every other case the passed series is kept.
                If SerieDocumento = "" Then
                    strSerieDocumento = Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas")
                Else
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                        If Not Venta.CabeceraPed Is Nothing Then
                            If Parametros.Impresion.Ticket.blnHeredarSeriePedido Then
                                strSerieDocumento = Venta.CabeceraPed.Rows(0)("Serie")
                            Else
                                strSerieDocumento = SerieDocumento
                            End If
                        Else
                            strSerieDocumento = SerieDocumento
                        End If
                    Else
                        strSerieDocumento = SerieDocumento
                    End If
                End If
                ' Quotes are doubled before the series is embedded in the SQL literal. The same
                ' SELECT text is reused for the web service query.
                Dim strSerieSQL As String = Replace(strSerieDocumento, "'", "''")
                strSQL = "SELECT * FROM SeriesDocumentos WHERE Serie='{0}'"
                strSQL = String.Format(strSQL, strSerieSQL)
                ' Tabla always comes from the local database, even on the web service path. Its
                ' first row is where the new number is placed and what is returned.
                Dim Tabla As DataTable = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                Dim TablaLocal As DataTable
                ' The central path is taken only when both blnUtilizarWS and the store's
                ' OnlineFacturasAlbaranes flag are true.
                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes")) = True Then
                    '--- VERSION WebService
                    TablaLocal = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0)
                    ' If the series is missing in central, the user is shown a message and Nothing
                    ' is returned, and SerieDocumento is left unchanged.
                    If TablaLocal Is Nothing OrElse TablaLocal.Rows.Count = 0 Then
                        MsgBox("Serie: " & strSerieDocumento & " no existe en central")
                        Return Nothing
                    Else
                        ' The central counter is the base. A Nothing or NULL value starts at 1,
                        ' and central 40 puts 41 into the local row.
                        If TablaLocal.Rows(0)("UltimaFacturaClienteAñoActual") Is Nothing OrElse TablaLocal.Rows(0)("UltimaFacturaClienteAñoActual") Is DBNull.Value Then
                            Tabla.Rows(0)("UltimaFacturaClienteAñoActual") = 1
                        Else
                            '--- obtenemos el siguiente
                            Tabla.Rows(0)("UltimaFacturaClienteAñoActual") = TablaLocal.Rows(0)("UltimaFacturaClienteAñoActual") + 1
                        End If
                        ' The candidate number is skipped forward while FacturasClientes already
                        ' has that number, series and current year. For example, candidate 41 with
                        ' 41 and 42 taken ends at 43.
                        strSQL = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                        strSQL = String.Format(strSQL, Tabla.Rows(0)("UltimaFacturaClienteAñoActual"), strSerieSQL, Now.Year)
                        Dim DTFactura As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0)
                        ' Each fetched central table passes through AdjustDSTimeZone before its
                        ' row count is tested.
                        AdjustDSTimeZone(DTFactura)
                        Do While Not DTFactura Is Nothing AndAlso DTFactura.Rows.Count > 0
                            Tabla.Rows(0)("UltimaFacturaClienteAñoActual") += 1
                            strSQL = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                            strSQL = String.Format(strSQL, Tabla.Rows(0)("UltimaFacturaClienteAñoActual"), strSerieSQL, Now.Year)
                            DTFactura = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0)
                            AdjustDSTimeZone(DTFactura)
                        Loop
                        ' Only pre-printing writes the final number back to central
                        ' SeriesDocumentos.
                        If EsPreImpresion Then
                            strSQL = "UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual={0} WHERE Serie='{1}'"
                            strSQL = String.Format(strSQL, Tabla.Rows(0)("UltimaFacturaClienteAñoActual"), strSerieSQL)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strSQL)
                        End If
                    End If
                Else
                    '--- VERSION SQL Directo
                    If Tabla.Rows(0)("UltimaFacturaClienteAñoActual") Is DBNull.Value Then
                        ' Same rule on the local row: a NULL counter gives 1, otherwise the stored
                        ' value plus one.
                        Tabla.Rows(0)("UltimaFacturaClienteAñoActual") = 1
                    Else
                        '--- obtenemos el siguiente
                        Tabla.Rows(0)("UltimaFacturaClienteAñoActual") += 1
                    End If
                    ' This is the same skip-forward probe against the local database. The year
                    ' comes from the local clock, so a number used only in an earlier year is not
                    ' skipped.
                    strSQL = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                    strSQL = String.Format(strSQL, Tabla.Rows(0)("UltimaFacturaClienteAñoActual"), strSerieSQL, Now.Year)
                    Dim DTFactura As DataTable = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                    Do While Not DTFactura Is Nothing AndAlso DTFactura.Rows.Count > 0
                        Tabla.Rows(0)("UltimaFacturaClienteAñoActual") += 1
                        strSQL = "SELECT * FROM FacturasClientes WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                        strSQL = String.Format(strSQL, Tabla.Rows(0)("UltimaFacturaClienteAñoActual"), strSerieSQL, Now.Year)
                        DTFactura = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                    Loop
                    ' Only pre-printing writes the number back to the local SeriesDocumentos.
                    If EsPreImpresion Then
                        strSQL = "UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual={0} WHERE Serie='{1}'"
                        strSQL = String.Format(strSQL, Tabla.Rows(0)("UltimaFacturaClienteAñoActual"), strSerieSQL)
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    End If
                End If

                ' The series actually used is handed back only on success.
                SerieDocumento = strSerieDocumento
                Return Tabla
            Catch ex As Exception
                Aplicacion.ErrorHandler("Error obteniendo NuevoNumerofactura " & ex.Message, Aplicacion.SeveridadError.Informacion)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Devuelve el Siguiente Recibo en esa Tienda
        ''' </summary>
        Public Shared Function NuevoNumeroRecibo() As Integer

            ' The stored last receipt number is read (NULL counts as 0) and raised by one into the
            ' cached Empresa row. NULL gives 1, and 12 gives 13.
            Parametros.General.Empresa.dttEmpresa.Rows(0)("UltimoNumeroReciboCliente") = Convert.ToInt32(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN UltimoNumeroReciboCliente IS NULL THEN 0 ELSE UltimoNumeroReciboCliente END FROM Empresa WHERE NumeroDeEmpresa=" & Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa"), True)) + 1
            ' The new receipt number is saved, so the next call returns the one after it.
            VGSQL.ExecuteSQL("UPDATE Empresa SET UltimoNumeroReciboCliente=" & Parametros.General.Empresa.dttEmpresa.Rows(0)("UltimoNumeroReciboCliente") & " WHERE NumeroDeEmpresa=" & Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa"), False, True)

            ' The value is returned from the cached row, converted implicitly to Integer.
            Return Parametros.General.Empresa.dttEmpresa.Rows(0)("UltimoNumeroReciboCliente")

        End Function

#End Region

#End Region

#Region " Funcion de Impresión "

#Region " Vale "


        '*********************************************************************************
        'Imprimir un Pase Vale
        '*********************************************************************************
        Public Shared Sub ImprimirVale(ByVal ImprimirAPeriferico As Boolean, ByVal dttVale As DataTable, Optional ByVal dttRecibosTarjetaRegalo As DataTable = Nothing)

            ' Builds the voucher DataSet and then, depending on the Vale settings, renders it in
            ' ticket format or as a report.
            Dim drwNuevaFila As DataRow
            Dim dstVale As New DataSet("Vale")

            '-------------------------------------------
            '--- TABLA PRINCIPAL  "General"
            '-------------------------------------------
            Dim DataTable_1 As New DataTable
            ' The "General" table holds one row with the voucher's own fields, alongside the
            ' company, store, till, seller and customer tables.
            With DataTable_1

                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("PosicionCinta", GetType(Long))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("ImporteValeDivisaOrigen", GetType(Double))
                .Columns.Add("ImporteValeDivisaOrigen1", GetType(Double))
                .Columns.Add("NumeroTicket", GetType(Long))
                .Columns.Add("NumeroRecibo", GetType(Long))
                .Columns.Add("TarjetaRegalo", GetType(String))

            End With

            '--- datos del Recibo 
            drwNuevaFila = DataTable_1.NewRow()

            ' Starts empty so the loop can tell the first card from later ones. Cards X and Y
            ' become "X, Y", and no receipts leaves "".
            drwNuevaFila("TarjetaRegalo") = ""
            If Not dttRecibosTarjetaRegalo Is Nothing AndAlso dttRecibosTarjetaRegalo.Rows.Count > 0 Then
                For i As Integer = 0 To dttRecibosTarjetaRegalo.Rows.Count - 1
                    drwNuevaFila("TarjetaRegalo") &= IIf(drwNuevaFila("TarjetaRegalo") = "", dttRecibosTarjetaRegalo.Rows(i)("Tarjeta"), ", " & dttRecibosTarjetaRegalo.Rows(i)("Tarjeta"))
                Next
            End If

            ' If the header has no document type, the current time is used. Otherwise the header's
            ' FechaOperacion is used.
            If Venta.Cabecera.Rows(0)("TipoDeDocumento") = "" Then

                drwNuevaFila("FechaHoraOperacion") = Format(Now, "dd/MM/yyyy HH:mm:ss")
                drwNuevaFila("FechaOperacion") = Format(Now, "dd/MM/yyyy")
                ' The time string keeps a leading space, matching the format literal.
                drwNuevaFila("HoraOperacion") = Format(Now, " HH:mm:ss")

            Else

                drwNuevaFila("FechaHoraOperacion") = Format(Venta.Cabecera.Rows(0)("FechaOperacion"), "dd/MM/yyyy HH:mm:ss")
                drwNuevaFila("FechaOperacion") = Format(Venta.Cabecera.Rows(0)("FechaOperacion"), "dd/MM/yyyy")
                drwNuevaFila("HoraOperacion") = Format(Venta.Cabecera.Rows(0)("FechaOperacion"), " HH:mm:ss")

            End If

            drwNuevaFila("PosicionCinta") = Venta.Cabecera.Rows(0)("PosicionCinta")
            ' Amounts are printed with their sign flipped, so a stored -15.5 shows as 15.5.
            drwNuevaFila("ImporteValeDivisaOrigen") = -1 * dttVale.Rows(0)("Importe1")
            drwNuevaFila("ImporteValeDivisaOrigen1") = -1 * dttVale.Rows(0)("Importe2")
            drwNuevaFila("NumeroTicket") = dttVale.Rows(0)("NumeroDocumento")
            drwNuevaFila("NumeroRecibo") = dttVale.Rows(0)("NumeroRecibo")

            DataTable_1.Rows.Add(drwNuevaFila)
            DataTable_1.TableName = "General"

            dstVale.Tables.Add(DataTable_1)

            dstVale.Tables.Add(Tablas.Empresa())
            dstVale.Tables.Add(Tablas.Tienda(0))
            ' The NombrePais column is added only when the store has a country. A NULL country
            ' name becomes an empty string.
            If Tablas.Tienda(0).Rows(0)("Pais") Is DBNull.Value = False Then
                dstVale.Tables("Tienda").Columns.Add("NombrePais", GetType(System.String))
                dstVale.Tables("Tienda").Rows(0)("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(CStr(Tablas.Tienda(0).Rows(0)("Pais")), "'", "''") & "'", True)
            End If
            dstVale.Tables.Add(Tablas.Caja(0, 0))
            dstVale.Tables.Add(Tablas.Vendedor(Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")))
            dstVale.Tables.Add(Tablas.Cliente(dttVale.Rows(0)("CodigoDeCliente")))

            ' Rutinas.Traducir runs over the whole DataSet before it is saved or rendered.
            Rutinas.Traducir(dstVale)
            ' Vale.xml with its schema is rewritten on every call, even when printing is turned
            ' off.
            dstVale.WriteXml(Aplicacion.strDirectorioDatos & "Vale.xml", XmlWriteMode.WriteSchema)

            If Parametros.Impresion.Vale.blnImprimir Then
                ' In ticket format, every generated voucher is appended to the control tape file.
                ' It is sent to the device only when ImprimirAPeriferico is set and the peripheral
                ' is Activo.
                If Parametros.Impresion.Vale.blnFormatoTicket Then
                    '--- Documento con Formato de Ticket
                    Dim DocumentoTicket As New DocumentoTicket(Parametros.Impresion.Vale.strFicheroDocumento)
                    DocumentoTicket.Generar(dstVale)
                    Dim ArrayTicket As ArrayList = DocumentoTicket.ArrayTicket
                    CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, ArrayTicket)
                    If ImprimirAPeriferico And Parametros.Impresion.Vale.dttTPVPeriferico.Rows(0)("Activo") Then
                        DocumentoTicket.Imprimir(Parametros.Impresion.Vale.intNumeroDeCopias, Parametros.Impresion.Vale.dttTPVPeriferico)
                    End If
                Else
                    '--- Documento con Formato de Informe
                    Dim DocumentoInforme As New DocumentoInforme(Parametros.Impresion.Vale.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Vale.dttTPVPeriferico)
                    ' In report format, export and printing happen only if Generar returns True.
                    DocumentoInforme.ActivarFormulasInforme()

                    If DocumentoInforme.Generar(dstVale) Then
                        '--- Exportamos el Documento Informe
                        If Parametros.Impresion.Ticket.blnGuardarInformesImpresos Then
                            ' The export flag is taken from the Ticket settings. The name is T,
                            ' store, C, till, tape position, then _file name_document number; for
                            ' example store 2, till 1, position 5, name Vale and document 300 give
                            ' T2C15_Vale_300.rpt.
                            Dim strNombreFichero As String = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & Venta.Cabecera.Rows(0)("PosicionCinta") & "_" & Parametros.Impresion.Vale.strFicheroDocumentoImpreso & "_" & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ".rpt"
                            strNombreFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strNombreFichero
                            DocumentoInforme.ExportToRPT(strNombreFichero)
                        End If
                        '--- Imprimir el Documento
                        If ImprimirAPeriferico And Parametros.Impresion.Vale.dttTPVPeriferico.Rows(0)("Activo") Then
                            ' Prints with the copy count from the Vale settings, on the peripheral
                            ' that was given when the report was constructed.
                            DocumentoInforme.Imprimir(Parametros.Impresion.Vale.intNumeroDeCopias)
                        End If
                    End If

                End If
            End If

        End Sub

#End Region

#End Region

    End Class

End Namespace
