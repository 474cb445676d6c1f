' Creates or updates a customer record for the database chosen by IdClienteSydeRel, and returns
' the error text or an empty string. The method resolves the customer type first. It then decides
' between insert and update by looking up the given customer code, and gets a new code when none
' is supplied. A new customer gets a Clientes row and a linked DireccionesVarias address row, both
' written in one transaction. An existing customer gets a single UPDATE on Clientes. Every SQL
' statement is built by concatenating literals, and text values have their quotes doubled.
Option Strict Off
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Servicios"
#Region "Clientes"

    ''' <summary>
    ''' CodigoDeCliente is ByRef, so when a new code is generated it is written back into that
    ''' parameter and the caller sees it. Most Integer flags are reduced to 0 or 1 before they reach
    ''' SQL, so any nonzero value means true.
    ''' </summary>
    <WebMethod()> _
        Public Function InsertClienteF(ByVal IdClienteSydeRel As Integer, ByRef CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String,
                                      ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer,
                                      ByVal Telf1 As String, ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer,
                                      ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String,
                                      ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer,
                                      ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer,
                                      ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String,
                                      ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String,
                                      ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, ByVal Tienda As Integer,
                                      ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, ByVal CentroCoste As String,
                                      ByVal Portes As String, ByVal Idioma As String) As String

        Try
            ' Any failure while logging is swallowed so that it cannot stop the save. The logged
            ' code is the one received, so it reads 0 when a new code is about to be generated.
            EscribeLog(Now & "      InsertClienteF IdCliente:" & CodigoDeCliente & "  IP Client: " & HttpContext.Current.Request.UserHostAddress())
        Catch ex As Exception
        End Try

        ' 07/11/2014
        Dim cadena As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' MsgError is also the return value. It stays empty on success and holds the exception
        ' message on failure.
        Dim MsgError As String = ""
        Dim strSQL As String = ""
        Dim tbl As DataTable = Nothing
        'Comprobar si existe el cliente pasado por parametro.
        Dim ClienteNuevo As Boolean = True

        ' Every exception from here to the end is caught and turned into the returned message, so
        ' callers get a string back rather than a SOAP fault.
        Try
            'Comprobamos si existe el tipo de cliente pasado por parametro.
            Dim tc As String = Aplicacion.ExecuteScalar(cadena, "SELECT TipoDeCliente FROM TiposDeCliente WHERE TipoDeCliente='" & Replace(TipoDeCliente, "'", "''") & "'")
            ' A type that is missing or blank falls back to the company-wide default in Empresa. A
            ' TipoDeCliente that does not exist in TiposDeCliente is therefore replaced, not
            ' stored.
            If tc Is Nothing OrElse tc = "" Then 'No existe el tipo de cliente por parametro.
                'Se utilizara el tipo de cliente de la empresa.
                tc = Convert.ToString(Aplicacion.ExecuteScalar(cadena, "Select TipoCliente FROM Empresa"))
            End If

            ' Si he pasado el codigo de cliente lo busco, si no inserto el cliente.
            If CodigoDeCliente <> Nothing AndAlso CodigoDeCliente <> 0 Then
                ' For an Integer, Nothing equals 0, so both checks reduce to "nonzero code". If a
                ' nonzero code has no matching row, ClienteNuevo stays True and the customer is
                ' inserted under that code.
                strSQL = "SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodigoDeCliente
                tbl = Aplicacion.ExecuteSQL2DT(cadena, strSQL)
                ' Only an existing row switches the method to the UPDATE branch. A null or empty
                ' result leaves it on the insert path.
                If tbl IsNot Nothing AndAlso tbl.Rows.Count > 0 Then ClienteNuevo = False
            Else
                ' The new code also depends on Tienda. This is the only path that changes the
                ' caller's CodigoDeCliente.
                CodigoDeCliente = NuevoCodigoDeCliente(IdClienteSydeRel, Tienda)
            End If

            ' No existe el cliente, lo introduzco.
            If ClienteNuevo Then
                ' The column list is positional. Each value appended below must stay in the same
                ' order, so adding or moving a column means editing both lists together.
                strSQL = "INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion, CIF,"
                strSQL &= " Exportacion, Telefono1, Telefono2, Fax,Tarifa,RecargoEnElIva,ExentoDeIva, VentasConIvaIncluido,"
                strSQL &= " Descuento1,Pais,ClienteObsoleto,AlbaranValorado,FacturaPorAlbaran,"
                strSQL &= " FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,"
                strSQL &= " EsGrupo, FormaDePago, Serie, Email1, Email2,Observaciones,CuentaContable,TarjetaFidelizacion,"
                strSQL &= " ClienteGenerico,AgruparFacturacionSuPedido,TipoDeCliente,Tienda,CuentaContableVentas,CentroCoste,Portes,Idioma, "
                strSQL &= " FechaMandato,Mandato,Juridica,UsarIban)"

                ' The code is concatenated unquoted because it is an Integer. Each nullable text
                ' value after it becomes SQL null when Nothing, or a literal with single quotes
                ' doubled (a'b becomes a''b). The N prefix is used for the free-text columns so
                ' that they are sent as Unicode literals.
                strSQL &= " VALUES ( " & CodigoDeCliente & ","
                If Nombre Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Nombre, "'", "''") & "',"
                End If

                If RazonSocial Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If

                If Domicilio Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                If CP Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CP, "'", "''") & "',"
                End If

                If Poblacion Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                If CIF Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CIF, "'", "''") & "',"
                End If
                ' With Option Strict Off, the Integer is compared with False, which converts to 0.
                ' So Exportacion = 2 gives 1, and 0 gives 0.
                strSQL &= IIf(Exportacion <> False, 1, 0) & ","

                If Telf1 Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Telf1, "'", "''") & "',"
                End If

                If Telf2 Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Telf2, "'", "''") & "',"
                End If

                If Fax Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Fax, "'", "''") & "',"
                End If

                If Tarifa Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Tarifa, "'", "''") & "',"
                End If
                ' Descuento1 is converted to a string using the current culture, and then any
                ' comma becomes a dot. So 12.5 formatted as "12,5" ends up as 12.5 in the SQL.
                strSQL &= IIf(RecargoEnIva <> False, 1, 0) & "," & IIf(ExentoDeIva <> False, 1, 0) & "," & IIf(VentasConIva <> False, 1, 0) & "," & Replace(Descuento1, ",", ".") & ","

                If Pais Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Pais, "'", "''") & "',"
                End If

                strSQL &= IIf(ClienteObsoleto <> False, 1, 0) & "," & IIf(AlbaranValorado <> False, 1, 0) & "," & IIf(FacturaPorAlbaran <> False, 1, 0) & ","

                ' FacturacionPorCentros is not reduced to 0/1 like its neighbours. The Replace
                ' only turns the integer into text, so a value of 2 is written as 2.
                strSQL &= Replace(FacturacionPorCentros, ",", ".") & "," & IIf(SuministroTotal <> False, 1, 0) & "," & IIf(CodArtSegunCli <> False, 1, 0) & ","

                strSQL &= IIf(Intracomunitario <> False, 1, 0) & "," & IIf(Nacional <> False, 1, 0) & "," & IIf(EsGrupo <> False, 1, 0) & ","

                If FormaDePago Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(FormaDePago, "'", "''") & "',"
                End If


                If Serie Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Serie, "'", "''") & "',"
                End If

                If Email1 Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Email1, "'", "''") & "',"
                End If

                If Email2 Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Email2, "'", "''") & "',"
                End If

                If Observaciones Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If CuentaContable Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                If TarjetaFidelizacion Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If

                ' These are fixed values for ClienteGenerico (1) and AgruparFacturacionSuPedido
                ' (0), followed by the resolved type tc rather than the TipoDeCliente argument,
                ' and then Tienda as a bare number.
                strSQL &= "1,0,'" & Replace(tc, "'", "''") & "'," & Tienda & ","

                If CuentaContableVentas Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If

                If CentroCoste Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CentroCoste, "'", "''") & "',"
                End If

                If Portes Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Portes, "'", "''") & "',"
                End If

                If Idioma Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Idioma, "'", "''") & "',"
                End If

                ' FechaMandato always gets the same fixed literal date, whatever the input.
                strSQL &= "'31/10/2014',"

                ' CuentaContable is appended a second time, this time for the Mandato column.
                If CuentaContable Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CuentaContable, "'", "''") & "',"
                End If

                ' Juridica and UsarIban are always set to 1 for new customers. The finished
                ' statement is kept in sSQLCliente so that strSQL can be reused for the address
                ' insert.
                strSQL &= "1,1)"
                Dim sSQLCliente As String = strSQL

                ' Insertamos la dirección en direcciones varias con los datos insertados
                ' Fecha: 10/02/2015
                strSQL = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                ' The address row reuses the customer data. RazonSocial goes into Empresa and
                ' Email1 into Email, and Email1 gets the N prefix here but not in the Clientes
                ' insert.
                strSQL &= " VALUES ( "
                If Nombre Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Nombre, "'", "''") & "',"
                End If

                If Domicilio Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                If CP Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(CP, "'", "''") & "',"
                End If

                If Poblacion Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                If Telf1 Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Telf1, "'", "''") & "',"
                End If

                If Telf2 Is Nothing Then   ' Como no tenemos Móvil en clientes pues sustituimos por Telf2
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Telf2, "'", "''") & "',"
                End If

                If Fax Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Fax, "'", "''") & "',"
                End If

                If RazonSocial Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If

                If Email1 Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "N'" & Replace(Email1, "'", "''") & "',"
                End If

                If Pais Is Nothing Then
                    strSQL &= "null,"
                Else
                    strSQL &= "'" & Replace(Pais, "'", "''") & "',"
                End If

                ' Tipo 'Cliente' together with ValorTipo equal to the customer code ties this
                ' address to the new customer, and EsBase = 1 marks it as the base address.
                strSQL &= "'Cliente'," & CodigoDeCliente & ",1)"
                ' Both inserts run in one batch inside a transaction. With XACT_ABORT ON, a
                ' runtime error in either statement rolls back the whole transaction, so a
                ' customer is never left without its base address, nor an address without its
                ' customer.
                Aplicacion.ExecuteSQL(cadena, "SET XACT_ABORT ON; BEGIN TRANSACTION; " & sSQLCliente & "; " & strSQL & "; COMMIT TRANSACTION;", Nothing)
            Else
                ' Como no lo insertamos hacemos la modificación del cliente.
                strSQL = "UPDATE Clientes SET "

                ' The update rewrites every listed column from the arguments, so passing Nothing
                ' clears a stored value to null rather than leaving it unchanged. CuentaContable,
                ' the mandate fields, Juridica, UsarIban and the DireccionesVarias row are not
                ' touched on this path.
                If Nombre Is Nothing Then
                    strSQL &= "Nombre=null,"
                Else
                    strSQL &= "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                End If

                If RazonSocial Is Nothing Then
                    strSQL &= "RazonSocial=null,"
                Else
                    strSQL &= "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                End If

                If Domicilio Is Nothing Then
                    strSQL &= "Domicilio=null,"
                Else
                    strSQL &= "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                End If

                If CP Is Nothing Then
                    strSQL &= "CodigoPostal=null,"
                Else
                    ' Unlike the insert, every text column in the update uses the N prefix,
                    ' including CodigoPostal, CIF and the phone numbers.
                    strSQL &= "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                End If

                If Poblacion Is Nothing Then
                    strSQL &= "Poblacion=null,"
                Else
                    strSQL &= "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If

                If CIF Is Nothing Then
                    strSQL &= "CIF=null,"
                Else
                    strSQL &= "CIF=N'" & Replace(CIF, "'", "''") & "',"
                End If

                ' The flags use the same rule as the insert: the Integer is compared with False,
                ' so any nonzero value is written as 1.
                strSQL &= "Exportacion=" & IIf(Exportacion <> False, 1, 0) & ","

                If Telf1 Is Nothing Then
                    strSQL &= "Telefono1=null,"
                Else
                    strSQL &= "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                End If

                If Telf2 Is Nothing Then
                    strSQL &= "Telefono2=null,"
                Else
                    strSQL &= "Telefono2=N'" & Replace(Telf2, "'", "''") & "',"
                End If

                If Fax Is Nothing Then
                    strSQL &= "Fax=null,"
                Else
                    strSQL &= "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If

                If Tarifa Is Nothing Then
                    strSQL &= "Tarifa=null,"
                Else
                    strSQL &= "Tarifa=N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                strSQL &= "RecargoEnElIva=" & IIf(RecargoEnIva <> False, 1, 0) & ",ExentoDeIva=" & IIf(ExentoDeIva <> False, 1, 0) & ",VentasConIvaIncluido=" & IIf(VentasConIva <> False, 1, 0) & ","

                ' Descuento1 uses the same culture fix as the insert, so that a comma decimal
                ' separator does not break the numeric literal.
                strSQL &= "Descuento1=" & Replace(Descuento1, ",", ".") & ","

                If Pais Is Nothing Then
                    strSQL &= "Pais=null,"
                Else
                    strSQL &= "Pais=N'" & Replace(Pais, "'", "''") & "',"
                End If

                strSQL &= "ClienteObsoleto=" & IIf(ClienteObsoleto <> False, 1, 0) & ",AlbaranValorado=" & IIf(AlbaranValorado <> False, 1, 0) & ",FacturaPorAlbaran=" & IIf(FacturaPorAlbaran <> False, 1, 0) & ","

                strSQL &= "FacturacionPorCentros=" & Replace(FacturacionPorCentros, ",", ".") & ", SuministroTotal=" & IIf(SuministroTotal <> False, 1, 0) & ","

                ' Here CodArtSegunCli is written as a quoted string of the raw integer (for
                ' example, N'1'), whereas the insert writes it as a bare 0/1.
                strSQL &= "CodigoArticuloSegunCliente=N'" & Replace(CodArtSegunCli, "'", "''") & "',"

                strSQL &= "Intracomunitario=" & IIf(Intracomunitario <> False, 1, 0) & ",Nacional=" & IIf(Nacional <> False, 1, 0) & ",EsGrupo=" & IIf(EsGrupo <> False, 1, 0) & ","

                If FormaDePago Is Nothing Then
                    strSQL &= "FormaDePago=null,"
                Else
                    strSQL &= "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                End If

                If Serie Is Nothing Then
                    strSQL &= "Serie=null,"
                Else
                    strSQL &= "Serie=N'" & Replace(Serie, "'", "''") & "',"
                End If

                If Email1 Is Nothing Then
                    strSQL &= "Email1=null,"
                Else
                    strSQL &= "Email1=N'" & Replace(Email1, "'", "''") & "',"
                End If

                If Email2 Is Nothing Then
                    strSQL &= "Email2=null,"
                Else
                    strSQL &= "Email2=N'" & Replace(Email2, "'", "''") & "',"
                End If

                If Observaciones Is Nothing Then
                    strSQL &= "Observaciones=null,"
                Else
                    strSQL &= "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                End If

                If TarjetaFidelizacion Is Nothing Then
                    strSQL &= "TarjetaFidelizacion=null,"
                Else
                    strSQL &= "TarjetaFidelizacion=N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If


                ' As in the insert, the resolved tc is stored, so an unknown type in the request
                ' becomes the company default.
                strSQL &= "TipoDeCliente='" & Replace(tc, "'", "''") & "',"
                strSQL &= "Tienda=" & Tienda & ","

                If CuentaContableVentas Is Nothing Then
                    strSQL &= "CuentaContableVentas=null,"
                Else
                    strSQL &= "CuentaContableVentas=N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If

                If CentroCoste Is Nothing Then
                    strSQL &= "CentroCoste=null,"
                Else
                    strSQL &= "CentroCoste=N'" & Replace(CentroCoste, "'", "''") & "',"
                End If

                If Portes Is Nothing Then
                    strSQL &= "Portes=null,"
                Else
                    strSQL &= "Portes=N'" & Replace(Portes, "'", "''") & "',"
                End If

                If Idioma Is Nothing Then
                    strSQL &= "Idioma=null,"
                Else
                    strSQL &= "Idioma=N'" & Replace(Idioma, "'", "''") & "',"
                End If
                ' The modification timestamp is only set on this update path and has no trailing
                ' comma, because it is the last SET item before the WHERE clause.
                strSQL &= "FechaUltimaModificacion='" & FechaSQL(Now()) & "'"
                strSQL &= " WHERE CodigoDeCliente=" & CodigoDeCliente
                ' This is a single statement, so it needs no explicit transaction. If no row
                ' matches the code, nothing changes and no error is returned.
                Aplicacion.ExecuteSQL(cadena, strSQL, Nothing)

            End If

        Catch ex As Exception
            ' Only the message is kept. The exception itself is not rethrown, and the caller
            ' cannot tell at which step the failure happened.
            MsgError = ex.Message
        End Try
        ' An empty string means success. Any other value is the text of the exception that stopped
        ' the save.
        Return MsgError
    End Function


#End Region
#End Region
End Class
