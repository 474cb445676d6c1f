' Writes one row of the TPVPerifericos table, which holds a peripheral's port and serial settings
' keyed by store, till and peripheral number. A single shared method builds either an INSERT (when
' bAlta is true) or an UPDATE as literal SQL text. Each optional value is written as null when it
' is DBNull.Value, and otherwise as a quoted Unicode string or a NumeroSQL-formatted number. After
' that statement runs through VGSQL.ExecuteSQL, a second UPDATE stamps FechaUltimaModificacion on
' the same key, so that column is set in both modes. Exceptions do not propagate; their message
' comes back through sError.
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.xml
Imports System.data.sqlclient
Imports DevExpress.XtraPrinting
Imports System.Web.Mail
Imports System.io
Imports SkinTpvNetVerdeNET
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports CynoRex.TPV.Net.ServicioCentralTpv

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Arguments are Object so a caller can pass DBNull.Value for any optional column, and bAlta
    ''' and Activo are converted to Boolean implicitly. sError is written only when an exception is
    ''' caught, so a value the caller put there beforehand is still there after a successful call.
    ''' </summary>
    Public Shared Sub AltaModificacionTPVPerifericos(ByVal bAlta As Object, ByVal iTienda As Object, ByVal iCaja As Object, ByVal iPeriferico As Object, ByVal NombrePeriferico As Object, ByVal TipoPeriferico As Object, ByVal TipoPuerto As Object, ByVal NumeroDePuerto As Object, ByVal NombreWin As Object, ByVal Velocidad As Object, ByVal Paridad As Object, ByVal BitsDatos As Object, ByVal BitsStop As Object, ByVal FlowControl As Object, ByVal Activo As Object, ByVal IdCharset As Object, ByVal IdCodigoDeControl As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)
        Try

            Dim sSQL As Object

            If bAlta Then

                ' The column list leaves out FechaUltimaModificacion, and the sixteen values
                ' appended below must follow this exact order.
                sSQL = "INSERT INTO TPVPerifericos (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto,"
                sSQL = sSQL & "NombreWin,Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl)"
                sSQL = sSQL & " VALUES ("
                ' The three key values have no DBNull check in either branch, so they are expected
                ' to be present.
                sSQL = sSQL & NumeroSQL(iTienda) & "," & NumeroSQL(iCaja) & ",'" & NumeroSQL(iPeriferico) & "',"

                ' Every optional value follows the same pattern. DBNull.Value becomes the keyword
                ' null, and text is wrapped as N'...' with each single quote doubled, so ab'c
                ' becomes N'ab''c'. A comma follows every value except the last.
                If NombrePeriferico Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(NombrePeriferico, "'", "''") & "',"
                End If

                If TipoPeriferico Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoPeriferico, "'", "''") & "',"
                End If

                If TipoPuerto Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoPuerto, "'", "''") & "',"
                End If

                If NumeroDePuerto Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(NumeroDePuerto) & ","
                End If

                If NombreWin Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(NombreWin, "'", "''") & "',"
                End If

                If Velocidad Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Velocidad) & ","
                End If

                If Paridad Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Paridad, "'", "''") & "',"
                End If

                If BitsDatos Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(BitsDatos) & ","
                End If

                If BitsStop Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(BitsStop) & ","
                End If

                If FlowControl Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(FlowControl, "'", "''") & "',"
                End If

                If Activo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Activo becomes a bit literal: a value that converts to True writes 1, and
                    ' any other value writes 0.
                    sSQL = sSQL & IIf(Activo, 1, 0) & ","
                End If

                If IdCharset Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(IdCharset) & ","
                End If

                ' This is the last value, so no comma follows it and the closing parenthesis is
                ' appended next.
                If IdCodigoDeControl Is DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & NumeroSQL(IdCodigoDeControl)
                End If

                sSQL = sSQL & ")"

            Else

                ' Every non-key column is assigned, using the same null, quoting and numeric rules
                ' as the INSERT branch. A DBNull argument therefore clears that column rather than
                ' leaving its stored value unchanged.
                sSQL = "UPDATE TPVPerifericos SET NombrePeriferico="

                If NombrePeriferico Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(NombrePeriferico, "'", "''") & "',"
                End If

                sSQL = sSQL & "TipoPeriferico="

                If TipoPeriferico Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoPeriferico, "'", "''") & "',"
                End If

                sSQL = sSQL & "TipoPuerto="

                If TipoPuerto Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoPuerto, "'", "''") & "',"
                End If

                sSQL = sSQL & "NumeroDePuerto="

                If NumeroDePuerto Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(NumeroDePuerto) & ","
                End If

                sSQL = sSQL & "NombreWin="

                If NombreWin Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(NombreWin, "'", "''") & "',"
                End If

                sSQL = sSQL & "Velocidad="

                If Velocidad Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Velocidad) & ","
                End If

                sSQL = sSQL & "Paridad="

                If Paridad Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Paridad, "'", "''") & "',"
                End If

                sSQL = sSQL & "BitsDatos="

                If BitsDatos Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(BitsDatos) & ","
                End If

                sSQL = sSQL & "BitsStop="

                If BitsStop Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(BitsStop) & ","
                End If

                sSQL = sSQL & "FlowControl="

                If FlowControl Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(FlowControl, "'", "''") & "',"
                End If

                sSQL = sSQL & "Activo="

                If Activo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Activo, 1, 0) & ","
                End If

                sSQL = sSQL & "IdCharset="

                If IdCharset Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(IdCharset) & ","
                End If

                sSQL = sSQL & "IdCodigoDeControl="

                ' No comma follows this final assignment because the WHERE clause is appended
                ' directly after it.
                If IdCodigoDeControl Is DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & NumeroSQL(IdCodigoDeControl)
                End If

                ' The three key columns only select the row and are never changed. If no row has
                ' this key, the statement matches nothing.
                sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(iTienda) & " AND NumeroDeCaja=" & NumeroSQL(iCaja) & " AND NumeroDePeriferico=" & NumeroSQL(iPeriferico)

            End If

            ' The main statement runs before the date stamp, because the stamp targets the row
            ' this statement inserts or updates.
            VGSQL.ExecuteSQL(sSQL, False, True)

            ' The invariant culture renders the date day first, then month, four-digit year and
            ' 24-hour time, the order CONVERT style 103 expects, so the machine's regional
            ' settings do not matter. CDate throws if FechaUltimaModificacion is DBNull.Value or
            ' not a date, and the catch then reports it after the main statement has already run.
            sSQL = "UPDATE TPVPerifericos SET FechaUltimaModificacion=CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"

            sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(iTienda) & " AND NumeroDeCaja=" & NumeroSQL(iCaja) & " AND NumeroDePeriferico=" & NumeroSQL(iPeriferico)

            VGSQL.ExecuteSQL(sSQL, False, True)


        Catch ex As Exception
            ' Only the message is kept and nothing is rethrown, so sError is the caller's only
            ' sign of failure.
            sError = ex.Message
        End Try
    End Sub



End Class
