' Exposes a SOAP web method that creates or updates one customer in a per-client SQL Server
' database. After the credential check, it resolves the customer type, falling back to the company
' default. It then looks for an existing customer by Email1. A new customer gets one batch that
' inserts a Clientes row and a base DireccionesVarias row in a single transaction; an existing one
' gets a single UPDATE on Clientes. All SQL is built as text, each statement is logged through
' EscribeLog, and exceptions come back as their message text instead of being thrown.
Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data.SqlClient
Imports System.Data
Imports System.Web
Imports CynoRex.Helpers
Imports System.Linq
Imports System.Drawing.Imaging
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Adds or updates one customer in the database chosen by IdClienteSydeRel, matching on
    ''' Email1. On success it returns an empty string and CodigoDeCliente holds the customer's code.
    ''' On failure it returns the exception message. A credential failure returns "Credentials
    ''' error".
    ''' </summary>
    <WebMethod()> _
    Public Function InsertCustomerPS(ByVal IdClienteSydeRel As Integer, ByVal idNumSerie As String, ByRef CodigoDeCliente As Integer, _
                      ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, _
                      ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, _
                      ByVal Exportacion As Integer, ByVal Telf1 As String, ByVal Telf2 As String, _
                      ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, _
                      ByVal ExentoDeIva As Integer, ByVal VentasConIva As Integer, _
                      ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, _
                      ByVal AlbaranValorado As Integer, ByVal FacturaPorAlbaran As Integer, _
                      ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, _
                      ByVal CodArtSegunCli As Integer, ByVal Intracomunitario As Integer, _
                      ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, _
                      ByVal Serie As String, ByVal Observaciones As String, ByVal Email1 As String, _
                      ByVal Email2 As String, ByVal CuentaContable As String, ByVal TarjetaFidelizacion As String, _
                      ByVal Tienda As Integer, ByVal TipoDeCliente As String, ByVal CuentaContableVentas As String, _
                      ByVal CentroCoste As String, ByVal Portes As String, ByVal Idioma As String, ByVal TipoFacturacion As String, _
                      ByVal Divisa As String, ByVal Vendedor As Integer, ByVal Provincia As String, ByVal ClienteGenerico As Boolean) As String

        ' ComprobarCredencialesPS gates everything: nothing is read or written unless it returns
        ' True for this IdClienteSydeRel and idNumSerie pair.
        If ComprobarCredencialesPS(IdClienteSydeRel, idNumSerie) Then
            ' Each IdClienteSydeRel has its own connection string, so every query below runs
            ' against that client's database.
            Dim cn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            ' sError stays empty unless the Try block catches an exception, so an empty return
            ' value is how callers recognise success.
            Dim sError As String = ""
            ' sSQL is declared outside the Try so the Catch can log whichever statement text was
            ' last built.
            Dim sSQL As String = ""
            Dim dt As DataTable

            ' bNewCod starts True, so an empty Email1 or no matching row both lead to the insert
            ' branch.
            Dim bNewCod As Boolean = True
            Dim sTipoCliente As String


            Try
                'Recuperar TipoDeCliente
                Dim rsTipos As String = Aplicacion.ExecuteScalar(cn, "SELECT TipoDeCliente FROM TiposDeCliente WHERE TipoDeCliente='" & Replace(TipoDeCliente, "'", "''") & "'")
                ' If the caller's TipoDeCliente is not a row in TiposDeCliente, the lookup yields
                ' Nothing or an empty string. Either case falls back to Empresa.TipoCliente, so
                ' the stored type is always one the database already knows or the company default.
                If rsTipos Is Nothing OrElse rsTipos = "" Then
                    'Si el TipoDeCliente que nos escriben no está creado, recuperamos el de la Empresa
                    rsTipos = Convert.ToString(Aplicacion.ExecuteScalar(cn, "Select TipoCliente FROM Empresa"))
                End If
                ' sTipoCliente is used by both the INSERT and the UPDATE, replacing the raw
                ' TipoDeCliente parameter.
                sTipoCliente = rsTipos

                'Comprobar si el Cliente (Email1) ya existe en VGE.Clientes
                If Email1 <> "" Then
                    ' In VB a Nothing string compares equal to "", so a Nothing Email1 also skips
                    ' this lookup and always creates a new customer. Single quotes are doubled so
                    ' the value stays inside the N'...' literal; for example, o'neil@x becomes
                    ' o''neil@x.
                    sSQL = "SELECT * FROM Clientes WHERE Email1=N'" & Replace(Email1, "'", "''") & "'"
                    ' The query has no ORDER BY or TOP, so every customer sharing this Email1
                    ' comes back.
                    dt = Aplicacion.ExecuteSQL2DT(cn, sSQL)
                    ' With several matches, only Rows(0) is used, and which row comes first is
                    ' whatever order the database returns.
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        ' Setting bNewCod to False sends control to the UPDATE branch, keyed on
                        ' the code read on the next line.
                        bNewCod = False
                        'Recuperar el codigo de cliente
                        CodigoDeCliente = dt.Rows(0).Item("CodigoDeCliente")
                    End If
                End If

                If bNewCod Then
                    ' The new code comes from NuevoCodigoDeCliente for this client and store. It
                    ' is written to the ByRef parameter before any insert runs, so the caller
                    ' still sees it when an insert later fails.
                    CodigoDeCliente = NuevoCodigoDeCliente(IdClienteSydeRel, Tienda)
                    'insertar el cliente en la tabla clientes
                    sSQL = "INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion, CIF,"
                    ' VALUES is positional, so the column list here must stay in the same order as
                    ' the values appended below. Adding a column means inserting its value at the
                    ' matching position.
                    sSQL += " Exportacion, Telefono1, Telefono2, Fax,Tarifa,RecargoEnElIva,ExentoDeIva, VentasConIvaIncluido,"
                    sSQL += " Descuento1,Pais,ClienteObsoleto,AlbaranValorado,FacturaPorAlbaran,"
                    sSQL += " FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,"
                    sSQL += " EsGrupo, FormaDePago, Serie, Email1, Email2,Observaciones,CuentaContable,TarjetaFidelizacion,"
                    sSQL += " ClienteGenerico,AgruparFacturacionSuPedido,TipoDeCliente,Tienda,CuentaContableVentas,CentroCoste,Portes,Idioma, "
                    sSQL += " FechaMandato,Mandato,Juridica,UsarIban,TipoFacturacion,Divisa,Vendedor,Provincia)"
                    ' CodigoDeCliente is an Integer and is concatenated as a bare number.
                    sSQL += " VALUES ( " & CodigoDeCliente & ","
                    ' Each text field follows the same rule: a Nothing parameter becomes SQL null,
                    ' while an empty string is stored as N''.
                    If Nombre Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Nombre, "'", "''") & "',"
                    End If
                    If RazonSocial Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If
                    If Domicilio Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Domicilio, "'", "''") & "',"
                    End If

                    If CP Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CP, "'", "''") & "',"
                    End If

                    If Poblacion Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Poblacion, "'", "''") & "',"
                    End If

                    If CIF Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CIF, "'", "''") & "',"
                    End If

                    ' An Integer compared with Nothing is compared with 0, so each flag is stored
                    ' as 0 only when the caller sent 0. Any other value, for example 5 or -1, is
                    ' stored as 1.
                    sSQL += IIf(Exportacion <> Nothing, 1, 0) & ","

                    If Telf1 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Telf1, "'", "''") & "',"
                    End If

                    If Telf2 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Telf2, "'", "''") & "',"
                    End If

                    If Fax Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Fax, "'", "''") & "',"
                    End If

                    If Tarifa Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Tarifa, "'", "''") & "',"
                    End If

                    ' Descuento1 is turned into text using the server's current culture. Replacing
                    ' a comma with a dot makes 12,5 become 12.5, which SQL reads as a decimal
                    ' instead of two values.
                    sSQL += IIf(RecargoEnIva <> Nothing, 1, 0) & "," & IIf(ExentoDeIva <> Nothing, 1, 0) & "," & IIf(VentasConIva <> Nothing, 1, 0) & "," & Replace(Descuento1, ",", ".") & ","

                    If Pais Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Pais, "'", "''") & "',"
                    End If

                    ' Same 0/1 coercion as above: AlbaranValorado = 3 is stored as 1.
                    sSQL += IIf(ClienteObsoleto <> Nothing, 1, 0) & "," & IIf(AlbaranValorado <> Nothing, 1, 0) & "," & IIf(FacturaPorAlbaran <> Nothing, 1, 0) & ","
                    ' FacturacionPorCentros is written as its integer value, not coerced to 0/1
                    ' like the neighbouring flags. An Integer renders without a comma, so the
                    ' Replace leaves it unchanged.
                    sSQL += Replace(FacturacionPorCentros, ",", ".") & "," & IIf(SuministroTotal <> Nothing, 1, 0) & "," & IIf(CodArtSegunCli <> Nothing, 1, 0) & ","

                    sSQL += IIf(Intracomunitario <> Nothing, 1, 0) & "," & IIf(Nacional <> Nothing, 1, 0) & "," & IIf(EsGrupo <> Nothing, 1, 0) & ","

                    If FormaDePago Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(FormaDePago, "'", "''") & "',"
                    End If

                    If Serie Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Serie, "'", "''") & "',"
                    End If

                    If Email1 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Email1, "'", "''") & "',"
                    End If

                    If Email2 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Email2, "'", "''") & "',"
                    End If

                    If Observaciones Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Observaciones, "'", "''") & "',"
                    End If

                    If CuentaContable Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CuentaContable, "'", "''") & "',"
                    End If

                    If TarjetaFidelizacion Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                    End If

                    ' The Boolean ClienteGenerico maps to 1 or 0, and AgruparFacturacionSuPedido
                    ' is always 0. sTipoCliente is quoted without the N prefix. Tienda is written
                    ' as a bare number.
                    sSQL += IIf(ClienteGenerico, 1, 0) & "," & "0," & "'" & Replace(sTipoCliente, "'", "''") & "'," & Tienda & ","

                    If CuentaContableVentas Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                    End If

                    If CentroCoste Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CentroCoste, "'", "''") & "',"
                    End If

                    If Portes Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Portes, "'", "''") & "',"
                    End If

                    If Idioma Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Idioma, "'", "''") & "',"
                    End If
                    ' FechaMandato gets a fixed literal rather than any caller value.
                    sSQL += "'31/10/2014',"

                    ' The Mandato column is filled from CuentaContable, the same value already
                    ' written to the CuentaContable column.
                    If CuentaContable Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CuentaContable, "'", "''") & "',"
                    End If

                    ' Juridica and UsarIban are always inserted as 1.
                    sSQL += "1,1,"
                    If TipoFacturacion Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(TipoFacturacion, "'", "''") & "',"
                    End If

                    If Divisa Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Divisa, "'", "''") & "',"
                    End If

                    ' Vendedor is an Integer written unquoted, so 0 is stored as 0, not null.
                    sSQL += Vendedor & ","


                    If Provincia Is Nothing Then
                        ' The last value closes the VALUES list with ")" instead of a trailing
                        ' comma.
                        sSQL += "null)"
                    Else
                        sSQL += "N'" & Replace(Provincia, "'", "''") & "')"
                    End If

                    ' The full INSERT text is logged before it runs, so it is on record even if
                    ' the transaction later fails.
                    EscribeLog("SQL INSERTCUSTOMER: " & sSQL)
                    ' The Clientes INSERT is kept here because sSQL is reused next for the address
                    ' insert, and both statements are sent together below.
                    Dim sSQLCliente As String = sSQL

                    'insertar en la direccion varias (Cliente base)
                    sSQL = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                    sSQL += " VALUES ( "

                    If Nombre Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Nombre, "'", "''") & "',"
                    End If

                    If Domicilio Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Domicilio, "'", "''") & "',"
                    End If

                    If CP Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(CP, "'", "''") & "',"
                    End If

                    If Poblacion Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Poblacion, "'", "''") & "',"
                    End If

                    If Telf1 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Telf1, "'", "''") & "',"
                    End If

                    If Telf2 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Telf2, "'", "''") & "',"
                    End If

                    If Fax Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Fax, "'", "''") & "',"
                    End If

                    If RazonSocial Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If

                    If Email1 Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Email1, "'", "''") & "',"
                    End If

                    If Pais Is Nothing Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(Pais, "'", "''") & "',"
                    End If

                    ' Tipo 'Cliente' plus ValorTipo = CodigoDeCliente ties the address to this
                    ' customer, and EsBase = 1 marks it as the base address. If it fails, the
                    ' Clientes row is not kept either and the error text is returned.
                    sSQL += "'Cliente'," & CodigoDeCliente & ",1)"
                    ' Both inserts run in one transaction, so a failure here also undoes the
                    ' Clientes insert.
                    Aplicacion.ExecuteSQL(cn, "SET XACT_ABORT ON; BEGIN TRANSACTION; " & sSQLCliente & "; " & sSQL & "; COMMIT TRANSACTION;")

                Else
                    'Update a la tabla Clientes
                    sSQL = "UPDATE Clientes SET "
                    ' The UPDATE rewrites every listed column. A Nothing parameter clears that
                    ' column to null, so a caller must resend all current values, not just the
                    ' ones that changed.
                    If Nombre Is Nothing Then
                        sSQL += "Nombre=null,"
                    Else
                        sSQL += "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If

                    If RazonSocial Is Nothing Then
                        sSQL += "RazonSocial=null,"
                    Else
                        sSQL += "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If

                    If Domicilio Is Nothing Then
                        sSQL += "Domicilio=null,"
                    Else
                        sSQL += "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If

                    If CP Is Nothing Then
                        sSQL += "CodigoPostal=null,"
                    Else
                        sSQL += "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If

                    If Poblacion Is Nothing Then
                        sSQL += "Poblacion=null,"
                    Else
                        sSQL += "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If

                    If CIF Is Nothing Then
                        sSQL += "CIF=null,"
                    Else
                        sSQL += "CIF=N'" & Replace(CIF, "'", "''") & "',"
                    End If

                    ' Flags use the same rule as the insert: any nonzero Integer becomes 1 and 0
                    ' stays 0.
                    sSQL += "Exportacion=" & IIf(Exportacion <> Nothing, 1, 0) & ","

                    If Telf1 Is Nothing Then
                        sSQL += "Telefono1=null,"
                    Else
                        sSQL += "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If

                    If Telf2 Is Nothing Then
                        sSQL += "Telefono2=null,"
                    Else
                        sSQL += "Telefono2=N'" & Replace(Telf2, "'", "''") & "',"
                    End If

                    If Fax Is Nothing Then
                        sSQL += "Fax=null,"
                    Else
                        sSQL += "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If

                    If Tarifa Is Nothing Then
                        sSQL += "Tarifa=null,"
                    Else
                        sSQL += "Tarifa=N'" & Replace(Tarifa, "'", "''") & "',"
                    End If

                    sSQL += "RecargoEnElIva=" & IIf(RecargoEnIva <> Nothing, 1, 0) & ",ExentoDeIva=" & IIf(ExentoDeIva <> Nothing, 1, 0) & ",VentasConIvaIncluido=" & IIf(VentasConIva <> Nothing, 1, 0) & ","
                    ' As in the insert, the decimal comma from the current culture is turned into
                    ' a dot so the literal parses as a number.
                    sSQL += "Descuento1=" & Replace(Descuento1, ",", ".") & ","

                    If Pais Is Nothing Then
                        sSQL += "Pais=null,"
                    Else
                        sSQL += "Pais=N'" & Replace(Pais, "'", "''") & "',"
                    End If

                    sSQL += "ClienteObsoleto=" & IIf(ClienteObsoleto <> Nothing, 1, 0) & ",AlbaranValorado=" & IIf(AlbaranValorado <> Nothing, 1, 0) & ",FacturaPorAlbaran=" & IIf(FacturaPorAlbaran <> Nothing, 1, 0) & ","
                    sSQL += "FacturacionPorCentros=" & Replace(FacturacionPorCentros, ",", ".") & ", SuministroTotal=" & IIf(SuministroTotal <> Nothing, 1, 0) & ","
                    sSQL += "CodigoArticuloSegunCliente=N'" & Replace(CodArtSegunCli, "'", "''") & "',"

                    sSQL += "Intracomunitario=" & IIf(Intracomunitario <> Nothing, 1, 0) & ",Nacional=" & IIf(Nacional <> Nothing, 1, 0) & ",EsGrupo=" & IIf(EsGrupo <> Nothing, 1, 0) & ","

                    If FormaDePago Is Nothing Then
                        sSQL += "FormaDePago=null,"
                    Else
                        sSQL += "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                    End If

                    If Serie Is Nothing Then
                        sSQL += "Serie=null,"
                    Else
                        sSQL += "Serie=N'" & Replace(Serie, "'", "''") & "',"
                    End If

                    If Email1 Is Nothing Then
                        sSQL += "Email1=null,"
                    Else
                        sSQL += "Email1=N'" & Replace(Email1, "'", "''") & "',"
                    End If

                    If Email2 Is Nothing Then
                        sSQL += "Email2=null,"
                    Else
                        sSQL += "Email2=N'" & Replace(Email2, "'", "''") & "',"
                    End If

                    If Observaciones Is Nothing Then
                        sSQL += "Observaciones=null,"
                    Else
                        sSQL += "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                    End If

                    If CuentaContable Is Nothing Then
                        sSQL += "CuentaContable=null,"
                    Else
                        sSQL += "CuentaContable=N'" & Replace(CuentaContable, "'", "''") & "',"
                    End If

                    If TarjetaFidelizacion Is Nothing Then
                        sSQL += "TarjetaFidelizacion=null,"
                    Else
                        sSQL += "TarjetaFidelizacion=N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                    End If

                    ' TipoDeCliente is overwritten with the resolved type, which may be the
                    ' company default rather than what the caller sent.
                    sSQL += "TipoDeCliente='" & Replace(sTipoCliente, "'", "''") & "',"
                    sSQL += "Tienda=" & Tienda & ","

                    If CuentaContableVentas Is Nothing Then
                        sSQL += "CuentaContableVentas=null,"
                    Else
                        sSQL += "CuentaContableVentas=N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                    End If

                    If CentroCoste Is Nothing Then
                        sSQL += "CentroCoste=null,"
                    Else
                        sSQL += "CentroCoste=N'" & Replace(CentroCoste, "'", "''") & "',"
                    End If

                    If Portes Is Nothing Then
                        sSQL += "Portes=null,"
                    Else
                        sSQL += "Portes=N'" & Replace(Portes, "'", "''") & "',"
                    End If

                    If Idioma Is Nothing Then
                        sSQL += "Idioma=null,"
                    Else
                        sSQL += "Idioma=N'" & Replace(Idioma, "'", "''") & "',"
                    End If

                    If TipoFacturacion Is Nothing Then
                        sSQL += "TipoFacturacion=null,"
                    Else
                        sSQL += "TipoFacturacion=N'" & Replace(TipoFacturacion, "'", "''") & "',"
                    End If

                    If Divisa Is Nothing Then
                        sSQL += "Divisa=null,"
                    Else
                        sSQL += "Divisa=N'" & Replace(Divisa, "'", "''") & "',"
                    End If

                    sSQL += "Vendedor=" & Vendedor & ","
                    ' ClienteGenerico is written as 1 or 0 from the Boolean.
                    sSQL += "ClienteGenerico=" & IIf(ClienteGenerico, 1, 0) & ","

                    If Provincia Is Nothing Then
                        sSQL += "Provincia=null,"
                    Else
                        sSQL += "Provincia=N'" & Replace(Provincia, "'", "''") & "',"
                    End If

                    ' FechaUltimaModificacion is set only on this update path, using Date.Now as
                    ' text in the server's current culture format. The insert branch does not set
                    ' this column.
                    sSQL += "FechaUltimaModificacion='" & Date.Now & "'"

                    ' The WHERE uses the code found by the Email1 lookup. DireccionesVarias is not
                    ' touched on this path, so an existing base address keeps its old values.
                    sSQL += " WHERE CodigoDeCliente=" & CodigoDeCliente
                    EscribeLog("SQL UPDATECUSTOMER: " & sSQL)
                    ' The update is a single statement outside any explicit transaction.
                    Aplicacion.ExecuteSQL(cn, sSQL)

                End If
            Catch ex As Exception
                ' On the insert path, sSQL holds only the DireccionesVarias statement at this
                ' point; the Clientes insert text was logged earlier.
                EscribeLog("InsertCustomerPS error: " & ex.Message & " sSQL: " & sSQL)
                ' Only the message is returned to the caller; the stack trace is discarded.
                sError = ex.Message
            End Try

            ' An empty string means the insert or update finished. CodigoDeCliente carries the
            ' customer code back to the caller either way.
            Return sError
        Else
            ' Only idNumSerie is written to the log for a rejected call, not IdClienteSydeRel.
            EscribeLog("InsertCustomerPS wrong credentials: " & idNumSerie)
            Return "Credentials error"
        End If
    End Function


End Class
