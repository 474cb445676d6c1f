' Builds and runs one SQL statement that either inserts a row into the Vendedores table or updates
' one, from a set of loosely typed field values. The single method assembles the statement text
' field by field. Text values become N'...' literals with apostrophes doubled, numbers go through
' NumeroSQL, flags become 1 or 0, dates become CONVERT(Datetime,...,103) expressions, and DBNull
' becomes null or a default. Only the image is sent as a parameter, and a flag set while building
' decides which VGSQL.ExecuteSQL overload runs. Failures are not thrown; the message and the SQL
' text come back through the ByRef error string.
Imports CynoRex.TPV.Net.Modelo
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class ServicioComunicaciones

#Region " Funciones Privadas "
    ''' <summary>
    ''' bAlta chooses between an INSERT (True) and an UPDATE keyed on Vendedor (False). Every field
    ''' arrives as Object and is tested against DBNull.Value to decide between a literal and null,
    ''' so callers pass DBNull.Value for missing values. sError is only assigned when an exception
    ''' is caught, so a caller that reuses the variable should clear it first and treat a non-empty
    ''' value as failure.
    ''' </summary>
    Public Shared Sub AltaModificacionVendedores(ByVal bAlta As Boolean, _
                    ByVal Vendedor As Object, ByVal Nombre As Object, ByVal Domicilio As Object, ByVal Poblacion As Object, ByVal CodigoPostal As Object, _
                    ByVal DniCif As Object, ByVal Telefono As Object, ByVal Fax As Object, ByVal Observaciones As Object, ByVal JefeDeVentas As Object, _
                    ByVal Obsoleto As Object, ByVal PorcentajeComisionDirecta As Object, _
                    ByVal PorcentajeComisionIndirecta As Object, ByVal Cuota As Object, ByVal TipoDeComision As Object, _
                    ByVal FechaUltimaLiquidacion As Object, ByVal Serie As Object, ByVal Pais As Object, ByVal Provincia As Object, _
                    ByVal Zona As Object, ByVal Email As Object, ByVal FechaAlta As Object, ByVal FechaBaja As Object, ByVal Movil As Object, ByVal Tienda As Object, _
                    ByVal Imagen As Object, ByVal PuestoTrabajo As Object, ByVal Clave As Object, ByVal UsuarioVGE As Object, _
                    ByVal UsuarioCentral As Object, ByVal TipoTrabajador As Object, ByVal VgeComunicacion As Object, _
                    ByVal Horario As Object, ByRef sError As String)

        ' Declared outside the Try so the Catch can append the partly or fully built statement to
        ' the error message.
        Dim sSQL As String = ""
        ' Set to True only when a non-null Imagen was written as the @Imagen placeholder. It is
        ' read at the end to pick the execution path.
        Dim blnImagen As Boolean = False
        Try

            ' The INSERT lists 33 columns and then appends one value per column in exactly the
            ' same order. Each value is followed by a comma except the last, which closes the
            ' parenthesis. Adding or moving a column means changing both the column list and the
            ' matching block below.
            If bAlta Then
                sSQL = "INSERT INTO Vendedores (Vendedor,Nombre,Domicilio,Poblacion," & _
                            "CodigoPostal,DniCif,Telefono,Fax,Observaciones,JefeDeVentas,Obsoleto,"

                sSQL = sSQL & "PorcentajeComisionDirecta,PorcentajeComisionIndirecta,Cuota,TipoDeComision,FechaUltimaLiquidacion,Serie,Pais,Provincia,Zona,Email,"
                sSQL = sSQL & "FechaAlta,FechaBaja,Movil,Tienda,Imagen,PuestoTrabajo,Clave,UsuarioVGE,UsuarioCentral,TipoTrabajador,VgeComunicacion,Horario)"
                sSQL = sSQL & " VALUES ("
                ' The key goes straight to NumeroSQL with no DBNull test.
                sSQL = sSQL & NumeroSQL(Vendedor) & ","
                If Nombre Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Text fields all follow this pattern. Doubling each apostrophe keeps the
                    ' literal closed at the right place, so a'b becomes N'a''b', and the N prefix
                    ' makes it a Unicode literal.
                    sSQL = sSQL & "N'" & Replace(Nombre, "'", "''") & "',"
                End If

                If Domicilio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If

                If DniCif Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(DniCif, "'", "''") & "',"
                End If

                If Telefono Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Telefono, "'", "''") & "',"
                End If

                If Fax Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Fax, "'", "''") & "',"
                End If

                If Observaciones Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Observaciones, "'", "''") & "',"
                End If

                If JefeDeVentas Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Numeric fields are formatted by NumeroSQL instead of being quoted, so they
                    ' are emitted without apostrophes.
                    sSQL = sSQL & NumeroSQL(JefeDeVentas) & ","
                End If

                ' Obsoleto never becomes null on insert. DBNull writes 0, and any other value is
                ' converted to Boolean by IIf, giving 1 for True and 0 for False.
                If Obsoleto Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Obsoleto, 1, 0) & ","
                End If
                If PorcentajeComisionDirecta Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(PorcentajeComisionDirecta) & ","
                End If
                If PorcentajeComisionIndirecta Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(PorcentajeComisionIndirecta) & ","
                End If
                If Cuota Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Cuota) & ","
                End If

                If TipoDeComision Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeComision, "'", "''") & "',"
                End If
                If FechaUltimaLiquidacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else

                    ' CDate first parses the value in the current culture, so input that does not
                    ' parse raises an exception handled by the Catch. The date is then written
                    ' with the invariant culture as day/month/year and 24-hour time. Style 103 in
                    ' CONVERT tells SQL Server to read it as dd/mm/yyyy, so day 5 of month 3 at
                    ' 14:07:09 is sent as '05/03/yyyy 14:07:09' and cannot be read as 3 May.
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaUltimaLiquidacion, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If Serie Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Serie, "'", "''") & "',"
                End If

                If Pais Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Pais, "'", "''") & "',"
                End If

                If Provincia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Provincia, "'", "''") & "',"
                End If

                If Zona Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Zona, "'", "''") & "',"
                End If
                If Email Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Email, "'", "''") & "',"
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else

                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If FechaBaja Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else

                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                If Movil Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Movil, "'", "''") & "',"
                End If

                If Tienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Tienda) & ","
                End If

                If Imagen Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The image is never inlined as text; only the placeholder goes into the
                    ' statement. The bytes are bound later as a parameter named @Imagen, which
                    ' must match this placeholder exactly.
                    sSQL = sSQL & "@Imagen,"
                    blnImagen = True
                End If

                If PuestoTrabajo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PuestoTrabajo, "'", "''") & "',"
                End If
                If Clave Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Clave, "'", "''") & "',"
                End If
                If UsuarioVGE Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(UsuarioVGE, "'", "''") & "',"
                End If
                If UsuarioCentral Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(UsuarioCentral, "'", "''") & "',"
                End If

                If TipoTrabajador Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoTrabajador, "'", "''") & "',"
                End If
                ' Like Obsoleto, a missing VgeComunicacion becomes 0 on insert rather than null.
                If VgeComunicacion Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(VgeComunicacion, 1, 0) & ","
                End If

                If Horario Is DBNull.Value Then
                    ' This is the last value, so it closes the VALUES list with a parenthesis
                    ' instead of a comma.
                    sSQL = sSQL & "null)"
                Else
                    sSQL = sSQL & "N'" & Replace(Horario, "'", "''") & "')"
                End If

            Else

                ' The UPDATE is built as a chain: each block writes its value and then the next
                ' column's "Name=" text, so the following block supplies only the value. Moving a
                ' field therefore also means moving the column name written at the end of the
                ' block before it.
                sSQL = "UPDATE Vendedores SET Nombre="
                If Nombre Is DBNull.Value Then
                    sSQL = sSQL & "null,Domicilio="
                Else
                    sSQL = sSQL & "N'" & Replace(Nombre, "'", "''") & "',Domicilio="
                End If

                If Domicilio Is DBNull.Value Then
                    sSQL = sSQL & "null,Poblacion="
                Else
                    sSQL = sSQL & "N'" & Replace(Domicilio, "'", "''") & "',Poblacion="
                End If

                If Poblacion Is DBNull.Value Then
                    sSQL = sSQL & "null,CodigoPostal="
                Else
                    sSQL = sSQL & "N'" & Replace(Poblacion, "'", "''") & "',CodigoPostal="
                End If

                If CodigoPostal Is DBNull.Value Then
                    sSQL = sSQL & "null,DniCif="
                Else
                    sSQL = sSQL & "N'" & Replace(CodigoPostal, "'", "''") & "',DniCif="
                End If

                If DniCif Is DBNull.Value Then
                    sSQL = sSQL & "null,Fax="
                Else
                    sSQL = sSQL & "N'" & Replace(DniCif, "'", "''") & "',Fax="
                End If

                If Fax Is DBNull.Value Then
                    sSQL = sSQL & "null,Observaciones="
                Else
                    sSQL = sSQL & "N'" & Replace(Fax, "'", "''") & "',Observaciones="
                End If

                If Observaciones Is DBNull.Value Then
                    sSQL = sSQL & "null,JefeDeVentas="
                Else
                    sSQL = sSQL & "N'" & Replace(Observaciones, "'", "''") & "',JefeDeVentas="
                End If

                If JefeDeVentas Is DBNull.Value Then
                    sSQL = sSQL & "null,Obsoleto="
                Else
                    sSQL = sSQL & NumeroSQL(JefeDeVentas) & ",Obsoleto="
                End If

                ' As on insert, a DBNull Obsoleto writes 0 rather than null.
                If Obsoleto Is DBNull.Value Then
                    sSQL = sSQL & "0,PorcentajeComisionDirecta="
                Else
                    sSQL = sSQL & IIf(Obsoleto, 1, 0) & _
                                ",PorcentajeComisionDirecta="
                End If
                If PorcentajeComisionDirecta Is DBNull.Value Then
                    sSQL = sSQL & "null,PorcentajeComisionIndirecta="
                Else
                    sSQL = sSQL & NumeroSQL(PorcentajeComisionDirecta) & _
                                    ",PorcentajeComisionIndirecta="
                End If
                If PorcentajeComisionIndirecta Is DBNull.Value Then
                    sSQL = sSQL & "null,Cuota="
                Else
                    sSQL = sSQL & NumeroSQL(PorcentajeComisionIndirecta) & _
                                ",Cuota="
                End If
                If Cuota Is DBNull.Value Then
                    sSQL = sSQL & "null,TipoDeComision="
                Else
                    sSQL = sSQL & NumeroSQL(Cuota) & _
                                ",TipoDeComision="
                End If
                If TipoDeComision Is DBNull.Value Then
                    sSQL = sSQL & "null,FechaUltimaLiquidacion="
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeComision, "'", "''") & _
                                "',FechaUltimaLiquidacion="
                End If
                ' This block appends no trailing text, because each of the next three fields
                ' starts with its own comma and column name.
                If FechaUltimaLiquidacion Is DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaUltimaLiquidacion, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
                End If
                ' Serie, Pais and Provincia are only assigned when a value is given, so DBNull
                ' leaves the stored value unchanged instead of clearing it. By contrast, Zona and
                ' every field after it are set to null on DBNull.
                If Serie IsNot DBNull.Value Then
                    sSQL = sSQL & ",Serie=N'" & Replace(Serie, "'", "''") & "'"
                End If
                If Pais IsNot DBNull.Value Then
                    sSQL = sSQL & ",Pais=N'" & Replace(Pais, "'", "''") & "'"
                End If

                If Provincia IsNot DBNull.Value Then
                    sSQL = sSQL & ",Provincia=N'" & Replace(Provincia, "'", "''") & "'"
                End If

                ' Zona opens with its own comma because the three fields before it may or may not
                ' have been written.
                If Zona Is DBNull.Value Then
                    sSQL = sSQL & ",Zona=null,Email="
                Else
                    sSQL = sSQL & ",Zona=N'" & Replace(Zona, "'", "''") & "',Email="
                End If

                If Email Is DBNull.Value Then
                    sSQL = sSQL & "null,FechaAlta="
                Else
                    sSQL = sSQL & "N'" & Replace(Email, "'", "''") & "',FechaAlta="
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL = sSQL & "null,FechaBaja="
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),FechaBaja="
                End If

                If FechaBaja Is DBNull.Value Then
                    sSQL = sSQL & "null,Movil="
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),Movil="
                End If

                If Movil Is DBNull.Value Then
                    sSQL = sSQL & "null,Tienda="
                Else
                    sSQL = sSQL & "N'" & Replace(Movil, "'", "''") & "',Tienda="
                End If

                ' Tienda writes only the comma, because the Imagen block below writes its own
                ' column name in both of its cases.
                If Tienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Tienda) & ","
                End If
                ' On update, a DBNull image clears the column. A non-null image binds @Imagen, as
                ' on the insert path.
                If Imagen Is DBNull.Value Then
                    sSQL = sSQL & "Imagen=null,PuestoTrabajo="
                Else
                    sSQL = sSQL & "Imagen=@Imagen,PuestoTrabajo="
                    blnImagen = True
                End If

                If PuestoTrabajo Is DBNull.Value Then
                    sSQL = sSQL & "null,Clave="
                Else
                    sSQL = sSQL & "N'" & Replace(PuestoTrabajo, "'", "''") & "',Clave="
                End If

                If Clave Is DBNull.Value Then
                    sSQL = sSQL & "null,UsuarioVGE="
                Else
                    sSQL = sSQL & "N'" & Replace(Clave, "'", "''") & "',UsuarioVGE="
                End If
                If UsuarioVGE Is DBNull.Value Then
                    sSQL = sSQL & "null,UsuarioCentral="
                Else
                    sSQL = sSQL & "N'" & Replace(UsuarioVGE, "'", "''") & "',UsuarioCentral="
                End If
                If UsuarioCentral Is DBNull.Value Then
                    sSQL = sSQL & "null,TipoTrabajador="
                Else
                    sSQL = sSQL & "N'" & Replace(UsuarioCentral, "'", "''") & "',TipoTrabajador="
                End If
                If TipoTrabajador Is DBNull.Value Then
                    sSQL = sSQL & "null,VgeComunicacion="
                Else
                    sSQL = sSQL & "N'" & Replace(TipoTrabajador, "'", "''") & "',VgeComunicacion="
                End If
                ' On update, a missing VgeComunicacion is written as null, while the insert branch
                ' writes 0 for the same input.
                If VgeComunicacion Is DBNull.Value Then
                    sSQL = sSQL & "null,Horario="
                Else
                    sSQL = sSQL & IIf(VgeComunicacion, 1, 0) & ",Horario="
                End If


                If Horario Is DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & "N'" & Replace(Horario, "'", "''") & "'"
                End If


                ' The row is chosen only by Vendedor as formatted by NumeroSQL. If no row has that
                ' key, the statement affects no rows.
                sSQL = sSQL & " WHERE Vendedor=" & NumeroSQL(Vendedor)

            End If

            ' A statement carrying an image needs the overload of ExecuteSQL that takes a
            ' parameter. All other statements use the overload with two Boolean arguments, whose
            ' meaning is defined by VGSQL.
            If blnImagen Then

                ' Declared without a type so it can hold either provider's parameter object. This
                ' also makes the Value assignment below late-bound.
                Dim oParamImagen

                ' Aplicacion.blnSQLCompac selects the parameter class. False builds a SqlClient
                ' parameter and True a SqlServerCe one, and both are typed as SqlDbType.Image.
                If Not Aplicacion.blnSQLCompac Then
                    oParamImagen = New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                Else
                    oParamImagen = New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                End If
                ' The image value is bound exactly as the caller passed it, with no conversion
                ' here.
                oParamImagen.Value = Imagen
                VGSQL.ExecuteSQL(sSQL, oParamImagen)
            Else
                ' No parameters are attached on this path, so the statement must contain no
                ' @Imagen placeholder, which blnImagen guarantees.
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If
        Catch e As Exception
            ' The exception is not rethrown, so the caller learns of the failure only through this
            ' text. It includes the SQL statement, so the failing value can be traced.
            sError = e.Message & " sSQL: " & sSQL
        End Try
    End Sub


#End Region

End Class
