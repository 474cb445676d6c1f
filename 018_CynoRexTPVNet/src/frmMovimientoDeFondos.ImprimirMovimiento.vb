' Builds the printable data for the Cobro, Pago, SalidaDeFondos or AlbaranCliente movement entered
' in this form and sends it to a ticket or report layout. A single method, Imprimir, assembles a
' DataSet of named tables from the form's fields, the shop, till, customer and seller data and the
' card-gateway state. It then branches on TipoMovimientoDeFondos. Each branch runs Traducir,
' writes the DataSet as XML to the data directory, and generates, saves, prints or previews the
' document according to that type's Parametros.Impresion settings. The delivery-note branch also
' adds document, tax and shipping tables, may switch to a series-specific layout and can go on to
' print labels; the payment branch can print issued vouchers afterwards. The delivery-note layout
' names in Parametros are shared state, which the method captures first and restores in its
' Finally block.
Imports System.IO
Imports CynoRex.DAL
Imports CynoRex.Utilidades
Imports CynoRex.TPV.Net.Libreria
Imports CynoRex.Formularios
Imports CynoRex.BaseBD
Imports CynoRex.UserControls
Imports CynoRex.Constantes

Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports DevExpress.XtraBars

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Miembros "

#Region " Imprimir "

    ''' <summary>
    ''' Builds one DataSet for the movement recorded in this form and renders it with the layout
    ''' configured for its TipoMovimientoDeFondos. It reads form state (lngPosicionCinta,
    ''' dblImporteTotal, txtIdConcepto, txtDescripcion, dttCliente, dttImportesMovimiento and, for
    ''' delivery notes, iAño, sSerie and iNumero) and global state in Aplicacion, Venta and
    ''' Parametros, so all of these must be filled before it is called. Any exception is logged and
    ''' shown to the user instead of being raised to the caller.
    ''' </summary>
    Private Sub Imprimir()
        ' The delivery-note layouts are shared settings; a series suffix changes them only for
        ' this print.
        Dim strFicheroValorado As String = Parametros.Impresion.AlbaranCliente.strFicheroDocumentoValorado
        Dim strFicheroNoValorado As String = Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado
        Try
            Dim strFichero As String

            Dim dttGeneral As DataTable
            Dim dtrGeneral As DataRow
            Dim dttsMovimientoFondos As DataSet
            Dim dttsDetalle As New DataTable

            Dim strSiglasTipoMovimiento As String = ""
            Dim ahora As Date
            ' One timestamp feeds all three date fields below, so the combined, date-only and
            ' time-only values always agree.
            ahora = Aplicacion.ObtenerFecha(True)

            '--------------------------------------------------------------------
            'RELLENAMOS LAS SIGLAS Y LOS PARAMETROS DE IMPRESION
            Select Case TipoMovimientoDeFondos
                ' Each movement type maps to two letters that end up in the DataSet name, so Cobro
                ' gives "MovimientoFondosCO", which WriteXml uses as the root element. A type not
                ' listed leaves the letters empty, so the name is just "MovimientoFondos" and the
                ' later CO and AC checks do not match.
                Case Constantes.TipoMovimientoDeFondos.Cobro
                    strSiglasTipoMovimiento = "CO"
                Case Constantes.TipoMovimientoDeFondos.Pago
                    strSiglasTipoMovimiento = "PA"
                Case Constantes.TipoMovimientoDeFondos.SalidaDeFondos
                    strSiglasTipoMovimiento = "SF"
                Case Constantes.TipoMovimientoDeFondos.AlbaranCliente
                    strSiglasTipoMovimiento = "AC"
            End Select

            'CREAMOS EL DATASET
            dttsMovimientoFondos = New DataSet("MovimientoFondos" & strSiglasTipoMovimiento)

            'RELLENAMOS UNA COLUMNA GENERAL DE ENTERO
            dttGeneral = New DataTable
            ' General holds a single row describing the movement itself. Layouts find it through
            ' the table name "General", which is set further down.
            With dttGeneral
                .Columns.Add("PosicionCinta", GetType(Long))
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("IdConcepto", GetType(String))
                .Columns.Add("Concepto", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("ImporteTotal", GetType(Double))
                .Columns.Add("ImporteTotalDivisa1", GetType(Double))
                .Columns.Add("CB", GetType(String))
            End With

            ' The row is filled before it is added, so it enters the table complete. CB is left as
            ' DBNull unless the movement is a Cobro or a Pago.
            dtrGeneral = dttGeneral.NewRow

            ' Dates are stored as preformatted strings rather than Date values, so the layout
            ' shows them exactly as formatted here, day first.
            dtrGeneral("FechaHoraOperacion") = Format(ahora, "dd/MM/yyyy HH:mm:ss")
            dtrGeneral("FechaOperacion") = Format(ahora, "dd/MM/yyyy")
            ' The format string starts with a space, so a time of 14:05:09 is stored as "
            ' 14:05:09".
            dtrGeneral("HoraOperacion") = Format(ahora, " HH:mm:ss")
            dtrGeneral("PosicionCinta") = lngPosicionCinta
            dtrGeneral("ImporteTotal") = dblImporteTotal
            ' The second amount converts the total into the second currency by multiplying it by
            ' the factor from strDivisa to strDivisa1; for example, a factor of 2 turns a total of
            ' 10 into 20.
            dtrGeneral("ImporteTotalDivisa1") = dblImporteTotal * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)

            ' EditValue is used as a 1-based position in dttConceptos, so a value of 3 reads row
            ' index 2. The concept code and its description therefore come from the same row. A
            ' value outside 1 to Rows.Count throws, and the exception ends in the Catch.
            dtrGeneral("IdConcepto") = dttConceptos.Rows(txtIdConcepto.EditValue - 1).Item("IdConcepto")
            dtrGeneral("Concepto") = dttConceptos.Rows(txtIdConcepto.EditValue - 1).Item("Descripcion")

            ' Round brackets in the free text become angle brackets before printing, so "Pago
            ' (caja)" is printed as "Pago <caja>".
            dtrGeneral("Descripcion") = Replace(Replace(txtDescripcion.Text, "(", "<"), ")", ">")

            ' Only collections and payments get a barcode, built from the TPV document type, the
            ' till number and the tape position. IIf evaluates both of its branches, which has no
            ' side effect here because both are constants.
            If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro _
                OrElse TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago Then

                dtrGeneral("CB") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.GenerarCodigoBarrasTPV( _
                                            IIf(TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro, _
                                                TipoDocumento.TPVCobro, _
                                                TipoDocumento.TPVPago), _
                                            Aplicacion.intNumeroDeCaja, _
                                            lngPosicionCinta)
            End If

            ' The row and the table name are set before the table joins the DataSet. The name is
            ' what lets later code and the layouts find the table as Tables("General").
            dttGeneral.Rows.Add(dtrGeneral)
            dttGeneral.TableName = "General"
            dttsMovimientoFondos.Tables.Add(dttGeneral)

            ' Company, shop and till data come from helper tables; Tienda and Caja are called with
            ' the zero arguments as they stand.
            dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa())
            dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))

            ' The country name is added only when the shop row has a Pais value, so a layout may
            ' find the Tienda table without a NombrePais column. The country code has its single
            ' quotes doubled before it goes into the SQL text, and the CASE turns a null name into
            ' an empty string.
            If CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0).Rows(0)("Pais") IsNot DBNull.Value Then
                dttsMovimientoFondos.Tables("Tienda").Columns.Add("NombrePais", GetType(String))
                dttsMovimientoFondos.Tables("Tienda").Rows(0)("NombrePais") = _
                    VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises " & _
                                           "WHERE Pais='" & Replace(CStr(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0).Rows(0)("Pais")), "'", "''") & "'", True)
            End If


            dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))


            ' Only CO and AC movements print the form's own customer. When that customer is the
            ' configured habitual customer, or the movement is a payment or a fund outflow,
            ' Cliente is built with -1 instead of a real code. The comparison reads the first row
            ' of both tables, so both must have one.
            If strSiglasTipoMovimiento = "CO" OrElse strSiglasTipoMovimiento = "AC" Then
                If Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") = dttCliente.Rows(0)("CodigoDeCliente") Then
                    dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(-1))
                Else
                    dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(dttCliente.Rows(0)("CodigoDeCliente")))
                End If
            Else
                dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(-1))
            End If

            ' The seller printed is the one in the first row of Venta.Vendedor, so that table must
            ' hold at least one row.
            dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0)("Vendedor")))

            ' dttImportesMovimiento is renamed and added directly rather than copied. A DataTable
            ' can belong to only one DataSet, so Tables.Add throws if the table still belongs to
            ' another one, and that exception ends in the Catch.
            dttImportesMovimiento.TableName = "Importes"
            dttsMovimientoFondos.Tables.Add(dttImportesMovimiento)

            'DATOS DE PASARELA PAGO
            With dttsDetalle
                ' PasarelaPago always gets exactly one row, and every column in it is a string.
                ' The layouts read card-gateway details from this row whether or not a gateway was
                ' used.
                .Columns.Add("TCOD", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("Autorizacion", GetType(String))
                .Columns.Add("Operacion", GetType(String))
                .Columns.Add("RespuestaHost", GetType(String))
                .Columns.Add("Tarjeta", GetType(String))
                .Columns.Add("Caducidad", GetType(String))
                .Columns.Add("NComercio", GetType(String))
                .Columns.Add("ModoAutorizacion", GetType(String))
                .Columns.Add("ModoEntrada", GetType(String))
                .Columns.Add("PedirFirma", GetType(String))
                .Columns.Add("TipoPasarela", GetType(String))
            End With

            ' dtrGeneral is reused for the gateway row. The General row already sits in its own
            ' table, so pointing the variable at a new row leaves that row untouched.
            dtrGeneral = dttsDetalle.NewRow

            ' blnCobradoConPasarelaPago is a global flag in Aplicacion. It is read here and again
            ' in the Cobro and Pago branches to count copies.
            If Aplicacion.blnCobradoConPasarelaPago Then

                ' The gateway name stored for the shop decides which fields are copied, and every
                ' case reads them from the PayLINK class. A name that matches no case leaves every
                ' column of the row as DBNull.
                Select Case Aplicacion.dttTienda.Rows(0)("PasarelaPago")
                    ' Plain PayLINK copies the expiry date and leaves the gateway type and both
                    ' mode fields empty. It always asks for a signature with "S".
                    Case "PayLINK"

                        dtrGeneral("TCOD") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TCOD
                        dtrGeneral("FechaOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Fecha
                        dtrGeneral("HoraOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Hora
                        dtrGeneral("Autorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NAutorizacion
                        dtrGeneral("Operacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NOperacion
                        dtrGeneral("RespuestaHost") = CynoRex.TPV.Net.PasarelaPago.PayLINK.RespuestaHost
                        dtrGeneral("Tarjeta") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TarjetaOculto
                        dtrGeneral("Caducidad") = CynoRex.TPV.Net.PasarelaPago.PayLINK.FechaCaducidad
                        dtrGeneral("NComercio") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NComercio

                        dtrGeneral("TipoPasarela") = ""
                        dtrGeneral("ModoAutorizacion") = ""
                        dtrGeneral("ModoEntrada") = ""
                        dtrGeneral("PedirFirma") = "S"

                        'PAGO EMV CON PAYLINK

                    Case "PayLINK EMV", "ConexFlow"

                        ' The EMV and ConexFlow case blanks the expiry date and takes the
                        ' authorisation mode, entry mode and signature flag from the gateway. It
                        ' tags the row as "EMV".
                        dtrGeneral("TCOD") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TCOD
                        dtrGeneral("FechaOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Fecha
                        dtrGeneral("HoraOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Hora
                        dtrGeneral("Autorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NAutorizacion
                        dtrGeneral("Operacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NOperacion
                        dtrGeneral("RespuestaHost") = CynoRex.TPV.Net.PasarelaPago.PayLINK.RespuestaHost
                        dtrGeneral("Tarjeta") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TarjetaOculto
                        dtrGeneral("Caducidad") = ""
                        dtrGeneral("NComercio") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NComercio
                        dtrGeneral("ModoAutorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.ModoAutorizacion
                        dtrGeneral("ModoEntrada") = CynoRex.TPV.Net.PasarelaPago.PayLINK.ModoEntrada
                        dtrGeneral("PedirFirma") = CynoRex.TPV.Net.PasarelaPago.PayLINK.PedirFirma

                        dtrGeneral("TipoPasarela") = "EMV"

                    Case "Sipec"

                        ' Sipec copies every field, including the expiry date, and tags the row
                        ' "Sipec".
                        dtrGeneral("TCOD") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TCOD
                        dtrGeneral("FechaOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Fecha
                        dtrGeneral("HoraOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Hora
                        dtrGeneral("Autorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NAutorizacion
                        dtrGeneral("Operacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NOperacion
                        dtrGeneral("RespuestaHost") = CynoRex.TPV.Net.PasarelaPago.PayLINK.RespuestaHost
                        dtrGeneral("Tarjeta") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TarjetaOculto
                        dtrGeneral("Caducidad") = CynoRex.TPV.Net.PasarelaPago.PayLINK.FechaCaducidad
                        dtrGeneral("NComercio") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NComercio
                        dtrGeneral("ModoAutorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.ModoAutorizacion
                        dtrGeneral("ModoEntrada") = CynoRex.TPV.Net.PasarelaPago.PayLINK.ModoEntrada
                        dtrGeneral("PedirFirma") = CynoRex.TPV.Net.PasarelaPago.PayLINK.PedirFirma

                        dtrGeneral("TipoPasarela") = "Sipec"

                    Case "Sipay Plus"

                        ' Sipay Plus blanks the host response and the expiry date, keeps every
                        ' other field and tags the row "Sipay Plus".
                        dtrGeneral("TCOD") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TCOD
                        dtrGeneral("FechaOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Fecha
                        dtrGeneral("HoraOperacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.Hora
                        dtrGeneral("Autorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NAutorizacion
                        dtrGeneral("Operacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NOperacion
                        dtrGeneral("RespuestaHost") = ""
                        dtrGeneral("Tarjeta") = CynoRex.TPV.Net.PasarelaPago.PayLINK.TarjetaOculto
                        dtrGeneral("Caducidad") = ""
                        dtrGeneral("NComercio") = CynoRex.TPV.Net.PasarelaPago.PayLINK.NComercio
                        dtrGeneral("ModoAutorizacion") = CynoRex.TPV.Net.PasarelaPago.PayLINK.ModoAutorizacion
                        dtrGeneral("ModoEntrada") = CynoRex.TPV.Net.PasarelaPago.PayLINK.ModoEntrada
                        dtrGeneral("PedirFirma") = CynoRex.TPV.Net.PasarelaPago.PayLINK.PedirFirma


                        dtrGeneral("TipoPasarela") = "Sipay Plus"
                End Select

            Else
                ' Without a gateway every field is an empty string, so the layouts see blanks
                ' rather than nulls.
                dtrGeneral("TCOD") = ""
                dtrGeneral("FechaOperacion") = ""
                dtrGeneral("HoraOperacion") = ""
                dtrGeneral("Autorizacion") = ""
                dtrGeneral("Operacion") = ""
                dtrGeneral("RespuestaHost") = ""
                dtrGeneral("Tarjeta") = ""
                dtrGeneral("Caducidad") = ""
                dtrGeneral("NComercio") = ""
                dtrGeneral("ModoAutorizacion") = ""
                dtrGeneral("ModoEntrada") = ""
                dtrGeneral("PedirFirma") = ""
                dtrGeneral("TipoPasarela") = ""
            End If

            ' The gateway table joins the DataSet under the name "PasarelaPago" only after it
            ' holds its single row.
            dttsDetalle.Rows.Add(dtrGeneral)
            dttsDetalle.TableName = "PasarelaPago"
            dttsMovimientoFondos.Tables.Add(dttsDetalle)

            Select Case TipoMovimientoDeFondos
                ' The delivery-note case adds document, shipping, series, article and tax tables.
                ' It prints the valued or the non-valued layout, chosen by the customer, and may
                ' then offer labels. It is the only case that reads iAño, sSerie and iNumero.
                Case Constantes.TipoMovimientoDeFondos.AlbaranCliente

                    ' The detail lines and the header are loaded for the note identified by year,
                    ' series and number. Later code looks them up under the names
                    ' "DetalleAlbaranCliente" and "Albaran".
                    dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.DetalleAlbaran(iAño, sSerie, iNumero, ""))
                    dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AlbaranCliente(iAño, sSerie, iNumero))

                    ' Tables(name) returns Nothing for a name that is not present, so the method
                    ' leaves here without printing if either table is missing under its expected
                    ' name. The Finally block still runs and restores the layout names.
                    If dttsMovimientoFondos.Tables("Albaran") Is Nothing OrElse dttsMovimientoFondos.Tables("DetalleAlbaranCliente") Is Nothing Then
                        Exit Sub
                    Else
                        'AÑADIMOS LA TABLA DE AGENCIA DE TRANSPORTE
                        If dttsMovimientoFondos.Tables("Albaran").Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then
                            ' A null transport agency is passed as an empty code, so an
                            ' AgenciaDeTransporte table is added in both cases.
                            dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AgenciaDeTransporte(""))
                        Else
                            dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AgenciaDeTransporte(dttsMovimientoFondos.Tables("Albaran").Rows(0)("AgenciaDeTransporte")))
                        End If
                    End If

                    Dim dttDirEnvioNew As DataTable
                    Dim dtrFilaAux As DataRow
                    Dim intIndice As Integer

                    'ANYADIMOS LA DIRECCION DE ENVIO A PARTIR DE LA DIRECCION HABITUAL O LA INDICADA EN EL ALBARAN
                    dttDirEnvioNew = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente " & _
                                                         "WHERE Habitual=1 AND Cliente=" & dttsMovimientoFondos.Tables("Cliente").Rows(0)("CodigoDeCliente"), False, True)
                    ' The habitual shipping address is looked up with the customer code read back
                    ' from the Cliente table in the DataSet. For the habitual customer that is the
                    ' code in the table Cliente(-1) returned, not the form's customer.
                    dttDirEnvioNew.TableName = "DireccionEnvio"
                    dttsMovimientoFondos.Tables.Add(dttDirEnvioNew)

                    ' CARGAMOS LA INFORMACIÓN DE LA SERIE
                    Dim dttSeriesDocs As DataTable
                    ' The series row supplies SufijoRpt, which is used below to pick a layout
                    ' variant. The code reads Rows(0) of this table, so the series must exist. A
                    ' copy is added, so dttSeriesDocs itself stays outside the DataSet.
                    dttSeriesDocs = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(sSerie, "'", "''") & "'", False, True)
                    dttSeriesDocs.TableName = "SeriesDocumentos"
                    dttsMovimientoFondos.Tables.Add(dttSeriesDocs.Copy)

                    ' The payment-method configuration table is shared, and a DataTable can join
                    ' only one DataSet, so a copy is added instead.
                    dttsMovimientoFondos.Tables.Add(Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy)

                    ' This SQL text is not run here. It selects the article codes in the note's
                    ' lines and is handed to Tablas.Articulos together with the table name. The
                    ' series has its single quotes doubled; the year and number are inserted as
                    ' numbers.
                    Dim strSQL As String = "SELECT CodigoDeArticulo FROM DetalleAlbaranCliente " & _
                                           "WHERE Numero=" & iNumero & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Año=" & iAño


                    dttsMovimientoFondos.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Articulos("DetalleAlbaranCliente", strSQL))

                    'LIQUIDACION DE IMPUESTOS
                    Dim dttCopiaImpuestos As DataTable = Venta.Impuestos.Copy
                    ' LiquidacionImpuestos is a full copy of Venta.Impuestos, with every row and
                    ' column, including rows whose amounts are zero.
                    dttCopiaImpuestos.TableName = "LiquidacionImpuestos"
                    dttsMovimientoFondos.Tables.Add(dttCopiaImpuestos)

                    'IMPUESTOS
                    Dim dttImpuestos, dttRecargoImpuestos As DataTable

                    ' Clone copies the schema only. Only rows with ImporteImpuestos other than zero
                    ' (negative on a refund) are carried over, so zero-tax lines drop out of the
                    ' tax summary.
                    ' LiquidacionImpuestos still holds every row.
                    dttImpuestos = Venta.Impuestos.Clone

                    ' Take three rows: A (ImporteImpuestos 4.20, ImporteRecargoImpuestos 0.52), B
                    ' (0, 0) and C (2.10, 0). Impuestos gets A and C, and RecargoImpuestos below
                    ' gets only A.
                    For intIndice = 0 To Venta.Impuestos.Rows.Count - 1
                        If Venta.Impuestos.Rows(intIndice)("ImporteImpuestos") <> 0 Then
                            dtrFilaAux = dttImpuestos.NewRow
                            dtrFilaAux.ItemArray = Venta.Impuestos.Rows(intIndice).ItemArray
                            dttImpuestos.Rows.Add(dtrFilaAux)
                        End If
                    Next

                    ' The surcharge columns are removed only after the rows are copied. ItemArray
                    ' comes from Venta.Impuestos, which keeps all its columns, so removing them
                    ' first would leave the clone with fewer columns than the array and make the
                    ' copy throw.
                    dttImpuestos.Columns.Remove(dttImpuestos.Columns("RecargoEquivalencia"))
                    dttImpuestos.Columns.Remove(dttImpuestos.Columns("DescripcionRecargo"))
                    dttImpuestos.Columns.Remove(dttImpuestos.Columns("ImporteRecargoImpuestos"))

                    dttImpuestos.TableName = "Impuestos"
                    dttsMovimientoFondos.Tables.Add(dttImpuestos)

                    'RECARGOS
                    dttRecargoImpuestos = Venta.Impuestos.Clone

                    ' These are the same steps as for taxes, applied to surcharges. A row with
                    ' both a tax and a surcharge other than zero appears in both Impuestos and
                    ' RecargoImpuestos.
                    For intIndice = 0 To Venta.Impuestos.Rows.Count - 1
                        ' This test uses the surcharge amount, so a row with a tax but no
                        ' surcharge stays out of this table.
                        If Venta.Impuestos.Rows(intIndice)("ImporteRecargoImpuestos") <> 0 Then
                            dtrFilaAux = dttRecargoImpuestos.NewRow
                            dtrFilaAux.ItemArray = Venta.Impuestos.Rows(intIndice).ItemArray
                            dttRecargoImpuestos.Rows.Add(dtrFilaAux)
                        End If
                    Next

                    ' As with the tax table, the tax columns are dropped only after copying, which
                    ' leaves RecargoImpuestos with the surcharge columns and the shared ones.
                    dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("Valor"))
                    dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("DescripcionImpuesto"))
                    dttRecargoImpuestos.Columns.Remove(dttRecargoImpuestos.Columns("ImporteImpuestos"))

                    dttRecargoImpuestos.TableName = "RecargoImpuestos"
                    dttsMovimientoFondos.Tables.Add(dttRecargoImpuestos)

                    'TRADUCIMOS EL DATASET
                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dttsMovimientoFondos)

                    ' Traducir has just run over the whole DataSet, so the XML file and the
                    ' printed document see the same content. WriteXml with WriteSchema stores the
                    ' schema alongside the data and replaces AlbaranCliente.xml on every print.
                    dttsMovimientoFondos.WriteXml(Aplicacion.strDirectorioDatos & "AlbaranCliente.xml", XmlWriteMode.WriteSchema)

                    ' The customer's AlbaranValorado flag chooses between the valued and the
                    ' non-valued layout settings. Both branches then follow the same steps, each
                    ' with its own file and ticket-format flag.
                    If dttCliente.Rows(0)("AlbaranValorado") Then

                        'CARGAMOS EL DOCUMENTO
                        If dttsMovimientoFondos.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") IsNot DBNull.Value AndAlso dttsMovimientoFondos.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") <> "" AndAlso InStr(Parametros.Impresion.AlbaranCliente.strListadoDocumentoValorado(0), ".") > 0 Then
                            ' The series suffix goes in before the first dot of the configured
                            ' file name. "Albaran.rpt" with SufijoRpt "B" becomes "AlbaranB.rpt"
                            ' inside strDirectorioInformes. A name without a dot keeps the configured
                            ' file.
                            strFichero = Parametros.Impresion.AlbaranCliente.strListadoDocumentoValorado(0)

                            strFichero = Aplicacion.strDirectorioInformes &
                                         Mid(strFichero, 1, InStr(strFichero, ".") - 1) &
                                         dttsMovimientoFondos.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") &
                                         Mid(strFichero, InStr(strFichero, "."))
                            ' The suffixed file is used only if it exists, otherwise the previous
                            ' value stays. The shared print parameter is restored when this print
                            ' ends.
                            If File.Exists(strFichero) Then
                                Parametros.Impresion.AlbaranCliente.strFicheroDocumentoValorado = strFichero
                            End If
                        End If


                        ' From here on, the layout file may be the suffixed one set just above.
                        If Parametros.Impresion.AlbaranCliente.blnFormatoTicketValorado Then

                            ' DocumentoTicket renders the DataSet into the lines held in
                            ' ArrayTicket. The same lines go to the control tape, the printer or
                            ' the preview.
                            Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.AlbaranCliente.strFicheroDocumentoValorado)
                            objDocumentoTicket.Generar(dttsMovimientoFondos)

                            Dim arrTicket As ArrayList = objDocumentoTicket.ArrayTicket

                            ' For delivery notes the tape is written only when
                            ' blnGuardarInformesImpresos is set. The Cobro, Pago and
                            ' SalidaDeFondos ticket branches write it every time.
                            If Parametros.Impresion.AlbaranCliente.blnGuardarInformesImpresos Then
                                '-------------------------------------------------------------------------------------------------------------------------
                                'GUARDAMOS EN EL FICHERO DE CINTA DE CONTROL
                                '--------------------------------------------------------------------------------------------------------------------------

                                CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrTicket)
                            End If

                            ' And evaluates both operands, so the periphery table needs a first
                            ' row with an Activo value even when blnImprimir is False.
                            If Parametros.Impresion.AlbaranCliente.blnImprimir And Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0)("Activo") Then

                                If Not Parametros.Impresion.AlbaranCliente.blnVistaPreliminar Then

                                    ' Direct printing sends intNumeroDeCopias copies to the
                                    ' configured periphery.
                                    objDocumentoTicket.Imprimir(Parametros.Impresion.AlbaranCliente.intNumeroDeCopias, Parametros.Impresion.AlbaranCliente.dttTPVPeriferico)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorTicket

                                    ' The preview shows the same lines with the same copy count
                                    ' and hides both recover buttons. It is disposed once its
                                    ' modal dialog closes.
                                    With frmVisor
                                        .EsPresentacionPreliminar = True
                                        .NumeroDeCopias = Parametros.Impresion.AlbaranCliente.intNumeroDeCopias
                                        .EsTicket = False
                                        .Ticket = arrTicket
                                        .pnbRecuperar.Visible = False
                                        .pnbRecuperarNeg.Visible = False
                                        .ShowDialog()
                                        .Dispose()
                                    End With

                                End If

                            End If

                        Else

                            ' The report path passes the layout, a DataSet source and the
                            ' periphery table. It enables the report formulas first and only then
                            ' binds the DataSet with Generar.
                            Dim objDocumento As New DocumentoInforme(Parametros.Impresion.AlbaranCliente.strFicheroDocumentoValorado, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.AlbaranCliente.dttTPVPeriferico)
                            objDocumento.ActivarFormulasInforme()
                            ' Exporting and printing here do not depend on what Generar returns.
                            ' The Cobro, Pago and SalidaDeFondos report branches do test it.
                            objDocumento.Generar(dttsMovimientoFondos)

                            If Parametros.Impresion.AlbaranCliente.blnGuardarInformesImpresos Then

                                ' Saved reports are named from the shop, till and tape position.
                                ' For example, shop 3, till 2, position 1045 and a
                                ' strFicheroDocumentoImpreso of "Albaran" give
                                ' "T3C2P1045_Albaran.rpt" in strDirectorioInformesImpresos.
                                strFichero = "T" & Aplicacion.intNumeroDeTienda &
                                             "C" & Aplicacion.intNumeroDeCaja &
                                             "P" & lngPosicionCinta &
                                             "_" & Parametros.Impresion.AlbaranCliente.strFicheroDocumentoImpreso & ".rpt"

                                strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                                objDocumento.ExportToRPT(strFichero)

                            End If

                            If Parametros.Impresion.AlbaranCliente.blnImprimir And Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0)("Activo") Then

                                If Not Parametros.Impresion.AlbaranCliente.blnVistaPreliminar Then
                                    objDocumento.Imprimir(Parametros.Impresion.AlbaranCliente.intNumeroDeCopias)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorInforme

                                    ' The viewer is given the generated document and is disposed
                                    ' once its modal dialog closes.
                                    frmVisor.Documento = objDocumento
                                    frmVisor.ShowDialog()

                                    frmVisor.Dispose()

                                End If

                            End If

                        End If

                    Else

                        'CARGAMOS EL DOCUMENTO
                        If dttsMovimientoFondos.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") IsNot DBNull.Value AndAlso dttsMovimientoFondos.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") <> "" AndAlso InStr(Parametros.Impresion.AlbaranCliente.strListadoDocumentoNoValorado(0), ".") > 0 Then
                            ' The non-valued branch repeats the suffix lookup on
                            ' strListadoDocumentoNoValorado. When the suffixed file exists, it
                            ' replaces strFicheroDocumentoNoValorado for this print only, and the
                            ' Finally block restores it.
                            strFichero = Parametros.Impresion.AlbaranCliente.strListadoDocumentoNoValorado(0)

                            strFichero = Aplicacion.strDirectorioInformes &
                                         Mid(strFichero, 1, InStr(strFichero, ".") - 1) &
                                         dttsMovimientoFondos.Tables("SeriesDocumentos").Rows(0)("SufijoRpt") &
                                         Mid(strFichero, InStr(strFichero, "."))
                            If File.Exists(strFichero) Then
                                Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado = strFichero
                            End If
                        End If

                        ' From here the non-valued branch mirrors the valued one step by step. It
                        ' uses the non-valued file and ticket-format flag, but the same copy
                        ' count, preview and save settings.
                        If Parametros.Impresion.AlbaranCliente.blnFormatoTicketNoValorado Then

                            Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado)
                            objDocumentoTicket.Generar(dttsMovimientoFondos)

                            Dim arrTicket As ArrayList = objDocumentoTicket.ArrayTicket

                            If Parametros.Impresion.AlbaranCliente.blnGuardarInformesImpresos Then
                                '-------------------------------------------------------------------------------------------------------------------------
                                'GUARDAMOS EN EL FICHERO DE CINTA DE CONTROL
                                '--------------------------------------------------------------------------------------------------------------------------

                                CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrTicket)
                            End If

                            If Parametros.Impresion.AlbaranCliente.blnImprimir And Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0)("Activo") Then

                                If Not Parametros.Impresion.AlbaranCliente.blnVistaPreliminar Then

                                    objDocumentoTicket.Imprimir(Parametros.Impresion.AlbaranCliente.intNumeroDeCopias, Parametros.Impresion.AlbaranCliente.dttTPVPeriferico)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorTicket

                                    With frmVisor
                                        .EsPresentacionPreliminar = True
                                        .NumeroDeCopias = Parametros.Impresion.AlbaranCliente.intNumeroDeCopias
                                        .EsTicket = False
                                        .Ticket = arrTicket
                                        .pnbRecuperar.Visible = False
                                        .pnbRecuperarNeg.Visible = False
                                        .ShowDialog()
                                        .Dispose()
                                    End With

                                End If

                            End If

                        Else

                            Dim objDocumento As New DocumentoInforme(Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.AlbaranCliente.dttTPVPeriferico)
                            objDocumento.ActivarFormulasInforme()
                            objDocumento.Generar(dttsMovimientoFondos)

                            If Parametros.Impresion.AlbaranCliente.blnGuardarInformesImpresos Then

                                ' Saved reports use the same T/C/P name as in the valued branch,
                                ' so both layouts for one tape position produce the same file
                                ' name.
                                strFichero = "T" & Aplicacion.intNumeroDeTienda &
                                             "C" & Aplicacion.intNumeroDeCaja &
                                             "P" & lngPosicionCinta &
                                             "_" & Parametros.Impresion.AlbaranCliente.strFicheroDocumentoImpreso & ".rpt"

                                strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                                objDocumento.ExportToRPT(strFichero)

                            End If

                            If Parametros.Impresion.AlbaranCliente.blnImprimir And Parametros.Impresion.AlbaranCliente.dttTPVPeriferico.Rows(0)("Activo") Then

                                If Not Parametros.Impresion.AlbaranCliente.blnVistaPreliminar Then
                                    objDocumento.Imprimir(Parametros.Impresion.AlbaranCliente.intNumeroDeCopias)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorInforme

                                    frmVisor.Documento = objDocumento
                                    frmVisor.ShowDialog()

                                    frmVisor.Dispose()

                                End If

                            End If

                        End If

                    End If

                    'SI NO ESTAN ACTIVADAS, NO HAY NADA MAS QUE HACER
                    If Not Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0)("Activo") OrElse Not Parametros.Impresion.AlbaranCliente.blnPreguntarImprimirEtiqueta Then
                        Exit Sub
                    End If

                    ' The translated question takes the translated word for delivery note as its
                    ' format argument. Any answer other than Yes ends the method.
                    If DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(Aplicacion.CadenaTraducida("frmPedidoDeClienteEditarCab", "msg_ImprimirEtiquetas", False), Aplicacion.CadenaTraducida("Generico", "Albaran", False)),
                        Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If

                    'QUE TAMANYO TIENE EL ETIQUETADO
                    Dim intNumEtiquetasAcopiar As Integer = 1
                    ' The defaults are one label starting at sheet position 1. intPosicionInicial
                    ' is used only for report-format labels.
                    Dim intPosicionInicial As Integer = 1, blnContinuar As Boolean = True
                    Dim frmIntroducirNumero As frmIntroducirNumero

                    ' The number dialog starts at the default count. Its title and caption are
                    ' built from translated strings with an "s" appended.
                    frmIntroducirNumero = New CynoRex.TPV.Net.frmIntroducirNumero
                    frmIntroducirNumero.EsTexto = False
                    frmIntroducirNumero.Valor = intNumEtiquetasAcopiar
                    frmIntroducirNumero.TextoForm = Aplicacion.CadenaTraducida("Accion", "OcultoImpresionEtiquetas", False) & "s"

                    With frmIntroducirNumero
                        .TextoEtiqueta = Aplicacion.CadenaTraducida("Generico", "Numero", False).ToUpper & " " & Aplicacion.CadenaTraducida("Generico", "De", False).ToUpper & " " & Aplicacion.CadenaTraducida("Accion", "OcultoImpresionEtiquetas", False).ToUpper & "S:"
                        ' The position field is shown only for report-format labels, where blank
                        ' rows move the first label along the sheet.
                        .MostrarPosicion = Not Parametros.Impresion.Etiquetas.blnFormatoTicket

                    End With

                    ' Only OK takes the count and the position from the dialog. Cancelling ends
                    ' the method after the dialog has been disposed.
                    If frmIntroducirNumero.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        intNumEtiquetasAcopiar = frmIntroducirNumero.Valor
                        intPosicionInicial = frmIntroducirNumero.Posicion
                    Else
                        blnContinuar = False
                    End If

                    frmIntroducirNumero.Dispose()

                    If blnContinuar = False Then
                        Exit Sub
                    End If

                    Dim dttCentro As DataTable, dtrEtiquetas As DataRow, dttEtiquetas As DataTable
                    Dim intEtiqueta As Integer

                    ' The habitual shipping address is queried again, and its non-null fields
                    ' overwrite the first Cliente row in the DataSet. Labels therefore show the
                    ' shipping centre and address in place of the customer's own details. The
                    ' delivery note has already been printed, so it is unaffected. With no address
                    ' row, the customer data stays as it is.
                    dttCentro = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente " & _
                                                    "WHERE Habitual=1 AND Cliente=" & dttsMovimientoFondos.Tables("Cliente").Rows(0)("CodigoDeCliente"), False, True)
                    If Not dttCentro Is Nothing AndAlso dttCentro.Rows.Count > 0 Then
                        If dttCentro.Rows(0)("Centro") IsNot DBNull.Value Then
                            dttsMovimientoFondos.Tables("Cliente").Rows(0)("Nombre") = dttCentro.Rows(0)("Centro")
                        End If

                        If dttCentro.Rows(0)("Direccion") IsNot DBNull.Value Then
                            dttsMovimientoFondos.Tables("Cliente").Rows(0)("Domicilio") = dttCentro.Rows(0)("Direccion")
                        End If

                        If dttCentro.Rows(0)("CodigoPostal") IsNot DBNull.Value Then
                            dttsMovimientoFondos.Tables("Cliente").Rows(0)("CodigoPostal") = dttCentro.Rows(0)("CodigoPostal")
                        End If

                        If dttCentro.Rows(0)("Poblacion") IsNot DBNull.Value Then
                            dttsMovimientoFondos.Tables("Cliente").Rows(0)("Poblacion") = dttCentro.Rows(0)("Poblacion")
                        End If

                        If dttCentro.Rows(0)("Telefono1") IsNot DBNull.Value Then
                            dttsMovimientoFondos.Tables("Cliente").Rows(0)("Telefono1") = dttCentro.Rows(0)("Telefono1")
                        End If
                    End If

                    ' Etiquetas holds one row per label. Etiqueta is the label number and
                    ' TotalEtiquetas the requested count, so label 2 of 3 carries 2 and 3.
                    dttEtiquetas = New DataTable
                    dttEtiquetas.Columns.Add("Etiqueta", GetType(Integer))
                    dttEtiquetas.Columns.Add("TotalEtiquetas", GetType(Integer))
                    dttEtiquetas.Columns.Add("TipoDoc", GetType(String))
                    dttEtiquetas.Columns.Add("Doc", GetType(String))

                    If Parametros.Impresion.Etiquetas.blnFormatoTicket Then

                        ' Ticket-format labels are printed one at a time. On each pass the table
                        ' holds just that label's row; it is added, translated, saved to
                        ' Etiquetas.xml and printed as a single copy. Three labels give three
                        ' print jobs, numbered 1/3, 2/3 and 3/3. Doc stays DBNull in this format.
                        For intEtiqueta = 1 To intNumEtiquetasAcopiar

                            dtrEtiquetas = dttEtiquetas.NewRow
                            dtrEtiquetas("Etiqueta") = intEtiqueta
                            dtrEtiquetas("TotalEtiquetas") = intNumEtiquetasAcopiar
                            dtrEtiquetas("TipoDoc") = "ALB"

                            dttEtiquetas.Rows.Add(dtrEtiquetas)
                            dttEtiquetas.TableName = "Etiquetas"
                            ' The table is added inside the loop and removed at its end. Adding it
                            ' again while it is still in the DataSet would throw.
                            dttsMovimientoFondos.Tables.Add(dttEtiquetas)

                            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dttsMovimientoFondos)
                            dttsMovimientoFondos.WriteXml(Aplicacion.strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

                            'GENERAMOS EL DOCUMENTO A IMPRIMIR
                            Dim objDocumentoTicket As New DocumentoTicket(Aplicacion.strDirectorioInformes & Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc)
                            ' Label layouts are looked up as strDirectorioInformes plus the
                            ' configured file name, whereas the delivery-note layouts are used
                            ' exactly as stored in Parametros.
                            objDocumentoTicket.Generar(dttsMovimientoFondos)

                            Dim arrTicket As ArrayList = objDocumentoTicket.ArrayTicket

                            objDocumentoTicket.Etiquetas = True
                            objDocumentoTicket.Imprimir(1, Parametros.Impresion.Etiquetas.dttTPVPeriferico)

                            ' Removing the table and clearing its rows lets the next pass add it
                            ' again holding only the next label.
                            dttsMovimientoFondos.Tables.Remove(dttEtiquetas)
                            dttEtiquetas.Rows.Clear()

                        Next

                    Else
                        ' Blank rows fill the sheet positions before the chosen start. The loop
                        ' runs from 0 to intPosicionInicial - 2, so a start of 4 adds three blank
                        ' rows and the first real label lands in position 4, while a start of 1
                        ' adds none. The blank rows hold zeros and empty strings rather than
                        ' nulls.
                        For intEtiqueta = 0 To intPosicionInicial - 2
                            dtrEtiquetas = dttEtiquetas.NewRow
                            dtrEtiquetas("Etiqueta") = 0   'Para que no viene blancos
                            dtrEtiquetas("TotalEtiquetas") = 0   'Para que no viene blancos
                            dtrEtiquetas("TipoDoc") = ""   'Para que no viene blancos
                            dtrEtiquetas("Doc") = ""   'Para que no viene blancos

                            dttEtiquetas.Rows.Add(dtrEtiquetas)
                        Next

                        ' After the blank rows comes one row per requested label, each with its
                        ' own number and the total.
                        For intEtiqueta = 1 To intNumEtiquetasAcopiar

                            dtrEtiquetas = dttEtiquetas.NewRow
                            dtrEtiquetas("Etiqueta") = intEtiqueta
                            dtrEtiquetas("TotalEtiquetas") = intNumEtiquetasAcopiar
                            dtrEtiquetas("TipoDoc") = "ALB"
                            ' Doc is the translated word for delivery note in upper case, then the
                            ' number and series joined by a dash, then the document date in
                            ' sFormatoFecha. For number 125 and series A, that is the word, then
                            ' "125-A", then the date.
                            dtrEtiquetas("Doc") = Aplicacion.CadenaTraducida("Generico", "Albaran", False).ToUpper() & " " &
                                                  dttsMovimientoFondos.Tables("Albaran").Rows(0)("Numero") &
                                                  "-" & dttsMovimientoFondos.Tables("Albaran").Rows(0)("Serie") & " " &
                                                Format(dttsMovimientoFondos.Tables("Albaran").Rows(0)("FechaDocumento"), Aplicacion.sFormatoFecha)

                            dttEtiquetas.Rows.Add(dtrEtiquetas)
                        Next

                        ' Report-format labels all go into one table, which is added, translated
                        ' and saved once.
                        dttEtiquetas.TableName = "Etiquetas"
                        dttsMovimientoFondos.Tables.Add(dttEtiquetas)

                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dttsMovimientoFondos)
                        dttsMovimientoFondos.WriteXml(Aplicacion.strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

                        ' As with the ticket labels, the layout path starts with
                        ' strDirectorioInformes, and the label periphery table is passed on.
                        Dim objDocumentoInforme As New DocumentoInforme(Aplicacion.strDirectorioInformes & Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc, _
                                                                        DocumentoInforme.DataSourceType.DataSet, _
                                                                        Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                        objDocumentoInforme.ActivarFormulasInforme()
                        objDocumentoInforme.Generar(dttsMovimientoFondos)

                        ' Report-format labels are always shown in the viewer; this code has no
                        ' direct-print path for them.
                        Dim frmVisor As New VisorInforme

                        frmVisor.Documento = objDocumentoInforme
                        frmVisor.ShowDialog()

                        frmVisor.Dispose()

                    End If

                ' A collection translates the DataSet, saves it as Cobro.xml and then uses the
                ' Cobros settings for format, copies, saving and preview.
                Case Constantes.TipoMovimientoDeFondos.Cobro

                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dttsMovimientoFondos)
                    dttsMovimientoFondos.WriteXml(Aplicacion.strDirectorioDatos & "Cobro.xml", XmlWriteMode.WriteSchema)

                    If Parametros.Impresion.Cobros.blnFormatoTicket Then

                        Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.Cobros.strFicheroDocumento)
                        objDocumentoTicket.Generar(dttsMovimientoFondos)

                        ' The ticket lines are then written to the control tape file, whatever
                        ' blnImprimir and blnGuardarInformesImpresos are set to.
                        Dim arrTicket As ArrayList = objDocumentoTicket.ArrayTicket

                        '-------------------------------------------------------------------------------------------------------------------------
                        'GUARDAMOS EN EL FICHERO DE CINTA DE CONTROL
                        '--------------------------------------------------------------------------------------------------------------------------

                        CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrTicket)

                        If Parametros.Impresion.Cobros.blnImprimir And Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0)("Activo") Then

                            'NUMERO DE COPIAS ADICIONAL CON RAZON SOCIAL DE LA TIENDA (LA PRIMERA)
                            Dim intCopias As Integer = Parametros.Impresion.Cobros.intNumeroDeCopias
                            ' One extra copy is added when the amount went through the card
                            ' gateway, so an intNumeroDeCopias of 1 becomes 2, both for printing
                            ' and in the preview count.
                            If Aplicacion.blnCobradoConPasarelaPago Then intCopias += 1

                            If Not Parametros.Impresion.Cobros.blnVistaPreliminar Then

                                objDocumentoTicket.Imprimir(intCopias, Parametros.Impresion.Cobros.dttTPVPeriferico)
                            Else
                                'NO, PRESENTACION PRELIMINAR
                                Dim frmVisor As New VisorTicket

                                With frmVisor
                                    .EsPresentacionPreliminar = True
                                    .NumeroDeCopias = intCopias
                                    .EsTicket = False
                                    .Ticket = arrTicket
                                    .pnbRecuperar.Visible = False
                                    .pnbRecuperarNeg.Visible = False
                                    .ShowDialog()
                                    .Dispose()
                                End With

                            End If

                        End If

                    Else

                        Dim objDocumento As New DocumentoInforme(Parametros.Impresion.Cobros.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Cobros.dttTPVPeriferico)
                        objDocumento.ActivarFormulasInforme()

                        ' Saving and printing happen only when Generar returns True; otherwise
                        ' nothing further happens in this branch.
                        If objDocumento.Generar(dttsMovimientoFondos) Then

                            If Parametros.Impresion.Cobros.blnGuardarInformesImpresos Then

                                ' The saved report follows the
                                ' T<shop>C<till>P<position>_<name>.rpt pattern, using the Cobros
                                ' file name.
                                strFichero = "T" & Aplicacion.intNumeroDeTienda &
                                             "C" & Aplicacion.intNumeroDeCaja &
                                             "P" & lngPosicionCinta &
                                             "_" & Parametros.Impresion.Cobros.strFicheroDocumentoImpreso & ".rpt"

                                strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                                objDocumento.ExportToRPT(strFichero)

                            End If

                            If Parametros.Impresion.Cobros.blnImprimir And Parametros.Impresion.Cobros.dttTPVPeriferico.Rows(0)("Activo") Then

                                ' The report path adds the same gateway copy as the ticket path.
                                Dim intCopias As Integer = Parametros.Impresion.Cobros.intNumeroDeCopias
                                If Aplicacion.blnCobradoConPasarelaPago Then intCopias += 1

                                If Not Parametros.Impresion.Cobros.blnVistaPreliminar Then
                                    objDocumento.Imprimir(intCopias)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorInforme

                                    frmVisor.Documento = objDocumento
                                    frmVisor.ShowDialog()

                                    frmVisor.Dispose()

                                End If

                            End If

                        End If

                    End If

                ' A payment follows the same steps as a collection, using the Pagos settings and
                ' Pago.xml, including the extra copy for gateway payments. It may then go on to
                ' print an issued voucher.
                Case Constantes.TipoMovimientoDeFondos.Pago

                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dttsMovimientoFondos)
                    dttsMovimientoFondos.WriteXml(Aplicacion.strDirectorioDatos & "Pago.xml", XmlWriteMode.WriteSchema)


                    If Parametros.Impresion.Pagos.blnFormatoTicket Then

                        Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.Pagos.strFicheroDocumento)
                        objDocumentoTicket.Generar(dttsMovimientoFondos)

                        Dim arrTicket As ArrayList = objDocumentoTicket.ArrayTicket

                        '-------------------------------------------------------------------------------------------------------------------------
                        'GUARDAMOS EN EL FICHERO DE CINTA DE CONTROL
                        '--------------------------------------------------------------------------------------------------------------------------

                        CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrTicket)

                        If Parametros.Impresion.Pagos.blnImprimir And Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0)("Activo") Then

                            'NUMERO DE COPIAS ADICIONAL CON RAZON SOCIAL DE LA TIENDA (LA PRIMERA)
                            Dim intCopias As Integer = Parametros.Impresion.Pagos.intNumeroDeCopias
                            If Aplicacion.blnCobradoConPasarelaPago Then intCopias += 1

                            If Not Parametros.Impresion.Pagos.blnVistaPreliminar Then

                                objDocumentoTicket.Imprimir(intCopias, Parametros.Impresion.Pagos.dttTPVPeriferico)
                            Else
                                'NO, PRESENTACION PRELIMINAR
                                Dim frmVisor As New VisorTicket

                                With frmVisor
                                    .EsPresentacionPreliminar = True
                                    .NumeroDeCopias = intCopias
                                    .EsTicket = False
                                    .Ticket = arrTicket
                                    .pnbRecuperar.Visible = False
                                    .pnbRecuperarNeg.Visible = False
                                    .ShowDialog()
                                    .Dispose()
                                End With

                            End If

                        End If

                    Else

                        Dim objDocumento As New DocumentoInforme(Parametros.Impresion.Pagos.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Pagos.dttTPVPeriferico)
                        objDocumento.ActivarFormulasInforme()

                        ' As for collections, nothing is saved or printed unless Generar returns
                        ' True.
                        If objDocumento.Generar(dttsMovimientoFondos) Then

                            If Parametros.Impresion.Pagos.blnGuardarInformesImpresos Then

                                strFichero = "T" & Aplicacion.intNumeroDeTienda &
                                             "C" & Aplicacion.intNumeroDeCaja &
                                             "P" & lngPosicionCinta &
                                             "_" & Parametros.Impresion.Pagos.strFicheroDocumentoImpreso & ".rpt"

                                strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                                objDocumento.ExportToRPT(strFichero)

                            End If

                            If Parametros.Impresion.Pagos.blnImprimir And Parametros.Impresion.Pagos.dttTPVPeriferico.Rows(0)("Activo") Then

                                Dim intCopias As Integer = Parametros.Impresion.Pagos.intNumeroDeCopias
                                If Aplicacion.blnCobradoConPasarelaPago Then intCopias += 1

                                If Not Parametros.Impresion.Pagos.blnVistaPreliminar Then
                                    objDocumento.Imprimir(intCopias)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorInforme

                                    frmVisor.Documento = objDocumento
                                    frmVisor.ShowDialog()

                                    frmVisor.Dispose()

                                End If

                            End If

                        End If

                    End If

                    'UNA VEZ IMPRESO EL MOVIMIENTO, LANZAMOS LA IMPRESION DEL VALE (IMPORTANTE FUNCIONA SI SE PAGA AL MOMENTO)
                    If Parametros.Pagos.Configuracion.blnActivarFPVales AndAlso bCreandoVale AndAlso lNumeroDocPagoVale <> 0 Then

                        ' Vouchers are printed only when voucher payment methods are active, this
                        ' form is creating a voucher and a voucher payment document number is set;
                        ' a number of 0 skips this step.
                        Dim dttValesAImprimir As DataTable

                        'CREAMOS EL FILTRO
                        Dim strSQL As String = "SELECT * FROM Recibos WHERE NumeroDocumento=" & lNumeroDocPagoVale & _
                                      " AND Serie='" & Replace(sSeriePagoVale, "'", "''") & "'"

                        ' The filter selects the receipts of that document and series paid with
                        ' the issued-voucher payment method under the TPV payment document type.
                        ' Both text values have their single quotes doubled.
                        strSQL &= " AND FormaDePago='" & Replace(Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, "'", "''") & _
                                        "' AND TipoDocumento='" & TipoDocumento.TPVPago & "'"

                        ' Vouchers are read through the web service when it is in use and the shop
                        ' has OnlineClienteTesoreria. A service error is logged and shown to the
                        ' user, leaving dttValesAImprimir as Nothing, so no voucher prints.
                        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then

                            Try
                                ' The service returns a DataSet. Its first table is copied so it
                                ' can be renamed and passed on by itself.
                                dttValesAImprimir = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                            Catch ex As Exception
                                'INFORMAMOS DEL ERROR, EL VALE NO SE PUEDE IMPRIMIR
                                Aplicacion.GuardarError("Error Imprimiendo MovimientosDeFondos", ex.StackTrace.ToString)
                                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End Try

                        Else
                            ' Otherwise the receipts are read directly from the local database
                            ' using the same SQL text.
                            dttValesAImprimir = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                        End If

                        ' A voucher prints only when the table exists and holds at least one
                        ' receipt. The table is renamed "ValeAImprimir" before ImprimirVale
                        ' receives it.
                        If Not dttValesAImprimir Is Nothing AndAlso dttValesAImprimir.Rows.Count > 0 Then
                            dttValesAImprimir.TableName = "ValeAImprimir"
                            CynoRex.TPV.Net.Helpers.DAL.Rutinas.ImprimirVale(True, dttValesAImprimir, Nothing)
                        End If

                    End If

                ' A fund outflow uses the SalidaDeFondos settings and saves SalidaDeFondos.xml. No
                ' extra gateway copy is added here.
                Case Constantes.TipoMovimientoDeFondos.SalidaDeFondos

                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dttsMovimientoFondos)
                    dttsMovimientoFondos.WriteXml(Aplicacion.strDirectorioDatos & "SalidaDeFondos.xml", XmlWriteMode.WriteSchema)

                    'CARGAMOS EL INFORME A IMPRIMIR
                    If Parametros.Impresion.SalidaDeFondos.blnFormatoTicket Then

                        Dim objDocumentoTicket As New DocumentoTicket(Parametros.Impresion.SalidaDeFondos.strFicheroDocumento)
                        objDocumentoTicket.Generar(dttsMovimientoFondos)

                        Dim arrTicket As ArrayList = objDocumentoTicket.ArrayTicket

                        '-------------------------------------------------------------------------------------------------------------------------
                        'GUARDAMOS EN EL FICHERO DE CINTA DE CONTROL
                        '--------------------------------------------------------------------------------------------------------------------------

                        CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, arrTicket)

                        ' This ticket path has no preview; when printing is enabled, it always
                        ' prints directly.
                        If Parametros.Impresion.SalidaDeFondos.blnImprimir And Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows(0)("Activo") Then
                            objDocumentoTicket.Imprimir(Parametros.Impresion.SalidaDeFondos.intNumeroDeCopias, Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico)
                        End If

                    Else

                        Dim objDocumento As New DocumentoInforme(Parametros.Impresion.SalidaDeFondos.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico)
                        objDocumento.ActivarFormulasInforme()

                        ' As in the other report branches, saving and printing depend on Generar
                        ' returning True.
                        If objDocumento.Generar(dttsMovimientoFondos) Then

                            If Parametros.Impresion.SalidaDeFondos.blnGuardarInformesImpresos Then

                                strFichero = "T" & Aplicacion.intNumeroDeTienda &
                                             "C" & Aplicacion.intNumeroDeCaja &
                                             "P" & lngPosicionCinta &
                                             "_" & Parametros.Impresion.SalidaDeFondos.strFicheroDocumentoImpreso & ".rpt"

                                strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                                objDocumento.ExportToRPT(strFichero)

                            End If

                            If Parametros.Impresion.SalidaDeFondos.blnImprimir And Parametros.Impresion.SalidaDeFondos.dttTPVPeriferico.Rows(0)("Activo") Then

                                If Not Parametros.Impresion.SalidaDeFondos.blnVistaPreliminar Then
                                    objDocumento.Imprimir(Parametros.Impresion.SalidaDeFondos.intNumeroDeCopias)
                                Else
                                    'NO, PRESENTACION PRELIMINAR
                                    Dim frmVisor As New VisorInforme

                                    frmVisor.Documento = objDocumento
                                    frmVisor.ShowDialog()

                                    frmVisor.Dispose()

                                End If

                            End If

                        End If

                    End If


            End Select

        Catch ex As Exception
            ' Any exception raised while building or rendering ends the whole method here, so
            ' later steps such as labels or voucher printing are skipped. The stack trace is
            ' logged and the message is shown as a warning.
            Aplicacion.GuardarError("Error Imprimiendo MovimientosDeFondos", ex.StackTrace.ToString)
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' Finally runs on normal exit, on every Exit Sub inside the Try and after the Catch. A
            ' suffixed layout chosen for one delivery note therefore never carries over to the
            ' next print.
            Parametros.Impresion.AlbaranCliente.strFicheroDocumentoValorado = strFicheroValorado
            Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado = strFicheroNoValorado
        End Try

    End Sub

#End Region

#End Region

#Region " Interface Publicos "


#End Region

End Class
