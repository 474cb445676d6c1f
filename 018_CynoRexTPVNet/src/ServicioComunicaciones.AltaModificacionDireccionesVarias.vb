' Writes one row of the DireccionesVarias table, either inserting it or updating the row whose Id
' matches, by building a single SQL statement as text and passing it to VGSQL.ExecuteSQL. Each
' argument arrives as an Object and becomes a SQL literal. DBNull becomes null, text becomes an
' N-prefixed quoted string with single quotes doubled, ValorTipo goes through LiteralNumerico and
' Id through LiteralEntero. Any exception raised while building or running the statement is
' reported only through the sError message, so callers check that string rather than catching.
Imports System.ServiceProcess
Imports CynoRex.Datos
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports TelviZa.Win.Controls
Imports CynoRex.Helpers
Imports System.Data.SqlServerCe
Imports System.Xml.XPath
Imports System.Data.DataTableReader
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Mail

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' bAlta selects INSERT (True) or UPDATE (False), and the other arguments map onto the columns
    ''' of the same name. sError is assigned only when an exception occurs, so on success it keeps
    ''' whatever value the caller passed in.
    ''' </summary>
    Private Shared Sub AltaModificacionDireccionesVarias(ByVal bAlta As Boolean, ByVal Nombre As Object, ByVal Domicilio As Object, ByVal CodigoPostal As Object, ByVal Poblacion As Object, ByVal Telefono1 As Object, ByVal Movil As Object, ByVal Fax As Object, ByVal Empresa As Object, ByVal Email As Object, ByVal Observaciones As Object, ByVal Pais As Object, ByVal Tipo As Object, ByVal ValorTipo As Object, ByVal ValorTipoT As Object, ByVal EsBase As Object, ByVal Id As Object, ByVal Provincia As Object, ByVal Zona As Object, ByVal Departamento As Object, ByRef sError As String)
        Try
            Dim sSentenciaSQL

            ' The column list and the value blocks below must stay in the same order. Every block
            ' appends a trailing comma except the last (Departamento), which closes the VALUES
            ' parenthesis instead.
            If (bAlta) Then
                sSentenciaSQL = "INSERT INTO DireccionesVarias (Nombre, Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Observaciones,Pais,Tipo,"
                sSentenciaSQL &= "ValorTipo,ValorTipoT,EsBase,Id,Provincia,Zona,Departamento) VALUES ("


                If (Nombre Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    ' Doubling quotes keeps the text inside the literal, e.g. L'Hospitalet becomes
                    ' N'L''Hospitalet', and the N prefix marks a Unicode string. The same pattern
                    ' is repeated for every text column in both branches.
                    sSentenciaSQL &= "N'" & Replace(Nombre, "'", "''") & "',"
                End If


                If (Domicilio Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Domicilio, "'", "''") & "',"
                End If


                If (CodigoPostal Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If

                If (Poblacion Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                If (Telefono1 Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Telefono1, "'", "''") & "',"
                End If

                If (Movil Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Movil, "'", "''") & "',"
                End If

                If (Fax Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Fax, "'", "''") & "',"
                End If
                If (Empresa Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Empresa, "'", "''") & "',"
                End If

                If (Email Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Email, "'", "''") & "',"
                End If

                If (Observaciones Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If (Pais Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Pais, "'", "''") & "',"
                End If
                If (Tipo Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Tipo, "'", "''") & "',"
                End If

                If (ValorTipo Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    ' ValorTipo is written unquoted as a numeric literal. A value that does not
                    ' parse makes LiteralNumerico throw, which ends the whole call with sError set
                    ' and nothing executed.
                    sSentenciaSQL &= LiteralNumerico(ValorTipo) + ","
                End If
                If (ValorTipoT Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(ValorTipoT, "'", "''") & "',"
                End If

                ' EsBase is the one column that never receives null: DBNull is stored as 0.
                ' Anything else is converted to Boolean and stored as 1 or 0, so the number 5 or
                ' the string "True" give 1, while a string such as "x" throws.
                If (EsBase Is System.DBNull.Value) Then
                    sSentenciaSQL &= "0,"
                Else
                    sSentenciaSQL &= IIf(EsBase, 1, 0) & ","
                End If


                ' In the INSERT the Id value comes from the caller and is written as given, with
                ' DBNull sending null.
                If (Id Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= LiteralEntero(Id) & ","
                End If

                If (Provincia Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Provincia, "'", "''") & "',"
                End If

                If (Zona Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,"
                Else
                    sSentenciaSQL &= "N'" & Replace(Zona, "'", "''") & "',"
                End If
                If (Departamento Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null)"
                Else
                    sSentenciaSQL &= "N'" & Replace(Departamento, "'", "''") & "')"

                End If


            Else

                ' Each block writes its value followed by the name of the next column, so the SET
                ' list chains without a leading comma. Id is not among the assigned columns and
                ' serves only to select the row.
                sSentenciaSQL = "UPDATE DireccionesVarias SET Nombre="
                If (Nombre Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Domicilio="
                Else
                    sSentenciaSQL &= "N'" & Replace(Nombre, "'", "''") & "',Domicilio="
                End If
                If (Domicilio Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,CodigoPostal="
                Else
                    sSentenciaSQL &= "N'" & Replace(Domicilio, "'", "''") & "',CodigoPostal="
                End If
                If (CodigoPostal Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Poblacion="
                Else
                    sSentenciaSQL &= "N'" & Replace(CodigoPostal, "'", "''") & "',Poblacion="
                End If
                If (Poblacion Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Telefono1="
                Else
                    sSentenciaSQL &= "N'" & Replace(Poblacion, "'", "''") & "',Telefono1="
                End If
                If (Telefono1 Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Movil="
                Else
                    sSentenciaSQL &= "N'" & Replace(Telefono1, "'", "''") & "',Movil="
                End If
                If (Movil Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Fax="
                Else
                    sSentenciaSQL &= "N'" & Replace(Movil, "'", "''") & "',Fax="
                End If
                If (Fax Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Empresa="
                Else
                    sSentenciaSQL &= "N'" & Replace(Fax, "'", "''") & "',Empresa="
                End If

                If (Empresa Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Email="
                Else
                    sSentenciaSQL &= "N'" & Replace(Empresa, "'", "''") & "',Email="
                End If
                If (Email Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Observaciones="
                Else
                    sSentenciaSQL &= "N'" & Replace(Email, "'", "''") & "',Observaciones="
                End If

                If (Observaciones Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Pais="
                Else
                    sSentenciaSQL &= "N'" & Replace(Observaciones, "'", "''") & "',Pais="
                End If
                If (Pais Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Tipo="
                Else
                    sSentenciaSQL &= "N'" & Replace(Pais, "'", "''") & "',Tipo="
                End If

                If (Tipo Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,ValorTipo="
                Else
                    sSentenciaSQL &= "N'" & Replace(Tipo, "'", "''") & "',ValorTipo="
                End If

                If (ValorTipo Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,ValorTipoT="
                Else
                    ' Same numeric handling as in the INSERT, here followed by the next column
                    ' name.
                    sSentenciaSQL &= LiteralNumerico(ValorTipo) + ",ValorTipoT="

                End If
                If (ValorTipoT Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,EsBase="
                Else
                    sSentenciaSQL &= "N'" & Replace(ValorTipoT, "'", "''") & "',EsBase="
                End If

                If (EsBase Is System.DBNull.Value) Then
                    sSentenciaSQL &= "0, Provincia="
                Else
                    sSentenciaSQL &= IIf(EsBase, 1, 0) & ", Provincia="
                End If

                If (Provincia Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Zona="
                Else
                    sSentenciaSQL &= "N'" & Replace(Provincia, "'", "''") & "',Zona="
                End If
                If (Zona Is System.DBNull.Value) Then
                    sSentenciaSQL &= "null,Departamento="
                Else
                    sSentenciaSQL &= "N'" & Replace(Zona, "'", "''") & "',Departamento="
                End If

                If (Departamento Is System.DBNull.Value) Then
                    ' The last assignment has no trailing comma so the WHERE clause can follow
                    ' directly.
                    sSentenciaSQL &= "null"
                Else
                    sSentenciaSQL &= "N'" & Replace(Departamento, "'", "''") & "'"
                End If
                ' Id must convert to a whole number here. A DBNull Id makes Convert.ToInt64 throw,
                ' so no UPDATE is sent and the message ends up in sError.
                sSentenciaSQL &= " WHERE  Id=" & LiteralEntero(Id)
            End If

            ' The statement runs only once it is fully built, so a conversion failure in any field
            ' leaves the table untouched.
            VGSQL.ExecuteSQL(sSentenciaSQL, False, True)


        Catch ex As Exception
            ' Only the message text is kept; the exception type and stack trace are dropped.
            sError = ex.Message

        End Try
    End Sub

    ''' <summary>
    ''' Returns the value as text with commas turned into dots, after checking that the result
    ''' parses as a decimal under the invariant culture. A Decimal 12.5 turned into text under a
    ''' culture that writes 12,5 yields 12.5. Text such as 1.234,5 becomes 1.234.5, fails the parse
    ''' and raises FormatException. The checked string itself is returned, not a reformatted number,
    ''' so forms accepted by NumberStyles.Float, such as 1E3, pass through as written.
    ''' </summary>
    Private Shared Function LiteralNumerico(ByVal Valor As Object) As String
        Dim sValor As String = Replace(Valor, ",", ".")
        Dim dValor As Decimal
        If Not Decimal.TryParse(sValor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException()
        End If
        Return sValor
    End Function

    ''' <summary>
    ''' Converts to a 64-bit integer and prints it with invariant digits, so the literal never holds
    ''' group or decimal separators; -42 gives -42. Fractional numbers are rounded by
    ''' Convert.ToInt64 to the nearest integer with halves going to the even neighbour (2.5 gives
    ''' 2). Non-numeric text and DBNull throw.
    ''' </summary>
    Private Shared Function LiteralEntero(ByVal Valor As Object) As String
        Return Convert.ToInt64(Valor).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
