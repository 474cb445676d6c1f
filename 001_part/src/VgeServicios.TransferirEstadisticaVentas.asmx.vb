' Receives one sales-statistics line from a point of sale, taken from the first row of the first
' table of a DataSet, and inserts it into the client's Estadisticas table inside one transaction.
' TransferirEstadisticaVentas first checks the SOAP credentials header against the connection
' string for the client id and shifts the row's dates. It then reads the store's settings from
' Tiendas and may replace an unknown article code with the store's generic article before building
' the insert. If the first insert, which includes CodigoParLotSerie, throws, an otherwise
' identical insert without that column is tried on the same transaction. It then refreshes the
' store's last-upload date unless the company is flagged as master franchise, and everything is
' committed or rolled back together.
Option Explicit On

Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports System.Data.SqlClient
Imports CynoRex.ServicioCuestionarios
Imports System.Net.Mail
Imports CynoRex.Helpers.Utils


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Estadisticas"

    ''' <summary>
    ''' Returns "0" after the commit and "-2" when the credentials check fails. When anything after
    ''' BeginTransaction fails, it returns the exception message plus the last SQL built, and
    ''' failures before that return "Error conectar base". The Finally block closes the connection
    ''' on every one of these exits.
    ''' </summary>
    <WebMethod(), System.Web.Services.Protocols.SoapHeaderAttribute("oCredenciales", Direction:=Protocols.SoapHeaderDirection.InOut)>
    Public Function TransferirEstadisticaVentas(ByVal IdClienteSydeRel As Integer, ByVal dsEsta As System.Data.DataSet) As String
        ' Declared outside both Try blocks so the error text can include the statement that was
        ' last built, whether that is the first insert or the retry.
        Dim ssql As String = ""
        Dim sCodigoDeArticulo As String
        Dim sValor As String = ""
        Dim dt As DataTable
        ' Created empty so the Finally block has an object to close even when the
        ' connection-string lookup or AbrirConexion throws.
        Dim scn As New SqlClient.SqlConnection
        Dim ADO_tran As SqlClient.SqlTransaction
        Dim sCadenaConexion As String = ""

        Try
            sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

            ' Nothing is read from or written to the client's tables unless the credentials header
            ' passes this check.
            If Me.oCredenciales.ComprobarCredenciales(sCadenaConexion) Then

                ' Dates are adjusted before any value is read, so FechaFactura below is taken
                ' after the shift.
                AdjustDSTimeZone(dsEsta)

                scn = Aplicacion.AbrirConexion(sCadenaConexion)
                ' The transaction is started outside the inner Try, so a failure here is reported
                ' as Error conectar base and never reaches Rollback.
                ADO_tran = scn.BeginTransaction
                Try

                    ' This reads the three store settings used by the substitution rule below. If
                    ' no Tiendas row matches and the article lookup finds nothing, dt.Rows(0)
                    ' throws and the whole call rolls back.
                    ssql = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & ValorNumericoSQL(dsEsta.Tables(0).Rows(0).Item("NumeroDeTienda"))
                    dt = Aplicacion.ExecuteSQL2DT(scn, ssql, ADO_tran)
                    ' A missing article code is handled as an empty string, so the lookup below
                    ' finds nothing. That leads either to the generic-article substitution or to a
                    ' null CodigoDeArticulo.
                    If dsEsta.Tables(0).Rows(0).Item("CodigoDeArticulo") Is DBNull.Value Then
                        sCodigoDeArticulo = ""
                    Else
                        sCodigoDeArticulo = dsEsta.Tables(0).Rows(0).Item("CodigoDeArticulo")
                    End If

                    ssql = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'"
                    ' CStr of an empty scalar result gives Nothing, which is why both Nothing and
                    ' the empty string are tested next.
                    sValor = CStr(Aplicacion.ExecuteScalar(scn, ssql, ADO_tran))
                    If sValor Is Nothing OrElse sValor = "" Then
                        ' The code is replaced by the store's ArticuloVarios only when three
                        ' things hold: the article is missing from Articulos,
                        ' CatalogoArticulosTratamientoExclusivo is false, and ArticuloVarios is
                        ' non-null and non-empty. For example, an unknown code with the flag false
                        ' and ArticuloVarios set is stored under ArticuloVarios, while with the
                        ' flag true the unknown code is kept as sent.
                        If Not dt.Rows(0).Item("CatalogoArticulosTratamientoExclusivo") AndAlso Not (dt.Rows(0).Item("ArticuloVarios") Is DBNull.Value) AndAlso dt.Rows(0).Item("ArticuloVarios") <> "" Then

                            sCodigoDeArticulo = CStr(dt.Rows(0).Item("ArticuloVarios"))

                        End If
                    End If

                    ' Only Rows(0) is used, so extra rows are ignored. An empty table makes
                    ' Rows(0) throw, which ends in a rollback.
                    With dsEsta.Tables(0)
                        ' This Try wraps the first insert, which lists 44 columns with
                        ' CodigoParLotSerie last. Any exception while building or running it sends
                        ' control to the retry in the catch.
                        Try
                            ssql = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja,CodigoDeArticulo, Familia, Subfamilia, Fabricante,Marca,Temporada,Modelo, "
                            ssql = ssql & " CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, ImporteCoste, ImporteCosteTienda,PorDescuento,Vendedor,TipoDeCliente, "
                            ssql = ssql & " CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia,"
                            ssql = ssql & " NumDoc2,Situacion,Pais, Zona, Color, Talla, Divisa, Impreso,CodigoBarrasBalanza, CobradoACredito,CodigoDeAlmacen,Sala,Modista,Comensales,"
                            ssql = ssql & " lUnico,CodigoParLotSerie) "
                            ' FechaFactura goes through FechaSQL inside quotes, and every value
                            ' appended below must follow the column order listed above.
                            ssql = ssql & " VALUES ('" & FechaSQL(.Rows(0).Item("FechaFactura")) & "'," & ValorNumericoSQL(.Rows(0).Item("NumeroDeTienda")) & "," & ValorNumericoSQL(.Rows(0).Item("NumeroDeCaja")) & ","
                            ' The article code comes from the local variable, so it may be the
                            ' substituted ArticuloVarios, and an empty code becomes null.
                            If sCodigoDeArticulo Is DBNull.Value OrElse sCodigoDeArticulo = "" Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(sCodigoDeArticulo, "'", "''") & "',"
                            End If
                            ' Text columns follow one pattern. DBNull gives the keyword null;
                            ' otherwise the value goes through CStr, has its single quotes
                            ' doubled, and is wrapped in N'...' for these descriptive fields or in
                            ' plain quotes for the code fields further on.
                            If .Rows(0).Item("Familia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Familia")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Subfamilia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Subfamilia")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Fabricante") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Fabricante")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Marca") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Marca")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Temporada") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Temporada")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Modelo") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Modelo")), "'", "''") & "',"
                            End If
                            ' CodigoDeCliente, NumeroDeFactura and Serie have no DBNull branch
                            ' here, so a missing value is left to ValorNumericoSQL and CStr.
                            ssql = ssql & ValorNumericoSQL(.Rows(0).Item("CodigoDeCliente")) & "," & ValorNumericoSQL(.Rows(0).Item("NumeroDeFactura")) & ",N'" & Replace(CStr(.Rows(0).Item("Serie")), "'", "''") & "',"
                            If .Rows(0).Item("TipoDocumento") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("TipoDocumento")), "'", "''") & "',"
                            End If
                            ' Cantidad, like Vendedor below, always goes through ValorNumericoSQL
                            ' with no null branch.
                            ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Cantidad")) & ","
                            ' Numeric columns that have a DBNull branch write either null or the
                            ' result of ValorNumericoSQL, followed by the separating comma.
                            If .Rows(0).Item("ImporteCoste") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteCoste")) & ","
                            End If
                            If .Rows(0).Item("ImporteCosteTienda") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteCosteTienda")) & ","
                            End If

                            If .Rows(0).Item("PorDescuento") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("PorDescuento")) & ","
                            End If

                            ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Vendedor")) & ","
                            If .Rows(0).Item("TipoDeCliente") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("TipoDeCliente")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("CodigoDeProvincia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("CodigoDeProvincia")), "'", "''") & "',"
                            End If
                            ' IvaIncluido becomes 1 or 0. CBool has no DBNull check, so a null
                            ' flag throws and sends control to the retry, which repeats the same
                            ' conversion.
                            ssql = ssql & IIf(CBool(.Rows(0).Item("IvaIncluido")), 1, 0) & ","
                            If .Rows(0).Item("TipoIva") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("TipoIva")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("PorcentajeIva") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("PorcentajeIva")) & ","
                            End If
                            If .Rows(0).Item("PorcentajeRecargoEquivalencia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("PorcentajeRecargoEquivalencia")) & ","
                            End If
                            If .Rows(0).Item("ImporteFactura") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteFactura")) & ","
                            End If
                            If .Rows(0).Item("ImporteIva") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteIva")) & ","
                            End If
                            If .Rows(0).Item("ImporteRecargoEquivalencia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteRecargoEquivalencia")) & ","
                            End If
                            ' NumDoc2 is written as a number, not as quoted text.
                            If .Rows(0).Item("NumDoc2") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("NumDoc2")) & ","
                            End If
                            If .Rows(0).Item("Situacion") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Situacion")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Pais") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Pais")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Zona") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Zona")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Color") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Color")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Talla") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Talla")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Divisa") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Divisa")), "'", "''") & "',"
                            End If
                            ' Impreso follows the same 1 or 0 rule, with the same lack of a null
                            ' branch, as IvaIncluido.
                            ssql = ssql & IIf(CBool(.Rows(0).Item("Impreso")), 1, 0) & ","
                            If .Rows(0).Item("CodigoBarrasBalanza") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("CodigoBarrasBalanza")), "'", "''") & "',"
                            End If
                            ' CobradoACredito is written here as a number, while the cash-journal
                            ' transfer sends its column of the same name as quoted text.
                            If .Rows(0).Item("CobradoACredito") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("CobradoACredito")) & ","
                            End If

                            ' CodigoDeAlmacen, Modista and Comensales are numeric and Sala is
                            ' quoted text. Their order must match the CodigoDeAlmacen, Sala,
                            ' Modista, Comensales order of the column list.
                            If .Rows(0).Item("CodigoDeAlmacen") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("CodigoDeAlmacen")) & ","
                            End If

                            If .Rows(0).Item("Sala") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Sala")), "'", "''") & "',"
                            End If

                            If .Rows(0).Item("Modista") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Modista")) & ","
                            End If

                            If .Rows(0).Item("Comensales") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Comensales")) & ","
                            End If

                            ' lUnico is always quoted text with no null branch, and ToString turns
                            ' a DBNull into an empty string instead of throwing.
                            ssql = ssql & "'" & Replace(.Rows(0).Item("lUnico").ToString, "'", "''") & "',"

                            ' CodigoParLotSerie closes the value list, so both of its branches
                            ' supply the closing parenthesis.
                            If .Rows(0).Item("CodigoParLotSerie") Is DBNull.Value Then
                                ssql = ssql & "null)"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("CodigoParLotSerie")), "'", "''") & "')"
                            End If

                            ' If this statement fails, for instance because the table has no
                            ' CodigoParLotSerie column, the catch below rebuilds the insert
                            ' without that column.
                            Aplicacion.ExecuteSQL(scn, ssql, ADO_tran)
                        Catch Exception As Exception

                            ' The retry lists 43 columns, the same as the first attempt minus
                            ' CodigoParLotSerie, so lUnico becomes the last value. An exception
                            ' here is not caught by this block; it reaches the outer catch, which
                            ' rolls back the whole call.
                            ssql = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja,CodigoDeArticulo, Familia, Subfamilia, Fabricante,Marca,Temporada,Modelo, "
                            ssql = ssql & " CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, ImporteCoste, ImporteCosteTienda,PorDescuento,Vendedor,TipoDeCliente, "
                            ssql = ssql & " CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia,"
                            ssql = ssql & " NumDoc2,Situacion,Pais, Zona, Color, Talla, Divisa, Impreso,CodigoBarrasBalanza, CobradoACredito,CodigoDeAlmacen,Sala,Modista,Comensales,"
                            ssql = ssql & " lUnico) "
                            ' Values are rebuilt from the row rather than reused, because ssql may
                            ' be only partly built when the first attempt threw.
                            ssql = ssql & " VALUES ('" & FechaSQL(.Rows(0).Item("FechaFactura")) & "'," & ValorNumericoSQL(.Rows(0).Item("NumeroDeTienda")) & "," & ValorNumericoSQL(.Rows(0).Item("NumeroDeCaja")) & ","
                            If sCodigoDeArticulo Is DBNull.Value OrElse sCodigoDeArticulo = "" Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(sCodigoDeArticulo, "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Familia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Familia")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Subfamilia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Subfamilia")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Fabricante") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Fabricante")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Marca") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Marca")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Temporada") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Temporada")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Modelo") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "N'" & Replace(CStr(.Rows(0).Item("Modelo")), "'", "''") & "',"
                            End If
                            ' The same columns without a DBNull branch as in the first attempt:
                            ' CodigoDeCliente, NumeroDeFactura and Serie.
                            ssql = ssql & ValorNumericoSQL(.Rows(0).Item("CodigoDeCliente")) & "," & ValorNumericoSQL(.Rows(0).Item("NumeroDeFactura")) & ",N'" & Replace(CStr(.Rows(0).Item("Serie")), "'", "''") & "',"
                            If .Rows(0).Item("TipoDocumento") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("TipoDocumento")), "'", "''") & "',"
                            End If
                            ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Cantidad")) & ","
                            If .Rows(0).Item("ImporteCoste") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteCoste")) & ","
                            End If
                            If .Rows(0).Item("ImporteCosteTienda") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteCosteTienda")) & ","
                            End If

                            If .Rows(0).Item("PorDescuento") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("PorDescuento")) & ","
                            End If

                            ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Vendedor")) & ","
                            If .Rows(0).Item("TipoDeCliente") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("TipoDeCliente")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("CodigoDeProvincia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("CodigoDeProvincia")), "'", "''") & "',"
                            End If
                            ' This throws again if IvaIncluido is DBNull, since the retry uses the
                            ' same CBool conversion.
                            ssql = ssql & IIf(CBool(.Rows(0).Item("IvaIncluido")), 1, 0) & ","
                            If .Rows(0).Item("TipoIva") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("TipoIva")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("PorcentajeIva") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("PorcentajeIva")) & ","
                            End If
                            If .Rows(0).Item("PorcentajeRecargoEquivalencia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("PorcentajeRecargoEquivalencia")) & ","
                            End If
                            If .Rows(0).Item("ImporteFactura") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteFactura")) & ","
                            End If
                            If .Rows(0).Item("ImporteIva") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteIva")) & ","
                            End If
                            If .Rows(0).Item("ImporteRecargoEquivalencia") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("ImporteRecargoEquivalencia")) & ","
                            End If
                            If .Rows(0).Item("NumDoc2") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("NumDoc2")) & ","
                            End If
                            If .Rows(0).Item("Situacion") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Situacion")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Pais") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Pais")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Zona") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Zona")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Color") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Color")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Talla") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Talla")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("Divisa") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Divisa")), "'", "''") & "',"
                            End If
                            ' Impreso is converted the same way as in the first attempt.
                            ssql = ssql & IIf(CBool(.Rows(0).Item("Impreso")), 1, 0) & ","
                            If .Rows(0).Item("CodigoBarrasBalanza") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("CodigoBarrasBalanza")), "'", "''") & "',"
                            End If
                            If .Rows(0).Item("CobradoACredito") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("CobradoACredito")) & ","
                            End If

                            If .Rows(0).Item("CodigoDeAlmacen") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("CodigoDeAlmacen")) & ","
                            End If

                            If .Rows(0).Item("Sala") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & "'" & Replace(CStr(.Rows(0).Item("Sala")), "'", "''") & "',"
                            End If

                            If .Rows(0).Item("Modista") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Modista")) & ","
                            End If

                            If .Rows(0).Item("Comensales") Is DBNull.Value Then
                                ssql = ssql & "null,"
                            Else
                                ssql = ssql & ValorNumericoSQL(.Rows(0).Item("Comensales")) & ","
                            End If

                            ' lUnico ends the list and supplies the closing parenthesis. A column
                            ' added to the table must be added to the column list and to the value
                            ' chain in both inserts.
                            ssql = ssql & "'" & Replace(.Rows(0).Item("lUnico").ToString, "'", "''") & "')"

                            ' This runs on the same connection and transaction as the failed first
                            ' attempt.
                            Aplicacion.ExecuteSQL(scn, ssql, ADO_tran)

                        End Try


                        ' ISNULL turns a missing MasterFranquicia into 0, so only a true flag
                        ' skips refreshing the store's last-upload date.
                        If Not Aplicacion.ExecuteScalar(scn, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", ADO_tran) Then
                            ' The timestamp comes from Ahora for this client id, and the store
                            ' number is the one in the incoming row.
                            ssql = "UPDATE Tiendas SET FechaUltimaIncorporacion='" & Ahora(IdClienteSydeRel) & "' WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0).Item("NumeroDeTienda"))
                            Aplicacion.ExecuteSQL(scn, ssql, ADO_tran)
                        End If


                    End With

                    ' The commit runs only after the insert, first or retry, and the optional
                    ' store update have succeeded.
                    ADO_tran.Commit()
                    Aplicacion.CerrarConexion(scn)
                    Return "0"
                Catch Exception As Exception
                    ' The rollback undoes every statement since BeginTransaction, including the
                    ' store update if it ran.
                    ADO_tran.Rollback()
                    Aplicacion.CerrarConexion(scn)
                    ' The text includes the last SQL built, which is the retry statement when the
                    ' first insert had already failed.
                    Return Exception.Message & " SSQL: " & ssql
                End Try
            Else
                Return "-2"
            End If
        Catch Exception As Exception
            ' This covers failures before the transaction began and any error thrown by the inner
            ' catch, such as a failing Rollback.
            Return "Error conectar base"
        Finally
            ' This runs on every exit, including the Return statements inside the Try, even after
            ' the inner paths may already have closed the connection.
            Aplicacion.CerrarConexion(scn)
        End Try

    End Function

#End Region

End Class
