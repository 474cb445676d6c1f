' Updates one customer's record in the Clientes table and copies the shared contact fields to that
' customer's base address in DireccionesVarias. The customer's connection string is resolved first
' and passed both to the SOAP header credential check and to each statement. A customer that does
' not exist is reported without any write. Two UPDATE statements are then built as text and run in
' order, Clientes first and DireccionesVarias second. The method returns an empty string on
' success, a not-found message, or the text of any caught exception.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' The oCredenciales header is declared InOut, so the client sends it with the request and the
    ''' service can send it back in the response.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function UpdateCliente2(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String,
                  ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String,
                  ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer,
                  ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer,
                  ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String,
                  ByVal TipoDeCliente As String, ByVal ClientesExtendidoFecha1 As String, ByVal ClientesExtendidoFecha2 As String, ByVal ClientesExtendidoFecha3 As String, ByVal ClientesExtendidoNombre1 As String, ByVal ClientesExtendidoNombre2 As String,
                  ByVal ClientesExtendidoNombre3 As String, ByVal ClientesExtendidoNombreEx1 As String, ByVal ClientesExtendidoNombreEx2 As String, ByVal ClientesExtendidoNumerador1 As Integer, ByVal ClientesExtendidoNumerador2 As Integer,
                  ByVal ClientesExtendidoNumerador3 As Integer, ByVal ClientesExtendidoAcumulado1 As Double, ByVal ClientesExtendidoAcumulado2 As Double, ByVal ClientesExtendidoAcumulado3 As Double, ByVal ClientesExtendidoObservaciones1 As String,
                  ByVal ClientesExtendidoObservaciones2 As String, ByVal ClientesExtendidoObservaciones3 As String, ByVal ClientesExtendidoBooleano1 As Integer, ByVal ClientesExtendidoBooleano2 As Integer, ByVal ClientesExtendidoBooleano3 As Integer,
                  ByVal ClientesExtendidoRelacionado1 As String, ByVal ClientesExtendidoRelacionado2 As String) As String

        ' The same connection string is used for the credential check, the existence check's
        ' database and both updates, so every step works on the database chosen by
        ' IdClienteSydeRel.
        Dim CadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Mensaje changes only in the Catch block, so it is also the value returned, still empty,
        ' when the credential check fails.
        Dim Mensaje As String = ""
        If oCredenciales.ComprobarCredenciales(CadenaConexion) Then
            Try
                ' Checking existence first means an unknown CodigoDeCliente causes no write at all
                ' and gets the fixed not-found text instead.
                If ExisteCliente(IdClienteSydeRel, CodigoDeCliente) = True Then
                    Dim Sql As String

                    ' Every assignment is appended with a trailing comma except
                    ' FechaUltimaModificacion, so that item must stay last in the SET list.
                    Sql = "UPDATE Clientes SET "
                    If Nombre Is Nothing Then
                        Sql = Sql & "Nombre=null,"
                    Else
                        ' A Nothing text value writes SQL null. Any other text becomes a Unicode
                        ' literal with single quotes doubled, so O'Neil is written as N'O''Neil'.
                        Sql = Sql & "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If
                    If RazonSocial Is Nothing Then
                        Sql = Sql & "RazonSocial=null,"
                    Else
                        Sql = Sql & "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If
                    If Domicilio Is Nothing Then
                        Sql = Sql & "Domicilio=null,"
                    Else
                        Sql = Sql & "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If
                    If CP Is Nothing Then
                        Sql = Sql & "CodigoPostal=null,"
                    Else
                        Sql = Sql & "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If
                    If Poblacion Is Nothing Then
                        Sql = Sql & "Poblacion=null,"
                    Else
                        Sql = Sql & "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If
                    If CIF Is Nothing Then
                        Sql = Sql & "CIF=null,"
                    Else
                        Sql = Sql & "CIF=N'" & Replace(CIF, "'", "''") & "',"
                    End If
                    ' Flag parameters are reduced to 0 or 1, so any nonzero value, such as 5 or
                    ' -1, is stored as 1.
                    Sql = Sql & "Exportacion=" & IIf(Exportacion <> 0, 1, 0) & ","
                    If Telf1 Is Nothing Then
                        Sql = Sql & "Telefono1=null,"
                    Else
                        Sql = Sql & "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If
                    If Telf2 Is Nothing Then
                        Sql = Sql & "Telefono2=null,"
                    Else
                        Sql = Sql & "Telefono2=N'" & Replace(Telf2, "'", "''") & "',"
                    End If
                    If Fax Is Nothing Then
                        Sql = Sql & "Fax=null,"
                    Else
                        Sql = Sql & "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If
                    If Tarifa Is Nothing Then
                        Sql = Sql & "Tarifa=null,"
                    Else
                        Sql = Sql & "Tarifa=N'" & Replace(Tarifa, "'", "''") & "',"
                    End If
                    Sql = Sql & "RecargoEnElIva=" & IIf(RecargoEnIva <> 0, 1, 0) & ",ExentoDeIva=" & IIf(ExentoDeIva <> 0, 1, 0) & ",VentasConIvaIncluido=" & IIf(VentasConIva <> 0, 1, 0) & ","
                    ' The Double is turned into text in the server culture, and a decimal comma is
                    ' swapped for a dot so the SQL literal parses. For example, 12,5 becomes 12.5.
                    Sql = Sql & "Descuento1=" & Replace(Descuento1, ",", ".") & ","
                    If Pais Is Nothing Then
                        Sql = Sql & "Pais=null,"
                    Else
                        Sql = Sql & "Pais=N'" & Replace(Pais, "'", "''") & "',"
                    End If
                    Sql = Sql & "ClienteObsoleto=" & IIf(ClienteObsoleto <> 0, 1, 0) & ",AlbaranValorado=" & IIf(AlbaranValorado <> 0, 1, 0) & ",FacturaPorAlbaran=" & IIf(FacturaPorAlbaran <> 0, 1, 0) & ","
                    ' FacturacionPorCentros is written as the number passed instead of being
                    ' reduced to 0 or 1, so a value of 2 is stored as 2.
                    Sql = Sql & "FacturacionPorCentros=" & Replace(FacturacionPorCentros, ",", ".") & ", SuministroTotal=" & IIf(SuministroTotal <> 0, 1, 0) & ","
                    ' This Integer is written as a quoted text literal, so 7 becomes N'7'.
                    Sql = Sql & "CodigoArticuloSegunCliente=N'" & Replace(CodArtSegunCli, "'", "''") & "',"
                    Sql = Sql & "Intracomunitario=" & IIf(Intracomunitario <> 0, 1, 0) & ",Nacional=" & IIf(Nacional <> 0, 1, 0) & ",EsGrupo=" & IIf(EsGrupo <> 0, 1, 0) & ","
                    If FormaDePago Is Nothing Then
                        Sql = Sql & "FormaDePago=null,"
                    Else
                        Sql = Sql & "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                    End If
                    If Serie Is Nothing Then
                        Sql = Sql & "Serie=null,"
                    Else
                        Sql = Sql & "Serie=N'" & Replace(Serie, "'", "''") & "',"
                    End If
                    If Email1 Is Nothing Then
                        Sql = Sql & "Email1=null,"
                    Else
                        Sql = Sql & "Email1=N'" & Replace(Email1, "'", "''") & "',"
                    End If
                    If Email2 Is Nothing Then
                        Sql = Sql & "Email2=null,"
                    Else
                        Sql = Sql & "Email2=N'" & Replace(Email2, "'", "''") & "',"
                    End If
                    If Observaciones Is Nothing Then
                        Sql = Sql & "Observaciones=null,"
                    Else
                        Sql = Sql & "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                    End If
                    If TarjetaFidelizacion Is Nothing Then
                        Sql = Sql & "TarjetaFidelizacion=null,"
                    Else
                        Sql = Sql & "TarjetaFidelizacion=N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                    End If
                    ' This column has no Nothing branch and uses a plain literal without the N
                    ' prefix, unlike the text columns around it.
                    Sql = Sql & "TipoDeCliente='" & Replace(TipoDeCliente, "'", "''") & "',"
                    ' A String parameter is never DBNull.Value, so only the second test decides.
                    ' In Visual Basic, a Nothing string equals "", so both Nothing and an empty
                    ' string store null here.
                    If ClientesExtendidoFecha1 Is DBNull.Value OrElse ClientesExtendidoFecha1 = "" Then
                        Sql = Sql & "ClientesExtendidoFecha1=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoFecha1=N'" & Replace(ClientesExtendidoFecha1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoFecha2 Is DBNull.Value OrElse ClientesExtendidoFecha2 = "" Then
                        Sql = Sql & "ClientesExtendidoFecha2=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoFecha2=N'" & Replace(ClientesExtendidoFecha2, "'", "''") & "',"
                    End If
                    If ClientesExtendidoFecha3 Is DBNull.Value OrElse ClientesExtendidoFecha3 = "" Then
                        Sql = Sql & "ClientesExtendidoFecha3=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoFecha3=N'" & Replace(ClientesExtendidoFecha3, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombre1 Is DBNull.Value OrElse ClientesExtendidoNombre1 = "" Then
                        Sql = Sql & "ClientesExtendidoNombre1=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoNombre1=N'" & Replace(ClientesExtendidoNombre1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombre2 Is DBNull.Value OrElse ClientesExtendidoNombre2 = "" Then
                        Sql = Sql & "ClientesExtendidoNombre2=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoNombre2=N'" & Replace(ClientesExtendidoNombre2, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombre3 Is DBNull.Value OrElse ClientesExtendidoNombre3 = "" Then
                        Sql = Sql & "ClientesExtendidoNombre3=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoNombre3=N'" & Replace(ClientesExtendidoNombre3, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombreEx1 Is DBNull.Value OrElse ClientesExtendidoNombreEx1 = "" Then
                        Sql = Sql & "ClientesExtendidoNombreEx1=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoNombreEx1=N'" & Replace(ClientesExtendidoNombreEx1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoNombreEx2 Is DBNull.Value OrElse ClientesExtendidoNombreEx2 = "" Then
                        Sql = Sql & "ClientesExtendidoNombreEx2=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoNombreEx2=N'" & Replace(ClientesExtendidoNombreEx2, "'", "''") & "',"
                    End If
                    ' These are Integers, so their text has no decimal separator and the Replace
                    ' leaves values such as 42 unchanged.
                    Sql = Sql & "ClientesExtendidoNumerador1=" & Replace(ClientesExtendidoNumerador1, ",", ".") & ","
                    Sql = Sql & "ClientesExtendidoNumerador2=" & Replace(ClientesExtendidoNumerador2, ",", ".") & ","
                    Sql = Sql & "ClientesExtendidoNumerador3=" & Replace(ClientesExtendidoNumerador3, ",", ".") & ","
                    ' Acumulado values are Doubles and get the same comma-to-dot swap as
                    ' Descuento1, so 3,75 is written as 3.75.
                    Sql = Sql & "ClientesExtendidoAcumulado1=" & Replace(ClientesExtendidoAcumulado1, ",", ".") & ","
                    Sql = Sql & "ClientesExtendidoAcumulado2=" & Replace(ClientesExtendidoAcumulado2, ",", ".") & ","
                    Sql = Sql & "ClientesExtendidoAcumulado3=" & Replace(ClientesExtendidoAcumulado3, ",", ".") & ","
                    If ClientesExtendidoObservaciones1 Is DBNull.Value OrElse ClientesExtendidoObservaciones1 = "" Then
                        Sql = Sql & "ClientesExtendidoObservaciones1=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoObservaciones1=N'" & Replace(ClientesExtendidoObservaciones1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoObservaciones2 Is DBNull.Value OrElse ClientesExtendidoObservaciones2 = "" Then
                        Sql = Sql & "ClientesExtendidoObservaciones2=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoObservaciones2=N'" & Replace(ClientesExtendidoObservaciones2, "'", "''") & "',"
                    End If
                    If ClientesExtendidoObservaciones3 Is DBNull.Value OrElse ClientesExtendidoObservaciones3 = "" Then
                        Sql = Sql & "ClientesExtendidoObservaciones3=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoObservaciones3=N'" & Replace(ClientesExtendidoObservaciones3, "'", "''") & "',"
                    End If
                    ' The three extended booleans follow the same nonzero-to-1 rule as the other
                    ' flags.
                    Sql = Sql & "ClientesExtendidoBooleano1=" & IIf(ClientesExtendidoBooleano1 <> 0, 1, 0) & ","
                    Sql = Sql & "ClientesExtendidoBooleano2=" & IIf(ClientesExtendidoBooleano2 <> 0, 1, 0) & ","
                    Sql = Sql & "ClientesExtendidoBooleano3=" & IIf(ClientesExtendidoBooleano3 <> 0, 1, 0) & ","
                    If ClientesExtendidoRelacionado1 Is DBNull.Value OrElse ClientesExtendidoRelacionado1 = "" Then
                        Sql = Sql & "ClientesExtendidoRelacionado1=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoRelacionado1=N'" & Replace(ClientesExtendidoRelacionado1, "'", "''") & "',"
                    End If
                    If ClientesExtendidoRelacionado2 Is DBNull.Value OrElse ClientesExtendidoRelacionado2 = "" Then
                        Sql = Sql & "ClientesExtendidoRelacionado2=null,"
                    Else
                        Sql = Sql & "ClientesExtendidoRelacionado2=N'" & Replace(ClientesExtendidoRelacionado2, "'", "''") & "',"
                    End If
                    ' The modification time comes from Ahora for this customer's IdClienteSydeRel
                    ' and is written as a quoted literal. It has no trailing comma because it
                    ' closes the SET list.
                    Sql = Sql & "FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                    ' CodigoDeCliente is an Integer, so it is concatenated as a bare number.
                    Sql = Sql & " WHERE CodigoDeCliente=" & CodigoDeCliente
                    ' The Clientes update runs before the address statement is built. If either
                    ' call throws, control goes to the Catch and the exception text is returned.
                    Aplicacion.ExecuteSQL(CadenaConexion, Sql, Nothing)

                    ' Only the contact fields are copied to the address row, several of them under
                    ' other column names.
                    Sql = "UPDATE DireccionesVarias SET "
                    If Nombre Is Nothing Then
                        Sql = Sql & "Nombre=null,"
                    Else
                        Sql = Sql & "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If
                    If Domicilio Is Nothing Then
                        Sql = Sql & "Domicilio=null,"
                    Else
                        Sql = Sql & "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If
                    If CP Is Nothing Then
                        Sql = Sql & "CodigoPostal=null,"
                    Else
                        Sql = Sql & "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If
                    If Poblacion Is Nothing Then
                        Sql = Sql & "Poblacion=null,"
                    Else
                        Sql = Sql & "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If
                    If Telf1 Is Nothing Then
                        Sql = Sql & "Telefono1=null,"
                    Else
                        Sql = Sql & "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If
                    ' The second phone goes to the Movil column here, while in Clientes it goes to
                    ' Telefono2.
                    If Telf2 Is Nothing Then
                        Sql = Sql & "Movil=null,"
                    Else
                        Sql = Sql & "Movil=N'" & Replace(Telf2, "'", "''") & "',"
                    End If
                    If Fax Is Nothing Then
                        Sql = Sql & "Fax=null,"
                    Else
                        Sql = Sql & "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If
                    ' RazonSocial is stored as Empresa in the address row.
                    If RazonSocial Is Nothing Then
                        Sql = Sql & "Empresa=null,"
                    Else
                        Sql = Sql & "Empresa=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If
                    ' Only Email1 is copied, into the single Email column. Email2 stays only in
                    ' Clientes.
                    If Email1 Is Nothing Then
                        Sql = Sql & "Email=null,"
                    Else
                        Sql = Sql & "Email=N'" & Replace(Email1, "'", "''") & "',"
                    End If
                    ' Pais closes this SET list, so neither of its branches adds a trailing comma.
                    If Pais Is Nothing Then
                        Sql = Sql & "Pais=null"
                    Else
                        Sql = Sql & "Pais=N'" & Replace(Pais, "'", "''") & "'"
                    End If
                    ' The filter limits the update to the customer's base address, meaning Tipo
                    ' 'Cliente', ValorTipo equal to the code, and EsBase 1. If no such row exists,
                    ' the statement changes nothing and the method still reports success.
                    Sql = Sql & " WHERE Tipo='Cliente' AND ValorTipo=" & CodigoDeCliente & " AND EsBase=1"
                    Aplicacion.ExecuteSQL(CadenaConexion, Sql, Nothing)

                    ' An empty string tells the caller that both updates ran without an exception.
                    Return ""
                Else
                    Return "Cliente no encontrado en central"
                End If
            Catch ex As Exception
                ' Any exception is returned as its message text instead of being raised, so
                ' callers must treat a non-empty result as a failure.
                Mensaje = ex.Message
            End Try
        End If

        ' This return is reached only after a failed credential check or a caught exception, since
        ' both other paths return earlier.
        Return Mensaje
    End Function

End Class
