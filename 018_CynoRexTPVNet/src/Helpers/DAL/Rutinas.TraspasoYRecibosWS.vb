' Sends stock-transfer delivery notes and receipt status changes to the remote service in
' Aplicacion.WS, reads receipts back from it, picks the current table section from local or server
' data, counts dining rooms, and swaps characters between two alphabets. The transfer and receipt
' methods clear Aplicacion.blnDesactivadosWS before calling the service and set it again when an
' exception is caught, so the flag reflects the latest call. Failures are shown in a message box,
' and most are also written with GuardarError.
Imports CynoRex.TPV.Net.CynoRex.DAL
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.CynoRex.Negocio
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL

Namespace Helpers.DAL
    Partial Public Class Rutinas

        Public Shared Function InsertarAlbaranDeTraspasoWS(ByRef dttCabecera As DataTable, ByRef dttDetalle As DataTable, _
                                           ByVal sCodigosMovimientos As String) As Boolean
            Dim i As Integer
            Dim bOK As Boolean
            Dim strError As String
            Dim lngCodigoAlbaran As Long
            Dim codigos() As String
            Dim strSql As String
            strError = ""
            lngCodigoAlbaran = 0
            bOK = True

            Try
                Aplicacion.blnDesactivadosWS = False
                ' The local UTC offset, in ticks, is stored in the extended properties of each
                ' table, so it is sent along with the data.
                If dttCabecera IsNot Nothing Then dttCabecera.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()
                If dttDetalle IsNot Nothing Then dttDetalle.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()
                ' lngCodigoAlbaran starts at 0. The number written into the rows below is whatever
                ' this call leaves in it.
                If Not Aplicacion.WS.InsertAlbaranTraspaso(Aplicacion.iOfficeClienteID, dttCabecera, dttDetalle, Aplicacion.intNumeroDeTienda, lngCodigoAlbaran, strError) Then
                    ' After a failure the user may retry once. MatarCola runs before that second
                    ' attempt. Choosing Cancel logs the service error and returns False.
                    If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWS"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.RetryCancel, MessageBoxIcon.Information) = DialogResult.Retry Then
                        Aplicacion.WS.MatarCola()
                        If Not Aplicacion.WS.InsertAlbaranTraspaso(Aplicacion.iOfficeClienteID, dttCabecera, dttDetalle, Aplicacion.intNumeroDeTienda, lngCodigoAlbaran, strError) Then
                            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            GuardarError(Now.ToString & " -> Error InsertarAlbaranDeTraspasoWS : " & strError)
                            bOK = False
                        Else
                            bOK = True
                        End If
                    Else
                        GuardarError(Now.ToString & " -> Error InsertarAlbaranDeTraspasoWS : " & strError)
                        bOK = False
                    End If
                End If
                If bOK Then
                    ' There must be at least one header row. The header and every detail row get
                    ' the assigned number, and because the tables are ByRef the caller sees those
                    ' numbers.
                    dttCabecera.Rows(0)("Numero") = lngCodigoAlbaran
                    For i = 0 To dttDetalle.Rows.Count - 1
                        dttDetalle.Rows(i)("Numero") = lngCodigoAlbaran
                    Next i
                    'MOVIMIENTOS
                    codigos = Split(sCodigosMovimientos, ",")
                    ' The loop stops one element before the end. For "12,15," Split gives
                    ' {"12","15",""}, so positions 12 and 15 are updated and the empty tail is
                    ' ignored.
                    For i = 0 To UBound(codigos) - 1
                        strSql = "UPDATE MovimientosAlmacen SET NumeroDocumento='{0}' WHERE Posicion={1}"
                        ' The document number is Serie, a dash and the assigned number. For
                        ' example, series "T" and number 345 give "T-345". A code that is not
                        ' numeric makes CInt throw, and the outer handler then returns False.
                        strSql = String.Format(strSql, dttCabecera.Rows(0)("Serie") & "-" & lngCodigoAlbaran, CInt(codigos(i)))
                        ExecuteSQL(strSql)
                    Next i
                    'ESCRIBIR AUDITORÍA DE TRASPASO
                    Try
                        ' A failure to write the audit record is only logged and does not change
                        ' the result.
                        GrabarAuditoria(CadenaTraducidaT("Generico", "Traspasar").ToUpper(), "ST", dttCabecera.Rows(0)("Serie") & "-" & lngCodigoAlbaran, "A")
                    Catch exwa As Exception
                        GuardarError(Now.ToString & " -> Error GrabarAuditoria : " & exwa.Message)
                    End Try
                End If

                Return bOK
            Catch ex As Exception
                ' The message shows any error text from the service as well as the exception text.
                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & strError & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Aplicacion.blnDesactivadosWS = True
                Return False

            End Try
        End Function

        Public Shared Function UpdateReciboWS(ByVal dttRecibo As DataTable) As Boolean
            Dim strError As String = ""
            Dim rRecibo As DataTable


            rRecibo = dttRecibo

            Try
                Aplicacion.blnDesactivadosWS = False

                ' Only the first row is read, and only its NumeroRecibo and Situacion are sent.
                If Not Aplicacion.WS.UpdateRecibo(Aplicacion.iOfficeClienteID, CInt(rRecibo.Rows(0).Item("NumeroRecibo")), CStr(rRecibo.Rows(0).Item("Situacion")), strError) Then
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_InfWSOcupado"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    GuardarError("Error WS UpdateReciboWS " & strError)
                    Return False
                Else
                    Return True
                End If
            Catch ex As Exception
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS UpdateReciboWS " & ex.Message)
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try

        End Function

        Public Shared Function ObtenerRecibosVariosWS(ByVal sWHERE As String, ByRef dttRecibos As DataTable) As Boolean
            Dim ds As DataSet
            Dim strError As String
            Dim strSQL As String


            strError = ""

            ' sWHERE is inserted unchanged, so the caller must supply a complete condition with
            ' its values already quoted.
            strSQL = "SELECT * FROM Recibos WHERE " + sWHERE + " ORDER BY NumeroRecibo"
            Try
                Aplicacion.blnDesactivadosWS = False
                ds = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL)
                ' Copy gives a table that is separate from the returned DataSet. Its times then
                ' pass through AdjustDSTimeZone, which the ObtenerReciboWS overloads do not call.
                dttRecibos = ds.Tables(0).Copy
                AdjustDSTimeZone(dttRecibos)
                Return True

            Catch ex As Exception
                ' strError is never assigned before this point, so the exception message is the
                ' one shown and logged.
                If strError = "" Then strError = ex.Message
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & strError, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS ObtenerRecibosVariosWS " & strError)
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try

        End Function

        Public Shared Function ObtenerReciboWS(ByRef dttRecibo As DataTable, ByVal NumeroRecibo As Long) As Boolean
            Dim ds As DataSet
            Dim strError As String


            strError = ""

            Try
                Aplicacion.blnDesactivadosWS = False
                ds = Aplicacion.WS.CargarRecibo(Aplicacion.iOfficeClienteID, NumeroRecibo)
                dttRecibo = ds.Tables(0).Copy
                Return True

            Catch ex As Exception
                Aplicacion.blnDesactivadosWS = True
                If strError = "" Then strError = ex.Message
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & strError, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS obteniendo Recibo: " & strError)
                Return False

            End Try

        End Function

        ''' <summary>
        ''' Returns Nothing when the call fails, so callers must check the result before using it.
        ''' </summary>
        Public Shared Function ObtenerReciboWS(ByVal NumeroRecibo As Long) As DataTable
            Dim ds As DataSet
            Dim strError As String

            ObtenerReciboWS = Nothing

            strError = ""

            Try
                Aplicacion.blnDesactivadosWS = False
                ds = Aplicacion.WS.CargarRecibo(Aplicacion.iOfficeClienteID, NumeroRecibo)
                ObtenerReciboWS = ds.Tables(0).Copy

            Catch ex As Exception
                Aplicacion.blnDesactivadosWS = True
                If strError = "" Then strError = ex.Message
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS") & " " & strError, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                GuardarError("Error WS obteniendo Recibo: " & strError)

            End Try

        End Function


        Public Shared Function ExisteSeccion(ByVal sSeccion As String) As Boolean
            Try
                Dim rRepo As DataTable
                ' A section counts as existing if parked sales or tables (by Salon) use its name.
                ' Quotes are doubled in both queries. Errors are logged and then rethrown to the
                ' caller.
                rRepo = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE SeccionId='" + Replace(sSeccion, "'", "''") + "'")
                If Not rRepo Is Nothing AndAlso rRepo.Rows.Count > 0 Then Return True
                Dim rSec As DataTable
                rSec = ExecuteSQL2DT("SELECT * FROM Mesas WHERE Salon='" + Replace(sSeccion, "'", "''") + "'")
                If Not rSec Is Nothing AndAlso rSec.Rows.Count > 0 Then Return True
                Return False
            Catch ex As Exception
                GuardarError(Now.ToString & " -> Error ExisteSeccion : " & ex.Message)
                Throw
            End Try
        End Function

        Public Shared Function SeccionActual() As String
            Dim rSec As DataTable
            Dim strWS As String
            Dim strSQL As String
            Dim strNoMostrar As String = ""
            Dim bUtilizaSalones As Boolean = False

            ' A section already held in Aplicacion.Seccion is returned without any query.
            If Aplicacion.Seccion = "" Then
                'Se comprueba si debemos obtener las secciones del servidor
                rSec = ExecuteSQL2DT("SELECT * FROM Secciones", False, True)
                Dim i As Integer
                ' i becomes 1 only when there are no local sections and either the service is in
                ' use or ModoConexion is 5. The If on the next line treats that 1 as True.
                If (rSec.Rows.Count <> 0 OrElse (Not Aplicacion.blnUtilizarWS AndAlso Not (Aplicacion.dttTienda.Rows(0).Item("ModoConexion") = 5))) Then
                    i = 0
                Else
                    i = 1
                End If
                If i Then
                    'Si no hay secciones en la tienda, las buscamos en el servidor
                    Dim bUsarWS As Boolean = False
                    ' The server is asked only when SincronizarConfTpv is set. A failed call is
                    ' silently ignored and leaves the empty local table, and bUtilizaSalones
                    ' becomes True only after the call succeeds.
                    If CBool(Aplicacion.dttTienda.Rows(0).Item("SincronizarConfTpv")) Then
                        bUsarWS = True
                    End If
                    If bUsarWS Then
                        Try
                            rSec = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Secciones").Tables(0).Copy
                            bUtilizaSalones = True
                        Catch ex As Exception

                        End Try
                    End If
                End If

                ' When sections exist, the first SeccionId comes from Secciones. Otherwise it
                ' comes from this store's parked sales, limited to this till unless sales of all
                ' tills are shown. The Compact branch writes TOP (1) with parentheses.
                If rSec.Rows.Count > 0 Then
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL = "SELECT TOP 1 SeccionId FROM Secciones  WHERE 1=1"
                    Else
                        strSQL = "SELECT TOP (1) SeccionId FROM Secciones WHERE 1=1"
                    End If
                Else
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL = "SELECT TOP 1 SeccionId FROM TpvVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                    Else
                        strSQL = "SELECT TOP (1) SeccionId FROM TpvVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                    End If
                    If Not Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                        strSQL = strSQL & " AND TPVVentasEnReposo.NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                    End If
                End If

                ' Hidden sections are trimmed and joined into a quoted list. For example, {"A","
                ' B"} becomes 'A','B', which is then excluded with NOT IN.
                If Not (Parametros.SeleccionMesa.Formulario.sSeccionesOcultar Is Nothing) Then
                    For i = 0 To Parametros.SeleccionMesa.Formulario.sSeccionesOcultar.Length - 1
                        strNoMostrar = strNoMostrar & IIf(strNoMostrar.Length > 0, ",'" & Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(i)) & "'", "'" & Trim(Parametros.SeleccionMesa.Formulario.sSeccionesOcultar(i)) & "'")
                    Next

                    strSQL = strSQL & " AND SeccionId NOT IN ( " & strNoMostrar & ")"
                End If
                ' When the server sections were loaded, the same query is sent to the server
                ' rather than run locally.
                If bUtilizaSalones Then
                    strWS = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
                Else
                    strWS = ExecuteSQLScalar(strSQL)
                End If
                ' An empty result falls back to section "1".
                If strWS = "" Then strWS = "1"

                SeccionActual = strWS

            Else
                Return Aplicacion.Seccion
            End If
        End Function

        ''' <summary>
        ''' Counts distinct Salon values among this store's tables. The Compact branch counts the
        ''' rows of a DISTINCT subquery instead of using COUNT(DISTINCT).
        ''' </summary>
        Public Shared Function NumeroDeSalonesEnlaTienda() As Integer
            Dim strSQL As String
            If Not blnSQLCompac Then
                strSQL = "SELECT Count(DISTINCT Salon) FROM Mesas WHERE NumeroDeTienda=" & intNumeroDeTienda
            Else
                strSQL = "SELECT Count(*) FROM (SELECT DISTINCT Salon FROM Mesas WHERE NumeroDeTienda=" & intNumeroDeTienda & ") Salones"
            End If


            NumeroDeSalonesEnlaTienda = ExecuteSQLScalar(strSQL)
            ' When the store has no rooms of its own, the count is taken from tables whose
            ' NumeroDeTienda is 0.
            If NumeroDeSalonesEnlaTienda = 0 Then
                If Not blnSQLCompac Then
                    strSQL = "SELECT Count(DISTINCT Salon) FROM Mesas WHERE NumeroDeTienda=0"
                Else
                    strSQL = "SELECT Count(*) FROM (SELECT DISTINCT Salon FROM Mesas WHERE NumeroDeTienda=0) Salones"
                End If
                NumeroDeSalonesEnlaTienda = ExecuteSQLScalar(strSQL)
            End If
        End Function


        ''' <summary>
        ''' Each character is swapped by its position: a character found in one alphabet is replaced
        ''' by the character at the same position in the other. True maps the first alphabet to the
        ''' second, and False maps it back. Characters found in neither alphabet are kept, and at
        ''' most the first 255 characters are processed.
        ''' </summary>
        Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
            Dim iPasada As Integer
            Dim lPosicion As Integer
            If bModoEncriptacion Then
                For iPasada = 1 To 255

                    ' Mid returns an empty string past the end of the text, which ends the loop at
                    ' the last character.
                    If Mid(Text, iPasada, 1).Length = 0 Then Exit For
                    lPosicion = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, iPasada, 1))

                    If lPosicion > 0 Then

                        ' Only one character is replaced at a time, so the length and the later
                        ' positions stay the same.
                        Text = Left(Text, iPasada - 1) & Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", lPosicion, 1) & Mid(Text, iPasada + 1)
                    End If

                Next iPasada
            Else

                For iPasada = 1 To 255

                    If Mid(Text, iPasada, 1).Length = 0 Then Exit For
                    lPosicion = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, iPasada, 1))

                    If lPosicion > 0 Then

                        Text = Left(Text, iPasada - 1) & Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", lPosicion, 1) & Mid(Text, iPasada + 1)
                    End If

                Next iPasada
            End If

            Encriptar = Text
        End Function

    End Class

End Namespace
