' Exposes two SOAP web methods that run against a per-client database, both gated by the
' credentials carried in the oCredenciales SOAP header. Each call first turns IdClienteSydeRel
' into a connection string through Aplicacion.CadenaDeConexion and passes that same string to
' oCredenciales.ComprobarCredenciales; only when that check returns True does any query run.
' InsertCliente2 builds two INSERT statements as SQL text, one for the customer and one for its
' base address, and sends both in a single transactional batch, reporting failure as an error
' message string. Saldo runs a caller-supplied scalar query and returns its value as a Double.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Xml.Serialization
Imports System.xml
Imports System.Web

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' The header is declared InOut, so oCredenciales is read from the request and also written
    ''' back into the response. The method returns an empty string on success and also when the
    ''' credential check fails, because sMsgError is only set inside the Catch; any exception thrown
    ''' by the lookup or the insert yields its message instead.
    ''' </summary>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    <WebMethod()>
    Public Function InsertCliente2(IdClienteSydeRel As Integer, CodigoDeCliente As Integer, Nombre As String, RazonSocial As String, Domicilio As String, CP As String, Poblacion As String, CIF As String, Exportacion As Integer, Telf1 As String, Telf2 As String, Fax As String, Tarifa As String, RecargoEnIva As Integer, ExentoDeIva As Integer, VentasConIva As Integer, _
                               Descuento1 As Double, Pais As String, ClienteObsoleto As Integer, AlbaranValorado As Integer, FacturaPorAlbaran As Integer, FacturacionPorCentros As Integer, SuministroTotal As Integer, CodArtSegunCli As Integer, Intracomunitario As Integer, Nacional As Integer, EsGrupo As Integer, FormaDePago As String, Serie As String, Observaciones As String, Email1 As String, Email2 As String, CuentaContable As String, TarjetaFidelizacion As String, Tienda As Integer, TipoDeCliente As String, CuentaContableVentas As String, CentroCoste As String, FechaMandato As String, Mandato As String, Juridica As Integer, UsarIban As Integer, _
                               ClientesExtendidoFecha1 As String, ClientesExtendidoFecha2 As String, ClientesExtendidoFecha3 As String, ClientesExtendidoNombre1 As String, ClientesExtendidoNombre2 As String, ClientesExtendidoNombre3 As String, _
                               ClientesExtendidoNombreEx1 As String, ClientesExtendidoNombreEx2 As String, _
                               ClientesExtendidoNumerador1 As Integer, ClientesExtendidoNumerador2 As Integer, ClientesExtendidoNumerador3 As Integer, _
                               ClientesExtendidoAcumulado1 As Double, ClientesExtendidoAcumulado2 As Double, ClientesExtendidoAcumulado3 As Double, _
                               ClientesExtendidoObservaciones1 As String, ClientesExtendidoObservaciones2 As String, ClientesExtendidoObservaciones3 As String, _
                               ClientesExtendidoBooleano1 As Integer, ClientesExtendidoBooleano2 As Integer, ClientesExtendidoBooleano3 As Integer, _
                               ClientesExtendidoRelacionado1 As String, ClientesExtendidoRelacionado2 As String) As String


        Dim sRes As String
        Dim sMsgError As String
        ' This connection string drives both the credential check and every query below, so the
        ' customer goes into whichever database IdClienteSydeRel selects.
        Dim sCad As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sMsgError = ""

        ' Nothing is read or written unless the credentials are accepted against this connection
        ' string.
        If oCredenciales.ComprobarCredenciales(sCad) = True Then

            Try


                Dim RegistroClientes As String
                Dim sTipoCliente As String
                ' TipoDeCliente is only kept if it already exists in TiposDeCliente; single quotes
                ' are doubled so the value stays inside the N'' literal, for example Tipo'A
                ' becomes N'Tipo''A'.
                sTipoCliente = Aplicacion.ExecuteScalar(sCad, "SELECT TipoDeCliente FROM TiposDeCliente WHERE TipoDeCliente=N'" & Replace(TipoDeCliente, "'", "''") & "'")
                If sTipoCliente Is Nothing OrElse sTipoCliente = "" Then
                    ' An unknown or empty type falls back to the default held in Empresa;
                    ' Convert.ToString keeps sTipoCliente a String even if the scalar comes back
                    ' as a non-string object.
                    sTipoCliente = Convert.ToString(Aplicacion.ExecuteScalar(sCad, "Select TipoCliente FROM Empresa"))
                End If

                ' The column order listed here must match the order in which values are appended
                ' below one by one; adding or moving a column means changing both places in step.
                RegistroClientes = "INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion, CIF,"
                RegistroClientes += " Exportacion, Telefono1, Telefono2, Fax,Tarifa,RecargoEnElIva,ExentoDeIva, VentasConIvaIncluido,"
                RegistroClientes += " Descuento1,Pais,ClienteObsoleto,AlbaranValorado,FacturaPorAlbaran,"
                RegistroClientes += " FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,"
                RegistroClientes += " EsGrupo, FormaDePago, Serie, Email1, Email2,Observaciones,CuentaContable,TarjetaFidelizacion,"
                ' ClienteGenerico and AgruparFacturacionSuPedido have no matching parameter; they
                ' get fixed values later in the VALUES list.
                RegistroClientes += " ClienteGenerico,AgruparFacturacionSuPedido,TipoDeCliente,Tienda,CuentaContableVentas,CentroCoste, "
                RegistroClientes += "FechaMandato,Mandato,Juridica,UsarIban,"
                RegistroClientes += "ClientesExtendidoFecha1,ClientesExtendidoFecha2,ClientesExtendidoFecha3,ClientesExtendidoNombre1,ClientesExtendidoNombre2,"
                RegistroClientes += "ClientesExtendidoNombre3,ClientesExtendidoNombreEx1,ClientesExtendidoNombreEx2,ClientesExtendidoNumerador1,ClientesExtendidoNumerador2,"
                RegistroClientes += "ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1,ClientesExtendidoAcumulado2,ClientesExtendidoAcumulado3,"
                RegistroClientes += "ClientesExtendidoObservaciones1,ClientesExtendidoObservaciones2,ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, "
                RegistroClientes += "ClientesExtendidoBooleano2, ClientesExtendidoBooleano3,ClientesExtendidoRelacionado1,ClientesExtendidoRelacionado2)"
                ' CodigoDeCliente is an Integer and goes in unquoted.
                RegistroClientes = RegistroClientes & " VALUES ( " & CodigoDeCliente & ","
                ' Text fields follow one pattern: Nothing becomes SQL null, anything else has its
                ' quotes doubled and is wrapped in quotes. N'' is used for free-text columns such
                ' as names, addresses and notes, and a plain '' for code-like columns such as CP,
                ' CIF, phones and emails. An empty string is stored as '' rather than null.
                If Nombre Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If RazonSocial Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CP Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(CP, "'", "''") & "',"
                End If
                If Poblacion Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If CIF Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(CIF, "'", "''") & "',"
                End If
                ' Integer flags are normalised to 0 or 1, so Exportacion = 5 or -1 both store 1
                ' and only 0 stores 0.
                RegistroClientes = RegistroClientes & IIf(Exportacion <> 0, 1, 0) & ","
                If Telf1 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Telf1, "'", "''") & "',"
                End If
                If Telf2 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Telf2, "'", "''") & "',"
                End If
                If Fax Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Fax, "'", "''") & "',"
                End If
                If Tarifa Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Tarifa, "'", "''") & "',"
                End If
                ' Replace turns the Double into text using the current culture, then swaps the
                ' decimal comma for the dot SQL expects; in a Spanish culture 12.5 becomes "12,5"
                ' and then 12.5.
                RegistroClientes = RegistroClientes & IIf(RecargoEnIva <> 0, 1, 0) & "," & IIf(ExentoDeIva <> 0, 1, 0) & "," & IIf(VentasConIva <> 0, 1, 0) & "," & Replace(Descuento1, ",", ".") & ","
                If Pais Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Pais, "'", "''") & "',"
                End If
                RegistroClientes = RegistroClientes & IIf(ClienteObsoleto <> 0, 1, 0) & "," & IIf(AlbaranValorado <> 0, 1, 0) & "," & IIf(FacturaPorAlbaran <> 0, 1, 0) & ","
                ' FacturacionPorCentros is an Integer and is written as its raw value, not
                ' normalised to 0/1 like the flags around it.
                RegistroClientes = RegistroClientes & Replace(FacturacionPorCentros, ",", ".") & "," & IIf(SuministroTotal <> 0, 1, 0) & "," & IIf(CodArtSegunCli <> 0, 1, 0) & ","
                RegistroClientes = RegistroClientes & IIf(Intracomunitario <> 0, 1, 0) & "," & IIf(Nacional <> 0, 1, 0) & "," & IIf(EsGrupo <> 0, 1, 0) & ","
                If FormaDePago Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If Serie Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Serie, "'", "''") & "',"
                End If
                If Email1 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Email2, "'", "''") & "',"
                End If
                If Observaciones Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If CuentaContable Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(CuentaContable, "'", "''") & "',"
                End If

                If TarjetaFidelizacion Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If
                ' ClienteGenerico is fixed at 1 and AgruparFacturacionSuPedido at 0. TipoDeCliente
                ' uses the resolved sTipoCliente rather than the raw parameter, and Tienda goes in
                ' as its raw integer.
                RegistroClientes = RegistroClientes + "1,0,'" + Replace(sTipoCliente, "'", "''") + "'," & Tienda & ","

                If CuentaContableVentas Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If
                If CentroCoste Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                ' In Visual Basic, a Nothing string compares equal to "", so both Nothing and an
                ' empty FechaMandato are written as null. Any other value is formatted by FechaSQL
                ' and quoted.
                If FechaMandato Is DBNull.Value OrElse FechaMandato = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & FechaSQL(FechaMandato) & "',"
                End If
                If Mandato Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    ' Mandato is treated like the other free-text fields, so Nothing stores null
                    ' but "" stores an empty N''.
                    RegistroClientes = RegistroClientes & "N'" & Replace(Mandato, "'", "''") & "',"
                End If
                RegistroClientes = RegistroClientes & IIf(Juridica <> 0, 1, 0) & ","
                RegistroClientes = RegistroClientes & IIf(UsarIban <> 0, 1, 0) & ","

                ' The extended text fields differ from the earlier ones: both Nothing and ""
                ' become null, because of Visual Basic's string equality. The extended dates are
                ' passed through as quoted text without FechaSQL, so the database itself has to
                ' parse whatever format the caller sends.
                If ClientesExtendidoFecha1 Is DBNull.Value OrElse ClientesExtendidoFecha1 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoFecha1, "'", "''") & "',"
                End If
                If ClientesExtendidoFecha2 Is DBNull.Value OrElse ClientesExtendidoFecha2 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoFecha2, "'", "''") & "',"
                End If
                If ClientesExtendidoFecha3 Is DBNull.Value OrElse ClientesExtendidoFecha3 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoFecha3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre1 Is DBNull.Value OrElse ClientesExtendidoNombre1 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoNombre1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre2 Is DBNull.Value OrElse ClientesExtendidoNombre2 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoNombre2, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre3 Is DBNull.Value OrElse ClientesExtendidoNombre3 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoNombre3, "'", "''") & "',"
                End If

                ' The two NombreEx fields use the same rule, with null for Nothing or empty and a
                ' quote-doubled N'' literal otherwise.
                If ClientesExtendidoNombreEx1 Is DBNull.Value OrElse ClientesExtendidoNombreEx1 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoNombreEx1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx2 Is DBNull.Value OrElse ClientesExtendidoNombreEx2 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoNombreEx2, "'", "''") & "',"
                End If

                ' The Numerador values are Integers, so the comma replacement has nothing to
                ' change and the numbers go in unquoted.
                RegistroClientes = RegistroClientes & Replace(ClientesExtendidoNumerador1, ",", ".") & ","
                RegistroClientes = RegistroClientes & Replace(ClientesExtendidoNumerador2, ",", ".") & ","
                RegistroClientes = RegistroClientes & Replace(ClientesExtendidoNumerador3, ",", ".") & ","

                ' The Acumulado values are Doubles and get the same culture fix as Descuento1, so
                ' 1234,56 produced by a comma culture is sent as 1234.56.
                RegistroClientes = RegistroClientes & Replace(ClientesExtendidoAcumulado1, ",", ".") & ","
                RegistroClientes = RegistroClientes & Replace(ClientesExtendidoAcumulado2, ",", ".") & ","
                RegistroClientes = RegistroClientes & Replace(ClientesExtendidoAcumulado3, ",", ".") & ","

                If ClientesExtendidoObservaciones1 Is DBNull.Value OrElse ClientesExtendidoObservaciones1 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoObservaciones1, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones2 Is DBNull.Value OrElse ClientesExtendidoObservaciones2 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoObservaciones2, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones3 Is DBNull.Value OrElse ClientesExtendidoObservaciones3 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoObservaciones3, "'", "''") & "',"
                End If

                ' The extended booleans are normalised the same way as the main flags: any nonzero
                ' value stores 1.
                RegistroClientes = RegistroClientes & IIf(ClientesExtendidoBooleano1 <> 0, 1, 0) & ","
                RegistroClientes = RegistroClientes & IIf(ClientesExtendidoBooleano2 <> 0, 1, 0) & ","
                RegistroClientes = RegistroClientes & IIf(ClientesExtendidoBooleano3 <> 0, 1, 0) & ","

                If ClientesExtendidoRelacionado1 Is DBNull.Value OrElse ClientesExtendidoRelacionado1 = "" Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoRelacionado1, "'", "''") & "',"
                End If
                ' The last value closes the VALUES list with a parenthesis instead of a trailing
                ' comma; any column added after it must move this closing bracket.
                If ClientesExtendidoRelacionado2 Is DBNull.Value OrElse ClientesExtendidoRelacionado2 = "" Then
                    RegistroClientes += "null)"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(ClientesExtendidoRelacionado2, "'", "''") & "')"
                End If


                ' The finished customer statement is kept here because RegistroClientes is reused
                ' to build the address statement.
                Dim sInsertCliente As String = RegistroClientes


                ' This second row repeats contact data from the customer as its base address. The
                ' mapping is Telf2 to Movil, RazonSocial to Empresa and Email1 to Email; Telf1,
                ' Fax, Domicilio and the rest keep their own columns.
                RegistroClientes = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                RegistroClientes += " VALUES ( "
                ' The same null and quote-doubling rules as the customer insert apply here, so
                ' both rows store identical text for shared fields.
                If Nombre Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Domicilio Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CP Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(CP, "'", "''") & "',"
                End If
                If Poblacion Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If Telf1 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Telf1, "'", "''") & "',"
                End If
                If Telf2 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Telf2, "'", "''") & "',"
                End If
                If Fax Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Fax, "'", "''") & "',"
                End If
                If RazonSocial Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Email1 Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Email1, "'", "''") & "',"
                End If
                If Pais Is Nothing Then
                    RegistroClientes += "null,"
                Else
                    RegistroClientes = RegistroClientes & "'" & Replace(Pais, "'", "''") & "',"
                End If
                ' Tipo 'Cliente' together with ValorTipo = CodigoDeCliente ties this address to
                ' the new customer, and EsBase = 1 marks it as that customer's base address.
                RegistroClientes += "'Cliente'," & CodigoDeCliente & ",1)"

                ' Both inserts go in one batch inside one transaction. XACT_ABORT ON makes SQL
                ' Server roll back the whole transaction on a runtime error, so a failed address
                ' insert also undoes the customer row and no customer is left without its base
                ' address.
                Aplicacion.ExecuteSQL(sCad, "SET XACT_ABORT ON; BEGIN TRANSACTION; " & sInsertCliente & "; " & RegistroClientes & "; COMMIT TRANSACTION;", Nothing)

            Catch exc As Exception
                ' The exception is not rethrown. Its message becomes the return value, so callers
                ' must treat any non-empty result as a failure.
                sMsgError = exc.Message
            End Try
        End If

        sRes = sMsgError

        Return sRes
    End Function

    ''' <summary>
    ''' The query text sSQL is run exactly as received, and the first column of the first row is
    ''' converted to Double.
    ''' </summary>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function Saldo(ByVal IdClienteSydeRel As Integer, ByVal sSQL As String) As Double

        ' dRes keeps its default of 0 when the credentials are rejected, so a rejected call looks
        ' the same as a balance of zero.
        Dim dRes As Double
        Dim sCad As String
        sCad = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCad) = True Then
            ' The scalar result is converted implicitly to Double here, so the query must produce
            ' a numeric value.
            dRes = Aplicacion.ExecuteScalar(sCad, sSQL)
        End If

        Return dRes

    End Function


End Class
