' Adds a new customer through a SOAP web method. It checks the caller's credentials against the
' database chosen by a numeric key, builds two INSERT statements as literal SQL text, and runs
' them together in one transaction. The first statement writes the customer row with its flags,
' accounts and extended fields. The second writes a contact row in DireccionesVarias tied to the
' same customer code. Text values are quoted with single quotes doubled, missing values become SQL
' null, and most integer flags are reduced to 1 or 0. Any exception is caught, and its message
' becomes the method's string result, which is otherwise empty.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports CynoRex
Imports CynoRex.Aplicacion
Imports CynoRex.Tablas
Imports CynoRex.Informes
Imports Newtonsoft
Imports Newtonsoft.Json
Imports CynoRex.Helpers.GenericHelper


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


#Region "Inserciones, Modificaciones, Borrado"


    ''' <summary>
    ''' The SoapHeader attribute fills oCredenciales from the request's SOAP header and, being
    ''' InOut, sends it back in the response header. Most parameters map onto a Clientes column.
    ''' IdClienteSydeRel only selects the connection string, and TipoDeCliente is checked against
    ''' TiposDeCliente before it is stored.
    ''' </summary>
    <WebMethod()> _
    <System.Web.Services.Protocols.SoapHeaderAttribute("oCredenciales", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.InOut)> _
    Public Function InsertCliente1(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, _
         ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, _
         ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, _
         ByVal Exportacion As Integer, _
         ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, _
         ByVal RecargoEnIva As Integer, _
         ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, _
         ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, _
         ByVal FacturaPorAlbaran As Integer, _
         ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, _
         ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, _
         ByVal Observaciones As String, _
         ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, _
         ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String, _
         ByVal FechaMandato As String, _
         ByVal Mandato As String, _
         ByVal Juridica As Integer, _
         ByVal UsarIban As Integer, _
         ByVal ClientesExtendidoFecha1 As String, _
         ByVal ClientesExtendidoFecha2 As String, _
         ByVal ClientesExtendidoFecha3 As String, _
         ByVal ClientesExtendidoNombre1 As String, _
         ByVal ClientesExtendidoNombre2 As String, _
         ByVal ClientesExtendidoNombre3 As String, _
         ByVal ClientesExtendidoNombreEx1 As String, _
         ByVal ClientesExtendidoNombreEx2 As String, _
         ByVal ClientesExtendidoNumerador1 As Integer, _
         ByVal ClientesExtendidoNumerador2 As Integer, _
         ByVal ClientesExtendidoNumerador3 As Integer, _
         ByVal ClientesExtendidoAcumulado1 As Double, _
         ByVal ClientesExtendidoAcumulado2 As Double, _
         ByVal ClientesExtendidoAcumulado3 As Double, _
         ByVal ClientesExtendidoObservaciones1 As String, _
         ByVal ClientesExtendidoObservaciones2 As String, _
         ByVal ClientesExtendidoObservaciones3 As String, _
         ByVal ClientesExtendidoBooleano1 As Integer, _
         ByVal ClientesExtendidoBooleano2 As Integer, _
         ByVal ClientesExtendidoBooleano3 As Integer) As String


        ' The connection string is resolved from IdClienteSydeRel, so the same method writes to
        ' whichever database that key selects. The credential check, the lookups and the final
        ' batch all use it.
        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sSQL As String
        ' Only the Catch block ever assigns this, so it stays empty unless an exception occurs.
        Dim sResultado As String = "" 'Resultado, codigo de error o OK
        ' Holds the customer type actually written, which is either a match found in
        ' TiposDeCliente or the company default.
        Dim sTipoCli As String

        ' Credentials are checked against the selected database before any SQL runs. When the
        ' check fails, nothing is executed and the method returns the same empty string it returns
        ' when the inserts succeed.
        If oCredenciales.ComprobarCredenciales(sCon) = True Then
            Try

                ' Only a type that already exists in TiposDeCliente is accepted, and the value is
                ' read back from that table rather than copied from the parameter.
                sTipoCli = Aplicacion.ExecuteScalar(sCon, "SELECT TipoDeCliente FROM TiposDeCliente WHERE TipoDeCliente=N'" & Replace(TipoDeCliente, "'", "''") & "'")

                ' Both a Nothing result (no matching row) and an empty string lead to the
                ' fallback.
                If sTipoCli Is Nothing OrElse sTipoCli = "" Then
                    ' Falls back to the company's TipoCliente from Empresa. Convert.ToString turns
                    ' a null or DBNull result into an empty string instead of throwing.
                    sTipoCli = Convert.ToString(Aplicacion.ExecuteScalar(sCon, "Select TipoCliente FROM Empresa"))
                End If

                ' The column list and the values appended below must stay in the same order and
                ' count, so adding a column means adding its value at the matching position.
                ' ClienteGenerico and AgruparFacturacionSuPedido have no parameter and receive
                ' fixed values further down.
                sSQL = "INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion, CIF,"
                sSQL = sSQL & " Exportacion, Telefono1, Telefono2, Fax,Tarifa,RecargoEnElIva,ExentoDeIva, VentasConIvaIncluido,"
                sSQL = sSQL & " Descuento1,Pais,ClienteObsoleto,AlbaranValorado,FacturaPorAlbaran,"
                sSQL = sSQL & " FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,"
                sSQL = sSQL & " EsGrupo, FormaDePago, Serie, Email1, Email2,Observaciones,CuentaContable,TarjetaFidelizacion,"
                sSQL = sSQL & " ClienteGenerico,AgruparFacturacionSuPedido,TipoDeCliente,Tienda,CuentaContableVentas,CentroCoste, "
                sSQL = sSQL & "FechaMandato,Mandato,Juridica,UsarIban,"
                sSQL = sSQL & "ClientesExtendidoFecha1,ClientesExtendidoFecha2,ClientesExtendidoFecha3,ClientesExtendidoNombre1,ClientesExtendidoNombre2,"
                sSQL = sSQL & "ClientesExtendidoNombre3,ClientesExtendidoNombreEx1,ClientesExtendidoNombreEx2,ClientesExtendidoNumerador1,ClientesExtendidoNumerador2,"
                sSQL = sSQL & "ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1,ClientesExtendidoAcumulado2,ClientesExtendidoAcumulado3,"
                sSQL = sSQL & "ClientesExtendidoObservaciones1,ClientesExtendidoObservaciones2,ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, "
                sSQL = sSQL & "ClientesExtendidoBooleano2, ClientesExtendidoBooleano3)"
                ' CodigoDeCliente is written as a bare number. It is reused as ValorTipo in the
                ' DireccionesVarias row, which is what links the two rows.
                sSQL = sSQL & " VALUES ( " & CodigoDeCliente & ","
                ' Each text value follows the same pattern: Nothing becomes SQL null, and anything
                ' else is quoted with every single quote doubled, so O'Neil is written as
                ' N'O''Neil'. An empty string is stored as an empty literal, not null.
                If Nombre Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    ' The N prefix makes the literal Unicode. Values quoted without it, such as
                    ' CP, CIF and the phones, are sent as non-Unicode literals.
                    sSQL = sSQL & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If RazonSocial Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CP Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(CP, "'", "''") & "',"
                End If
                If Poblacion Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If CIF Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(CIF, "'", "''") & "',"
                End If
                ' Integer flags are normalised to bit values: any non-zero input, such as 5 or -1,
                ' is written as 1, and only 0 is written as 0.
                sSQL = sSQL & IIf(Exportacion <> 0, 1, 0) & ","
                If Telf1 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Telf1, "'", "''") & "',"
                End If
                If Telf2 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Telf2, "'", "''") & "',"
                End If
                If Fax Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Fax, "'", "''") & "',"
                End If
                If Tarifa Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Tarifa, "'", "''") & "',"
                End If
                ' Concatenating a Double uses the current culture. With a comma decimal separator,
                ' 12.5 would appear as 12,5 and be read by SQL as two separate values, so the
                ' comma is replaced to give 12.5.
                sSQL = sSQL & IIf(RecargoEnIva <> 0, 1, 0) & "," & IIf(ExentoDeIva <> 0, 1, 0) & "," & IIf(VentasConIva <> 0, 1, 0) & "," & Replace(Descuento1, ",", ".") & ","
                If Pais Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Pais, "'", "''") & "',"
                End If
                sSQL = sSQL & IIf(ClienteObsoleto <> 0, 1, 0) & "," & IIf(AlbaranValorado <> 0, 1, 0) & "," & IIf(FacturaPorAlbaran <> 0, 1, 0) & ","
                ' FacturacionPorCentros goes through the comma replacement rather than IIf, so its
                ' integer is written exactly as received instead of being reduced to 1 or 0.
                sSQL = sSQL & Replace(FacturacionPorCentros, ",", ".") & "," & IIf(SuministroTotal <> 0, 1, 0) & "," & IIf(CodArtSegunCli <> 0, 1, 0) & ","
                sSQL = sSQL & IIf(Intracomunitario <> 0, 1, 0) & "," & IIf(Nacional <> 0, 1, 0) & "," & IIf(EsGrupo <> 0, 1, 0) & ","
                If FormaDePago Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If Serie Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Serie, "'", "''") & "',"
                End If
                If Email1 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Email2, "'", "''") & "',"
                End If
                If Observaciones Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If CuentaContable Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                If TarjetaFidelizacion Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If
                ' The fixed values 1 and 0 fill ClienteGenerico and AgruparFacturacionSuPedido.
                ' They are followed by the resolved customer type, with its quotes escaped again,
                ' and Tienda as a raw integer.
                sSQL = sSQL & "1,0,'" & Replace(sTipoCli, "'", "''") & "'," & Tienda & ","

                If CuentaContableVentas Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(CuentaContableVentas, "'", "''") & "',"

                End If
                If CentroCoste Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(CentroCoste, "'", "''") & "',"
                End If

                ' A String parameter is never the DBNull.Value object, so this test depends on the
                ' comparison with "". In Visual Basic a Nothing string equals "", so both Nothing
                ' and an empty string become null here.
                If FechaMandato Is DBNull.Value OrElse FechaMandato = "" Then
                    sSQL = sSQL & "null,"
                Else
                    ' Only this date is passed through FechaSQL. The extended date fields below
                    ' are inserted as the text received.
                    sSQL = sSQL & "'" & FechaSQL(FechaMandato) & "',"
                End If

                ' Mandato is tested only for Nothing. An empty mandate is therefore stored as an
                ' empty string, while an empty FechaMandato becomes null.
                If Mandato Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Mandato, "'", "''") & "',"
                End If

                sSQL = sSQL & IIf(Juridica <> 0, 1, 0) & ","
                sSQL = sSQL & IIf(UsarIban <> 0, 1, 0) & ","

                ' The extended text fields treat both Nothing and "" as null, unlike the earlier
                ' text fields, where "" is stored as an empty string. All of them are written as
                ' Unicode literals.
                If ClientesExtendidoFecha1 Is DBNull.Value OrElse ClientesExtendidoFecha1 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoFecha1, "'", "''") & "',"
                End If
                If ClientesExtendidoFecha2 Is DBNull.Value OrElse ClientesExtendidoFecha2 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoFecha2, "'", "''") & "',"
                End If
                If ClientesExtendidoFecha3 Is DBNull.Value OrElse ClientesExtendidoFecha3 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoFecha3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre1 Is DBNull.Value OrElse ClientesExtendidoNombre1 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoNombre1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre2 Is DBNull.Value OrElse ClientesExtendidoNombre2 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoNombre2, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre3 Is DBNull.Value OrElse ClientesExtendidoNombre3 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoNombre3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx1 Is DBNull.Value OrElse ClientesExtendidoNombreEx1 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoNombreEx1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx2 Is DBNull.Value OrElse ClientesExtendidoNombreEx2 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoNombreEx2, "'", "''") & "',"
                End If
                ' The Numerador values are Integers, so their text has no comma and the
                ' replacement leaves them unchanged. The Acumulado values are Doubles and need it
                ' for the same reason as Descuento1.
                sSQL = sSQL & Replace(ClientesExtendidoNumerador1, ",", ".") & ","
                sSQL = sSQL & Replace(ClientesExtendidoNumerador2, ",", ".") & ","
                sSQL = sSQL & Replace(ClientesExtendidoNumerador3, ",", ".") & ","
                sSQL = sSQL & Replace(ClientesExtendidoAcumulado1, ",", ".") & ","
                sSQL = sSQL & Replace(ClientesExtendidoAcumulado2, ",", ".") & ","
                sSQL = sSQL & Replace(ClientesExtendidoAcumulado3, ",", ".") & ","
                ' Observations use the same Nothing-or-empty test, so a blank note is stored as
                ' null rather than as an empty string.
                If ClientesExtendidoObservaciones1 Is DBNull.Value OrElse ClientesExtendidoObservaciones1 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoObservaciones1, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones2 Is DBNull.Value OrElse ClientesExtendidoObservaciones2 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoObservaciones2, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones3 Is DBNull.Value OrElse ClientesExtendidoObservaciones3 = "" Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesExtendidoObservaciones3, "'", "''") & "',"
                End If
                ' The three extended booleans follow the same non-zero-to-1 rule as the other
                ' flags.
                sSQL = sSQL & IIf(ClientesExtendidoBooleano1 <> 0, 1, 0) & ","
                sSQL = sSQL & IIf(ClientesExtendidoBooleano2 <> 0, 1, 0) & ","
                ' The last value closes the VALUES list with a parenthesis instead of a comma.
                sSQL = sSQL & IIf(ClientesExtendidoBooleano3 <> 0, 1, 0) & ")"

                ' The customer statement is kept aside because sSQL is reused to build the address
                ' statement, and both are sent together below.
                Dim sSQLCliente As String = sSQL

                ' The contact row copies data into DireccionesVarias, mapping Telf2 to Movil,
                ' RazonSocial to Empresa and Email1 to Email. Each value follows the same rule as
                ' the same parameter in the customer insert.
                sSQL = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                sSQL = sSQL & " VALUES ( "
                If Nombre Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Domicilio Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CP Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(CP, "'", "''") & "',"
                End If
                If Poblacion Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If Telf1 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Telf1, "'", "''") & "',"
                End If
                If Telf2 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Telf2, "'", "''") & "',"
                End If
                If Fax Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Fax, "'", "''") & "',"
                End If
                If RazonSocial Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Email1 Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Email1, "'", "''") & "',"
                End If
                If Pais Is Nothing Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "'" & Replace(Pais, "'", "''") & "',"
                End If
                ' Tipo 'Cliente' with ValorTipo set to the customer code ties this row to the new
                ' customer, and EsBase is set to 1.
                sSQL = sSQL & "'Cliente'," & CodigoDeCliente & ",1)"

                ' Both inserts run in one batch inside an explicit transaction. With XACT_ABORT
                ' ON, a runtime error in either statement, such as a duplicate key, rolls back
                ' both, so neither row is kept on its own.
                Aplicacion.ExecuteSQL(sCon, "SET XACT_ABORT ON; BEGIN TRANSACTION; " & sSQLCliente & "; " & sSQL & "; COMMIT TRANSACTION;", Nothing)


            Catch ex As Exception
                ' An exception from the type lookups or the batch is reported to the caller as its
                ' message text rather than rethrown, so a non-empty result means the customer was
                ' not added.
                sResultado = ex.Message

            End Try
        End If

        ' An empty result means either the inserts ran or the credential check failed. Any other
        ' value is an error message.
        Return sResultado

    End Function

   
#End Region

End Class
