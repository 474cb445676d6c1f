Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.General
Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports System.Data.SqlServerCe
Imports DevExpress.XtraUpdateCenter
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Security.Principal
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraPrinting
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports CynoRex.TPV.Net.Parametros.Dispositivos
Imports Microsoft.PointOfService
Imports System.Globalization.CultureInfo
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.LectorTarjetas
Imports DevExpress.XtraNavBar
Imports CG.Devices
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas

Partial Public Class Venta
    ''' <summary>
    ''' Adds one article to the ticket and returns a status code: 0 error or nothing added, 1
    ''' added or merged into an existing line, 2 line added but a price must be entered, 3 the
    ''' code is a size and colour model and the grid must open, 4 gift card whose customer was
    ''' switched. An exception ends in the Catch with no Return, so the function then returns 0.
    ''' </summary>
    Public Function InsertaLinea(ByVal CodigoDeArticulo As String, Optional MostrarEnVisor As Boolean = True, Optional Posicion As Integer = -1) As Integer
        '0 = Error
        '1 = OK
        '2 = Pide precio
        '3 = Abre jaula de tallas y colores
        '4 = Tarjeta regalo
        Try
            Dim ImporteAnterior As Double = 0 : Dim Cantidad As Double = CantidadPorDefecto : Dim EsDevolucion As Boolean = False : Dim CantidadMultiplicada As Double = 0 : Dim EsDevolucionTarjeta As Boolean = False
            ' Fila is a new row of Lineas but is not added to it here; every Return before
            ' GuardaLineaATabla leaves the ticket without it.
            Dim dttArticulos As DataTable, dttCodigos As DataTable, wwhere As String, Fila As DataRow = Lineas.NewRow
            Dim dttMod As DataTable
            ' MostrarError is also the return value: 4 after a gift-card customer change, 2
            ' when a zero price must be entered. The price check runs later, so 2 replaces 4.
            Dim MostrarError As Integer = 1
            Dim dttTemp As DataTable
            Dim TratamientoPeso As Boolean, PesoBalanza As Double, PrecioVentaAx As Double
            Dim strSS As String
            Dim AplicarDescuentoPorPuntosSuperados As Integer = 0

            'Numeros de serie
            If Cabecera.Rows(0).Item("TipoDeDocumento") = "PC" Then
                Fila.Item("Año") = Date.Today.Year
                Fila.Item("Serie") = Cabecera.Rows(0).Item("SerieDocumento")
                Fila.Item("Numero") = Cabecera.Rows(0).Item("NumeroDeDocumento")
            End If
            Fila.Item("NumeroDeTienda") = Cabecera.Rows(0).Item("NumeroDeTienda")
            Fila.Item("Mesa") = Cabecera.Rows(0).Item("Mesa")
            Fila.Item("NumeroDeCaja") = Cabecera.Rows(0).Item("NumeroDeCaja")
            Fila.Item("Fecha") = ObtenerFecha(True)
            Fila.Item("CodigoDeArticulo") = CodigoDeArticulo
            Fila.Item("SeccionId") = Helpers.DAL.Rutinas.SeccionActual
            Fila.Item("LineaDeDocumentoOrigen") = 0
            Fila.Item("ImpresoCocina") = 0
            Fila.Item("Facturado") = 0

            If CodigoDeArticulo.Length > 0 Then
                ' Keeps the code as typed or scanned, before barcode resolution; the
                ' box-quantity lookup below searches this value, not the resolved article
                ' code.
                UltimoArticuloIntroducido = CodigoDeArticulo

                ' ****************************************
                ' Código Barras
                If Configuracion.blnAccesoPorCodigoDeBarras Then ' Estamos trabajando con códigos de barras
                    dttCodigos = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)

                    ' Hacemos una pequeña corrección en el código de barras, si no ha encontrado coincidencias.
                    ' Ignoramos el digito de control
                    If dttCodigos Is Nothing OrElse dttCodigos.Rows.Count = 0 Then
                        ' When enabled, retries without the last character, taken as a check
                        ' digit, e.g. "8412345678905" is looked up as "841234567890". The
                        ' length check keeps the retry from searching an empty code.
                        If Configuracion.blnCBIgnorarDigitoControl AndAlso CodigoDeArticulo.Length > 1 Then
                            dttCodigos = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Replace(Mid(CodigoDeArticulo, 1, CodigoDeArticulo.Length - 1), "'", "''") & "'", False, True)

                        End If
                    End If

                    If dttCodigos IsNot Nothing AndAlso dttCodigos.Rows.Count > 0 Then
                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttCodigos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                        ' A barcode whose article is missing from Articulos counts as not
                        ' found, so the CodigoBarras_ean13 search below still runs.
                        If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                            dttCodigos = Nothing
                        End If
                    End If

                    ' Fallback on Articulos.CodigoBarras_ean13. The searched value is the
                    ' first N characters of the code, N being intLongitudMaxCodigoBarras
                    ' capped at the code length; with N = 0 it is just the code. E.g. N = 3
                    ' and "12345" gives "123".
                    If dttCodigos Is Nothing OrElse dttCodigos.Rows.Count = 0 Then
                        ' Si el código de barras no se ha encontrado porque es un ean13, buscamos sin el último carácter que normalmente es la clave de control.
                        wwhere = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, CodigoDeArticulo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > CodigoDeArticulo.Length, CodigoDeArticulo.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), CodigoDeArticulo), "'", "''") & "'"

                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & wwhere, False, True)
                        If dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 Then
                            ' Hemos encontrado el código de barras, pues ya no sería un código de barras
                            CodigoDeArticulo = dttArticulos.Rows(0).Item("CodigoDeArticulo")

                        Else
                            ' Same search with the last character dropped: N = 3 and "12345"
                            ' gives "123", N = 0 gives "1234".
                            If Configuracion.blnCBIgnorarDigitoControl AndAlso CodigoDeArticulo.Length > 1 Then
                                wwhere = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, CodigoDeArticulo.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > CodigoDeArticulo.Length - 1, CodigoDeArticulo.Length - 1, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), Mid(CodigoDeArticulo, 1, CodigoDeArticulo.Length - 1)), "'", "''") & "'"

                                dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & wwhere, False, True)
                                If dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 Then
                                    ' Hemos encontrado el código de barras, pues ya no sería un código de barras
                                    CodigoDeArticulo = dttArticulos.Rows(0).Item("CodigoDeArticulo")

                                End If
                            End If
                        End If
                    Else
                        ' De momento cada artículo tiene un sólo código de barras
                        ' Independientemente de lo que nos manden en codigo de barras, asignamos el codigo de articulo
                        CodigoDeArticulo = dttCodigos.Rows(0).Item("CodigoDeArticulo")
                        ' Si el artículo del codigo de barras tiene unidades(cantidad por caja), se lo aplicamos a la cantidad por defecto para que automaticamente
                        ' inserte la cantidad correcta
                        If dttCodigos.Rows(0).Item("Unidades") IsNot DBNull.Value AndAlso dttCodigos.Rows(0).Item("Unidades") <> 0 Then
                            ' A quantity typed before the scan multiplies the units per pack:
                            ' 6 units with 2 typed gives 12; with nothing typed the quantity
                            ' is the 6 units.
                            If CantidadPorDefecto <> Configuracion.intCantidadPorDefecto Then
                                ' Se ha introducido una cantidad, por lo tanto se multiplica por las unidades del artículo,
                                ' o sea por la cantidad de productos de la caja
                                Cantidad = dttCodigos.Rows(0).Item("Unidades") * CantidadPorDefecto
                            Else
                                Cantidad = dttCodigos.Rows(0).Item("Unidades")
                            End If
                        Else
                            Cantidad = CantidadPorDefecto
                        End If
                    End If
                End If

                ' Tratamiento para multiplicar la cantidad por el valor de cantidad por caja del articulo si está activado el tema de cantidad por caja
                If Configuracion.blnHabilitarCantidadPorCaja Then
                    ' Recogemos el articulo sin su cantidad por caja
                    dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(UltimoArticuloIntroducido, "'", "''") & "'", False, True)

                    ' With box quantities on, the raw input is looked up as an article code; a
                    ' CantidadPorCaja above 0 replaces, not multiplies, any quantity taken
                    ' from the barcode. Otherwise the article is read again by the resolved
                    ' code.
                    If dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 AndAlso dttArticulos.Rows(0).Item("CantidadPorCaja") IsNot DBNull.Value AndAlso dttArticulos.Rows(0).Item("CantidadPorCaja") > 0 Then
                        Cantidad = dttArticulos.Rows(0).Item("CantidadPorCaja")
                    Else
                        ' Recogemos el articulo con su cantidad por caja
                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
                    End If
                Else
                    ' Recogemos el articulo sin su cantidad por caja
                    dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
                End If

                'Si no hemos encontrado ningún codigo de articulo y tenemos tarjeta regalo
                If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                    If TarjetaRegalo.blnActivadaTarjetaRegalo Then
                        ' A gift card must have exactly intLongTarjeta characters and start
                        ' with strPrefijoTarjeta; the article code is the three characters
                        ' right after the prefix, e.g. characters 3 to 5 with a two-character
                        ' prefix.
                        If CodigoDeArticulo.Length = TarjetaRegalo.intLongTarjeta Then
                            'miraremos que los primeros caracteres coincidan con el prefijo configurado
                            If CodigoDeArticulo.Substring(0, TarjetaRegalo.strPrefijoTarjeta.Length) = TarjetaRegalo.strPrefijoTarjeta Then
                                'Buscamos el código sin el prefijo
                                dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Mid(CodigoDeArticulo, TarjetaRegalo.strPrefijoTarjeta.Length + 1, 3), "'", "''") & "'", False, True)
                                If dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 Then

                                    If dttArticulos.Rows(0).Item("ControlParlotserie") Then 'Guardamos el número de serie desde el código leído si tiene este tratamiento.
                                        ' The full card code is kept as the line's serial
                                        ' number; it is what the duplicate-serial check below
                                        ' compares.
                                        Fila.Item("Observaciones") = CodigoDeArticulo
                                    End If

                                    CodigoDeArticulo = dttArticulos.Rows(0)("CodigoDeArticulo")

                                    ' A found receipt marks the line as a card return, so its
                                    ' quantity is negated before the amount is calculated;
                                    ' ImporteAnterior is later used as the price when the
                                    ' customer was switched.
                                    EsDevolucionTarjeta = TarjetaRegaloReciboEncontrado(Fila.Item("Observaciones"), ImporteAnterior)

                                    'Seguidamente, establecemos la cabecera a nombre del cliente de tarjetas
                                    If Cabecera.Rows(0).Item("CodigoDeCliente") <> TarjetaRegalo.intClienteTarjeta Then
                                        Aplicacion.Venta.CambioDeCliente(TarjetaRegalo.intClienteTarjeta, Nothing)
                                        ' Set only when the customer really changes; if the
                                        ' ticket is already on the card customer the result
                                        ' stays 1 and the previous amount is not used as the
                                        ' price.
                                        MostrarError = 4
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If


                '¿es un mueble?
                If Empresa.blnTratamientoNumerosSerie AndAlso dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 AndAlso dttArticulos.Rows(0).Item("ControlParlotserie") Then
                    strSS = "Mueble disponible..."
                Else
                    strSS = ""
                End If
                ' An article under serial-number control cannot appear twice with the same
                ' Observaciones value on the ticket; the second scan is refused and nothing is
                ' added.
                If strSS <> "" AndAlso Fila.Item("Observaciones") IsNot DBNull.Value AndAlso Fila.Item("Observaciones") <> "" Then
                    For i As Integer = 0 To Lineas.Rows.Count - 1
                        If Lineas.Rows(i).Item("Observaciones") IsNot DBNull.Value AndAlso Lineas.Rows(i).Item("Observaciones") <> "" AndAlso Lineas.Rows(i).Item("Observaciones") = Fila.Item("Observaciones") Then
                            XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_NumeroSerieRepetido", False) & " " & dttArticulos.Rows(0)("CodigoDeArticulo"), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return 0
                        End If
                    Next
                End If
                If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                    ' ****************************************
                    ' Comprobamos si es un codigo de barras muy especial
                    If Helpers.DAL.Rutinas.EsCodigoDeBarrasEspecial(CodigoDeArticulo, CantidadMultiplicada, dttArticulos, EsDevolucion, TratamientoPeso) = False Then
                        ' No es un codigo de barras especial
                        ' Busquemos en modelo
                        dttMod = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
                        ' A model with sizes and colours returns 3 without adding a line, so
                        ' the caller can open the grid.
                        If Configuracion.blnActivarTallasYColores AndAlso dttMod IsNot Nothing AndAlso dttMod.Rows.Count > 0 Then
                            Return 3
                        Else
                            RaiseEvent VentaError(New EventArgs, "") ' msg_ArticuloNoEncontrado ' Articulo no encontrado
                            Return 0
                        End If
                    End If
                End If
                If CBool(dttArticulos.Rows(0).Item("OcultarEnTPV")) = True OrElse CBool(dttArticulos.Rows(0).Item("Obsoleto")) = True Then
                    RaiseEvent VentaError(New EventArgs, "msg_ArticuloNoTPV") ' Obsoleto
                    Return 0
                End If
                ' TipoTienda lists the shop types that may sell the article and is matched as
                ' a substring: "AB" accepts shops of type "A" and "B". An empty or null list
                ' allows every shop.
                If dttTienda.Rows(0).Item("TipoDeTienda") IsNot Nothing AndAlso dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value AndAlso dttArticulos.Rows(0).Item("TipoTienda") IsNot Nothing AndAlso dttArticulos.Rows(0).Item("TipoTienda") IsNot DBNull.Value AndAlso dttArticulos.Rows(0).Item("TipoTienda").Length > 0 AndAlso InStr(dttArticulos.Rows(0).Item("TipoTienda"), dttTienda.Rows(0).Item("TipoDeTienda")) < 1 Then
                    RaiseEvent VentaError(New EventArgs, "msg_ArticuloNoTPV") ' Obsoleto
                    Return 0
                End If
                If Parametros.PantallaPrincipal.Familias.strFamiliasOcultar.Length > 0 Then
                    ' strFamiliasOcultar holds quoted codes separated by commas; wrapping both
                    ' sides in commas matches whole entries only, e.g. ",'01'," is found in
                    ' ",'01','02'," but ",'1'," is not.
                    If InStr("," & Parametros.PantallaPrincipal.Familias.strFamiliasOcultar & ",", ",'" & dttArticulos.Rows(0).Item("Familia") & "',") > 0 Then
                        RaiseEvent VentaError(New EventArgs, "msg_ArticuloNoTPV") ' Obsoleto
                        Return 0
                    End If
                End If

                ' Si el código de barras trae el peso, la cantidad es la leída del código
                If TratamientoPeso Then
                    Cantidad = CantidadMultiplicada
                End If

                Fila.Item("CodigoDeArticulo") = dttArticulos.Rows(0).Item("CodigoDeArticulo")
                'Perque si t'ha quedat un nom voll per el visor.
                If dttArticulos.Rows(0).Item("Descripcion") Is DBNull.Value Then
                    Fila.Item("Descripcion") = IIf(DescripcionMacro.Length > 0, DescripcionMacro, "")
                Else
                    If DescripcionMacro.Length > 0 Then
                        ' If the assignment throws, e.g. the text is longer than the column
                        ' allows, the first 50 characters are kept.
                        Try
                            Fila.Item("Descripcion") = DescripcionMacro & " " & dttArticulos.Rows(0).Item("Descripcion")
                        Catch ex As Exception
                            Fila.Item("Descripcion") = Mid(DescripcionMacro & " " & dttArticulos.Rows(0).Item("Descripcion"), 1, 50)
                        End Try
                    Else
                        Try
                            Fila.Item("Descripcion") = dttArticulos.Rows(0).Item("Descripcion")
                        Catch ex As Exception
                            Fila.Item("Descripcion") = Mid(dttArticulos.Rows(0).Item("Descripcion"), 1, 50)
                        End Try
                    End If
                End If

                ' Miramos si es un articulo con tratamiento de peso que hay que pesar en la balanza
                If dttArticulos.Rows(0).Item("TratamientoPeso") AndAlso Not TratamientoPeso AndAlso Not EsDevolucion Then
                    If Parametros.Balanza.Configuracion.dttBalanza IsNot Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo") Then
                        ' TipoPuerto "O" reads through the OPOS scale object, "X" through the
                        ' helper chosen by NombreWin, anything else through obalanza.
                        If Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "O" Then
                            Try
                                'We need to call this method to start weighing before call BaseScaleClass.ReadWeight.
                                DispositivosOPOS.Balanza.DirectIO(235, 1, DBNull.Value)
                                ' PorDescuento is saved and put back around the price lookup,
                                ' so reading the price for the scale leaves the customer's
                                ' discount as it was.
                                PrecioVentaAx = PorDescuento
                                DispositivosOPOS.Balanza.DisplayText(dttArticulos.Rows(0).Item("Descripcion"))
                                '## Pasamos a milimos
                                DispositivosOPOS.Balanza.UnitPrice = ComprobarPrecioEspecialPromocion(CodigoDeArticulo) * 1000 'Ya leera el precio de la base de datos
                                'pegats (per davant per la Promocio(CR,etc))
                                PorDescuento = PrecioVentaAx
                                ' ReadWeight waits at most 10000 ms for a stable weight.
                                PesoBalanza = DispositivosOPOS.Balanza.ReadWeight(10000)
                                PesoBalanza = PesoBalanza / 1000 ' "g" to "Kg".
                            Catch OPOSExcept As Exception
                                ' Other failures leave PesoBalanza at 0 from its declaration,
                                ' so every exception here leads to the retry prompt.
                                If OPOSExcept.Message = "Zero-Weight" Then
                                    PesoBalanza = 0
                                End If
                            End Try
                        ElseIf Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "X" Then
                            ' LLamamos a la rutina que se comunica con la balanza
                            PrecioVentaAx = PorDescuento
                            ' A NombreWin other than these two leaves PesoBalanza at 0.
                            Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                Case "AVERY"
                                    PesoBalanza = BalanzaDLL.LeerPeso(ComprobarPrecioEspecialPromocion(CodigoDeArticulo)) 'Ya leera el precio de la base de datos
                                Case "METTLERTOLEDO"
                                    PesoBalanza = BalanzaMettlerToledo.GetPeso(ComprobarPrecioEspecialPromocion(CodigoDeArticulo)) 'Ya leera el precio de la base de datos
                            End Select
                            'pegats (per davant per la Promocio(CR,etc))
                            PorDescuento = PrecioVentaAx
                        Else
                            PesoBalanza = obalanza.LeerPeso
                        End If
                        ' A zero or negative weight counts as a failed reading; each scale
                        ' brand gets its display calls before the user may retry once.
                        If PesoBalanza > 0 Then
                            Fila.Item("CantidadFacturada") = PesoBalanza
                        Else 'Ha salido mal la lectura del peso
                            Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                Case "DALBEBEX SCALE"
                                    DispositivosOPOS.Balanza.DirectIO(226, 1, 1)
                                    DispositivosOPOS.Balanza.DirectIO(226, 2, 20)
                                    DispositivosOPOS.Balanza.DirectIO(226, 3, 11)
                                    DispositivosOPOS.Balanza.DirectIO(226, 5, 0)
                                    DispositivosOPOS.Balanza.DirectIO(224, 0, "")
                                Case "AVERY"
                                    BalanzaDLL.MostrarVisorVendedor()
                                Case "METTLERTOLEDO"
                                    BalanzaMettlerToledo.OcultarVisor(False)
                            End Select

                            ' Retry reads once more with no further prompt; if that reading
                            ' also fails the line is still added with quantity 0. Cancel
                            ' returns 0 and adds nothing.
                            If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_BalanzaInestable", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Retry Then
                                If Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "O" Then
                                    Try
                                        PrecioVentaAx = PorDescuento
                                        DispositivosOPOS.Balanza.DisplayText(dttArticulos.Rows(0).Item("Descripcion"))
                                        DispositivosOPOS.Balanza.UnitPrice = ComprobarPrecioEspecialPromocion(CodigoDeArticulo) * 1000 '## Pasamos a milimos
                                        'pegats (per davant per la Promocio(CR,etc))
                                        PorDescuento = PrecioVentaAx
                                        PesoBalanza = DispositivosOPOS.Balanza.ReadWeight(10000)
                                        PesoBalanza = PesoBalanza / 1000 ' "g" to "Kg".
                                    Catch OPOSExcept As Exception
                                        ' Si la balanza está a cero por ejemplo
                                        PesoBalanza = 0
                                    End Try
                                ElseIf Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "X" Then
                                    ' LLamamos a la rutina que se comunica con la balanza
                                    PrecioVentaAx = PorDescuento
                                    Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                        Case "AVERY"
                                            PesoBalanza = BalanzaDLL.LeerPeso(ComprobarPrecioEspecialPromocion(CodigoDeArticulo)) 'Ya leera el precio de la base de datos
                                        Case "METTLERTOLEDO"
                                            PesoBalanza = BalanzaMettlerToledo.GetPeso(ComprobarPrecioEspecialPromocion(CodigoDeArticulo)) 'Ya leera el precio de la base de datos
                                    End Select
                                    'pegats (per davant per la Promocio(CR,etc))
                                    PorDescuento = PrecioVentaAx
                                Else
                                    PesoBalanza = obalanza.LeerPeso
                                End If
                                If PesoBalanza > 0 Then
                                    Fila.Item("CantidadFacturada") = PesoBalanza
                                Else
                                    Fila.Item("CantidadFacturada") = 0
                                End If
                            Else
                                Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                    Case "DALBEBEX SCALE"
                                        DispositivosOPOS.Balanza.DirectIO(227, 0, DBNull.Value)
                                        DispositivosOPOS.Balanza.DirectIO(225, 0, DBNull.Value)
                                    Case "AVERY"
                                        BalanzaDLL.MostrarVisorVendedor()
                                    Case "METTLERTOLEDO"
                                        BalanzaMettlerToledo.OcultarVisor(False)
                                End Select
                                Fila.Item("CantidadFacturada") = 0
                                Return 0
                            End If

                            ' After a retry the per-brand closing calls run whatever the
                            ' second reading gave.
                            Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                                Case "DALBEBEX SCALE"
                                    DispositivosOPOS.Balanza.DirectIO(227, 0, DBNull.Value)
                                    DispositivosOPOS.Balanza.DirectIO(225, 0, DBNull.Value)
                                Case "AVERY"
                                    BalanzaDLL.MostrarVisorVendedor()
                                Case "METTLERTOLEDO"
                                    BalanzaMettlerToledo.OcultarVisor(False)
                            End Select
                        End If
                    Else
                        ' No tenemos balanza
                        Fila.Item("CantidadFacturada") = IIf(Cantidad = 0, CantidadPorDefecto, Cantidad)
                    End If
                Else
                    Fila.Item("CantidadFacturada") = IIf(Cantidad = 0, CantidadPorDefecto, Cantidad)
                End If

                ' ****************
                ' Control Stock
                If dttArticulos.Rows(0).Item("TratarStock") Then
                    ' When the stock check returns False nothing is added.
                    If Not AvisarRupturaStockMinimos(CodigoDeArticulo, Fila.Item("CantidadFacturada"), True, "") Then
                        Return 0
                    End If
                End If

                ' *****************
                ' Promociones
                Dim codigoPromo As String = ""
                ' Returns the promotion type, compared with "AXB", "ADB" and "CR" further
                ' down, and fills codigoPromo.
                Fila.Item("Promocion") = ObtenerPromocion(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "", codigoPromo)
                Fila.Item("CodigoPromocion") = codigoPromo

                ' **************************************
                ' Control de Precio de Venta Facilitado
                If PrecioVentaMacro1 Then
                    Fila.Item("PrecioVenta") = ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 1)
                    Fila.Item("Observaciones") = "M1"
                ElseIf PrecioVentaMacro2 Then
                    Fila.Item("PrecioVenta") = ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 2)
                    Fila.Item("Observaciones") = "M2"
                ElseIf PrecioVentaMacro3 Then
                    Fila.Item("PrecioVenta") = ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 3)
                    Fila.Item("Observaciones") = "M3"
                ElseIf PrecioVentaMacro4 Then
                    Fila.Item("PrecioVenta") = ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 4)
                    Fila.Item("Observaciones") = "M4"
                ElseIf DescuentoMacro Then
                    ' This branch puts PorDescuento back after the price lookup, so the
                    ' customer's discount survives it.
                    AplicarDescuentoPorPuntosSuperados = PorDescuento 'No podemos anular el descuento del cliente sin antes guardarlo

                    Fila.Item("PrecioVenta") = ComprobarPrecioEspecialPromocion(CodigoDeArticulo)
                    PorDescuento = AplicarDescuentoPorPuntosSuperados 'Una vez comprobado el precio recuperamos el descuento del cliente
                Else
                    Fila.Item("PrecioVenta") = ComprobarPrecioEspecialPromocion(CodigoDeArticulo)
                End If
                ' For a gift card whose customer was switched, a previous amount above 0
                ' replaces the looked-up price.
                If MostrarError = 4 Then
                    If ImporteAnterior > 0 Then
                        Fila.Item("PrecioVenta") = ImporteAnterior
                    End If
                End If

                ' ****************************************************************************************************
                ' Comprobamos si se ha llegado a los puntos necesarios para obtener un descuento en el articulo actual
                If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 AndAlso Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 Then
                    If Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= PuntosAcumuladosCliente(Cabecera.Rows(0).Item("CodigoDeCliente"), True) Then
                        PorDescuento = Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados
                    End If
                End If

                Fila.Item("PorDescuento") = PorDescuento

                ' For a return barcode CantidadMultiplicada is the amount. With no price,
                ' price = amount / quantity rounded to the currency decimals; otherwise
                ' quantity = amount·100 / (price·(100 − discount)), e.g. 9 with price 10 and
                ' 10% gives 900 / 900 = 1.
                If EsDevolucion Then
                    If Fila.Item("PrecioVenta") = 0 Then
                        Fila.Item("PrecioVenta") = Math.Round(CantidadMultiplicada / Fila.Item("CantidadFacturada"), intDecimalesDivisa)
                    Else
                        Fila.Item("CantidadFacturada") = (CantidadMultiplicada * 100) / ((100 * Fila.Item("PrecioVenta")) - (Fila.Item("PrecioVenta") * Fila.Item("PorDescuento")))
                    End If
                End If

                ' Comprobación de si pueden estar duplicadas
                ' Los artículos serán iguales si tienen el mismo precio y el mismo descuento
                ' hay que comparar tambien el precio con la tarifa

                If Configuracion.blnSumarArticulosIguales Then
                    dttTemp = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(Cabecera.Rows(0).Item("Tarifa").ToString(), "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(Fila.Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    If dttTemp IsNot Nothing AndAlso dttTemp.Rows.Count > 0 AndAlso dttTemp.Rows(0).Item("Precio") IsNot DBNull.Value AndAlso dttTemp.Rows(0).Item("Precio") <> 0 Then

                        Dim SumarLineas As Boolean = True
                        ' In the restaurant sector ".." in the description marks an article
                        ' with complements.
                        If Configuracion.strSector.ToUpper() = "RES" Then
                            'Si tiene .. son complementos
                            If InStr(Fila.Item("Descripcion"), "..") > 0 Then
                                ' Es menú o complementos o ambos
                                ' comprobamos que no sea menú
                                If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE Codi=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' OR Complementario=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True).Rows.Count > 0 Then
                                    ' Articles listed in strArticulosMenu still merge even
                                    ' when they have complements.
                                    If Not ContieneCodigoPromocion(Parametros.Menu.Configuracion.strArticulosMenu, dttArticulos.Rows(0).Item("CodigoDeArticulo")) Then
                                        ' Si tiene complementario no puede ser menú
                                        SumarLineas = False
                                    End If
                                End If
                            End If

                            ' Negative quantities never merge.
                            If Fila.Item("CantidadFacturada") < 0 Then
                                'Nunca se sumaran lineas con cantidad negativa.
                                SumarLineas = False
                            End If

                        Else
                            If Configuracion.blnActivarTallasYColores Then
                                ' Si tiene .. son complementos
                                ' Y sólo habrá complementos con el concepto de Talla y Color asignado
                                If InStr(Fila.Item("Descripcion"), "..") > 0 AndAlso VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModeloComplementarios WHERE Codi='" & Replace(Convert.ToString(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", True)), "'", "''") & "' OR Complementario='" & Replace(Convert.ToString(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", True)), "'", "''") & "'", False, True).Rows.Count > 0 Then
                                    SumarLineas = False
                                End If
                            Else
                                ' No se pueden sumar artículos si tienen complementos
                                ' Si tiene .. son complementos
                                If InStr(Fila.Item("Descripcion"), "..") > 0 Then
                                    If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE Codi=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' OR Complementario=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True).Rows.Count > 0 Then
                                        SumarLineas = False
                                    End If
                                End If
                            End If

                            If Fila.Item("CantidadFacturada") < 0 Then
                                SumarLineas = False
                            End If

                        End If

                        ' Los artículos con número de serie no se suman
                        If SumarLineas AndAlso Empresa.blnTratamientoNumerosSerie AndAlso dttArticulos.Rows(0).Item("ControlParlotserie") Then
                            SumarLineas = False
                        End If

                        If SumarLineas Then
                            For i As Integer = 0 To Lineas.Rows.Count - 1
                                If Lineas.Rows(i).Item("CodigoDeArticulo") = dttArticulos.Rows(0).Item("CodigoDeArticulo") Then
                                    If Lineas.Rows(i).Item("Descripcion") = dttArticulos.Rows(0).Item("Descripcion") OrElse Parametros.PedidoCliente.Configuracion.blnActivarPicking Then
                                        ' Se compara también la descripción para controlar posibles promociones
                                        If Lineas.Rows(i).Item("PrecioVenta") <> 0 AndAlso dttTemp.Rows(0).Item("Precio") IsNot DBNull.Value AndAlso Lineas.Rows(i).Item("PrecioVenta") = RedondearDecimalesImporte(dttTemp.Rows(0).Item("Precio"), -1) Then
                                            ' Comprobamos la unicidad del descuento
                                            If Lineas.Rows(i).Item("PorDescuento") = PorDescuento OrElse Parametros.PedidoCliente.Configuracion.blnActivarPicking Then

                                                If (Not Lineas.Rows(i).Item("ImpresoCocina") AndAlso Not Lineas.Rows(i).Item("Facturado")) OrElse Configuracion.blnPermitirModificarVentaFacturada Then
                                                    ' Only the existing line's quantity changes; Fila is
                                                    ' never added. This return skips the resets at the
                                                    ' end, so they are done here.
                                                    If ActualizaLinea(Lineas.Rows(i).Item("Contador"), "CantidadFacturada", Lineas.Rows(i).Item("CantidadFacturada") + Fila.Item("CantidadFacturada"), True) Then
                                                        ReiniciarValoresDelEscaneo()
                                                        Return 1
                                                    Else
                                                        CantidadPorDefecto = Configuracion.intCantidadPorDefecto
                                                        RaiseEvent VentaError(New EventArgs, "") ' Ha fallado la actualización del artículo
                                                        Return 0
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    End If
                End If

                ' Restaurant supplements may keep a zero price without asking.
                If Configuracion.strSector = "RES" AndAlso EsUnSuplemento(Fila.Item("CodigoDeArticulo")) Then
                    ' Si es res y es un complemento, que no nos pida el precio 0
                Else
                    '' ********************
                    '' Precio 0
                    If Fila.Item("PrecioVenta") = 0 Then
                        If Configuracion.blnPreguntarIntroducirPrecio0 Then
                            MostrarError = 2

                        ElseIf Not Configuracion.blnPermitirPrecio0 Then
                            MostrarError = 2
                        End If
                    End If
                End If

                Fila.Item("CodigoDeVendedor") = Vendedor.Rows(0).Item("Vendedor")
                Fila.Item("ArticulosTipoImpuesto") = ComprobarIvaAlternativo(dttArticulos, dttArticulos.Rows(0).Item("TipoIva"))

                ' Without merging of identical articles, AXB and ADB (any case) and CR
                ' promotions still add to the first line with the same article code, with no
                ' price, discount or kitchen checks, provided the tariff price is not zero.
                If Not Configuracion.blnSumarArticulosIguales AndAlso Fila.Item("PrecioVenta") <> 0 Then ' Si no venden artículos iguales en líneas diferentes
                    ' Si es una promoción que aplica descuento hacemos las cosas de otra manera
                    If UCase(Fila.Item("Promocion")) = "AXB" OrElse UCase(Fila.Item("Promocion")) = "ADB" OrElse Fila.Item("Promocion") = "CR" Then
                        ' BUSCAR PRECIO POR TARIFA y si el precio de la línea es 0, hacer un update en vez de insertar nueva línea
                        ' hay que comparar tambien el precio con la tarifa
                        dttTemp = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(Cabecera.Rows(0).Item("Tarifa").ToString(), "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(Fila.Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                        If dttTemp IsNot Nothing AndAlso dttTemp.Rows.Count > 0 AndAlso dttTemp.Rows(0).Item("Precio") IsNot DBNull.Value AndAlso dttTemp.Rows(0).Item("Precio") <> 0 Then
                            ' Buscamos si está y si está hacemos un update en vez de insertar la línea
                            For i As Integer = 0 To Lineas.Rows.Count - 1
                                If Lineas.Rows(i).Item("CodigoDeArticulo") = dttArticulos.Rows(0).Item("CodigoDeArticulo") Then
                                    If ActualizaLinea(Lineas.Rows(i).Item("Contador"), "CantidadFacturada", Lineas.Rows(i).Item("CantidadFacturada") + Fila.Item("CantidadFacturada"), True) Then
                                        ReiniciarValoresDelEscaneo()
                                        Return 1 ' Ha actualizado
                                    Else
                                        RaiseEvent VentaError(New EventArgs, "") ' Ha fallado la actualización del artículo
                                        Return 0
                                    End If
                                End If
                            Next
                        End If
                    End If

                End If

                ' Negated before the amount is calculated, so the card return's amount comes
                ' out negative.
                If EsDevolucionTarjeta Then
                    Fila.Item("CantidadFacturada") *= -1
                End If

                ' Runs after quantity, sign, price and discount are final, since the amount
                ' depends on all of them.
                CalculaImporteLinea(Fila)

                ' Variable que almacena el importe PVP de la línea
                Dim ImportePVP As Double = ObtenerImportePVP(dttArticulos.Rows(0).Item("CodigoDeArticulo"), Fila.Item("CantidadFacturada"))
                ' The fallback is quantity times price without the discount: 2 × 3.50 = 7.00.
                If ImportePVP <> 0 Then
                    Fila.Item("ImportePVP") = ImportePVP
                Else
                    ' Si el ImportePVP no viene dado, lo calculamos con la cantidad y el precio de venta
                    Fila.Item("ImportePVP") = Fila.Item("CantidadFacturada") * Fila.Item("PrecioVenta")
                End If

                ReiniciarValoresDelEscaneo()
            Else
                RaiseEvent VentaError(New EventArgs, "") ' msg_ArticuloNoEncontrado
                Return 0
            End If

            Fila.Item("CodigoDeVendedor") = Vendedor.Rows(0).Item("Vendedor")
            GuardaLineaATabla(Fila, True, 0, MostrarEnVisor, Posicion)

            ' Borramos líneas vacías
            Dim Indice As Integer = 0
            ' Rows with Contador 0 are dropped. The scan restarts after each removal because
            ' the following rows shift down.
            While Indice < Lineas.Rows.Count
                If Lineas.Rows(Indice).Item("Contador") = 0 Then
                    Lineas.Rows.RemoveAt(Indice)
                    Indice = 0
                Else
                    Indice += 1
                End If
            End While

            Return MostrarError
        Catch ex As Exception
            MsgBox("Error insertando: " & ex.Message)
            GuardarError(ex.Message, ex.StackTrace.ToString())
            ' A message containing "ExecuteReader" reopens the database connection; the
            ' function then returns 0.
            If InStr(ex.Message, "ExecuteReader") > 0 Then
                VGSQL.Reconectar()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Per-scan state goes back to defaults so the next article does not inherit this one's
    ''' quantity, discount, description prefix or macro price.
    ''' </summary>
    Private Sub ReiniciarValoresDelEscaneo()
        CantidadPorDefecto = Configuracion.intCantidadPorDefecto
        PorDescuento = Cabecera.Rows(0).Item("PorDescuentoUltimo")
        DescripcionMacro = ""

        ' Para no aplicar dos veces el descuento y la promoción
        PrecioVentaMacro1 = False : PrecioVentaMacro2 = False
        PrecioVentaMacro3 = False : PrecioVentaMacro4 = False
        DescuentoMacro = False
    End Sub


End Class
