' Provides SOAP web methods that work on one client's SQL Server database, chosen by
' IdClienteSydeRel through Aplicacion.CadenaDeConexion. Most methods first pass that connection
' string to oCredenciales.ComprobarCredenciales, and when the check fails they do nothing or
' return Nothing or 0. Several methods open one SqlConnection with Aplicacion.AbrirConexion, run
' several queries on it and close it with Aplicacion.CerrarConexion at the end, so any new early
' return must close it too. Obtener stamps the DataSet it returns with the server's UTC offset
' under the key UTCDifference, and AdjustDSTimeZone reads that same key from a DataTable to shift
' DateTime columns. The mail and password methods read AppSettings and report errors through a
' ByRef message instead of throwing.
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Configuration
Imports System.Net
Imports System.Net.Mail


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "GENERALES"

    ''' <summary>
    ''' Ajusta el Timezone de SQL sacándolo al del equipo en el que se está ejecutando
    ''' </summary>
    Private Function AdjustDSTimeZone(ByVal Originaldtt As DataTable) As DataTable
        ' A Nothing table is handed straight back, and no column or row is read.
        If Originaldtt Is Nothing Then
            Return Originaldtt
        End If

        ' Any failure in this block goes to the Catch, and the table comes back as it stands. One
        ' example is a missing UTCDifference property, where ToString is called on Nothing.
        ' Another is a value that Long.Parse rejects. If the failure happens part-way through the
        ' row loop, the rows before it are already shifted.
        Try
            'Get the timezone offset between the values stored in the database
            '  and the Regional Settings of the client machine

            Dim strTimezone As String = Originaldtt.ExtendedProperties("UTCDifference").ToString()

            'The result is in ticks
            Dim UTCDifferenceTicks As Long = Long.Parse(strTimezone)

            'Get a DateTime value for the current time
            Dim Datenow As DateTime = DateTime.Now

            ' Determine whether this date would be subject to a Time shift
            ' due to switching between Standard and Daylight Saving Time.

            Dim LocalUTCDifference As TimeSpan = TimeZone.CurrentTimeZone().GetUtcOffset(Datenow)
            ' The offset is this machine's offset at the current moment. So today's
            ' daylight-saving state decides the shift for every row, not the state that applied
            ' when each stored value was written.
            Dim ClientUTCDifferenceTicks As Long = LocalUTCDifference.Ticks
            ' Worked example: UTCDifference is +2h (72000000000 ticks) and the local offset is +1h
            ' (36000000000 ticks), so DifferenceTicks is +1h. AdjustDateTimeValues then adds one
            ' hour to each DateTime value.
            Dim DifferenceTicks As Long = UTCDifferenceTicks - ClientUTCDifferenceTicks

            Dim Difference As New TimeSpan(DifferenceTicks)

            'We determine which columns contain DateTime values.
            Dim columns As DataColumnCollection = Originaldtt.Columns
            ' ColumnNumbers holds the indexes of DateTime columns, and columnCount says how many
            ' of its slots are filled. ReDim takes an upper bound, so the array has Count+1 slots.
            ' It can never overflow, and the unused slots stay 0.
            Dim columnCount As Integer
            Dim ColumnNumbers As Integer()
            ReDim ColumnNumbers(columns.Count)
            columnCount = 0
            Dim column As Integer
            For column = 0 To columns.Count - 1

                ' Only columns whose declared DataType is DateTime are shifted. Dates held in
                ' string or other column types are left alone.
                If (columns(column).DataType Is GetType(DateTime)) Then
                    ColumnNumbers(columnCount) = column
                    columnCount = columnCount + 1
                End If
            Next column

            'Now we translate all DateTime values according to the TimeZone difference
            Dim row As DataRow
            ' Each row's RowState decides how the shift is applied, so the row keeps its state
            ' afterwards. Unchanged rows are shifted and then accepted, so they stay Unchanged.
            ' Added and Modified rows are only shifted, so their changes stay pending.
            For Each row In Originaldtt.Rows
                Select Case (row.RowState)
                    Case DataRowState.Unchanged
                        row = AdjustDateTimeValues(row, ColumnNumbers, columnCount, Difference)
                        row.AcceptChanges()
                        Exit Select
                    Case DataRowState.Added
                        row = AdjustDateTimeValues(row, ColumnNumbers, columnCount, Difference)
                        Exit Select
                    Case DataRowState.Modified
                        row = AdjustDateTimeValues(row, ColumnNumbers, columnCount, Difference)
                        Exit Select
                    ' A Deleted row's values cannot be read or written, so the row is first
                    ' restored with RejectChanges. It is then shifted and accepted, and deleted
                    ' again. It ends up Deleted, with the shifted values as its original version.
                    Case DataRowState.Deleted
                        row.RejectChanges()
                        row = AdjustDateTimeValues(row, ColumnNumbers, columnCount, Difference)
                        row.AcceptChanges()
                        row.Delete()
                        Exit Select
                    ' This exception is caught by the outer Catch. The table is then returned with
                    ' the rows before this one already shifted, and the error never reaches the
                    ' caller.
                    Case Else
                        Throw New ApplicationException("You must add a case statement that handles the new version of the dataset.")
                End Select
            Next
        Catch ex As Exception
            'just return the original table without any timezone conversions
            '  if there was a problem computing the difference between the client
            '  and server times
        End Try
        Return Originaldtt
    End Function

    ''' <summary>
    ''' Adds timespan to the DateTime columns listed in the first columnCount entries of
    ''' ColumnNumbers, and returns the same row object. A DBNull value makes CType throw
    ''' InvalidCastException, which is caught per column, so null cells are skipped and the other
    ''' columns still shift. Other exceptions, such as an overflow past DateTime.MaxValue, go up to
    ''' AdjustDSTimeZone.
    ''' </summary>
    Private Function AdjustDateTimeValues(ByVal row As DataRow, ByVal ColumnNumbers As Integer(), ByVal columnCount As Integer, ByVal timespan As TimeSpan) As DataRow
        For i As Integer = 0 To columnCount - 1
            Try
                Dim column As Integer = ColumnNumbers(i)
                'Get the DateTime value
                Dim oldvalue As DateTime = CType(row(column), DateTime)

                'The new value is the old value plus the difference 
                '   between the client and the server
                Dim newvalue As DateTime = oldvalue.Add(timespan)

                'Update the row with the new DateTime value
                row(column) = newvalue
            Catch ex As InvalidCastException
            End Try
        Next i
        Return row
    End Function

    ''' <summary>
    ''' Returns the fixed number 16. Unlike most methods here, it makes no credential check even
    ''' though the oCredenciales header is bound.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function VersionWS() As Integer
        VersionWS = 16
    End Function


    ''' <summary>
    ''' Reads the Divisas rows for both currency codes and returns (Cambio of origin × BaseCambio of
    ''' destination) / (Cambio of destination × BaseCambio of origin). No credential check is made.
    ''' Quotes in the codes are doubled, so a code containing a quote stays inside the SQL literal.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function FactorCambioDeDivisa(IdClienteSydeRel As Integer, DivisaOrigen As String, DivisaDestino As String) As Double
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim oConn As SqlConnection = Aplicacion.AbrirConexion(strConn)

        Dim dtCambio As DataTable = Aplicacion.ExecuteSQL2DT(oConn, "SELECT * FROM Divisas WHERE Divisa='" + Replace(DivisaOrigen, "'", "''") + "'", Nothing)
        ' When either table is Nothing, the method closes the connection and returns 1 at once. A
        ' table that exists but is empty goes on to the Try below, where Rows(0) throws and the
        ' Catch returns 1.
        If dtCambio Is Nothing Then Aplicacion.CerrarConexion(oConn) : Return 1
        Dim dtCambio2 As DataTable = Aplicacion.ExecuteSQL2DT(oConn, "SELECT * FROM Divisas WHERE Divisa='" + Replace(DivisaDestino, "'", "''") + "'", Nothing)
        If dtCambio2 Is Nothing Then Aplicacion.CerrarConexion(oConn) : Return 1

        Try
            ' Worked example: origin Cambio 2 and BaseCambio 1, destination Cambio 1 and
            ' BaseCambio 1, give (2×1)/(1×1) = 2. Any error here, such as an empty table or DBNull
            ' operands, makes the result 1.
            FactorCambioDeDivisa = CDbl(((dtCambio.Rows(0)("Cambio") * dtCambio2.Rows(0)("BaseCambio")) / (dtCambio2.Rows(0)("Cambio") * dtCambio.Rows(0)("BaseCambio"))))
        Catch ex As Exception
            FactorCambioDeDivisa = 1
        End Try

        ' This closes the connection on the normal path. The two early returns above close it
        ' themselves.
        Aplicacion.CerrarConexion(oConn)
    End Function

    ''' <summary>
    ''' Dada un almacen, te devuelve el almacen de traslado de esa tienda
    ''' </summary>
    ''' <param name="IdClienteSydeRel">Id de conexión que me llega por el SOAP</param>
    ''' <returns>Almacén de tranferencias entre almacenes</returns>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerAlmacenTransitoSiTengoTratamiento(IdClienteSydeRel As Integer, iAlmacen As Integer) As Integer
        ' The result starts at 0. It stays 0 when the credentials fail or when no transit
        ' warehouse applies.
        ObtenerAlmacenTransitoSiTengoTratamiento = 0
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(strConn) Then

            Dim oConn As SqlConnection = Aplicacion.AbrirConexion(strConn)
            Dim dtAlmacen As DataTable, dtAlmacenDestino As DataTable
            ' Empresa is read first because both branches use AlmacenTransito from its first row.
            ' An empty Empresa table makes Rows(0) throw, and that exception is not caught here.
            Dim strSQL As String = "SELECT * FROM Empresa"
            dtAlmacenDestino = Aplicacion.ExecuteSQL2DT(oConn, strSQL, Nothing)
            ' When a warehouse code is given, the company's transit warehouse is returned only if
            ' three things hold: that warehouse exists, its TratarTransito flag is true, and
            ' Empresa.AlmacenTransito is not null.
            If iAlmacen <> 0 Then
                strSQL = "SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & iAlmacen
                dtAlmacen = Aplicacion.ExecuteSQL2DT(oConn, strSQL, Nothing)
                ' Not (Not A OrElse Not B OrElse Not C) reduces to A AndAlso B AndAlso C, with the
                ' same short-circuit, so Rows(0) is never read when the table is Nothing or empty.
                ' Not binds looser than Is, so the third term tests "not DBNull". A DBNull
                ' TratarTransito makes CBool throw. Example: warehouse 3 with TratarTransito 1 and
                ' AlmacenTransito 99 returns 99.
                If Not (Not CBool(If(dtAlmacen IsNot Nothing AndAlso dtAlmacen.Rows.Count > 0, 1, 0)) OrElse Not CBool(dtAlmacen.Rows(0)("TratarTransito")) OrElse Not CBool(Not dtAlmacenDestino.Rows(0)("AlmacenTransito") Is DBNull.Value)) Then
                    ObtenerAlmacenTransitoSiTengoTratamiento = CInt(dtAlmacenDestino.Rows(0)("AlmacenTransito"))
                End If
            Else
                ' When the code is 0, the company's transit warehouse is returned whenever it is
                ' set and the query for it returns a table. Only Nothing is tested, so a table
                ' with no matching rows still returns the code.
                If Not dtAlmacenDestino.Rows(0)("AlmacenTransito") Is DBNull.Value Then
                    strSQL = "SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & dtAlmacenDestino.Rows(0)("AlmacenTransito")
                    dtAlmacen = Aplicacion.ExecuteSQL2DT(oConn, strSQL, Nothing)
                    If dtAlmacen IsNot Nothing Then
                        ObtenerAlmacenTransitoSiTengoTratamiento = CInt(dtAlmacenDestino.Rows(0)("AlmacenTransito"))
                    End If
                End If
            End If

            ' One connection served all the queries above. It is closed only here, on the
            ' credential-checked path.
            Aplicacion.CerrarConexion(oConn)
        End If
    End Function

    ''' <summary>
    ''' Compares the SOAP header's Usuario and Password with Empresa.UsuarioWS and PasswordWS.
    ''' ISNULL turns a null column into an empty string. On a match it returns an empty string;
    ''' otherwise it returns a Spanish error message. Unlike the other methods, it reports a
    ''' mismatch instead of silently skipping the work.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ComprobarCredenciales(IdClienteSydeRel As Integer) As String
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String = "SELECT ISNULL(UsuarioWS,'') AS UsuarioWS , ISNULL(PasswordWS,'') AS PasswordWS FROM Empresa"
        Dim dtEmpresa As DataTable = Aplicacion.ExecuteSQL2DT(strConn, strSQL)
        ComprobarCredenciales = ""
        ' Only the first Empresa row is compared. An empty Empresa table makes Rows(0) throw.
        If oCredenciales.Usuario <> dtEmpresa.Rows(0)("UsuarioWS") OrElse oCredenciales.Password <> dtEmpresa.Rows(0)("PasswordWS") Then
            ComprobarCredenciales = "Error de credenciales, compruebe que la central y la tienda tenga el mismo usuario y password"
        End If
        Return ComprobarCredenciales
    End Function

#End Region


    ''' <summary>
    ''' Runs the caller's SQL text as a scalar query once the credentials pass, and converts the
    ''' result with CStr. A DBNull result makes CStr throw. Failed credentials return Nothing.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerValor(IdClienteSydeRel As Integer, sSQL As String) As String
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(strConn) Then
            Return CStr(Aplicacion.ExecuteScalar(strConn, sSQL))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Runs the caller's SQL text and returns no result. When the credential check fails, the call
    ''' does nothing and gives no error.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Sub EjecutarQuery(IdClienteSydeRel As Integer, sSQL As String)
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(strConn) Then
            Aplicacion.ExecuteSQL(strConn, sSQL, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Works like EjecutarQuery but hands one SqlParameter on to Aplicacion.ExecuteSQL, so the SQL
    ''' text can refer to that parameter by name.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Sub EjecutarQueryParam(IdClienteSydeRel As Integer, sSQL As String, param1 As SqlParameter)
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(strConn) Then
            Aplicacion.ExecuteSQL(strConn, sSQL, param1)
        End If
    End Sub

    ''' <summary>
    ''' Returns the query result as a DataSet. The DataSet carries this server's current UTC offset
    ''' in ticks, as a string, under UTCDifference, the key that AdjustDSTimeZone parses with
    ''' Long.Parse.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function Obtener(IdClienteSydeRel As Integer, sSQL As String) As DataSet
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(strConn) Then
            Dim oDs As DataSet = Aplicacion.ExecuteSQL2DS(strConn, sSQL)
            ' Example: a server at UTC+1 stores "36000000000", which is one hour in 100-nanosecond
            ' ticks. The offset is taken at call time, so it includes any daylight-saving shift in
            ' force now.
            oDs.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone().GetUtcOffset(DateTime.Now).Ticks.ToString()
            Return oDs
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Fills the PLS column of each row of the ByRef table with CodigoParLotSerie from
    ''' MovimientosAlmacen. A row matches on article, document-number suffix, client and store. The
    ''' table must already have Articulo, Numero, Tienda and PLS columns, and the filled table
    ''' returns to the caller through ByRef.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Sub ObtenerPLS(IdClienteSydeRel As Integer, CodigoCliente As Integer, ByRef dtt As DataTable)
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sSQL As String

        If oCredenciales.ComprobarCredenciales(strConn) Then
            Dim oConn As SqlConnection = Aplicacion.AbrirConexion(strConn)
            For compteur As Integer = 0 To dtt.Rows.Count - 1
                sSQL = "SELECT CodigoParLotSerie FROM MovimientosAlmacen WHERE CodigoDeArticulo='" & Replace(CStr(dtt.Rows(compteur)("Articulo")), "'", "''") & "'"
                ' The suffix is the part after the first '-' in NumeroDocumento. For 'A-123',
                ' PATINDEX gives 2 and LEN gives 5, so RIGHT(...,3) yields '123', which is
                ' compared with Numero. With no '-', PATINDEX returns 0 and the whole number is
                ' compared. The fragments join as 'x'AND with no space, which SQL Server still
                ' parses.
                sSQL = sSQL & "AND CAST(RIGHT(NumeroDocumento,LEN(NumeroDocumento)-PATINDEX('%-%',NumeroDocumento)) as nvarchar(100))='" & Replace(dtt.Rows(compteur)("Numero").ToString(), "'", "''") & "'"
                sSQL = sSQL & "AND CodigoDeCliente=" & CodigoCliente & " AND Almacen='" & Replace(dtt.Rows(compteur)("Tienda").ToString(), "'", "''") & "'"
                ' A failed query writes an empty string into that row's PLS and the loop moves on,
                ' so one bad row does not stop the rest.
                Try
                    dtt.Rows(compteur)("PLS") = Aplicacion.ExecuteScalar(oConn, sSQL, Nothing)
                Catch ex As Exception
                    dtt.Rows(compteur)("PLS") = ""
                End Try
            Next
            Aplicacion.CerrarConexion(oConn)
        End If
    End Sub

#Region "DISPOSE"
    Private Sub VgeServicios_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Aplicacion.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' After a credential check against CadenaDeConexion called with no client id, kills every
    ''' process named w3wp that this process can see. The Try covers the whole loop, so the first
    ''' Kill that fails stops the remaining kills, and the error is swallowed.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Sub MatarCola()
        If Not oCredenciales.ComprobarCredenciales(Aplicacion.CadenaDeConexion()) Then Exit Sub
        Try
            Dim matar As Process()
            matar = Process.GetProcessesByName("w3wp")
            For Each b As Process In matar
                b.Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends one HTML mail over SMTP on port 587 with SSL. It uses the AppSettings ServidorSMTP,
    ''' MailDe (as both sender and login) and PwdSMTP. No credential header is needed. It returns
    ''' True once Send completes, or False with the exception text in sMsg.
    ''' </summary>
    <WebMethod()>
    Public Function EnviarMailDesdeSydeRel(sPara As String, sAsunto As String, sBody As String, ByRef sMsg As String) As Boolean
        ' Crear componentes
        Dim cnsWebDB As String = ConfigurationManager.AppSettings("cnsWebDB")
        Try
            sMsg = ""
            Dim correoDe As NetworkCredential = New NetworkCredential
            Dim mensaje As MailMessage = New MailMessage
            Dim servidor As SmtpClient = New SmtpClient(ConfigurationManager.AppSettings("ServidorSMTP"))
            'Compongo el mensaje
            mensaje.From = New MailAddress(ConfigurationManager.AppSettings("MailDe"), "SydeRel Software Online")
            ' MailAddressCollection.Add parses a comma-separated list, so sPara can name several
            ' recipients. A malformed address throws, and that error is returned through sMsg.
            mensaje.To.Add(sPara)
            mensaje.Subject = sAsunto
            mensaje.Body = sBody
            mensaje.IsBodyHtml = True
            mensaje.Priority = MailPriority.Normal
            'Configuro el correo de salida 
            correoDe.UserName = ConfigurationManager.AppSettings("MailDe")
            correoDe.Password = ConfigurationManager.AppSettings("PwdSMTP")
            servidor.Port = 587
            servidor.EnableSsl = True
            servidor.DeliveryMethod = SmtpDeliveryMethod.Network
            ' Order matters here. Setting UseDefaultCredentials resets Credentials, so it is set
            ' before the NetworkCredential is attached.
            servidor.UseDefaultCredentials = False
            servidor.Credentials = correoDe
            servidor.Send(mensaje)
            Return True
        Catch ex As Exception
            sMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up a user in WUsuarios on the central cnsWebDB database, with no credential header.
    ''' Through ByRef it returns the stored Clave passed through Encriptar(..., True), and an e-mail
    ''' address. For an unknown user, both outputs stay empty and sMsg stays empty too.
    ''' </summary>
    <WebMethod()>
    Public Sub ObtenerPasswordSydeRel(strUsuario As String, ByRef sMail As String, ByRef sClave As String, ByRef sMsg As String)
        Dim cnsWebDB As String = ConfigurationManager.AppSettings("cnsWebDB")
        Dim dtt As DataTable, sSQL As String

        sClave = "" : sMail = ""
        Try
            sMsg = ""
            ' The N prefix makes the literal Unicode, and doubled quotes keep a user name that
            ' contains a quote inside the string.
            sSQL = "SELECT CodigoDeCliente,Usuario,Clave FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
            dtt = Aplicacion.ExecuteSQL2DT(cnsWebDB, sSQL)
            If dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 Then
                sClave = Encriptar(CStr(dtt.Rows(0)("Clave")), True)
                If InStr(CStr(dtt.Rows(0)("Usuario")), "@") > 0 AndAlso InStr(CStr(dtt.Rows(0)("Usuario")), ".") > 0 Then
                    sMail = CStr(dtt.Rows(0)("Usuario"))
                Else
                    ' ISNULL maps a null Email1 to an empty string, so a client without an address
                    ' gives an empty sMail rather than an error.
                    sMail = CStr(Aplicacion.ExecuteScalar(cnsWebDB, "SELECT ISNULL(Email1,'') FROM Clientes WHERE CodigoDeCliente=" & dtt.Rows(0)("CodigoDeCliente")))
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message()
        End Try
    End Sub


    ''' <summary>
    ''' Moves the company's fiscal year forward when the calendar year is past
    ''' Empresa.EjercicioActual. For each SeriesDocumentos row, each AñoActual counter is copied
    ''' into its AñoAnterior column; the current counters are optionally zeroed; then
    ''' EjercicioActual becomes this year. Every statement shares one transaction. The method
    ''' returns True when nothing failed, which includes the cases where no change was needed or the
    ''' credentials failed.
    ''' </summary>
    <WebMethod()> <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function CambioDeAño(IdClienteSydeRel As Integer, bNuevaNumeracion As Boolean, ByRef sMsg As String) As Boolean
        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel), sSQL As String
        Dim oConn As SqlConnection, oTrans As SqlTransaction
        Dim dtt As DataTable, iActual As Integer, iw As Integer

        CambioDeAño = True : sMsg = ""
        If oCredenciales.ComprobarCredenciales(strConn) Then
            oConn = Aplicacion.AbrirConexion(strConn) : oTrans = oConn.BeginTransaction
            Try
                sSQL = "SELECT EjercicioActual FROM Empresa" : iActual = CInt(Aplicacion.ExecuteScalar(oConn, sSQL, oTrans))
                ' Example: with EjercicioActual at year N, a run in year N+1 or later does the
                ' rollover once. A run in year N changes nothing but still commits.
                If Now.Year > iActual Then
                    sSQL = "SELECT * FROM SeriesDocumentos" : dtt = Aplicacion.ExecuteSQL2DT(oConn, sSQL, oTrans)
                    For iw = 0 To dtt.Rows.Count - 1
                        ' In the String.Format template, {0}-{12} are the thirteen previous-year
                        ' counters, {13} is the timestamp and {14} is the series. The WHERE clause
                        ' is added after the optional reset clause, so it always ends the
                        ' statement.
                        sSQL = "UPDATE SeriesDocumentos SET UltimoAlbaranTraspasoAñoAnterior={0},UltimaProformaAñoAnterior={1},UltimaPlantillaAñoAnterior={2},"
                        sSQL += "UltimoPresupuestoAñoAnterior={3},UltimoPedidoClienteAñoAnterior={4},UltimoAlbaranClienteAñoAnterior={5},UltimaFacturaClienteAñoAnterior={6},"
                        sSQL += "UltimoPedidoProveedorAñoAnterior={7},UltimoAlbaranProveedorAñoAnterior={8},UltimaFacturaProveedorAñoAnterior={9},"
                        sSQL += "UltimoBienesInversionAñoAnterior={10},UltimoImportacionAñoAnterior={11},UltimoIntracomunitarioAñoAnterior={12},FechaUltimaModificacion='{13}'"
                        ' With bNuevaNumeracion, the same UPDATE also zeroes the current counters,
                        ' so numbering restarts. The values copied to AñoAnterior still come from
                        ' dtt, which was loaded before any update.
                        If bNuevaNumeracion Then
                            sSQL += ",UltimoAlbaranTraspasoAñoActual = 0, UltimaProformaAñoActual = 0, UltimaPlantillaAñoActual = 0, UltimoPresupuestoAñoActual = 0,"
                            sSQL += "UltimoPedidoClienteAñoActual = 0, UltimoAlbaranClienteAñoActual = 0, UltimaFacturaClienteAñoActual = 0, UltimoPedidoProveedorAñoActual = 0,"
                            sSQL += "UltimoAlbaranProveedorAñoActual = 0, UltimaFacturaProveedorAñoActual = 0, UltimoBienesInversionAñoActual = 0, UltimoImportacionAñoActual = 0,"
                            sSQL += "UltimoIntracomunitarioAñoActual = 0"
                        End If
                        sSQL += " WHERE Serie='{14}'"
                        With dtt.Rows(iw)
                            ' DBNull counters are written as 0. IIf evaluates both branches, which
                            ' does no harm here because reading a DBNull field does not throw. The
                            ' timestamp is placed in quotes as dd-MM-yyyy HH:mm:ss text.
                            sSQL = String.Format(sSQL, _
                                IIf(!UltimoAlbaranTraspasoAñoActual Is DBNull.Value, 0, !UltimoAlbaranTraspasoAñoActual), _
                                IIf(!UltimaProformaAñoActual Is DBNull.Value, 0, !UltimaProformaAñoActual), _
                                IIf(!UltimaPlantillaAñoActual Is DBNull.Value, 0, !UltimaPlantillaAñoActual), _
                                IIf(!UltimoPresupuestoAñoActual Is DBNull.Value, 0, !UltimoPresupuestoAñoActual), _
                                IIf(!UltimoPedidoClienteAñoActual Is DBNull.Value, 0, !UltimoPedidoClienteAñoActual), _
                                IIf(!UltimoAlbaranClienteAñoActual Is DBNull.Value, 0, !UltimoAlbaranClienteAñoActual), _
                                IIf(!UltimaFacturaClienteAñoActual Is DBNull.Value, 0, !UltimaFacturaClienteAñoActual), _
                                IIf(!UltimoPedidoProveedorAñoActual Is DBNull.Value, 0, !UltimoPedidoProveedorAñoActual), _
                                IIf(!UltimoAlbaranProveedorAñoActual Is DBNull.Value, 0, !UltimoAlbaranProveedorAñoActual), _
                                IIf(!UltimaFacturaProveedorAñoActual Is DBNull.Value, 0, !UltimaFacturaProveedorAñoActual), _
                                IIf(!UltimoBienesInversionAñoActual Is DBNull.Value, 0, !UltimoBienesInversionAñoActual), _
                                IIf(!UltimoImportacionAñoActual Is DBNull.Value, 0, !UltimoImportacionAñoActual), _
                                IIf(!UltimoIntracomunitarioAñoActual Is DBNull.Value, 0, !UltimoIntracomunitarioAñoActual), _
                                Format(Now(), "dd-MM-yyyy HH:mm:ss"), !Serie)
                        End With
                        Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
                    Next iw
                    ' Actualizo la empresa
                    sSQL = "UPDATE Empresa SET EjercicioActual=" & Now.Year
                    Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
                End If
                ' The commit also runs when no rollover was needed, closing the transaction that
                ' was opened for the year read.
                oTrans.Commit() : Aplicacion.CerrarConexion(oConn)
            Catch ex As Exception
                sMsg = ex.Message
                ' Rollback is tried only while the transaction still has a Connection. After a
                ' Commit, Connection is Nothing, so an error raised after committing does not
                ' attempt a second completion.
                If oTrans.Connection IsNot Nothing Then oTrans.Rollback()
                Aplicacion.CerrarConexion(oConn) : CambioDeAño = False
            End Try
        End If
    End Function

End Class
