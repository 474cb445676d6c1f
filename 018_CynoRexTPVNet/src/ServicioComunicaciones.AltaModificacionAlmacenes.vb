' Writes warehouse master data to the database: movement types, warehouses, zones and delivery
' types each have a routine that builds one INSERT or UPDATE statement as text and runs it through
' VGSQL.ExecuteSQL. Every routine follows the same path: bAlta chooses insert or update, each
' field turns DBNull.Value into SQL null (or 0 for flag columns), and text is wrapped as an N'...'
' literal with its single quotes doubled. Exceptions do not reach the caller; their message is
' written to the ByRef sError, which is left unchanged on success. Warehouse codes pass through
' LiteralNumericoCodigoAlmacen so they are written unquoted as numbers.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Net.Mail

Imports CynoRex.Win.Utilidades

Partial Public Class ServicioComunicaciones


#Region "Alta Modificaciones"

    ''' <summary>
    ''' Builds and runs one statement for TiposMovimientoAlmacen, keyed by TipoDeMovimiento. bAlta
    ''' is an Object, so the If converts it to Boolean; a value that cannot convert raises
    ''' InvalidCastException, which the Catch reports through sError like any database error.
    ''' </summary>
    Private Shared Sub AltaModificacionTiposMovimientoAlmacen(ByVal bAlta As Object, ByVal TipoDeMovimiento As Object, ByVal Descripcion As Object, ByVal EntradaOSalida As Object, ByVal Modificable As Object, ByVal DocumentoImpreso As Object, ByVal TraspasoEntreAlmacenes As Object, ByRef sError As String)

        'TIPOSMOVIMIENTOALMACEN
        '----------------------
        Try


            Dim sSQL As String
            If bAlta Then
                'Alta

                sSQL = "INSERT INTO TiposMovimientoAlmacen (TipoDeMovimiento,Descripcion,EntradaOSalida,Modificable,DocumentoImpreso,TraspasoEntreAlmacenes) "
                ' The value list must keep the order of the column list above. Each field except
                ' the last ends with a comma and the last one closes the parenthesis, so a new
                ' column added after TraspasoEntreAlmacenes must also take over the closing
                ' parenthesis.
                sSQL &= " VALUES ("

                'CAMPO TipoDeMovimiento
                If TipoDeMovimiento Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Doubling single quotes keeps a value such as O'Neil inside the literal,
                    ' which becomes N'O''Neil'. The N prefix marks the literal as Unicode text.
                    sSQL &= "N'" & Replace(TipoDeMovimiento, "'", "''") & "',"
                End If

                'CAMPO Descripcion
                If Descripcion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "',"
                End If

                'CAMPO EntradaOSalida
                If EntradaOSalida Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(EntradaOSalida, "'", "''") & "',"
                End If

                ' 2008.04.16 CAMPO Modificable
                If Modificable Is DBNull.Value Then
                    ' Flag columns never receive null from this routine. DBNull is stored as 0,
                    ' and any other value goes through IIf, which converts the Object to Boolean,
                    ' so True gives 1 and False gives 0.
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Modificable, 1, 0) & ","
                End If
                ' 2008.04.16 CAMPO DocumentoImpreso
                If DocumentoImpreso Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(DocumentoImpreso, 1, 0) & ","
                End If
                ' CAMPO TraspasoEntreAlmacenes
                If TraspasoEntreAlmacenes Is DBNull.Value Then
                    sSQL &= "0)"
                Else
                    ' This is the last value, so it closes the VALUES list instead of adding a
                    ' comma.
                    sSQL &= IIf(TraspasoEntreAlmacenes, 1, 0) & ")"

                End If

            Else
                'Modificación
                sSQL = "UPDATE TiposMovimientoAlmacen SET "

                'CAMPO Descripcion
                If Descripcion Is DBNull.Value Then
                    ' The update never assigns the key column TipoDeMovimiento, which only selects
                    ' the row in the WHERE clause. This routine therefore cannot change a movement
                    ' type's key.
                    sSQL &= "Descripcion=null,"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
                End If

                'CAMPO EntradaOSalida
                If EntradaOSalida Is DBNull.Value Then
                    sSQL &= "EntradaOSalida=null,"
                Else
                    sSQL &= "EntradaOSalida=N'" & Replace(EntradaOSalida, "'", "''") & "',"
                End If

                ' 2008.04.16 CAMPO Modificable
                If Modificable Is DBNull.Value Then
                    sSQL &= "Modificable=0,"
                Else
                    sSQL &= "Modificable=" & IIf(Modificable, 1, 0) & ","
                End If
                ' 2008.04.16  CAMPO DocumentoImpreso
                If DocumentoImpreso Is DBNull.Value Then
                    sSQL &= "DocumentoImpreso=0,"
                Else
                    sSQL &= "DocumentoImpreso=" & IIf(DocumentoImpreso, 1, 0) & ","
                End If
                'CAMPO TraspasoEntreAlmacenes
                If TraspasoEntreAlmacenes Is DBNull.Value Then
                    ' This is the last assignment, so it has no trailing comma because the WHERE
                    ' clause follows directly.
                    sSQL &= "TraspasoEntreAlmacenes=0"
                Else
                    sSQL &= "TraspasoEntreAlmacenes=" & IIf(TraspasoEntreAlmacenes, 1, 0)
                End If

                'Condición
                sSQL &= " WHERE TipoDeMovimiento='" & Replace(TipoDeMovimiento & "", "'", "''") & "'"

            End If

            ' Runs the finished text. Any exception raised while building or running it ends in
            ' the Catch below.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' Only the message is kept here. Unlike AltaModificacionZona, the statement text is
            ' not added.
            sError = ex.Message
        End Try

    End Sub


    ''' <summary>
    ''' Follows the same insert-or-update pattern for Almacenes, keyed by CodigoDeAlmacen. It writes
    ''' eight text columns that may be null and two flags, TratarTransito and EsTienda, which
    ''' default to 0 when DBNull.
    ''' </summary>
    Public Shared Sub AltaModificacionAlmacenes(ByVal bAlta As Object, ByVal CodigoDeAlmacen As Object, ByVal NombreDelAlmacen As Object, ByVal Domicilio As Object, ByVal Poblacion As Object, ByVal CodigoPostal As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal Email As Object, ByVal TratarTransito As Object, ByVal EsTienda As Object, ByRef sError As String)
        Try

            Dim sSQL As String
            If bAlta Then
                'Alta

                sSQL = "INSERT INTO Almacenes (CodigoDeAlmacen,NombreDelAlmacen,Domicilio,Poblacion,CodigoPostal,Telefono1,Telefono2,Fax,Email,TratarTransito,EsTienda)"
                sSQL &= " VALUES("

                'CAMPO CodigoDeAlmacen
                If CodigoDeAlmacen Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' The code is written unquoted as a normalized number. If it does not parse,
                    ' the FormatException stops the routine before anything runs, and its message
                    ' reaches sError.
                    sSQL &= LiteralNumericoCodigoAlmacen(CodigoDeAlmacen) & ","
                End If

                'CAMPO NombreDelAlmacen
                If NombreDelAlmacen Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(NombreDelAlmacen, "'", "''") & "',"
                End If

                'CAMPO Domicilio
                If Domicilio Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                'CAMPO Poblacion
                If Poblacion Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                'CAMPO CodigoPostal
                If CodigoPostal Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If

                'CAMPO Telefono1
                If Telefono1 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Telefono1, "'", "''") & "',"
                End If

                'CAMPO Telefono2
                If Telefono2 Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Telefono2, "'", "''") & "',"
                End If

                'CAMPO Fax
                If Fax Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Fax, "'", "''") & "',"
                End If

                'CAMPO Email
                If Email Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Email, "'", "''") & "',"
                End If

                'CAMPO TratarTransito
                If TratarTransito Is DBNull.Value Then
                    ' As with the other flags, DBNull becomes 0 instead of null.
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(TratarTransito, 1, 0) & ","
                End If

                'CAMPO EsTienda
                If EsTienda Is DBNull.Value Then
                    sSQL &= "0)"
                Else
                    sSQL &= IIf(EsTienda, 1, 0) & ")"
                End If


            Else
                'Modificación
                sSQL = "UPDATE Almacenes SET "

                'CAMPO NombreDelAlmacen
                If NombreDelAlmacen Is DBNull.Value Then
                    sSQL &= "NombreDelAlmacen=null,"
                Else
                    sSQL &= "NombreDelAlmacen=N'" & Replace(NombreDelAlmacen, "'", "''") & "',"
                End If

                'CAMPO Domicilio
                If Domicilio Is DBNull.Value Then
                    sSQL &= "Domicilio=null,"
                Else
                    sSQL &= "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                'CAMPO Poblacion
                If Poblacion Is DBNull.Value Then
                    sSQL &= "Poblacion=null,"
                Else
                    sSQL &= "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                'CAMPO CodigoPostal
                If CodigoPostal Is DBNull.Value Then
                    sSQL &= "CodigoPostal=null,"
                Else
                    sSQL &= "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If

                'CAMPO Telefono1
                If Telefono1 Is DBNull.Value Then
                    sSQL &= "Telefono1=null,"
                Else
                    sSQL &= "Telefono1=N'" & Replace(Telefono1, "'", "''") & "',"
                End If

                'CAMPO Telefono2
                If Telefono2 Is DBNull.Value Then
                    sSQL &= "Telefono2=null,"
                Else
                    sSQL &= "Telefono2=N'" & Replace(Telefono2, "'", "''") & "',"
                End If

                'CAMPO Fax
                If Fax Is DBNull.Value Then
                    sSQL &= "Fax=null,"
                Else
                    sSQL &= "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If

                'CAMPO Email
                If Email Is DBNull.Value Then
                    sSQL &= "Email=null,"
                Else
                    sSQL &= "Email=N'" & Replace(Email, "'", "''") & "',"
                End If

                'CAMPO TratarTransito
                If TratarTransito Is DBNull.Value Then
                    sSQL &= "TratarTransito=0,"
                Else
                    sSQL &= "TratarTransito=" & IIf(TratarTransito, 1, 0) & ","
                End If
                'CAMPO EsTienda
                If EsTienda Is DBNull.Value Then
                    ' This is the last assignment before the WHERE clause, so it has no comma.
                    sSQL &= "EsTienda=0"
                Else
                    sSQL &= "EsTienda=" & IIf(EsTienda, 1, 0)
                End If

                'Condición
                sSQL &= " WHERE CodigoDeAlmacen=" & LiteralNumericoCodigoAlmacen(CodigoDeAlmacen)

            End If

            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns a warehouse code into a numeric SQL literal that does not depend on the current
    ''' culture. Valor &amp; "" turns Nothing into an empty string, and commas become dots so "12,5"
    ''' and "12.5" both parse as 12.5. The value is written back with the invariant culture, so " 7
    ''' " becomes "7" and "5.00" stays "5.00" because Decimal keeps its scale.
    ''' </summary>
    Private Shared Function LiteralNumericoCodigoAlmacen(ByVal Valor As Object) As String
        Dim dValor As Decimal
        ' Float style allows surrounding spaces, a sign, a decimal point and an exponent, but no
        ' thousands separator. "1.234,5" becomes "1.234.5" and fails, and empty input fails too.
        If Not Decimal.TryParse(Replace(Valor & "", ",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException("CodigoDeAlmacen no numérico")
        End If
        ' The invariant culture always writes a dot as the decimal separator, so the literal reads
        ' the same whatever the machine's regional settings are.
        Return dValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Writes one row of Zonas, keyed by the text column Zona. sSQL is declared and initialized
    ''' before the Try so that the Catch can add the statement to the error message.
    ''' </summary>
    Public Shared Sub AltaModificacionZona(ByVal bAlta As Object, ByVal Zona As Object, ByVal NombreZona As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try

            If bAlta Then
                'Alta

                sSQL = "INSERT INTO Zonas (Zona,NombreZona) VALUES ("

                'CAMPO Zona
                If Zona Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Zona, "'", "''") & "',"
                End If

                'CAMPO NombreZona
                If NombreZona Is DBNull.Value Then
                    ' NombreZona is the last value, so both branches close the VALUES list.
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(NombreZona, "'", "''") & "')"
                End If

            Else
                'Modificación
                sSQL = "UPDATE Zonas SET "

                'CAMPO NombreZona
                If NombreZona Is DBNull.Value Then
                    sSQL &= "NombreZona=null"
                Else
                    sSQL &= "NombreZona=N'" & Replace(NombreZona, "'", "''") & "'"
                End If

                'Condición
                sSQL &= " WHERE Zona='" & Replace(Zona & "", "'", "''") & "'"

            End If

            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' Adding sSQL shows the statement that failed. If the failure happened while the text
            ' was being built, it holds only the part built so far, and it is empty if the bAlta
            ' conversion failed.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Writes one row of TiposDeReparto, keyed by TipoDeReparto. OrdenDeReparto is sent as a quoted
    ''' Unicode literal in both branches, so turning it into the column's type is left to the
    ''' database.
    ''' </summary>
    Public Shared Sub AltaModificacionTiposDeReparto(ByVal bAlta As Object, ByVal sTipo As Object, ByVal sOrden As Object, ByRef sError As String)
        Try


            Dim sSQL As String
            If bAlta Then
                'Alta

                sSQL = "INSERT INTO TiposDeReparto (TipoDeReparto,OrdenDeReparto) VALUES ("

                'CAMPO Tipos
                If sTipo Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(sTipo, "'", "''") & "',"
                End If

                'CAMPO OrdenDeReparto
                If sOrden Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(sOrden, "'", "''") & "')"
                End If

            Else
                'Modificación
                sSQL = "UPDATE TiposDeReparto SET "

                'CAMPO Orden
                If sOrden Is DBNull.Value Then
                    ' The update sets only the order; TipoDeReparto stays as the key in the WHERE
                    ' clause.
                    sSQL &= "OrdenDeReparto=null"
                Else
                    sSQL &= "OrdenDeReparto=N'" & Replace(sOrden, "'", "''") & "'"
                End If

                'Condición
                sSQL &= " WHERE TipoDeReparto='" & Replace(sTipo & "", "'", "''") & "'"


            End If

            ' Runs the same way as the other routines, so any failure is reported only through
            ' sError.
            VGSQL.ExecuteSQL(sSQL, False, True)

        Catch ex As Exception
            ' The message alone is returned, without the statement text, and sError is not touched
            ' when the statement succeeds.
            sError = ex.Message
        End Try
    End Sub

#End Region


End Class
