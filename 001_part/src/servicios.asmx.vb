' Updates one customer through a SOAP web method. The request's credentials header is checked
' against a connection string chosen by IdClienteSydeRel. If the customer code exists, the method
' builds an UPDATE for the Clientes row one column at a time. It then builds a second UPDATE that
' copies the name, address, phone, company, email and country into the matching base row of
' DireccionesVarias. Both statements run through Aplicacion.ExecuteSQL on the same connection
' string. The method returns a string that is empty unless a not-found message or an exception
' message was recorded.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib.Zip
Imports CynoRex
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Receives every Clientes column as a separate argument and overwrites all of them, so a
    ''' caller must send current values even for fields it does not mean to change. The SoapHeader
    ''' attribute binds the incoming credentials header to the oCredenciales member, and InOut sends
    ''' that header back in the response as well.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function UpdateCliente1(ByVal IdClienteSydeRel As Integer, _
                                  ByVal CodigoDeCliente As Integer, _
                                  ByVal Nombre As String, _
                                  ByVal RazonSocial As String, _
                                  ByVal Domicilio As String, _
                                  ByVal CP As String, _
                                  ByVal Poblacion As String, _
                                  ByVal CIF As String, _
                                  ByVal Exportacion As Integer, _
                                  ByVal Telf1 As String, _
                                  ByVal Telf2 As String, _
                                  ByVal Fax As String, _
                                  ByVal Tarifa As String, _
                                  ByVal RecargoEnIva As Integer, _
                                  ByVal ExentoDeIva As Integer, _
                                  ByVal VentasConIva As Integer, _
                                  ByVal Descuento1 As Double, _
                                  ByVal Pais As String, _
                                  ByVal ClienteObsoleto As Integer, _
                                  ByVal AlbaranValorado As Integer, _
                                  ByVal FacturaPorAlbaran As Integer, _
                                  ByVal FacturacionPorCentros As Integer, _
                                  ByVal SuministroTotal As Integer, _
                                  ByVal CodArtSegunCli As Integer, _
                                  ByVal Intracomunitario As Integer, _
                                  ByVal Nacional As Integer, _
                                  ByVal EsGrupo As Integer, _
                                  ByVal FormaDePago As String, _
                                  ByVal Serie As String, _
                                  ByVal Observaciones As String, _
                                  ByVal Email1 As String, _
                                  ByVal Email2 As String, _
                                  ByVal TarjetaFidelizacion As String, _
                                  ByVal TipoDeCliente As String, _
                                  ByVal ClientesExtendidoFecha1 As String, _
                                  ByVal ClientesExtendidoFecha2 As String, _
                                  ByVal ClientesExtendidoFecha3 As String, _
                                  ByVal ClientesExtendidoNombre1 As String, _
                                  ByVal ClientesExtendidoNombre2 As String, _
                                  ByVal ClientesExtendidoNombre3 As String, _
                                  ByVal ClientesExtendidoNombreEx1 As String, _
                                  ByVal ClientesExtendidoNombreEx2 As String, _
                                  ByVal ClientesExtendidoNumerador1 As Int32, _
                                  ByVal ClientesExtendidoNumerador2 As Int32, _
                                  ByVal ClientesExtendidoNumerador3 As Int32, _
                                  ByVal ClientesExtendidoAcumulado1 As Double, _
                                  ByVal ClientesExtendidoAcumulado2 As Double, _
                                  ByVal ClientesExtendidoAcumulado3 As Double, _
                                  ByVal ClientesExtendidoObservaciones1 As String, _
                                  ByVal ClientesExtendidoObservaciones2 As String, _
                                  ByVal ClientesExtendidoObservaciones3 As String, _
                                  ByVal ClientesExtendidoBooleano1 As Integer, _
                                  ByVal ClientesExtendidoBooleano2 As Integer, _
                                  ByVal ClientesExtendidoBooleano3 As Integer) As String

        ' The connection string is picked per IdClienteSydeRel. The same string is used for the
        ' credentials check and for both UPDATE statements, so all three act on the same database.
        Dim cnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim error_cadena As String
        ' The empty string doubles as the success result, because this variable is returned as is
        ' when no branch assigns it.
        error_cadena = ""

        ' If the credentials check fails, no SQL runs and the method returns the empty string, the
        ' same value a successful update returns.
        If oCredenciales.ComprobarCredenciales(cnn) Then
            Try
                ' ExisteCliente decides whether anything is written. A missing code skips both
                ' updates and produces the not-found message instead.
                If ExisteCliente(IdClienteSydeRel, CodigoDeCliente) Then

                    Dim cadSQL As String
                    ' Each fragment appended below ends with a comma, so the next column can
                    ' follow directly. Only the last SET item, FechaUltimaModificacion, has no
                    ' trailing comma, which lets the WHERE clause be added after it.
                    cadSQL = "UPDATE Clientes SET "

                    ' Plain text columns follow one pattern. A Nothing argument writes SQL null.
                    ' Any other value, including an empty string, is written as an N-prefixed
                    ' Unicode literal, so "" becomes N'' and not null.
                    If Nombre Is Nothing Then
                        cadSQL = cadSQL & "Nombre=" & "null" & ","
                    Else
                        ' Single quotes are doubled so the value stays inside its literal. For
                        ' example, O'Neil is written as N'O''Neil'.
                        cadSQL = cadSQL & "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If

                    If RazonSocial Is Nothing Then
                        cadSQL = cadSQL & "RazonSocial=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If

                    If Domicilio Is Nothing Then
                        cadSQL = cadSQL & "Domicilio=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If

                    If CP Is Nothing Then
                        cadSQL = cadSQL & "CodigoPostal=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If

                    If Poblacion Is Nothing Then
                        cadSQL = cadSQL & "Poblacion=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If

                    If CIF Is Nothing Then
                        cadSQL = cadSQL & "CIF=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "CIF=N'" & Replace(CIF, "'", "''") & "',"
                    End If

                    ' Integer flags are reduced to 0 or 1, so any nonzero value becomes 1. For
                    ' example, -1 and 5 both write Exportacion=1.
                    cadSQL = cadSQL & ("Exportacion=" & IIf(Exportacion <> 0, 1, 0)) & ","


                    If Telf1 Is Nothing Then
                        cadSQL = cadSQL & "Telefono1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If

                    If Telf2 Is Nothing Then
                        cadSQL = cadSQL & "Telefono2=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Telefono2=N'" & Replace(Telf2, "'", "''") & "',"
                    End If

                    If Fax Is Nothing Then
                        cadSQL = cadSQL & "Fax=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If

                    If Tarifa Is Nothing Then
                        cadSQL = cadSQL & "Tarifa=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Tarifa=N'" & Replace(Tarifa, "'", "''") & "',"
                    End If

                    cadSQL = cadSQL & ("RecargoEnElIva=" & IIf(RecargoEnIva <> 0, 1, 0)) & ",ExentoDeIva=" & IIf(ExentoDeIva <> 0, 1, 0) & ",VentasConIvaIncluido=" & IIf(VentasConIva <> 0, 1, 0) & ","

                    ' The Double is turned into text using the current culture, then commas are
                    ' swapped for dots so SQL reads a decimal point. Under a culture with a
                    ' decimal comma, 7.5 becomes "7,5" and is written as Descuento1=7.5. The value
                    ' is unquoted and has no null branch.
                    cadSQL = cadSQL & "Descuento1=" & Replace(Descuento1, ",", ".") & ","

                    If Pais Is Nothing Then
                        cadSQL = cadSQL & "Pais=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Pais=N'" & Replace(Pais, "'", "''") & "',"
                    End If

                    cadSQL = cadSQL & ("ClienteObsoleto=" & IIf(ClienteObsoleto <> 0, 1, 0)) & ",AlbaranValorado=" & IIf(AlbaranValorado <> 0, 1, 0) & ",FacturaPorAlbaran=" & IIf(FacturaPorAlbaran <> 0, 1, 0) & ","

                    ' FacturacionPorCentros is an Integer written through the same comma
                    ' replacement. It is not reduced to 0/1 like the neighbouring flags, so 2 is
                    ' stored as 2. SuministroTotal, in the same fragment, is reduced to 0/1.
                    cadSQL = cadSQL & "FacturacionPorCentros=" & Replace(FacturacionPorCentros, ",", ".") & ", SuministroTotal=" & IIf(SuministroTotal <> 0, 1, 0) & ","

                    ' CodArtSegunCli is an Integer, yet it is written as a quoted Unicode literal.
                    ' A value of 1 therefore appears as CodigoArticuloSegunCliente=N'1'. It has no
                    ' null branch.
                    cadSQL = cadSQL & "CodigoArticuloSegunCliente=" & "N'" & Replace(CodArtSegunCli, "'", "''") & "',"

                    cadSQL = cadSQL & ("Intracomunitario=" & IIf(Intracomunitario <> 0, 1, 0)) & ",Nacional=" & IIf(Nacional <> 0, 1, 0) & ",EsGrupo=" & IIf(EsGrupo <> 0, 1, 0) & ","

                    If FormaDePago Is Nothing Then
                        cadSQL = cadSQL & "FormaDePago=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                    End If

                    If Serie Is Nothing Then
                        cadSQL = cadSQL & "Serie=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Serie=N'" & Replace(Serie, "'", "''") & "',"
                    End If

                    If Email1 Is Nothing Then
                        cadSQL = cadSQL & "Email1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Email1=N'" & Replace(Email1, "'", "''") & "',"
                    End If

                    If Email2 Is Nothing Then
                        cadSQL = cadSQL & "Email2=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Email2=N'" & Replace(Email2, "'", "''") & "',"
                    End If

                    If Observaciones Is Nothing Then
                        cadSQL = cadSQL & "Observaciones=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                    End If

                    If TarjetaFidelizacion Is Nothing Then
                        cadSQL = cadSQL & "TarjetaFidelizacion=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "TarjetaFidelizacion=N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                    End If

                    ' TipoDeCliente has no Nothing check and uses a plain quoted literal without
                    ' the N prefix, unlike the other text columns.
                    cadSQL = cadSQL & "TipoDeCliente='" & Replace(TipoDeCliente, "'", "''") & "',"


                    ' Extended text columns treat Nothing and "" alike and write null for both,
                    ' because VB string equality treats Nothing as equal to the empty string. This
                    ' differs from the base columns above, where "" is stored as an empty literal.
                    If ClientesExtendidoFecha1 Is DBNull.Value OrElse ClientesExtendidoFecha1 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoFecha1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoFecha1=N'" & Replace(ClientesExtendidoFecha1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoFecha2 Is DBNull.Value OrElse ClientesExtendidoFecha2 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoFecha2=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoFecha2=N'" & Replace(ClientesExtendidoFecha2, "'", "''") & "',"
                    End If
                    If ClientesExtendidoFecha3 Is DBNull.Value OrElse ClientesExtendidoFecha3 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoFecha3=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoFecha3=N'" & Replace(ClientesExtendidoFecha3, "'", "''") & "',"
                    End If

                    If ClientesExtendidoNombre1 Is DBNull.Value OrElse ClientesExtendidoNombre1 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoNombre1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoNombre1=N'" & Replace(ClientesExtendidoNombre1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombre2 Is DBNull.Value OrElse ClientesExtendidoNombre2 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoNombre2=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoNombre2=N'" & Replace(ClientesExtendidoNombre2, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombre3 Is DBNull.Value OrElse ClientesExtendidoNombre3 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoNombre3=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoNombre3=N'" & Replace(ClientesExtendidoNombre3, "'", "''") & "',"
                    End If

                    If ClientesExtendidoNombreEx1 Is DBNull.Value OrElse ClientesExtendidoNombreEx1 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoNombreEx1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoNombreEx1=N'" & Replace(ClientesExtendidoNombreEx1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombreEx2 Is DBNull.Value OrElse ClientesExtendidoNombreEx2 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoNombreEx2=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoNombreEx2=N'" & Replace(ClientesExtendidoNombreEx2, "'", "''") & "',"
                    End If

                    ' Int32 text contains no comma, so the replacement leaves it as plain digits,
                    ' unquoted. For example, 42 writes ClientesExtendidoNumerador1=42.
                    cadSQL = cadSQL & "ClientesExtendidoNumerador1=" & Replace(ClientesExtendidoNumerador1, ",", ".") & ","
                    cadSQL = cadSQL & "ClientesExtendidoNumerador2=" & Replace(ClientesExtendidoNumerador2, ",", ".") & ","
                    cadSQL = cadSQL & "ClientesExtendidoNumerador3=" & Replace(ClientesExtendidoNumerador3, ",", ".") & ","

                    ' These Double values go through the same culture-text-then-dot conversion as
                    ' Descuento1. For example, 1234.5 under a decimal-comma culture becomes
                    ' "1234,5" and is written as 1234.5.
                    cadSQL = cadSQL & "ClientesExtendidoAcumulado1=" & Replace(ClientesExtendidoAcumulado1, ",", ".") & ","
                    cadSQL = cadSQL & "ClientesExtendidoAcumulado2=" & Replace(ClientesExtendidoAcumulado2, ",", ".") & ","
                    cadSQL = cadSQL & "ClientesExtendidoAcumulado3=" & Replace(ClientesExtendidoAcumulado3, ",", ".") & ","

                    If ClientesExtendidoObservaciones1 Is DBNull.Value OrElse ClientesExtendidoObservaciones1 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoObservaciones1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoObservaciones1=N'" & Replace(ClientesExtendidoObservaciones1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoObservaciones2 Is DBNull.Value OrElse ClientesExtendidoObservaciones2 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoObservaciones2=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoObservaciones2=N'" & Replace(ClientesExtendidoObservaciones2, "'", "''") & "',"
                    End If
                    If ClientesExtendidoObservaciones3 Is DBNull.Value OrElse ClientesExtendidoObservaciones3 = "" Then
                        cadSQL = cadSQL & "ClientesExtendidoObservaciones3=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "ClientesExtendidoObservaciones3=N'" & Replace(ClientesExtendidoObservaciones3, "'", "''") & "',"
                    End If

                    ' The three extended booleans are normalized like the other flags: any nonzero
                    ' Integer writes 1, and zero writes 0.
                    cadSQL = cadSQL & ("ClientesExtendidoBooleano1=" & IIf(ClientesExtendidoBooleano1 <> 0, 1, 0)) & ","
                    cadSQL = cadSQL & ("ClientesExtendidoBooleano2=" & IIf(ClientesExtendidoBooleano2 <> 0, 1, 0)) & ","
                    cadSQL = cadSQL & ("ClientesExtendidoBooleano3=" & IIf(ClientesExtendidoBooleano3 <> 0, 1, 0)) & ","

                    ' Ahora is called with the tenant id and its result is wrapped in single
                    ' quotes. This is the final SET item, so it carries no trailing comma.
                    cadSQL = cadSQL & "FechaUltimaModificacion=" & "'" & Ahora(IdClienteSydeRel) & "'"

                    ' The customer code is an Integer, so it is appended unquoted and the update
                    ' targets every Clientes row with that code.
                    cadSQL = cadSQL & " WHERE CodigoDeCliente=" & CodigoDeCliente

                    ' The Clientes update is sent on its own. It has already been executed by the
                    ' time the DireccionesVarias statement below is built and run.
                    Aplicacion.ExecuteSQL(cnn, cadSQL, Nothing)

                    ' The second statement copies a subset of the same arguments into the
                    ' customer's address row. It uses the same null-or-N-literal pattern, where
                    ' only Nothing becomes null and an empty string stays an empty literal.
                    cadSQL = "UPDATE DireccionesVarias SET "

                    If Nombre Is Nothing Then
                        cadSQL = cadSQL & "Nombre=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If

                    If Domicilio Is Nothing Then
                        cadSQL = cadSQL & "Domicilio=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If

                    If CP Is Nothing Then
                        cadSQL = cadSQL & "CodigoPostal=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If

                    If Poblacion Is Nothing Then
                        cadSQL = cadSQL & "Poblacion=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If

                    If Telf1 Is Nothing Then
                        cadSQL = cadSQL & "Telefono1=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If

                    ' Telf2 is stored in the Movil column here, while in Clientes it goes to
                    ' Telefono2.
                    If Telf2 Is Nothing Then
                        cadSQL = cadSQL & "Movil=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Movil=N'" & Replace(Telf2, "'", "''") & "',"
                    End If

                    If Fax Is Nothing Then
                        cadSQL = cadSQL & "Fax=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If

                    ' RazonSocial fills the Empresa column of the address row.
                    If RazonSocial Is Nothing Then
                        cadSQL = cadSQL & "Empresa=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Empresa=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If

                    ' Only Email1 is copied, into the single Email column. Email2 has no
                    ' counterpart in this table.
                    If Email1 Is Nothing Then
                        cadSQL = cadSQL & "Email=" & "null" & ","
                    Else
                        cadSQL = cadSQL & "Email=N'" & Replace(Email1, "'", "''") & "',"
                    End If

                    If Pais Is Nothing Then
                        ' Pais is the last SET item in this statement, so neither branch appends a
                        ' comma.
                        cadSQL = cadSQL & "Pais=" & "null"
                    Else
                        cadSQL = cadSQL & "Pais=N'" & Replace(Pais, "'", "''") & "'"
                    End If

                    ' Only the base address row for this customer is updated. Rows with another
                    ' Tipo, another ValorTipo or EsBase other than 1 are untouched.
                    cadSQL = cadSQL & " WHERE Tipo='Cliente' AND ValorTipo=" & CodigoDeCliente & " AND EsBase=1"

                    ' This is a separate ExecuteSQL call from the Clientes update. If it throws,
                    ' the catch below records the message after the first statement has already
                    ' been sent.
                    Aplicacion.ExecuteSQL(cnn, cadSQL, Nothing)
                Else
                    ' This fixed message is what the caller sees when ExisteCliente reports no
                    ' such customer code, and in that case no update statement is built.
                    error_cadena = "Cliente no encontrado en central"
                End If

            Catch ex As Exception
                ' Any exception from ExisteCliente, string building or either ExecuteSQL call is
                ' turned into its message text. That text is returned instead of being thrown to
                ' the SOAP caller.
                error_cadena = ex.Message
            End Try
        End If

        ' The result is empty after a successful update or a failed credentials check. Otherwise
        ' it holds the not-found text or an exception message.
        Return error_cadena

    End Function


End Class
