' Saves a quote sent by a store to the central database and assigns it the next number for its
' series, all inside one SQL transaction. The function checks the caller's SOAP credentials and
' opens a connection for that client. It then locks the series row, increments its quote counter,
' and inserts the header from the first CabeceraPresupuesto row. Next it inserts one
' DetallePresupuestos row per DetallePresupuesto row, and an article missing from Articulos may be
' replaced by the store's generic article. The assigned number goes back through
' NumeroDePresupuestoCentral only after the commit; any exception rolls everything back and
' returns False with the error text and the last SQL built.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports Newtonsoft.Json
Imports System.Web
Imports System.Web.Script.Services
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "INSERCIÓN DE PRESUPUESTOS"
    ''' <summary>
    ''' Inserta un Presupuesto en Central Asignándole su número correspondiente. Devolviendo dicho número dentro de la variable "NumeroDePresupuestoCentral"
    ''' </summary>
    ''' <param name="dsPresupuesto">Dataset que contiene todos los datos del presupuesto.</param>
    ''' <param name="NumeroDePresupuestoCentral">Parámetro que contendrá el número de presupuesto asignado dentro de Central.</param> 
    ''' <param name="sMensajeError">Parámetro que será nulo si todo a ido bien o contendrá la descripción del error si se ha producido uno.</param> 
    ''' <returns>True si todo a ido correctamente false en caso contrario.</returns>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function InsertPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal dsPresupuesto As DataSet, ByRef NumeroDePresupuestoCentral As Long, ByRef sMensajeError As String) As Boolean
        ' The connection and transaction are shared by every statement below, so the counter
        ' update, header and all lines commit or roll back as one unit.
        Dim cn As SqlClient.SqlConnection
        Dim tran As SqlClient.SqlTransaction
        Dim sSQL As String
        Dim sConn As String
        ' Holds the series row read under lock; only its first row is used.
        Dim dt As DataTable
        Dim i As Integer
        ' Number assigned to this quote; it is written to the header and to every detail line
        ' instead of any Numero value carried in the dataset.
        Dim lNumeroPresupuesto As Long
        ' Article code actually written for the current line, which may differ from the code sent
        ' by the store.
        Dim CodigoDeArticulo As String

        ' Each client id resolves to its own connection string, so the same service writes into a
        ' different database per client.
        sConn = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sSQL = ""

        ' When the credentials fail the function returns False at once, leaving
        ' NumeroDePresupuestoCentral and sMensajeError untouched.
        If oCredenciales.ComprobarCredenciales(sConn) = True Then


            ' This call changes dsPresupuesto in place before any value is read from it, so it has
            ' to stay ahead of every SQL string built below.
            Call AdjustDSTimeZone(dsPresupuesto)

            'Abrimos conexión
            cn = Aplicacion.AbrirConexion(sConn)
            ' The transaction starts before the counter is read so that the locked read, the
            ' increment and the inserts all belong to the same unit of work.
            tran = cn.BeginTransaction
            ' Failures after this point, including a series lookup that returns no rows, land in
            ' the outer Catch, which appends the message and the last SQL and rolls back.
            Try
                ' Only a failure of the series query itself gets the specific "La serie ... no
                ' existe" message and an early exit.
                Try
                    ' UPDLOCK with HOLDLOCK keeps the series row locked until commit or rollback,
                    ' so two concurrent calls for the same series cannot read the same last
                    ' number. Quotes in the series value are doubled before concatenation.
                    sSQL = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='" & Replace(dsPresupuesto.Tables("CabeceraPresupuesto").Rows(0).Item("Serie").ToString, "'", "''") & "'"
                    dt = Aplicacion.ExecuteSQL2DT(cn, sSQL, tran)
                Catch ex As Exception
                    ' The series is read straight from the dataset here, so the message shows the
                    ' exact value that the store sent.
                    sMensajeError = "La serie " & dsPresupuesto.Tables("CabeceraPresupuesto").Rows(0).Item("Serie") & " no existe en central: " & ex.Message
                    ' Rolling back and closing before returning releases the lock taken on
                    ' SeriesDocumentos and the connection.
                    tran.Rollback()
                    Aplicacion.CerrarConexion(cn)
                    Return False
                End Try

                ' If the query returns no row, Rows(0) throws, and the outer Catch reports it with
                ' this SQL text.
                If dt.Rows(0).Item("UltimoPresupuestoAñoActual") Is DBNull.Value Then
                    ' A series that has never had a quote starts at 1.
                    lNumeroPresupuesto = 1
                Else
                    ' Example: a stored value of 41 gives this quote number 42.
                    lNumeroPresupuesto = dt.Rows(0).Item("UltimoPresupuestoAñoActual") + 1
                End If

                ' The counter is written back inside the same transaction, so a later failure
                ' rolls the increment back too and the number is not consumed.
                sSQL = "UPDATE SeriesDocumentos SET UltimoPresupuestoAñoActual=" & lNumeroPresupuesto & " WHERE Serie='" & Replace(dsPresupuesto.Tables("CabeceraPresupuesto").Rows(0).Item("Serie").ToString, "'", "''") & "'"

                Aplicacion.ExecuteSQL(cn, sSQL, tran)

                ' All header values come from the first row of CabeceraPresupuesto; any further
                ' rows are ignored.
                With dsPresupuesto.Tables("CabeceraPresupuesto")
                    'Insertamos cabecera del presupuesto
                    sSQL = "INSERT INTO Presupuestos "
                    ' The column list and the VALUES list are matched by position only. Adding or
                    ' removing a column means adding or removing its value at the same place
                    ' below, or every following value shifts into the wrong column.
                    sSQL += " (Año,Serie,Numero,CodigoDeCliente,FechaDocumento,NombreEnvio,DomicilioEnvio,PoblacionEnvio,"
                    sSQL += " CodigoPostalEnvio,PaisEnvio,Vendedor,CodigoDeAlmacen,FormaDePago,NombreCobro,PoblacionCobro,CodigoPostalCobro,"
                    sSQL += " CodigoDeCuenta,ClienteExentoDeIva,ClienteConRecargoDeEquivalencia,ClienteConVentasIvaIncluido,TipoDeIvaPorDefecto,"
                    sSQL += " PorIvaPorDefecto,PorRecargoPorDefecto,NumImpresiones,Portes,ImportePortes,Descuento1,ImporteDto1,Descuento2,ImporteDto2,"
                    sSQL += " BaseImponible1,PorIva1,CuotaIva1,PorRecargo1,CuotaRecargo1,"
                    sSQL += " BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,BaseImponible3,PorIva3,CuotaIva3,PorRecargo3,CuotaRecargo3,"
                    sSQL += " Total,Divisa,Divisa1,BaseImponible1a,CuotaIva1a,CuotaRecargo1a,BaseImponible2a,CuotaIva2a,CuotaRecargo2a,BaseImponible3a,"
                    sSQL += " CuotaIva3a,CuotaRecargo3a,TotalA,ImporteDto1a,ImporteDto2a,FactorCambio,"
                    sSQL += " Observaciones,CodigoDeClientePotencial,EsPotencial,VentaGenerada,Aceptado,FraProforma,PersonaDeContacto,NombreVendedor,"
                    sSQL += " NotasCabecera,NotasPie,FechaCaducidad,Nombre,Provincia,NumeroDeEmpresa,"
                    sSQL += " DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,PaisCliente,SuPedido,CifCliente,EnviadoACentral)"
                    sSQL += " VALUES ( "
                    ' Numbers go through FormatearNumeroSQL so decimals always use a point. Numero
                    ' uses the counter value, not the dataset.
                    sSQL += FormatearNumeroSQL(.Rows(0).Item("Año")) & ",'" 'Año,Serie,Numero,CodigoDeCliente,FechaDocumento
                    sSQL += Replace(.Rows(0).Item("Serie").ToString, "'", "''") & "'," & lNumeroPresupuesto & "," & FormatearNumeroSQL(.Rows(0).Item("CodigoDeCliente")) & ",'"
                    ' FechaDocumento is concatenated as the date's string form and then quoted;
                    ' unlike FechaCaducidad it does not pass through FechaSQL.
                    sSQL += Replace(.Rows(0).Item("FechaDocumento") & "", "'", "''") & "',"
                    ' Pattern for optional text columns: DBNull becomes the literal null, and any
                    ' other value is quoted with embedded quotes doubled, so L'Hospitalet becomes
                    ' 'L''Hospitalet'.
                    If .Rows(0).Item("NombreEnvio") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("DomicilioEnvio") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PoblacionEnvio") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CodigoPostalEnvio") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PaisEnvio") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("PaisEnvio"), "'", "''") & "',"
                    End If
                    ' Vendedor and CodigoDeAlmacen are not null-checked, so a DBNull there throws
                    ' in Convert.ToDecimal and the whole quote rolls back. FormaDePago uses
                    ' ToString, which turns DBNull into an empty quoted string.
                    sSQL += FormatearNumeroSQL(.Rows(0).Item("Vendedor")) & "," & FormatearNumeroSQL(.Rows(0).Item("CodigoDeAlmacen")) & ",'" & Replace(.Rows(0).Item("FormaDePago").ToString, "'", "''") & "',"
                    If .Rows(0).Item("NombreCobro") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("NombreCobro"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PoblacionCobro") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("PoblacionCobro"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CodigoPostalCobro") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("CodigoPostalCobro"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "',"
                    End If
                    ' These three flags have no DBNull check. True is written as 1 and False as 0.
                    sSQL += IIf(.Rows(0).Item("ClienteExentoDeIva"), 1, 0) & "," & IIf(.Rows(0).Item("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                    sSQL += IIf(.Rows(0).Item("ClienteConVentasIvaIncluido"), 1, 0) & ","
                    ' TipoDeIvaPorDefecto is a text code and is quoted, while the percentages that
                    ' follow are numeric literals.
                    If .Rows(0).Item("TipoDeIvaPorDefecto") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("TipoDeIvaPorDefecto"), "'", "''") & "',"
                    End If
                    ' Pattern for optional numeric columns: DBNull becomes null, and any other
                    ' value is written in invariant form, for example 21.5 as 21.5 rather than
                    ' 21,5.
                    If .Rows(0).Item("PorIvaPorDefecto") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorIvaPorDefecto")) & ","
                    End If
                    If .Rows(0).Item("PorRecargoPorDefecto") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorRecargoPorDefecto")) & ","
                    End If
                    If .Rows(0).Item("NumImpresiones") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("NumImpresiones")) & ","
                    End If
                    ' Portes is written as a quoted string, while its amount ImportePortes is
                    ' numeric.
                    If .Rows(0).Item("Portes") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("Portes"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("ImportePortes") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("ImportePortes")) & ","
                    End If
                    If .Rows(0).Item("Descuento1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("Descuento1")) & ","
                    End If
                    If .Rows(0).Item("ImporteDto1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("ImporteDto1")) & ","
                    End If
                    If .Rows(0).Item("Descuento2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("Descuento2")) & ","
                    End If
                    If .Rows(0).Item("ImporteDto2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("ImporteDto2")) & ","
                    End If
                    ' First tax bracket: base, VAT rate, VAT amount, surcharge rate and surcharge
                    ' amount, in the same order as in the column list.
                    If .Rows(0).Item("BaseImponible1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("BaseImponible1")) & ","
                    End If
                    If .Rows(0).Item("PorIva1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorIva1")) & ","
                    End If
                    If .Rows(0).Item("CuotaIva1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaIva1")) & ","
                    End If
                    If .Rows(0).Item("PorRecargo1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorRecargo1")) & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo1") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaRecargo1")) & ","
                    End If

                    ' The second tax bracket repeats the first bracket's five columns and null
                    ' handling.
                    If .Rows(0).Item("BaseImponible2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("BaseImponible2")) & ","
                    End If
                    If .Rows(0).Item("PorIva2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorIva2")) & ","
                    End If
                    If .Rows(0).Item("CuotaIva2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaIva2")) & ","
                    End If
                    If .Rows(0).Item("PorRecargo2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorRecargo2")) & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo2") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaRecargo2")) & ","
                    End If

                    ' The third tax bracket repeats the same five columns.
                    If .Rows(0).Item("BaseImponible3") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("BaseImponible3")) & ","
                    End If
                    If .Rows(0).Item("PorIva3") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorIva3")) & ","
                    End If
                    If .Rows(0).Item("CuotaIva3") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaIva3")) & ","
                    End If
                    If .Rows(0).Item("PorRecargo3") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("PorRecargo3")) & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo3") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaRecargo3")) & ","
                    End If

                    If .Rows(0).Item("Total") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("Total")) & ","
                    End If
                    ' Divisa and Divisa1 use ToString, so a DBNull becomes '' rather than null.
                    sSQL += "'" & Replace(.Rows(0).Item("Divisa").ToString, "'", "''") & "','" & Replace(.Rows(0).Item("Divisa1").ToString, "'", "''") & "',"
                    ' The columns ending in "a" mirror the bracket amounts and discounts above and
                    ' use the same null-or-number rule.
                    If .Rows(0).Item("BaseImponible1a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("BaseImponible1a")) & ","
                    End If
                    If .Rows(0).Item("CuotaIva1a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaIva1a")) & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo1a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaRecargo1a")) & ","
                    End If

                    If .Rows(0).Item("BaseImponible2a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("BaseImponible2a")) & ","
                    End If
                    If .Rows(0).Item("CuotaIva2a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaIva2a")) & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo2a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaRecargo2a")) & ","
                    End If

                    If .Rows(0).Item("BaseImponible3a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("BaseImponible3a")) & ","
                    End If
                    If .Rows(0).Item("CuotaIva3a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaIva3a")) & ","
                    End If
                    If .Rows(0).Item("CuotaRecargo3a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CuotaRecargo3a")) & ","
                    End If

                    If .Rows(0).Item("TotalA") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("TotalA")) & ","
                    End If
                    If .Rows(0).Item("ImporteDto1a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("ImporteDto1a")) & ","
                    End If
                    If .Rows(0).Item("ImporteDto2a") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("ImporteDto2a")) & ","
                    End If
                    ' FactorCambio keeps null when it is absent; no default rate is substituted.
                    If .Rows(0).Item("FactorCambio") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("FactorCambio")) & ","
                    End If
                    If .Rows(0).Item("Observaciones") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CodigoDeClientePotencial") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("CodigoDeClientePotencial")) & ","
                    End If
                    ' Pattern for optional flags: DBNull becomes 0 instead of null, so these
                    ' columns always receive 0 or 1.
                    If .Rows(0).Item("EsPotencial") Is DBNull.Value Then
                        sSQL += "0,"
                    Else
                        sSQL += IIf(.Rows(0).Item("EsPotencial"), 1, 0) & ","
                    End If
                    If .Rows(0).Item("VentaGenerada") Is DBNull.Value Then
                        sSQL += "0,"
                    Else
                        sSQL += IIf(.Rows(0).Item("VentaGenerada"), 1, 0) & ","
                    End If
                    If .Rows(0).Item("Aceptado") Is DBNull.Value Then
                        sSQL += "0,"
                    Else
                        sSQL += IIf(.Rows(0).Item("Aceptado"), 1, 0) & ","
                    End If
                    If .Rows(0).Item("FraProforma") Is DBNull.Value Then
                        sSQL += "0,"
                    Else
                        sSQL += IIf(.Rows(0).Item("FraProforma"), 1, 0) & ","
                    End If
                    If .Rows(0).Item("PersonaDeContacto") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("PersonaDeContacto"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("NombreVendedor") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("NombreVendedor"), "'", "''") & "',"
                    End If

                    ' The notes can be long free text. Embedded quotes are doubled like any other
                    ' string.
                    If .Rows(0).Item("NotasCabecera") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("NotasCabecera"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("NotasPie") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("NotasPie"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("FechaCaducidad") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        ' FechaCaducidad is formatted by FechaSQL and then wrapped in quotes here.
                        sSQL += "'" & FechaSQL(.Rows(0).Item("FechaCaducidad")) & "',"
                    End If
                    If .Rows(0).Item("Nombre") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("Nombre"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("Provincia") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("Provincia"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("NumeroDeEmpresa") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += FormatearNumeroSQL(.Rows(0).Item("NumeroDeEmpresa")) & ","
                    End If
                    If .Rows(0).Item("DomicilioCliente") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("DomicilioCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PoblacionCliente") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("PoblacionCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("CodigoPostalCliente") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("CodigoPostalCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("ProvinciaCliente") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("ProvinciaCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("PaisCliente") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("PaisCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0).Item("SuPedido") Is DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("SuPedido"), "'", "''") & "',"
                    End If
                    ' This value closes the VALUES list. EnviadoACentral is derived from
                    ' CifCliente: 0 when there is no CIF and 1 when there is one.
                    If .Rows(0).Item("CifCliente") Is DBNull.Value Then
                        sSQL += "null,0)"
                    Else
                        sSQL += "'" & Replace(.Rows(0).Item("CifCliente"), "'", "''") & "',1)"
                    End If

                End With

                ' The header is inserted before any line. If it fails, the outer Catch rolls back
                ' the counter increment as well.
                Aplicacion.ExecuteSQL(cn, sSQL, tran)


                ' The loop starts from r, which is 0, so every detail row is processed.
                Dim r As Integer = 0

                ' An empty DetallePresupuesto table skips the loop, and a quote with a header only
                ' is committed.
                For i = r To dsPresupuesto.Tables("DetallePresupuesto").Rows.Count - 1
                    ' The lookup only checks whether the article exists in the central database.
                    ' ExecuteScalar yields the code or nothing.
                    sSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo='" & Replace(dsPresupuesto.Tables("DetallePresupuesto").Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'"
                    ' The scalar goes into a String, so a missing row ends up as Nothing and is
                    ' then treated as "not found".
                    CodigoDeArticulo = Aplicacion.ExecuteScalar(cn, sSQL, tran)

                    'Si no existe el artículo a Insertar por lo que suponemos que no lo ha descargado me cojo el artículo varios de la tienda
                    'de la que viene el presupuesto
                    If CodigoDeArticulo Is Nothing OrElse CodigoDeArticulo = "" Then

                        'ARTICULO VARIOS
                        Dim dtTiendaOPV As DataTable

                        ' The store is looked up by the CodigoDeAlmacen of the first detail row
                        ' for every missing article. If the store is absent, Rows(0) throws and
                        ' the whole quote rolls back.
                        sSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & FormatearNumeroSQL(dsPresupuesto.Tables("DetallePresupuesto").Rows(0).Item("CodigoDeAlmacen"))
                        dtTiendaOPV = Aplicacion.ExecuteSQL2DT(cn, sSQL, tran)

                        ' The generic article is used only when the store does not have an
                        ' exclusive catalogue and has a non-empty ArticuloVarios. Otherwise the
                        ' line keeps the code sent by the store.
                        If Not dtTiendaOPV.Rows(0).Item("CatalogoArticulosTratamientoExclusivo") AndAlso dtTiendaOPV.Rows(0).Item("ArticuloVarios") <> "" Then
                            'El artículo es el varios
                            CodigoDeArticulo = dtTiendaOPV.Rows(0).Item("ArticuloVarios")
                        Else
                            ' Plain assignment keeps only the last missing article. The loop goes
                            ' on and the line is still inserted with the original code, so a
                            ' successful run can return True with this text in sMensajeError.
                            sMensajeError = " Articulo: " & dsPresupuesto.Tables("DetallePresupuesto").Rows(i).Item("CodigoDeArticulo") & " no existe en central. "
                            CodigoDeArticulo = dsPresupuesto.Tables("DetallePresupuesto").Rows(i).Item("CodigoDeArticulo").ToString
                        End If
                    End If

                    ' Each detail row reads its own values through index i. Numero again comes
                    ' from the counter, so the lines attach to the header inserted above.
                    With dsPresupuesto.Tables("DetallePresupuesto")

                        sSQL = "INSERT INTO DetallePresupuestos"
                        sSQL += " (Año,Serie,Numero,NumLinea,CodigoDeArticulo,Descripcion,Cantidad,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                        sSQL += " PorRecargoDeEquivalencia,ComentarioImpreso,Precio1,Importe,Importe1,"
                        sSQL += " Almacen,Modelo,Color,Talla,Comentario,CodigoParLotSerie)"
                        sSQL += " VALUES( "
                        ' NumLinea is taken from the dataset unchanged; duplicate line numbers are
                        ' passed on to the database as they are.
                        sSQL += FormatearNumeroSQL(.Rows(i).Item("Año")) & ",'" & Replace(.Rows(i).Item("Serie").ToString, "'", "''") & "'," & lNumeroPresupuesto & "," & FormatearNumeroSQL(.Rows(i).Item("NumLinea")) & ","
                        ' CodigoDeArticulo here is the resolved code, either the central one, the
                        ' store's generic article or the original, rather than the raw dataset
                        ' value.
                        sSQL += "'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                        If .Rows(i).Item("Descripcion") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("Descripcion"), "'", "''") & "',"
                        End If
                        ' Cantidad has no DBNull check; a null quantity throws in
                        ' FormatearNumeroSQL and rolls back the whole quote.
                        sSQL += FormatearNumeroSQL(.Rows(i).Item("Cantidad")) & ","
                        If .Rows(i).Item("PorDescuento") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("PorDescuento")) & ","
                        End If
                        If .Rows(i).Item("PrecioVenta") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("PrecioVenta")) & ","
                        End If
                        If .Rows(i).Item("TipoDeIva") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("TipoDeIva"), "'", "''") & "',"
                        End If
                        If .Rows(i).Item("PorIva") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("PorIva")) & ","
                        End If
                        If .Rows(i).Item("PorRecargoDeEquivalencia") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("PorRecargoDeEquivalencia")) & ","
                        End If

                        ' ComentarioImpreso follows the flag rule: DBNull becomes 0, True becomes
                        ' 1 and False becomes 0.
                        If .Rows(i).Item("ComentarioImpreso") Is DBNull.Value Then
                            sSQL += "0,"
                        Else
                            sSQL += IIf(.Rows(i).Item("ComentarioImpreso"), 1, 0) & ","
                        End If
                        If .Rows(i).Item("Precio1") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("Precio1")) & ","
                        End If
                        If .Rows(i).Item("Importe") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("Importe")) & ","
                        End If
                        If .Rows(i).Item("Importe1") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += FormatearNumeroSQL(.Rows(i).Item("Importe1")) & ","
                        End If
                        ' Almacen is mandatory in the same way as Cantidad.
                        sSQL += FormatearNumeroSQL(.Rows(i).Item("Almacen")) & ","

                        If .Rows(i).Item("Modelo") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("Modelo"), "'", "''") & "',"
                        End If
                        If .Rows(i).Item("Color") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("Color"), "'", "''") & "',"
                        End If
                        If .Rows(i).Item("Talla") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("Talla"), "'", "''") & "',"
                        End If
                        If .Rows(i).Item("Comentario") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("Comentario"), "'", "''") & "',"
                        End If
                        ' This value closes the VALUES list for the line.
                        If .Rows(i).Item("CodigoParLotSerie") Is DBNull.Value Then
                            sSQL += "null)"
                        Else
                            sSQL += "'" & Replace(.Rows(i).Item("CodigoParLotSerie"), "'", "''") & "')"
                        End If
                    End With
                    ' Each line is inserted inside the shared transaction, so one failing line
                    ' undoes the header, the earlier lines and the counter increment.
                    Aplicacion.ExecuteSQL(cn, sSQL, tran)
                Next

                ' Only after this commit are the new number and all rows visible to others, and
                ' the lock on the series row is released.
                tran.Commit()

                ' The output number is set only after a successful commit, so callers never
                ' receive a number that was rolled back.
                NumeroDePresupuestoCentral = lNumeroPresupuesto
                Aplicacion.CerrarConexion(cn)

                Return True
            Catch ex As Exception
                ' The last SQL built is appended so the caller can see which statement failed. Any
                ' earlier message, such as a missing article, is kept at the front.
                sMensajeError = sMensajeError & " " & ex.Message & " sSQL= " & sSQL
                ' Rollback has its own Try so that a failing rollback adds its message instead of
                ' escaping, and the connection still gets closed.
                Try
                    tran.Rollback()
                Catch exRollback As Exception
                    sMensajeError &= " " & exRollback.Message
                End Try
                Aplicacion.CerrarConexion(cn)
                Return False
            End Try
        Else
            ' A failed credential check returns False with no message of its own.
            Return False
        End If

    End Function

    ''' <summary>
    ''' Devuelve el valor numérico como literal SQL con punto decimal.
    ''' </summary>
    Private Shared Function FormatearNumeroSQL(ByVal Valor As Object) As String
        ' The invariant culture forces a point as the decimal separator whatever the server
        ' culture is, so 1234,5 under a Spanish culture becomes 1234.5. DBNull or non-numeric
        ' input throws from Convert.ToDecimal, and callers check for DBNull first when a column
        ' may be null.
        Return Convert.ToDecimal(Valor).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region
End Class
