' Opens a till day by writing one opening movement per payment method with a nonzero balance into
' DiarioCaja. It also holds helpers for the Z tape position counter, customer balance, loyalty
' points, the central-site check and audit records. CrearInicioDia reserves a tape position
' through NuevaPosicionCintaParaZ before its loop, so every row of one opening shares that
' position. The balance and points routines use the web service when the shop row enables it and
' record its availability in Aplicacion.blnDesactivadosWS. Otherwise they run the same SQL text
' against the local database.
Option Explicit On
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers


Namespace Helpers.DAL
Partial Public Class Rutinas

#Region " Inicio de día "


    ''' <summary>
    ''' Each grid row with a nonzero SaldoInicial becomes one DiarioCaja insert. The amount goes
    ''' into ImporteZ, while Importe is written as 0. With blnAutomatica the movement is dated one
    ''' minute before midnight of the previous day; otherwise it takes the current time.
    ''' </summary>
    Public Shared Function CrearInicioDia(ByVal dttGridDeclaracion As DataTable, Optional ByVal dttGridSalida As DataTable = Nothing, Optional ByVal blnAutomatica As Boolean = False) As Long
        'Creamos el cierre de caja solo con los valores que están declarados en el g.arqueo

        Dim drw As DataRow
        Dim dttAnulaciones As DataTable = Nothing
        Dim dttDiarioCaja As DataTable
        Dim strSql As String
        Dim n As Integer
        Dim lPosicionCintaZ As Long
        Dim lIdNewReg As Long = 0
        Dim Serie As String = ""
        Dim strNumero As String
        Dim dFechaApertura As Date
        ' Resolved once and reused as the Concepto text of every inserted row, while ConceptoId is
        ' the literal 'ID'.
        Dim strIdConcepto As String = DescripcionConceptoCuenta("ID")
        Dim dbImporteZ As Double

        dttDiarioCaja = New DataTable

        'obtenemos la posicion de la z
        lPosicionCintaZ = Helpers.DAL.Rutinas.NuevaPosicionCintaParaZ

        'Tema Tiempos -->
        If blnAutomatica Then
            ' Concatenating the Date with " 23:59:00" produces a string, which is converted back
            ' to Date using the current culture.
            dFechaApertura = DateAdd(DateInterval.Day, -1, Now.Date) & " 23:59:00"
        Else
            dFechaApertura = Now()
        End If
        'Tema Tiempos <--

        '.Sin funciones de agregación.
        With dttDiarioCaja
            .Columns.Add("FormaDePago", GetType(String))
            .Columns.Add("DocumentoDePago", GetType(String))
            .Columns.Add("Importe", GetType(Double))
            .Columns.Add("ImporteDivisaOrigen", GetType(Double))
        End With

        For n = 0 To dttGridDeclaracion.Rows.Count - 1

            'Si el saldo es cero, no hay inicio de caja
            If dttGridDeclaracion.Rows(n)("SaldoInicial") <> 0 Then

                ''creamos el movimiento en diario de caja
                drw = dttDiarioCaja.NewRow
                drw("FormaDePago") = dttGridDeclaracion.Rows(n)("FormaDePago")
                drw("DocumentoDePago") = Helpers.DAL.Rutinas.DescripcionFormaDePago(dttGridDeclaracion.Rows(n)("FormaDePago"))
                drw("ImporteDivisaOrigen") = dttGridDeclaracion.Rows(n)("SaldoInicial")

                '' Si el usuario sacó efectivo con "Salidas de Caja",
                '' se actualizará el importe de las formas de pago con efectivo.
                If dttGridSalida Is Nothing = False AndAlso ArqueoDeCaja.Configuracion.blnSalidaVariable = True Then
                    ' When salidas are given and blnSalidaVariable is on, the amount is the
                    ' declared amount minus the salidas for that payment method. Compute returns
                    ' DBNull when none match, which counts as 0. For example, Declaracion 200 with
                    ' salidas of 50 and 25 gives 125, rounded to intDecimalesImporte decimals.
                    drw("ImporteDivisaOrigen") = Math.Round(dttGridDeclaracion.Rows(n)("Declaracion") - IIf(dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & drw.Item("FormaDePago") & "'") Is DBNull.Value, 0, dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & drw.Item("FormaDePago") & "'")), General.Empresa.intDecimalesImporte)
                Else
                    drw("ImporteDivisaOrigen") = Math.Round(dttGridDeclaracion.Rows(n)("SaldoInicial"), General.Empresa.intDecimalesImporte)
                End If

                dttDiarioCaja.Rows.Add(drw)

                'guardamos el saldo inicial para insertarlo en el cierre de caja
                dbImporteZ = dttGridDeclaracion.Rows(n)("SaldoInicial")

                '' Si el usuario sacó efectivo, antes de cerrar la caja,
                '' "Salidas de Caja",
                '' se actualizará el importe de la forma de pago con efectivo.
                If dttGridSalida Is Nothing = False AndAlso ArqueoDeCaja.Configuracion.blnSalidaVariable = True Then
                    ' Computes the same figure again, because ImporteZ is the value actually
                    ' stored in the insert below.
                    dbImporteZ = Math.Round(dttGridDeclaracion.Rows(n)("Declaracion") - IIf(dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & dttGridDeclaracion.Rows(n)("FormaDePago") & "'") Is DBNull.Value, 0, dttGridSalida.Compute("Sum(Importe)", "FormaDePago='" & drw.Item("FormaDePago") & "'")), General.Empresa.intDecimalesImporte)
                Else
                    dbImporteZ = Math.Round(dttGridDeclaracion.Rows(n)("SaldoInicial"), General.Empresa.intDecimalesImporte)
                End If

                'cremos el movimiento en el diario de caja
                'insertamos el movimiento en el diario de caja como inicio de caja
                strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, "
                strSql = strSql & " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,Concepto,ConceptoId,  Divisa,"
                strSql = strSql & " Serie,PosicionCinta, FormatoDocumento, EnviadoACentral,ImporteZ,Impreso,Cancelado)"
                ' FechaEstilo103 produces text that CONVERT style 103 reads as day/month/year.
                ' Ticket is fixed at 0.
                strSql = strSql & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & FechaEstilo103(dFechaApertura) & "',103),0,"
                strSql = strSql & "N'" & dttGridDeclaracion.Rows(n)("FormaDePago") & "',"
                ' CobroOPago 'C', Importe 0 and Situacion 'P' are fixed for opening movements.
                strSql = strSql & "'C',0,'P',"
                ' Requires Venta.Vendedor to hold at least one row.
                strSql = strSql & Venta.Vendedor.Rows(0)("Vendedor") & ","
                strSql = strSql & "N'" & strIdConcepto & "','ID',"
                strSql = strSql & "N'" & Aplicacion.strDivisa & "',"
                strSql = strSql & "N'" & General.Configuracion.dttTienda.Rows(0)("Serie") & "',"
                strSql = strSql & lPosicionCintaZ & ",'" & Impresion.InicioDeDia.strFormatoDocumento & "',0,"
                ' The number is turned into text with the current culture, then the application
                ' decimal separator becomes a dot so SQL reads it as a number. For example,
                ' "125,5" becomes "125.5".
                strSql = strSql & Replace(dbImporteZ, Aplicacion.sSeparadorDecimales, ".") & ",0,0)"


                If Not Aplicacion.blnSQLCompac Then
                    ' On full SQL Server, scope_identity in the same batch returns the id created
                    ' by this insert.
                    strSql = strSql & " ;" & "SELECT scope_identity();"
                    lIdNewReg = VGSQL.ExecuteSQLScalar(strSql, True)
                Else
                    ' In the compact branch, the insert and the identity query run as two separate
                    ' commands, and @@IDENTITY returns the last identity on the connection.
                    VGSQL.ExecuteSQL(strSql, False, True)
                    strSql = "SELECT @@IDENTITY"
                    lIdNewReg = VGSQL.ExecuteSQLScalar(strSql, True)
                End If

            End If

        Next

        ' Only the id of the last inserted row is returned. It is 0 when the grid is empty or
        ' every SaldoInicial is zero.
        Return lIdNewReg

    End Function

    ''' <summary>
    ''' Looks up IdConcepto by description and returns 'SF' when the stored id is null. Quotes are
    ''' doubled to keep the value inside the literal.
    ''' </summary>
    Private Shared Function ObtenerIdConceptoCuenta(ByVal strConcepto As String) As String
        Return VGSQL.ExecuteSQLScalar("SELECT CASE WHEN IdConcepto IS NULL THEN 'SF' ELSE IdConcepto END FROM ConceptosCuentas WHERE Descripcion='" & Replace(strConcepto, "'", "''") & "'", True)
    End Function

    ''' <summary>
    ''' Reverse lookup: returns the description for a concept id, or '' when the description is
    ''' null.
    ''' </summary>
    Private Shared Function DescripcionConceptoCuenta(ByVal IdConcepto As String) As String
        Return VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='" & Replace(IdConcepto, "'", "''") & "'", True)
    End Function

    'asignamos una nueva posicion de la cinta
    Public Shared Function NuevaPosicionCintaParaZ() As Long
        Dim lNuevaPosicion As Long
        Dim strsql As String
        Dim ex As Exception
        Try

            ' A null counter for this shop and till reads as 0.
            lNuevaPosicion = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN UltimaPosicionCinta IS NULL THEN 0 ELSE UltimaPosicionCinta END FROM TPVContadores WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

            lNuevaPosicion += 1

            ' A new position of 1 is treated as the first for this shop and till, so a counter row
            ' is inserted; any other value updates the existing row. For example, a stored 41
            ' writes and returns 42.
            If lNuevaPosicion = 1 Then
                'insertamos el registro con la posicion de cinta
                strsql = "INSERT INTO TPVContadores (NumeroDeTienda,NumeroDeCaja,UltimaPosicionCinta) VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & "," & lNuevaPosicion & ")"
                VGSQL.ExecuteSQL(strsql, False, True)
            Else
                strsql = "UPDATE TPVContadores SET UltimaPosicionCinta=" & lNuevaPosicion & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                VGSQL.ExecuteSQL(strsql, False, True)
            End If
        Catch ex
            ' Rethrows with the original stack trace, so callers see the database error.
            Throw
        End Try
        Return lNuevaPosicion
    End Function
#End Region

    ''' <summary>
    ''' Debits ('D') count positive and credits ('H') negative, and the signed sum is rounded to two
    ''' decimals. A null sum becomes 0. For example, D 100 and H 30 give 70.
    ''' </summary>
    Public Shared Function ObtenerSaldoCliente(ByVal dttCliente As DataTable) As Double
        'Sacamos el saldo total de la cuenta del cliente
        Dim strSql As String
        Dim Saldo As Double = 0

        strSql = "SELECT CASE WHEN CONVERT(Decimal(10,2), SUM((CASE DH WHEN 'D' THEN 1 WHEN 'H' THEN - 1 END) * Importe)) IS NULL THEN 0 ELSE "
        strSql &= " CONVERT(Decimal(10,2), SUM((CASE DH WHEN 'D' THEN 1 WHEN 'H' THEN - 1 END) * Importe)) END AS Saldo"
        strSql &= " FROM MovimientosCliente"
        strSql &= " WHERE CodigoCliente =" & dttCliente.Rows(0)("CodigoDeCliente")

        ' The service receives the same SQL text and runs it remotely.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineConsultaCliente") Then
            Try
                'Activamos el WS
                Aplicacion.blnDesactivadosWS = False

                Saldo = Aplicacion.WS.Saldo(Aplicacion.iOfficeClienteID, strSql)

            Catch ex As Exception
                'Hay problemas en el WS
                Aplicacion.blnDesactivadosWS = True
                Aplicacion.GuardarError("Error WS obteniendo saldo cliente: " & ex.Message, "")
                ' On a service failure the result is 0, the local table is not queried, and the
                ' service is flagged as disabled.
                Saldo = 0
            End Try
        Else
            Saldo = VGSQL.ExecuteSQLScalar(strSql, True)
        End If

        Return Saldo
    End Function

    ''' <summary>
    ''' Returns True when NumeroDeTiendaTPV is null or not positive, and False for any shop number
    ''' above 0.
    ''' </summary>
    Public Shared Function SoyCentral() As Boolean
        'Devuelve si somos o no, central

        If Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeTiendaTPV") Is DBNull.Value = False AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeTiendaTPV") > 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Does nothing unless auditing is enabled. Any exception is swallowed, so auditing never
    ''' interrupts the caller.
    ''' </summary>
    Public Shared Sub GrabarAuditoria(ByVal sTabla As String, ByVal sCampo As String, ByVal sCodigo As String, ByVal sAccion As String)
        ' --------------------------------------------------------------------------------------------
        ' Función que graba un registro de Auditoria en la tabla Auditoria
        ' --------------------------------------------------------------------------------------------
        Dim strSql As String
        Dim sUsuario As String
        Dim ex As Exception

        Try

            If Parametros.General.Configuracion.blnActivarAuditoria Then

                If Venta.Vendedor Is Nothing OrElse Venta.Vendedor.Rows.Count = 0 Then

                    ' With no current seller, the usual seller's code and name are used. The name
                    ' is looked up, and null becomes ''.
                    sUsuario = Mid(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Vendedores WHERE Vendedor=" & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"), True), 1, 50)

                Else

                    sUsuario = Mid(Venta.Vendedor.Rows(0)("Vendedor") & " - " & Venta.Vendedor.Rows(0)("Nombre"), 1, 50)

                End If

                'Si estamos en el grid de seleccin, incluimos la seccion
                If InStr(sCampo, Aplicacion.CadenaTraducidaT("frmSeleccionMesa", "Grid_Col_Mesa", True).ToUpper) > 0 Then
                    ' For example, "Mesa 5" becomes "Mesa 5/2" when section 2 is active and more
                    ' than one section exists.
                    If Aplicacion.NumeroSecciones > 1 Then   'Si solo hay una seccion no la pintamos
                        sCampo &= "/" & Aplicacion.Seccion
                    End If
                End If

                ' Truncated after the section is appended, so the suffix can be cut off.
                sCampo = Mid(sCampo, 1, 50)

                strSql = "INSERT INTO Auditoria (Accion,CampoClave,Codigo,Fecha,PC,Tabla,UsuarioRed,UsuarioTelviZa,Version) VALUES ("
                ' The date text uses dd/MM/yyyy HH:mm:ss, matching style 103 in CONVERT.
                strSql &= "'" & Replace(sAccion, "'", "''") & "','" & Replace(sCampo, "'", "''") & "','" & Replace(sCodigo, "'", "''") & "',CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103),'" & Replace(Aplicacion.strComputerName, "'", "''") & "'"
                strSql &= ",'" & Replace(sTabla, "'", "''") & "','" & Aplicacion.strIdPCUsuario & "'"
                strSql &= ",'" & Replace(sUsuario, "'", "''") & "'"
                strSql &= ",'" & Aplicacion.strVersion & "')"


                VGSQL.ExecuteSQL(strSql, False, True)

            End If
        Catch ex
        End Try
    End Sub
    ''' <summary>
    ''' Sums Puntos from active movements (Estado null), excluding TipoDocumento 'X'. It returns 0
    ''' when loyalty or the loyalty card is off.
    ''' </summary>
    Public Shared Function PuntosAcumuladosClienteCheque(ByVal lCliente As Long, Optional ByVal bMostrarMensaje As Boolean = True) As Integer

        'Vamos a calcular los puntos acumulados del cliente (puntos actuales - los puntos que por estar en la cinta como 'pendientes')

        Dim nResultado As Integer
        Dim strSql As String

        strSql = "SELECT CASE WHEN SUM(Puntos) IS NULL THEN 0 ELSE SUM(Puntos) END FROM MovimientosPuntos WHERE CodigoCliente=" & lCliente & " AND TipoDocumento<>'X' AND Estado is null"

        If Parametros.General.Empresa.blnFidelizacion = False OrElse Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = False Then
            nResultado = 0
        Else
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                Try
                    ' Runs before the remote query, inside the same Try.
                    ComprobarEnvioPuntos()

                    Aplicacion.blnDesactivadosWS = False
                    nResultado = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSql)
                Catch ex As Exception
                    'Hay problemas en el WS, entonces ejecutamos la instrucción normal
                    Aplicacion.blnDesactivadosWS = True
                    ' Unlike the balance routine, a service failure falls back to the local query.
                    nResultado = VGSQL.ExecuteSQLScalar(strSql, True)
                End Try
            Else
                nResultado = VGSQL.ExecuteSQLScalar(strSql, True)
            End If

            ' A negative total is clamped, so -15 becomes 0.
            If nResultado < 0 Then
                nResultado = 0
            End If
        End If


        Return nResultado

    End Function
    ''' <summary>
    ''' Like the previous routine, but it counts every document type. The service is also skipped
    ''' while blnDesactivadosWS is already True.
    ''' </summary>
    Public Shared Function PuntosTotalesAcumuladosCliente(ByVal lCliente As Long) As Integer

        Dim nResultado As Integer
        Dim dttPuntos As DataTable
        Dim strSql As String


        If Parametros.General.Empresa.blnFidelizacion = False OrElse Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = False Then
            nResultado = 0
        Else
            strSql = "SELECT * FROM MovimientosPuntos WHERE CodigoCliente=" & lCliente & " AND Estado is null"


            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineActualizacionCliente") AndAlso Aplicacion.blnDesactivadosWS = False Then
                Try

                    ComprobarEnvioPuntos()

                    ' Copy detaches the table from the DataSet the service returned.
                    dttPuntos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSql).Tables(0).Copy
                    Aplicacion.blnDesactivadosWS = False
                Catch ex As Exception
                    'hay problemas con el web service
                    dttPuntos = VGSQL.ExecuteSQL2DT(strSql, False, True)
                    Aplicacion.blnDesactivadosWS = True
                End Try
            Else
                dttPuntos = VGSQL.ExecuteSQL2DT(strSql, False, True)
            End If

            If dttPuntos Is Nothing = False AndAlso dttPuntos.Rows.Count > 0 Then
                ' An empty or missing table skips Compute and yields 0.
                nResultado = dttPuntos.Compute("SUM(Puntos)", "")
            Else
                nResultado = 0
            End If

            If nResultado < 0 Then
                nResultado = 0
            End If

        End If

        Return nResultado

    End Function

End Class
End Namespace
