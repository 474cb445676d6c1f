' Receives point-of-sale data from remote tills over SOAP and writes it into the database chosen
' by IdClienteSydeRel: control tapes, cash breakdowns, clock-in records and audit entries. Each
' web method follows the same path. It builds the connection string and checks the credentials
' from the oCredenciales SOAP header against it. It then shifts the dataset's DateTime values to
' server time with AdjustDSTimeZone, opens a connection and a transaction, and inserts only the
' first row of the first table. Except for audit entries, it also stamps the store's
' FechaUltimaIncorporacion. Results come back as strings: "0" after commit, "-2" on rejected
' credentials, otherwise an error text.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports CynoRex.Helpers
Imports System.Data.SqlClient

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Transporte TPV"
    ' -------------------------------------------------------------------
    '   TPV - TPV - TPV - TPV - TPV - TPV - TPV - TPV - TPV - TPV - TPV 
    ' -------------------------------------------------------------------
#Region "TPV_CintaDeControl"

    ''' <summary>Transferir Cinta de Control</summary>
    ''' <param name="IdClienteSydeRel">Poner 0 si es un Cliente-TelviZa. Si es SydeRel se pone el Id de PuntoDeVenta asignado para las transferencias a CENTRAL</param>
    ''' <returns>0 = Transferencia realizada sin problemas. Otro valor = Errores. </returns>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    <WebMethod()>
    Public Function TransferirCintaDeControl(ByVal IdClienteSydeRel As Int32, ByVal dsCinta As DataSet) As String
        ' The connection string is also the input to the credential check, so it is resolved
        ' first. A failure here, in the check, or while opening the connection or transaction
        ' reaches the outer Catch and returns "Error conectar base".
        Dim sCadenaDeConexion As String = ""
        Dim cnAviso As New SqlClient.SqlConnection
        Dim sSQL As String = ""
        ' Records whether the Cinta column holds data, so the binary parameter is added and the
        ' insert runs in its own guarded block.
        Dim bImagen As Boolean = False
        Try
            sCadenaDeConexion = CadenaDeConexion(IdClienteSydeRel)

            If oCredenciales.ComprobarCredenciales(sCadenaDeConexion) Then
                ' The dataset is adjusted in place and the method returns that same instance, so
                ' the returned value can be ignored here.
                AdjustDSTimeZone(dsCinta)
                cnAviso = AbrirConexion(sCadenaDeConexion)
                ' The insert and the Tiendas update share this transaction, so a failure in either
                ' leaves nothing written.
                Dim tSQL As SqlTransaction = cnAviso.BeginTransaction
                Try
                    Dim dt As DataTable = dsCinta.Tables(0)
                    Dim cmd As New SqlClient.SqlCommand("", cnAviso, tSQL)

                    ' Only row 0 of table 0 is read, and any further rows are ignored. An empty
                    ' table throws inside the Try and comes back as an error text. The VALUES list
                    ' is built in step with the column list, and each DBNull column becomes a
                    ' literal null with no parameter added for it.
                    sSQL = " INSERT INTO TpvCintaDeControlCajas (NumeroDeTienda, NumeroDeCaja, Z, Fecha, Cinta,FechaUltimaModificacion,lUnico, EnviadoACentral)"
                    sSQL = sSQL & " VALUES (@NumeroDeTienda,@NumeroDeCaja,@Z,"
                    cmd.Parameters.AddWithValue("@NumeroDeTienda", dt.Rows(0)("NumeroDeTienda"))
                    cmd.Parameters.AddWithValue("@NumeroDeCaja", dt.Rows(0)("NumeroDeCaja"))
                    cmd.Parameters.AddWithValue("@Z", dt.Rows(0)("Z"))
                    If dt.Rows(0)("Fecha") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@Fecha,"
                        cmd.Parameters.AddWithValue("@Fecha", dt.Rows(0)("Fecha"))
                    End If
                    If dt.Rows(0)("Cinta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@Cinta,"
                        bImagen = True
                    End If
                    If dt.Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@FechaUltimaModificacion,"
                        cmd.Parameters.AddWithValue("@FechaUltimaModificacion", dt.Rows(0)("FechaUltimaModificacion"))
                    End If
                    ' lUnico is always a parameter and is sent as text, whatever type the column
                    ' has.
                    sSQL = sSQL & "@lUnico,"
                    cmd.Parameters.AddWithValue("@lUnico", dt.Rows(0)("lUnico").ToString)
                    If dt.Rows(0)("EnviadoACentral") Is DBNull.Value Then
                        sSQL = sSQL & "null)"
                    Else
                        sSQL = sSQL & "@EnviadoACentral)"
                        ' The flag is stored as 1 or 0, so a row value of True gives the parameter
                        ' 1.
                        cmd.Parameters.AddWithValue("@EnviadoACentral", IIf(dt.Rows(0)("EnviadoACentral"), 1, 0))
                    End If
                    cmd.CommandText = sSQL

                    ' Cinta is typed SqlDbType.Binary explicitly instead of being inferred by
                    ' AddWithValue. It is added after the SQL text is complete, which works
                    ' because parameters bind by name.
                    If bImagen Then
                        Try
                            Dim parameter As SqlClient.SqlParameter = New SqlClient.SqlParameter("@Cinta", SqlDbType.Binary)
                            parameter.Value = dt.Rows(0)("Cinta")
                            cmd.Parameters.Add(parameter)

                            cmd.ExecuteNonQuery()
                        Catch ex As Exception
                            ' This inner handler rolls back and returns itself, so the outer
                            ' handler never sees this exception and no second rollback is
                            ' attempted.
                            tSQL.Rollback()
                            CerrarConexion(cnAviso)
                            Return ex.Message & " SSQL1: " & sSQL
                        End Try
                    Else
                        cmd.ExecuteNonQuery()
                    End If

                    ' ISNULL maps a missing MasterFranquicia to 0, and the helper's result is used
                    ' as a Boolean. Only when it is false is the store's last-incorporation date
                    ' set to Ahora for this client, so databases marked as master franchise skip
                    ' the update.
                    If Not ExecuteScalar(cnAviso, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", tSQL) Then
                        sSQL = "UPDATE Tiendas SET FechaUltimaIncorporacion=@FechaUltimaIncorporacion"
                        sSQL = sSQL & " WHERE NumeroDeTienda=@NumeroDeTienda"
                        Dim cmdTienda As New SqlClient.SqlCommand(sSQL, cnAviso, tSQL)
                        cmdTienda.Parameters.AddWithValue("@FechaUltimaIncorporacion", Ahora(IdClienteSydeRel))
                        cmdTienda.Parameters.AddWithValue("@NumeroDeTienda", dt.Rows(0)("NumeroDeTienda"))
                        cmdTienda.ExecuteNonQuery()
                    End If

                    dt = Nothing
                    ' Commit must come before the connection is closed, because closing a
                    ' connection with a pending transaction would discard the inserted row.
                    tSQL.Commit()
                    CerrarConexion(cnAviso)
                    Return "0"

                Catch ex As Exception
                    ' After Commit or Rollback a SqlTransaction's Connection is Nothing. This
                    ' guard therefore skips the rollback when the transaction already finished,
                    ' for example when Commit succeeded and CerrarConexion then threw.
                    If tSQL.Connection IsNot Nothing Then tSQL.Rollback()
                    CerrarConexion(cnAviso)
                    ' The error text carries whichever SQL was built last, which after the insert
                    ' may be the Tiendas UPDATE instead.
                    Return ex.Message & " SSQL: " & sSQL
                End Try

            Else
                ' Returned when the header credentials do not pass for this connection string; no
                ' connection has been opened at that point.
                Return "-2"

            End If

        Catch ex As Exception
            ' Covers failures before the inner Try, including resolving the connection string,
            ' checking credentials and opening the connection.
            Return "Error conectar base"

        End Try
    End Function
#End Region
#Region "TPV_DesgloseMonetario"

    ''' <summary>Transferir Desglose Monetario</summary>
    ''' <param name="IdClienteSydeRel">Poner 0 si es un Cliente-TelviZa. Si es SydeRel se pone el Id de PuntoDeVenta asignado para las transferencias a CENTRAL</param>
    ''' <returns>0 = Transferencia realizada sin problemas. Otro valor = Errores. </returns>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function TransferirDesgloseMonetario(ByVal IdClienteSydeRel As Int32, ByVal dsDesglose As DataSet) As String
        Dim sCadenaDeConexion As String = ""
        Dim cnAviso As New SqlClient.SqlConnection
        Dim sSQL As String = ""
        Dim bImagen As Boolean = False

        Try
            sCadenaDeConexion = CadenaDeConexion(IdClienteSydeRel)

            If oCredenciales.ComprobarCredenciales(sCadenaDeConexion) Then
                AdjustDSTimeZone(dsDesglose)
                cnAviso = AbrirConexion(sCadenaDeConexion)
                ' The insert and the store stamp commit or roll back together.
                Dim tSQL As SqlTransaction = cnAviso.BeginTransaction
                Try
                    Dim dt As DataTable = dsDesglose.Tables(0)
                    Dim cmd As New SqlClient.SqlCommand("", cnAviso, tSQL)

                    ' Same shape as the control-tape transfer: one row, a literal null for each
                    ' DBNull column, then the Tiendas stamp inside the same transaction.
                    sSQL = " INSERT INTO TpvDesgloseMonetario (NumeroDeTienda,NumeroDeCaja,ConceptoId,Fecha,FormaDePago,CodigoZ,PosicionCinta,ImporteTotal,"
                    sSQL = sSQL & "Desglose,FechaUltimaModificacion, EnviadoACentral)"
                    sSQL = sSQL & " VALUES (@NumeroDeTienda,@NumeroDeCaja,"
                    cmd.Parameters.AddWithValue("@NumeroDeTienda", dt.Rows(0)("NumeroDeTienda"))
                    cmd.Parameters.AddWithValue("@NumeroDeCaja", dt.Rows(0)("NumeroDeCaja"))
                    If dt.Rows(0)("ConceptoId") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@ConceptoId,"
                        cmd.Parameters.AddWithValue("@ConceptoId", dt.Rows(0)("ConceptoId"))
                    End If
                    If dt.Rows(0)("Fecha") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@Fecha,"
                        cmd.Parameters.AddWithValue("@Fecha", dt.Rows(0)("Fecha"))
                    End If
                    If dt.Rows(0)("FormaDePago") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@FormaDePago,"
                        cmd.Parameters.AddWithValue("@FormaDePago", dt.Rows(0)("FormaDePago"))
                    End If
                    If dt.Rows(0)("CodigoZ") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@CodigoZ,"
                        cmd.Parameters.AddWithValue("@CodigoZ", dt.Rows(0)("CodigoZ"))
                    End If
                    If dt.Rows(0)("PosicionCinta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@PosicionCinta,"
                        cmd.Parameters.AddWithValue("@PosicionCinta", dt.Rows(0)("PosicionCinta"))
                    End If
                    If dt.Rows(0)("ImporteTotal") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@ImporteTotal,"
                        ' The amount is sent as text with its decimal comma turned into a point,
                        ' so 12,50 becomes "12.50"; SQL Server then converts it to the column
                        ' type.
                        cmd.Parameters.AddWithValue("@ImporteTotal", Replace(dt.Rows(0)("ImporteTotal"), ",", "."))
                    End If
                    If dt.Rows(0)("Desglose") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@Desglose,"
                        cmd.Parameters.AddWithValue("@Desglose", dt.Rows(0)("Desglose"))
                    End If
                    If dt.Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "@FechaUltimaModificacion,"
                        cmd.Parameters.AddWithValue("@FechaUltimaModificacion", dt.Rows(0)("FechaUltimaModificacion"))
                    End If
                    If dt.Rows(0)("EnviadoACentral") Is DBNull.Value Then
                        sSQL = sSQL & "null)"
                    Else
                        sSQL = sSQL & "@EnviadoACentral)"
                        ' Stored as 1 or 0, as for control tapes.
                        cmd.Parameters.AddWithValue("@EnviadoACentral", IIf(dt.Rows(0)("EnviadoACentral"), 1, 0))
                    End If
                    cmd.CommandText = sSQL
                    cmd.ExecuteNonQuery()
                    ' Same master-franchise rule: the store stamp is written only when the Empresa
                    ' query yields false.
                    If Not ExecuteScalar(cnAviso, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", tSQL) Then
                        sSQL = "UPDATE Tiendas SET FechaUltimaIncorporacion=@FechaUltimaIncorporacion"
                        sSQL = sSQL & " WHERE NumeroDeTienda=@NumeroDeTienda"
                        Dim cmdTienda As New SqlClient.SqlCommand(sSQL, cnAviso, tSQL)
                        cmdTienda.Parameters.AddWithValue("@FechaUltimaIncorporacion", Ahora(IdClienteSydeRel))
                        cmdTienda.Parameters.AddWithValue("@NumeroDeTienda", dt.Rows(0)("NumeroDeTienda"))
                        cmdTienda.ExecuteNonQuery()
                    End If

                    dt = Nothing
                    tSQL.Commit()
                    CerrarConexion(cnAviso)
                    Return "0"

                Catch ex As Exception
                    ' Skips the rollback when the transaction has already completed and its
                    ' Connection is Nothing.
                    If tSQL.Connection IsNot Nothing Then tSQL.Rollback()
                    CerrarConexion(cnAviso)
                    Return ex.Message & " SSQL: " & sSQL
                End Try

            Else
                Return "-2"

            End If

        Catch ex As Exception
            Return "Error conectar base"

        End Try
    End Function
#End Region
#Region "TPV_ControlHorario"

    ''' <summary>Transferir Control Horario</summary>
    ''' <param name="IdClienteSydeRel">Poner 0 si es un Cliente-TelviZa. Si es SydeRel se pone el Id de PuntoDeVenta asignado para las transferencias a CENTRAL</param>
    ''' <returns>0 = Transferencia realizada sin problemas. Otro valor = Errores. </returns>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function TransferirControlHorario(ByVal IdClienteSydeRel As Int32, ByVal dsControl As DataSet) As String
        Dim sCadenaDeConexion As String = ""
        Dim cnAviso As New SqlClient.SqlConnection
        Dim sSQL As String = ""

        Try
            sCadenaDeConexion = CadenaDeConexion(IdClienteSydeRel)

            If oCredenciales.ComprobarCredenciales(sCadenaDeConexion) Then
                AdjustDSTimeZone(dsControl)
                cnAviso = AbrirConexion(sCadenaDeConexion)
                Dim tSQL As SqlTransaction = cnAviso.BeginTransaction
                Try
                    Dim dt As DataTable = dsControl.Tables(0)

                    ' Unlike the other inserts, every column here is always a parameter, and no
                    ' DBNull column is replaced by a literal null.
                    sSQL = "INSERT INTO TPVControlHorario (Vendedor,Tienda,Caja,Fecha,Concepto,ConceptoId,lUnico) "
                    sSQL = sSQL & " VALUES (@Vendedor,@Tienda,@Caja,@Fecha,"
                    sSQL = sSQL & "@Concepto,@ConceptoId,@lUnico)"

                    Dim cmd As New SqlClient.SqlCommand(sSQL, cnAviso, tSQL)
                    cmd.Parameters.AddWithValue("@Vendedor", dt.Rows(0)("Vendedor"))
                    cmd.Parameters.AddWithValue("@Tienda", dt.Rows(0)("Tienda"))
                    cmd.Parameters.AddWithValue("@Caja", dt.Rows(0)("Caja"))
                    cmd.Parameters.AddWithValue("@Fecha", dt.Rows(0)("Fecha"))
                    ' Concepto, ConceptoId and lUnico are sent as text via ToString, while
                    ' Vendedor, Tienda, Caja and Fecha keep the types they have in the row.
                    cmd.Parameters.AddWithValue("@Concepto", dt.Rows(0)("Concepto").ToString)
                    cmd.Parameters.AddWithValue("@ConceptoId", dt.Rows(0)("ConceptoId").ToString)
                    cmd.Parameters.AddWithValue("@lUnico", dt.Rows(0)("lUnico").ToString)
                    cmd.ExecuteNonQuery()

                    ' The store stamp follows the same master-franchise rule as the other
                    ' transfers.
                    If Not ExecuteScalar(cnAviso, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", tSQL) Then
                        sSQL = "UPDATE Tiendas SET FechaUltimaIncorporacion=@FechaUltimaIncorporacion"
                        sSQL = sSQL & " WHERE NumeroDeTienda=@NumeroDeTienda"
                        Dim cmdTienda As New SqlClient.SqlCommand(sSQL, cnAviso, tSQL)
                        cmdTienda.Parameters.AddWithValue("@FechaUltimaIncorporacion", Ahora(IdClienteSydeRel))
                        ' The store key comes from the Tienda column, because this table carries
                        ' no NumeroDeTienda column.
                        cmdTienda.Parameters.AddWithValue("@NumeroDeTienda", dt.Rows(0)("Tienda"))
                        cmdTienda.ExecuteNonQuery()
                    End If

                    dt = Nothing
                    tSQL.Commit()
                    CerrarConexion(cnAviso)
                    Return "0"

                Catch ex As Exception
                    ' Rollback runs only while the transaction is still attached to its
                    ' connection.
                    If tSQL.Connection IsNot Nothing Then tSQL.Rollback()
                    CerrarConexion(cnAviso)
                    Return ex.Message & " SSQL: " & sSQL
                End Try

            Else
                Return "-2"

            End If

        Catch ex As Exception
            Return "Error conectar base"

        End Try
    End Function
#End Region
#Region "TPV_Auditoria"

    ''' <summary>Transferir Auditoria</summary>
    ''' <param name="IdClienteSydeRel">Poner 0 si es un Cliente-TelviZa. Si es SydeRel se pone el Id de PuntoDeVenta asignado para las transferencias a CENTRAL</param>
    ''' <returns>0 = Transferencia realizada sin problemas. Otro valor = Errores. </returns>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    <WebMethod()>
    Public Function TransferirAuditoria(ByVal IdClienteSydeRel As Int32, ByVal dsAud As DataSet) As String
        Dim sCadenaDeConexion As String = ""
        Dim cnAviso As New SqlClient.SqlConnection
        Dim sSQL As String = ""

        Try
            sCadenaDeConexion = CadenaDeConexion(IdClienteSydeRel)

            If oCredenciales.ComprobarCredenciales(sCadenaDeConexion) Then
                AdjustDSTimeZone(dsAud)
                cnAviso = AbrirConexion(sCadenaDeConexion)
                Dim tSQL As SqlTransaction = cnAviso.BeginTransaction
                Try
                    Dim dt As DataTable = dsAud.Tables(0)
                    Dim cmd As New SqlClient.SqlCommand("", cnAviso, tSQL)

                    ' Audit rows do not touch Tiendas, so this transaction holds just the one
                    ' insert.
                    sSQL = "INSERT INTO Auditoria (Tabla,CampoClave,Codigo,Accion,UsuarioTelviZa,PC,Fecha,UsuarioRed,Version,lUnico)"
                    sSQL = sSQL & " VALUES ("
                    ' The nine optional columns are walked in the same order as the column list
                    ' above. Each becomes either a literal null or a text parameter, so with
                    ' lUnico appended the VALUES list always matches the ten listed columns.
                    For Each sCampo As String In New String() {"Tabla", "CampoClave", "Codigo", "Accion", "UsuarioTelviZa", "PC", "Fecha", "UsuarioRed", "Version"}
                        If dt.Rows(0)(sCampo) Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "@" & sCampo & ","
                            cmd.Parameters.AddWithValue("@" & sCampo, dt.Rows(0)(sCampo).ToString)
                        End If
                    Next
                    sSQL = sSQL & "@lUnico)"
                    cmd.Parameters.AddWithValue("@lUnico", dt.Rows(0)("lUnico").ToString)
                    cmd.CommandText = sSQL
                    ' A failure here returns the exception message together with the INSERT text
                    ' built above.
                    cmd.ExecuteNonQuery()
                    dt = Nothing
                    tSQL.Commit()
                    CerrarConexion(cnAviso)
                    Return "0"

                Catch ex As Exception
                    If tSQL.Connection IsNot Nothing Then tSQL.Rollback()
                    CerrarConexion(cnAviso)
                    Return ex.Message & " SSQL: " & sSQL
                End Try

            Else
                ' Returned when the header credentials fail the check for this connection string;
                ' nothing was opened.
                Return "-2"

            End If

        Catch ex As Exception
            Return "Error conectar base"

        End Try
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Shifts every DateTime value in the dataset by the gap between the client's UTC offset and
    ''' the server's current offset. The client offset is read in ticks from the UTCDifference
    ''' extended property. The dataset is changed in place and returned. Any exception, such as a
    ''' missing or non-numeric UTCDifference, is swallowed here, and values not yet reached stay as
    ''' they were.
    ''' </summary>
    Private Function AdjustDSTimeZone(ByVal OriginalDataSet As DataSet) As DataSet
        Dim dtAhora As DateTime
        Dim lDiferenciaCliente As Long
        Dim sDiferenciaCliente As String
        Dim lDiferencia As Long
        Dim tsDiferencia As TimeSpan
        Dim lDiferenciaServidor As Long
        Dim aColumnasFecha() As Integer
        Dim iNumColumnasFecha As Integer
        Dim colColumnas As DataColumnCollection
        Dim dtTabla As DataTable
        Dim dcColumna As DataColumn
        Dim iColumna As Integer
        Dim drFila As DataRow

        Try
            ' If the property is absent, ToString on Nothing throws and the whole adjustment is
            ' skipped.
            sDiferenciaCliente = OriginalDataSet.ExtendedProperties("UTCDifference").ToString
            lDiferenciaCliente = Long.Parse(sDiferenciaCliente)
            dtAhora = DateTime.Now
            ' The server offset is measured in ticks for the current instant, the same unit as the
            ' client value.
            lDiferenciaServidor = TimeZone.CurrentTimeZone.GetUtcOffset(dtAhora).Ticks
            ' For example, a client at +2 h sends 72,000,000,000 ticks and a server at +1 h has
            ' 36,000,000,000. The difference of 36,000,000,000 ticks is a one-hour TimeSpan.
            lDiferencia = lDiferenciaCliente - lDiferenciaServidor
            tsDiferencia = New TimeSpan(lDiferencia)

            For Each dtTabla In OriginalDataSet.Tables
                colColumnas = dtTabla.Columns
                ' ReDim with Count gives Count+1 slots. Only the first iNumColumnasFecha entries
                ' are filled, and that count is passed along with the array.
                ReDim aColumnasFecha(colColumnas.Count)
                iNumColumnasFecha = 0
                For iColumna = 0 To colColumnas.Count - 1
                    dcColumna = colColumnas(iColumna)
                    ' Only columns typed DateTime are collected; dates held in string columns pass
                    ' through unchanged.
                    If dcColumna.DataType Is GetType(DateTime) Then
                        aColumnasFecha(iNumColumnasFecha) = iColumna
                        iNumColumnasFecha += 1
                    End If
                Next

                ' Each row state is handled so that adjusting the dates leaves the row's
                ' change-tracking state as it found it.
                For Each drFila In dtTabla.Rows
                    Select Case drFila.RowState
                        ' AcceptChanges puts the row back to Unchanged after its dates are edited,
                        ' so it is not later treated as modified.
                        Case DataRowState.Unchanged
                            drFila = AdjustDateTimeValues(drFila, aColumnasFecha, iNumColumnasFecha, tsDiferencia)
                            drFila.AcceptChanges()
                        ' Added and Modified rows keep their state, and only their current values
                        ' are shifted.
                        Case DataRowState.Added
                            drFila = AdjustDateTimeValues(drFila, aColumnasFecha, iNumColumnasFecha, tsDiferencia)
                        Case DataRowState.Modified
                            drFila = AdjustDateTimeValues(drFila, aColumnasFecha, iNumColumnasFecha, tsDiferencia)
                        ' A deleted row's values cannot be edited, so the deletion is undone, the
                        ' dates are adjusted and accepted, and the row is deleted again, ending as
                        ' Deleted.
                        Case DataRowState.Deleted
                            drFila.RejectChanges()
                            drFila = AdjustDateTimeValues(drFila, aColumnasFecha, iNumColumnasFecha, tsDiferencia)
                            drFila.AcceptChanges()
                            drFila.Delete()
                        ' Any other state throws. The Catch below absorbs it, so rows already
                        ' processed stay adjusted and the remaining rows are left as they were.
                        Case Else
                            Throw New ApplicationException("You must add a case statement that handles the new version of the dataset.")
                    End Select
                Next
            Next
        Catch ex As Exception
        End Try

        ' The caller receives the same DataSet instance it passed in.
        Return OriginalDataSet
    End Function
End Class
