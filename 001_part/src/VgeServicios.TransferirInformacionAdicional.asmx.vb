' Stores one row of extra sale-line details sent by a caller into the
' InformacionAdicionalDetalleVenta table of the database chosen by IdClienteSydeRel. The web
' method checks the SOAP credentials header against that client's connection string and lets
' AdjustDSTimeZone rework the incoming DataSet. It then builds a single INSERT from the first row
' of the first table and runs it inside a transaction. Each column value is turned into an SQL
' literal in place, with DBNull mapped to null, or to 0 for the three boolean columns. The caller
' gets "0" on success, "-2" when credentials are rejected, or an error text otherwise.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web.Configuration
Imports System.Security.Cryptography
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports localhost
Imports ICSharpCode
Imports System.Data.Sql
Imports System.Data.SqlServerCe
Imports Newtonsoft.Json
Imports System.Web.Security.AntiXss
Partial Class VgeServicios
    Inherits WebService

    ''' <summary>
    ''' IdClienteSydeRel selects the target database. dsInf must hold at least one table whose first
    ''' row has every column named in the INSERT, since each is read by name and a missing column
    ''' throws. Later rows are ignored.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> Public Function TransferirInformacionAdicional(ByVal IdClienteSydeRel As Integer, ByVal dsInf As DataSet) As String

        Dim sConn As String = ""
        ' Created up front so the Finally block has a connection object to pass to CerrarConexion,
        ' even when the failure happens before AbrirConexion returns.
        Dim cnn As New SqlConnection

        Dim SSQL As String = ""
        Dim TRN As SqlTransaction

        Try

            sConn = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            ' The check uses the client's connection string, so credentials are validated per
            ' target database. Rejection returns "-2" before any connection is opened.
            If oCredenciales.ComprobarCredenciales(sConn) Then
            Else
                Return "-2"
            End If

            ' Runs before any value is read into the SQL text, so whatever it changes in dsInf is
            ' what gets inserted.
            AdjustDSTimeZone(dsInf)


            cnn = Aplicacion.AbrirConexion(sConn)

            TRN = cnn.BeginTransaction

            Try

                ' Only Rows(0) is used. An empty table makes this index throw inside the inner
                ' Try, which rolls back and returns the message.
                Dim dt = dsInf.Tables(0)

                SSQL = " INSERT INTO InformacionAdicionalDetalleVenta (Tienda,Caja,Fecha,Ticket,ConceptoId,CodigoDeCliente,Serie,CodigoDeArticulo,Descripcion,"
                SSQL &= " ArticulosExtendidoFecha1,ArticulosExtendidoFecha2,ArticulosExtendidoFecha3,ArticulosExtendidoObservaciones1,"
                SSQL &= " ArticulosExtendidoObservaciones2,ArticulosExtendidoObservaciones3,ArticulosExtendidoNombre1,ArticulosExtendidoNombre2,"
                SSQL &= " ArticulosExtendidoNombre3,ArticulosExtendidoNombreEx1,ArticulosExtendidoNombreEx2,ArticulosExtendidoNumerador1,"
                SSQL &= " ArticulosExtendidoNumerador2,ArticulosExtendidoNumerador3,ArticulosExtendidoAcumulado1,ArticulosExtendidoAcumulado2,"
                SSQL &= " ArticulosExtendidoAcumulado3,ArticulosExtendidoBooleano1,ArticulosExtendidoBooleano2,ArticulosExtendidoBooleano3,"
                SSQL &= " lUnico,EnviadoACentral)"

                ' Values must follow the column list above exactly. Each block appends one literal
                ' plus its trailing comma, and only the last value closes the parenthesis. Tienda,
                ' Caja, Fecha and Ticket have no DBNull branch, so the row needs values for them.
                SSQL &= " VALUES (" & ValorNumericoSQL(dt.Rows(0).Item("Tienda")) & "," & ValorNumericoSQL(dt.Rows(0).Item("Caja")) & ",'" & FechaSQL(dt.Rows(0).Item("Fecha")) & "'," & ValorNumericoSQL(dt.Rows(0).Item("Ticket")) & ","
                ' Doubling single quotes keeps the text inside the literal; for example, ab'c
                ' becomes 'ab''c'.
                SSQL &= "'" & Replace(dt.Rows(0).Item("ConceptoId"), "'", "''") & "',"
                If dt.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("CodigoDeCliente")) & ","
                End If
                If dt.Rows(0).Item("Serie") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    ' The N prefix makes SQL Server read the literal as Unicode. The three
                    ' Observaciones columns further down use a plain '...' literal instead.
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("Serie"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("CodigoDeArticulo") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("Descripcion") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("Descripcion"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoFecha1") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    ' Dates go through FechaSQL and are quoted. A null date becomes the bare
                    ' keyword null, not a quoted string.
                    SSQL &= "'" & FechaSQL(dt.Rows(0).Item("ArticulosExtendidoFecha1")) & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoFecha2") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "'" & FechaSQL(dt.Rows(0).Item("ArticulosExtendidoFecha2")) & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoFecha3") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "'" & FechaSQL(dt.Rows(0).Item("ArticulosExtendidoFecha3")) & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoObservaciones1") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "'" & Replace(dt.Rows(0).Item("ArticulosExtendidoObservaciones1"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoObservaciones2") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "'" & Replace(dt.Rows(0).Item("ArticulosExtendidoObservaciones2"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoObservaciones3") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "'" & Replace(dt.Rows(0).Item("ArticulosExtendidoObservaciones3"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNombre1") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("ArticulosExtendidoNombre1"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNombre2") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("ArticulosExtendidoNombre2"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNombre3") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("ArticulosExtendidoNombre3"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNombreEx1") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("ArticulosExtendidoNombreEx1"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNombreEx2") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= "N'" & Replace(dt.Rows(0).Item("ArticulosExtendidoNombreEx2"), "'", "''") & "',"
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNumerador1") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("ArticulosExtendidoNumerador1")) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNumerador2") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("ArticulosExtendidoNumerador2")) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoNumerador3") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("ArticulosExtendidoNumerador3")) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoAcumulado1") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("ArticulosExtendidoAcumulado1")) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoAcumulado2") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("ArticulosExtendidoAcumulado2")) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoAcumulado3") Is DBNull.Value Then
                    SSQL &= "null,"
                Else
                    SSQL &= ValorNumericoSQL(dt.Rows(0).Item("ArticulosExtendidoAcumulado3")) & ","
                End If

                ' Unlike the other nullable columns, a DBNull boolean is stored as 0. Any other
                ' value is coerced by IIf to 1 for True and 0 for False.
                If dt.Rows(0).Item("ArticulosExtendidoBooleano1") Is DBNull.Value Then
                    SSQL &= "0,"
                Else
                    SSQL &= IIf(dt.Rows(0).Item("ArticulosExtendidoBooleano1"), 1, 0) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoBooleano2") Is DBNull.Value Then
                    SSQL &= "0,"
                Else
                    SSQL &= IIf(dt.Rows(0).Item("ArticulosExtendidoBooleano2"), 1, 0) & ","
                End If

                If dt.Rows(0).Item("ArticulosExtendidoBooleano3") Is DBNull.Value Then
                    SSQL &= "0,"
                Else
                    SSQL &= IIf(dt.Rows(0).Item("ArticulosExtendidoBooleano3"), 1, 0) & ","
                End If

                ' ToString turns DBNull into an empty string, so lUnico is always stored as quoted
                ' text, '' when absent.
                SSQL &= "'" & Replace(dt.Rows(0).Item("lUnico").ToString, "'", "''") & "',"

                ' EnviadoACentral is written as 1 whatever the incoming row holds.
                SSQL &= "1)"

                Aplicacion.ExecuteSQL(cnn, SSQL, TRN)

                dt = Nothing

                ' Commit comes before CerrarConexion so the insert is finalized while the
                ' connection is still open.
                TRN.Commit()

                Aplicacion.CerrarConexion(cnn)

                Return "0"


            Catch ex As Exception

                ' Any failure while building or running the INSERT undoes the transaction. The
                ' returned text appends the SQL built so far, so the caller can see which
                ' statement failed.
                TRN.Rollback()
                Aplicacion.CerrarConexion(cnn)

                Return ex.Message & " SSQL: " & SSQL

            End Try

        Catch ex As Exception
            ' Reached for failures before the inner Try: building the connection string, the
            ' credentials check, AdjustDSTimeZone, opening the connection or starting the
            ' transaction.
            Return "Error conectar base: " & ex.Message
        Finally
            ' Finally runs after every Return above, so CerrarConexion is also called here on
            ' paths that already closed the connection.
            Aplicacion.CerrarConexion(cnn)
        End Try

    End Function

End Class
