' Writes a row to the ProveedoresAlternativos or AgenciasDeTransporte table by building one SQL
' text from loosely typed arguments and passing it to VGSQL.ExecuteSQL. The bAlta argument picks
' an INSERT of every column or an UPDATE keyed on the row's identifying columns. Each value is
' rendered by kind: DBNull becomes null (or 0 for flag columns), text becomes an N'...' literal
' with quotes doubled, numbers go through FormatoNumeroSQL, and dates go through CONVERT with
' style 103. Exceptions are not rethrown; the message is handed back in the ByRef sError.
Option Explicit On

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports CynoRex
Imports CynoRex.GImpresion.Imprimir
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrintDocument
Imports VGInterfazBalanzaPara_TPVNet

Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' Inserts or updates one alternative-supplier price row for an article. Arguments are Object
    ''' so callers can pass DBNull.Value for an absent value. sError is written only when something
    ''' throws; on success it keeps whatever the caller passed in.
    ''' </summary>
    Private Shared Sub AltaModificacionProveedoresAlternativos(ByVal bAlta As Object, ByVal CodigoDeArticulo As Object, ByVal Proveedor As Object, ByVal Precio As Object, ByVal Fecha As Object, ByVal Observaciones As Object _
                                                               , ByVal CodigoArticuloDelProveedor As Object, ByVal Modelo As Object, ByVal Color As Object, ByVal Talla As Object, ByVal PrecioCosteReal As Object _
                                                               , ByVal Dto As Object, ByVal ImporteGastos As Object, ByVal FechaInicioOferta As Object, ByVal FechaFinOferta As Object _
                                                               , ByVal BloquearPrecio As Object, ByVal FijarPrecio As Object, ByVal IdOferta As Object, ByVal DtoCascada As Object _
                                                               , ByVal EsOferta As Object _
                                                               , ByRef sError As String)
        ' Declared outside the Try so the Catch block can append the partly or fully built
        ' statement to the error text.
        Dim sSQL As String = ""
        Try

            ' True builds an INSERT listing all nineteen columns; False builds an UPDATE. The
            ' order of the value appends below must match the column list exactly, so a new column
            ' needs a matching change in both the list and the appends.
            If CBool(bAlta) Then
                sSQL = " INSERT INTO ProveedoresAlternativos (CodigoDeArticulo,Proveedor,Precio,Fecha,Observaciones,CodigoArticuloDelProveedor,Modelo,Color,Talla,"
                sSQL += " PrecioCosteReal,Dto,ImporteGastos,FechaInicioOferta,FechaFinOferta,BloquearPrecio,FijarPrecio,IdOferta,DtoCascada,EsOferta)"
                sSQL += " VALUES("

                If CodigoDeArticulo Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Replace turns the Object into a String and doubles each single quote so the
                    ' value stays inside the literal, e.g. O'Neil becomes N'O''Neil'. The N prefix
                    ' makes SQL Server read the literal as Unicode.
                    sSQL += "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If

                If Proveedor Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Numeric values go through FormatoNumeroSQL, which throws FormatException for
                    ' text that is not a number; the Catch turns that into sError and nothing is
                    ' executed.
                    sSQL += FormatoNumeroSQL(Proveedor) & ","
                End If

                If Precio Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += FormatoNumeroSQL(Precio) & ","
                End If

                If Fecha Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' The value is rendered as text, parsed back with CDate, then written
                    ' day-first with a fixed format. CONVERT style 103 reads dd/mm/yyyy, so the
                    ' day and month are not swapped whatever the server's language, e.g. 5 March
                    ' 2024 14:30 becomes '05/03/2024 14:30:00'.
                    sSQL += "CONVERT(Datetime,'" & CDate(Replace(Fecha, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If Observaciones Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Observaciones, "'", "''") & "',"
                End If

                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CodigoArticuloDelProveedor, "'", "''") & "',"
                End If

                If Modelo Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Modelo, "'", "''") & "',"
                End If

                If Color Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Color, "'", "''") & "',"
                End If

                If Talla Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Talla, "'", "''") & "',"
                End If

                If PrecioCosteReal Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += FormatoNumeroSQL(PrecioCosteReal) & ","
                End If

                If Dto Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += FormatoNumeroSQL(Dto) & ","
                End If

                If ImporteGastos Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += FormatoNumeroSQL(ImporteGastos) & ","
                End If

                If FechaInicioOferta Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "CONVERT(Datetime,'" & CDate(Replace(FechaInicioOferta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaFinOferta Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "CONVERT(Datetime,'" & CDate(Replace(FechaFinOferta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                ' Flag columns are never written as null: DBNull becomes 0, and any other value is
                ' reduced by CBool to 1 or 0.
                If BloquearPrecio Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL &= IIf(CBool(BloquearPrecio), 1, 0) & ","
                End If

                If FijarPrecio Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL &= IIf(CBool(FijarPrecio), 1, 0) & ","
                End If

                If IdOferta Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += FormatoNumeroSQL(IdOferta) & ","
                End If

                If DtoCascada Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(DtoCascada, "'", "''") & "',"
                End If

                ' EsOferta is the last value, so it closes the VALUES list with ")" instead of
                ' adding a trailing comma.
                If EsOferta Is DBNull.Value Then
                    sSQL += "0)"
                Else
                    sSQL &= IIf(CBool(EsOferta), 1, 0) & ")"
                End If

            Else
                ' The UPDATE sets every column except Proveedor and CodigoDeArticulo, which
                ' identify the row in the WHERE clause. Passing DBNull for a field clears its
                ' stored value rather than leaving it untouched.
                sSQL = " UPDATE ProveedoresAlternativos SET "

                ' Unlike the INSERT branch, each value here is prefixed with its column name, so
                ' the SET list may be written in any order, but only the last entry (EsOferta) may
                ' omit the trailing comma.
                If Precio Is DBNull.Value Then
                    sSQL += "Precio=null,"
                Else
                    sSQL += "Precio=" & FormatoNumeroSQL(Precio) & ","
                End If

                If Fecha Is DBNull.Value Then
                    sSQL += "Fecha=null,"
                Else
                    sSQL += "Fecha=CONVERT(Datetime,'" & CDate(Replace(Fecha, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If Observaciones Is DBNull.Value Then
                    sSQL += "Observaciones=null,"
                Else
                    sSQL += "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                End If

                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL += "CodigoArticuloDelProveedor=null,"
                Else
                    sSQL += "CodigoArticuloDelProveedor=N'" & Replace(CodigoArticuloDelProveedor, "'", "''") & "',"
                End If

                If Modelo Is DBNull.Value Then
                    sSQL += "Modelo=null,"
                Else
                    sSQL += "Modelo=N'" & Replace(Modelo, "'", "''") & "',"
                End If

                If Color Is DBNull.Value Then
                    sSQL += "Color=null,"
                Else
                    sSQL += "Color=N'" & Replace(Color, "'", "''") & "',"
                End If

                If Talla Is DBNull.Value Then
                    sSQL += "Talla=null,"
                Else
                    sSQL += "Talla=N'" & Replace(Talla, "'", "''") & "',"
                End If

                If PrecioCosteReal Is DBNull.Value Then
                    sSQL += "PrecioCosteReal=null,"
                Else
                    sSQL += "PrecioCosteReal=" & FormatoNumeroSQL(PrecioCosteReal) & ","
                End If

                If Dto Is DBNull.Value Then
                    sSQL += "Dto=null,"
                Else
                    sSQL += "Dto=" & FormatoNumeroSQL(Dto) & ","
                End If

                If ImporteGastos Is DBNull.Value Then
                    sSQL += "ImporteGastos=null,"
                Else
                    sSQL += "ImporteGastos=" & FormatoNumeroSQL(ImporteGastos) & ","
                End If

                If FechaInicioOferta Is DBNull.Value Then
                    sSQL += "FechaInicioOferta=null,"
                Else
                    sSQL += "FechaInicioOferta=CONVERT(Datetime,'" & CDate(Replace(FechaInicioOferta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaFinOferta Is DBNull.Value Then
                    sSQL += "FechaFinOferta=null,"
                Else
                    sSQL += "FechaFinOferta=CONVERT(Datetime,'" & CDate(Replace(FechaFinOferta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If BloquearPrecio Is DBNull.Value Then
                    sSQL += "BloquearPrecio=0,"
                Else
                    sSQL &= "BloquearPrecio=" & IIf(CBool(BloquearPrecio), 1, 0) & ","
                End If

                If FijarPrecio Is DBNull.Value Then
                    sSQL += "FijarPrecio=0,"
                Else
                    sSQL &= "FijarPrecio=" & IIf(CBool(FijarPrecio), 1, 0) & ","
                End If

                If IdOferta Is DBNull.Value Then
                    sSQL += "IdOferta=null,"
                Else
                    sSQL += "IdOferta=" & FormatoNumeroSQL(IdOferta) & ","
                End If

                If DtoCascada Is DBNull.Value Then
                    sSQL += "DtoCascada=null,"
                Else
                    sSQL += "DtoCascada=N'" & Replace(DtoCascada, "'", "''") & "',"
                End If

                If EsOferta Is DBNull.Value Then
                    sSQL += "EsOferta=0"
                Else
                    sSQL &= "EsOferta=" & IIf(CBool(EsOferta), 1, 0)
                End If

                ' Both key values are rendered the same way as in the INSERT branch, so a row
                ' written by an earlier INSERT is matched by the same Proveedor and
                ' CodigoDeArticulo values.
                sSQL &= " WHERE Proveedor=" & FormatoNumeroSQL(Proveedor) & " AND CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'"
            End If

            ' Both branches reach this single call; the statement is only run after every value
            ' has been rendered without error.
            VGSQL.ExecuteSQL(sSQL, False, True)

        Catch ex As Exception
            ' The SQL text is appended so the failing statement can be seen; if rendering failed
            ' partway, sSQL holds only the part built so far.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates one transport agency row keyed on AgenciaDeTransporte. Every value is
    ''' text, so each one is quoted with doubled quotes or written as null. As in the routine above,
    ''' sError is set only on an exception.
    ''' </summary>
    Private Shared Sub AltaModificacionAgenciaDeTransporte(ByVal bAlta As Object, ByVal AgenciaDeTransporte As Object, ByVal NombreDeLaAgencia As Object, ByVal RazonSocial As Object, ByVal Domicilio As Object _
                                                               , ByVal Poblacion As Object, ByVal CodigoPostal As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object _
                                                               , ByVal Fax As Object, ByVal Web As Object, ByVal Email As Object _
                                                               , ByRef sError As String)
        Try

            ' Declared inside the Try, so it is out of scope in the Catch and the error text here
            ' cannot include the statement.
            Dim sSQL As String = ""
            If CBool(bAlta) Then
                sSQL = " INSERT INTO AgenciasDeTransporte (AgenciaDeTransporte,NombreDeLaAgencia,RazonSocial,Domicilio,Poblacion,CodigoPostal,Telefono1,"
                sSQL += "Telefono2,Fax,Web,Email)"
                sSQL += " VALUES("

                ' The key column is also written as a quoted literal; DBNull gives null here just
                ' like any other column.
                If AgenciaDeTransporte Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(AgenciaDeTransporte, "'", "''") & "',"
                End If

                If NombreDeLaAgencia Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(NombreDeLaAgencia, "'", "''") & "',"
                End If

                If RazonSocial Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If

                If Domicilio Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                If Poblacion Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                If CodigoPostal Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If

                If Telefono1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Telefono1, "'", "''") & "',"
                End If

                If Telefono2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Telefono2, "'", "''") & "',"
                End If

                If Fax Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Fax, "'", "''") & "',"
                End If

                If Web Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Web, "'", "''") & "',"
                End If

                If Email Is DBNull.Value Then
                    ' Email is the last of the eleven values and closes the VALUES list.
                    sSQL += "null)"
                Else
                    sSQL += "N'" & Replace(Email, "'", "''") & "')"
                End If

            Else
                ' The UPDATE rewrites all ten non-key columns; DBNull in any argument clears that
                ' column for the matched agency.
                sSQL = " UPDATE AgenciasDeTransporte SET "

                If NombreDeLaAgencia Is DBNull.Value Then
                    sSQL += "NombreDeLaAgencia=null,"
                Else
                    sSQL += "NombreDeLaAgencia=N'" & Replace(NombreDeLaAgencia, "'", "''") & "',"
                End If

                If RazonSocial Is DBNull.Value Then
                    sSQL += "RazonSocial=null,"
                Else
                    sSQL += "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                End If

                If Domicilio Is DBNull.Value Then
                    sSQL += "Domicilio=null,"
                Else
                    sSQL += "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                If Poblacion Is DBNull.Value Then
                    sSQL += "Poblacion=null,"
                Else
                    sSQL += "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                If CodigoPostal Is DBNull.Value Then
                    sSQL += "CodigoPostal=null,"
                Else
                    sSQL += "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If

                If Telefono1 Is DBNull.Value Then
                    sSQL += "Telefono1=null,"
                Else
                    sSQL += "Telefono1=N'" & Replace(Telefono1, "'", "''") & "',"
                End If

                If Telefono2 Is DBNull.Value Then
                    sSQL += "Telefono2=null,"
                Else
                    sSQL += "Telefono2=N'" & Replace(Telefono2, "'", "''") & "',"
                End If

                If Fax Is DBNull.Value Then
                    sSQL += "Fax=null,"
                Else
                    sSQL += "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If

                If Web Is DBNull.Value Then
                    sSQL += "Web=null,"
                Else
                    sSQL += "Web=N'" & Replace(Web, "'", "''") & "',"
                End If

                If Email Is DBNull.Value Then
                    sSQL += "Email=null"
                Else
                    sSQL += "Email=N'" & Replace(Email, "'", "''") & "'"
                End If

                ' The agency code is matched as a Unicode literal with the same quote doubling
                ' used in the INSERT.
                sSQL += " WHERE  AgenciaDeTransporte=N'" & Replace(AgenciaDeTransporte, "'", "''") & "'"
            End If

            VGSQL.ExecuteSQL(sSQL, False, True)

        Catch ex As Exception
            ' Only the exception message is returned, without the SQL text.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns a number given as an Object into an invariant-culture SQL literal, accepting either a
    ''' comma or a point as the decimal separator.
    ''' </summary>
    Private Shared Function FormatoNumeroSQL(ByVal Valor As Object) As String
        ' Every comma becomes a point, so "12,5" and "12.5" both become "12.5". A value with
        ' thousand separators such as "1.234,5" becomes "1.234.5" and fails the parse below.
        Dim sValor As String = Replace(Valor, ",", ".")
        Dim dValor As Decimal
        ' NumberStyles.Float allows surrounding spaces, a leading sign, a decimal point and an
        ' exponent, but no thousand separators; "1E3" parses as 1000. Anything else raises
        ' FormatException, which the calling routines catch and report through sError.
        If Not Decimal.TryParse(sValor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException("Valor numérico no válido: " & sValor)
        End If
        ' Decimal keeps the scale it was parsed with, so "12.50" comes back as "12.50"; the
        ' invariant culture guarantees a point separator whatever the thread culture is.
        Return dValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
