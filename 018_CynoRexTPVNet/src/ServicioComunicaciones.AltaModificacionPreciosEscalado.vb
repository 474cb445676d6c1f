' Writes rows received by the communications service into local tables by building INSERT or
' UPDATE text through string concatenation and running it with VGSQL.ExecuteSQL. Each routine
' takes a bAlta flag that picks insert or update, and all but the first only act when it is true.
' Failures are not rethrown: the Catch puts the exception message into the ByRef sError, which is
' only ever assigned on failure, so the caller must check it after each call. Option Strict Off
' lets the Object parameters feed Replace, IIf, CDate and If through implicit late-bound
' conversion.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.PointOfService
Imports System.Management
Imports Microsoft.Win32
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports prjPLTPVNet.prjGlobal
Imports System.Web

Partial Public Class ServicioComunicaciones



    ''' <summary>
    ''' Takes every column of ClientesPreciosEscalado as an Object, where DBNull.Value means SQL
    ''' null. With bAlta true it inserts one row with all 24 columns; otherwise it overwrites all 24
    ''' columns of the rows whose IdPromo matches. Numeric columns go unquoted through NumeroSQL,
    ''' text columns become N'...' literals, dates go through CONVERT, and the two flag columns
    ''' become 0 or 1.
    ''' </summary>
    Private Shared Sub AltaModificacionClientesPreciosEscalado(ByVal bAlta As Object, ByVal CodigoDeCliente As Object, ByVal TipoPromocion As Object, ByVal FechaInicio As Object, ByVal FechaFin As Object, ByVal Activa As Object, ByVal Modelo As Object, ByVal CodigoDeArticulo As Object, ByVal Familia As Object, ByVal Subfamilia As Object, ByVal Fabricante As Object, ByVal Marca As Object, ByVal Temporada As Object, ByVal DesdeCantidad As Object, ByVal DesdeImporteVenta As Object, ByVal CodigoDeArticuloRegalo As Object, ByVal CantidadRegalo As Object, ByVal PrecioNeto As Object, ByVal IvaIncluidoEnPrecioNeto As Object, ByVal PorDto As Object, ByVal DtoLinealPrecio As Object, ByVal Tienda As Object, ByVal TipoDeCliente As Object, ByVal Id As Object, ByVal IdPromo As Object, ByRef sError As String)

        Try

            ' bAlta is converted to Boolean here, so True gives the INSERT branch and False gives
            ' the UPDATE branch. A value that cannot convert raises inside the Try and only sets
            ' sError.
            If bAlta Then

                ' The column list fixes the order of the 24 values appended below. Any column
                ' added or moved here must be added or moved in the value sequence at the same
                ' position, or values land in the wrong columns.
                Dim strSQL As String = "INSERT INTO ClientesPreciosEscalado (CodigoDeCliente,TipoPromocion,FechaInicio,FechaFin,Activa,Modelo,CodigoDeArticulo,Familia,Subfamilia,"
                strSQL += "Fabricante,Marca,Temporada,  DesdeCantidad,"
                strSQL += "DesdeImporteVenta,CodigoDeArticuloRegalo,CantidadRegalo,PrecioNeto,IvaIncluidoEnPrecioNeto,PorDto,DtoLinealPrecio,Tienda,"
                strSQL += "TipoDeCliente,Id,IdPromo)"
                strSQL += " VALUES("
                ' Only DBNull.Value is tested, so a Nothing argument is not turned into null and
                ' goes down the Else branch instead.
                If CodigoDeCliente Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(CodigoDeCliente) & ",")
                End If
                If TipoPromocion Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    ' Doubling single quotes keeps the literal closed; for example O'Neil becomes
                    ' N'O''Neil'. The N prefix makes it a Unicode string literal.
                    strSQL += "N'" & Replace(TipoPromocion, "'", "''") & "',"
                End If
                If FechaInicio Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    ' The value is made a string for Replace, parsed back by CDate using the
                    ' current culture, then printed day-first with the invariant culture so the
                    ' separators are always / and :. For example, 5 March 2024 14:30 becomes
                    ' '05/03/2024 14:30:00', which CONVERT style 103 reads as day/month/year. An
                    ' unparseable date throws before anything runs and only sets sError.
                    strSQL += "CONVERT(Datetime,'" & CDate(Replace(FechaInicio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaFin Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "CONVERT(Datetime,'" & CDate(Replace(FechaFin, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                ' A null Activa is stored as 0 rather than null. Otherwise IIf converts the value
                ' to Boolean, so True is written as 1 and False as 0.
                If Activa Is DBNull.Value Then
                    strSQL += "0,"
                Else
                    strSQL += (IIf(Activa, 1, 0) & ",")
                End If
                If Modelo Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If CodigoDeArticulo Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(Familia, "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(Subfamilia, "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(Fabricante, "'", "''") & "',"
                End If
                If Marca Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(Marca, "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(Temporada, "'", "''") & "',"
                End If
                If DesdeCantidad Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(DesdeCantidad) & ",")
                End If
                If DesdeImporteVenta Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(DesdeImporteVenta) & ",")
                End If
                If CodigoDeArticuloRegalo Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(CodigoDeArticuloRegalo, "'", "''") & "',"
                End If
                If CantidadRegalo Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(CantidadRegalo) & ",")
                End If
                If PrecioNeto Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(PrecioNeto) & ",")
                End If
                ' Same as Activa: a missing flag is written as 0, never null.
                If IvaIncluidoEnPrecioNeto Is DBNull.Value Then
                    strSQL += "0,"
                Else
                    strSQL += (IIf(IvaIncluidoEnPrecioNeto, 1, 0) & ",")
                End If
                If PorDto Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(PorDto) & ",")
                End If
                If DtoLinealPrecio Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(DtoLinealPrecio) & ",")
                End If
                If Tienda Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(Tienda) & ",")
                End If
                If TipoDeCliente Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(TipoDeCliente, "'", "''") & "',"
                End If
                ' Id is written as a number through NumeroSQL, while IdPromo below is text and is
                ' the key the UPDATE branch matches on.
                If Id Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += (NumeroSQL(Id) & ",")
                End If
                ' As the last value, IdPromo closes the VALUES parenthesis instead of adding a
                ' comma. A new trailing column must move this ")" to the new last value.
                If IdPromo Is DBNull.Value Then
                    strSQL += "null)"
                Else
                    strSQL += "N'" & Replace(IdPromo, "'", "''") & "')"
                End If

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            Else

                ' The UPDATE assigns every column, IdPromo included, so a DBNull argument clears
                ' an existing value instead of leaving it unchanged. The null and flag handling
                ' mirrors the INSERT branch column by column.
                Dim strSQL As String = "UPDATE  ClientesPreciosEscalado SET "
                If CodigoDeCliente Is DBNull.Value Then
                    strSQL += "CodigoDeCliente=null,"
                Else
                    strSQL += ("CodigoDeCliente=" & NumeroSQL(CodigoDeCliente) & ",")
                End If
                If TipoPromocion Is DBNull.Value Then
                    strSQL += "TipoPromocion=null,"
                Else
                    strSQL += "TipoPromocion=N'" & Replace(TipoPromocion, "'", "''") & "',"
                End If
                If FechaInicio Is DBNull.Value Then
                    strSQL += "FechaInicio=null,"
                Else
                    strSQL += "FechaInicio=CONVERT(Datetime,'" & CDate(Replace(FechaInicio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaFin Is DBNull.Value Then
                    strSQL += "FechaFin=null,"
                Else
                    strSQL += "FechaFin=CONVERT(Datetime,'" & CDate(Replace(FechaFin, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                ' As in the insert, a null Activa is written as 0.
                If Activa Is DBNull.Value Then
                    strSQL += "Activa=0,"
                Else
                    strSQL += ("Activa=" & IIf(Activa, 1, 0) & ",")
                End If
                If Modelo Is DBNull.Value Then
                    strSQL += "Modelo=null,"
                Else
                    strSQL += "Modelo=N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If CodigoDeArticulo Is DBNull.Value Then
                    strSQL += "CodigoDeArticulo=null,"
                Else
                    strSQL += "CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                If Familia Is DBNull.Value Then
                    strSQL += "Familia=null,"
                Else
                    strSQL += "Familia=N'" & Replace(Familia, "'", "''") & "',"
                End If
                If Subfamilia Is DBNull.Value Then
                    strSQL += "Subfamilia=null,"
                Else
                    strSQL += "Subfamilia=N'" & Replace(Subfamilia, "'", "''") & "',"
                End If
                If Fabricante Is DBNull.Value Then
                    strSQL += "Fabricante=null,"
                Else
                    strSQL += "Fabricante=N'" & Replace(Fabricante, "'", "''") & "',"
                End If
                If Marca Is DBNull.Value Then
                    strSQL += "Marca=null,"
                Else
                    strSQL += "Marca=N'" & Replace(Marca, "'", "''") & "',"
                End If
                If Temporada Is DBNull.Value Then
                    strSQL += "Temporada=null,"
                Else
                    strSQL += "Temporada=N'" & Replace(Temporada, "'", "''") & "',"
                End If
                If DesdeCantidad Is DBNull.Value Then
                    strSQL += "DesdeCantidad=null,"
                Else
                    strSQL += ("DesdeCantidad=" & NumeroSQL(DesdeCantidad) & ",")
                End If
                If DesdeImporteVenta Is DBNull.Value Then
                    strSQL += "DesdeImporteVenta=null,"
                Else
                    strSQL += ("DesdeImporteVenta=" & NumeroSQL(DesdeImporteVenta) & ",")
                End If
                If CodigoDeArticuloRegalo Is DBNull.Value Then
                    strSQL += "CodigoDeArticuloRegalo=null,"
                Else
                    strSQL += "CodigoDeArticuloRegalo=N'" & Replace(CodigoDeArticuloRegalo, "'", "''") & "',"
                End If
                If CantidadRegalo Is DBNull.Value Then
                    strSQL += "CantidadRegalo=null,"
                Else
                    strSQL += ("CantidadRegalo=" & NumeroSQL(CantidadRegalo) & ",")
                End If
                If PrecioNeto Is DBNull.Value Then
                    strSQL += "PrecioNeto=null,"
                Else
                    strSQL += ("PrecioNeto=" & NumeroSQL(PrecioNeto) & ",")
                End If
                If IvaIncluidoEnPrecioNeto Is DBNull.Value Then
                    ' As in the insert, a missing IvaIncluidoEnPrecioNeto is written as 0.
                    strSQL += "IvaIncluidoEnPrecioNeto=0,"
                Else
                    strSQL += ("IvaIncluidoEnPrecioNeto=" & IIf(IvaIncluidoEnPrecioNeto, 1, 0) & ",")
                End If
                If PorDto Is DBNull.Value Then
                    strSQL += "PorDto=null,"
                Else
                    strSQL += ("PorDto=" & NumeroSQL(PorDto) & ",")
                End If
                If DtoLinealPrecio Is DBNull.Value Then
                    strSQL += "DtoLinealPrecio=null,"
                Else
                    strSQL += ("DtoLinealPrecio=" & NumeroSQL(DtoLinealPrecio) & ",")
                End If
                If Tienda Is DBNull.Value Then
                    strSQL += "Tienda=null,"
                Else
                    strSQL += ("Tienda=" & NumeroSQL(Tienda) & ",")
                End If
                If TipoDeCliente Is DBNull.Value Then
                    strSQL += "TipoDeCliente=null,"
                Else
                    strSQL += "TipoDeCliente=N'" & Replace(TipoDeCliente, "'", "''") & "',"
                End If
                If Id Is DBNull.Value Then
                    strSQL += "Id=null,"
                Else
                    ' Id is overwritten like any other column; it plays no part in choosing the
                    ' row.
                    strSQL += ("Id=" & NumeroSQL(Id) & ",")
                End If
                ' The final SET clause has no trailing comma because the WHERE clause follows
                ' immediately.
                If IdPromo Is DBNull.Value Then
                    strSQL += "IdPromo=null"
                Else
                    strSQL += "IdPromo=N'" & Replace(IdPromo, "'", "''") & "'"
                End If
                ' Concatenating with "" turns a DBNull IdPromo into an empty string. In that case
                ' the filter compares against N'', which matches only rows holding an empty
                ' IdPromo and never rows where it is null. Every row sharing the IdPromo is
                ' updated, and no row is created when none matches.
                strSQL += " WHERE IdPromo=N'" & Replace(IdPromo & "", "'", "''") & "'"

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            ' Only the message is kept. An exception raised while building the text, such as from
            ' CDate or a Boolean conversion, means no statement was sent at all.
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one Codi/Alternativo pair into ArticulosAlternativos when bAlta is true; with false
    ''' it does nothing and leaves sError untouched. Appending "" turns DBNull or Nothing into an
    ''' empty string before the quotes are doubled, so a missing value is stored as '' rather than
    ''' null. The literals have no N prefix, unlike the other tables here.
    ''' </summary>
    Private Shared Sub AltaModificacionArticulosAlternativos(ByVal bAlta As Object, ByVal Codi As Object, ByVal Alternativo As Object, ByRef sError As String)

        Try

            If bAlta Then

                Dim strSQL As String = "INSERT INTO ArticulosAlternativos (Codi,Alternativo) VALUES ('" & Replace(Codi & "", "'", "''") & "','" & Replace(Alternativo & "", "'", "''") & "')"

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Same insert-only pattern as the alternatives routine, writing a Codi/Complementario pair
    ''' into ArticulosComplementarios. A missing value is stored as an empty string, and bAlta false
    ''' is a no-op.
    ''' </summary>
    Private Shared Sub AltaModificacionArticulosComplementarios(ByVal bAlta As Object, ByVal Codi As Object, ByVal Complementario As Object, ByRef sError As String)

        Try

            If bAlta Then

                Dim strSQL As String = "INSERT INTO ArticulosComplementarios (Codi,Complementario) VALUES ('" & Replace(Codi & "", "'", "''") & "','" & Replace(Complementario & "", "'", "''") & "')"

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Same insert-only pair insert, aimed at ArticulosModeloAlternativos, with empty strings for
    ''' missing values.
    ''' </summary>
    Private Shared Sub AltaModificacionArticulosModeloAlternativos(ByVal bAlta As Object, ByVal Codi As Object, ByVal Alternativo As Object, ByRef sError As String)

        Try

            If bAlta Then

                Dim strSQL As String = "INSERT INTO ArticulosModeloAlternativos (Codi,Alternativo) VALUES ('" & Replace(Codi & "", "'", "''") & "','" & Replace(Alternativo & "", "'", "''") & "')"

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Same insert-only pair insert, aimed at ArticulosModeloComplementarios.
    ''' </summary>
    Private Shared Sub AltaModificacionArticulosModeloComplementarios(ByVal bAlta As Object, ByVal Codi As Object, ByVal Complementario As Object, ByRef sError As String)

        Try

            If bAlta Then

                Dim strSQL As String = "INSERT INTO ArticulosModeloComplementarios (Codi,Complementario) VALUES ('" & Replace(Codi & "", "'", "''") & "','" & Replace(Complementario & "", "'", "''") & "')"

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one colour into Colores only when bAlta is true. Unlike the routines above, the
    ''' values go to Replace without appending "", so a DBNull argument fails the String conversion.
    ''' That raises an exception whose message lands in sError, and no row is inserted.
    ''' </summary>
    Private Shared Sub AltaModificacionColores(ByVal bAlta As Object, ByVal IdColor As Object, ByVal Descripcion As Object, ByRef sError As String)

        Try

            If bAlta Then

                Dim strSQL As String = "INSERT INTO Colores (IdColor,Descripcion) VALUES ('" & Replace(IdColor, "'", "''") & "','" & Replace(Descripcion, "'", "''") & "')"

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one ColoresDesglose row when bAlta is true, using the same DBNull-to-null handling
    ''' as ClientesPreciosEscalado. The two identifiers are N'...' text and Orden is a number
    ''' through NumeroSQL.
    ''' </summary>
    Private Shared Sub AltaModificacionColoresDesglose(ByVal bAlta As Object, ByVal IdMatriz As Object, ByVal IdColor As Object, ByVal Orden As Object, ByRef sError As String)

        Try

            If bAlta Then

                Dim strSQL As String = "INSERT INTO ColoresDesglose (IdMatriz,IdColor,Orden) VALUES ("
                If IdMatriz Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(IdMatriz, "'", "''") & "',"
                End If
                If IdColor Is DBNull.Value Then
                    strSQL += "null,"
                Else
                    strSQL += "N'" & Replace(IdColor, "'", "''") & "',"
                End If
                If Orden Is DBNull.Value Then
                    ' Orden is the last value, so both of its branches close the VALUES
                    ' parenthesis.
                    strSQL += "null)"
                Else
                    strSQL += (NumeroSQL(Orden) & ")")
                End If

                'lanzamos la sentencia sql
                VGSQL.ExecuteSQL(strSQL, False, True)

            End If

        Catch ex As Exception
            sError = ex.Message
        End Try

    End Sub

End Class
