' Exposes a SOAP web method that stores item-configuration records in the
' TpvArticulosConfiguracion table. It inserts a record when its key is absent and updates it
' otherwise. The connection string is chosen by the client id argument, and the caller's
' credentials, sent in a SOAP header, are checked against it before any database work. Values are
' read from a DataTable and built into SQL text: DBNull becomes null, apostrophes in strings are
' doubled and booleans are written as 1 or 0. A named trigger on the table is disabled before the
' write and enabled after it. The method returns an empty string on success and an exception
' message when opening the connection or any later step throws.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Globalization
Imports System.EventLog
Imports System.IO.Compression
Imports System.Xml.Serialization
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports Newtonsoft.Json

Partial Public Class VgeServicios
	Inherits System.Web.Services.WebService

	''' <summary>
	''' The SOAP header is bound InOut, so oCredenciales is filled from the request before the body
	''' runs and is written back into the response. The key columns of the first row alone choose
	''' between insert and update. The table must contain at least one row; otherwise reading
	''' Rows(0) throws inside the outer Try and that message is returned.
	''' </summary>
	<WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionTpvArticulosConfiguracion(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        Dim CadenaConexion As String
        Dim dtProduct As DataTable
        Dim oConn As SqlClient.SqlConnection
        Dim Respuesta As String
        Dim Insertar As Boolean
        Dim SQL As String

        ' The connection string depends only on IdClienteSydeRel, and it is needed first because
        ' the credential check is made against it.
        CadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oConn = Nothing
        Insertar = False
        Respuesta = ""

        ' A failed check returns an empty string, the same value a successful run returns, and no
        ' connection is opened.
        If oCredenciales.ComprobarCredenciales(CadenaConexion) = False Then
            Return ""
        End If

        ' The table goes through AdjustDSTimeZone before any of its values is read, so every value
        ' built into SQL below is the one left after that call.
        AdjustDSTimeZone(dttRegistro)

        ' Opening sits in its own Try so a connection failure returns its message at once, before
        ' any close is attempted.
        Try
            oConn = Aplicacion.AbrirConexion(CadenaConexion)
        Catch ex As Exception
            Return ex.Message
        End Try

        Try

            ' The lookup key is CodigoDeArticulo plus EsFamilia plus SeccionId, all from row 0. A
            ' code such as O'Neil becomes 'O''Neil', EsFamilia True becomes 1 and False becomes 0,
            ' and SeccionId is written as an N'' Unicode literal.
            dtProduct = Aplicacion.ExecuteSQL2DT(oConn, "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(dttRegistro.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' AND EsFamilia=" & IIf(dttRegistro.Rows(0).Item("EsFamilia"), 1, 0) & " AND SeccionId=N'" & Replace(dttRegistro.Rows(0).Item("SeccionId"), "'", "''") & "'")
            ' A Nothing result is treated the same as zero rows, so either one leads to an insert.
            If dtProduct Is Nothing OrElse dtProduct.Rows.Count = 0 Then
                Insertar = True
            End If

            ' The trigger is disabled for the writes that follow, and any error here is swallowed
            ' so the insert or update still runs.
            Try
                Aplicacion.ExecuteSQL(oConn, "ALTER TABLE [TpvArticulosConfiguracion] DISABLE TRIGGER TpvArticulosConfiguracion_DateTrig")
            Catch ex As Exception
            End Try
            If Insertar = True Then

                ' The column list must follow the same order as the value clauses appended below,
                ' 22 columns in all, so a new column has to be added in both places.
                SQL = "INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,Descripcion,PosicionBarra,Color,Fuente,"
                SQL += "NumeroPeriferico1,NombrePeriferico1,TiendaPeriferico1,CajaPeriferico1, "
                SQL += "NumeroPeriferico2,NombrePeriferico2,TiendaPeriferico2,CajaPeriferico2, "
                SQL += "NumeroPeriferico3,NombrePeriferico3,TiendaPeriferico3,CajaPeriferico3, "
                SQL += "Ocultar,ColorFuente,SeccionId,FechaUltimaModificacion)"
                SQL += " VALUES ("
                ' Only row 0 is inserted, and any further rows are ignored on this branch. The key
                ' columns are written with no DBNull check, unlike the columns that follow.
                SQL &= "'" & Replace(dttRegistro.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'," & IIf(dttRegistro.Rows(0).Item("EsFamilia"), 1, 0) & ","
                With (dttRegistro)
                    ' Each column follows the same pattern: DBNull becomes the literal null, text
                    ' is quoted with doubled apostrophes, numbers go through ValorNumericoSQL, and
                    ' every value except the last ends with a comma.
                    If .Rows(0).Item("Descripcion") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("Descripcion"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PosicionBarra") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("PosicionBarra")) & ","
                    End If
                    If .Rows(0).Item("Color") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("Color")) & ","
                    End If
                    If .Rows(0).Item("Fuente") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("Fuente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("NumeroPeriferico1") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("NumeroPeriferico1")) & ","
                    End If
                    If .Rows(0).Item("NombrePeriferico1") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("NombrePeriferico1"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("TiendaPeriferico1") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("TiendaPeriferico1")) & ","
                    End If
                    If .Rows(0).Item("CajaPeriferico1") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("CajaPeriferico1")) & ","
                    End If
                    If .Rows(0).Item("NumeroPeriferico2") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("NumeroPeriferico2")) & ","
                    End If
                    If .Rows(0).Item("NombrePeriferico2") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("NombrePeriferico2"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("TiendaPeriferico2") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("TiendaPeriferico2")) & ","
                    End If
                    If .Rows(0).Item("CajaPeriferico2") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("CajaPeriferico2")) & ","
                    End If
                    If .Rows(0).Item("NumeroPeriferico3") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("NumeroPeriferico3")) & ","
                    End If
                    If .Rows(0).Item("NombrePeriferico3") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("NombrePeriferico3"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("TiendaPeriferico3") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("TiendaPeriferico3")) & ","
                    End If
                    If .Rows(0).Item("CajaPeriferico3") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL &= ValorNumericoSQL(.Rows(0).Item("CajaPeriferico3")) & ","
                    End If
                    If .Rows(0).Item("Ocultar") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        ' Ocultar is written as 1 for True and 0 for False, the same encoding used
                        ' for EsFamilia.
                        SQL &= IIf(.Rows(0).Item("Ocultar"), 1, 0) & ","
                    End If
                    If .Rows(0).Item("ColorFuente") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("ColorFuente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("SeccionId") Is DBNull.Value Then
                        SQL += "null,"
                    Else
                        ' SeccionId is written as an N'' literal here, as in the lookup query.
                        SQL += "N'" & Replace(.Rows(0).Item("SeccionId"), "'", "''") & "',"
                    End If


                    ' FechaUltimaModificacion is the last value, so it has no trailing comma.
                    ' Passing it through Replace turns it into text, so its string form follows
                    ' the current culture's conversion.
                    If .Rows(0).Item("FechaUltimaModificacion") Is DBNull.Value Then
                        SQL += "null"
                    Else
                        SQL += "'" & Replace(.Rows(0).Item("FechaUltimaModificacion"), "'", "''") & "'"
                    End If
                    SQL += ")"

                End With

                ' The whole INSERT is sent as one command, and a failure throws to the outer
                ' Catch.
                Aplicacion.ExecuteSQL(oConn, SQL)
            Else
                ' On this branch every row is written by its own UPDATE, matched on that row's
                ' key, even though only row 0 was checked for existence. A row whose key is not in
                ' the table updates nothing.
                For f As Integer = 0 To dttRegistro.Rows.Count - 1
                    With (dttRegistro)
                        ' The SET list runs from Descripcion to Ocultar. ColorFuente and
                        ' FechaUltimaModificacion are not set, so their stored values are kept.
                        SQL = "UPDATE TpvArticulosConfiguracion SET Descripcion="
                        If .Rows(f).Item("Descripcion") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL += "'" & Replace(.Rows(f).Item("Descripcion"), "'", "''") & "',"
                        End If
                        SQL += "PosicionBarra="
                        If .Rows(f).Item("PosicionBarra") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("PosicionBarra")) & ","
                        End If
                        SQL += "Color="
                        If .Rows(f).Item("Color") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("Color")) & ","
                        End If
                        SQL += "Fuente="
                        If .Rows(f).Item("Fuente") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL += "'" & Replace(.Rows(f).Item("Fuente"), "'", "''") & "',"
                        End If
                        SQL += "NumeroPeriferico1="
                        If .Rows(f).Item("NumeroPeriferico1") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("NumeroPeriferico1")) & ","
                        End If
                        SQL += "NombrePeriferico1="
                        If .Rows(f).Item("NombrePeriferico1") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL += "'" & Replace(.Rows(f).Item("NombrePeriferico1"), "'", "''") & "',"
                        End If
                        SQL += "TiendaPeriferico1="
                        If .Rows(f).Item("TiendaPeriferico1") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("TiendaPeriferico1")) & ","
                        End If
                        SQL += "CajaPeriferico1="
                        If .Rows(f).Item("CajaPeriferico1") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("CajaPeriferico1")) & ","
                        End If
                        SQL += "NumeroPeriferico2="
                        If .Rows(f).Item("NumeroPeriferico2") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("NumeroPeriferico2")) & ","
                        End If
                        SQL += "NombrePeriferico2="
                        If .Rows(f).Item("NombrePeriferico2") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL += "'" & Replace(.Rows(f).Item("NombrePeriferico2"), "'", "''") & "',"
                        End If
                        SQL += "TiendaPeriferico2="
                        If .Rows(f).Item("TiendaPeriferico2") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("TiendaPeriferico2")) & ","
                        End If
                        SQL += "CajaPeriferico2="
                        If .Rows(f).Item("CajaPeriferico2") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("CajaPeriferico2")) & ","
                        End If
                        SQL += "NumeroPeriferico3="
                        If .Rows(f).Item("NumeroPeriferico3") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("NumeroPeriferico3")) & ","
                        End If
                        SQL += "NombrePeriferico3="
                        If .Rows(f).Item("NombrePeriferico3") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL += "'" & Replace(.Rows(f).Item("NombrePeriferico3"), "'", "''") & "',"
                        End If
                        SQL += "TiendaPeriferico3="
                        If .Rows(f).Item("TiendaPeriferico3") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("TiendaPeriferico3")) & ","
                        End If
                        SQL += "CajaPeriferico3="
                        If .Rows(f).Item("CajaPeriferico3") Is DBNull.Value Then
                            SQL += "null,"
                        Else
                            SQL &= ValorNumericoSQL(.Rows(f).Item("CajaPeriferico3")) & ","
                        End If

                        ' Ocultar closes the SET list, so it has no trailing comma before the
                        ' WHERE clause.
                        SQL += "Ocultar="
                        If .Rows(f).Item("Ocultar") Is DBNull.Value Then
                            SQL += "null"
                        Else
                            SQL &= IIf(.Rows(f).Item("Ocultar"), 1, 0)
                        End If

                        ' The row is matched on the same three key columns as the lookup, with
                        ' apostrophes doubled and EsFamilia written as 1 or 0.
                        SQL &= " WHERE CodigoDeArticulo='" & Replace(.Rows(f).Item("CodigoDeArticulo"), "'", "''") & "' AND EsFamilia=" & IIf(.Rows(f).Item("EsFamilia"), 1, 0)

                        ' Here SeccionId is a plain '' literal, not the N'' form used in the
                        ' lookup and the insert.
                        SQL += " AND  SeccionId='" & Replace(.Rows(f).Item("SeccionId"), "'", "''") & "'"
                    End With
                    ' Each UPDATE runs on its own. If one throws, the rows already written stay
                    ' written and the remaining rows are skipped.
                    Aplicacion.ExecuteSQL(oConn, SQL)
                Next
            End If
            ' The trigger is enabled again after the write, and errors here are swallowed just as
            ' in the disable step.
            Try
                Aplicacion.ExecuteSQL(oConn, "ALTER TABLE [TpvArticulosConfiguracion] ENABLE TRIGGER TpvArticulosConfiguracion_DateTrig")
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' Any failure in the lookup, the building of statements or the write becomes the
            ' returned text.
            Respuesta = ex.Message
        End Try
        ' The connection is closed on both the success path and the failure path of the outer Try.
        Aplicacion.CerrarConexion(oConn)

        ' An empty Respuesta means every statement ran without throwing.
        Return Respuesta
    End Function

End Class
