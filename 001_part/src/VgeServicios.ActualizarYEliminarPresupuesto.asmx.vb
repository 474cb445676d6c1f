' Two SOAP web methods change a stored presupuesto in the database chosen by IdClienteSydeRel. One
' rewrites the header from the first row of a DataTable; the other cancels the presupuesto by
' replacing its detail lines and marking the header. Both follow the same path: build the
' connection string, validate the oCredenciales SOAP header against it, open a connection, run
' every statement in one transaction, then commit or roll back. Each returns a Boolean, and
' failure text is appended to the ByRef sMensajeError rather than thrown to the caller. When the
' credentials fail, neither method touches the database and both return False without adding any
' message.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Métodos Web relativos a credenciales, contadores, movimientos (sincronización) y parámetros"

    ' Funciones referentes a PRESUPUESTOS

    <WebMethod(), _
        SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ActualizarCabeceraPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal dttPresupuesto As DataTable, ByRef sMensajeError As String) As Boolean
        ' Actualiza la cabecera del presupuesto
        Dim bOK As Boolean
        ' Overwrites every listed header column of one presupuesto, matched by the Numero, Serie
        ' and Año values in the same row, and returns True only after the commit. An empty table
        ' or a missing column throws inside the Try, so the call ends in a rollback and a False
        ' result with the message appended.
        Dim cnn As SqlConnection
        Dim sConexion As String
        Dim sSQL As String

        bOK = False
        sSQL = ""


        sConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Credentials are checked against the database of the client chosen by IdClienteSydeRel,
        ' so one caller can only be validated against that client's data.
        If oCredenciales.ComprobarCredenciales(sConexion) Then
            ' The adjustment runs before the connection opens and before any value is read from
            ' the row, so the parameters carry the adjusted values.
            AdjustDSTimeZone(dttPresupuesto)    ' Si procede ajuste la fecha y la hora del receptor con la del servidor de la Web de VGE

            cnn = Aplicacion.AbrirConexion(sConexion)

            Dim tran As SqlClient.SqlTransaction = cnn.BeginTransaction()

            Try

                ' Actualizamos la cabecera del presupuesto
                Dim row As DataRow
                ' SqlClient requires a command on a connection with a pending transaction to carry
                ' that transaction, so cmd is bound to tran when it is created. Its text stays
                ' empty until the whole statement has been built.
                Dim cmd As New SqlCommand("", cnn, tran)


                With dttPresupuesto
                    ' Only the first row is read, and any further rows in dttPresupuesto are
                    ' ignored.
                    row = .Rows(0)
                    ' Each column below gets either a literal null or a named parameter, so the
                    ' parameters added match exactly the non-null columns. For example, with Total
                    ' null and BaseImponible1 = 100, the text starts "UPDATE Presupuestos SET
                    ' Total=null,BaseImponible1=@BaseImponible1," and only @BaseImponible1 is
                    ' added.
                    sSQL = "UPDATE Presupuestos SET "

                    ' AddWithValue infers each parameter's SQL type from the value stored in the
                    ' row, so the column types of the incoming DataTable decide how the values are
                    ' sent.
                    If row("Total") Is DBNull.Value Then
                        sSQL &= "Total=null,"
                    Else
                        sSQL &= "Total=@Total,"
                        cmd.Parameters.AddWithValue("@Total", row("Total"))
                    End If

                    If row("BaseImponible1") Is DBNull.Value Then
                        sSQL &= "BaseImponible1=null,"
                    Else
                        sSQL &= "BaseImponible1=@BaseImponible1,"
                        cmd.Parameters.AddWithValue("@BaseImponible1", row("BaseImponible1"))
                    End If
                    If row("PorIva1") Is DBNull.Value Then
                        sSQL &= "PorIva1=null,"
                    Else
                        sSQL &= "PorIva1=@PorIva1,"
                        cmd.Parameters.AddWithValue("@PorIva1", row("PorIva1"))
                    End If
                    If row("CuotaIva1") Is DBNull.Value Then
                        sSQL &= "CuotaIva1=null,"
                    Else
                        sSQL &= "CuotaIva1=@CuotaIva1,"
                        cmd.Parameters.AddWithValue("@CuotaIva1", row("CuotaIva1"))
                    End If
                    If row("PorRecargo1") Is DBNull.Value Then
                        sSQL &= "PorRecargo1=null,"
                    Else
                        sSQL &= "PorRecargo1=@PorRecargo1,"
                        cmd.Parameters.AddWithValue("@PorRecargo1", row("PorRecargo1"))
                    End If
                    If row("CuotaRecargo1") Is DBNull.Value Then
                        sSQL &= "CuotaRecargo1=null,"
                    Else
                        sSQL &= "CuotaRecargo1=@CuotaRecargo1,"
                        cmd.Parameters.AddWithValue("@CuotaRecargo1", row("CuotaRecargo1"))
                    End If

                    If row("BaseImponible2") Is DBNull.Value Then
                        sSQL &= "BaseImponible2=null,"
                    Else
                        sSQL &= "BaseImponible2=@BaseImponible2,"
                        cmd.Parameters.AddWithValue("@BaseImponible2", row("BaseImponible2"))
                    End If
                    If row("PorIva2") Is DBNull.Value Then
                        sSQL &= "PorIva2=null,"
                    Else
                        sSQL &= "PorIva2=@PorIva2,"
                        cmd.Parameters.AddWithValue("@PorIva2", row("PorIva2"))
                    End If
                    If row("CuotaIva2") Is DBNull.Value Then
                        sSQL &= "CuotaIva2=null,"
                    Else
                        sSQL &= "CuotaIva2=@CuotaIva2,"
                        cmd.Parameters.AddWithValue("@CuotaIva2", row("CuotaIva2"))
                    End If
                    If row("PorRecargo2") Is DBNull.Value Then
                        sSQL &= "PorRecargo2=null,"
                    Else
                        sSQL &= "PorRecargo2=@PorRecargo2,"
                        cmd.Parameters.AddWithValue("@PorRecargo2", row("PorRecargo2"))
                    End If
                    If row("CuotaRecargo2") Is DBNull.Value Then
                        sSQL &= "CuotaRecargo2=null,"
                    Else
                        sSQL &= "CuotaRecargo2=@CuotaRecargo2,"
                        cmd.Parameters.AddWithValue("@CuotaRecargo2", row("CuotaRecargo2"))
                    End If

                    If row("BaseImponible3") Is DBNull.Value Then
                        sSQL &= "BaseImponible3=null,"
                    Else
                        sSQL &= "BaseImponible3=@BaseImponible3,"
                        cmd.Parameters.AddWithValue("@BaseImponible3", row("BaseImponible3"))
                    End If
                    If row("PorIva3") Is DBNull.Value Then
                        sSQL &= "PorIva3=null,"
                    Else
                        sSQL &= "PorIva3=@PorIva3,"
                        cmd.Parameters.AddWithValue("@PorIva3", row("PorIva3"))
                    End If
                    If row("CuotaIva3") Is DBNull.Value Then
                        sSQL &= "CuotaIva3=null,"
                    Else
                        sSQL &= "CuotaIva3=@CuotaIva3,"
                        cmd.Parameters.AddWithValue("@CuotaIva3", row("CuotaIva3"))
                    End If
                    If row("PorRecargo3") Is DBNull.Value Then
                        sSQL &= "PorRecargo3=null,"
                    Else
                        sSQL &= "PorRecargo3=@PorRecargo3,"
                        cmd.Parameters.AddWithValue("@PorRecargo3", row("PorRecargo3"))
                    End If
                    If row("CuotaRecargo3") Is DBNull.Value Then
                        sSQL &= "CuotaRecargo3=null,"
                    Else
                        sSQL &= "CuotaRecargo3=@CuotaRecargo3,"
                        cmd.Parameters.AddWithValue("@CuotaRecargo3", row("CuotaRecargo3"))
                    End If

                    ' The "a" columns have no PorIva or PorRecargo counterpart here; only their
                    ' base and quota values are written.
                    If row("BaseImponible1a") Is DBNull.Value Then
                        sSQL &= "BaseImponible1a=null,"
                    Else
                        sSQL &= "BaseImponible1a=@BaseImponible1a,"
                        cmd.Parameters.AddWithValue("@BaseImponible1a", row("BaseImponible1a"))
                    End If
                    If row("CuotaIva1a") Is DBNull.Value Then
                        sSQL &= "CuotaIva1a=null,"
                    Else
                        sSQL &= "CuotaIva1a=@CuotaIva1a,"
                        cmd.Parameters.AddWithValue("@CuotaIva1a", row("CuotaIva1a"))
                    End If
                    If row("CuotaRecargo1a") Is DBNull.Value Then
                        sSQL &= "CuotaRecargo1a=null,"
                    Else
                        sSQL &= "CuotaRecargo1a=@CuotaRecargo1a,"
                        cmd.Parameters.AddWithValue("@CuotaRecargo1a", row("CuotaRecargo1a"))
                    End If

                    If row("BaseImponible2a") Is DBNull.Value Then
                        sSQL &= "BaseImponible2a=null,"
                    Else
                        sSQL &= "BaseImponible2a=@BaseImponible2a,"
                        cmd.Parameters.AddWithValue("@BaseImponible2a", row("BaseImponible2a"))
                    End If
                    If row("CuotaIva2a") Is DBNull.Value Then
                        sSQL &= "CuotaIva2a=null,"
                    Else
                        sSQL &= "CuotaIva2a=@CuotaIva2a,"
                        cmd.Parameters.AddWithValue("@CuotaIva2a", row("CuotaIva2a"))
                    End If
                    If row("CuotaRecargo2a") Is DBNull.Value Then
                        sSQL &= "CuotaRecargo2a=null,"
                    Else
                        sSQL &= "CuotaRecargo2a=@CuotaRecargo2a,"
                        cmd.Parameters.AddWithValue("@CuotaRecargo2a", row("CuotaRecargo2a"))
                    End If

                    If row("BaseImponible3a") Is DBNull.Value Then
                        sSQL &= "BaseImponible3a=null,"
                    Else
                        sSQL &= "BaseImponible3a=@BaseImponible3a,"
                        cmd.Parameters.AddWithValue("@BaseImponible3a", row("BaseImponible3a"))
                    End If
                    If row("CuotaIva3a") Is DBNull.Value Then
                        sSQL &= "CuotaIva3a=null,"
                    Else
                        sSQL &= "CuotaIva3a=@CuotaIva3a,"
                        cmd.Parameters.AddWithValue("@CuotaIva3a", row("CuotaIva3a"))
                    End If
                    If row("CuotaRecargo3a") Is DBNull.Value Then
                        sSQL &= "CuotaRecargo3a=null,"
                    Else
                        sSQL &= "CuotaRecargo3a=@CuotaRecargo3a,"
                        cmd.Parameters.AddWithValue("@CuotaRecargo3a", row("CuotaRecargo3a"))
                    End If

                    If row("TotalA") Is DBNull.Value Then
                        sSQL &= "TotalA=null,"
                    Else
                        sSQL &= "TotalA=@TotalA,"
                        cmd.Parameters.AddWithValue("@TotalA", row("TotalA"))
                    End If

                    ' The descriptive and customer fields follow the same null-or-parameter rule,
                    ' and each clause still ends with a comma.
                    If row("Observaciones") Is DBNull.Value Then
                        sSQL &= "Observaciones=null,"
                    Else
                        sSQL &= "Observaciones=@Observaciones,"
                        cmd.Parameters.AddWithValue("@Observaciones", row("Observaciones"))
                    End If
                    If row("Provincia") Is DBNull.Value Then
                        sSQL &= "Provincia=null,"
                    Else
                        sSQL &= "Provincia=@Provincia,"
                        cmd.Parameters.AddWithValue("@Provincia", row("Provincia"))
                    End If
                    If row("Vendedor") Is DBNull.Value Then
                        sSQL &= "Vendedor=null,"
                    Else
                        sSQL &= "Vendedor=@Vendedor,"
                        cmd.Parameters.AddWithValue("@Vendedor", row("Vendedor"))
                    End If
                    If row("CodigoDeCliente") Is DBNull.Value Then
                        sSQL &= "CodigoDeCliente=null,"
                    Else
                        sSQL &= "CodigoDeCliente=@CodigoDeCliente,"
                        cmd.Parameters.AddWithValue("@CodigoDeCliente", row("CodigoDeCliente"))
                    End If
                    If row("Nombre") Is DBNull.Value Then
                        sSQL &= "Nombre=null,"
                    Else
                        sSQL &= "Nombre=@Nombre,"
                        cmd.Parameters.AddWithValue("@Nombre", row("Nombre"))
                    End If
                    If row("DomicilioCliente") Is DBNull.Value Then
                        sSQL &= "DomicilioCliente=null,"
                    Else
                        sSQL &= "DomicilioCliente=@DomicilioCliente,"
                        cmd.Parameters.AddWithValue("@DomicilioCliente", row("DomicilioCliente"))
                    End If
                    If row("PoblacionCliente") Is DBNull.Value Then
                        sSQL &= "PoblacionCliente=null,"
                    Else
                        sSQL &= "PoblacionCliente=@PoblacionCliente,"
                        cmd.Parameters.AddWithValue("@PoblacionCliente", row("PoblacionCliente"))
                    End If
                    If row("CodigoPostalCliente") Is DBNull.Value Then
                        sSQL &= "CodigoPostalCliente=null,"
                    Else
                        sSQL &= "CodigoPostalCliente=@CodigoPostalCliente,"
                        cmd.Parameters.AddWithValue("@CodigoPostalCliente", row("CodigoPostalCliente"))
                    End If

                    If row("ProvinciaCliente") Is DBNull.Value Then
                        sSQL &= "ProvinciaCliente=null,"
                    Else
                        sSQL &= "ProvinciaCliente=@ProvinciaCliente,"
                        cmd.Parameters.AddWithValue("@ProvinciaCliente", row("ProvinciaCliente"))
                    End If
                    If row("CifCliente") Is DBNull.Value Then
                        sSQL &= "CifCliente=null,"
                    Else
                        sSQL &= "CifCliente=@CifCliente,"
                        cmd.Parameters.AddWithValue("@CifCliente", row("CifCliente"))
                    End If
                    If row("PaisCliente") Is DBNull.Value Then
                        sSQL &= "PaisCliente=null,"
                    Else
                        sSQL &= "PaisCliente=@PaisCliente,"
                        cmd.Parameters.AddWithValue("@PaisCliente", row("PaisCliente"))
                    End If

                    If row("PersonaDeContacto") Is DBNull.Value Then
                        sSQL &= "PersonaDeContacto=null,"
                    Else
                        sSQL &= "PersonaDeContacto=@PersonaDeContacto,"
                        cmd.Parameters.AddWithValue("@PersonaDeContacto", row("PersonaDeContacto"))
                    End If


                    ' Aceptado is the only clause without a trailing comma, so it must stay last
                    ' before the WHERE. A new column has to be added above it with its own comma,
                    ' or the SET list will not join correctly. A null Aceptado is stored as 0
                    ' rather than null, unlike every other column.
                    If row("Aceptado") Is DBNull.Value Then
                        sSQL &= "Aceptado=0"
                    Else
                        ' The value is written into the text as 1 or 0 instead of as a parameter.
                        ' For example, True gives "Aceptado=1" and False gives "Aceptado=0".
                        sSQL &= "Aceptado=" & IIf(row("Aceptado"), 1, 0)
                    End If

                    ' The parameter is named @Anio while the column is Año. The three key values
                    ' come from the same row, and the row count from ExecuteNonQuery is not
                    ' checked, so a key that matches no presupuesto updates nothing yet still
                    ' commits and returns True.
                    sSQL &= " WHERE Numero=@Numero AND Serie=@Serie AND Año=@Anio"
                    cmd.Parameters.AddWithValue("@Numero", row("Numero"))
                    cmd.Parameters.AddWithValue("@Serie", row("Serie"))
                    cmd.Parameters.AddWithValue("@Anio", row("Año"))

                    cmd.CommandText = sSQL
                    cmd.ExecuteNonQuery()
                End With

                ' The commit comes before the connection is closed and bOK is set, so True is
                ' returned only for a committed update.
                tran.Commit()
                Aplicacion.CerrarConexion(cnn)
                bOK = True

            Catch ex As Exception
                ' The message and the SQL text are appended after a space to whatever the caller
                ' passed in, so earlier text in sMensajeError is kept.
                sMensajeError &= " " & ex.Message & " sSQL= " & sSQL
                Try
                    ' The rollback has its own Try, so a failed rollback still adds its message
                    ' and the connection below is still closed.
                    tran.Rollback()
                Catch exRollback As Exception
                    sMensajeError &= " " & exRollback.Message
                End Try
                ' The connection is closed on both the success path and the failure path, each
                ' after the transaction has been resolved.
                Aplicacion.CerrarConexion(cnn)
                bOK = False
            End Try

        End If

        ' bOK stays False when the credentials fail, because the whole body is skipped.
        Return bOK
    End Function

    ''' <summary>
    ''' Cancels a presupuesto. Its detail lines are replaced by a single marker line, and the header
    ''' is kept but set to Estado 'C'. Returns True only after all three statements commit; a
    ''' failure in any of them rolls back the whole group.
    ''' </summary>
    <WebMethod(), _
        SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function EliminarPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal Numero As Long, ByVal Serie As String, ByVal Año As Integer, ByRef sMensajeError As String) As Boolean
        ' Anulamos un presupuesto
        Dim bOK As Boolean
        Dim cnn As SqlConnection
        Dim sConexion As String
        ' Holds the statement in progress so the catch can report which of the three steps failed.
        Dim sSQL As String

        bOK = False
        sSQL = ""


        sConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' The same credential rule applies as in the header method, and when the check fails the
        ' method returns False without opening a connection.
        If oCredenciales.ComprobarCredenciales(sConexion) Then

            cnn = Aplicacion.AbrirConexion(sConexion)

            Dim tran As SqlClient.SqlTransaction = cnn.BeginTransaction()

            Try

                ' Each single quote in Serie is doubled before the value goes inside the quoted
                ' literal, while Año and Numero are numeric arguments formatted directly. For
                ' example, Serie "A'1", Año 7 and Numero 15 give "DELETE FROM DetallePresupuestos
                ' WHERE Serie='A''1' AND Año=7 AND Numero=15".
                sSQL = "DELETE FROM DetallePresupuestos WHERE Serie='{0}' AND Año={1} AND Numero={2}"
                sSQL = String.Format(sSQL, Replace(Serie, "'", "''"), Año, Numero)
                Aplicacion.ExecuteSQL(cnn, sSQL, tran)

                ' Deleting first leaves the presupuesto with no lines, so the line inserted with
                ' NumLinea 1 ends up as its only line.
                sSQL = "INSERT INTO DetallePresupuestos (Año,Serie,Numero,NumLinea,Descripcion,EstadoLin)"
                sSQL &= " VALUES ({0},'{1}',{2},{3},'{4}','{5}')"
                ' The format arguments, in order, are Año, the escaped Serie, Numero, line number
                ' 1, the text "*** ANULADO ***" and line status "C".
                sSQL = String.Format(sSQL, Año, Replace(Serie, "'", "''"), Numero, 1, "*** ANULADO ***", "C")
                Aplicacion.ExecuteSQL(cnn, sSQL, tran)

                ' The header row is updated rather than deleted, so the presupuesto stays in
                ' Presupuestos with Estado 'C', matching the 'C' on its marker line.
                sSQL = "UPDATE Presupuestos SET Estado='C' WHERE  Serie='{0}' AND Año={1} AND Numero={2}"
                sSQL = String.Format(sSQL, Replace(Serie, "'", "''"), Año, Numero)
                ' All three statements are given the same connection and transaction, so the
                ' commit below applies the delete, insert and update as one group.
                Aplicacion.ExecuteSQL(cnn, sSQL, tran)

                tran.Commit()
                Aplicacion.CerrarConexion(cnn)
                bOK = True

            Catch ex As Exception
                ' As in the header method, the message carries the text of the statement that
                ' failed, which shows whether the delete, the insert or the update broke.
                sMensajeError &= " " & ex.Message & " sSQL= " & sSQL
                Try
                    tran.Rollback()
                Catch exRollback As Exception
                    sMensajeError &= " " & exRollback.Message
                End Try
                Aplicacion.CerrarConexion(cnn)
                bOK = False
            End Try

        End If

        ' The result is False when the credentials fail or any step throws, and True only after
        ' the commit.
        Return bOK
    End Function
#End Region



End Class
