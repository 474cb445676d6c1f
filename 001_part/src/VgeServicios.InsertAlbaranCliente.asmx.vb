' Writes one store delivery note, received as a DataSet, into the central database inside a single
' SQL transaction, and returns the number assigned to it in central. First the next number of the
' note's series is reserved under a row lock. Then the header row and each detail row are
' inserted, with an unknown article replaced by the store's generic article where that is allowed.
' Then each cash-journal row except those with ConceptoId "AB" produces a customer movement and a
' receipt. Any failure rolls everything back, closes the connection and returns False with a
' message.
Imports CynoRex.Helpers
Imports CynoRex.Helpers.Maths
Imports CynoRex.Helpers.Objects
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services.Description
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports CreditCardValidator
Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "TPVNET"

#Region "Albaranes"
    '''Inserta un albarán en Central.
    '''Importante:
    '''No se necesita la conversión a la divisa de central. Viene incluida con datos en DBSage.
    '''@param IdClienteSydeRel Identificador de la tienda
    '''@param dsAlbaran Datos de albarán
    '''@param NumeroDeAlbaranCentral Número del nuevo albarán en central
    '''@param sMensajeError Devuelve vacío
    '''@param dttDiarioCaja Movimientos de caja
    '''@return True/False
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    <WebMethod()> _
    Public Function InsertAlbaranCliente(ByVal IdClienteSydeRel As Integer, ByVal dsAlbaran As DataSet, ByRef NumeroDeAlbaranCentral As Long, ByRef sMensajeError As String, ByRef dttDiarioCaja As DataTable) As Boolean
        ' Declared outside the Try so the Catch block can still close the connection.
        Dim con As SqlConnection
        ' The store identifier selects the connection string, and the same string is used for the
        ' credential check below.
        Dim sCadena As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Cleared first so a successful call returns an empty message, while the Catch block
        ' appends the exception text to whatever is already here.
        sMensajeError = ""

        ' The credentials are checked before any database work. On failure Exit Function returns
        ' the Boolean default False, with an empty message, no connection opened and
        ' NumeroDeAlbaranCentral left as the caller passed it.
        If Not oCredenciales.ComprobarCredenciales(sCadena) Then
            Exit Function
        End If

        ' Both inputs are adjusted before any FechaDocumento is formatted by FechaSQL, so whatever
        ' AdjustDSTimeZone changes in the tables is what reaches the database.
        AdjustDSTimeZone(dttDiarioCaja)
        AdjustDSTimeZone(dsAlbaran)
        ' Opening the connection and beginning the transaction happen before the Try, so an
        ' exception from either goes to the caller instead of becoming a False return.
        con = Aplicacion.AbrirConexion(sCadena)
        ' Every statement below is passed this transaction, so the counter updates, inserts and
        ' movements are committed together or rolled back together.
        Dim tr As SqlTransaction = con.BeginTransaction
        Try

            Dim dttAlbaran As DataTable
            Dim i As Integer
            Dim lUltimoAlbaranClienteNueva As Long
            Dim sSQL As String
            ' Besides article codes, this variable also holds the company's default payment form
            ' when the header brings none.
            Dim sCodigoArticulo As String
            Dim dttTienda As DataTable
            Dim dttDatosCliente As DataTable
            ' Holds the identity returned by each MovimientosCliente insert. That value becomes
            ' the movement's Posicion key, the numeric part of its IdMovimientoCliente and the
            ' tail of the Justificante.
            Dim lIdMovimientoCliente As Long
            Dim sConcepto As String
            ' Exchange factor from the header's Divisa to its Divisa1, used only to compute the
            ' receipt's Importe2. It is 1 when Divisa1 is empty.
            Dim ImporteIAux As Double
            Dim lUltimoNumeroCliente As Long

            ' Only row 0 of CabeceraAlbaran is ever read, so the table must contain at least one
            ' row. With no rows, the exception is caught and the transaction is rolled back.
            dttDatosCliente = dsAlbaran.Tables("CabeceraAlbaran")
            ' UPDLOCK with HOLDLOCK keeps the series row locked until commit or rollback. Two
            ' concurrent calls for the same series therefore cannot read the same last number.
            ' Single quotes in Serie are doubled so the value stays one literal.
            sSQL = "SELECT * FROM SeriesDocumentos WITH (UPDLOCK, HOLDLOCK) WHERE Serie='" & Replace(dttDatosCliente.Rows(0).Item("Serie").ToString, "'", "''") & "'"
            dttAlbaran = Aplicacion.ExecuteSQL2DT(con, sSQL, tr)
            ' An unknown series is rejected before anything has been written, so the rollback only
            ' releases the lock.
            If dttAlbaran Is Nothing OrElse dttAlbaran.Rows.Count = 0 Then
                sMensajeError = "La serie " & dttDatosCliente.Rows(0).Item("Serie") & " no existe en central"
                tr.Rollback()
                Aplicacion.CerrarConexion(con)
                Return False
            Else
                ' A series that has never issued a note starts at 1. Otherwise the number is the
                ' stored value plus one, so a stored 41 gives 42.
                If dttAlbaran.Rows(0).Item("UltimoAlbaranClienteAñoActual") Is System.DBNull.Value Then
                    lUltimoAlbaranClienteNueva = 1
                Else
                    lUltimoAlbaranClienteNueva = dttAlbaran.Rows(0).Item("UltimoAlbaranClienteAñoActual") + 1
                End If

                'Update SeriesDocumentos
                sSQL = "UPDATE SeriesDocumentos SET UltimoAlbaranClienteAñoActual={0} WHERE Serie='{1}'"
                ' The counter is written back inside the same transaction. A later failure and
                ' rollback therefore restore the previous value, and no number is consumed.
                sSQL = String.Format(sSQL, lUltimoAlbaranClienteNueva, Replace(dttDatosCliente.Rows(0).Item("Serie").ToString, "'", "''"))
                Aplicacion.ExecuteSQL(con, sSQL, tr)

                'Insert cabecera albarán
                sSQL = "INSERT INTO AlbaranCliente (Año,Numero,Serie,CodigoDeCliente,FechaDocumento, Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
                sSQL += " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Tienda,FormaDePago,NumeroDeEmpresa,"
                sSQL += " Situacion,EntregaACuenta,Divisa,FactorCambio, Total,TotalA,BaseImponible1,PorIva1,CuotaIva1,BaseImponible1a,"
                sSQL += " CuotaIva1a,BaseImponible2,PorIva2, CuotaIva2,BaseImponible2a,CuotaIva2a, BaseImponible3,PorIva3,CuotaIva3,"
                sSQL += " BaseImponible3a,CuotaIva3a,EntregaACuentaA, Franquicia,Facturar,TipoDeIvaPorDefecto,PorIvaPorDefecto,"
                sSQL += " PorRecargoPorDefecto,NumImpresiones,Descuento2, ImporteDto2,DescuentoPp,ImporteDtoPp, Financ,ImporteFinanc,ImportePortesA,"
                sSQL += " ImporteDto2a,ImporteDtoPpa,ImporteFinancA, Condicional,AlbaranTienda,PortesCalculados,EnviadoACentral,"
                sSQL += " BloquearStocks,EnvioElectronico,BloquearEntregaACuenta,Portes, NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,"
                sSQL += " PaisEnvio,CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro, NombreCobro,PoblacionCobro,TipoDeFacturacion,Nombre,Observaciones,"
                sSQL += " Pais,Provincia,Divisa1,Descuento1,ImporteDto1,ImporteDto1a,PorRecargo1, CuotaRecargo1,CuotaRecargo1a,PorRecargo2,"
                sSQL += " CuotaRecargo2,CuotaRecargo2a, PorRecargo3,CuotaRecargo3,CuotaRecargo3a, "
                sSQL += " DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,PaisCliente,ImportePortes,AgenciaDeTransporte)"
                ' The note number stored is the new central number, not any number carried in the
                ' incoming header. Año, CodigoDeCliente, Vendedor and CodigoDeAlmacen go through
                ' ValorNumericoSQL, and the date goes through FechaSQL inside quotes.
                sSQL += " VALUES (" & ValorNumericoSQL(dttDatosCliente.Rows(0).Item("Año")) & "," & lUltimoAlbaranClienteNueva & ",'" & Replace(dttDatosCliente.Rows(0).Item("Serie").ToString, "'", "''") & "'," & ValorNumericoSQL(dttDatosCliente.Rows(0).Item("CodigoDeCliente")) & ",'"
                sSQL += FechaSQL(dttDatosCliente.Rows(0).Item("FechaDocumento")) & "'," & ValorNumericoSQL(dttDatosCliente.Rows(0).Item("Vendedor")) & "," & ValorNumericoSQL(dttDatosCliente.Rows(0).Item("CodigoDeAlmacen")) & ","
                ' Flag columns follow one pattern: DBNull is written as 0, and any other value is
                ' written as 1 when it evaluates True and 0 otherwise, so True becomes 1.
                If dttDatosCliente.Rows(0).Item("ClienteExentoDeIva") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("ClienteExentoDeIva"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("ClienteConVentasIvaIncluido") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("ClienteConVentasIvaIncluido"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("ClienteConRecargoDeEquivalencia") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                End If

                ' Tienda is concatenated unquoted and without a DBNull check, so the header must
                ' always supply it as a number.
                sSQL += dttDatosCliente.Rows(0).Item("Tienda") & ","

                ' With no payment form in the header, the first row of Empresa supplies its
                ' FormaDePago. When that is null too, ISNULL supplies the literal '11'.
                If dttDatosCliente.Rows(0).Item("FormaDePago") Is System.DBNull.Value Then
                    sCodigoArticulo = Aplicacion.ExecuteScalar(con, "SELECT ISNULL(FormaDePago,'11') FROM Empresa", tr)
                    sSQL += "'" & Replace(sCodigoArticulo, "'", "''") & "',"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("FormaDePago"), "'", "''") & "',"
                End If

                ' NumeroDeEmpresa, like Tienda, goes in unquoted with no DBNull branch.
                sSQL += dttDatosCliente.Rows(0).Item("NumeroDeEmpresa") & ","
                ' Text columns follow one pattern: DBNull becomes SQL null, and any other value is
                ' quoted with embedded single quotes doubled, so O'Neil is written as 'O''Neil'.
                If dttDatosCliente.Rows(0).Item("Situacion") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("Situacion"), "'", "''") & "'" & ","
                End If

                ' Numeric columns follow one pattern: DBNull becomes SQL null, and any other value
                ' is written in its string form with commas turned into dots, so 12,5 becomes
                ' 12.5. Both branches end with ",'", which opens the quote that the Divisa value
                ' on the next line closes.
                If dttDatosCliente.Rows(0).Item("EntregaACuenta") Is System.DBNull.Value Then
                    sSQL += "null,'"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("EntregaACuenta"), ",", ".") & ",'"
                End If

                ' Divisa closes the quote opened just above. FactorCambio and Total have no DBNull
                ' branch, so the header must always carry them.
                sSQL += Replace(dttDatosCliente.Rows(0).Item("Divisa").ToString, "'", "''") & "'," & Replace(dttDatosCliente.Rows(0).Item("FactorCambio"), ",", ".") & "," & Replace(dttDatosCliente.Rows(0).Item("Total"), ",", ".") & ","

                If dttDatosCliente.Rows(0).Item("TotalA") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("TotalA"), ",", ".") & ","
                End If

                ' The three VAT brackets, 1 to 3, each send a base, a percentage and a quota, plus
                ' base and quota in the "a" variant. All of them use the numeric null pattern, so
                ' a bracket left empty in the header is stored as nulls.
                If dttDatosCliente.Rows(0).Item("BaseImponible1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("BaseImponible1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorIva1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorIva1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaIva1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaIva1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("BaseImponible1a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("BaseImponible1a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaIva1a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaIva1a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("BaseImponible2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("BaseImponible2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorIva2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorIva2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaIva2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaIva2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("BaseImponible2a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("BaseImponible2a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaIva2a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaIva2a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("BaseImponible3") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("BaseImponible3"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorIva3") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorIva3"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaIva3") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaIva3"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("BaseImponible3a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("BaseImponible3a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaIva3a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaIva3a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("EntregaACuentaA") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("EntregaACuentaA"), ",", ".") & ","
                End If

                ' Franquicia and Facturar are flags: a missing value is stored as 0, not null.
                If dttDatosCliente.Rows(0).Item("Franquicia") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("Franquicia"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("Facturar") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("Facturar"), 1, 0) & ","
                End If

                ' TipoDeIvaPorDefecto is text and is quoted. The two default percentages after it
                ' are numeric and unquoted.
                If dttDatosCliente.Rows(0).Item("TipoDeIvaPorDefecto") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("TipoDeIvaPorDefecto"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorIvaPorDefecto") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorIvaPorDefecto"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorRecargoPorDefecto") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorRecargoPorDefecto"), ",", ".") & ","
                End If

                ' NumImpresiones has no DBNull branch and is concatenated as is.
                sSQL += dttDatosCliente.Rows(0).Item("NumImpresiones") & ","

                If dttDatosCliente.Rows(0).Item("Descuento2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("Descuento2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteDto2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteDto2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("DescuentoPp") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("DescuentoPp"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteDtoPp") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteDtoPp"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("Financ") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("Financ"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteFinanc") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteFinanc"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImportePortesA") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImportePortesA"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteDto2a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteDto2a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteDtoPpa") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteDtoPpa"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteFinancA") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteFinancA"), ",", ".") & ","
                End If

                ' From Condicional through BloquearEntregaACuenta, seven consecutive flags all
                ' default to 0 when missing.
                If dttDatosCliente.Rows(0).Item("Condicional") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("Condicional"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("AlbaranTienda") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("AlbaranTienda"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("PortesCalculados") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("PortesCalculados"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("EnviadoACentral") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("EnviadoACentral"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("BloquearStocks") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("BloquearStocks"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("EnvioElectronico") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("EnvioElectronico"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("BloquearEntregaACuenta") Is System.DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(dttDatosCliente.Rows(0).Item("BloquearEntregaACuenta"), 1, 0) & ","
                End If

                If dttDatosCliente.Rows(0).Item("Portes") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("Portes"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("NombreEnvio") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("NombreEnvio"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("DomicilioEnvio") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("DomicilioEnvio"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("PoblacionEnvio") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("PoblacionEnvio"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("CodigoPostalEnvio") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("PaisEnvio") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("PaisEnvio"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("CodigoDeCuenta") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("CodigoPostalCobro") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("CodigoPostalCobro"), "'", "''") & "'" & ","
                End If

                ' These collection, name and observation fields, and the customer address fields
                ' further down, use N'' literals, so non-ASCII characters reach the database as
                ' Unicode. Fields quoted with a plain '' are sent as non-Unicode literals.
                If dttDatosCliente.Rows(0).Item("DomicilioAgenciaCobro") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("DomicilioAgenciaCobro"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("NombreCobro") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("NombreCobro"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("PoblacionCobro") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("PoblacionCobro"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("TipoDeFacturacion") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("TipoDeFacturacion"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("Nombre") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("Nombre"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("Observaciones") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("Observaciones"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("Pais") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("Pais"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("Provincia") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("Provincia"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("Divisa1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("Divisa1"), "'", "''") & "'" & ","
                End If

                ' Discount 1 and the recargo columns that follow use the same numeric null pattern
                ' as the VAT brackets.
                If dttDatosCliente.Rows(0).Item("Descuento1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("Descuento1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteDto1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteDto1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImporteDto1a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImporteDto1a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorRecargo1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorRecargo1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaRecargo1") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaRecargo1"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaRecargo1a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaRecargo1a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorRecargo2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorRecargo2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaRecargo2") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaRecargo2"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaRecargo2a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaRecargo2a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("PorRecargo3") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("PorRecargo3"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaRecargo3") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaRecargo3"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("CuotaRecargo3a") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("CuotaRecargo3a"), ",", ".") & ","
                End If

                If dttDatosCliente.Rows(0).Item("DomicilioCliente") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("DomicilioCliente"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("PoblacionCliente") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("PoblacionCliente"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("CodigoPostalCliente") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("CodigoPostalCliente"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("ProvinciaCliente") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("ProvinciaCliente"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("PaisCliente") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "'" & Replace(dttDatosCliente.Rows(0).Item("PaisCliente"), "'", "''") & "'" & ","
                End If

                If dttDatosCliente.Rows(0).Item("ImportePortes") Is System.DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += Replace(dttDatosCliente.Rows(0).Item("ImportePortes"), ",", ".") & ","
                End If

                ' The last value closes the VALUES list with ")" instead of ",". A column appended
                ' after AgenciaDeTransporte must move that parenthesis.
                If dttDatosCliente.Rows(0).Item("AgenciaDeTransporte") Is System.DBNull.Value Then
                    sSQL += "null)"
                Else
                    sSQL += "N'" & Replace(dttDatosCliente.Rows(0).Item("AgenciaDeTransporte"), "'", "''") & "')"
                End If

                'Insert cabecera albarán
                Aplicacion.ExecuteSQL(con, sSQL, tr)

                'Insert detalle albarán
                dttDatosCliente = Nothing

                Dim dttDetalleAlbaran As DataTable
                ' One INSERT is issued per DetalleAlbaran row. An empty table yields a header with
                ' no lines, and a missing table throws and rolls everything back.
                For i = 0 To dsAlbaran.Tables("DetalleAlbaran").Rows.Count - 1
                    ' The article code is looked up in central before the line is inserted. Only a
                    ' code that already exists there is used as is.
                    sSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dsAlbaran.Tables("DetalleAlbaran").Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'"
                    sCodigoArticulo = Aplicacion.ExecuteScalar(con, sSQL, tr)
                    ' Nothing or an empty string from the scalar query means the article is
                    ' unknown in central.
                    If sCodigoArticulo Is Nothing OrElse sCodigoArticulo = "" Then
                        'No existe el artículo. Asignamos artículo varios, catalogo, comprobando que no sea con tratamiento exclusivo
                        sSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & dsAlbaran.Tables("CabeceraAlbaran").Rows(0).Item("CodigoDeAlmacen")

                        ' The store is looked up by the header's CodigoDeAlmacen, not by its
                        ' Tienda. If no store row exists, reading Rows(0) throws and the Catch
                        ' block rolls back.
                        dttTienda = Aplicacion.ExecuteSQL2DT(con, sSQL, tr)
                        ' Substitution happens only when the store's catalogue is not exclusive
                        ' and it defines a non-empty ArticuloVarios. Otherwise the whole note is
                        ' rejected, including the header already inserted and the incremented
                        ' series counter.
                        If Not dttTienda.Rows(0).Item("CatalogoArticulosTratamientoExclusivo") AndAlso dttTienda.Rows(0).Item("ArticuloVarios") <> "" Then
                            sCodigoArticulo = dttTienda.Rows(0).Item("ArticuloVarios")
                        Else
                            sMensajeError = " Articulo: " & dsAlbaran.Tables("DetalleAlbaran").Rows(i).Item("CodigoDeArticulo") & " no existe en central. "
                            tr.Rollback()
                            Aplicacion.CerrarConexion(con)
                            Return False
                        End If
                    End If
                    ' Reassigned on every pass because the variable is set to Nothing at the end
                    ' of each iteration.
                    dttDetalleAlbaran = dsAlbaran.Tables("DetalleAlbaran")

                    sSQL = "INSERT INTO DetalleAlbaranCliente (Año,Serie,Numero,Almacen, NumLinea, CodigoDeArticulo, Modelo, Comentario, Descripcion, Cantidad,"
                    sSQL += " PorDescuento,PrecioVenta,TipoDeIva, PorIva,PorRecargoDeEquivalencia, Precio1,Importe,Importe1, ComentarioImpreso,ForzarEnFactura,"
                    sSQL += " CodigoParLotSerie,DetallePedido,NumeroDePedido,SerieNumeroDePedido,AñoDePedido)"
                    ' Año, Serie and Almacen come from the detail row itself, while Numero is the
                    ' new central number. The lines therefore attach to the header inserted above
                    ' only when their Año and Serie match the header's.
                    sSQL += " VALUES (" & dttDetalleAlbaran.Rows(i).Item("Año") & ",'" & Replace(dttDetalleAlbaran.Rows(i).Item("Serie").ToString, "'", "''") & "'," & lUltimoAlbaranClienteNueva & "," & dttDetalleAlbaran.Rows(i).Item("Almacen") & ","
                    ' The code written is the verified or substituted one, not necessarily the
                    ' code in the incoming row.
                    sSQL += dttDetalleAlbaran.Rows(i).Item("NumLinea") & ",'" & Replace(sCodigoArticulo, "'", "''") & "',"
                    If dttDetalleAlbaran.Rows(i).Item("Modelo") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(dttDetalleAlbaran.Rows(i).Item("Modelo"), "'", "''") & "'" & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("Comentario") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(dttDetalleAlbaran.Rows(i).Item("Comentario"), "'", "''") & "'" & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("Descripcion") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "N'" & Replace(dttDetalleAlbaran.Rows(i).Item("Descripcion"), "'", "''") & "'" & ","
                    End If

                    ' Cantidad, PorDescuento, PrecioVenta, TipoDeIva and PorIva have no DBNull
                    ' branch, so every detail row must carry them.
                    sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("Cantidad"), ",", ".") & "," &
                        Replace(dttDetalleAlbaran.Rows(i).Item("PorDescuento"), ",", ".") & ","
                    sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("PrecioVenta"), ",", ".") & ",'" & Replace(dttDetalleAlbaran.Rows(i).Item("TipoDeIva").ToString, "'", "''") & "'," &
                            Replace(dttDetalleAlbaran.Rows(i).Item("PorIva"), ",", ".") & ","

                    If dttDetalleAlbaran.Rows(i).Item("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("PorRecargoDeEquivalencia"), ",", ".") & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("Precio1") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("Precio1"), ",", ".") & ","
                    End If

                    ' Importe is required, while Importe1 after it may be null.
                    sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("Importe"), ",", ".") & ","

                    If dttDetalleAlbaran.Rows(i).Item("Importe1") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("Importe1"), ",", ".") & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("ComentarioImpreso") Is System.DBNull.Value Then
                        sSQL += "0,"
                    Else
                        sSQL += IIf(dttDetalleAlbaran.Rows(i).Item("ComentarioImpreso"), 1, 0) & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("ForzarEnFactura") Is System.DBNull.Value Then
                        sSQL += "0,"
                    Else
                        sSQL += IIf(dttDetalleAlbaran.Rows(i).Item("ForzarEnFactura"), 1, 0) & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("CodigoParLotSerie") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(dttDetalleAlbaran.Rows(i).Item("CodigoParLotSerie"), "'", "''") & "'" & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("DetallePedido") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("DetallePedido"), ",", ".") & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("NumeroDePedido") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += Replace(dttDetalleAlbaran.Rows(i).Item("NumeroDePedido"), ",", ".") & ","
                    End If

                    If dttDetalleAlbaran.Rows(i).Item("SerieNumeroDePedido") Is System.DBNull.Value Then
                        sSQL += "null,"
                    Else
                        sSQL += "'" & Replace(dttDetalleAlbaran.Rows(i).Item("SerieNumeroDePedido"), "'", "''") & "'" & ","
                    End If

                    ' AñoDePedido is the last value and closes the VALUES list.
                    If dttDetalleAlbaran.Rows(i).Item("AñoDePedido") Is System.DBNull.Value Then
                        sSQL += "null)"
                    Else
                        sSQL += dttDetalleAlbaran.Rows(i).Item("AñoDePedido") & ")"
                    End If
                    ' Clearing the table reference here is harmless because the statement text is
                    ' already complete in sSQL.
                    dttDetalleAlbaran = Nothing
                    Aplicacion.ExecuteSQL(con, sSQL, tr)

                Next

                'Actualizamos saldos, con DiarioCaja....
                If dttDiarioCaja IsNot Nothing Then

                    ' The header table is fetched again because the reference was cleared after
                    ' the header insert.
                    dttDatosCliente = dsAlbaran.Tables("CabeceraAlbaran")
                    ' Store prefix for IdMovimientoCliente values. It is normally the header's
                    ' Tienda as text, for example "3".
                    Dim iNumTienda As String = dttDatosCliente.Rows(0).Item("Tienda").ToString

                    'Comprobamos si la instalación es central para asignar numTienda (por la posicion) a C
                    dttTienda = Aplicacion.ExecuteSQL2DT(con, "SELECT * FROM Tiendas WHERE InstalacionCentral=1", tr)
                    ' Only the first store flagged InstalacionCentral is compared. When its number
                    ' equals the header's Tienda, the prefix becomes "C", so identity 1057 gives
                    ' "C-1057" instead of "3-1057".
                    If dttTienda IsNot Nothing AndAlso dttTienda.Rows.Count > 0 Then
                        If dttTienda.Rows(0).Item("NumeroDeTienda") = dttDatosCliente.Rows(0).Item("Tienda") Then
                            iNumTienda = "C"
                        End If
                    End If

                    ' The description is the 'AN' concept text followed by "  Alb.Cliente
                    ' Serie-Number/YY". Mid from position 3 keeps the last two digits of a
                    ' four-digit Año, so Serie A with number 42 ends in "Alb.Cliente A-42/" plus
                    ' those two digits.
                    sConcepto = Aplicacion.ExecuteScalar(con, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", tr)
                    sConcepto = sConcepto & "  Alb.Cliente " & dttDatosCliente.Rows(0).Item("Serie") & "-" & lUltimoAlbaranClienteNueva & "/" & Mid(dttDatosCliente.Rows(0).Item("Año").ToString, 3)

                    ' Each cash row is handled independently. A row with ConceptoId "AB" gets
                    ' neither a movement nor a receipt, and its IdMovimientoCliente is left
                    ' untouched.
                    For i = 0 To dttDiarioCaja.Rows.Count - 1
                        'Si es pago con bono no hay impacto en base de datos java
                        If dttDiarioCaja.Rows(i).Item("ConceptoId") <> "AB" Then
                            'Insert a MovimientosCliente
                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                            sSQL += " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
                            ' The movement uses concept code 'AN', the header's customer, date,
                            ' Serie and Tienda, and the central note number. The cash row's
                            ' Importe is used as given, with commas turned into dots.
                            sSQL += " VALUES (" & ValorNumericoSQL(dttDatosCliente.Rows(0).Item("CodigoDeCliente")) & ",'" & FechaSQL(dttDatosCliente.Rows(0).Item("FechaDocumento")) & "','AN','" & Replace(dttDatosCliente.Rows(0).Item("Serie").ToString, "'", "''") & "',"
                            sSQL += lUltimoAlbaranClienteNueva & "," & dttDatosCliente.Rows(0).Item("Tienda") & "," & Replace(dttDiarioCaja.Rows(i).Item("Importe"), ",", ".") & ",'" & Replace(sConcepto, "'", "''") & "',"
                            sSQL += "54,'H',1)"
                            ' Batching SELECT scope_identity() after the INSERT makes
                            ' ExecuteScalar return the identity generated by this insert in this
                            ' scope. That identity is then used as the row's Posicion.
                            sSQL += " ;SELECT scope_identity();"
                            lIdMovimientoCliente = Aplicacion.ExecuteScalar(con, sSQL, tr)

                            ' The identifier and Justificante can only be built once the identity
                            ' is known, so a second statement fills them in on the same row.
                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            ' Justificante is "MC", then Serie padded with zeros or truncated to
                            ' three characters, then the last two digits of the document year,
                            ' then the identity zero-padded to eight digits. Serie "A" with
                            ' identity 1057 gives "MCA00", the two year digits, then "00001057".
                            sSQL = String.Format(sSQL, iNumTienda & "-" & lIdMovimientoCliente.ToString,
                                                 "MC" & Left(dttDatosCliente.Rows(0).Item("Serie") & "000", 3) & Right(dttDatosCliente.Rows(0).Item("FechaDocumento").Year, 2) & Right("00000000" & lIdMovimientoCliente.ToString, 8),
                                                 lIdMovimientoCliente)
                            Aplicacion.ExecuteSQL(con, sSQL, tr)
                            ' The identity is written back into the caller's ByRef table, so the
                            ' caller learns which movement each cash row produced.
                            dttDiarioCaja.Rows(i).Item("IdMovimientoCliente") = lIdMovimientoCliente.ToString

                            'Insert Recibos para cobros. Con nª recibo=Ultimo recibo Cliente + 1
                            sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            lUltimoNumeroCliente = Aplicacion.ExecuteScalar(con, sSQL, tr)
                            ' Each non-"AB" cash row consumes one receipt number. With the counter
                            ' at 500 and two such rows, the receipts get 501 and 502, and the
                            ' counter ends at 502.
                            lUltimoNumeroCliente = lUltimoNumeroCliente + 1
                            ' The UPDATE has no WHERE clause, so it sets the counter on every
                            ' Empresa row.
                            sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            sSQL = String.Format(sSQL, lUltimoNumeroCliente)
                            Aplicacion.ExecuteSQL(con, sSQL, tr)

                            ' ToString turns DBNull into "", so a missing Divisa1 also falls back
                            ' to a factor of 1.
                            If dttDatosCliente.Rows(0).Item("Divisa1").ToString <> "" Then
                                ImporteIAux = FactorCambioDeDivisa(IdClienteSydeRel, dttDatosCliente.Rows(0).Item("Divisa"), dttDatosCliente.Rows(0).Item("Divisa1"))
                            Else
                                ImporteIAux = 1
                            End If

                            ' Receipt amounts are the cash amount negated. Columns Divisa1 and
                            ' Importe1 receive the header's Divisa and that amount. Divisa2 and
                            ' Importe2 receive the header's Divisa1 and the amount times the
                            ' factor. An amount of 20 with factor 1.2 gives Importe -20, Importe1
                            ' -20 and Importe2 -24.
                            sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
                            sSQL += " TipoDocumento,Importe,CodigoDeCliente,FormaDePago, Situacion, Serie, Divisa1, Importe1, Divisa2, Importe2, Justificante, "
                            sSQL += " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                            ' FechaExpedicion, FechaDocumento and FechaVencimiento all take the
                            ' header's FechaDocumento, and NumeroDocumento is the central note
                            ' number.
                            sSQL += " VALUES ( " & lUltimoNumeroCliente & ",'" & FechaSQL(dttDatosCliente.Rows(0).Item("FechaDocumento")) & "'," & lUltimoAlbaranClienteNueva & ",'"
                            sSQL += FechaSQL(dttDatosCliente.Rows(0).Item("FechaDocumento")) & "','" & FechaSQL(dttDatosCliente.Rows(0).Item("FechaDocumento")) & "',"
                            ' TipoDocumento is 54, as on the movement. The negated amount is
                            ' converted to text before commas are replaced.
                            sSQL += ValorNumericoSQL(dttDatosCliente.Rows(0).Item("Tienda")) & "," & ValorNumericoSQL(dttDatosCliente.Rows(0).Item("Vendedor")) & ",54," & Replace(-1 * dttDiarioCaja.Rows(i).Item("Importe"), ",", ".") & ","
                            ' FormaDePago comes from the cash row, not the header. Situacion is
                            ' the literal 'AN'.
                            sSQL += ValorNumericoSQL(dttDatosCliente.Rows(0).Item("CodigoDeCliente")) & ",'" & Replace(dttDiarioCaja.Rows(i).Item("FormaDePago").ToString, "'", "''") & "','" & "AN" & "','" & Replace(dttDatosCliente.Rows(0).Item("Serie").ToString, "'", "''") & "','"
                            sSQL += Replace(dttDatosCliente.Rows(0).Item("Divisa").ToString, "'", "''") & "'," & Replace(-1 * dttDiarioCaja.Rows(i).Item("Importe"), ",", ".") & ","
                            ' A DBNull Divisa1 is stored as SQL null. Otherwise it is quoted with
                            ' single quotes doubled.
                            sSQL += IIf(dttDatosCliente.Rows(0).Item("Divisa1") Is System.DBNull.Value, "null", "'" & Replace(dttDatosCliente.Rows(0).Item("Divisa1").ToString, "'", "''") & "'") & ","
                            ' The receipt gets the same Justificante as the movement just created,
                            ' which ties the two rows together.
                            sSQL += Replace(-1 * (dttDiarioCaja.Rows(i).Item("Importe") * ImporteIAux), ",", ".") & ",'" & "MC" & Left(dttDatosCliente.Rows(0).Item("Serie") & "000", 3) &
                                Right(dttDatosCliente.Rows(0).Item("FechaDocumento").Year, 2) & Right("00000000" & lIdMovimientoCliente.ToString, 8) & "',"
                            ' The origin fields take the year of FechaDocumento, the incoming
                            ' header's Numero column and its Serie, while NumeroDocumento above
                            ' carries the central number. EsACuenta is always 1.
                            sSQL += dttDatosCliente.Rows(0).Item("FechaDocumento").year & "," & dttDatosCliente.Rows(0).Item("Numero") & ",'" & Replace(dttDatosCliente.Rows(0).Item("Serie").ToString, "'", "''") & "',1)"
                            Aplicacion.ExecuteSQL(con, sSQL, tr)
                        End If
                    Next
                    dttDatosCliente = Nothing
                End If

                ' The commit happens only after every insert and counter update has succeeded. The
                ' output number is set afterwards, so every failure path leaves it as the caller
                ' passed it.
                tr.Commit()
                NumeroDeAlbaranCentral = lUltimoAlbaranClienteNueva
                Aplicacion.CerrarConexion(con)
                Return True

            End If

        Catch ex As Exception
            ' The catch receives SQL errors, missing tables or columns and failed conversions from
            ' any step above. The exception text is appended to any message already set.
            sMensajeError = sMensajeError & ex.Message
            ' Rollback sits in its own Try so an error while rolling back cannot escape. The
            ' connection is still closed and False is returned.
            Try
                tr.Rollback()
            Catch
            End Try
            Aplicacion.CerrarConexion(con)
            Return False
        End Try

    End Function

#End Region

#End Region

End Class
