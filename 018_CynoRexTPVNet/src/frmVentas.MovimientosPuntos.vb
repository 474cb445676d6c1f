Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.XtraEditors

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Métodos Privados"

    ''' <summary>
    ''' Writes the customer's loyalty point movements for the current sale and returns the new
    ''' MovimientosPuntos IDs in insert order. On any exception it sets bError and returns Nothing,
    ''' and it returns Nothing with bError False when dttPuntos has no rows and no points were earned.
    ''' </summary>
    Private Function ActualizarMovimientosPuntos(ByVal iPuntosVenta As Integer, ByVal iPuntosCobrados As Integer, ByRef bError As Boolean) As ArrayList
        Dim arrListaIdMovimientosPuntos As New ArrayList
        Dim iIDMovimientoPuntos As Long
        Dim sFechaCaducidad As String = ""

        Dim sCadenaSQL As String
        bError = False
        Try
            'AÑADIR PUNTOS A LA VARIABLE EN FUNCIÓN DE LOS PUNTOS QUE DA LA VENTA
            iPuntosVenta = iPuntosVenta * IIf(Aplicacion.Venta.Cliente.Rows(0).Item("MultiplicadorPuntos") Is System.DBNull.Value, 1, Aplicacion.Venta.Cliente.Rows(0).Item("MultiplicadorPuntos"))
            ' Invoices (FC) take the shop's invoice series, and every other document keeps its own
            ' series.
            Dim sSerie As String
            If Aplicacion.Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                sSerie = Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
            Else
                sSerie = Aplicacion.Venta.Cabecera.Rows(0).Item("SerieDocumento")
            End If
            ' iPuntosVenta already includes the customer's multiplier, with a null multiplier
            ' counting as 1. For example, 10 points at multiplier 2 gives 20. A positive value
            ' earns points and a negative one is handled below as a redemption.
            If iPuntosVenta > 0 Then
                'CREAR UN MOVIMIENTO DE PUNTOS QUE SUMARÁN PUNTOS
                '(CREAMOS EL SELECT POR SEPARADO PORQUE EN CASO NULO NO SE PUEDE INTRODUCIR NINGÚN VALOR)
                'Si los puntos tienen caducidad, calculamos la fecha de caducidad
                If Parametros.General.Configuracion.iMesesCaducidadPuntos > 0 AndAlso Aplicacion.blnUtilizarWS = False Then
                    ' The expiry is the operation date plus the configured months, so 15/03 plus
                    ' 12 months gives 15/03 a year later. The Date becomes a string in the current
                    ' culture, and style 103 in the SQL expects day/month/year.
                    sFechaCaducidad = DateAdd(DateInterval.Month, Parametros.General.Configuracion.iMesesCaducidadPuntos, Aplicacion.Venta.Cabecera.Rows(0).Item("FechaOperacion").Date)
                End If
                sCadenaSQL = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                sCadenaSQL += " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja)"
                sCadenaSQL += " VALUES (" & Aplicacion.Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",'"
                sCadenaSQL += TextoSQL(Aplicacion.Venta.Cliente.Rows(0).Item("TarjetaFidelizacion")) & "'," & iPuntosVenta & ",'"
                sCadenaSQL += TextoSQL(Aplicacion.Venta.Cabecera.Rows(0).Item("TipoDeDocumento")) & "'," & Aplicacion.Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ",'"
                ' Style 103 reads the text as dd/mm/yyyy, so this relies on the current culture
                ' formatting dates that way.
                sCadenaSQL += TextoSQL(sSerie) & "',CONVERT(Datetime,'" & Aplicacion.Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString & "',103),"
                If sFechaCaducidad = "" Then
                    sCadenaSQL += "null,"
                Else
                    sCadenaSQL += "CONVERT(Datetime,'" & sFechaCaducidad & "',103),"
                End If
                ' Amounts are put in the SQL with "." as the decimal mark, so "12,50" becomes
                ' 12.50.
                sCadenaSQL += Replace(ImporteSegunPuntos(iPuntosVenta), Aplicacion.sSeparadorDecimales, ".") & ","
                sCadenaSQL += Replace(Aplicacion.Venta.ImporteTotalVenta, Aplicacion.sSeparadorDecimales, ".") & "," & Aplicacion.Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                sCadenaSQL += Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ")"

                'GESTIONAR LA RECUPERACIÓN DEL ID.

                'SQL CPTO
                If Not Aplicacion.blnSQLCompac Then
                    'Si no es SQLCompact devolvemos el ID del ultimo insert
                    sCadenaSQL += " ;SELECT scope_identity();"
                    ' scope_identity() in the same batch returns the identity made by this INSERT.
                    iIDMovimientoPuntos = VGSQL.ExecuteSQLScalar(sCadenaSQL, True)
                Else
                    'Si es SQLCompact la carga de documentos, hay que pillar el ID antes de ejecutar ninguna sentencia posterior.
                    VGSQL.ExecuteSQL(sCadenaSQL, False, True)
                    ' SQL Server Compact runs one statement per command, so the identity is read
                    ' in a separate command straight after the insert.
                    sCadenaSQL = "SELECT @@IDENTITY"
                    iIDMovimientoPuntos = VGSQL.ExecuteSQLScalar(sCadenaSQL, True)
                End If
                arrListaIdMovimientosPuntos.Add(iIDMovimientoPuntos)
            End If

            ' With no batches to spend from, only the reward warning is given and the redemption
            ' steps are skipped.
            If dttPuntos Is Nothing OrElse dttPuntos.Rows.Count = 0 Then
                'SI EL CLIENTE YA HA CONSEGUIDO LOS PUNTOS NECESARIOS PARA DESCUENTO FESTIVO, SE AVISARÁ PARA QUE SE LO APLIQUE Y ENTREGUE PEDIDO POR ACUMULACIÓN

                If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 AndAlso _
                        Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 AndAlso _
                        Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Aplicacion.Venta.Cliente.Rows(0).Item("CodigoDeCliente"), True) Then

                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, String.Format(Aplicacion.CadenaTraducida("Generico", "msg_AvisoPuntos", False), Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados), _
                                              Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                If arrListaIdMovimientosPuntos.Count > 0 Then Return arrListaIdMovimientosPuntos
                Return Nothing

            End If

            'DESCONTAR DE LA TABLA DE PUNTOS, LOS PUNTOS QUE SE HAN UTLIZADO DE CANJE
            If iPuntosVenta < 0 Then
                Dim i As Integer = 0
                ' Spent points are split across batches. Spending 50 from batches of 30 and 40
                ' writes rows of -30 and -20.
                Dim iPuntosUsados As Long = Math.Abs(iPuntosVenta)
                Dim iPuntosEntrada As Long
                While iPuntosUsados > 0
                    ' When the batches run out, the loop stops and any points still left are not
                    ' written.
                    If i = dttPuntos.Rows.Count Then Exit While
                    If iPuntosUsados <= dttPuntos.Rows(i).Item("Puntos") Then
                        iPuntosEntrada = iPuntosUsados
                    Else
                        iPuntosEntrada = dttPuntos.Rows(i).Item("Puntos")
                    End If
                    iPuntosUsados -= iPuntosEntrada
                    ' This is reset on every pass so a batch without an expiry date does not take
                    ' the previous batch's date.
                    sFechaCaducidad = ""
                    If Parametros.General.Configuracion.iMesesCaducidadPuntos > 0 AndAlso Aplicacion.blnUtilizarWS = False Then
                        If Not dttPuntos.Rows(i).Item("FechaCaducidad") Is System.DBNull.Value Then
                            ' The spending row keeps the expiry date of the batch it draws from.
                            sFechaCaducidad = dttPuntos.Rows(i).Item("FechaCaducidad")
                        End If
                    End If
                    sCadenaSQL = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                    sCadenaSQL += " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja)"
                    sCadenaSQL += " VALUES (" & Aplicacion.Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",'"
                    sCadenaSQL += TextoSQL(Aplicacion.Venta.Cliente.Rows(0).Item("TarjetaFidelizacion")) & "'," & iPuntosEntrada * -1 & ",'"
                    sCadenaSQL += TextoSQL(Aplicacion.Venta.Cabecera.Rows(0).Item("TipoDeDocumento")) & "'," & Aplicacion.Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ",'"
                    sCadenaSQL += TextoSQL(sSerie) & "',CONVERT(Datetime,'" & Aplicacion.Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString & "',103),"
                    If sFechaCaducidad = "" Then
                        sCadenaSQL += "null,"
                    Else
                        sCadenaSQL += "CONVERT(Datetime,'" & sFechaCaducidad & "',103),"
                    End If
                    sCadenaSQL += Replace(ImporteSegunPuntos(iPuntosEntrada * -1), Aplicacion.sSeparadorDecimales, ".") & ","
                    sCadenaSQL += Replace(Aplicacion.Venta.ImporteTotalVenta, Aplicacion.sSeparadorDecimales, ".") & "," & Aplicacion.Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                    sCadenaSQL += Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ")"

                    i += 1

                    'GESTIONAR LA RECUPERACIÓN DEL ID.

                    'SQL CPTO
                    If Not Aplicacion.blnSQLCompac Then
                        'Si no es SQLCompact devolvemos el ID del ultimo insert
                        sCadenaSQL += " ;SELECT scope_identity();"
                        iIDMovimientoPuntos = VGSQL.ExecuteSQLScalar(sCadenaSQL, True)
                    Else
                        'Si es SQLCompact la carga de documentos, hay que pillar el ID antes de ejecutar ninguna sentencia posterior.
                        VGSQL.ExecuteSQL(sCadenaSQL, False, True)
                        sCadenaSQL = "SELECT @@IDENTITY"
                        iIDMovimientoPuntos = VGSQL.ExecuteSQLScalar(sCadenaSQL, True)
                    End If
                    arrListaIdMovimientosPuntos.Add(iIDMovimientoPuntos)
                End While
            End If

            'CREAR UN MOVIMIENTO DE PUNTOS QUE RESTARÁN PUNTOS
            If iPuntosCobrados <> 0 Then
                ' Charged points are split across batches the same way, starting again from the
                ' first row.
                Dim iPuntosUsados As Long
                Dim i As Integer = 0
                While Not iPuntosCobrados = 0
                    ' There is no end-of-table check here, so the batches must hold at least
                    ' iPuntosCobrados points. Otherwise Rows(i) raises an exception and the Catch
                    ' sets bError.
                    If iPuntosCobrados <= dttPuntos.Rows(i).Item("Puntos") Then
                        iPuntosUsados = iPuntosCobrados
                    Else
                        iPuntosUsados = dttPuntos.Rows(i).Item("Puntos")
                    End If
                    iPuntosCobrados = iPuntosCobrados - iPuntosUsados
                    sFechaCaducidad = ""
                    If Parametros.General.Configuracion.iMesesCaducidadPuntos > 0 AndAlso Aplicacion.blnUtilizarWS = False Then
                        If Not dttPuntos.Rows(i).Item("FechaCaducidad") Is System.DBNull.Value Then
                            sFechaCaducidad = dttPuntos.Rows(i).Item("FechaCaducidad")
                        End If
                    End If
                    ' When GenerarChequeRegalo is set, these rows are stored with document type
                    ' "X" instead of the sale's type.
                    Dim sTipoDocumento As String = Aplicacion.Venta.Cabecera.Rows(0).Item("TipoDeDocumento")
                    'añadimos condición si el cliente tiene cheque regalo para toda la compra(básicamente lo de los puntos lo usaremos para indicar
                    'que la venta no se ha llegado a realizar, que se trata de un pago a cuenta)
                    If Aplicacion.Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Then sTipoDocumento = "X"


                    sCadenaSQL = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                    sCadenaSQL += " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja)"
                    sCadenaSQL += " VALUES (" & Aplicacion.Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",'"
                    sCadenaSQL += TextoSQL(Aplicacion.Venta.Cliente.Rows(0).Item("TarjetaFidelizacion")) & "'," & iPuntosUsados * -1 & ",'"
                    sCadenaSQL += TextoSQL(sTipoDocumento) & "'," & Aplicacion.Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ",'"
                    sCadenaSQL += TextoSQL(sSerie) & "',CONVERT(Datetime,'" & Aplicacion.Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString & "',103),"
                    If sFechaCaducidad = "" Then
                        sCadenaSQL += "null,"
                    Else
                        sCadenaSQL += "CONVERT(Datetime,'" & sFechaCaducidad & "',103),"
                    End If
                    sCadenaSQL += Replace(ImporteSegunPuntos(iPuntosUsados * -1), Aplicacion.sSeparadorDecimales, ".") & ","
                    sCadenaSQL += Replace(Aplicacion.Venta.ImporteTotalVenta, Aplicacion.sSeparadorDecimales, ".") & "," & Aplicacion.Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                    sCadenaSQL += Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ")"
                    i += 1

                    'GESTIONAR LA RECUPERACIÓN DEL ID.

                    'SQL CPTO
                    If Not Aplicacion.blnSQLCompac Then
                        'Si no es SQLCompact devolvemos el ID del ultimo insert
                        sCadenaSQL += " ;SELECT scope_identity();"
                        iIDMovimientoPuntos = VGSQL.ExecuteSQLScalar(sCadenaSQL, True)
                    Else
                        'Si es SQLCompact la carga de documentos, hay que pillar el ID antes de ejecutar ninguna sentencia posterior.
                        VGSQL.ExecuteSQL(sCadenaSQL, False, True)
                        sCadenaSQL = "SELECT @@IDENTITY"
                        iIDMovimientoPuntos = VGSQL.ExecuteSQLScalar(sCadenaSQL, True)
                    End If
                    arrListaIdMovimientosPuntos.Add(iIDMovimientoPuntos)
                End While
            End If

            'SI EL CLIENTE YA HA CONSEGUIDO LOS PUNTOS NECESARIOS PARA DESCUENTO FESTIVO, SE AVISARÁ PARA QUE SE LO APLIQUE Y ENTREGUE PEDIDO POR ACUMULACIÓN
            If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 AndAlso _
                    Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 AndAlso _
                    Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Aplicacion.Venta.Cliente.Rows(0).Item("CodigoDeCliente"), True) Then

                ' The warning is given after the movements are written. The configured discount
                ' value fills the placeholder in the translated message.
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, String.Format(Aplicacion.CadenaTraducida("Generico", "msg_AvisoPuntos", False), Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados), _
                                          Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If


        Catch ex As Exception
            ' Errors are logged at Informacion severity and are not rethrown, so callers must
            ' check bError.
            Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
            bError = True
            Return Nothing
        End Try
        Return arrListaIdMovimientosPuntos
    End Function

    'Devuelve el valor como texto para un literal SQL entre comillas simples


#End Region


End Class
