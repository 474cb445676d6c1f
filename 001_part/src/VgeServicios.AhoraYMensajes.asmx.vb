' Computes a local "now" for a client database and lets shops acknowledge or upload messages.
' Ahora reads the company's minute offset from Empresa, falling back to parsing a zone name
' through ObtenerDiferenciaHoraria. It compares that offset with the largest shop offset in
' Tiendas and shifts the server clock by the difference. ConfirmarMensajeRecibidoEnTienda and
' TransferirMensajes both pass the oCredenciales header check first, write to Mensajes and then
' stamp the shop's FechaUltimaIncorporacion with Ahora. They return "0" on success and "-2" when
' the credentials check fails.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Script.Services
Imports System.Math
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Web.UI
Imports System.Data.DataRowVersion
Imports System.Xml.Serialization
Imports Newtonsoft.Json


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Returns Now shifted by the shop offset minus the company offset, in minutes, and never
    ''' shifts backwards. Its queries go through the connection string, so they run outside any
    ''' caller's transaction. Example: an Empresa offset of 60 and a highest Tiendas offset of 120
    ''' give Now plus 60 minutes.
    ''' </summary>
    Public Shared Function Ahora(ByVal IdClienteSydeRel As Integer) As DateTime
        Try
            Dim sCn As String = ""
            Dim iMinutos As Integer
            Dim iMinutosSegunPais As Integer

            Dim iDiferenciaHoraria As Integer

            sCn = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            iMinutos = 0

            ' A stored offset of 0, or NULL mapped to 0, is treated as unset and triggers the
            ' zone-name fallback below.
            iMinutosSegunPais = Aplicacion.ExecuteScalar(sCn, "SELECT ISNULL(DiferenciaHoraria,0) FROM Empresa")
            If iMinutosSegunPais = 0 Then
                Dim sPais As String
                ' When ZonaHoraria is NULL the server's local time-zone display name is used
                ' instead, so the parse then depends on the host's zone setting.
                sPais = Aplicacion.ExecuteScalar(sCn, "SELECT ISNULL(ZonaHoraria,'" & TimeZoneInfo.Local.DisplayName & "') FROM Empresa")
                iMinutosSegunPais = ObtenerDiferenciaHoraria(sPais)
            End If

            ' Descending order puts the largest non-null shop offset first; the default of 60 only
            ' comes back when the top row's offset is NULL.
            iDiferenciaHoraria = Aplicacion.ExecuteScalar(sCn, "SELECT TOP 1 ISNULL(DiferenciaHoraria,60)  FROM Tiendas ORDER BY DiferenciaHoraria DESC") 'Una vez obtenido, calculamos la diferencia entre la hora local en España y los minutos de diferencia horaria del servidor

            ' A shop offset lower than the company's would move the clock backwards, so that case
            ' is clamped to no shift.
            If iDiferenciaHoraria < iMinutosSegunPais Then 'Hemos obtenido los minutos con respecto a GMT y nos vale con ello. Basta con sumarle los minutos a la hora del runtime.Sino, caclulamos.
                iMinutos = 0
            Else
                iMinutos = iDiferenciaHoraria - iMinutosSegunPais
            End If

            'Cuando llegemos aquí ya tenemos los minutos de diferencia que tenemos sumarle a la hora del runtime
            Return DateAdd(DateInterval.Minute, iMinutos, Now)
        Catch ex As Exception
            'Si hay ningún error previo le damos 0 minutos de diferencia a Ahora
            Return DateAdd(DateInterval.Minute, 0, Now)
        End Try
    End Function
    ''' <summary>
    ''' Parses the UTC offset at the start of a zone display name into minutes. Example:
    ''' "(UTC+05:30) ..." gives Mid(5,3)="+05" and so 300, then Mid(9,2)="30" makes it 330.
    ''' "(UTC-03:30)" gives -180 and then -210, because the half hour is subtracted for negative
    ''' offsets. "(UTC)" gives 0.
    ''' </summary>
    Private Shared Function ObtenerDiferenciaHoraria(ByVal sZonaHoraria As String) As Integer
        ' A name that does not start with "(UTC" after the GMT replacement keeps this default of
        ' 60 minutes.
        Dim iMinutos As Integer = 60
        'Feb. 2023. El formato de la zona horaria ha cambiado y devuelve esto para España (+2): "hora wuropea centroccidental (UTC+2:00)"
        'Siempre comienza por 'GMT' (menos en "(UTC)" para emiratos)
        sZonaHoraria = Replace(sZonaHoraria, "GMT", "UTC")
        If Mid(sZonaHoraria, 1, 4).ToUpper = "(UTC" Then
            If Mid(sZonaHoraria, 1, 5).ToUpper = "(UTC)" Then
                iMinutos = 0
            Else
                ' Characters 5 to 7 hold the sign and two hour digits; any other shape makes CDbl
                ' throw, which Ahora's Catch turns into no shift.
                iMinutos = CDbl(Mid(sZonaHoraria, 5, 3)) * 60

                'ocTiene media hora?(GMT+5:30)
                If CDbl(Mid(sZonaHoraria, 9, 2)) > 0 Then
                    If iMinutos < 0 Then
                        iMinutos = iMinutos - CDbl(Mid(sZonaHoraria, 9, 2))
                    Else
                        iMinutos = iMinutos + CDbl(Mid(sZonaHoraria, 9, 2))
                    End If
                End If
            End If
        End If
        Return iMinutos
    End Function

    ''' <summary>
    ''' Marks the message at position iPos as sent and records the acknowledgement time on the shop
    ''' that owns it. The statements are not wrapped in a transaction, so each one commits on its
    ''' own, and any error text is returned as is.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ConfirmarMensajeRecibidoEnTienda(ByVal IdClienteSydeRel As Integer, ByVal iPos As Long) As String
        Dim cnNueva As New SqlClient.SqlConnection
        Dim sCn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        If oCredenciales.ComprobarCredenciales(sCn) Then

            Try
                cnNueva = Aplicacion.AbrirConexion(sCn)

                Dim SQL As String = "UPDATE Mensajes SET Enviado=1 WHERE Posicion=" & iPos
                Aplicacion.ExecuteSQL(cnNueva, SQL)

                'Actualizamos la fecha de la última incorporación
                SQL = "SELECT Tienda FROM Mensajes WHERE Posicion=" & iPos
                ' The shop number is read from the message row itself, so the stamp goes to the
                ' shop that owns the message rather than to one named by the caller.
                Dim iTienda As Integer = Aplicacion.ExecuteScalar(cnNueva, SQL)

                ' The date is concatenated through the default DateTime-to-String conversion, so
                ' its format follows the server's culture.
                SQL = "UPDATE Tiendas SET FechaUltimaIncorporacion='" & Ahora(IdClienteSydeRel) & "' WHERE NumeroDeTienda=" & iTienda
                Aplicacion.ExecuteSQL(cnNueva, SQL)

                Aplicacion.CerrarConexion(cnNueva)

                Return "0"
            Catch ex As Exception
                Aplicacion.CerrarConexion(cnNueva)
                Return ex.Message
            End Try

        Else
            Return "-2"
        End If
    End Function
    ''' <summary>
    ''' Inserts the first row of the first table in dsMensaje into Mensajes and, for companies that
    ''' are not a master franchise, stamps the shop's FechaUltimaIncorporacion, both inside one
    ''' transaction. Returns "0", "-2" for failed credentials, or "-1" followed by the error text
    ''' and the last SQL built.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function TransferirMensajes(ByVal IdClienteSydeRel As Integer, ByVal dsMensaje As DataSet) As String
        Dim cn As New SqlClient.SqlConnection
        Dim SQL As String = ""
        Dim sCn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        If oCredenciales.ComprobarCredenciales(sCn) Then
            ' Times in the incoming DataSet are adjusted before any value is read into SQL text.
            AdjustDSTimeZone(dsMensaje)
            cn = Aplicacion.AbrirConexion(sCn)
            Dim oTrans As SqlClient.SqlTransaction
            ' Opening the connection and starting the transaction happen outside the Try, so
            ' failures there surface as a service fault instead of a "-1" string.
            oTrans = cn.BeginTransaction
            Try

                'Leer los DataSet
                Dim dtMensaje As DataTable
                dtMensaje = dsMensaje.Tables(0)

                SQL = "INSERT INTO Mensajes (Tipo,Asunto,Mensaje,Propietario," _
                & " Fecha,FechaMensajeAnterior, Tienda,Caja,Usuario,PC, " _
                & " Enviado,Leido,Procesado,VgeComunicacion," _
                & " FechaDesde,FechaHasta,lUnico) "
                ' Only Rows(0) is read and any further rows are ignored. Text values are embedded
                ' with single quotes doubled, e.g. O'Neil becomes 'O''Neil'.
                SQL = SQL & " VALUES ('" & Replace(dtMensaje.Rows(0).Item("Tipo").ToString, "'", "''") & "',"
                If dtMensaje.Rows(0).Item("Asunto") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & "'" & Replace(dtMensaje.Rows(0).Item("Asunto"), "'", "''") & "',"
                End If
                If dtMensaje.Rows(0).Item("Mensaje") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & "'" & Replace(dtMensaje.Rows(0).Item("Mensaje"), "'", "''") & "',"
                End If
                If dtMensaje.Rows(0).Item("Propietario") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & "'" & Replace(dtMensaje.Rows(0).Item("Propietario"), "'", "''") & "',"
                End If
                ' Fecha and FechaMensajeAnterior have no DBNull branch and are always quoted
                ' through FechaSQL, unlike FechaDesde and FechaHasta below.
                SQL = SQL & "'" & FechaSQL(dtMensaje.Rows(0).Item("Fecha")) & "','" & FechaSQL(dtMensaje.Rows(0).Item("FechaMensajeAnterior")) & "'," & ValorNumericoSQL(dtMensaje.Rows(0).Item("Tienda")) & ","
                SQL = SQL & If(dtMensaje.Rows(0).Item("Caja") Is DBNull.Value, "null", ValorNumericoSQL(dtMensaje.Rows(0).Item("Caja"))) & ","
                SQL = SQL & IIf(dtMensaje.Rows(0).Item("Usuario") Is DBNull.Value, "null", "'" & Replace(dtMensaje.Rows(0).Item("Usuario").ToString, "'", "''") & "'") & ","
                SQL = SQL & IIf(dtMensaje.Rows(0).Item("PC") Is DBNull.Value, "null", "'" & Replace(dtMensaje.Rows(0).Item("PC").ToString, "'", "''") & "'") & ","
                If dtMensaje.Rows(0).Item("Enviado") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    ' Booleans are written as 1 or 0 and DBNull as null, the same pattern used for
                    ' Leido, Procesado and VgeComunicacion.
                    SQL = SQL & IIf(dtMensaje.Rows(0).Item("Enviado"), 1, 0) & ","
                End If
                If dtMensaje.Rows(0).Item("Leido") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & IIf(dtMensaje.Rows(0).Item("Leido"), 1, 0) & ","
                End If
                If dtMensaje.Rows(0).Item("Procesado") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & IIf(dtMensaje.Rows(0).Item("Procesado"), 1, 0) & ","
                End If

                If dtMensaje.Rows(0).Item("VgeComunicacion") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & IIf(dtMensaje.Rows(0).Item("VgeComunicacion"), 1, 0) & ","
                End If

                If dtMensaje.Rows(0).Item("FechaDesde") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & "'" & FechaSQL(dtMensaje.Rows(0).Item("FechaDesde")) & "',"
                End If

                If dtMensaje.Rows(0).Item("FechaHasta") Is DBNull.Value Then
                    SQL = SQL & "null,"
                Else
                    SQL = SQL & "'" & FechaSQL(dtMensaje.Rows(0).Item("FechaHasta")) & "',"
                End If

                ' lUnico is the last column and closes the VALUES list, which is why it has no
                ' trailing comma.
                SQL = SQL & "'" & Replace(dtMensaje.Rows(0).Item("lUnico").ToString, "'", "''") & "')"
                Aplicacion.ExecuteSQL(cn, SQL, oTrans)

                'Actualizamos la fecha de la última incorporación (solo para tiendas, no para master franquicia)
                If Not Aplicacion.ExecuteScalar(cn, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", oTrans) Then
                    ' Ahora runs its queries through the connection string rather than cn, so they
                    ' are not part of oTrans.
                    SQL = "UPDATE Tiendas SET FechaUltimaIncorporacion='" & Ahora(IdClienteSydeRel) & "'" & " WHERE NumeroDeTienda=" & ValorNumericoSQL(dtMensaje.Rows(0).Item("Tienda"))
                    Aplicacion.ExecuteSQL(cn, SQL, oTrans)
                End If

                dtMensaje = Nothing
                oTrans.Commit()
                Aplicacion.CerrarConexion(cn)
                Return "0"
            Catch ex As Exception
                ' After Commit the transaction's Connection is Nothing, so an error raised after
                ' committing, e.g. while closing, skips the rollback.
                If oTrans.Connection IsNot Nothing Then oTrans.Rollback()
                Aplicacion.CerrarConexion(cn)
                ' The SQL built so far is appended to the message, so the caller can see which
                ' statement was being assembled.
                Return "-1" & ex.Message & " " & SQL
            End Try
        Else
            Return "-2"
        End If
    End Function
End Class
