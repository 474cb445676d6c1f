' Writes one row of the Fabricantes table or the FamiliasDeArticulos table to the database, either
' as a new row or as an update keyed by its code. Each routine builds the SQL text field by field:
' text is quoted with doubled apostrophes, flags become 1 or 0, dates go through CONVERT with
' style 103, and numbers are checked by ValorNumerico. The image is the only value sent as a
' parameter. The provider class for that parameter depends on the shared blnSQLCompac setting, and
' the statement is run through the shared VGSQL object. Errors never leave these routines; the
' message is returned through sError instead.
Imports CynoRex.TPV.Net.Utilidades.XML

Partial Public Class ServicioComunicaciones


#Region "Alta/Modificacion Fabricante y Familia"

    ''' <summary>
    ''' Inserts a row when bAlta is true and updates the row whose Fabricante matches otherwise.
    ''' Every argument arrives as Object, so DBNull.Value is the only null marker tested. Any
    ''' exception from conversion, validation or execution ends the routine, and only its message is
    ''' returned in sError. On success, sError is left as the caller passed it.
    ''' </summary>
    Private Shared Sub AltaModificacionFabricante(ByVal bAlta As Object, ByVal Fabricante As Object, ByVal Nombre As Object, ByVal EnInternet As Object, ByVal FechaAlta As Object, ByVal FechaBaja As Object, ByVal ProveedorHabitual As Object, ByVal Imagen As Object, ByRef sError As String)
        Dim Consulta As String
        Dim bImagen As Boolean = False
        Try
            ' The column list and the VALUES list are built in the same order, so adding or moving
            ' a column means changing both places in step.
            If bAlta Then
                Consulta = "INSERT INTO Fabricantes (Fabricante,Nombre,EnInternet,FechaAlta,FechaBaja,ProveedorHabitual,Imagen)"
                Consulta = Consulta & " VALUES("

                If Fabricante Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    ' The N prefix makes the literal Unicode. Doubling each apostrophe keeps a
                    ' name such as O'Brien as one literal, which becomes N'O''Brien'.
                    Consulta = Consulta & "N'" & Replace(CStr(Fabricante), "'", "''") & "',"
                End If

                If Nombre Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "N'" & Replace(CStr(Nombre), "'", "''") & "',"
                End If

                If EnInternet Is DBNull.Value Then
                    ' A missing flag is stored as 0, not null, so the flag column always ends up
                    ' holding 0 or 1 from this routine.
                    Consulta = Consulta & "0,"
                Else
                    ' IIf converts the Object to Boolean, so True or a nonzero number gives 1. A
                    ' value that cannot become Boolean throws, and the message lands in sError.
                    Consulta = Consulta & IIf(EnInternet, 1, 0) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    ' Replace turns the value into a string first, and CDate parses it back, so
                    ' the value must be text that CDate accepts in the current culture. The date
                    ' is then written day-first with invariant digits, which matches the
                    ' dd/mm/yyyy layout of CONVERT style 103.
                    Consulta = Consulta & "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If ProveedorHabitual Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    ' ValorNumerico returns the text with a dot as the decimal separator, or
                    ' throws FormatException. The exception is caught below, so a bad number
                    ' cancels the whole statement.
                    Consulta = Consulta & ValorNumerico(ProveedorHabitual) & ","
                End If

                If Imagen Is DBNull.Value Then
                    Consulta = Consulta & "null)"
                Else
                    ' Only a placeholder goes into the SQL; bImagen records that a parameter must
                    ' be attached before execution.
                    Consulta = Consulta & "@Imagen)"
                    bImagen = True
                End If

            Else

                ' The SET list never includes Fabricante itself, because that value is used only
                ' to find the row in the WHERE clause.
                Consulta = "UPDATE Fabricantes SET "

                If Nombre Is DBNull.Value Then
                    Consulta = Consulta & "Nombre=null,"
                Else
                    Consulta = Consulta & "Nombre=N'" & Replace(CStr(Nombre), "'", "''") & "',"
                End If

                If EnInternet Is DBNull.Value Then
                    Consulta = Consulta & "EnInternet=0,"
                Else
                    Consulta = Consulta & "EnInternet=" & IIf(EnInternet, 1, 0) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    Consulta = Consulta & "FechaAlta=null,"
                Else
                    Consulta = Consulta & "FechaAlta=CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    Consulta = Consulta & "FechaBaja=null,"
                Else
                    Consulta = Consulta & "FechaBaja=CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If ProveedorHabitual Is DBNull.Value Then
                    Consulta = Consulta & "ProveedorHabitual=null,"
                Else
                    Consulta = Consulta & "ProveedorHabitual=" & ValorNumerico(ProveedorHabitual) & ","
                End If

                If Imagen Is DBNull.Value Then
                    ' This is the last SET item, so it has no trailing comma; the WHERE clause
                    ' follows directly.
                    Consulta = Consulta & "Imagen=null"
                Else
                    Consulta = Consulta & "Imagen=@Imagen"
                    bImagen = True
                End If

                ' The key is converted with Convert.ToString rather than CStr and is quoted the
                ' same way as the other text values.
                Consulta = Consulta & " WHERE Fabricante=N'" & Replace(Convert.ToString(Fabricante), "'", "''") & "'"
            End If

            ' Both branches run the finished Consulta. Only the image case passes a parameter
            ' object, and the plain case passes False and True to ExecuteSQL.
            If bImagen Then
                Dim cParam As Object
                ' blnSQLCompac chooses between the SqlClient and SqlServerCe parameter classes.
                ' cParam is declared as Object, so setting Value and passing it to ExecuteSQL are
                ' late-bound.
                If Not blnSQLCompac Then
                    cParam = New Data.SqlClient.SqlParameter("@Imagen", Data.SqlDbType.Image)
                Else
                    cParam = New Data.SqlServerCe.SqlCeParameter("@Imagen", Data.SqlDbType.Image)
                End If

                ' The Imagen value is assigned unchanged and typed as Image, so the binary content
                ' never passes through the SQL text.
                cParam.Value = Imagen
                VGSQL.ExecuteSQL(Consulta, cParam)
            Else
                VGSQL.ExecuteSQL(Consulta, False, True)
            End If
        Catch ex As Exception
            ' Only the message is kept, so the caller must check sError to know whether the write
            ' failed.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as AltaModificacionFabricante, but for FamiliasDeArticulos and with
    ''' more columns. CodigoDeFamilia is the key in updates, and sError carries any failure message.
    ''' </summary>
    Private Shared Sub AltaModificacionFamilia(ByVal bAlta As Object, ByVal CodigoDeFamilia As Object, ByVal Descripcion As Object, ByVal CuentaContableVentas As Object, ByVal CuentaContableCompras As Object, ByVal TratarStock As Object, _
                                               ByVal OcultarEnVentas As Object, ByVal OcultarEnCompras As Object, ByVal MargenComercial As Object, ByVal MargenCoste As Object, ByVal Redondeo As Object, ByVal EnInternet As Object, _
                                               ByVal FechaAlta As Object, ByVal FechaBaja As Object, ByVal Imagen As Object, ByVal ProveedorHabitual As Object, ByRef sError As String)
        Dim Consulta As String
        Dim bImagen As Boolean = False
        Try
            If bAlta Then

                ' The fifteen values appended below must follow this column order exactly, ending
                ' with Imagen and then ProveedorHabitual.
                Consulta = "INSERT INTO FamiliasDeArticulos (CodigoDeFamilia,Descripcion,CuentaContableVentas,CuentaContableCompras,TratarStock,OcultarEnVentas,"
                Consulta = Consulta & "OcultarEnCompras,MargenComercial,MargenCoste,Redondeo,EnInternet,FechaAlta,FechaBaja,Imagen,ProveedorHabitual)"
                Consulta = Consulta & " VALUES("

                If CodigoDeFamilia Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "N'" & Replace(CStr(CodigoDeFamilia), "'", "''") & "',"
                End If

                If Descripcion Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "N'" & Replace(CStr(Descripcion), "'", "''") & "',"
                End If

                If CuentaContableVentas Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "N'" & Replace(CStr(CuentaContableVentas), "'", "''") & "',"
                End If

                If CuentaContableCompras Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "N'" & Replace(CStr(CuentaContableCompras), "'", "''") & "',"
                End If

                ' TratarStock, OcultarEnVentas, OcultarEnCompras and EnInternet all fall back to 0
                ' when null, while the margins and Redondeo stay null.
                If TratarStock Is DBNull.Value Then
                    Consulta = Consulta & "0,"
                Else
                    Consulta = Consulta & IIf(TratarStock, 1, 0) & ","
                End If

                If OcultarEnVentas Is DBNull.Value Then
                    Consulta = Consulta & "0,"
                Else
                    Consulta = Consulta & IIf(OcultarEnVentas, 1, 0) & ","
                End If

                If OcultarEnCompras Is DBNull.Value Then
                    Consulta = Consulta & "0,"
                Else
                    Consulta = Consulta & IIf(OcultarEnCompras, 1, 0) & ","
                End If

                If MargenComercial Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    ' MargenComercial, MargenCoste and Redondeo all use ValorNumerico. For
                    ' example, "12,5" is written into the SQL as 12.5.
                    Consulta = Consulta & ValorNumerico(MargenComercial) & ","
                End If

                If MargenCoste Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & ValorNumerico(MargenCoste) & ","
                End If

                If Redondeo Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & ValorNumerico(Redondeo) & ","
                End If

                If EnInternet Is DBNull.Value Then
                    Consulta = Consulta & "0,"
                Else
                    Consulta = Consulta & IIf(EnInternet, 1, 0) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                ' Unlike the Fabricantes insert, Imagen is not the last value here, so its
                ' placeholder keeps a trailing comma.
                If Imagen Is DBNull.Value Then
                    Consulta = Consulta & "null,"
                Else
                    Consulta = Consulta & "@Imagen,"
                    bImagen = True
                End If

                If ProveedorHabitual Is DBNull.Value Then
                    Consulta = Consulta & "null)"
                Else
                    ' ProveedorHabitual is the last value, so it closes the VALUES parenthesis.
                    Consulta = Consulta & ValorNumerico(ProveedorHabitual) & ")"
                End If

            Else
                ' As in the Fabricantes update, the key column is left out of the SET list and is
                ' only matched in the WHERE clause.
                Consulta = "UPDATE  FamiliasDeArticulos SET "


                If Descripcion Is DBNull.Value Then
                    Consulta = Consulta & "Descripcion=null,"
                Else
                    Consulta = Consulta & "Descripcion=N'" & Replace(CStr(Descripcion), "'", "''") & "',"
                End If

                If CuentaContableVentas Is DBNull.Value Then
                    Consulta = Consulta & "CuentaContableVentas=null,"
                Else
                    Consulta = Consulta & "CuentaContableVentas=N'" & Replace(CStr(CuentaContableVentas), "'", "''") & "',"
                End If

                If CuentaContableCompras Is DBNull.Value Then
                    Consulta = Consulta & "CuentaContableCompras=null,"
                Else
                    Consulta = Consulta & "CuentaContableCompras=N'" & Replace(CStr(CuentaContableCompras), "'", "''") & "',"
                End If

                If TratarStock Is DBNull.Value Then
                    Consulta = Consulta & "TratarStock=0,"
                Else
                    Consulta = Consulta & "TratarStock=" & IIf(TratarStock, 1, 0) & ","
                End If

                If OcultarEnVentas Is DBNull.Value Then
                    Consulta = Consulta & "OcultarEnVentas=0,"
                Else
                    Consulta = Consulta & "OcultarEnVentas=" & IIf(OcultarEnVentas, 1, 0) & ","
                End If

                If OcultarEnCompras Is DBNull.Value Then
                    Consulta = Consulta & "OcultarEnCompras=0,"
                Else
                    Consulta = Consulta & "OcultarEnCompras=" & IIf(OcultarEnCompras, 1, 0) & ","
                End If

                If MargenComercial Is DBNull.Value Then
                    Consulta = Consulta & "MargenComercial=null,"
                Else
                    Consulta = Consulta & "MargenComercial=" & ValorNumerico(MargenComercial) & ","
                End If

                If MargenCoste Is DBNull.Value Then
                    Consulta = Consulta & "MargenCoste=null,"
                Else
                    Consulta = Consulta & "MargenCoste=" & ValorNumerico(MargenCoste) & ","
                End If

                If Redondeo Is DBNull.Value Then
                    Consulta = Consulta & "Redondeo=null,"
                Else
                    Consulta = Consulta & "Redondeo=" & ValorNumerico(Redondeo) & ","
                End If

                If EnInternet Is DBNull.Value Then
                    Consulta = Consulta & "EnInternet=0,"
                Else
                    Consulta = Consulta & "EnInternet=" & IIf(EnInternet, 1, 0) & ","
                End If

                If FechaAlta Is DBNull.Value Then
                    Consulta = Consulta & "FechaAlta=null,"
                Else
                    Consulta = Consulta & "FechaAlta=CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If FechaBaja Is DBNull.Value Then
                    Consulta = Consulta & "FechaBaja=null,"
                Else
                    Consulta = Consulta & "FechaBaja=CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If Imagen Is DBNull.Value Then
                    Consulta = Consulta & "Imagen=null,"
                Else
                    Consulta = Consulta & "Imagen=@Imagen,"
                    bImagen = True
                End If

                If ProveedorHabitual Is DBNull.Value Then
                    Consulta = Consulta & "ProveedorHabitual=null"
                Else
                    ' This is the last SET item, so no comma is appended before the WHERE clause.
                    Consulta = Consulta & "ProveedorHabitual=" & ValorNumerico(ProveedorHabitual)
                End If
                Consulta = Consulta & " WHERE CodigoDeFamilia=N'" & Replace(Convert.ToString(CodigoDeFamilia), "'", "''") & "'"
            End If

            ' This is the same parameter handling as in AltaModificacionFabricante. The @Imagen
            ' placeholder appears in the SQL only when bImagen is true.
            If bImagen Then
                Dim cParam As Object

                If Not blnSQLCompac Then
                    cParam = New Data.SqlClient.SqlParameter("@Imagen", Data.SqlDbType.Image)
                Else
                    cParam = New Data.SqlServerCe.SqlCeParameter("@Imagen", Data.SqlDbType.Image)
                End If

                cParam.Value = Imagen
                VGSQL.ExecuteSQL(Consulta, cParam)
            Else
                VGSQL.ExecuteSQL(Consulta, False, True)
            End If
        Catch ex As Exception
            ' A failed execution leaves sError holding the exception message, and nothing is
            ' rethrown to the caller.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Turns a numeric value into SQL literal text. Commas become dots, and the result must parse
    ''' as a Decimal under the invariant culture with NumberStyles.Float. The returned string is the
    ''' edited text, not the parsed Decimal, so its form is kept: "3,50" becomes "3.50". Text such
    ''' as "1.234,5" becomes "1.234.5", which fails the parse and throws.
    ''' </summary>
    Private Shared Function ValorNumerico(ByVal Valor As Object) As String
        Dim sValor As String = Replace(CStr(Valor), ",", ".")
        Dim dValor As Decimal
        If Not Decimal.TryParse(sValor, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dValor) Then
            ' The exception message includes the text after the comma replacement. Each caller
            ' catches it and passes it back through sError.
            Throw New FormatException("Valor numérico no válido: " & sValor)
        End If
        Return sValor
    End Function

#End Region


End Class
