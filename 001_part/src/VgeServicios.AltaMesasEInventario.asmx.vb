' Saves one record, taken from row 0 of the incoming DataTable, into the client database that
' IdClienteSydeRel selects, and reports the outcome as a string: empty on success or when the
' credential check fails, otherwise an exception message. AltaModificacionMesas looks up a table
' entry by Mesa, NumeroDeTienda, Caja and Salon, then runs either an INSERT or an UPDATE while
' Mesas_DateTrig is switched off. AltaInventarioFisico only inserts, and only when the lUnico is
' not stored yet and the article already exists. Both web methods check the SOAP-header
' credentials first, pass the table through AdjustDSTimeZone and then open one connection. The
' shared helpers ValorNumericoSQL and FechaSQL turn cells into invariant-culture literals for the
' concatenated SQL.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security.Cryptography
Imports CynoRex.Helpers
Imports System.Drawing
Imports System.Net.Mail
Imports System.Web
Imports System.Net.NetworkInformation
Imports CynoRex.Helpers.Comun


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Nouve Funciones TPV"

    ''' <summary>
    ''' Inserts or updates one Mesas row from dttRegistro.Rows(0); any further rows are ignored. The
    ''' result is the message of the first exception: from opening the connection, or from the
    ''' lookup, the build or the write. Because of the InOut header, oCredenciales is bound from the
    ''' request and sent back in the response.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionMesas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String

        ' The connection string is resolved before the credential check because
        ' ComprobarCredenciales takes it as its argument.
        Dim sCadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim cnnOrigen As SqlConnection = Nothing

        Dim sSQL As String
        Dim bAlta As Boolean = False
        Dim sError As String = ""
        Dim dttMesas As DataTable
        Dim bImagen As Boolean = False

        ' When this check fails, nothing is read from dttRegistro and nothing is written. The
        ' caller gets the same empty string as after a successful save.
        If Not oCredenciales.ComprobarCredenciales(sCadenaConexion) Then
            Return ""
        End If

        ' Runs before any cell is read, so every literal built below comes from the table as it
        ' stands after this call.
        AdjustDSTimeZone(dttRegistro)
        'Conexión al Origen
        Try
            ' If the connection cannot be opened, its message is returned at once, before the
            ' trigger is touched.
            cnnOrigen = Aplicacion.AbrirConexion(sCadenaConexion)
        Catch ex As Exception
            Return ex.Message
        End Try

        Try
            With dttRegistro
                ' The same four key literals appear again in the UPDATE WHERE clause, so an update
                ' targets the row this query found. Salon has no DBNull check: a DBNull cell
                ' cannot be converted to String for Replace and throws. ValorNumericoSQL turns
                ' "1,5" into 1.5.
                dttMesas = Aplicacion.ExecuteSQL2DT(cnnOrigen, "SELECT * FROM Mesas WHERE Mesa=" & ValorNumericoSQL(.Rows(0)("Mesa")) & _
                                                                      " AND NumeroDeTienda=" & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & _
                                                                      " AND Caja=" & ValorNumericoSQL(.Rows(0)("Caja")) & _
                                                                      " AND Salon=N'" & Replace(.Rows(0)("Salon"), "'", "''") & "'")
                ' A Nothing result counts the same as zero rows, so the entry is treated as new
                ' and inserted.
                If dttMesas Is Nothing OrElse dttMesas.Rows.Count = 0 Then
                    bAlta = True
                End If
                Try
                    ' The empty Catch means a failed DISABLE does not stop the save; the statement
                    ' then runs with the trigger still active.
                    Aplicacion.ExecuteSQL(cnnOrigen, "ALTER TABLE [Mesas] DISABLE TRIGGER Mesas_DateTrig")
                Catch ex As Exception
                End Try
                ' On update only Nombre, Capacidad, Imagen, CodigodeCliente and Visible are set.
                ' The four key columns and FechaUltimaModificacion keep their stored values.
                If bAlta Then

                    ' The column list has ten names and the VALUES blocks must follow the same
                    ' order. Each block appends one value and a comma, and only
                    ' FechaUltimaModificacion, the last one, is followed by ")".
                    sSQL = "INSERT INTO Mesas (Mesa,NumeroDeTienda,Caja,Salon,Nombre,Capacidad,Imagen,CodigodeCliente,Visible,FechaUltimaModificacion)"
                    sSQL = sSQL & " VALUES ("
                    sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Mesa")) & "," & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & "," & ValorNumericoSQL(.Rows(0)("Caja")) & ",N'" & Replace(.Rows(0)("Salon"), "'", "''") & "',"
                    'Nombre
                    If .Rows(0)("Nombre") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("Nombre"), "'", "''") & "',"
                    End If
                    'Capacidad
                    If .Rows(0)("Capacidad") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Capacidad")) & ","
                    End If
                    'Imagen
                    If .Rows(0)("Imagen") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' The image goes in as the @Imagen parameter rather than as text. bImagen
                        ' tells the execution step below to attach that parameter.
                        sSQL = sSQL & "@Imagen,"
                        bImagen = True
                    End If
                    'CodigoDeCliente
                    If .Rows(0)("CodigodeCliente") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("CodigodeCliente")) & ","
                    End If
                    'Visible
                    If .Rows(0)("Visible") Is DBNull.Value Then
                        ' A DBNull Visible is stored as 1, so a missing flag leaves the entry
                        ' visible. Otherwise CBool decides: "False" gives 0 and True gives 1.
                        sSQL = sSQL & "1,"
                    Else
                        sSQL = sSQL & IIf(CBool(.Rows(0)("Visible")), 1, 0) & ","
                    End If
                    'FechaUltimaModificacion
                    If .Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                        sSQL = sSQL & "null"
                    Else
                        ' FechaSQL renders a DateTime as year-month-day, a literal T, then the
                        ' time with milliseconds. The value is written only on insert.
                        sSQL = sSQL & "'" & FechaSQL(.Rows(0)("FechaUltimaModificacion")) & "'"
                    End If
                    sSQL = sSQL & ")"
                Else
                    'Acciones a hacer al Modificar

                    sSQL = "UPDATE Mesas SET Nombre="
                    'Nombre
                    If .Rows(0)("Nombre") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("Nombre"), "'", "''") & "',"
                    End If
                    sSQL = sSQL & "Capacidad="
                    'Capacidad
                    If .Rows(0)("Capacidad") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Capacidad")) & ","
                    End If
                    'Imagen
                    If .Rows(0)("Imagen") Is DBNull.Value Then
                        sSQL = sSQL & "Imagen=null,"
                    Else
                        ' Sets bImagen exactly as the INSERT branch does, so both statements take
                        ' the same parameterised execution path.
                        sSQL = sSQL & "Imagen=@Imagen,"
                        bImagen = True
                    End If
                    sSQL = sSQL & "CodigodeCliente="
                    'CodigoDeCliente
                    If .Rows(0)("CodigodeCliente") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(.Rows(0)("CodigodeCliente")) & ","
                    End If
                    sSQL = sSQL & "Visible="
                    'Visible
                    If .Rows(0)("Visible") Is DBNull.Value Then
                        sSQL = sSQL & "1"
                    Else
                        ' Visible is the last SET item and has no trailing comma, so the WHERE
                        ' text that follows joins it directly.
                        sSQL = sSQL & IIf(CBool(.Rows(0)("Visible")), 1, 0)
                    End If
                    ' Built from the same literals as the lookup query above.
                    sSQL = sSQL & " WHERE Mesa=" & ValorNumericoSQL(.Rows(0)("Mesa")) & " AND NumeroDeTienda=" & ValorNumericoSQL(.Rows(0)("NumeroDeTienda")) & " AND Caja=" & ValorNumericoSQL(.Rows(0)("Caja")) & " AND Salon=N'" & _
                                Replace(.Rows(0)("Salon"), "'", "''") & "'"
                End If
            End With

            ' With an image, the statement is run through the overload that takes the connection
            ' string and the parameter, not the already open cnnOrigen. Trigger state belongs to
            ' the table, so the earlier DISABLE still applies to that statement.
            If bImagen Then
                Dim parImagen As New SqlParameter("@Imagen", SqlDbType.Image)
                ' The cell object is handed to the parameter as it is, typed as SqlDbType.Image.
                parImagen.Value = dttRegistro.Rows(0)("Imagen")
                Aplicacion.ExecuteSQL(sCadenaConexion, sSQL, parImagen)
            Else
                Aplicacion.ExecuteSQL(cnnOrigen, sSQL)
            End If
        Catch ex As Exception
            ' Only the exception message is returned, without the SQL text; AltaInventarioFisico
            ' appends its statement.
            sError = ex.Message
        Finally
            ' Runs after success or failure, including a failure in the lookup before DISABLE was
            ' reached. Any error from ENABLE is ignored, so it never replaces the save's own
            ' result.
            Try
                Aplicacion.ExecuteSQL(cnnOrigen, "ALTER TABLE [Mesas] ENABLE TRIGGER Mesas_DateTrig")
            Catch ex As Exception
            End Try
        End Try
        'Cerrar Conexión al Origen
        Aplicacion.CerrarConexion(cnnOrigen)

        Return sError

    End Function

    ''' <summary>
    ''' Inserts one InventarioFisico row from Rows(0). An existing lUnico, or an Articulo code not
    ''' found in Articulos, leads to no write and an empty result. There is no UPDATE path and no
    ''' trigger switching here.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaInventarioFisico(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        Dim sCadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sSQL As String = ""
        Dim cnnOrigen As SqlConnection = Nothing
        Dim bAlta As Boolean = False
        Dim sError As String = ""
        Dim dttArticulos, dttInventarioFisico As DataTable
        Dim bImagen As Boolean = False


        If Not oCredenciales.ComprobarCredenciales(sCadenaConexion) Then
            Return ""
        End If

        AdjustDSTimeZone(dttRegistro)
        'Conexión al Origen
        Try
            cnnOrigen = Aplicacion.AbrirConexion(sCadenaConexion)
        Catch ex As Exception
            Return ex.Message
        End Try

        Try
            With dttRegistro
                ' lUnico is compared as quoted text without the N prefix. The INSERT stores it the
                ' same way, so repeating a call with the same lUnico finds the stored row and
                ' writes nothing.
                dttInventarioFisico = Aplicacion.ExecuteSQL2DT(cnnOrigen, "SELECT * FROM InventarioFisico WHERE lUnico='" & Replace(.Rows(0)("lUnico").ToString, "'", "''") & "'")
                If dttInventarioFisico Is Nothing OrElse dttInventarioFisico.Rows.Count = 0 Then
                    bAlta = True
                End If

                If bAlta Then
                    ' Runs only for a new lUnico. Articulo is read through Replace, so a DBNull
                    ' Articulo throws here before the INSERT is built.
                    dttArticulos = Aplicacion.ExecuteSQL2DT(cnnOrigen, "SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("Articulo"), "'", "''") & "'")
                    ' The empty Then branch leaves sSQL empty and runs no statement, so an unknown
                    ' article returns "".
                    If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                    Else
                        ' The INSERT has 21 columns, and the VALUES blocks below follow them in
                        ' the same order.
                        sSQL = "INSERT INTO InventarioFisico (IdInventario,Incorporado,Fecha,Almacen,Referencia,Articulo,Cantidad,EsRotativo,"
                        sSQL = sSQL & "Modelo,Eliminado,Familia,SubFamilia,Fabricante,Marca,Temporada,EsRemoto,VgeComunicacion,lUnico,Filtro,Componentes,FechaUltimaModificacion)"
                        ' The next line writes the first four values with no DBNull checks:
                        ' IdInventario as N'...' text, Incorporado always 0, Fecha through
                        ' FechaSQL and Almacen through ValorNumericoSQL. That helper throws on a
                        ' DBNull Almacen.
                        sSQL = sSQL & " VALUES ("

                        'Concatenamos del dttDocumentos
                        sSQL = sSQL & "N'" & Replace(.Rows(0)("IdInventario").ToString, "'", "''") & "',0,'" & FechaSQL(.Rows(0)("Fecha")) & "'," & ValorNumericoSQL(.Rows(0)("Almacen")) & ","
                        'Referencia
                        If .Rows(0)("Referencia") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Referencia"), "'", "''") & "',"
                        End If
                        'Articulo
                        If .Rows(0)("Articulo") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Articulo"), "'", "''") & "',"
                        End If
                        'Cantidad
                        If .Rows(0)("Cantidad") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & ValorNumericoSQL(.Rows(0)("Cantidad")) & ","
                        End If
                        'EsRotativo
                        If .Rows(0)("EsRotativo") Is DBNull.Value Then
                            ' EsRotativo, Eliminado, EsRemoto and VgeComunicacion all store 1 when
                            ' the cell is DBNull, not 0.
                            sSQL = sSQL & "1,"
                        Else
                            sSQL = sSQL & IIf(CBool(.Rows(0)("EsRotativo")), 1, 0) & ","
                        End If
                        'Modelo
                        If .Rows(0)("Modelo") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Modelo"), "'", "''") & "',"
                        End If
                        'Eliminado
                        If .Rows(0)("Eliminado") Is DBNull.Value Then
                            sSQL = sSQL & "1,"
                        Else
                            sSQL = sSQL & IIf(CBool(.Rows(0)("Eliminado")), 1, 0) & ","
                        End If
                        'Familia
                        If .Rows(0)("Familia") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Familia"), "'", "''") & "',"
                        End If
                        'SubFamilia
                        If .Rows(0)("SubFamilia") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("SubFamilia"), "'", "''") & "',"
                        End If
                        'Fabricante
                        If .Rows(0)("Fabricante") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Fabricante"), "'", "''") & "',"
                        End If
                        'Marca
                        If .Rows(0)("Marca") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Marca"), "'", "''") & "',"
                        End If
                        'Temporada
                        If .Rows(0)("Temporada") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Temporada"), "'", "''") & "',"
                        End If
                        'EsRemoto
                        If .Rows(0)("EsRemoto") Is DBNull.Value Then
                            sSQL = sSQL & "1,"
                        Else
                            sSQL = sSQL & IIf(CBool(.Rows(0)("EsRemoto")), 1, 0) & ","
                        End If
                        'VgeComunicacion
                        If .Rows(0)("VgeComunicacion") Is DBNull.Value Then
                            sSQL = sSQL & "1,"
                        Else
                            sSQL = sSQL & IIf(CBool(.Rows(0)("VgeComunicacion")), 1, 0) & ","
                        End If
                        'lUnico
                        If .Rows(0)("lUnico") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            ' Uses the same quoted, non-N form as the lookup, so later lookups
                            ' match this row.
                            sSQL = sSQL & "'" & Replace(.Rows(0)("lUnico").ToString, "'", "''") & "',"
                        End If
                        'Filtro
                        If .Rows(0)("Filtro") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Filtro"), "'", "''") & "',"
                        End If
                        'Componentes
                        If .Rows(0)("Componentes") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0)("Componentes"), "'", "''") & "',"
                        End If
                        'FechaUltimaModificacion
                        If .Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                            sSQL = sSQL & "null"
                        Else
                            sSQL = sSQL & "'" & FechaSQL(.Rows(0)("FechaUltimaModificacion")) & "'"
                        End If
                        sSQL = sSQL & ")"
                        ' Executed only inside the Else, that is, only when the article exists.
                        Aplicacion.ExecuteSQL(cnnOrigen, sSQL)
                    End If
                End If
            End With
        Catch ex As Exception
            ' The message carries whatever SQL had been built so far. sSQL is still "" until the
            ' INSERT is begun, so a failure in either lookup ends with " sSQL: " and nothing after
            ' it.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
        'Cerrar Conexión al Origen
        Aplicacion.CerrarConexion(cnnOrigen)

        Return sError

    End Function

    ''' <summary>
    ''' A String has its commas turned into dots and is parsed as Decimal under the invariant
    ''' culture, with NumberStyles.Float. "12,5" becomes "12.5" and then 12.5, while "1.234,5"
    ''' becomes "1.234.5" and throws FormatException. Any other type goes through Convert.ToDecimal,
    ''' so True gives 1 and DBNull throws InvalidCastException. The output always uses a dot and
    ''' keeps the Decimal's scale: 2.50D gives "2.50", and "1E3" gives "1000".
    ''' </summary>
    Private Shared Function ValorNumericoSQL(ByVal valor As Object) As String
        Dim dValor As Decimal
        If TypeOf valor Is String Then
            dValor = Decimal.Parse(Replace(CStr(valor), ",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
        Else
            dValor = Convert.ToDecimal(valor)
        End If
        Return dValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A DateTime becomes year-month-day, a literal T and the time to milliseconds, with no quotes;
    ''' callers add them. Any other value is returned as its ToString text with each ' doubled, so
    ''' text that is already formatted passes through unchanged.
    ''' </summary>
    Private Shared Function FechaSQL(ByVal valor As Object) As String
        If TypeOf valor Is DateTime Then
            Return CDate(valor).ToString("yyyy-MM-ddTHH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return Replace(valor.ToString, "'", "''")
    End Function

#End Region

End Class
