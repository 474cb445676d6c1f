' Creates a customer through a SOAP web method, writing to the database that the caller's id
' selects. Once the credentials in the oCredenciales SOAP header pass the check against that
' connection string, it resolves the customer type. It then builds two SQL statements by
' concatenating escaped literals: a Clientes row and a matching DireccionesVarias address row.
' Both statements run as one batch inside a single transaction on the same connection string. The
' method reports failures as a returned message rather than as a SOAP fault, and returns an empty
' string otherwise.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services.WebService
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Drawing
Imports HelpersVGE.clsAlmacen.tipoStock
Imports HelpersVGE.clsFacturas
Imports Newtonsoft.Json
Imports System.Web.UI
Imports System.Web.Configuration
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SqlServerCe
Imports HelpersVGE

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService
#Region "Funciones privadas"

#End Region

#Region "Clientes"

#Region "Servicios Web"
    ''' <summary>
    ''' The oCredenciales header is declared InOut, so the credentials object is read from the
    ''' request and also serialized back into the response header.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function InsertCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, _
                                   ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, _
                                   ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, _
                                   ByVal FormaDePago As String, ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String) As String
        ' The connection string depends on IdClienteSydeRel, so each caller id writes to its own
        ' database.
        Dim CadenaDeConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel), msgerror As String = "", cadena As String
        ' When the check fails, the whole body is skipped and msgerror stays empty, so the caller
        ' gets the same empty string it would get on success.
        If oCredenciales.ComprobarCredenciales(CadenaDeConexion) Then
            Try

                ' This checks whether the requested type exists in TiposDeCliente, using its
                ' quotes-doubled literal. Only a matching row yields a value here.
                Dim TipoDeClienteOLD As String = Aplicacion.ExecuteScalar(CadenaDeConexion, "SELECT TipoDeCliente FROM TiposDeCliente WHERE TipoDeCliente=N'" & Replace(TipoDeCliente, "'", "''") & "'")
                ' Any type that is Nothing or empty, for example one not present in
                ' TiposDeCliente, falls back to the company-wide default in Empresa.TipoCliente.
                ' The insert therefore always carries a type taken from the database rather than
                ' from the caller.
                If TipoDeClienteOLD Is Nothing OrElse TipoDeClienteOLD = "" Then
                    TipoDeClienteOLD = Convert.ToString(Aplicacion.ExecuteScalar(CadenaDeConexion, "Select TipoCliente FROM Empresa"))
                End If
                ' The VALUES list built below is purely positional. Adding, removing or reordering
                ' a column here needs the matching value at the same position, or the insert fails
                ' or fills the wrong columns.
                cadena = "INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion, CIF,"
                cadena &= " Exportacion, Telefono1, Telefono2, Fax,Tarifa,RecargoEnElIva,ExentoDeIva, VentasConIvaIncluido,"
                cadena &= " Descuento1,Pais,ClienteObsoleto,AlbaranValorado,FacturaPorAlbaran,"
                cadena &= " FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,"
                cadena &= " EsGrupo, FormaDePago, Serie, Email1, Email2,Observaciones,CuentaContable,TarjetaFidelizacion,"
                cadena &= " ClienteGenerico,AgruparFacturacionSuPedido,TipoDeCliente,Tienda,CuentaContableVentas,CentroCoste, "
                cadena &= "FechaMandato,Mandato,Juridica,UsarIban)"
                cadena &= " VALUES ( " & CodigoDeCliente & ","
                ' Every optional text argument follows one pattern: Nothing becomes SQL null.
                ' Otherwise each single quote is doubled, so O'Brien becomes 'O''Brien'. An empty
                ' string is written as '' and not as null.
                If Nombre Is Nothing Then
                    cadena &= "null,"
                Else
                    ' Nombre, RazonSocial, Domicilio, Poblacion and Observaciones use the N
                    ' prefix, so they go in as Unicode literals. The remaining text values use
                    ' plain quotes.
                    cadena &= "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If RazonSocial Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(Domicilio, "'", "''") & "',"

                End If
                If CP Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CP, "'", "''") & "',"
                End If

                If Poblacion Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(Poblacion, "'", "''") & "',"

                End If
                If CIF Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CIF, "'", "''") & "',"
                End If
                ' Integer flags are collapsed to 0 or 1, so any nonzero input counts as true; for
                ' example Exportacion=5 is stored as 1.
                cadena &= IIf(Exportacion <> 0, 1, 0) & ","
                If Telf1 Is Nothing Then
                    cadena &= "null,"
                Else

                    cadena &= "'" & Replace(Telf1, "'", "''") & "',"
                End If
                If Telf2 Is Nothing Then
                    cadena &= "null,"
                Else

                    cadena &= "'" & Replace(Telf2, "'", "''") & "',"
                End If
                If Fax Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Fax, "'", "''") & "',"
                End If
                If Tarifa Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Tarifa, "'", "''") & "',"
                End If
                ' Descuento1 is a Double that Replace turns into text using the current culture.
                ' Swapping the comma for a dot keeps SQL numeric syntax where the decimal
                ' separator is a comma: 12.5 formatted as "12,5" is written as 12.5.
                cadena &= IIf(RecargoEnIva <> 0, 1, 0) & "," & IIf(ExentoDeIva <> 0, 1, 0) & "," & IIf(VentasConIva <> 0, 1, 0) & "," & Replace(Descuento1, ",", ".") & ","
                If Pais Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Pais, "'", "''") & "',"
                End If
                cadena &= IIf(ClienteObsoleto <> 0, 1, 0) & "," & IIf(AlbaranValorado <> 0, 1, 0) & "," & IIf(FacturaPorAlbaran <> 0, 1, 0) & ","
                ' FacturacionPorCentros is an Integer, so the Replace leaves its digits unchanged.
                ' Unlike the neighbouring flags it is not collapsed, so a value of 2 is stored as
                ' 2.
                cadena &= Replace(FacturacionPorCentros, ",", ".") & "," & IIf(SuministroTotal <> 0, 1, 0) & "," & IIf(CodArtSegunCli <> 0, 1, 0) & ","
                cadena &= IIf(Intracomunitario <> 0, 1, 0) & "," & IIf(Nacional <> 0, 1, 0) & "," & IIf(EsGrupo <> 0, 1, 0) & ","
                If FormaDePago Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(FormaDePago, "'", "''") & "',"
                End If

                If Serie Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Serie, "'", "''") & "',"
                End If
                If Email1 Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Email2, "'", "''") & "',"
                End If
                If Observaciones Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(Observaciones, "'", "''") & "',"
                End If

                If CuentaContable Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CuentaContable, "'", "''") & "',"
                End If

                If TarjetaFidelizacion Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If

                ' ClienteGenerico is always 1 and AgruparFacturacionSuPedido always 0. The
                ' resolved type is inserted as it was read from the database.
                cadena &= "1,0,'" & TipoDeClienteOLD & "',"
                cadena &= Tienda & ","
                If CuentaContableVentas Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If
                If CentroCoste Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                ' FechaMandato receives a fixed literal, not a parameter, so every customer
                ' created here gets the same mandate date.
                cadena &= "'31/10/2014',"

                ' The Mandato column is filled from CuentaContable, the same value written to the
                ' CuentaContable column earlier in the list.
                If CuentaContable Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                ' Juridica and UsarIban are always set to 1 for customers created by this method.
                cadena &= "1,1)"
                ' The Clientes insert runs with the address insert below, in one transaction.
                Dim sInsertCliente As String = cadena


                ' The address row reuses the customer's arguments with its own mapping. Telf2 goes
                ' to Movil, RazonSocial to Empresa and Email1 to Email, while Email2, CIF and the
                ' remaining fields are not copied.
                cadena = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                cadena &= " VALUES ( "
                If Nombre Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(Nombre, "'", "''") & "',"
                End If

                If Domicilio Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(Domicilio, "'", "''") & "',"

                End If
                If CP Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(CP, "'", "''") & "',"
                End If

                If Poblacion Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(Poblacion, "'", "''") & "',"

                End If
                If Telf1 Is Nothing Then
                    cadena &= "null,"
                Else

                    cadena &= "'" & Replace(Telf1, "'", "''") & "',"
                End If
                If Telf2 Is Nothing Then
                    cadena &= "null,"
                Else

                    cadena &= "'" & Replace(Telf2, "'", "''") & "',"
                End If
                If Fax Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Fax, "'", "''") & "',"
                End If
                If RazonSocial Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Email1 Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Email1, "'", "''") & "',"
                End If
                If Pais Is Nothing Then
                    cadena &= "null,"
                Else
                    cadena &= "'" & Replace(Pais, "'", "''") & "',"
                End If
                ' Tipo 'Cliente' together with ValorTipo = CodigoDeCliente ties this address to
                ' the customer just inserted. EsBase = 1 marks it as that customer's base address.
                cadena &= "'Cliente'," & CodigoDeCliente & ",1)"
                ' With XACT_ABORT ON, a runtime error in either insert, such as a duplicate key,
                ' rolls back the whole transaction. As a result, a Clientes row is never left
                ' without its base address, and no address is left without its customer.
                Aplicacion.ExecuteSQL(CadenaDeConexion, "SET XACT_ABORT ON; BEGIN TRANSACTION; " & sInsertCliente & "; " & cadena & "; COMMIT TRANSACTION;", Nothing)

            Catch ex As Exception
                ' Exceptions from the lookup, the fallback query or the batch are not rethrown.
                ' Only their message text reaches the caller.
                msgerror = ex.Message
            End Try

        End If
        ' The result is either an error message or an empty string. No new identifier is returned,
        ' since the customer code is supplied by the caller.
        Return msgerror
    End Function

#End Region

#End Region

End Class
