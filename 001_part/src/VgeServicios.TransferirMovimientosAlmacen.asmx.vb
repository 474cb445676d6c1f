' Records one warehouse movement sent by a caller into MovimientosAlmacen, inside a single
' transaction on the database chosen by IdClienteSydeRel. The article code is first looked up in
' Articulos. When it is unknown, the store's ArticuloVarios code takes its place unless the
' store's catalog flag forbids it, and with no usable code nothing is written. After the insert,
' franchise stores get an EstadisticasCompras row for AP or FP movements whose document number has
' a hyphen. The store's FechaUltimaIncorporacion is also stamped unless the company is a master
' franchise. LiteralNumerico turns numeric values into invariant SQL literals for these
' statements.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.HttpContext
Imports System.Web.Script.Services
Imports System.Xml.Serialization
Imports System.Object
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports CynoRex.Helpers
Imports System.Net.Mail
Imports System.Math
Imports System.Web.UI
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns "0" when the transaction block ends normally, "-2" on rejected credentials, or an
    ''' error text. Only the first row of dsMov's first table is read.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function TransferirMovimientosAlmacen(ByVal IdClienteSydeRel As Integer, ByVal dsMov As DataSet) As String
        ' cn is created here so the Finally block has an object to close even if opening fails.
        Dim CadenaConexion As String = "", cn As New System.Data.SqlClient.SqlConnection, SSQL As String = "", dtDatosTienda As DataTable
        Dim A_CodArticulo As String, Articulo As String = ""
        Dim trans As SqlTransaction
        Dim EsCentral As Boolean, OficinaPrincipal As Integer
        'Variables para la insercion en estadisticas compras
        Dim cantidadArticulo As Double, preciocoste As Double, A_IdMovAlmacen As Long

        Try
            CadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

            If oCredenciales.ComprobarCredenciales(CadenaConexion) = False Then
                Return "-2"
            End If

            AdjustDSTimeZone(dsMov)

            cn = AbrirConexion(CadenaConexion)
            trans = cn.BeginTransaction

            Try

                ' The movement's Almacen is the store number. Later code reads
                ' dtDatosTienda.Rows(0), so a store number with no Tiendas row throws and rolls
                ' everything back.
                SSQL = "SELECT CatalogoArticulosTratamientoExclusivo,ArticuloVarios,Franquicia FROM Tiendas WHERE NumeroDeTienda=" & CLng(dsMov.Tables(0).Rows(0)("Almacen"))
                dtDatosTienda = ExecuteSQL2DT(cn, SSQL, trans)

                ' A null or 0 NumeroDeTiendaTPV marks this database as the central one. EsCentral
                ' then forces EnviadoACentral to 1 in the insert.
                SSQL = "SELECT ISNULL(NumeroDeTiendaTPV,0) FROM Empresa"
                OficinaPrincipal = ExecuteScalar(cn, SSQL, trans)
                EsCentral = (OficinaPrincipal = 0)

                A_CodArticulo = dsMov.Tables(0).Rows(0)("CodigoDeArticulo")
                SSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(A_CodArticulo, "'", "''") & "'"
                Articulo = ExecuteScalar(cn, SSQL, trans)
                If Articulo Is Nothing OrElse Articulo = "" Then
                    ' Fallback example: an unknown code at a store with
                    ' CatalogoArticulosTratamientoExclusivo False and ArticuloVarios 'VAR' records
                    ' the movement against 'VAR'. If the flag is True, or ArticuloVarios is null
                    ' or empty, Articulo stays empty.
                    If Not dtDatosTienda.Rows(0)!CatalogoArticulosTratamientoExclusivo AndAlso Not dtDatosTienda.Rows(0)!ArticuloVarios Is DBNull.Value AndAlso dtDatosTienda.Rows(0)!ArticuloVarios <> "" Then
                        Articulo = dtDatosTienda.Rows(0)!ArticuloVarios
                    End If
                End If

                ' With no resolved article, the insert, statistics and store update are all
                ' skipped. The transaction is neither committed nor rolled back here, and the
                ' method still returns "0".
                If Not Articulo Is Nothing AndAlso Articulo <> "" Then

                    With dsMov.Tables(0)

                        SSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                        SSQL = SSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                        SSQL = SSQL & " PrecioCosteReal,CodigoDeCliente,lUnico,NumeroDetalleDocumento,EnviadoACentral,ActivadoNumeroDetalle) "
                        ' The resolved Articulo, not the incoming code, goes into
                        ' CodigoDeArticulo. Values must keep the order of the column list above.
                        SSQL &= " VALUES ('" & Replace(Articulo, "'", "''") & "'," & CLng(.Rows(0)("Almacen")) & ",'" & _
                                                FechaSQL(.Rows(0)("FechaMovimiento")) & "','" & Replace(.Rows(0)("TipoDeMovimiento").ToString, "'", "''") & "','"

                        SSQL &= Replace(.Rows(0)("EntradaOSalida").ToString, "'", "''") & "',"
                        If .Rows(0)("Referencia") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & "'" & Replace(.Rows(0)("Referencia"), "'", "''") & "',"
                        End If

                        If .Rows(0)("NumeroDocumento") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & "'" & Replace(.Rows(0)("NumeroDocumento"), "'", "''") & "',"
                        End If
                        ' Cantidad has no DBNull branch, so the row must carry a quantity or
                        ' LiteralNumerico throws and the movement rolls back.
                        SSQL = SSQL & LiteralNumerico(.Rows(0)("Cantidad")) & ","

                        If .Rows(0)("CodigoParLotSerie") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & "'" & Replace(.Rows(0)("CodigoParLotSerie"), "'", "''") & "',"
                        End If

                        If .Rows(0)("PLS") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL &= IIf(.Rows(0)("PLS"), 1, 0) & ","
                        End If

                        If .Rows(0)("Modelo") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & "'" & Replace(.Rows(0)("Modelo"), "'", "''") & "',"
                        End If
                        If .Rows(0)("Color") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & "'" & Replace(.Rows(0)("Color"), "'", "''") & "',"
                        End If
                        If .Rows(0)("Talla") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & "'" & Replace(.Rows(0)("Talla"), "'", "''") & "',"
                        End If

                        SSQL &= If(.Rows(0)("CodigoDeAlmacen") Is DBNull.Value, "null", CStr(CLng(.Rows(0)("CodigoDeAlmacen")))) & ","

                        If .Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & LiteralNumerico(.Rows(0)("PrecioCosteMedio")) & ","
                        End If
                        If .Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL = SSQL & LiteralNumerico(.Rows(0)("PrecioCosteReal")) & ","
                        End If
                        If .Rows(0)("CodigoDeCliente") Is DBNull.Value Then
                            ' Both branches end by opening the quote that the lUnico value at the
                            ' next step is written into.
                            SSQL = SSQL & "null,'"
                        Else
                            SSQL &= CLng(.Rows(0)("CodigoDeCliente")) & ",'"
                        End If
                        ' ToString maps DBNull to an empty string, so lUnico is stored as ''
                        ' rather than null.
                        SSQL = SSQL & Replace(.Rows(0)("lUnico").ToString, "'", "''") & "',"

                        'Añadir numero de detalle
                        If .Rows(0)("NumeroDetalleDocumento") Is DBNull.Value Then
                            SSQL = SSQL & "null,"
                        Else
                            SSQL &= CLng(.Rows(0)("NumeroDetalleDocumento")) & ","
                        End If

                        ' A central database always marks its own movements as already sent.
                        ' Elsewhere the incoming flag is kept, defaulting to 0.
                        If EsCentral Then
                            SSQL = SSQL & "1,"
                        Else
                            If .Rows(0)("EnviadoACentral") Is DBNull.Value Then
                                SSQL = SSQL & "0,"
                            Else
                                SSQL &= IIf(.Rows(0)("EnviadoACentral"), 1, 0) & ","
                            End If
                        End If

                        If .Rows(0)("ActivadoNumeroDetalle") Is DBNull.Value Then
                            SSQL = SSQL & "null)"
                        Else
                            SSQL &= IIf(.Rows(0)("ActivadoNumeroDetalle"), 1, 0) & ")"
                        End If

                        ExecuteSQL(cn, SSQL, trans)

                        'Insertar registro en estadisticas compras
                        If dtDatosTienda.Rows(0)("Franquicia") AndAlso (dsMov.Tables(0).Rows(0)("TipoDeMovimiento") = "AP" OrElse dsMov.Tables(0).Rows(0)("TipoDeMovimiento") = "FP") AndAlso Not dsMov.Tables(0).Rows(0)("NumeroDocumento") Is DBNull.Value AndAlso dsMov.Tables(0).Rows(0)("NumeroDocumento") <> "" AndAlso InStr(dsMov.Tables(0).Rows(0)("NumeroDocumento"), "-") > 0 Then

                            ' Reached only for franchise stores, AP or FP movements and a
                            ' NumeroDocumento containing a hyphen. The text after the first
                            ' hyphen, with "(Eliminado)" removed, becomes the invoice number:
                            ' "F01-1234(Eliminado)" gives NumDoc "F01" and A_IdMovAlmacen 1234. A
                            ' non-numeric remainder fails the Long conversion and rolls back.
                            A_IdMovAlmacen = Replace(Mid(dsMov.Tables(0).Rows(0)("NumeroDocumento"), InStr(dsMov.Tables(0).Rows(0)("NumeroDocumento"), "-") + 1), "(Eliminado)", "")
                            Dim NumDoc As String = Mid(dsMov.Tables(0).Rows(0)("NumeroDocumento"), 1, InStr(dsMov.Tables(0).Rows(0)("NumeroDocumento"), "-") - 1)
                            ' Outgoing movements get a negative quantity. For example, Cantidad 3,
                            ' EntradaOSalida "S" and PrecioCosteReal 2.5 give cantidadArticulo -3
                            ' and preciocoste -7.5, a total cost rather than a unit cost.
                            If .Rows(0)("EntradaOSalida") = "S" Then
                                cantidadArticulo = -1 * Double.Parse(LiteralNumerico(.Rows(0)("Cantidad")), Globalization.CultureInfo.InvariantCulture)
                            Else
                                cantidadArticulo = Double.Parse(LiteralNumerico(.Rows(0)("Cantidad")), Globalization.CultureInfo.InvariantCulture)
                            End If

                            ' PrecioCosteReal must be non-null here, even though the insert above
                            ' accepts null.
                            preciocoste = cantidadArticulo * Double.Parse(LiteralNumerico(.Rows(0)("PrecioCosteReal")), Globalization.CultureInfo.InvariantCulture)


                            Dim Divisa As String = ExecuteScalar(cn, "SELECT ISNULL(Divisa,'') FROM Empresa", trans)

                            SSQL = "INSERT INTO EstadisticasCompras (FechaFactura,NumeroDeTienda,CodigoDeArticulo,Serie,NumeroDeFactura,Cantidad,"
                            SSQL = SSQL & " ImporteCoste,TipoDocumento,Divisa) VALUES ('{0}',{1},'{2}','{3}',{4},{5},{6},'{7}','{8}')"

                            ' Date drops the time of day. Replace swaps the comma decimal
                            ' separator that a comma culture puts in the Doubles' text, so -7,5
                            ' becomes -7.5. The article written here is the incoming
                            ' CodigoDeArticulo, and TipoDocumento is fixed as "AT".
                            SSQL = String.Format(SSQL, FechaSQL(.Rows(0)("FechaMovimiento").Date), CLng(.Rows(0)("Almacen")), Replace(.Rows(0)("CodigoDeArticulo"), "'", "''"), Replace(NumDoc, "'", "''"), A_IdMovAlmacen, Replace(cantidadArticulo, ",", "."), Replace(preciocoste, ",", "."), "AT", Replace(Divisa, "'", "''"))
                            ExecuteSQL(cn, SSQL, trans)
                        End If

                        ' A null or 0 MasterFranquicia lets the store's last-incorporation date be
                        ' set to Ahora for this client.
                        If Not ExecuteScalar(cn, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", trans) Then

                            SSQL = "UPDATE Tiendas SET FechaUltimaIncorporacion='" & Ahora(IdClienteSydeRel) & "' WHERE NumeroDeTienda=" & CLng(.Rows(0)("Almacen"))
                            ExecuteSQL(cn, SSQL, trans)

                        End If

                    End With

                    trans.Commit()
                End If
                CerrarConexion(cn)

                Return "0"


            Catch ex As Exception
                ' Any failure after the transaction starts undoes every statement, and the SQL
                ' text being built or run is appended to the returned message.
                trans.Rollback()
                CerrarConexion(cn)
                Return ex.Message & " SSQL: " & SSQL
            End Try

        Catch ex As Exception
            Return "Error conectar base: " & ex.Message
        Finally
            ' Runs after every Return, including those that already closed cn.
            CerrarConexion(cn)
        End Try

    End Function

    ''' <summary>
    ''' CStr may give "12,50" under a comma culture; the comma becomes a dot, and Decimal parsing
    ''' keeps the scale, so the result is "12.50". Grouped values such as "1.234,5" become "1.234.5"
    ''' and fail to parse.
    ''' </summary>
    Private Shared Function LiteralNumerico(ByVal valor As Object) As String
        Return Decimal.Parse(Replace(CStr(valor), ",", "."), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function


End Class
