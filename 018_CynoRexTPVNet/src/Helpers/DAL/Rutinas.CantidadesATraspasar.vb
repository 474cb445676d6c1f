Namespace Helpers.DAL
Partial Public Class Rutinas


    ''' <summary>
    ''' Determina si la tarjeta introducida es de un recibo activo de tarjeta regalo
    ''' </summary>
    ''' <param name="sTarjeta">Código de la tarjeta</param>
    ''' <param name="dImporteTarjeta">Devuelve el importe de la tarjeta regalo</param>
    ''' <returns>True si es una tarjeta regalo activa. En el parámetro dImporteTarjeta tiene el importe de la tarjeta</returns>
    ''' <remarks>Obtiene el código de tarjeta regalo y la cantidad de dinero que tiene de la tabla de recibos (la tarjeta queda descontada en la tabla de facturas)</remarks>
    Public Shared Function TarjetaRegaloReciboEncontrado(ByVal sTarjeta As String, ByRef dImporteTarjeta As Double) As Boolean
        Dim dttCompararCod As DataTable

        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
            Try
                Aplicacion.blnDesactivadosWS = False
                ' PatronLikeLiteral escapes the code, so LIKE matches the Observaciones text
                ' exactly and not as a pattern.
                dttCompararCod = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Recibos WHERE Observaciones like '" & PatronLikeLiteral(sTarjeta) & "' AND Situacion='AN'").Tables(0).Copy
                AdjustDSTimeZone(dttCompararCod)
            Catch ex As Exception
                ' If the web service fails, the flag is set and the table is cleared, so the
                ' function returns False as if no receipt existed.
                Aplicacion.blnDesactivadosWS = True
                dttCompararCod = Nothing
            End Try
        Else
            dttCompararCod = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE Observaciones like '" & PatronLikeLiteral(sTarjeta) & "' AND Situacion='AN'", False, True)
        End If

        If Not dttCompararCod Is Nothing AndAlso dttCompararCod.Rows.Count > 0 Then
            ' Only the first matching receipt is read. When nothing is found, dImporteTarjeta
            ' keeps the value the caller passed in.
            dImporteTarjeta = dttCompararCod.Rows(0)("Importe")
        End If

        If Not dttCompararCod Is Nothing AndAlso dttCompararCod.Rows.Count > 0 Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Convierte un texto en un patrón LIKE que sólo coincide con ese texto literal
    ''' </summary>
    Private Shared Function PatronLikeLiteral(ByVal sValor As String) As String
        ' "[" must be escaped first; otherwise the brackets added for % and _ would be escaped
        ' again. For example, "[5%_" becomes "[[]5[%][_]", and a quote is doubled for the SQL
        ' literal.
        Return Replace(Replace(Replace(Replace(sValor, "[", "[[]"), "%", "[%]"), "_", "[_]"), "'", "''")
    End Function

    ''' <summary>
    ''' Obtiene si el centro puede servir todo el pedido de traspaso.
    ''' </summary>
    ''' <param name="dsPedido">DataSet del pedido</param>
    ''' <returns>True si se puede servir todo el pedido</returns>
    Private Shared Function CentralPuedeServirTodoElPedido(ByVal dsPedido As System.Data.DataSet) As Boolean
        Dim dttTiendaLocal As DataTable
        Dim arrNoHayCantidadSuficiente As ArrayList
        Dim blnCentralPuedeServirTodoElPedido As Boolean
        Dim dCantidadPedida As Double
        Dim dCantidadDisponible As Double
        Dim strSQL As String

        dttTiendaLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE InstalacionCentral=1", False, True)

        blnCentralPuedeServirTodoElPedido = True

        arrNoHayCantidadSuficiente = New ArrayList

        Try
            Dim intAlmacen As Integer
            Dim i As Integer

            intAlmacen = 0
            ' A NULL Valor comes back as 0. An empty or "0" result means no destination warehouse
            ' is configured.
            strSQL = "SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'"
            Dim strValor As String
            strValor = WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
            If strValor = "" OrElse strValor = "0" Then
                intAlmacen = 0
            Else
                intAlmacen = CInt(strValor)
            End If

            ' A positive intAlmacenSalida overrides the company parameter.
            If CynoRex.TPV.Net.Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                intAlmacen = CynoRex.TPV.Net.Parametros.General.Configuracion.intAlmacenSalida
            End If

            'Miramos el almacen del punto central.
            If intAlmacen = 0 AndAlso Not dttTiendaLocal Is Nothing AndAlso dttTiendaLocal.Rows.Count > 0 Then
                ' The central store number is used only when neither setting supplied a warehouse.
                intAlmacen = dttTiendaLocal.Rows(0).Item("NumeroDeTienda")
            End If

            ' With no warehouse to check, the order counts as fully servable and nothing is
            ' reserved.
            If intAlmacen = 0 Then
                Return blnCentralPuedeServirTodoElPedido
            End If

            With dsPedido.Tables("DetallePedidos")
                For i = 0 To .Rows.Count - 1
                    ' The sum covers every line with the same article, so an article split across
                    ' lines is compared in total. Each of its lines is then checked and reported
                    ' separately.
                    dCantidadPedida = .Compute("SUM(Cantidad)", "CodigoDeArticulo='" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'")

                    ' With blnAlmacenPorLinea, each line's own Almacen is used instead of the
                    ' resolved warehouse.
                    If Parametros.General.Configuracion.blnAlmacenPorLinea Then
                        strSQL = "SELECT " & ActualizarDisponible() & " FROM Stocks WHERE CodigoDeArticulo='" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "' AND Almacen=" & .Rows(i).Item("Almacen")
                    Else
                        strSQL = "SELECT " & ActualizarDisponible() & " FROM Stocks WHERE CodigoDeArticulo='" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "' AND Almacen=" & intAlmacen
                    End If
                    dCantidadDisponible = WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)

                    ' Both sides are rounded to the company's quantity decimals first. With 2
                    ' decimals, 3.004 ordered against 3.0 available is not a shortage.
                    If Math.Round(dCantidadPedida, Parametros.General.Empresa.intDecimalesCantidad) > Math.Round(dCantidadDisponible, Parametros.General.Empresa.intDecimalesCantidad) Then
                        'No tiene cantidad disponible para servir todo el pedido.
                        Dim sCadenaAniadir As String
                        sCadenaAniadir = .Rows(i).Item("CodigoDeArticulo") & " " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                        ' The header and separator are added only before the first short article.
                        If arrNoHayCantidadSuficiente.Count = 0 Then
                            arrNoHayCantidadSuficiente.Add(CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo") & Space(35) & CadenaTraducida("Generico", "Cantidad") & " " & CadenaTraducida("Generico", "Pedida").ToLower & Space(4) & CadenaTraducida("Generico", "Cantidad") & " " & CadenaTraducida("Generico", "Disponible").ToLower)
                            arrNoHayCantidadSuficiente.Add("_______________________________________________________________________________")
                        End If
                        ' The code and description are cut to 45 characters and padded to 50, so
                        ' the quantity columns line up.
                        arrNoHayCantidadSuficiente.Add(Mid(sCadenaAniadir, 1, 45).PadRight(50) & Math.Round(dCantidadPedida, Parametros.General.Empresa.intDecimalesCantidad) & Space(15) & Math.Round(dCantidadDisponible, Parametros.General.Empresa.intDecimalesCantidad))
                        blnCentralPuedeServirTodoElPedido = False
                    Else
                        If Parametros.PedidoCliente.Configuracion.blnReservarCantidadesDisponibles Then
                            ' Only lines that can be served get a reservation. Reservations made
                            ' before a later shortage stay set even though the function returns
                            ' False.
                            dsPedido.Tables("DetallePedidos").Rows(i).Item("CantidadReservada") = dsPedido.Tables("DetallePedidos").Rows(i).Item("Cantidad")
                        End If
                    End If

                Next
            End With

            If Not blnCentralPuedeServirTodoElPedido Then
                Dim sNombreFichero As String
                sNombreFichero = Aplicacion.strDirectorioAplicacion & "CambiosCantidadesPCC.txt"
                EscribeAFichero(sNombreFichero, arrNoHayCantidadSuficiente)
                ' The report is written and opened only when at least one article is short.
                Process.Start("notepad.exe", sNombreFichero)
            End If
            Return blnCentralPuedeServirTodoElPedido

        Catch ex As Exception
            ' Any error counts as "cannot serve the whole order".
            blnCentralPuedeServirTodoElPedido = False
            Return blnCentralPuedeServirTodoElPedido

        End Try

    End Function

    ''' <summary>
    ''' When blnIgnorarDigitoControl is set, the last character is dropped, so the code must not be
    ''' empty. When blnIgnorar0 is set, every leading zero is removed: "000123" becomes "123", and
    ''' "0000" becomes "".
    ''' </summary>
    Public Shared Function FormatearTarjetaFidelizacion(ByVal sCodigoTarjeta As String) As String
        ' descartes del codigo leido
        Dim strCodigo As String = sCodigoTarjeta
        If Parametros.Especiales.Fidelizacion.blnIgnorarDigitoControl Then
            ' eliminar digito de control
            strCodigo = Mid(strCodigo, 1, strCodigo.Length - 1)
        End If
        If Parametros.Especiales.Fidelizacion.blnIgnorar0 Then
            ' quitar zeros del principio
            Do While Mid(strCodigo, 1, 1).ToString = "0"
                strCodigo = Mid(strCodigo, 2)
            Loop
        End If
        Return strCodigo

    End Function


    ''' <summary>
    ''' Comprueba las cantidades que hay en el TPV y las del punto de venta central
    ''' </summary>
    ''' <remarks>Función llamada desde frmConfirmarVenta y desde wndVenta para ver si a un cliente final se le puede servir el pedido.
    ''' Comprueba si hay cantidades suficientes en el punto de venta central (si existe instalación TPV Central)
    ''' para decidir si sirve los artículos y pasa el ticket.
    ''' Esto sólo se aplica a las tiendas. FechaModificacion: 2013-08-01 </remarks>
    Public Shared Function ComprobarCantidadesATraspasar() As Boolean
        Dim bHayCantidadesSuficientes As Boolean
        Dim arrNoHayCantidadSuficiente As ArrayList
        Dim dCantidadPedida As Double
        Dim dCantidadDisponible As Double
        Dim sCadenaAniadir As String

        bHayCantidadesSuficientes = True
        arrNoHayCantidadSuficiente = New ArrayList

        Try
            With Venta.Lineas
                For i As Integer = 0 To .Rows.Count - 1
                    ' CantidadFacturada is summed over all sale lines of the article, so the total
                    ' quantity is compared with stock.
                    dCantidadPedida = .Compute("SUM(CantidadFacturada)", "CodigoDeArticulo='" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'")
                    Dim strSQL As String

                    ' A NULL StockReal is read as 0. Stock is read from the local store's
                    ' warehouse.
                    strSQL = "SELECT CASE WHEN StockReal IS NULL THEN 0 ELSE StockReal END FROM Stocks WHERE CodigoDeArticulo='" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "' AND Almacen=" & Aplicacion.intNumeroDeTienda


                    ' Stock is read through the web service only when the store has online stock
                    ' enabled.
                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") Then
                        dCantidadDisponible = WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
                    Else
                        dCantidadDisponible = VGSQL.ExecuteSQLScalar(strSQL, True)
                    End If

                    ' Unlike the order check, no rounding is applied here.
                    If dCantidadPedida > dCantidadDisponible Then
                        'No tiene cantidad disponible para servir todo el pedido.
                        sCadenaAniadir = .Rows(i).Item("CodigoDeArticulo") & " " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                        If arrNoHayCantidadSuficiente.Count = 0 Then
                            arrNoHayCantidadSuficiente.Add(CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo") & Space(35) & CadenaTraducida("Generico", "Cantidad") & " " & CadenaTraducida("Generico", "Traspasar").ToLower & Space(4) & CadenaTraducida("Generico", "Cantidad") & " " & CadenaTraducida("Generico", "Disponible").ToLower)
                            arrNoHayCantidadSuficiente.Add("_______________________________________________________________________________")
                        End If
                        arrNoHayCantidadSuficiente.Add(Mid(sCadenaAniadir, 1, 45).PadRight(50) & dCantidadPedida & Space(15) & dCantidadDisponible)
                        bHayCantidadesSuficientes = False
                    End If
                Next
            End With

            If Not bHayCantidadesSuficientes Then
                Dim sNombreFichero As String
                sNombreFichero = Aplicacion.strDirectorioAplicacion & "CantidadesTraspaso.txt"
                EscribeAFichero(sNombreFichero, arrNoHayCantidadSuficiente)
                Process.Start("notepad.exe", sNombreFichero)
            End If
            ComprobarCantidadesATraspasar = bHayCantidadesSuficientes

        Catch ex As Exception
            ' Any error counts as "not enough stock", as the quantities were not all checked.
            ComprobarCantidadesATraspasar = False

        End Try

    End Function

End Class
End Namespace
