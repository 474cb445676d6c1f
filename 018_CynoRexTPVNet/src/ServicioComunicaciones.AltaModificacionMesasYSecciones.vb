' Inserts or updates a table row (Mesas) or a section layout row (Secciones), chosen by the bAlta
' flag. Text values are embedded as literals with single quotes doubled. Numeric values go through
' TextoNumericoSql, which rejects anything an invariant-culture decimal parse refuses. An image,
' when present, travels as the @Imagen parameter, built for SQL Server or SQL Server CE according
' to Aplicacion.blnSQLCompac. Mesas rows are matched on Mesa, NumeroDeTienda, Caja and Salon, and
' Secciones rows on SeccionId alone. Any exception is reported through the ByRef sError string
' rather than rethrown.
Imports VB = Microsoft.VisualBasic
Imports CynoRex.Controles.VGFunciones
Imports DevExpress
Imports DevExpress.XtraEditors

Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.SqlServerCe


Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Runs the insert or update first and then a second statement that stamps
    ''' FechaUltimaModificacion on the same key. If the second statement fails, the first has
    ''' already run, so the row keeps its data without the new date. Optional fields given as DBNull
    ''' become SQL null, except Visible, which defaults to 1.
    ''' </summary>
    Public Shared Sub AltaModificacionMesas(ByVal bAlta As Object, ByVal sMesa As Object, ByVal iTienda As Object, ByVal iCaja As Object, ByVal sSalon As Object, ByVal Nombre As Object, ByVal Capacidad As Object, ByVal Imagen As Object, ByVal CodigodeCliente As Object, ByVal Visible As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)

        Dim bImagen As Boolean
        Dim sSql, p1
        Try

            ' Set whenever the statement references @Imagen, so the execution step below knows it
            ' must supply that parameter.
            bImagen = False
            If bAlta = True Then

                sSql = "INSERT INTO Mesas (Mesa,NumeroDeTienda,Caja,Salon,Nombre,Capacidad,Imagen,CodigodeCliente,Visible)"
                sSql = sSql & " VALUES ("
                ' Concatenating with "" turns a Nothing key into empty text before escaping, so
                ' O'Neil becomes 'O''Neil'. Mesa gets the N prefix for a Unicode literal and Salon
                ' does not.
                sSql = sSql & "N'" & Replace(sMesa & "", "'", "''") & "'," & TextoNumericoSql(iTienda) & "," & TextoNumericoSql(iCaja) & ",'" & Replace(sSalon & "", "'", "''") & "',"
                If Nombre Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Capacidad Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' Commas are swapped for dots before validation, so "4,5" becomes "4.5" and
                    ' passes the invariant-culture parse, while "1.234,5" becomes "1.234.5" and
                    ' throws.
                    sSql = sSql & TextoNumericoSql(Replace(Capacidad, ",", ".")) & ","
                End If

                If Imagen Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "@Imagen,"
                    bImagen = True
                End If
                If CodigodeCliente Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & TextoNumericoSql(Replace(CodigodeCliente, ",", ".")) & ","
                End If
                If Visible Is DBNull.Value Then
                    sSql = sSql & "1"
                Else
                    ' IIf converts Visible to Boolean, so True, "True" or a non-zero number all
                    ' write 1.
                    sSql = sSql & IIf(Visible, 1, 0)
                End If
                sSql = sSql & ")"

            Else  ' Modificacion

                sSql = "UPDATE Mesas SET Nombre="
                If Nombre Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                sSql = sSql & "Capacidad="
                If Capacidad Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & TextoNumericoSql(Replace(Capacidad, ",", ".")) & ","
                End If

                If Imagen Is DBNull.Value Then
                    sSql = sSql & "Imagen=null,"
                Else
                    sSql = sSql & "Imagen=@Imagen,"
                    bImagen = True
                End If
                sSql = sSql & "CodigodeCliente="
                If CodigodeCliente Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & TextoNumericoSql(Replace(CodigodeCliente, ",", ".")) & ","
                End If
                sSql = sSql & "Visible="
                If Visible Is DBNull.Value Then
                    sSql = sSql & "1"
                Else
                    sSql = sSql & IIf(Visible, 1, 0)
                End If

                ' The key values are escaped exactly as in the insert, so an update addresses the
                ' row an insert with the same arguments would create.
                sSql = sSql & " WHERE Mesa='" & Replace(sMesa & "", "'", "''") & "' AND NumeroDeTienda=" & TextoNumericoSql(iTienda) & " AND Caja=" & TextoNumericoSql(iCaja) & " AND Salon='" & Replace(sSalon & "", "'", "''") & "'"

            End If
            ' The parameter overload of ExecuteSQL is used only when @Imagen appears in the text.
            ' Otherwise the (sSql, False, True) overload runs.
            If bImagen = True Then

                If Aplicacion.blnSQLCompac = False Then
                    p1 = New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                Else
                    ' SqlDbType.Image is used for both providers, and the byte content is passed
                    ' as Imagen without conversion.
                    p1 = New SqlCeParameter("@Imagen", SqlDbType.Image)

                End If

                p1.Value = Imagen
                VGSQL.ExecuteSQL(sSql, p1)
            Else
                VGSQL.ExecuteSQL(sSql, False, True)

            End If

            ' Formatting with the invariant culture and reading back with CONVERT style 103
            ' (dd/mm/yyyy) keeps day before month whatever the server language. Day 5 of month 3
            ' is written 05/03, never 03/05. A value CDate cannot convert throws and ends in
            ' sError.
            sSql = "UPDATE Mesas SET FechaUltimaModificacion=" & "CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"

            ' This runs after both branches, so a freshly inserted Mesas row receives its date
            ' only here.
            sSql = sSql & " WHERE Mesa='" & Replace(sMesa & "", "'", "''") & "' AND NumeroDeTienda=" & TextoNumericoSql(iTienda) & " AND Caja=" & TextoNumericoSql(iCaja) & " AND Salon='" & Replace(sSalon & "", "'", "''") & "'"

            VGSQL.ExecuteSQL(sSql, False, True)

        Catch ex As Exception
            ' sError is assigned only in this handler, so on success it keeps whatever value the
            ' caller passed in.
            sError = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for Secciones, keyed by SeccionId, with the date written inside the main
    ''' statement. The update substitutes 1, 1 and 100 when Filas, Columnas or SizeBtn is DBNull.
    ''' The insert has no such defaults and passes these values straight to TextoNumericoSql.
    ''' </summary>
    Public Shared Sub AltaModificacionSecciones(ByVal bAlta As Object, ByVal SeccionId As Object, ByVal Filas As Object, ByVal Columnas As Object, ByVal SizeBtn As Object, ByVal ImagenFondoSalon As Object, ByVal CodigoDeCliente As Object, ByVal Fuente As Object, ByVal VerSoloImagen As Object, ByVal ColoresMesas As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)

        Dim bImagen As Boolean
        Dim sSql, p1
        Try

            bImagen = False
            If bAlta = True Then

                sSql = "INSERT INTO Secciones (SeccionId,Filas,Columnas,SizeBtn,ImagenFondoSalon,CodigoDeCliente,Fuente,VerSoloImagen,ColoresMesas,FechaUltimaModificacion)"
                sSql = sSql & " VALUES ("
                sSql = sSql & "N'" & Replace(SeccionId & "", "'", "''") & "'," & TextoNumericoSql(Filas) & "," & TextoNumericoSql(Columnas) & "," & TextoNumericoSql(SizeBtn) & ","
                If ImagenFondoSalon Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "@Imagen,"
                    bImagen = True
                End If
                If CodigoDeCliente Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & TextoNumericoSql(Replace(CodigoDeCliente, ",", ".")) & ","

                End If
                If Fuente Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(Fuente, "'", "''") & "',"

                End If
                If VerSoloImagen Is DBNull.Value Then
                    ' VerSoloImagen defaults to 1 when DBNull, in both the insert and the update.
                    sSql = sSql & "1,"

                Else
                    sSql = sSql & IIf(VerSoloImagen, 1, 0) & ","

                End If
                If ColoresMesas Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(ColoresMesas, "'", "''") & "',"

                End If

                ' Unlike Mesas, the date is part of the same INSERT, so a failure leaves no
                ' partial row from a second step.
                sSql = sSql & "CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"

                sSql = sSql & ")"

            Else  ' Modificacion

                sSql = "UPDATE Secciones SET Filas="
                If Filas Is DBNull.Value Then
                    sSql = sSql & "1,"
                Else
                    sSql = sSql & TextoNumericoSql(Filas) & ","
                End If
                sSql = sSql & "Columnas="
                If Columnas Is DBNull.Value Then
                    sSql = sSql & "1,"
                Else
                    sSql = sSql & TextoNumericoSql(Columnas) & ","
                End If

                sSql = sSql & "SizeBtn="
                If SizeBtn Is DBNull.Value Then
                    sSql = sSql & "100,"
                Else
                    sSql = sSql & TextoNumericoSql(SizeBtn) & ","
                End If
                If ImagenFondoSalon Is DBNull.Value Then
                    sSql = sSql & "ImagenFondoSalon=null,"
                Else
                    sSql = sSql & "ImagenFondoSalon=@Imagen,"
                    bImagen = True
                End If
                sSql = sSql & "CodigoDeCliente="
                If CodigoDeCliente Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & TextoNumericoSql(Replace(CodigoDeCliente, ",", ".")) & ","

                End If
                sSql = sSql & "Fuente="
                If Fuente Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(Fuente, "'", "''") & "',"
                End If
                sSql = sSql & "VerSoloImagen="
                If VerSoloImagen Is DBNull.Value Then
                    sSql = sSql & "1,"

                Else
                    sSql = sSql & IIf(VerSoloImagen, 1, 0) & ","

                End If
                sSql = sSql & "ColoresMesas="
                If ColoresMesas Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(ColoresMesas, "'", "''") & "',"

                End If
                sSql = sSql & "FechaUltimaModificacion=" & "CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"

                sSql = sSql & " WHERE SeccionId=N'" & Replace(SeccionId & "", "'", "''") & "'"

            End If

            If bImagen = True Then
                If Aplicacion.blnSQLCompac = False Then
                    p1 = New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)

                Else
                    p1 = New SqlCeParameter("@Imagen", SqlDbType.Image)

                End If
                ' The parameter carries ImagenFondoSalon, the only image this method writes.
                p1.Value = ImagenFondoSalon
                VGSQL.ExecuteSQL(sSql, p1)
            Else
                VGSQL.ExecuteSQL(sSql, False, True)

            End If


        Catch ex As Exception
            sError = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' Validates only and returns the original text, not the parsed decimal. NumberStyles.Float
    ''' accepts surrounding spaces, a sign, a decimal point and an exponent, so " 12 " and "1e3"
    ''' pass unchanged into the SQL. Thousands separators and commas are rejected. Nothing or empty
    ''' text fails the parse and raises FormatException, which the callers turn into sError.
    ''' </summary>
    Private Shared Function TextoNumericoSql(ByVal valor As Object) As String
        Dim sValor As String = valor & ""
        Dim dValor As Decimal
        If Not Decimal.TryParse(sValor, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException("Valor numérico no válido: " & sValor)
        End If
        Return sValor
    End Function


End Class
