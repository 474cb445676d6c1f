' A single SOAP web method inserts or updates a till row in Cajas, keyed on NumeroDeTienda and
' NumeroDeCaja, from row 0 of the incoming DataTable. It checks the header credentials, passes the
' table through AdjustDSTimeZone and opens one connection. It then decides between insert and
' update with a lookup, disables Cajas_DateTrig and runs one concatenated statement. In a Finally
' it enables the trigger again before closing the connection. A new till is inserted only if its
' shop exists in Tiendas, and the result is an empty string or the exception message.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports CynoRex
Imports CynoRex.Helpers.SqlServer
Imports System.Web.Script.Services

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Declared without an access modifier, so it is Public under Visual Basic rules. It returns ""
    ''' after success, after a failed credential check, and also when a new till names a shop that
    ''' does not exist.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Function AltaModificacionCajas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        Dim sCadenaDeConexion As String
        Dim CnContabilidad As SqlConnection

        Dim dtt As DataTable

        Dim sInsert As String
        Dim sMensajeError As String

        Dim blnAlta As Boolean

        ' Resolved first because ComprobarCredenciales needs the connection string.
        sCadenaDeConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        CnContabilidad = Nothing

        blnAlta = False

        sMensajeError = ""

        If Not oCredenciales.ComprobarCredenciales(sCadenaDeConexion) Then Return ""

        'Ajustar los campos DateTime al huso horario de España Península
        AdjustDSTimeZone(dttRegistro)

        Try
            ' If opening fails, the message is returned straight away and no trigger statement
            ' runs.
            CnContabilidad = Aplicacion.AbrirConexion(sCadenaDeConexion)
        Catch ex As Exception
            Return ex.Message
        End Try

        Try
            With dttRegistro

                ' Only Rows(0) is read. The key literals built here with LiteralNumerico are built
                ' again the same way for the UPDATE WHERE clause.
                dtt = Aplicacion.ExecuteSQL2DT(CnContabilidad, "SELECT * FROM Cajas WHERE NumeroDeTienda=" & LiteralNumerico(.Rows(0).Item("NumeroDeTienda")) & " AND " & _
                                      "NumeroDeCaja=" & LiteralNumerico(.Rows(0).Item("NumeroDeCaja")), Nothing)
                ' Nothing or zero rows both select the INSERT path.
                If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                    blnAlta = True
                End If

                ' Unlike the ENABLE in Finally, this call has no Try of its own. If it fails,
                ' control goes to the Catch, its message becomes the result and no write happens.
                Aplicacion.ExecuteSQL(CnContabilidad, "ALTER TABLE [Cajas] DISABLE TRIGGER Cajas_DateTrig", Nothing)

                If blnAlta Then
                    'alta
                    'hay que comprobar que la tienda exista
                    dtt = Aplicacion.ExecuteSQL2DT(CnContabilidad, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & LiteralNumerico(.Rows(0).Item("NumeroDeTienda")), Nothing)
                    ' Exit Try leaves the block without setting sMensajeError and skips the
                    ' ExecuteSQL call. The Finally still runs, so the caller receives "".
                    If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                        'error
                        Exit Try
                    End If

                    'siempre se inserta completamente, tambien las actualizaciones
                    sInsert = "INSERT INTO Cajas (NumeroDeTienda,NumeroDeCaja,NombreCaja,NumeroDeFacturaCliente,NumeroDeTicketCliente,ClienteHabitual," + _
                      "VendedorHabitual,VentasEnReposo,ClaveBackoffice,Perfil,TipoTerminal,IP,IPFecha," + _
                      "Pda,SydeRelActiva,IPServidor,IDPinPad,FechaUltimaModificacion)" + _
                      " VALUES ("
                    ' The column list has 18 names. After the two keys come 16 value blocks in the
                    ' same order, and only the last one, FechaUltimaModificacion, closes with ")".
                    sInsert &= LiteralNumerico(.Rows(0).Item("NumeroDeTienda")) & "," & LiteralNumerico(.Rows(0).Item("NumeroDeCaja")) & ","
                    If (.Rows(0).Item("NombreCaja") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        ' Text is quoted as '...' with each ' doubled, without the N prefix used
                        ' for Mesas.
                        sInsert &= "'" & Replace(.Rows(0).Item("NombreCaja"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("NumeroDeFacturaCliente") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= LiteralNumerico(.Rows(0).Item("NumeroDeFacturaCliente")) & ","
                    End If

                    If (.Rows(0).Item("NumeroDeTicketCliente") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= LiteralNumerico(.Rows(0).Item("NumeroDeTicketCliente")) & ","
                    End If

                    If (.Rows(0).Item("ClienteHabitual") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= LiteralNumerico(.Rows(0).Item("ClienteHabitual")) & ","
                    End If

                    If (.Rows(0).Item("VendedorHabitual") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= LiteralNumerico(.Rows(0).Item("VendedorHabitual")) & ","
                    End If

                    If (.Rows(0).Item("VentasEnReposo") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        ' In Cajas a DBNull flag is stored as null, not as 0 or 1. A value goes
                        ' through IIf, which converts the cell to Boolean, so True gives 1.
                        sInsert &= IIf(.Rows(0).Item("VentasEnReposo"), 1, 0) & ","
                    End If

                    If (.Rows(0).Item("ClaveBackoffice") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("ClaveBackoffice"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("Perfil") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("Perfil"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("TipoTerminal") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("TipoTerminal"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("IP") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("IP"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("IPFecha") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        ' FechaSQL gives the year-first pattern for a DateTime, and the quotes are
                        ' added here.
                        sInsert &= "'" & FechaSQL(.Rows(0).Item("IPFecha")) & "',"
                    End If

                    If (.Rows(0).Item("Pda") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= IIf(.Rows(0).Item("Pda"), 1, 0) & ","
                    End If

                    If (.Rows(0).Item("SydeRelActiva") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        ' SydeRelActiva is written only on insert; the UPDATE list below does not
                        ' include it.
                        sInsert &= IIf(.Rows(0).Item("SydeRelActiva"), 1, 0) & ","
                    End If

                    If (.Rows(0).Item("IPServidor") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("IPServidor"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("IDPinPad") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("IDPinPad"), "'", "''") & "',"
                    End If

                    If (.Rows(0).Item("FechaUltimaModificacion") Is DBNull.Value) Then
                        sInsert &= "null)"
                    Else
                        ' FechaUltimaModificacion is written only on insert.
                        sInsert &= "'" & FechaSQL(.Rows(0).Item("FechaUltimaModificacion")) & "')"
                    End If

                Else

                    'actualizacion
                    sInsert = "UPDATE Cajas SET NombreCaja="
                    ' The update sets only NombreCaja, IP, IPFecha, Pda, IPServidor and IDPinPad.
                    ' Counters, habitual client and seller, the other flags, the texts and
                    ' FechaUltimaModificacion all keep their stored values.
                    If (.Rows(0).Item("NombreCaja") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("NombreCaja"), "'", "''") & "',"
                    End If

                    sInsert &= "IP="
                    If (.Rows(0).Item("IP") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("IP"), "'", "''") & "',"
                    End If

                    sInsert &= "IPFecha="
                    If (.Rows(0).Item("IPFecha") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & FechaSQL(.Rows(0).Item("IPFecha")) & "',"
                    End If

                    sInsert &= "Pda="
                    If (.Rows(0).Item("Pda") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= IIf(.Rows(0).Item("Pda"), 1, 0) & ","
                    End If

                    sInsert &= "IPServidor="
                    If (.Rows(0).Item("IPServidor") Is DBNull.Value) Then
                        sInsert &= "null,"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("IPServidor"), "'", "''") & "',"
                    End If

                    sInsert &= "IDPinPad="
                    If (.Rows(0).Item("IDPinPad") Is DBNull.Value) Then
                        ' IDPinPad is the last SET item, so neither branch adds a comma before the
                        ' WHERE clause.
                        sInsert &= "null"
                    Else
                        sInsert &= "'" & Replace(.Rows(0).Item("IDPinPad"), "'", "''") & "'"
                    End If

                    ' Uses the same key literals as the lookup, so the update targets the till
                    ' that lookup found.
                    sInsert &= " WHERE NumeroDeTienda=" & LiteralNumerico(.Rows(0).Item("NumeroDeTienda")) & " AND " & _
                               "NumeroDeCaja=" & LiteralNumerico(.Rows(0).Item("NumeroDeCaja"))

                End If

            End With
            ' A single call serves both branches. It is reached only after one branch has assigned
            ' sInsert, because the missing-shop case leaves through Exit Try.
            Aplicacion.ExecuteSQL(CnContabilidad, sInsert, Nothing)

        Catch exx As Exception
            ' Failures from the lookups, the DISABLE, the building of the statement or the write
            ' all end up here as the message that is returned.
            sMensajeError = exx.Message
        Finally
            Try
                ' Runs on every exit from the Try. Its own failure is swallowed, so it never
                ' replaces the result.
                Aplicacion.ExecuteSQL(CnContabilidad, "ALTER TABLE [Cajas] ENABLE TRIGGER Cajas_DateTrig", Nothing)
            Catch
            End Try
        End Try


        ' Reached on both the success and the error path once the connection has been opened.
        Aplicacion.CerrarConexion(CnContabilidad)

        Return sMensajeError

    End Function


End Class
