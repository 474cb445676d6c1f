' Applies replicated insert-or-update rows to three local tables, TiendasGrupo, Cajas and
' TPVPerifericosCharset, by building literal T-SQL text from Object-typed field values and running
' it through VGSQL.ExecuteSQL. Each routine branches on bAlta: when it is true it builds an INSERT
' with every listed column, and otherwise an UPDATE filtered on the table's identifying columns.
' For Cajas and TPVPerifericosCharset a second statement then stamps FechaUltimaModificacion on
' the same key, so it runs only after the main statement has completed without an exception.
' Failures are not rethrown; they are caught and described in the ByRef sError together with the
' SQL text being run.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Globalization
Partial Public Class ServicioComunicaciones
#Region "Replicacion AltaModificacion"
    ''' <summary>
    ''' Inserts or updates one store-group link identified by the TiendaMaster and Tienda pair; only
    ''' the Pertenece flag is written besides the key.
    ''' </summary>
    Private Shared Sub AltaModificacionTiendasGrupo(ByVal bAlta As Object, ByVal TiendaMaster As Object, ByVal Tienda As Object, ByVal Pertenece As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)
        ' Declared outside the Try so the Catch can include whatever statement text had been built
        ' when the failure happened.
        Dim sSQL As String = ""
        Try
            ' bAlta is an Object and is evaluated as a Boolean through late binding, so the caller
            ' must pass something convertible to Boolean.
            If bAlta Then
                sSQL = "INSERT INTO TiendasGrupo (TiendaMaster,Tienda,Pertenece)"
                sSQL &= " VALUES("
                sSQL = sSQL & NumeroSQL(TiendaMaster) & "," & NumeroSQL(Tienda) & ","
                ' Pertenece is stored as 0 or 1, and DBNull becomes 0 rather than null; with a
                ' True value the INSERT text ends in ",1)".
                If Pertenece Is DBNull.Value Then
                    sSQL &= "0)"
                Else
                    sSQL = sSQL & IIf(Pertenece, 1, 0) & ")"
                End If
            Else
                sSQL = "UPDATE TiendasGrupo SET "
                If Pertenece Is DBNull.Value Then
                    sSQL &= "Pertenece=0"
                Else
                    sSQL = sSQL & "Pertenece=" & IIf(Pertenece, 1, 0)
                End If
                ' Both key columns appear only in the filter, so an update never changes which
                ' pair a row belongs to.
                sSQL = sSQL & " WHERE TiendaMaster=" & NumeroSQL(TiendaMaster) & " AND Tienda=" & NumeroSQL(Tienda)
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' sError is assigned only here, so after a successful call it keeps whatever value the
            ' caller passed in; the exception text runs straight into "sSQL: " with no separator.
            sError = ex.Message & "sSQL: " & sSQL
        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates one till row identified by NumeroDeTienda and NumeroDeCaja, then records
    ''' the replicated modification time on that row in a separate statement.
    ''' </summary>
    Private Shared Sub AltaModificacionCajas(ByVal bAlta As Object, ByVal NumeroDeTienda As Object, ByVal NumeroDeCaja As Object, ByVal NombreCaja As Object, ByVal NumeroDeFacturaCliente As Object, ByVal NumeroDeTicketCliente As Object, ByVal ClienteHabitual As Object, _
                                            ByVal VendedorHabitual As Object, ByVal VentasEnReposo As Object, ByVal ClaveBackoffice As Object, ByVal Perfil As Object, ByVal TipoTerminal As Object, ByVal IP As Object, ByVal IPFecha As Object, ByVal Pda As Object, _
                                            ByVal SydeRelActiva As Object, ByVal IPServidor As Object, ByVal IDPinPad As Object, ByVal FechaUltimaModificacion As Object, ByVal RegistrarActividad As Object, _
                                            ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                ' The column list holds 18 columns and the values appended below must follow
                ' exactly this order; FechaUltimaModificacion is absent because the follow-up
                ' statement sets it.
                sSQL = "INSERT INTO Cajas (NumeroDeTienda,NumeroDeCaja,NombreCaja,NumeroDeFacturaCliente,NumeroDeTicketCliente,ClienteHabitual,"
                sSQL &= "VendedorHabitual,VentasEnReposo,ClaveBackoffice,Perfil,TipoTerminal,IP,IPFecha,Pda,SydeRelActiva,IPServidor,IDPinPad,RegistrarActividad)"
                sSQL &= " VALUES("
                sSQL = sSQL & NumeroSQL(NumeroDeTienda) & "," & NumeroSQL(NumeroDeCaja) & ","
                If NombreCaja Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Text values become N'...' Unicode literals with each single quote doubled,
                    ' so a name Caja 'A' is sent as N'Caja ''A'''.
                    sSQL &= "N'" & Replace(NombreCaja, "'", "''") & "',"
                End If
                If NumeroDeFacturaCliente Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Numeric columns pass through NumeroSQL, while DBNull becomes a literal null
                    ' so the column is left empty.
                    sSQL &= NumeroSQL(NumeroDeFacturaCliente) & ","
                End If
                If NumeroDeTicketCliente Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(NumeroDeTicketCliente) & ","
                End If
                If ClienteHabitual Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(ClienteHabitual) & ","
                End If
                If VendedorHabitual Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(VendedorHabitual) & ","
                End If
                ' The flags VentasEnReposo, Pda, SydeRelActiva and RegistrarActividad map DBNull
                ' to 0 and any other value to 1 or 0 via IIf, so they are never written as null.
                If VentasEnReposo Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL = sSQL & IIf(VentasEnReposo, 1, 0) & ","
                End If
                If ClaveBackoffice Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CStr(ClaveBackoffice), "'", "''") & "',"
                End If
                If Perfil Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CStr(Perfil), "'", "''") & "',"
                End If
                If TipoTerminal Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CStr(TipoTerminal), "'", "''") & "',"
                End If
                If IP Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CStr(IP), "'", "''") & "',"
                End If
                If IPFecha Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' IPFecha is converted with CDate and formatted day-first with 24-hour time;
                    ' CONVERT style 103 tells SQL Server to read the text as day/month/year.
                    sSQL &= "CONVERT(Datetime,'" & Format(CDate(Replace(IPFecha, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If Pda Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL = sSQL & IIf(Pda, 1, 0) & ","
                End If
                If SydeRelActiva Is DBNull.Value Then
                    sSQL &= "0,"
                Else
                    sSQL = sSQL & IIf(SydeRelActiva, 1, 0) & ","
                End If
                If IPServidor Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CStr(IPServidor), "'", "''") & "',"
                End If
                If IDPinPad Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CStr(IDPinPad), "'", "''") & "',"
                End If
                If RegistrarActividad Is DBNull.Value Then
                    ' Last value closes the VALUES list, so it ends in ")" instead of a comma.
                    sSQL &= "0)"
                Else
                    sSQL = sSQL & IIf(RegistrarActividad, 1, 0) & ")"
                End If
            Else
                ' The UPDATE assigns the non-key columns listed below, each with the same null and
                ' flag rules as the INSERT branch.
                sSQL = "UPDATE Cajas SET "
                If NombreCaja Is DBNull.Value Then
                    sSQL &= "NombreCaja=null,"
                Else
                    sSQL &= "NombreCaja=N'" & Replace(NombreCaja, "'", "''") & "',"
                End If
                If NumeroDeFacturaCliente Is DBNull.Value Then
                    sSQL &= "NumeroDeFacturaCliente=null,"
                Else
                    sSQL &= "NumeroDeFacturaCliente=" & NumeroSQL(NumeroDeFacturaCliente) & ","
                End If
                If ClienteHabitual Is DBNull.Value Then
                    sSQL &= "ClienteHabitual=null,"
                Else
                    sSQL &= "ClienteHabitual=" & NumeroSQL(ClienteHabitual) & ","
                End If
                If VendedorHabitual Is DBNull.Value Then
                    sSQL &= "VendedorHabitual=null,"
                Else
                    sSQL &= "VendedorHabitual=" & NumeroSQL(VendedorHabitual) & ","
                End If
                If VentasEnReposo Is DBNull.Value Then
                    sSQL &= "VentasEnReposo=0,"
                Else
                    sSQL = sSQL & "VentasEnReposo=" & IIf(VentasEnReposo, 1, 0) & ","
                End If
                If ClaveBackoffice Is DBNull.Value Then
                    sSQL &= "ClaveBackoffice=null,"
                Else
                    sSQL &= "ClaveBackoffice=N'" & Replace(CStr(ClaveBackoffice), "'", "''") & "',"
                End If
                If Perfil Is DBNull.Value Then
                    sSQL &= "Perfil=null,"
                Else
                    sSQL &= "Perfil=N'" & Replace(CStr(Perfil), "'", "''") & "',"
                End If
                If TipoTerminal Is DBNull.Value Then
                    sSQL &= "TipoTerminal=null,"
                Else
                    sSQL &= "TipoTerminal=N'" & Replace(CStr(TipoTerminal), "'", "''") & "',"
                End If
                If IP Is DBNull.Value Then
                    sSQL &= "IP=null,"
                Else
                    sSQL &= "IP=N'" & Replace(CStr(IP), "'", "''") & "',"
                End If
                If IPFecha Is DBNull.Value Then
                    sSQL &= "IPFecha=null,"
                Else
                    sSQL &= "IPFecha=CONVERT(Datetime,'" & Format(CDate(Replace(IPFecha, "'", "''")), "dd/MM/yyyy HH:mm:ss") & "',103),"
                End If
                If Pda Is DBNull.Value Then
                    sSQL &= "Pda=0,"
                Else
                    sSQL = sSQL & "Pda=" & IIf(Pda, 1, 0) & ","
                End If
                If SydeRelActiva Is DBNull.Value Then
                    sSQL &= "SydeRelActiva=0,"
                Else
                    sSQL = sSQL & "SydeRelActiva=" & IIf(SydeRelActiva, 1, 0) & ","
                End If
                If IPServidor Is DBNull.Value Then
                    sSQL &= "IPServidor=null,"
                Else
                    sSQL &= "IPServidor=N'" & Replace(CStr(IPServidor), "'", "''") & "',"
                End If
                If IDPinPad Is DBNull.Value Then
                    sSQL &= "IDPinPad=null,"
                Else
                    sSQL &= "IDPinPad=N'" & Replace(CStr(IDPinPad), "'", "''") & "',"
                End If
                If RegistrarActividad Is DBNull.Value Then
                    ' Last assignment has no trailing comma because the WHERE clause is appended
                    ' directly after it.
                    sSQL &= "RegistrarActividad=0"
                Else
                    sSQL = sSQL & "RegistrarActividad=" & IIf(RegistrarActividad, 1, 0)
                End If

                ' The key columns appear only in the filter, so an update cannot move a till to
                ' another store or number.
                sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda) & " AND NumeroDeCaja=" & NumeroSQL(NumeroDeCaja)
            End If
            ' If this statement throws, control jumps to the Catch and the timestamp update below
            ' is not attempted.
            VGSQL.ExecuteSQL(sSQL, False, True)
            ' Done as its own statement so both the INSERT and UPDATE paths share it; a DBNull
            ' FechaUltimaModificacion makes CDate throw here, after the main statement has already
            ' run, and the error lands in sError.
            sSQL = "UPDATE Cajas SET FechaUltimaModificacion=CONVERT(Datetime,'" & Format(CDate(FechaUltimaModificacion), "dd/MM/yyyy HH:mm:ss") & "',103)"
            sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda) & " AND NumeroDeCaja=" & NumeroSQL(NumeroDeCaja)
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message & "sSQL: " & sSQL
        End Try
    End Sub
    ''' <summary>
    ''' Inserts or updates one character-set translation row identified by IdCharset and
    ''' SecuenciaEntrada, then stamps its modification time.
    ''' </summary>
    Private Shared Sub AltaModificacionTPVPerifericosCharset(ByVal bAlta As Object, ByVal IdCharset As Object, ByVal SecuenciaEntrada As Object, ByVal SecuenciaSalida As Object, ByVal Id As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If bAlta Then
                sSQL = "INSERT INTO TPVPerifericosCharset (IdCharset,SecuenciaEntrada,SecuenciaSalida,Id)"
                sSQL &= " VALUES("
                ' IdCharset is written without a null check, unlike the other columns, as it is
                ' part of the row's key.
                sSQL = sSQL & NumeroSQL(IdCharset) & ","
                If SecuenciaEntrada Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(SecuenciaEntrada, "'", "''") & "',"
                End If
                If SecuenciaSalida Is DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(SecuenciaSalida, "'", "''") & "',"
                End If
                If Id Is DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL = sSQL & NumeroSQL(Id) & ")"
                End If
            Else
                ' Only Id and SecuenciaSalida are changed; IdCharset and SecuenciaEntrada serve
                ' solely to locate the row.
                sSQL = "UPDATE TPVPerifericosCharset SET "
                If Id Is DBNull.Value Then
                    sSQL &= "Id=null,"
                Else
                    sSQL = sSQL & "Id=" & NumeroSQL(Id) & ","
                End If
                If SecuenciaSalida Is DBNull.Value Then
                    sSQL &= "SecuenciaSalida=null"
                Else
                    sSQL &= "SecuenciaSalida=N'" & Replace(SecuenciaSalida, "'", "''") & "'"
                End If
                ' COLLATE Latin1_General_CS_AS makes the sequence comparison case- and
                ' accent-sensitive, so sequences differing only in letter case match different
                ' rows.
                sSQL = sSQL & " WHERE IdCharset=" & NumeroSQL(IdCharset) & " AND SecuenciaEntrada  COLLATE Latin1_General_CS_AS=N'" & Replace(SecuenciaEntrada, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
            ' Uses the same key and collation as the main statement so the timestamp lands on the
            ' row just inserted or updated.
            sSQL = "UPDATE TPVPerifericosCharset SET FechaUltimaModificacion=CONVERT(Datetime,'" & Format(CDate(FechaUltimaModificacion), "dd/MM/yyyy HH:mm:ss") & "',103)"
            sSQL = sSQL & " WHERE IdCharset=" & NumeroSQL(IdCharset) & " AND SecuenciaEntrada  COLLATE Latin1_General_CS_AS=N'" & Replace(SecuenciaEntrada, "'", "''") & "'"
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' This routine reports with " SQL= " as the separator, unlike the "sSQL: " text used
            ' by the other two routines.
            sError = ex.Message & " SQL= " & sSQL
        End Try
    End Sub
#End Region
End Class
