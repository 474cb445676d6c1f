' Shared helpers that choose the price list a store should sell at and hand out the next number
' for Z closures, control-tape positions, article and customer codes, transfer delivery notes, and
' customer order or quote detail lines. ObtenerMejorTarifaTienda loads the four lists named on the
' store row and passes them to ObtenerTarifaVigente, whose answer of 1 to 4 it maps back to a list
' name. Each number generator reads a current maximum or stored counter and adds one, and some
' also write the new value back. Several choose between VGSQL and the Aplicacion.WS route using
' blnUtilizarWS plus an Online flag on the store row. Dates headed for CONVERT style 103 go
' through FechaEstilo103.
Imports TelviZa.Win.Controls
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General
Namespace Helpers.DAL
Partial Public Class Rutinas

    ''' <summary>
    ''' The date as text for CONVERT(Datetime, ..., 103): dd/MM/yyyy HH:mm:ss whatever the culture.
    ''' </summary>
    Public Shared Function FechaEstilo103(ByVal dteFecha As Date) As String
        ' InvariantCulture keeps "/" and ":" as the literal separators even where the current
        ' culture uses others, and HH gives 24-hour time, so no AM/PM text reaches the CONVERT
        ' call.
        Return dteFecha.ToString("dd/MM/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the position (1 to 4) of the chosen list, or 0 when none qualifies. Each table must
    ''' hold at least one row, because Rows(0) is read unchecked. A list only counts when
    ''' EsTarifaVigente accepts it. The automatic schedule is tried first, then the most recently
    ''' started list.
    ''' </summary>
    Public Shared Function ObtenerTarifaVigente(ByVal dttPrecioTienda1 As DataTable, ByVal dttPrecioTienda2 As DataTable, ByVal dttPrecioTienda3 As DataTable, ByVal dttPrecioTienda4 As DataTable) As Integer
        Dim intTarifa As Integer
        Dim strFechaDesde As String = ""
        ' The schedule is consulted only when strCambioAutomaticoTarifa is non-empty and its table
        ' has rows; otherwise the choice falls straight to the start-date comparison below.
        If Parametros.Especiales.Configuracion.strCambioAutomaticoTarifa <> "" Then
            If Parametros.Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows.Count > 0 Then
                ' The Dia column of the schedule is matched with the Spanish day initials, where X
                ' stands for Wednesday so it does not clash with M for Tuesday.
                Dim strDiaSemana As String = "L"
                Select Case Date.Today.DayOfWeek
                    Case DayOfWeek.Monday
                        strDiaSemana = "L"
                    Case DayOfWeek.Tuesday
                        strDiaSemana = "M"
                    Case DayOfWeek.Wednesday
                        strDiaSemana = "X"
                    Case DayOfWeek.Thursday
                        strDiaSemana = "J"
                    Case DayOfWeek.Friday
                        strDiaSemana = "V"
                    Case DayOfWeek.Saturday
                        strDiaSemana = "S"
                    Case DayOfWeek.Sunday
                        strDiaSemana = "D"
                End Select
                Dim dtrCambioAutomaticoTarifa As DataRow()
                dtrCambioAutomaticoTarifa = Parametros.Especiales.Configuracion.dttCambioAutomaticoTarifa.Select("Dia='" & strDiaSemana & "'")
                Dim i As Integer
                If dtrCambioAutomaticoTarifa.Length > 0 Then
                    For i = 0 To dtrCambioAutomaticoTarifa.Length - 1
                        ' Both bounds are inclusive, so a row running from 09:00 to 14:00 matches
                        ' at exactly 09:00 and at exactly 14:00.
                        If CDate(dtrCambioAutomaticoTarifa(i)("HoraInicio")) <= Now.ToShortTimeString Then
                            If CDate(dtrCambioAutomaticoTarifa(i)("HoraFin")) >= Now.ToShortTimeString Then
                                ' Select Case runs only the first Case whose value equals the
                                ' row's Tarifa. If that list fails EsTarifaVigente, nothing is
                                ' returned and the loop moves on to the next schedule row.
                                Select Case dtrCambioAutomaticoTarifa(i)("Tarifa")
                                    Case dttPrecioTienda1.Rows(0)("Tarifa")
                                        If EsTarifaVigente(dttPrecioTienda1) Then
                                            Return 1
                                        End If
                                    Case dttPrecioTienda2.Rows(0)("Tarifa")
                                        If EsTarifaVigente(dttPrecioTienda2) Then
                                            Return 2
                                        End If
                                    Case dttPrecioTienda3.Rows(0)("Tarifa")
                                        If EsTarifaVigente(dttPrecioTienda3) Then
                                            Return 3
                                        End If
                                    Case dttPrecioTienda4.Rows(0)("Tarifa")
                                        If EsTarifaVigente(dttPrecioTienda4) Then
                                            Return 4
                                        End If
                                End Select
                            End If
                        End If
                    Next
                End If
            End If
        End If
        ' Fallback: among the current lists, the one with the latest FechaInicio wins. For
        ' example, if list 1 starts earlier than list 2, both are current, and list 3 is current
        ' with no FechaInicio, the result is 2.
        If EsTarifaVigente(dttPrecioTienda1) Then
            If dttPrecioTienda1.Rows(0)("FechaInicio") IsNot System.DBNull.Value Then
                ' A list with no FechaInicio still claims slot 1 but leaves strFechaDesde empty,
                ' so any later current list that has a start date replaces it.
                strFechaDesde = dttPrecioTienda1.Rows(0)("FechaInicio")
            End If
            intTarifa = 1
        End If
        If EsTarifaVigente(dttPrecioTienda2) Then
            If dttPrecioTienda2.Rows(0)("FechaInicio") IsNot System.DBNull.Value Then
                If strFechaDesde = "" OrElse dttPrecioTienda2.Rows(0)("FechaInicio") > strFechaDesde Then
                    strFechaDesde = dttPrecioTienda2.Rows(0)("FechaInicio")
                    intTarifa = 2
                End If
            Else
                ' An undated list only fills the slot when nothing has been chosen yet, so a dated
                ' list earlier in the order keeps precedence.
                If intTarifa = 0 Then
                    intTarifa = 2
                End If
            End If
        End If
        If EsTarifaVigente(dttPrecioTienda3) Then
            If dttPrecioTienda3.Rows(0)("FechaInicio") IsNot System.DBNull.Value Then
                If strFechaDesde = "" OrElse dttPrecioTienda3.Rows(0)("FechaInicio") > strFechaDesde Then
                    strFechaDesde = dttPrecioTienda3.Rows(0)("FechaInicio")
                    intTarifa = 3
                End If
            Else
                If intTarifa = 0 Then
                    intTarifa = 3
                End If
            End If
        End If
        If EsTarifaVigente(dttPrecioTienda4) Then
            If dttPrecioTienda4.Rows(0)("FechaInicio") IsNot System.DBNull.Value Then
                If strFechaDesde = "" OrElse dttPrecioTienda4.Rows(0)("FechaInicio") > strFechaDesde Then
                    strFechaDesde = dttPrecioTienda4.Rows(0)("FechaInicio")
                    intTarifa = 4
                End If
            Else
                If intTarifa = 0 Then
                    intTarifa = 4
                End If
            End If
        End If
        ' Stays 0 when none of the four lists is current; ObtenerMejorTarifaTienda then uses the
        ' company list.
        Return intTarifa
    End Function
    ''' <summary>
    ''' Returns the name of the list the store should use, or "" after showing a message when
    ''' anything in the lookup fails.
    ''' </summary>
    Public Shared Function ObtenerMejorTarifaTienda() As String
        Dim intTarifa As Integer = 0
        Dim dttTarifa1 As DataTable
        Dim dttTarifa2 As DataTable
        Dim dttTarifa3 As DataTable
        Dim dttTarifa4 As DataTable
        Try
            ' The four name columns are blanked in the shared store row itself, so this and later
            ' readers of Aplicacion.dttTienda see "" instead of DBNull.
            If Aplicacion.dttTienda.Rows(0)("TarifaTpvNET") Is System.DBNull.Value Then
                Aplicacion.dttTienda.Rows(0)("TarifaTpvNET") = ""
            End If

            If Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja1") Is System.DBNull.Value Then
                Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja1") = ""
            End If

            If Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja2") Is System.DBNull.Value Then
                Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja2") = ""
            End If

            If Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja3") Is System.DBNull.Value Then
                Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja3") = ""
            End If

            ' Doubling single quotes keeps a name that contains an apostrophe inside one SQL
            ' literal. A name with no matching row yields an empty table, and the Rows(0) read in
            ' ObtenerTarifaVigente then throws into the Catch below.
            dttTarifa1 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Convert.ToString(Aplicacion.dttTienda.Rows(0)("TarifaTpvNET")).Replace("'", "''") & "'", False, True)
            dttTarifa2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Convert.ToString(Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja1")).Replace("'", "''") & "'", False, True)
            dttTarifa3 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Convert.ToString(Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja2")).Replace("'", "''") & "'", False, True)
            dttTarifa4 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Convert.ToString(Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja3")).Replace("'", "''") & "'", False, True)

            intTarifa = ObtenerTarifaVigente(dttTarifa1, dttTarifa2, dttTarifa3, dttTarifa4)

            ' Positions 1 to 4 map back to the store column whose table sat at that argument
            ' position; 0 falls to the Tarifa on the company row.
            Select Case intTarifa
                Case 1
                    Return Aplicacion.dttTienda.Rows(0)("TarifaTpvNET")
                Case 2
                    Return Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja1")
                Case 3
                    Return Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja2")
                Case 4
                    Return Aplicacion.dttTienda.Rows(0)("TarifaTpvNETRebaja3")
                Case Else
                    Return CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Tarifa")
            End Select
        Catch ex As Exception
            MsgBox("Error obteniendo mejor tarifa, compruebe que las tarifas asociadas a la tienda existan así como al tarifa de EMPRESA " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Computes the next Z number, records it in TPVCintaDeControlCajas with Fecha, and returns it.
    ''' </summary>
    Public Shared Function NuevaZ(ByVal Fecha As Date) As Integer
        Dim intNumeroZ As Integer
        Dim strSQL As String


        ' When closing per seller, the maximum spans the whole table. Otherwise it is limited to
        ' this store, and to this till unless the closing is unified.
        If CynoRex.TPV.Net.Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            strSQL = "SELECT CASE WHEN MAX(Z) IS NULL THEN 0 ELSE MAX(Z) END FROM TPVCintaDeControlCajas"
        Else
            strSQL = "SELECT CASE WHEN MAX(Z) IS NULL THEN 0 ELSE MAX(Z) END FROM TPVCintaDeControlCajas WHERE "
            strSQL = strSQL & "NumeroDeTienda={0} "
            If Not CynoRex.TPV.Net.Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                strSQL = strSQL & " AND  NumeroDeCaja={1}"
            End If
        End If
        ' Placeholders missing from the chosen text are ignored by String.Format. For example,
        ' with store 3, till 2 and an existing maximum of 41, the method returns 42.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        ' The remote route needs the WS flag, per-seller closing and OnlineDiarioCaja together.
        ' The insert below tests the same condition, so the read and the write go to the same
        ' place.
        If Aplicacion.blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja") Then
            intNumeroZ = Convert.ToInt32(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)) + 1
        Else
            ' The CASE turns an empty table's NULL maximum into 0, so the first Z is 1.
            intNumeroZ = VGSQL.ExecuteSQLScalar(strSQL, True) + 1
        End If

        If Aplicacion.blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja") Then
            ' Style 103 expects dd/mm/yyyy, so Fecha is written out in that form.
            strSQL = "INSERT TPVCintaDeControlCajas (NumeroDeTienda,NumeroDeCaja,Z,Fecha) VALUES ({0},{1},{2},CONVERT(Datetime,'{3}',103))"
            strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intNumeroZ, FechaEstilo103(Fecha))
            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strSQL)
        Else
            strSQL = "INSERT INTO TPVCintaDeControlCajas (NumeroDeTienda,NumeroDeCaja,Z,Fecha) VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ","
            strSQL = strSQL & intNumeroZ & ",CONVERT(Datetime,'" & FechaEstilo103(Fecha) & "',103))"
            VGSQL.ExecuteSQL(strSQL, False, True)
        End If

        Return intNumeroZ
    End Function

    ''' <summary>
    ''' Splits a code of the form Serie-Numero/Año into its three ByRef outputs. The text must
    ''' contain "-" before "/", since both positions are used to cut it.
    ''' </summary>
    Public Shared Sub CodigoDeDocumento(ByVal sCodigo As String, ByRef Serie As String, ByRef Numero As Long, ByRef Año As Integer)
        Dim intPos As Integer


        intPos = InStr(sCodigo, "-")
        Serie = Mid(sCodigo, 1, intPos - 1)
        sCodigo = Mid(sCodigo, intPos + 1)
        intPos = InStr(sCodigo, "/")
        Numero = Mid(sCodigo, 1, intPos - 1)
        ' The year is parsed as "01/01/" plus the text after "/" and formatted as yyyy, so a
        ' two-digit year comes back with four digits. Day and month are both 01, so either date
        ' order reads the same.
        Año = Format(CDate("01/01/" & Mid(sCodigo, intPos + 1)), "yyyy")
    End Sub

    ''' <summary>
    ''' Returns the next control-tape position for this store and till, keeping the counter in
    ''' TpvContadores and a copy in the ini file.
    ''' </summary>
    Public Shared Function NuevaPosicionCinta() As Long
        Dim lPosicion As Long
        Dim sSQL As String = ""
        Dim blnGuardado As Boolean

        Dim dttContadores As DataTable

        blnGuardado = False

        Do While blnGuardado = False
            sSQL = "SELECT * FROM TpvContadores WHERE NumeroDeTienda={0} AND NumeroDeCaja={1}"
            sSQL = String.Format(sSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            dttContadores = VGSQL.ExecuteSQL2DT(sSQL, False, False)
            ' With no counter row for this store and till, numbering starts at 1 and a row is
            ' inserted. Otherwise a stored 57 becomes 58 and is updated.
            If dttContadores Is Nothing OrElse dttContadores.Rows.Count = 0 Then
                lPosicion = 1
                sSQL = "INSERT INTO TpvContadores (NumeroDeTienda,NumeroDeCaja,UltimaPosicionCinta) VALUES ({0},{1},{2})"
                sSQL = String.Format(sSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, lPosicion)
            Else
                lPosicion = dttContadores.Rows(0)("UltimaPosicionCinta") + 1
                sSQL = "UPDATE TpvContadores SET UltimaPosicionCinta={0} WHERE NumeroDeTienda={1} AND NumeroDeCaja={2}"
                sSQL = String.Format(sSQL, lPosicion, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            End If
            ' A failed write is logged and the loop re-reads the counter and tries again. The
            ' method only leaves the loop once a write has succeeded.
            Try
                VGSQL.ExecuteSQL(sSQL, False, False)
                blnGuardado = True

            Catch ex As Exception
                Aplicacion.GuardarError(Now & "   NuevaPosicionCinta " & ex.Message, "")
            End Try
        Loop

        ' The section is strNombreBaseDatos and the key carries store and till, such as
        ' PosicionCintaT3C2 for store 3, till 2.
        Aplicacion.oIniIO.WriteString(Aplicacion.strNombreBaseDatos, "PosicionCintaT" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja, lPosicion)

        Return (lPosicion)
    End Function

    ''' <summary>
    ''' Reads the company's last article number, adds one, and keeps stepping until no article has
    ''' that code. The stored counter is not updated here. With a counter of 100 and codes 101 and
    ''' 102 already taken, the method returns "103".
    ''' </summary>
    Public Shared Function NuevoCodigoDeArticulo() As String
        Dim strCodigoArticulo As String
        strCodigoArticulo = ""

        Try
            Dim dttAux As DataTable
            Dim strSQL As String
            strSQL = "SELECT CASE WHEN UltimoNumeroCodigoArticulo IS NULL THEN '0' ELSE UltimoNumeroCodigoArticulo END AS Articulo FROM Empresa"
            Dim strNum As String = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
            ' A counter that is not numeric, or any failure in the remote calls, leaves the result
            ' as "".
            If IsNumeric(strNum) Then
                strCodigoArticulo = Val(strNum) + 1

                dttAux = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & strCodigoArticulo & "'").Tables(0).Copy

                While Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0
                    strCodigoArticulo = Val(strCodigoArticulo) + 1
                    dttAux = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & strCodigoArticulo & "'").Tables(0).Copy
                End While
            End If
        Catch ex As Exception
            strCodigoArticulo = ""
        End Try

        Return strCodigoArticulo
    End Function

    Public Shared Function NuevoCodigoDeCliente(Optional ByVal intCodigoDeCliente As Integer = 0) As Integer
        Dim intCodigo As Integer
        Dim strCodigo As String
        Dim strFrom As String
        Dim strTo As String
        Dim dttAux As DataTable
        ' The store prefix is padded to LongitudMaxTienda digits to bound the search. Prefix "12"
        ' with length 6 gives BETWEEN 120000 AND 129999, and the result is the maximum plus one
        ' inside that range, or 120000 when the range is empty. With no prefix, the range is
        ' 000000 to 999999.
        If Aplicacion.dttTienda.Rows(0)("PrefijoClientes") Is System.DBNull.Value Then
            strFrom = ""
            strTo = ""
        Else
            strFrom = Aplicacion.dttTienda.Rows(0)("PrefijoClientes")
            strTo = Aplicacion.dttTienda.Rows(0)("PrefijoClientes")
        End If
        strFrom = strFrom.PadRight(CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("LongitudMaxTienda"), "0")
        strTo = strTo.PadRight(CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("LongitudMaxTienda"), "9")
        strCodigo = "SELECT CASE WHEN MAX(CodigoDeCliente)+1 IS NULL THEN {0} ELSE MAX(CodigoDeCliente)+1 END AS CodigoDeCliente FROM Clientes "
        strCodigo = strCodigo & "WHERE CodigoDeCliente BETWEEN {0} AND {1} "
        strCodigo = String.Format(strCodigo, strFrom, strTo)
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineActualizacionCliente") Then
            Try
                ' The flag is cleared before each attempt and set again on failure, so it always
                ' reflects the latest online call.
                Aplicacion.blnDesactivadosWS = False
                dttAux = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strCodigo).Tables(0).Copy
            Catch ex As Exception
                Aplicacion.blnDesactivadosWS = True
                dttAux = Nothing
                Aplicacion.GuardarError(ex.Message, "")
                GrabarAuditoria("WS", "Warning No WS", "Error Codigo cliente online", "Sesión")
            End Try
        Else
            dttAux = VGSQL.ExecuteSQL2DT(strCodigo, False, True)
        End If
        ' Returns -1 when the online call failed or no row came back.
        If dttAux IsNot Nothing AndAlso dttAux.Rows.Count > 0 Then
            intCodigo = dttAux.Rows(0)("CodigoDeCliente")
        Else
            intCodigo = -1
        End If
        Return intCodigo
    End Function

    ''' <summary>
    ''' The series comes from SerieFacturas on the store row. The new number is the larger of the
    ''' stored counter plus one and this year's highest existing number plus one. For example, a
    ''' counter of 10 with a maximum of 15 gives 16, while a counter of 20 with a maximum of 15
    ''' gives 21.
    ''' </summary>
    Public Shared Function NuevoNumeroAlbaranTraspaso() As Integer
        Dim lNumeroAlbaran As Long
        Dim lUltimoNumeroAlbaran As Long
        Dim lUltimoNumeroAlbaranAñoActual As Long
        Dim strSerieAlbaranTraspaso As String


        strSerieAlbaranTraspaso = Configuracion.dttTienda.Rows(0)("SerieFacturas")
        lUltimoNumeroAlbaranAñoActual = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN UltimoAlbaranTraspasoAñoActual IS NULL THEN 0 ELSE UltimoAlbaranTraspasoAñoActual END FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieAlbaranTraspaso, "'", "''") & "'", True)
        lUltimoNumeroAlbaranAñoActual = lUltimoNumeroAlbaranAñoActual + 1

        ' The current year is taken from Now, so existing numbers from earlier years never raise
        ' the result.
        lUltimoNumeroAlbaran = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN MAX(Numero) IS NULL THEN 0 ELSE MAX(Numero) END FROM AlbaranTraspaso WHERE Serie='" & Replace(strSerieAlbaranTraspaso, "'", "''") & "' AND Año=" & Format(Now, "yyyy"), True)
        If lUltimoNumeroAlbaran >= lUltimoNumeroAlbaranAñoActual Then
            lUltimoNumeroAlbaranAñoActual = lUltimoNumeroAlbaran + 1
        End If
        ' The chosen number is saved as the series counter before being returned, so the next call
        ' starts from it.
        VGSQL.ExecuteSQL("UPDATE SeriesDocumentos SET UltimoAlbaranTraspasoAñoActual=" & lUltimoNumeroAlbaranAñoActual & " WHERE Serie='" & Replace(strSerieAlbaranTraspaso, "'", "''") & "'", False, True)
        lNumeroAlbaran = lUltimoNumeroAlbaranAñoActual
        Return lNumeroAlbaran
    End Function

    ''' <summary>
    ''' Numero, Serie and Año are taken from the first row of the passed table, which must have at
    ''' least one row.
    ''' </summary>
    Public Shared Function NuevoNumeroDetallePedidoCliente(ByVal dttPedCliente As DataTable) As Integer
        Dim iLinea As Integer
        Dim sSQL As String
        Dim dtt As DataTable

        sSQL = "SELECT Max(NumLinea) as Linea FROM DetallePedidosCliente WHERE Numero=" & dttPedCliente.Rows(0)("Numero")
        sSQL = sSQL & " AND Serie='" & Convert.ToString(dttPedCliente.Rows(0)("Serie")).Replace("'", "''") & "' AND Año=" & dttPedCliente.Rows(0)("Año")
        ' OnlineEncargos sends the query through the remote route when WS is in use; otherwise it
        ' runs through VGSQL.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos") Then
            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If

        If dtt.Rows.Count > 0 Then
            If dtt.Rows(0)("Linea") IsNot System.DBNull.Value Then
                iLinea = dtt.Rows(0)("Linea") + 1
            Else
                iLinea = 1
            End If
        Else
            iLinea = 1
        End If
        Return iLinea
    End Function


    ''' <summary>
    ''' Works like NuevoNumeroDetallePedidoCliente on DetallePresupuestos, but takes the document
    ''' key as parameters and uses OnlinePresupuestos to choose the remote route.
    ''' </summary>
    Public Shared Function NuevoNumeroDetallePresupuesto(ByVal lNumero As Long, ByVal sSerie As String, ByVal iAño As Integer) As Integer
        Dim iLinea As Integer
        Dim sSQL As String
        Dim dtt As DataTable

        sSQL = "SELECT Max(NumLinea) as Linea FROM DetallePresupuestos WHERE Numero=" & lNumero & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Año=" & iAño
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos") Then
            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
        Else
            dtt = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If

        ' No rows or a NULL maximum both mean the quote has no lines yet, so numbering starts at
        ' 1.
        If dtt.Rows.Count > 0 Then
            If dtt.Rows(0)("Linea") IsNot System.DBNull.Value Then
                iLinea = dtt.Rows(0)("Linea") + 1
            Else
                iLinea = 1
            End If
        Else
            iLinea = 1
        End If
        Return iLinea
    End Function

End Class
End Namespace
