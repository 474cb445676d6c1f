' These routines read shared state from Aplicacion and General.Empresa and always assume row 0 of
' the store and company tables exists. ComprobarMaximoOperacionesPermitidas counts this month's
' invoices locally and through the remote service and can end the process.
' EliminacionVentasCentral wipes local sales data when the central side has no cash journal for
' this store and till. The other helpers build a stock expression, test a client code range and
' look up a payment document. Rate loading runs through CargaTipoDeTarifa, which falls back to the
' company rate and then to CargarTarifaDefecto, while ObtenerTarifaHora chooses a time-window rate
' checked by EsTarifaVigente.
Imports crystaldecisions.CrystalReports.Engine
Imports crystaldecisions.Shared
Imports CynoRex.TPV.Net.Parametros
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports CynoRex.TPV.Net.Helpers.DAL

Namespace Helpers.DAL
Partial Public Class Rutinas
    Private Declare Unicode Function LoadCursorFromFile Lib "user32.dll" Alias "LoadCursorFromFileW" (ByVal filename As String) As IntPtr

    ''' <summary>
    ''' Runs the same count of Estadisticas rows twice, first on the local database and then through
    ''' the remote service for this client id. If either count reaches 500, the user is warned and
    ''' the process ends. Any exception reaching the outer Catch is swallowed, so the check then
    ''' simply returns.
    ''' </summary>
    Public Shared Sub ComprobarMaximoOperacionesPermitidas()


        Try
            Dim strSQL As String

            Dim total As Integer

            ' Month and year are both compared, so invoices from the same month of an earlier year
            ' are not counted. getdate() is the database server's clock, not the till's.
            strSQL = "SELECT count(*) As Total FROM Estadisticas WHERE DATEPART(MONTH,FechaFactura)=DATEPART(MONTH,getdate()) AND DATEPART(year,FechaFactura)=DATEPART(year,getdate())"
            total = ExecuteSQLScalar(strSQL, True)

            ' Every path inside this Try ends with End, so the process terminates whatever the
            ' user answers and even if a call inside throws.
            If total >= 500 Then
                Try


                    ' A failure closing the remote sessions is ignored so the warning is still
                    ' shown.
                    Try
                        Aplicacion.WSSydeRel.CerrarSesionesAbiertasSydeRel(Aplicacion.strSydeRelUsuario, Aplicacion.strSydeRelPwd, "")
                    Catch ex As Exception

                    End Try
                    ' Yes switches off the remote filter and opens the portal login in the default
                    ' browser, passing the user id and the Encriptar result of the stored password
                    ' as query values.
                    If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_SuperadasTransacciones", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Aplicacion.WSSydeRel.DesActivarFiltro(Aplicacion.strSydeRelUsuario, Aplicacion.strOfficeSessionID, "")
                        System.Diagnostics.Process.Start("http://portal.example/Login.aspx?Id=" & Aplicacion.strSydeRelUsuario & "&Pwd=" & Encriptar(Aplicacion.strSydeRelPwd, True))
                    End If
                    End
                Catch ex As Exception
                    End
                End Try
            End If

            ' The local SQL text is reused remotely. Unlike the local branch, an exception here
            ' goes to the outer Catch, so a failing remote call skips this second check.
            total = Aplicacion.WSSydeRel.ObtenerValorF(Aplicacion.iOfficeClienteID, strSQL)

            If total >= 500 Then
                Aplicacion.WSSydeRel.CerrarSesionesAbiertasSydeRel(Aplicacion.strSydeRelUsuario, Aplicacion.strSydeRelPwd, "")
                If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_SuperadasTransacciones", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Aplicacion.WSSydeRel.DesActivarFiltro(Aplicacion.strSydeRelUsuario, Aplicacion.strOfficeSessionID, "")
                    System.Diagnostics.Process.Start("http://portal.example/Login.aspx?Id=" & Aplicacion.strSydeRelUsuario & "&Pwd=" & Encriptar(Aplicacion.strSydeRelPwd, True))
                End If


                ' Application.Exit is followed by End, which stops the process at once instead of
                ' waiting for forms to close.
                Application.Exit()
                End
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Wipes local data only when two conditions hold: local DiarioCaja has rows for this store and
    ''' till flagged EnviadoACentral=1, and the central count for the same store and till, with no
    ''' flag, is zero. For example, 3 local sent rows and 0 central rows trigger the wipe, while 3
    ''' and 5 do nothing.
    ''' </summary>
    Public Shared Sub EliminacionVentasCentral()
        Try

            Dim strSQL As String
            Dim numerodiariocaja As Integer
            numerodiariocaja = 0

            strSQL = "SELECT count(*) FROM DiarioCaja WHERE Tienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja & " AND EnviadoACentral=1"

            numerodiariocaja = ExecuteSQLScalar(strSQL, True)

            If numerodiariocaja > 0 Then
                '-------------------------------------------------------------------------
                strSQL = "SELECT count(*) FROM DiarioCaja WHERE Tienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja
                Dim numerodiariocajacentral As Integer
                ' The count comes from the central service for this client id, not from the local
                ' database.
                numerodiariocajacentral = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)


                If numerodiariocajacentral = 0 Then

                    ' Each statement runs separately with no surrounding transaction in this code.
                    ' An exception stops the remaining statements and is swallowed by the Catch
                    ' below, so a failure part way leaves some tables emptied and others
                    ' untouched.
                    ExecuteSQL("DELETE from diariocaja WHERE Tienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja, False, True)

                    ExecuteSQL("delete from estadisticas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)

                    ' Warehouse movements are filtered by Almacen equal to the store number, not
                    ' by till.
                    ExecuteSQL("delete from movimientosalmacen WHERE Almacen=" & Aplicacion.intNumeroDeTienda, False, True)

                    ' From here on several tables are emptied with no store or till filter.
                    ExecuteSQL("delete from movimientospuntos", False, True)

                    ExecuteSQL("delete from tpvventasenreposolin WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)

                    ExecuteSQL("delete from tpvventasenreposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)

                    ExecuteSQL("delete from detallealbarantraspaso", False, True)
                    ExecuteSQL("delete from albarantraspaso", False, True)
                    ExecuteSQL("delete from auditoria", False, True)
                    ExecuteSQL("delete from mensajes", False, True)
                    ExecuteSQL("delete from TPVCintaDeControlCajas", False, True)
                    ExecuteSQL("delete from TPVContadores", False, True)

                    ExecuteSQL("delete from TPVControlHorario", False, True)
                    ExecuteSQL("delete from TPVCrmEstadistica", False, True)

                    ' Resets this till's customer ticket counter and zeroes every stock figure for
                    ' all rows of stocks.
                    ExecuteSQL("update cajas set numerodeticketcliente=0 WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
                    ExecuteSQL("update stocks set StockReal=0,StockReservado=0,PendienteServir=0,PendienteRecibir=0", False, True)

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns a parenthesised SQL expression for available stock, built from the company's
    ''' FormulaDisponible or from the default formula when that is null or empty. Each token becomes
    ''' a null-safe column, so the default gives (StockReal - StockReservado - PendienteServir +
    ''' PendienteRecibir), with each NULL counted as 0. Callers must embed it in a query that
    ''' exposes a Stocks table or alias.
    ''' </summary>
    Public Shared Function ActualizarDisponible() As String
        Dim strFormulaDisponible As String

        'Si está informada la formula del disponible de la empresa se utilizará,  si no la formula por defecto
        If Not CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("FormulaDisponible") Is DBNull.Value Then
            ' Upper-cased so its tokens match the upper-case names searched for below.
            strFormulaDisponible = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("FormulaDisponible").ToUpper
        Else
            strFormulaDisponible = "SR-RS-PS+PR"
        End If

        ' Catches a stored empty formula, which is not DBNull but still has no tokens.
        If strFormulaDisponible.Length = 0 Then strFormulaDisponible = "SR-RS-PS+PR"


        strFormulaDisponible = Replace(strFormulaDisponible, "SR", "CASE WHEN Stocks.StockReal IS NULL THEN 0 ELSE Stocks.StockReal END")
        strFormulaDisponible = Replace(strFormulaDisponible, "PS", "CASE WHEN Stocks.PendienteServir IS NULL THEN 0 ELSE Stocks.PendienteServir END")
        strFormulaDisponible = Replace(strFormulaDisponible, "PR", "CASE WHEN Stocks.PendienteRecibir IS NULL THEN 0 ELSE Stocks.PendienteRecibir END")
        strFormulaDisponible = Replace(strFormulaDisponible, "RS", "CASE WHEN Stocks.StockReservado IS NULL THEN 0 ELSE Stocks.StockReservado END")

        Return "(" & strFormulaDisponible & ")"
    End Function
    ''' <summary>
    ''' Builds an inclusive numeric range by padding the store's PrefijoClientes to
    ''' LongitudMaxTienda, with zeros for the minimum and nines for the maximum. Prefix "12" and
    ''' length 5 give 12000 to 12999. With no prefix the range becomes 00000 to 99999. PadRight
    ''' never truncates, so a prefix longer than the length gives a range of just that prefix. CInt
    ''' throws on an empty result (length 0 and no prefix) or on values beyond Integer range.
    ''' </summary>
    Public Shared Function CodigoDeClienteEnRango(ByVal intCodigoDeCliente As Integer) As Boolean
        Dim Minimo As String
        Dim Maximo As String

        If Aplicacion.dttTienda.Rows(0).Item("PrefijoClientes") Is DBNull.Value Then
            Minimo = ""
            Maximo = ""
        Else
            Minimo = Aplicacion.dttTienda.Rows(0).Item("PrefijoClientes")
            Maximo = Aplicacion.dttTienda.Rows(0).Item("PrefijoClientes")
        End If

        'TiendaEmpresa LongitudMaxTienda
        Minimo = Minimo.PadRight(General.Empresa.dttEmpresa.Rows(0).Item("LongitudMaxTienda"), "0")
        Maximo = Maximo.PadRight(General.Empresa.dttEmpresa.Rows(0).Item("LongitudMaxTienda"), "9")

        If intCodigoDeCliente >= CInt(Minimo) And intCodigoDeCliente <= CInt(Maximo) Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns the DocumentoDePago of the given payment form. The SQL maps NULL to an empty string,
    ''' and the method also returns an empty string when no row matches.
    ''' </summary>
    Public Shared Function DescripcionFormaDePago(ByVal FormaDePago As String) As String
        Dim Resultado As DataTable

        Dim Sql As String

        Sql = "SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='{0}'"
        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        Sql = String.Format(Sql, Replace(FormaDePago, "'", "''"))

        Resultado = VGSQL.ExecuteSQL2DT(Sql, False, True)

        If Resultado.Rows.Count > 0 Then
            Return Resultado.Rows(0).Item(0)
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Checks only the first row. A null FechaInicio means no start limit and a null FechaFin means
    ''' no end limit. Both bounds are inclusive against today's date without time. For example, a
    ''' rate starting yesterday and ending today is valid, while one that ended yesterday is not.
    ''' Nothing or an empty table returns False.
    ''' </summary>
    Public Shared Function EsTarifaVigente(ByVal dttTarifa As DataTable) As Boolean

        If dttTarifa Is Nothing Then Return False

        If dttTarifa.Rows.Count = 0 Then Return False

        If dttTarifa.Rows(0).Item("FechaInicio") Is DBNull.Value Then


            If dttTarifa.Rows(0).Item("FechaFin") Is DBNull.Value Then
                Return True
            Else
                If dttTarifa.Rows(0).Item("FechaFin") >= Now.Date Then
                    Return True
                Else
                    Return False
                End If

            End If
        Else
            If dttTarifa.Rows(0).Item("FechaInicio") <= Now.Date Then

                If dttTarifa.Rows(0).Item("FechaFin") Is DBNull.Value Then
                    Return True
                Else
                    If dttTarifa.Rows(0).Item("FechaFin") >= Now.Date Then
                        Return True
                    Else
                        Return False
                    End If

                End If

            Else
                Return False
            End If
        End If


    End Function

    ''' <summary>
    ''' Tries the store's TarifaTpvNET, then TarifaTpvNETRebaja1, 2 and 3, in that order. The first
    ''' one that has a row in TiposDeTarifa wins and is announced in a message box. If none wins, it
    ''' takes one Tarifa from Tarifas. It returns the last table queried, which can be empty, or
    ''' Nothing when no query returned a table.
    ''' </summary>
    Public Shared Function CargarTarifaDefecto() As DataTable
        'Este proceso comprueba que tarifas se encuentran definidas para la tienda
        'y comprueba que en TIPODETARIFA esté definida y a continuación seleccionada
        'como tarifa por defecto.
        Dim sMyTarifa As String


        sMyTarifa = ""

        'si todavía no tenemos ningún Tipo de tarifa, establecemos el predeterminado
        Dim dttP As DataTable
        dttP = Nothing

        ' sMyTarifa was just set to empty, so this first test always passes. The later tests only
        ' pass while no candidate has been found.
        If sMyTarifa = "" Then
            If Not Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET") Is DBNull.Value Then

                dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + CStr(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET")) + "'", False, True)

                If Not dttP Is Nothing Then
                    If dttP.Rows.Count > 0 Then
                        sMyTarifa = Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET")
                        MsgBox("Rate " & sMyTarifa & " selected by default")
                    End If
                End If

            End If
        End If

        ' A failed earlier lookup leaves an empty table in dttP, and it is overwritten here only
        ' if this column is not null.
        If sMyTarifa = "" Then
            If Not Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja1") Is DBNull.Value Then

                dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + CStr(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja1")) + "'", False, True)

                If Not dttP Is Nothing Then
                    If dttP.Rows.Count > 0 Then
                        sMyTarifa = Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja1")
                        MsgBox("Rate " & sMyTarifa & " selected by default")
                    End If
                End If

            End If
        End If

        If sMyTarifa = "" Then
            If Not Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja2") Is DBNull.Value Then

                dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + CStr(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja2")) + "'", False, True)

                If Not dttP Is Nothing Then
                    If dttP.Rows.Count > 0 Then
                        sMyTarifa = Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja2")
                        MsgBox("Rate " & sMyTarifa & " selected by default")
                    End If
                End If

            End If
        End If

        If sMyTarifa = "" Then
            If Not Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja3") Is DBNull.Value Then

                dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + CStr(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja3")) + "'", False, True)

                If Not dttP Is Nothing Then
                    If dttP.Rows.Count > 0 Then
                        sMyTarifa = Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja3")
                        MsgBox("Rate " & sMyTarifa & " selected by default")
                    End If
                End If

            End If
        End If

        If sMyTarifa = "" Then

            ' The two queries differ only in TOP syntax, chosen by the blnSQLCompac flag.
            If (Not Aplicacion.blnSQLCompac) Then
                sMyTarifa = ExecuteSQLScalar("SELECT TOP 1 Tarifa FROM Tarifas", True)
            Else
                sMyTarifa = ExecuteSQLScalar("SELECT TOP(1) Tarifa FROM Tarifas", True)
            End If
            ' The result is returned even when it has no rows. The message is shown only when a
            ' row was found.
            dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + sMyTarifa + "'", False, True)

            If Not dttP Is Nothing Then
                If dttP.Rows.Count > 0 Then
                    MsgBox("Rate " & sMyTarifa & " selected by default")
                End If
            End If

        End If


        Return dttP
    End Function
    ''' <summary>
    ''' With Nothing, loads the company rate. With a rate name, loads that rate and falls back to
    ''' the company rate if it is missing. A missing company rate in turn falls back to
    ''' CargarTarifaDefecto. Copy gives the caller a separate table, and it would throw if
    ''' CargarTarifaDefecto returned Nothing.
    ''' </summary>
    Public Shared Function CargaTipoDeTarifa(ByVal strTarifa As String) As DataTable

        Dim dttP As DataTable

        If strTarifa Is Nothing Then
            'Aquí entra por ejemplo la primera vez que se carga el programa o cuando se cambia de cliente.

            '1) Tarifa del cliente
            dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") + "'", False, True)

            'Cambiamos la estructura del tema de las tarifas.
            If dttP Is Nothing OrElse dttP.Rows.Count = 0 Then
                MsgBox("Rate " & General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") & " company does not exist")
                dttP = CargarTarifaDefecto().Copy
            End If

        Else
            'Se quiere cargar la tarifa que se ha informado por parámetro.
            dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + Replace(strTarifa, "'", "''") + "'", False, True)

            ' If the query returns Nothing, no fallback runs and Nothing reaches the validity
            ' check, which skips it and returns Nothing.
            If Not dttP Is Nothing Then
                If dttP.Rows.Count = 0 Then
                    MsgBox("Rate " & strTarifa & " customer does not exist")
                    dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") + "'", False, True)

                    'Cambiamos la estructura del tema de las tarifas.
                    If dttP Is Nothing OrElse dttP.Rows.Count = 0 Then
                        MsgBox("Rate " & General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") & " company does not exist")
                        dttP = CargarTarifaDefecto().Copy
                    End If

                End If
            End If

        End If

        'Vemos si la tarifa está vigente.[Fechas de inicio y fin de la tarifa.]
        If Not dttP Is Nothing AndAlso dttP.Rows.Count > 0 Then

            ' Only FechaFin is checked here, against Aplicacion.ObtenerFecha(False). A rate whose
            ' FechaFin is before that date is replaced by the company rate. If that rate is also
            ' expired or missing, the default from CargarTarifaDefecto is used.
            If Not dttP.Rows(0).Item("FechaFin") Is DBNull.Value AndAlso dttP.Rows(0).Item("FechaFin") < Aplicacion.ObtenerFecha(False) Then
                dttP = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" + General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") + "'", False, True)

                'Cambiamos la estructura del tema de las tarifas.
                If dttP Is Nothing OrElse dttP.Rows.Count = 0 Then
                    MsgBox("Rate " & General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") & " company does not exist")
                    dttP = CargarTarifaDefecto().Copy
                ElseIf Not dttP.Rows(0).Item("FechaFin") Is DBNull.Value AndAlso dttP.Rows(0).Item("FechaFin") < Aplicacion.ObtenerFecha(False) Then
                    dttP = CargarTarifaDefecto().Copy
                End If
            End If
        End If
        Return dttP
    End Function
    ''' <summary>
    ''' Maps today's weekday to the codes L, M, X, J, V, S and D, then scans
    ''' dttCambioAutomaticoTarifa for that day's rows. The first window containing the current time
    ''' decides the result. If its rate passes EsTarifaVigente, that rate is returned; otherwise the
    ''' caller's sTarifaCliente is returned, or an empty string by default.
    ''' </summary>
    Public Shared Function ObtenerTarifaHora(Optional ByVal sTarifaCliente As String = "") As String
        Dim sTarifaHora As String
        Dim sDiaSemana As String
        Dim arrDiaSemana As DataRow()
        Dim i As Integer
        Dim dttTmp As DataTable

        sTarifaHora = sTarifaCliente
        sDiaSemana = "L"

        Select Case Today.DayOfWeek
            Case DayOfWeek.Monday
                sDiaSemana = "L"
            Case DayOfWeek.Tuesday
                sDiaSemana = "M"
            Case DayOfWeek.Wednesday
                sDiaSemana = "X"
            Case DayOfWeek.Thursday
                sDiaSemana = "J"
            Case DayOfWeek.Friday
                sDiaSemana = "V"
            Case DayOfWeek.Saturday
                sDiaSemana = "S"
            Case DayOfWeek.Sunday
                sDiaSemana = "D"
        End Select
        arrDiaSemana = Parametros.Especiales.Configuracion.dttCambioAutomaticoTarifa.Select("Dia='" & sDiaSemana & "'")
        If arrDiaSemana.Length > 0 Then
            For i = 0 To arrDiaSemana.Length - 1
                ' ToShortTimeString drops seconds, so both bounds are inclusive at minute
                ' precision. CDate of that string is a time with no date part.
                If CDate(arrDiaSemana(i).Item("HoraInicio")) <= CDate(Date.Now.ToShortTimeString) Then
                    If CDate(arrDiaSemana(i).Item("HoraFin")) >= CDate(Now.ToShortTimeString) Then
                        ' The rate name is put into the SQL without doubling quotes, unlike
                        ' CargaTipoDeTarifa.
                        dttTmp = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & arrDiaSemana(i).Item("Tarifa") & "'", False, True)
                        'Cambiamos la estructura del tema de las tarifas.
                        If Not EsTarifaVigente(dttTmp) Then Exit For
                        sTarifaHora = CStr(arrDiaSemana(i).Item("Tarifa"))
                        Exit For
                    End If
                End If
            Next
        End If

        Return sTarifaHora
    End Function

End Class
End Namespace
