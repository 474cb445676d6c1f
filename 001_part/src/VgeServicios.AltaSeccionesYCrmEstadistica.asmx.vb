' Takes a one-row DataTable from a client and writes it into the per-client database chosen by
' IdClienteSydeRel. AltaModificacionSecciones inserts or updates a Secciones row keyed by
' SeccionId. AltaModificacionTPVCrmEstadistica always inserts a TpvCrmEstadistica row inside a
' transaction. Both methods run the same steps: check the SOAP credentials against the connection
' string, shift the table's dates with AdjustDSTimeZone, open a connection, build the SQL text
' from the first row (quotes doubled, numbers through LiteralNumerico), execute it and close the
' connection. Each returns an empty string on success or on rejected credentials, and the
' exception message otherwise.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data
Imports System.Data.SqlClient
Imports Newtonsoft
Imports System.Web.HttpContext
Imports CynoRex.Helpers
Imports System.IO.Compression
Imports System.Data.DataSetExtensions
Imports System.Web.Script.Serialization

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Secciones"
    <WebMethod()> _
   <System.Web.Services.Protocols.SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function AltaModificacionSecciones(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        Dim sConexionSQL As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim cnLocal As SqlConnection = Nothing
        Dim dtSecciones As DataTable
        Dim sSql As String
        Dim HayDatos As Boolean = False
        Dim prm As SqlParameter
        Dim ExisteImagen As Boolean = False

        ' Rejected credentials return an empty string, which is the same value a successful write
        ' returns. In that case nothing is opened or written.
        If Not oCredenciales.ComprobarCredenciales(sConexionSQL) Then Return ""

        'Ajustamos el timezone en los datetaimes
        AdjustDSTimeZone(dttRegistro)

        Try
            ' If opening fails there is no connection to close, so the message is returned at
            ' once.
            cnLocal = Aplicacion.AbrirConexion(sConexionSQL)
        Catch ex As Exception
            Return ex.Message
        End Try

        Dim sMsgError As String = ""

        Try
            With dttRegistro
                'Miramos el registro
                sSql = "SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(.Rows(0).Item("SeccionId"), "'", "''") & "'"
                dtSecciones = Aplicacion.ExecuteSQL2DT(cnLocal, sSql, Nothing)
                ' A missing result and an empty result both mean the section is absent. HayDatos
                ' True then leads to the INSERT branch, and False leads to the UPDATE branch.
                If dtSecciones Is Nothing OrElse dtSecciones.Rows.Count = 0 Then
                    HayDatos = True
                End If

                If HayDatos Then
                    sSql = "INSERT INTO Secciones (SeccionId,Filas,Columnas,SizeBtn,ImagenFondoSalon,CodigoDeCliente,Fuente,VerSoloImagen,ColoresMesas)"
                    sSql &= " VALUES ("
                    sSql &= "N'" & Replace(.Rows(0).Item("SeccionId"), "'", "''") & "',"
                    ' On insert, Filas, Columnas and SizeBtn go straight through LiteralNumerico
                    ' with no DBNull check. The UPDATE branch instead substitutes 1, 1 and 100 for
                    ' DBNull.
                    sSql &= LiteralNumerico(.Rows(0).Item("Filas")) & "," & LiteralNumerico(.Rows(0).Item("Columnas")) & "," & LiteralNumerico(.Rows(0).Item("SizeBtn")) & ","
                    If .Rows(0).Item("ImagenFondoSalon") Is DBNull.Value Then
                        sSql &= "null,"
                    Else
                        sSql &= "@Imagen,"
                        ExisteImagen = True
                    End If
                    If .Rows(0).Item("CodigodeCliente") Is DBNull.Value Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumerico(.Rows(0).Item("CodigodeCliente")) & ","
                    End If
                    If .Rows(0).Item("Fuente") Is DBNull.Value Then
                        sSql &= "null,"
                    Else
                        sSql &= "N'" & Replace(.Rows(0).Item("Fuente"), "'", "''") & "',"
                    End If
                    ' A DBNull VerSoloImagen becomes 1 in both branches. Any other value is
                    ' converted to Boolean and written as 1 or 0.
                    If .Rows(0).Item("VerSoloImagen") Is DBNull.Value Then
                        sSql &= "1,"
                    Else
                        sSql &= IIf(.Rows(0).Item("VerSoloImagen"), 1, 0) & ","
                    End If
                    If .Rows(0).Item("ColoresMesas") Is DBNull.Value Then
                        sSql &= "null"
                    Else
                        ' ColoresMesas is written as a quoted literal without the N prefix that
                        ' the other text columns get.
                        sSql &= "'" & Replace(.Rows(0).Item("ColoresMesas"), "'", "''") & "'"
                    End If
                    ' The column list and the value list must stay in the same order. Every value
                    ' above ends in a comma except ColoresMesas.
                    sSql &= ")"
                Else
                    ' The UPDATE rewrites every column except SeccionId. A DBNull clears
                    ' ImagenFondoSalon, CodigodeCliente, Fuente and ColoresMesas, while Filas,
                    ' Columnas and SizeBtn fall back to 1, 1 and 100.
                    sSql = "UPDATE Secciones SET Filas="
                    If .Rows(0).Item("Filas") Is DBNull.Value Then
                        sSql &= "1,"
                    Else
                        sSql &= LiteralNumerico(.Rows(0).Item("Filas")) & ","
                    End If
                    sSql &= "Columnas="
                    If .Rows(0).Item("Columnas") Is DBNull.Value Then
                        sSql &= "1,"
                    Else
                        sSql &= LiteralNumerico(.Rows(0).Item("Columnas")) & ","
                    End If
                    sSql &= "SizeBtn="
                    If .Rows(0).Item("SizeBtn") Is DBNull.Value Then
                        sSql &= "100,"
                    Else
                        sSql &= LiteralNumerico(.Rows(0).Item("SizeBtn")) & ","
                    End If
                    If .Rows(0).Item("ImagenFondoSalon") Is DBNull.Value Then
                        sSql &= "ImagenFondoSalon=null,"
                    Else
                        sSql &= "ImagenFondoSalon=@Imagen,"
                        ExisteImagen = True
                    End If
                    sSql &= "CodigodeCliente="
                    If .Rows(0).Item("CodigodeCliente") Is DBNull.Value Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumerico(.Rows(0).Item("CodigodeCliente")) & ","
                    End If
                    sSql &= "Fuente="
                    If .Rows(0).Item("Fuente") Is DBNull.Value Then
                        sSql &= "null,"
                    Else
                        sSql &= "N" & "'" & Replace(.Rows(0).Item("Fuente"), "'", "''") & "',"
                    End If
                    sSql &= "VerSoloImagen="
                    If .Rows(0).Item("VerSoloImagen") Is DBNull.Value Then
                        sSql &= "1,"
                    Else
                        sSql &= IIf(.Rows(0).Item("VerSoloImagen"), 1, 0) & ","
                    End If
                    sSql &= "ColoresMesas="
                    If .Rows(0).Item("ColoresMesas") Is DBNull.Value Then
                        sSql &= "null"
                    Else
                        sSql &= "'" & Replace(.Rows(0).Item("ColoresMesas"), "'", "''") & "'"
                    End If
                    sSql &= " WHERE SeccionId=N'" & Replace(.Rows(0).Item("SeccionId"), "'", "''") & "'"
                End If
                ' ExisteImagen is set by whichever branch put @Imagen into the text, so the
                ' parameter is attached exactly when the statement references it.
                If ExisteImagen Then
                    prm = New System.Data.SqlClient.SqlParameter("@Imagen", System.Data.SqlDbType.Image)
                    prm.Value = dttRegistro.Rows(0).Item("ImagenFondoSalon")
                    ' This call receives the connection string sConexionSQL rather than the
                    ' already open cnLocal.
                    Aplicacion.ExecuteSQL(sConexionSQL, sSql, prm)
                Else
                    Aplicacion.ExecuteSQL(cnLocal, sSql, Nothing)
                End If

            End With

        Catch ex As Exception
            sMsgError = ex.Message
        End Try

        ' This runs after both the success path and the catch, so the connection is closed in
        ' either case.
        Aplicacion.CerrarConexion(cnLocal)
        Return sMsgError
    End Function
#End Region

#Region "Tpvs Pantallas Crm"
    ''' <summary>
    ''' Inserts one TpvCrmEstadistica row built from row 0 of dttRegistro. There is no existence
    ''' check, so repeating a call adds another row.
    ''' </summary>
    <WebMethod()> _
    <System.Web.Services.Protocols.SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionTPVCrmEstadistica(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        Dim sConexionSQL As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim cnLocal As SqlConnection = Nothing
        Dim sSql As String
        Dim sMsgError As String = ""

        If Not oCredenciales.ComprobarCredenciales(sConexionSQL) Then Return ""

        'Ajustamos el timezone en los datetaimes
        AdjustDSTimeZone(dttRegistro)

        Try
            cnLocal = Aplicacion.AbrirConexion(sConexionSQL)
        Catch ex As Exception
            Return ex.Message
        End Try

        ' The transaction starts only after the connection has opened and is passed to ExecuteSQL
        ' so the insert runs inside it. Commit is reached only if the insert returns without
        ' error.
        Dim tnLocal As SqlTransaction = cnLocal.BeginTransaction
        Try
            With dttRegistro
                sSql = "INSERT INTO TpvCrmEstadistica (Tienda,Pregunta,Respuesta,NumeroDocumento,Fecha,Serie,TipoDoc,ImporteVenta,FechaUltimaModificacion)"
                sSql &= " VALUES ("
                ' Pregunta and Respuesta go to Replace with no DBNull check. A DBNull there fails
                ' the conversion to String, and the call returns that error. The optional columns
                ' below write null instead.
                sSql &= LiteralNumerico(.Rows(0).Item("Tienda")) & ",N'" & Replace(.Rows(0).Item("Pregunta"), "'", "''") & "',N'" & Replace(.Rows(0).Item("Respuesta"), "'", "''") & "',"
                If .Rows(0).Item("NumeroDocumento") Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= LiteralNumerico(.Rows(0).Item("NumeroDocumento")) & ","
                End If
                If .Rows(0).Item("Fecha") Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    ' FechaSQL renders the date, which AdjustDSTimeZone has already shifted, and
                    ' the result is wrapped in single quotes.
                    sSql &= "'" & FechaSQL(.Rows(0).Item("Fecha")) & "',"
                End If
                If .Rows(0).Item("Serie") Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "N" & "'" & Replace(.Rows(0).Item("Serie"), "'", "''") & "',"
                End If
                If .Rows(0).Item("TipoDoc") Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= "N" & "'" & Replace(.Rows(0).Item("TipoDoc"), "'", "''") & "',"
                End If
                If .Rows(0).Item("ImporteVenta") Is DBNull.Value Then
                    sSql &= "null,"
                Else
                    sSql &= LiteralNumerico(.Rows(0).Item("ImporteVenta")) & ","
                End If
                If .Rows(0).Item("FechaUltimaModificacion") Is DBNull.Value Then
                    sSql &= "null"
                Else
                    sSql &= "'" & FechaSQL(.Rows(0).Item("FechaUltimaModificacion")) & "'"
                End If
                sSql &= ")"
                Aplicacion.ExecuteSQL(cnLocal, sSql, tnLocal)
                tnLocal.Commit()
            End With
        Catch ex As Exception
            ' Any failure before or during Commit rolls the transaction back, and its message
            ' becomes the result.
            tnLocal.Rollback()
            sMsgError = ex.Message
        End Try

        Aplicacion.CerrarConexion(cnLocal)
        Return sMsgError
    End Function

#End Region

End Class
