' Writes rows into the Grupos, Paises, Provincias and Usuarios tables. Each routine either inserts
' a new row or updates the row matched by its key column, depending on bAlta. Every routine builds
' one SQL string by hand: text values are wrapped as N'...' with single quotes doubled, DBNull
' becomes null (or 0 for flag columns), dates are re-rendered for CONVERT style 103, and booleans
' become 1 or 0. The finished statement goes to VGSQL.ExecuteSQL. Only the country routine binds a
' parameter, for its flag image, and picks a SQL Server or SQL Server Compact parameter class from
' Aplicacion.blnSQLCompac. Failures are not thrown to the caller but reported through the ByRef
' sError, which is written only when an exception occurs.
Imports System.ServiceProcess
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class ServicioComunicaciones
    Inherits System.ServiceProcess.ServiceBase

#Region "Actualizar datos en Sedes"
    ''' <summary>
    ''' Inserts a Grupos row when bAlta converts to True; otherwise it updates Nombre, FechaAlta,
    ''' Tiendas, Series and Nivel of the row whose Codigo matches, so an update never changes Codigo
    ''' itself. bAlta is an Object, so If converts it late-bound, and a failed conversion ends up in
    ''' sError like any SQL error.
    ''' </summary>
    Private Shared Sub AltaModificacionGrupo(ByVal bAlta As Object, ByVal Codigo As Object, ByVal Nombre As Object, ByVal FechaAlta As Object, ByVal Tiendas As Object, ByVal Series As Object, ByVal Nivel As Object, ByRef sError As String)
        Try
            Dim sSql As String

            If bAlta Then
                ' The VALUES list must follow this column order. Each branch below appends one
                ' value plus a comma, and the last one (Nivel) closes the parenthesis instead, so
                ' adding a column means changing the list, the order of the branches and that
                ' terminator.
                sSql = " INSERT INTO Grupos (Codigo,Nombre,FechaAlta,Tiendas,Series,Nivel)"
                sSql = sSql & " VALUES("
                If Codigo Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' Doubling single quotes keeps the text inside the literal: a value AB'C
                    ' becomes N'AB''C'. The N prefix makes the literal Unicode.
                    sSql = sSql & "N'" & VB.Replace(Codigo, "'", "''") & "',"
                End If
                If Nombre Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Nombre, "'", "''") & "',"
                End If
                If FechaAlta Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' FechaAlta is first turned into a string by VB.Replace using the current
                    ' culture, then parsed back by CDate. It is then written as dd/MM/yyyy
                    ' HH:mm:ss with the invariant culture to match CONVERT style 103, which reads
                    ' the day before the month. A value CDate cannot parse throws, and its message
                    ' ends in sError.
                    sSql = sSql & "CONVERT(Datetime,'" & CDate(VB.Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Tiendas Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Tiendas, "'", "''") & "',"
                End If
                If Series Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Series, "'", "''") & "',"
                End If
                If Nivel Is DBNull.Value Then
                    sSql = sSql & "null)"
                Else
                    ' Nivel, like every non-flag field here, is written as quoted N'' text
                    ' whatever its type, so any conversion to the column's type is left to the
                    ' database.
                    sSql = sSql & "N'" & VB.Replace(Nivel, "'", "''") & "')"
                End If
            Else
                ' The update sets every non-key column each time, so a DBNull argument clears that
                ' column rather than leaving its current value in place.
                sSql = " UPDATE Grupos SET "
                If Nombre Is DBNull.Value Then
                    sSql = sSql & "Nombre=null,"
                Else
                    sSql = sSql & "Nombre=N'" & VB.Replace(Nombre, "'", "''") & "',"
                End If
                If FechaAlta Is DBNull.Value Then
                    sSql = sSql & "FechaAlta=null,"
                Else
                    sSql = sSql & "FechaAlta=CONVERT(Datetime,'" & CDate(VB.Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Tiendas Is DBNull.Value Then
                    sSql = sSql & "Tiendas=null,"
                Else
                    sSql = sSql & "Tiendas=N'" & VB.Replace(Tiendas, "'", "''") & "',"
                End If
                If Series Is DBNull.Value Then
                    sSql = sSql & "Series=null,"
                Else
                    sSql = sSql & "Series=N'" & VB.Replace(Series, "'", "''") & "',"
                End If
                If Nivel Is DBNull.Value Then
                    sSql = sSql & "Nivel=null"
                Else
                    ' The last SET item has no trailing comma, because the WHERE clause follows
                    ' directly.
                    sSql = sSql & "Nivel=N'" & VB.Replace(Nivel, "'", "''") & "'"
                End If
                ' The key only selects the row. If no row has this Codigo, the statement changes
                ' nothing, and this routine does not fall back to an insert.
                sSql = sSql & " WHERE Codigo=N'" & VB.Replace(Codigo, "'", "''") & "'"
            End If

            'Ejecutamos la SQL
            VGSQL.ExecuteSQL(sSql, False, True)
        Catch ex As System.Exception
            ' Only the message is kept. sError is not cleared on success, so a caller must reset
            ' it before the call to tell a new failure from an earlier one.
            sError = ex.Message
        End Try
    End Sub

    Private Shared Sub AltaModificacionPais(ByVal bAlta As Object, ByVal Pais As Object, ByVal NombrePais As Object, ByVal Comunitario As Object, ByVal Bandera As Object, ByVal CodISO2 As Object, ByVal CodISONUM As Object, ByVal CodISO3 As Object, ByRef sError As String)
        ' bImagen records whether the statement contains @Imagen; below, it decides which
        ' ExecuteSQL overload is used.
        Dim bImagen As Boolean = False
        Dim sSql As String

        ' Declared without a type, so it can hold either parameter class, and its Value is set
        ' late-bound.
        Dim prmImagen
        Try
            If bAlta Then
                sSql = " INSERT INTO Paises (Pais,NombrePais,Comunitario,Bandera,CodISO2,CodISONUM,CodISO3)"
                sSql = sSql & " VALUES("
                If Pais Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Pais, "'", "''") & "',"
                End If
                If NombrePais Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(NombrePais, "'", "''") & "',"
                End If
                If Comunitario Is DBNull.Value Then
                    ' A missing Comunitario is stored as 0, not null, so the column always
                    ' receives a flag value.
                    sSql = sSql & "0,"
                Else
                    ' IIf yields 1 or 0, which concatenates as a bare digit. A Comunitario of -1
                    ' gives 1 and one of 0 gives 0, while text CBool cannot read throws into
                    ' sError.
                    sSql = sSql & IIf(CBool(Comunitario), 1, 0) & ","
                End If
                If Bandera Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' The image bytes are not put into the SQL text; only this placeholder is, and
                    ' the value is bound when the statement runs.
                    sSql = sSql & "@Imagen,"
                    bImagen = True
                End If
                If CodISO2 Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(CodISO2, "'", "''") & "',"
                End If
                If CodISONUM Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(CodISONUM, "'", "''") & "',"
                End If
                If CodISO3 Is DBNull.Value Then
                    sSql = sSql & "null)"
                Else
                    sSql = sSql & "N'" & VB.Replace(CodISO3, "'", "''") & "')"
                End If
            Else
                sSql = " UPDATE Paises SET "
                If NombrePais Is DBNull.Value Then
                    sSql = sSql & "NombrePais=null,"
                Else
                    sSql = sSql & "NombrePais=N'" & VB.Replace(NombrePais, "'", "''") & "',"
                End If
                If Comunitario Is DBNull.Value Then
                    sSql = sSql & "Comunitario=0,"
                Else
                    sSql = sSql & "Comunitario=" & IIf(CBool(Comunitario), 1, 0) & ","
                End If
                If Bandera Is DBNull.Value Then
                    ' As with the text columns, a DBNull Bandera removes any stored image on
                    ' update.
                    sSql = sSql & "Bandera=null,"
                Else
                    sSql = sSql & "Bandera=@Imagen,"
                    bImagen = True
                End If
                If CodISO2 Is DBNull.Value Then
                    sSql = sSql & "CodISO2=null,"
                Else
                    sSql = sSql & "CodISO2=N'" & VB.Replace(CodISO2, "'", "''") & "',"
                End If
                If CodISONUM Is DBNull.Value Then
                    sSql = sSql & "CodISONUM=null,"
                Else
                    sSql = sSql & "CodISONUM=N'" & VB.Replace(CodISONUM, "'", "''") & "',"
                End If
                If CodISO3 Is DBNull.Value Then
                    sSql = sSql & "CodISO3=null"
                Else
                    sSql = sSql & "CodISO3=N'" & VB.Replace(CodISO3, "'", "''") & "'"
                End If
                ' The update never changes Pais; it only uses it to find the row.
                sSql = sSql & " WHERE Pais=N'" & VB.Replace(Pais, "'", "''") & "'"
            End If

            'Ejecutamos la SQL
            If bImagen Then
                ' The Compact engine needs SqlCeParameter. Both branches use the same name and
                ' SqlDbType.Image, so the SQL text is identical for either engine.
                If Not Aplicacion.blnSQLCompac Then
                    prmImagen = New SqlParameter("@Imagen", SqlDbType.Image)
                Else
                    prmImagen = New SqlCeParameter("@Imagen", SqlDbType.Image)
                End If
                ' Bandera is never DBNull here, because bImagen is set only in the branches where
                ' Bandera has a value.
                prmImagen.Value = Bandera
                ' Uses the overload that takes a parameter; the text-only path below uses the same
                ' (sql, False, True) call as the other routines.
                Call VGSQL.ExecuteSQL(sSql, prmImagen)
            Else
                ' Reached when Bandera was DBNull, so the statement holds no placeholder that
                ' would need a bound value.
                VGSQL.ExecuteSQL(sSql, False, True)
            End If
        Catch ex As System.Exception
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates a Provincias row keyed by CodigoDeProvincia, with the same quoting, null
    ''' and error rules as the group routine.
    ''' </summary>
    Private Shared Sub AltaModificacionProvincia(ByVal bAlta As Object, ByVal CodigoDeProvincia As Object, ByVal NombreDeProvincia As Object, ByVal ZonaID As Object, ByRef sError As String)
        Dim sSql As String

        Try
            If bAlta Then
                sSql = " INSERT INTO Provincias (CodigoDeProvincia,NombreDeProvincia,ZonaID)"
                sSql = sSql & " VALUES("
                If CodigoDeProvincia Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(CodigoDeProvincia, "'", "''") & "',"
                End If
                If NombreDeProvincia Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(NombreDeProvincia, "'", "''") & "',"
                End If
                If ZonaID Is DBNull.Value Then
                    sSql = sSql & "null)"
                Else
                    ' ZonaID is quoted as N'' text like the other fields, leaving any type
                    ' conversion to the database.
                    sSql = sSql & "N'" & VB.Replace(ZonaID, "'", "''") & "')"
                End If
            Else
                ' Only NombreDeProvincia and ZonaID are set; the key appears solely in the WHERE
                ' clause.
                sSql = " UPDATE Provincias SET "
                If NombreDeProvincia Is DBNull.Value Then
                    sSql = sSql & "NombreDeProvincia=null,"
                Else
                    sSql = sSql & "NombreDeProvincia=N'" & VB.Replace(NombreDeProvincia, "'", "''") & "',"
                End If
                If ZonaID Is DBNull.Value Then
                    sSql = sSql & "ZonaID=null"
                Else
                    sSql = sSql & "ZonaID=N'" & VB.Replace(ZonaID, "'", "''") & "'"
                End If

                ' If no province has this code, nothing is updated and no row is created.
                sSql = sSql & " WHERE CodigoDeProvincia=N'" & VB.Replace(CodigoDeProvincia, "'", "''") & "'"
            End If

            'Ejecutamos la SQL
            VGSQL.ExecuteSQL(sSql, False, True)
        Catch ex As System.Exception
            ' Only the message is returned, and sError keeps any earlier value when the call
            ' succeeds.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates a Usuarios row keyed by Codigo. Outlook and SMTPEnvio are written as 1/0
    ''' flags that default to 0, and every other field is quoted text or a style-103 date, following
    ''' the rules of the group routine.
    ''' </summary>
    Private Shared Sub AltaModificacionUsuario(ByVal bAlta As Object, ByVal Codigo As Object, ByVal Nombre As Object, ByVal Clave As Object, ByVal FechaAlta As Object, ByVal Firma As Object, ByVal Tiendas As Object, ByVal Series As Object, ByVal Email As Object, ByVal Nivel As Object, ByVal TiendasStockVisible As Object, ByVal Departamento As Object, ByVal Outlook As Object, ByVal SMTPServidor As Object, ByVal SMTPPuerto As Object, ByVal SMTPUsuario As Object, ByVal SMTPPassword As Object, ByVal SMTPEnvio As Object, ByRef sError As String)
        Try
            Dim sSql As String

            If bAlta Then
                ' There are seventeen columns across these two lines. The VALUES branches below
                ' must follow this exact order, with SMTPEnvio last and closing the parenthesis.
                sSql = " INSERT INTO Usuarios (Codigo,Nombre,Clave,FechaAlta,Firma,Tiendas,Series,Email,Nivel,TiendasStockVisible,Departamento,Outlook,SMTPServidor,"
                sSql = sSql & " SMTPPuerto,SMTPUsuario,SMTPPassword,SMTPEnvio)"
                sSql = sSql & " VALUES("
                If Codigo Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Codigo, "'", "''") & "',"
                End If
                If Nombre Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Nombre, "'", "''") & "',"
                End If
                If Clave Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Clave, "'", "''") & "',"
                End If
                If FechaAlta Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' Uses the same round trip as the group routine: the value is converted to
                    ' text, parsed by CDate, then written in the invariant dd/MM/yyyy format for
                    ' style 103.
                    sSql = sSql & "CONVERT(Datetime,'" & CDate(VB.Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Firma Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Firma, "'", "''") & "',"
                End If
                If Tiendas Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Tiendas, "'", "''") & "',"
                End If
                If Series Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Series, "'", "''") & "',"
                End If
                If Email Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Email, "'", "''") & "',"
                End If
                If Nivel Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Nivel, "'", "''") & "',"
                End If
                If TiendasStockVisible Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(TiendasStockVisible, "'", "''") & "',"
                End If
                If Departamento Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(Departamento, "'", "''") & "',"
                End If
                If Outlook Is DBNull.Value Then
                    ' A missing Outlook flag becomes 0 rather than null, mirroring SMTPEnvio at
                    ' the end of the list.
                    sSql = sSql & "0,"
                Else
                    sSql = sSql & IIf(CBool(Outlook), 1, 0) & ","
                End If
                If SMTPServidor Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(SMTPServidor, "'", "''") & "',"
                End If
                If SMTPPuerto Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' SMTPPuerto is written as quoted text, like Nivel, so a port of 25 is sent as
                    ' N'25'.
                    sSql = sSql & "N'" & VB.Replace(SMTPPuerto, "'", "''") & "',"
                End If
                If SMTPUsuario Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(SMTPUsuario, "'", "''") & "',"
                End If
                If SMTPPassword Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "N'" & VB.Replace(SMTPPassword, "'", "''") & "',"
                End If
                If SMTPEnvio Is DBNull.Value Then
                    ' As the last value, SMTPEnvio closes the VALUES list; its DBNull default is
                    ' 0, not null.
                    sSql = sSql & "0)"
                Else
                    sSql = sSql & IIf(CBool(SMTPEnvio), 1, 0) & ")"
                End If
            Else
                ' Every non-key column is rewritten, so a DBNull argument clears stored fields
                ' such as Clave or the SMTP settings instead of keeping them.
                sSql = " UPDATE Usuarios SET "
                If Nombre Is DBNull.Value Then
                    sSql = sSql & "Nombre=null,"
                Else
                    sSql = sSql & "Nombre=N'" & VB.Replace(Nombre, "'", "''") & "',"
                End If
                If Clave Is DBNull.Value Then
                    sSql = sSql & "Clave=null,"
                Else
                    sSql = sSql & "Clave=N'" & VB.Replace(Clave, "'", "''") & "',"
                End If
                If FechaAlta Is DBNull.Value Then
                    sSql = sSql & "FechaAlta=null,"
                Else
                    sSql = sSql & "FechaAlta=CONVERT(Datetime,'" & CDate(VB.Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Firma Is DBNull.Value Then
                    sSql = sSql & "Firma=null,"
                Else
                    sSql = sSql & "Firma=N'" & VB.Replace(Firma, "'", "''") & "',"
                End If
                If Tiendas Is DBNull.Value Then
                    sSql = sSql & "Tiendas=null,"
                Else
                    sSql = sSql & "Tiendas=N'" & VB.Replace(Tiendas, "'", "''") & "',"
                End If
                If Series Is DBNull.Value Then
                    sSql = sSql & "Series=null,"
                Else
                    sSql = sSql & "Series=N'" & VB.Replace(Series, "'", "''") & "',"
                End If
                If Email Is DBNull.Value Then
                    sSql = sSql & "Email=null,"
                Else
                    sSql = sSql & "Email=N'" & VB.Replace(Email, "'", "''") & "',"
                End If
                If Nivel Is DBNull.Value Then
                    sSql = sSql & "Nivel=null,"
                Else
                    sSql = sSql & "Nivel=N'" & VB.Replace(Nivel, "'", "''") & "',"
                End If
                If TiendasStockVisible Is DBNull.Value Then
                    sSql = sSql & "TiendasStockVisible=null,"
                Else
                    sSql = sSql & "TiendasStockVisible=N'" & VB.Replace(TiendasStockVisible, "'", "''") & "',"
                End If
                If Departamento Is DBNull.Value Then
                    sSql = sSql & "Departamento=null,"
                Else
                    sSql = sSql & "Departamento=N'" & VB.Replace(Departamento, "'", "''") & "',"
                End If
                If Outlook Is DBNull.Value Then
                    sSql = sSql & "Outlook=0,"
                Else
                    sSql = sSql & "Outlook=" & IIf(CBool(Outlook), 1, 0) & ","
                End If
                If SMTPServidor Is DBNull.Value Then
                    sSql = sSql & "SMTPServidor=null,"
                Else
                    sSql = sSql & "SMTPServidor=N'" & VB.Replace(SMTPServidor, "'", "''") & "',"
                End If
                If SMTPPuerto Is DBNull.Value Then
                    sSql = sSql & "SMTPPuerto=null,"
                Else
                    sSql = sSql & "SMTPPuerto=N'" & VB.Replace(SMTPPuerto, "'", "''") & "',"
                End If
                If SMTPUsuario Is DBNull.Value Then
                    sSql = sSql & "SMTPUsuario=null,"
                Else
                    sSql = sSql & "SMTPUsuario=N'" & VB.Replace(SMTPUsuario, "'", "''") & "',"
                End If
                If SMTPPassword Is DBNull.Value Then
                    sSql = sSql & "SMTPPassword=null,"
                Else
                    sSql = sSql & "SMTPPassword=N'" & VB.Replace(SMTPPassword, "'", "''") & "',"
                End If
                If SMTPEnvio Is DBNull.Value Then
                    sSql = sSql & "SMTPEnvio=0"
                Else
                    ' The last SET item has no trailing comma, because the WHERE clause is
                    ' appended next.
                    sSql = sSql & "SMTPEnvio=" & IIf(CBool(SMTPEnvio), 1, 0)
                End If
                ' Codigo identifies the user to update and is never changed by the update itself.
                sSql = sSql & " WHERE Codigo=N'" & VB.Replace(Codigo, "'", "''") & "'"
            End If

            'Ejecutamos la SQL
            VGSQL.ExecuteSQL(sSql, False, True)
        Catch ex As System.Exception
            ' As in the other routines, failures are reported only through this message, which is
            ' not reset on success.
            sError = ex.Message
        End Try
    End Sub
#End Region

End Class
