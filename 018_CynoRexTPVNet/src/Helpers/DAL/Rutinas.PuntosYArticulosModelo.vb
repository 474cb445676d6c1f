' Shared helpers of the partial Rutinas class for loyalty points, seller permissions, the client
' IP, adding model articles to the current sale, model stock, catalogue checks and cancelling a
' transfer note through the web service. Point balances and amounts are read from the web service
' when it is enabled for the store. On any exception they fall back to summing local
' MovimientosPuntos rows, and the shared flag blnDesactivadosWS records that fallback. Conversions
' between money and points use the Cambio and BaseCambio of the Divisas row named by the points
' code, with 1 used for nulls. DescargarArticulosModelo inserts one sale line per model button,
' then LanzarNumerosDeSerie amends the line just inserted.
Imports System.Net
Imports System.Data.SqlServerCe
Imports System.Drawing.Printing
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports TelviZa.Win.Forms
Imports TelviZa.Win.Forms.Formularios

Namespace Helpers.DAL

    Partial Public Class Rutinas


        ''' <summary>
        ''' Returns 0 when loyalty is off for the company, and also when the loyalty card option is
        ''' off, because iPuntosCliente is never assigned in that case and keeps its default of 0.
        ''' </summary>
        Public Shared Function PuntosAcumuladosCliente(ByVal lCliente As Long, Optional ByVal bMostrarMensaje As Boolean = True) As Integer
            Dim dttMovimientos As DataTable
            Dim iPuntosCliente As Integer
            If Parametros.General.Empresa.blnFidelizacion = False Then
                Return 0
            End If

            If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = True Then
                Dim dttClientes As DataTable
                Dim sFiltro As String

                ' The online path needs three things: web service use is on, the first store row
                ' allows online client updates, and no earlier failure has set blnDesactivadosWS.
                ' Otherwise the balance is computed locally.
                If blnUtilizarWS = True AndAlso dttTienda.Rows(0).Item("OnlineActualizacionCliente") = True AndAlso blnDesactivadosWS = False Then
                    Try
                        ComprobarEnvioPuntos()
                        blnDesactivadosWS = False
                        iPuntosCliente = WS.PuntosClientes(iOfficeClienteID, lCliente)
                        dttClientes = WS.CargarCliente(CInt(lCliente), iOfficeClienteID).Tables(0).Copy()
                    Catch ex As Exception
                        ' Any failure in the calls above marks the service as down, so later calls
                        ' here go straight to the local path. ImportePuntosAcumulado and
                        ' CancelarAlbaranDeTraspasoWS set the flag back to False.
                        blnDesactivadosWS = True
                        If bMostrarMensaje = True Then XtraMessageBox.Show(CadenaTraducida("Generico", "msg_PuntosNoOnline", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Only movements whose Estado is null are counted. For a client with
                        ' GenerarChequeRegalo set, only TipoDocumento 'X' movements count, e.g.
                        ' client 15 gives "CodigoCliente=15 AND Estado is null AND
                        ' TipoDocumento='X'".
                        sFiltro = "CodigoCliente=" & lCliente & " AND Estado is null"
                        If CBool(VGSQL.ExecuteSQLScalar("SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=" & lCliente, True)) = True Then sFiltro = sFiltro & " AND TipoDocumento='X'"
                        dttMovimientos = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE " & sFiltro & " ORDER BY Posicion", False, True)
                        ' Compute returns DBNull when every Puntos value is null, so rows with
                        ' only null points still yield 0 rather than an error.
                        If dttMovimientos.Rows.Count > 0 Then iPuntosCliente = IIf(dttMovimientos.Compute("SUM(Puntos)", "") Is DBNull.Value, 0, dttMovimientos.Compute("SUM(Puntos)", "")) Else iPuntosCliente = 0
                        dttClientes = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & lCliente, False, True)
                    End Try
                Else
                    sFiltro = "CodigoCliente=" & lCliente & " AND Estado is null"
                    If CBool(VGSQL.ExecuteSQLScalar("SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=" & lCliente, True)) = True Then sFiltro = sFiltro & " AND TipoDocumento='X'"
                    dttMovimientos = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE " & sFiltro & " ORDER BY Posicion", False, True)
                    If dttMovimientos.Rows.Count > 0 Then iPuntosCliente = IIf(dttMovimientos.Compute("SUM(Puntos)", "") Is DBNull.Value, 0, dttMovimientos.Compute("SUM(Puntos)", "")) Else iPuntosCliente = 0
                    dttClientes = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & lCliente, False, True)
                End If
                ' Despite its name, this only records whether a client row was found. The
                ' GenerarChequeRegalo column itself is tested below, which guards the Rows(0)
                ' access.
                Dim bClientePermiteGenerarChequeRegalo As Integer
                If dttClientes IsNot Nothing AndAlso dttClientes.Rows.Count > 0 Then
                    bClientePermiteGenerarChequeRegalo = 1
                Else
                    bClientePermiteGenerarChequeRegalo = 0
                End If

                ' A negative balance is clamped for gift-cheque clients only, e.g. -30 becomes 0;
                ' other clients keep -30.
                If bClientePermiteGenerarChequeRegalo <> 0 AndAlso dttClientes.Rows(0).Item("GenerarChequeRegalo") = True AndAlso iPuntosCliente < 0 Then
                    iPuntosCliente = 0
                End If
            End If
            Return iPuntosCliente
        End Function


        ''' <summary>
        ''' Points = |amount| / Cambio * BaseCambio, with the sign restored afterwards. Both rates
        ''' are queried on every call. With rates of 1, an amount of 9.996 gives 9 when rounding
        ''' down and 10 otherwise, because Math.Round to 2 decimals yields 10.00 before Int.
        ''' </summary>
        Public Shared Function PuntosSegunImporte(ByVal dImporte As Double) As Integer
            Dim iSigno As Integer = 1
            Dim iPuntos As Integer
            ' The sign is set aside so truncation works on the absolute value. Thus -12.7 gives
            ' -12 rather than the -13 that Int would give for a negative number.
            If dImporte < 0 Then iSigno = -1
            If Parametros.Especiales.Fidelizacion.blnRedondearAlaBaja = True Then
                iPuntos = Fix((Math.Abs(dImporte) / VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Cambio IS NULL THEN 1 ELSE Cambio END FROM Divisas WHERE Divisa='" & Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", True)) * VGSQL.ExecuteSQLScalar("SELECT CASE WHEN BaseCambio IS NULL THEN 1 ELSE BaseCambio END FROM Divisas WHERE Divisa='" & Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", True))
            Else
                iPuntos = Int(Math.Round(Math.Abs(dImporte) / VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Cambio IS NULL THEN 1 ELSE Cambio END FROM Divisas WHERE Divisa='" & Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", True) * VGSQL.ExecuteSQLScalar("SELECT CASE WHEN BaseCambio IS NULL THEN 1 ELSE BaseCambio END FROM Divisas WHERE Divisa='" & Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", True), 2))
            End If
            iPuntos = iPuntos * iSigno
            Return iPuntos
        End Function

        ''' <summary>
        ''' Inverse of PuntosSegunImporte: amount = points * Cambio / BaseCambio. With Cambio 0.05
        ''' and BaseCambio 1, 200 points give 10.0, and PuntosSegunImporte(10) gives 200 back.
        ''' </summary>
        Public Shared Function ImporteSegunPuntos(ByVal lPuntos As Integer) As Double
            Return (lPuntos * VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Cambio IS NULL THEN 1 ELSE Cambio END FROM Divisas WHERE Divisa='" & Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", True)) / VGSQL.ExecuteSQLScalar("SELECT CASE WHEN BaseCambio IS NULL THEN 1 ELSE BaseCambio END FROM Divisas WHERE Divisa='" & Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", True)
        End Function

        ''' <summary>
        ''' Money value of the client's accumulated points, from ImportePuntos rather than Puntos.
        ''' It uses the same movement filter as PuntosAcumuladosCliente. Unlike that function, it
        ''' does not consult blnDesactivadosWS before trying the service.
        ''' </summary>
        Public Shared Function ImportePuntosAcumulado(ByVal lCliente As Long) As Double
            Dim dttMovimientos As DataTable
            Dim sFiltro As String
            Dim dblImporteMovimientos As Double

            If blnUtilizarWS = False OrElse dttTienda.Rows(0).Item("OnlineActualizacionCliente") = False Then
                sFiltro = "CodigoCliente=" & lCliente & " AND Estado is null"
                If CBool(VGSQL.ExecuteSQLScalar("SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=" & lCliente, True)) = True Then sFiltro = sFiltro & " AND TipoDocumento='X'"
                dttMovimientos = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE " & sFiltro & " ORDER BY Posicion", False, True)
                If dttMovimientos.Rows.Count > 0 Then dblImporteMovimientos = dttMovimientos.Compute("SUM(ImportePuntos)", "") Else dblImporteMovimientos = 0
            Else
                Try
                    ' Cleared before the call so that a successful call re-enables the service for
                    ' PuntosAcumuladosCliente.
                    blnDesactivadosWS = False
                    dblImporteMovimientos = WS.PuntosClientesImporte(iOfficeClienteID, lCliente)
                Catch ex As Exception
                    blnDesactivadosWS = True
                    sFiltro = "CodigoCliente=" & lCliente & " AND Estado is null"
                    If CBool(VGSQL.ExecuteSQLScalar("SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=" & lCliente, True)) = True Then sFiltro = sFiltro & " AND TipoDocumento='X'"
                    dttMovimientos = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE " & sFiltro & " ORDER BY Posicion", False, True)
                    If dttMovimientos.Rows.Count > 0 Then dblImporteMovimientos = dttMovimientos.Compute("SUM(ImportePuntos)", "") Else dblImporteMovimientos = 0
                End Try
            End If

            Return dblImporteMovimientos
        End Function

        ''' <summary>
        ''' When a sale header exists, its last seller overrides the argument. Every task row with
        ''' Acceso=0 except OcultoNuevaVenta is joined into one semicolon-wrapped string, e.g. tasks
        ''' A and B give ";A;B;". With no rows the result is ";".
        ''' </summary>
        Public Shared Function PermisosVendedor(Optional ByVal IdVendedor As Long = 0) As String
            Dim sFiltro As String = "Vendedor= {0} AND Acceso=0"
            If Venta.Cabecera IsNot Nothing AndAlso Venta.Cabecera.Rows.Count > 0 Then
                IdVendedor = Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")
            End If

            sFiltro = String.Format(sFiltro, IdVendedor)
            Dim dttPermisos As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPermisosVendedores WHERE " & sFiltro & " ORDER BY TPVTareaId", False, True)
            Dim PermisosBuffer = ";"
            For i As Integer = 0 To dttPermisos.Rows.Count - 1

                If Not dttPermisos.Rows(i).Item("TPVTarea") = "OcultoNuevaVenta" Then
                    PermisosBuffer = PermisosBuffer + dttPermisos.Rows(i).Item("TPVTarea") + ";"
                End If
            Next
            Return PermisosBuffer
        End Function

        ''' <summary>
        ''' Asks the licensing service for the address it sees, waiting up to 6000 ms. On any
        ''' failure it uses the local DNS entry instead: the second address when there is more than
        ''' one, otherwise the first.
        ''' </summary>
        Public Shared Function ObtenerIP() As String
            Try
                Aplicacion.WSLicencia.Url = strLicenciaUrl
                Aplicacion.WSLicencia.Timeout = 6000
                Return Aplicacion.WSLicencia.IpClient
            Catch ex As Exception
                If Dns.GetHostEntry(Dns.GetHostName).AddressList.Length > 1 Then
                    Return Dns.GetHostEntry(Dns.GetHostName).AddressList(1).ToString
                End If
                Return Dns.GetHostEntry(Dns.GetHostName).AddressList(0).ToString
            End Try
        End Function

        ''' <summary>
        ''' Returns True after all buttons are processed. Returns False on any exception, in which
        ''' case lines already inserted for earlier buttons stay in the sale.
        ''' </summary>
        Public Shared Function DescargarArticulosModelo(ByVal sModelos() As BotonModelo, ByVal bPrecioIgualA0 As Boolean, Optional ByVal bForzarPrecio0 As Boolean = False, Optional ByVal bEsSuplemento As Boolean = False, Optional ByVal Posicion As Integer = 0) As Boolean
            Dim bDevuelve As Boolean
            Dim dttArticulo As DataTable
            Dim dMiPrecio As Double
            Dim dPrecioIntroducido As Double
            Dim sNombreArt As String
            bDevuelve = True
            Dim BtModelo As BotonModelo
            Try
                ' The price prompt is shown once and its value applies to every model in the
                ' batch. A result of 0 means each button's own Precio is used instead.
                If bPrecioIgualA0 = True Then
                    dMiPrecio = PantallaIntroducirPrecio()
                Else
                    dMiPrecio = 0
                End If
                dPrecioIntroducido = dMiPrecio
                For Each BtModelo In sModelos

                    ' Buttons without a PrimaryKey, or with a quantity of zero or less, are
                    ' skipped without adding a line.
                    If Not BtModelo.PrimaryKey Is Nothing Then
                        If BtModelo.Cantidad > 0 Then
                            dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(BtModelo.PrimaryKey, "'", "''") & "'", False, True)
                            ' Rows(0) assumes the article exists. The description is cut to 50
                            ' characters.
                            sNombreArt = Mid(dttArticulo.Rows(0).Item("Descripcion"), 1, 50)

                            If dPrecioIntroducido = 0 Then dMiPrecio = BtModelo.Precio Else dMiPrecio = dPrecioIntroducido
                            ' Forcing price 0 overrides both the typed price and the button price.
                            If bForzarPrecio0 = True Then dMiPrecio = 0

                            If bEsSuplemento = True Then
                                ' Supplements get a ".. " prefix unless the name already contains
                                ' "..", e.g. "Salsa" becomes ".. Salsa". The result is cut to 50
                                ' characters again.
                                If InStr(sNombreArt, "..") = 0 Then sNombreArt = Mid(".. " & sNombreArt, 1, 50)
                            End If

                            ' A stock-tracked article is added only when AvisarRupturaStockMinimos
                            ' returns True. Otherwise that button adds nothing, yet processing
                            ' continues.
                            If dttArticulo.Rows(0).Item("TratarStock") = True Then
                                If AvisarRupturaStockMinimos(dttArticulo.Rows(0).Item("CodigoDeArticulo"), BtModelo.Cantidad, True, "") = True Then
                                    Aplicacion.Venta.InsertaLinea(dttArticulo.Rows(0).Item("CodigoDeArticulo"), sNombreArt, dMiPrecio, BtModelo.Dto, BtModelo.Cantidad, 0, "", "", True, False, Posicion)
                                    ' This must follow InsertaLinea, because LanzarNumerosDeSerie
                                    ' updates Venta.ContadorUltimaLineaModificada, which is
                                    ' expected to be the line just inserted.
                                    LanzarNumerosDeSerie(dttArticulo, dMiPrecio, BtModelo.Dto, BtModelo.Cantidad)
                                End If
                            Else
                                Aplicacion.Venta.InsertaLinea(dttArticulo.Rows(0).Item("CodigoDeArticulo"), sNombreArt, dMiPrecio, BtModelo.Dto, BtModelo.Cantidad, 0, "", "", True, False, Posicion)
                                LanzarNumerosDeSerie(dttArticulo, dMiPrecio, BtModelo.Dto, BtModelo.Cantidad)
                            End If
                        End If
                    End If

                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Runs after a line is inserted. It can prompt for a serial number and then for additional
        ''' information, and each confirmed dialog rewrites the last modified sale line.
        ''' </summary>
        Private Shared Sub LanzarNumerosDeSerie(ByVal dttArticulo As DataTable, ByVal dMiPrecio As Double, ByVal dMiDto As Double, ByVal dMiCantidad As Double)
            If Parametros.General.Empresa.blnTratamientoNumerosSerie = True Then
                If dttArticulo.Rows(0).Item("ControlParlotserie") = True Then
                    ' The keyboard is sized and placed from frmVentas, so that form must be
                    ' available.
                    Dim frmTeclado As New frmTecladoEmergente("")
                    With frmTeclado
                        .PadreTop = frmVentas.Top
                        .PadreHeight = frmVentas.Height
                        .PadreWight = frmVentas.Width
                        .HeightStatus = 0
                        .LeftVenta = frmVentas.Left
                        .Text = CadenaTraducida("frmVentas", "msg_IntroducirNumeroSerie", False)
                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            ' The serial typed in Buffer is stored by rewriting the line with the
                            ' untruncated description and the same price, discount and quantity.
                            Aplicacion.Venta.ActualizaLinea(Venta.ContadorUltimaLineaModificada, dttArticulo.Rows(0).Item("CodigoDeArticulo"), dttArticulo.Rows(0).Item("Descripcion"), dMiPrecio, dMiDto, dMiCantidad, .Buffer, True)
                        End If
                        .Dispose()
                    End With
                End If
            End If

            ' Ñapa si existe el campo para pedir informacion adicional
            If Not Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "" AndAlso dttArticulo.Rows(0).Item(Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo) = True Then
                ' strCampoInformacionAdicionalArticulo names an Articulos column that is read as a
                ' boolean flag. The dialog appears only when that name is set and the column is
                ' True for this article.
                Dim frmInformacion As New frmInformacionAdicionalArticulo()
                With (frmInformacion)
                    .Text = CadenaTraducida("Generico", "InformacionAdicional", False) & " " & dttArticulo.Rows(0).Item("Descripcion")
                    .Articulo = dttArticulo.Rows(0).Item("CodigoDeArticulo")
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Only the InformacionAdicional field of the last line is updated, with
                        ' the text from the dialog.
                        Aplicacion.Venta.ActualizaLinea(Venta.ContadorUltimaLineaModificada, "InformacionAdicional", .Buffer, False)
                    End If
                    .Dispose()
                End With
            End If
        End Sub

        ''' <summary>
        ''' Prompts for a non-negative price, masked as currency with the configured price decimals.
        ''' Any result other than OK or Cancel returns 0. aContadores is only passed along on
        ''' retries.
        ''' </summary>
        Private Shared Function PantallaIntroducirPrecio(Optional ByVal aContadores() As Integer = Nothing) As Double
            Dim bPermitido As Boolean = True
            Dim CantidadTeclado = New TouchScreenNumeric(0)
            Dim Resultado As DialogResult

            With (CantidadTeclado)
                .AllowNegatives = False
                .Mask.EditMask = "c" & Parametros.General.Empresa.intDecimalesPrecio
                .Text = CadenaTraducida("frmVentas", "msg_IntroducirPrecioVenta", False)
                Resultado = .ShowDialog()

                If Resultado = Windows.Forms.DialogResult.OK Or Resultado = Windows.Forms.DialogResult.Cancel Then
                    If .Buffer = 0 And Parametros.General.Configuracion.blnPermitirPrecio0 = False Then
                        .Dispose()
                        ' A zero entry, whether confirmed or cancelled, reopens the dialog
                        ' recursively while zero prices are not allowed. The current dialog is
                        ' disposed first.
                        Return PantallaIntroducirPrecio(aContadores)
                    Else
                        If Parametros.General.Configuracion.dblPrecioMaximo < .Buffer Then
                            bPermitido = False
                            XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_PrecioMaxSuperado", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        ' The return value is assigned only here, so an over-limit price, or a
                        ' permitted zero, returns 0.
                        If bPermitido = True And .Buffer > 0 Then PantallaIntroducirPrecio = .Buffer
                    End If
                End If
                .Dispose()
            End With
        End Function

        ''' <summary>
        ''' Sums StockReal across every article row of the model in that warehouse. With no rows,
        ''' Compute gives DBNull and the result is 0.
        ''' </summary>
        Public Shared Function StockModeloAlmacen(ByVal sModelo As String, ByVal iAlmacen As Integer) As Double
            Dim sFiltro As String
            Dim dttStocks As DataTable
            sFiltro = "Modelo='" & Replace(sModelo, "'", "''") & "' AND Almacen=" & iAlmacen
            dttStocks = VGSQL.ExecuteSQL2DT("SELECT * FROM Stocks WHERE " & sFiltro & " ORDER BY CodigoDeArticulo", False, True)
            Return IIf(dttStocks.Compute("SUM(StockReal)", "") Is DBNull.Value, 0, dttStocks.Compute("SUM(StockReal)", ""))
        End Function

        ''' <summary>
        ''' Active only when the CatalogosPorEmpresa parameter is "S", in any case, and there are
        ''' lines. Every line must then share the first line's manufacturer, with null counted as
        ''' ''. For manufacturers X, X, Y, the third line shows the warning and returns False.
        ''' sFabricanteActual is set only when the check runs.
        ''' </summary>
        Public Shared Function ComprobarPosibilidadDeCatalogosDiferentes(ByRef sUnicoCatalogo As String, ByRef sFabricanteActual As String, Optional ByVal dttLineas As DataTable = Nothing) As Boolean
            sUnicoCatalogo = VGSQL.ExecuteSQLScalar("SELECT Valor FROM EmpresaParametros WHERE Clave='CatalogosPorEmpresa' AND Seccion='Especial'", True)
            If dttLineas Is Nothing Then dttLineas = Venta.Lineas
            If Not sUnicoCatalogo Is Nothing AndAlso sUnicoCatalogo.ToUpper = "S" AndAlso dttLineas.Rows.Count > 0 Then
                sFabricanteActual = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Fabricante IS NULL THEN '' ELSE Fabricante END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttLineas.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                For i As Integer = 1 To dttLineas.Rows.Count - 1
                    If sFabricanteActual <> VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Fabricante IS NULL THEN '' ELSE Fabricante END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttLineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", True) Then
                        XtraMessageBox.Show(CadenaTraducida("Generico", "CatalogosDiferentes", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Returns True when the service cancels the note, either at once or on the single retry
        ''' the user may request. A failed retry or a declined retry is logged with the service's
        ''' error text and returns False.
        ''' </summary>
        Public Shared Function CancelarAlbaranDeTraspasoWS(ByVal sSerie As String, ByVal iNumero As Long, ByVal iAño As Integer, ByVal dttDetalles As DataTable) As Boolean
            Dim sError As String = ""
            Try
                blnDesactivadosWS = False
                ' The local UTC offset is attached to the details table as ticks, e.g. UTC+1 gives
                ' "36000000000".
                If dttDetalles IsNot Nothing Then dttDetalles.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString()
                If WS.CancelarAlbaranTraspaso(iOfficeClienteID, sSerie, iNumero, iAño, intNumeroDeTienda, dttDetalles, sError) = False Then
                    If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.RetryCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Retry Then
                        If WS.CancelarAlbaranTraspaso(iOfficeClienteID, sSerie, iNumero, iAño, intNumeroDeTienda, dttDetalles, sError) = False Then
                            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            GuardarError(Now.ToString & " -> " & "Error CancelarAlbaranDeTraspasoWS : " & sError, "")
                        Else
                            Return True
                        End If
                    Else
                        GuardarError(Now.ToString & " -> " & "Error CancelarAlbaranDeTraspasoWS : " & sError, "")
                    End If
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                ' An exception marks the service as down and shows a warning that includes any
                ' error text already returned.
                blnDesactivadosWS = True
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & sError, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try
        End Function

    End Class
End Namespace
