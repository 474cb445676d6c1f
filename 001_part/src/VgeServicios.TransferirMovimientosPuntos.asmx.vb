' Records one loyalty-points movement for a customer in MovimientosPuntos on the database chosen
' by IdClienteSydeRel. An expiry period in months is read from ZALDANIX.INI. Positive movements,
' or any movement when no period is set, become a single row, which expires that many months after
' FechaEntrada when a period exists. A negative movement with a period set is instead spread over
' the customer's open point batches, oldest expiry first, writing one negative row per batch it
' draws from. Caller values reach the SQL through parameters built by Parametros, and each INSERT
' text chooses per column between a parameter and a literal null.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services.WebService
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Math
Imports System.Data.SqlClient
Imports TelviZa.Helpers.Conversiones

Partial Class VgeServicios
    Inherits System.Web.Services.WebService
#Region "TRANSFERIR DATOS"

    ''' <summary>
    ''' Only the first row of dsPuntos.Tables(0) is read. That table must contain all fourteen
    ''' columns listed in Parametros, since every call to Parametros reads each one by name. Results
    ''' are "-0" on success, "-1" plus the error and statement on a failed write, "-2" for rejected
    ''' credentials, or a connection error text.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function TransferirMovimientosPuntos(ByVal IdClienteSydeRel As Integer, ByVal dsPuntos As DataSet, ByVal FechaCaducidad As String) As String
        Dim strVgeIni As String = ""
        Dim oZaldaNix As IniFileIO
        ' Stays Nothing unless the batch query below runs. The split test relies on AndAlso so it
        ' never touches dt in that case.
        Dim dt As DataTable = Nothing
        Dim strConexionVGA As String = ""
        Dim mTransacc As SqlTransaction
        Dim objConexion As New SqlConnection
        ' Points still to be consumed from the batches during a split.
        Dim valor As Long
        ' Points taken from the current batch in one loop pass.
        Dim lPuntosTramo As Long
        ' 0 means no expiry period: no split, and no FechaCaducidad on a single insert.
        Dim intMeses As Integer = 0
        Dim strConsultaPuntos As String = ""
        Dim strConsulta As String = ""
        Dim dblCambio As Double = 0
        ' Empty means the single-row insert leaves out FechaCaducidad.
        Dim strFechaCad As String = ""
        ' Holds the caller's unique key for the first split row only. It is cleared after that
        ' row's SQL is built.
        Dim lUnico As String = ""
        ' The caller's values go to the SQL as parameters named after their columns.
        Dim Parametros = Function() (From sCampo In {"CodigoCliente", "NumeroTarjeta", "Puntos", "TipoDocumento", "NumeroDocumento", "Serie", "FechaEntrada", "ImportePuntos", "ImporteVenta", "Vendedor", "NumeroDeTienda", "NumeroDeCaja", "lUnico", "Estado"}
                                     Select New SqlParameter("@" & sCampo, dsPuntos.Tables(0).Rows(0).Item(sCampo))).ToArray()

        ' This block runs before the Try, so a CaducidadPuntos value that cannot be converted to
        ' Integer, or a failure reading the file, escapes the method instead of returning a code.
        strVgeIni = Aplicacion.RutaVgeUpdate() & "ZALDANIX.INI"
        ''Obtener la fecha de caducidad en meses
        If System.IO.File.Exists(strVgeIni) = True Then
            oZaldaNix = New IniFileIO(strVgeIni)
            ' "0" is passed as the default, which leaves expiry off.
            intMeses = oZaldaNix.GetString("Tareas programadas", "CaducidadPuntos", "0")
            If intMeses > 0 Then
                ' DateAdd keeps month ends valid; for example, 31 January plus 1 month gives the
                ' last day of February. The result is kept as text and is computed from
                ' FechaEntrada before AdjustDSTimeZone runs.
                strFechaCad = DateAdd(DateInterval.Month, intMeses, CDate(dsPuntos.Tables(0).Rows(0)("FechaEntrada")))
            End If
        End If

        Try
            ' Runs before Parametros is first called. Parametros reads dsPuntos each time it is
            ' invoked, so the parameters carry the values as left by this call.
            AdjustDSTimeZone(dsPuntos)

            strConexionVGA = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            ' Rejected credentials return "-2" without opening a connection.
            If oCredenciales.ComprobarCredenciales(strConexionVGA) = True Then
                objConexion = Aplicacion.AbrirConexion(strConexionVGA)
                Dim bGenerarChequeRegalo As Boolean = False
                ' Batches are only needed when points are being spent and expiry is configured.
                ' This read happens before the transaction is started, with Nothing passed as the
                ' transaction, and a failure here reaches the outer Catch.
                If dsPuntos.Tables(0).Rows(0).Item("Puntos") < 0 AndAlso intMeses > 0 Then
                    ''INDICA, SI SE GENERAN PUNTOS A PARTIR DE CHEQUES REGALO
                    bGenerarChequeRegalo = CBool(Aplicacion.ExecuteScalar(objConexion, "SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=@CodigoCliente", Nothing, Parametros()))
                    ' Returns one row per expiry date: the net sum of the customer's rows with
                    ' null Estado and a non-null FechaCaducidad, keeping only dates with a
                    ' positive balance, earliest first. Split rows written below carry their
                    ' batch's date, so when their Estado is null they lower that batch's sum on
                    ' later calls.
                    strConsultaPuntos = "SELECT SUM(Puntos) as Puntos,FechaCaducidad FROM MovimientosPuntos "
                    strConsultaPuntos &= " WHERE CodigoCliente=@CodigoCliente AND Estado is NULL "
                    strConsultaPuntos &= " AND FechaCaducidad IS NOT NULL"
                    ' Customers with GenerarChequeRegalo set only draw from rows whose
                    ' TipoDocumento is 'X'.
                    If bGenerarChequeRegalo Then
                        strConsultaPuntos &= " AND TipoDocumento='X'"
                    End If
                    strConsultaPuntos &= " GROUP BY FechaCaducidad HAVING SUM(Puntos)>0 ORDER BY FechaCaducidad"
                    dt = Aplicacion.ExecuteSQL2DT(objConexion, strConsultaPuntos, Nothing, Parametros())
                End If
                ' The transaction starts after the reads above and covers every insert below.
                mTransacc = objConexion.BeginTransaction
                Try
                    ' The movement is split when points are negative, a period is set and at least
                    ' one open batch exists. If no batch has points left, the else branch inserts
                    ' the original negative @Puntos as one row.
                    If dsPuntos.Tables(0).Rows(0).Item("Puntos") < 0 AndAlso intMeses > 0 AndAlso dt.Rows.Count > 0 Then
                        Dim indice As Integer = 0
                        ' valor is the positive amount to take from the batches; for example, -150
                        ' gives 150.
                        valor = Math.Abs(dsPuntos.Tables(0).Rows(0).Item("Puntos"))
                        Dim strDivisa As String
                        If Not dsPuntos.Tables(0).Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                            ' String.Format inserts parameter names, not values, for tienda and
                            ' caja, so the lookup text reads NumeroDeTienda=@NumeroDeTienda.
                            ' Ambito, Seccion and Clave are fixed literals. This first tier is
                            ' only tried when the row has a caja number.
                            strConsulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Ambito='{2}' AND Seccion='{3}' AND Clave='{4}'"
                            strConsulta = String.Format(strConsulta, "@NumeroDeTienda", "@NumeroDeCaja", "FormasDePago", "Configuracion", "CodigoPuntos")
                            strDivisa = Aplicacion.ExecuteScalar(objConexion, strConsulta, mTransacc, Parametros())
                        Else
                            strDivisa = ""
                        End If
                        ''PRIMERO BUSCAMOS LA CONFIGURACION DE LA TIENDA
                        If strDivisa Is Nothing OrElse strDivisa = "" Then
                            ''PRIMERO BUSCAMOS LA CONFIGURACION DE LA TIENDA
                            Try
                                ' The second tier is the store-level setting without a caja. Any
                                ' error here is swallowed and leaves strDivisa empty, so the
                                ' global tier is tried.
                                strConsulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda={0}  AND Ambito='{1}' AND Seccion='{2}' AND Clave='{3}'"
                                strConsulta = String.Format(strConsulta, "@NumeroDeTienda", "FormasDePago", "Configuracion", "CodigoPuntos")
                                strDivisa = Aplicacion.ExecuteScalar(objConexion, strConsulta, mTransacc, Parametros())
                            Catch ex As Exception
                            End Try
                        End If
                        If strDivisa Is Nothing OrElse strDivisa = "" Then
                            ' The last tier is the global TPVParametros value, paired with an
                            ' exchange rate of 1.
                            strConsulta = "SELECT Valor FROM TPVParametros WHERE Ambito='{0}' AND Seccion='{1}' AND Clave='{2}'"
                            strConsulta = String.Format(strConsulta, "FormasDePago", "Configuracion", "CodigoPuntos")
                            strDivisa = Aplicacion.ExecuteScalar(objConexion, strConsulta, mTransacc)
                            dblCambio = 1
                        Else
                            ' When a store or caja setting names a currency, its Cambio from
                            ' Divisas becomes dblCambio.
                            strConsulta = "SELECT Cambio FROM Divisas WHERE Divisa='" & strDivisa & "'"
                            dblCambio = Aplicacion.ExecuteScalar(objConexion, strConsulta, mTransacc)
                        End If
                        lUnico = ""
                        lUnico = dsPuntos.Tables(0).Rows(0).Item("lUnico").ToString
                        ' Each pass takes the smaller of valor and the sum of batch indice.
                        ' Example: spending 150 over batches of 100 and 80 writes -100 with the
                        ' first expiry date, then -50 with the second, and stops with valor 0. If
                        ' all batches together hold less than valor, indice passes the last row,
                        ' the lookup throws and the whole movement is rolled back with a "-1"
                        ' result.
                        While valor > 0
                            If valor <= dt.Rows(indice).Item("Puntos") Then
                                lPuntosTramo = valor
                            Else
                                lPuntosTramo = dt.Rows(indice).Item("Puntos")
                            End If
                            valor = valor - lPuntosTramo
                            With dsPuntos.Tables(0)
                                ' Only the first slice, while lUnico is still set, includes the
                                ' lUnico column. Later slices use the insert without it.
                                If lUnico <> "" Then
                                    strConsulta = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                                    strConsulta &= " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja,lUnico,Estado)"
                                    ' The slice amount is written as a negative number literal.
                                    ' The @Puntos parameter is still sent but not referenced in
                                    ' this text.
                                    strConsulta &= " VALUES (@CodigoCliente,@NumeroTarjeta," & -lPuntosTramo & ","
                                    If .Rows(0).Item("TipoDocumento") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@TipoDocumento,"
                                    End If
                                    If .Rows(0).Item("NumeroDocumento") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@NumeroDocumento,"
                                    End If
                                    If .Rows(0).Item("Serie") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@Serie,"
                                    End If
                                    If .Rows(0).Item("FechaEntrada") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@FechaEntrada,"
                                    End If
                                    If dt.Rows(indice).Item("FechaCaducidad") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        ' The batch's own expiry date is written as a quoted
                                        ' literal, so the slice offsets the batch it came from.
                                        strConsulta &= "'" & dt.Rows(indice).Item("FechaCaducidad") & "',"
                                    End If
                                    If .Rows(0).Item("ImportePuntos") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@ImportePuntos,"
                                    End If
                                    If .Rows(0).Item("ImporteVenta") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@ImporteVenta,"
                                    End If
                                    If .Rows(0).Item("Vendedor") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@Vendedor,"
                                    End If
                                    If .Rows(0).Item("NumeroDeTienda") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@NumeroDeTienda,"
                                    End If
                                    If .Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@NumeroDeCaja,"
                                    End If
                                    If .Rows(0).Item("lUnico") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@lUnico,"
                                    End If
                                    If .Rows(0).Item("Estado") Is DBNull.Value Then
                                        strConsulta &= "null)"
                                    Else
                                        strConsulta &= "@Estado)"
                                    End If
                                Else
                                    ' Same row layout as above minus lUnico, used for the second
                                    ' and later slices.
                                    strConsulta = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                                    strConsulta &= " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja,Estado)"
                                    strConsulta &= " VALUES (@CodigoCliente,@NumeroTarjeta," & -lPuntosTramo & ","
                                    If .Rows(0).Item("TipoDocumento") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@TipoDocumento,"
                                    End If
                                    If .Rows(0).Item("NumeroDocumento") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@NumeroDocumento,"
                                    End If
                                    If .Rows(0).Item("Serie") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@Serie,"
                                    End If
                                    If .Rows(0).Item("FechaEntrada") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@FechaEntrada,"
                                    End If
                                    If dt.Rows(indice).Item("FechaCaducidad") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "'" & dt.Rows(indice).Item("FechaCaducidad") & "',"
                                    End If
                                    If .Rows(0).Item("ImportePuntos") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@ImportePuntos,"
                                    End If
                                    If .Rows(0).Item("ImporteVenta") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@ImporteVenta,"
                                    End If
                                    If .Rows(0).Item("Vendedor") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@Vendedor,"
                                    End If
                                    If .Rows(0).Item("NumeroDeTienda") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@NumeroDeTienda,"
                                    End If
                                    If .Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                                        strConsulta &= "null,"
                                    Else
                                        strConsulta &= "@NumeroDeCaja,"
                                    End If
                                    If .Rows(0).Item("Estado") Is DBNull.Value Then
                                        strConsulta &= "null)"
                                    Else
                                        strConsulta &= "@Estado)"
                                    End If
                                End If
                                ' Clearing lUnico after the first slice keeps the caller's key on
                                ' exactly one row of the split.
                                lUnico = ""
                            End With

                            ' Parametros() builds new SqlParameter objects on each call, so no
                            ' parameter object is reused across executions. The same caller values
                            ' are sent for every slice.
                            Aplicacion.ExecuteSQL(objConexion, strConsulta, mTransacc, Parametros())
                            ' Moves to the batch with the next-later expiry date.
                            indice += 1
                        End While
                    Else
                        ' Single-row path: positive movements, no expiry period, or no open
                        ' batches to draw from.
                        With dsPuntos.Tables(0)
                            ' Without a computed expiry date, the FechaCaducidad column is left
                            ' out of the insert.
                            If strFechaCad = "" Then
                                strConsulta = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                                strConsulta &= " ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja,lUnico,Estado)"
                                strConsulta &= " VALUES (@CodigoCliente,@NumeroTarjeta,@Puntos,"
                                If .Rows(0).Item("TipoDocumento") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@TipoDocumento,"
                                End If
                                If .Rows(0).Item("NumeroDocumento") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@NumeroDocumento,"
                                End If
                                If .Rows(0).Item("Serie") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@Serie,"
                                End If
                                If .Rows(0).Item("FechaEntrada") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@FechaEntrada,"
                                End If
                                If .Rows(0).Item("ImportePuntos") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@ImportePuntos,"
                                End If
                                If .Rows(0).Item("ImporteVenta") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@ImporteVenta,"
                                End If
                                If .Rows(0).Item("Vendedor") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@Vendedor,"
                                End If
                                If .Rows(0).Item("NumeroDeTienda") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@NumeroDeTienda,"
                                End If
                                If .Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@NumeroDeCaja,"
                                End If
                                If .Rows(0).Item("lUnico") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@lUnico,"
                                End If
                                If .Rows(0).Item("Estado") Is DBNull.Value Then
                                    strConsulta &= "null)"
                                Else
                                    strConsulta &= "@Estado)"
                                End If
                            Else
                                strConsulta = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                                strConsulta &= " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja,lUnico,Estado)"
                                strConsulta &= " VALUES (@CodigoCliente,@NumeroTarjeta,@Puntos,"
                                If .Rows(0).Item("TipoDocumento") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@TipoDocumento,"
                                End If
                                If .Rows(0).Item("NumeroDocumento") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@NumeroDocumento,"
                                End If
                                If .Rows(0).Item("Serie") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@Serie,"
                                End If
                                If .Rows(0).Item("FechaEntrada") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@FechaEntrada,"
                                End If
                                ' The computed expiry date, FechaEntrada plus the configured
                                ' months, goes in as a quoted literal.
                                strConsulta = strConsulta & "'" & strFechaCad & "',"
                                If .Rows(0).Item("ImportePuntos") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@ImportePuntos,"
                                End If
                                If .Rows(0).Item("ImporteVenta") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@ImporteVenta,"
                                End If
                                If .Rows(0).Item("Vendedor") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@Vendedor,"
                                End If
                                If .Rows(0).Item("NumeroDeTienda") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@NumeroDeTienda,"
                                End If
                                If .Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@NumeroDeCaja,"
                                End If
                                If .Rows(0).Item("lUnico") Is DBNull.Value Then
                                    strConsulta &= "null,"
                                Else
                                    strConsulta &= "@lUnico,"
                                End If
                                If .Rows(0).Item("Estado") Is DBNull.Value Then
                                    strConsulta &= "null)"
                                Else
                                    strConsulta &= "@Estado)"
                                End If
                            End If

                        End With

                        ' Here the caller's own Puntos value is written unchanged, through
                        ' @Puntos.
                        Aplicacion.ExecuteSQL(objConexion, strConsulta, mTransacc, Parametros())
                    End If

                Catch ex As Exception
                    ' Any failed insert undoes all slices. The result starts with "-1" and ends
                    ' with the SQL text of the statement being built or run.
                    mTransacc.Rollback()
                    Aplicacion.CerrarConexion(objConexion)
                    Return "-1 " & ex.Message & " -> " & strConsulta
                End Try
                ' The commit is outside the inner Try, so a commit failure is reported by the
                ' outer Catch as a connection error.
                mTransacc.Commit()
                Aplicacion.CerrarConexion(objConexion)
                ' Success is reported as "-0", unlike the "0" returned by the other transfer
                ' methods.
                Return "-0"
            Else
                Return "-2"
            End If
        Catch ex As Exception
            ' Also reached for failures in AdjustDSTimeZone, opening the connection, the
            ' GenerarChequeRegalo read or the batch query, all of which run outside the inner Try.
            Return "Error conectar base: " + ex.Message
        End Try

    End Function

#End Region

End Class
