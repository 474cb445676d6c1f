' Writes a stock-out row to MovimientosAlmacen for each stock-tracked article in the current sale
' held in Venta, and returns the identity values of the inserted rows. Each sale line is looked up
' in Articulos. If the article has rows in Escandallos and does not track stock itself, one
' movement is written for each stock-tracked component, with the quantity scaled by the amount
' sold and by any unit equivalence. Otherwise a single movement is written for the article, but
' only when it tracks stock. Header data (document number, date, customer name) comes from
' Venta.Cabecera and Venta.Cliente, and store settings come from Parametros and Aplicacion. Any
' failure sets the ByRef flag, logs the last SQL text and returns Nothing instead of the list.
Imports CynoRex.Win.Controls.TextBox
Imports CynoRex.Win.Controls.Buttons
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraBars

Imports System.Drawing.Color
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports CynoRex.TPV.Net.ConectorFD.Sharp

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Funciones y procedimientos públicos"

    ''' <summary>
    ''' Returns the identities of the inserted movements in insertion order. The list is empty when
    ''' nothing qualifies or when the reservation check exits early, and Nothing when a step fails.
    ''' bError is set True only in that failure case, so callers can tell an empty result from a
    ''' failed one.
    ''' </summary>
    Public Shared Function ActualizaMovimientosAlmacen(ByRef bError As Boolean) As ArrayList
        'Inserta los movimientos del almacén

        Dim i As Integer
        Dim dblCantidad As Double

        ' Identity of the last inserted movement row, read back after each insert and appended to
        ' the result.
        Dim lngIdentity As Long


        ' Holds the SQL text last built or run, so every error log line can show the statement
        ' involved. It is briefly reused for the unit-equivalence filter.
        Dim sErrSQL As String = ""

        ' Articulos row of the current sale line. Its TratarStock flag decides between writing
        ' movements for the components and moving the article itself.
        Dim dttLineaEscandallos As DataTable
        ' Component rows whose ArticuloAlQueCompone is the sale line's article code. It is empty
        ' when the article has no composition.
        Dim dttEscandallos As DataTable


        ' Created before any check, so an early exit still returns an empty list rather than
        ' Nothing.
        ActualizaMovimientosAlmacen = New Collections.ArrayList

        bError = False

        Try

            ' When stock is updated at reservation time and the first row of the linked order
            ' header is in state RE, the function returns the empty list with bError False and
            ' writes no movements.
            If Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                If Venta.CabeceraPed IsNot Nothing Then
                    If Venta.CabeceraPed.Rows(0).Item("Situacion") = "RE" Then
                        Exit Function
                    End If
                End If
            End If


            ' One pass per sale line. A line whose article code is not found in Articulos produces
            ' no movement and no warning.
            For i = 0 To Venta.Lineas.Rows.Count - 1

                ' Quotes are doubled before concatenation, so codes containing an apostrophe still
                ' form a valid literal.
                dttLineaEscandallos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                If Not dttLineaEscandallos Is Nothing Then
                    If dttLineaEscandallos.Rows.Count > 0 Then


                        ' Components present and the article not tracking stock leads to one
                        ' movement per component. Otherwise the article itself is moved only if
                        ' its own TratarStock is set, so an article with neither gets no movement.
                        dttEscandallos = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE ArticuloAlQueCompone=N'" & Replace(dttLineaEscandallos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                        'Comprobamos si es un escandallo o no
                        If (Not dttEscandallos Is Nothing AndAlso dttEscandallos.Rows.Count > 0) AndAlso Not dttLineaEscandallos.Rows(0).Item("TratarStock") Then

                            ' Each component row is handled on its own. A missing component
                            ' article shows a warning, and the loop carries on with the next row.
                            For ii = 0 To dttEscandallos.Rows.Count - 1

                                Dim dtt As DataTable

                                ' Loads the component's own article row, which supplies its unit,
                                ' TratarStock flag, Modelo, Color, Talla and cost prices for the
                                ' insert.
                                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttEscandallos.Rows(ii).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                                If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then

                                    'Obtenemos las uniades de las cantidaes del escandallo
                                    If (Not dtt Is Nothing AndAlso dtt.Rows.Count > 0) AndAlso dtt.Rows(0).Item("TratarStock") Then

                                        Dim strNumeroDocumento As String
                                        Dim strObservaciones As String
                                        Dim strCodigoCliente As String
                                        Dim strCodigoDeArticulo As String

                                        ' The movement is recorded against the component's code,
                                        ' not the code of the article that was sold.
                                        strCodigoDeArticulo = dtt.Rows(0).Item("CodigoDeArticulo")

                                        'Almacen def tienda

                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                            ' FC documents take their series from the store's
                                            ' SerieFacturas, and any other type takes it from the
                                            ' header's SerieDocumento, giving a "series-number"
                                            ' reference.
                                            strNumeroDocumento = Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                                        Else
                                            strNumeroDocumento = Venta.Cabecera.Rows(0).Item("SerieDocumento") & "-" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                                        End If

                                        ' A component with no quantity still gets a movement,
                                        ' written with quantity 0.
                                        If dttEscandallos.Rows(ii).Item("Cantidad") Is DBNull.Value Then
                                            dblCantidad = 0
                                        Else
                                            ' The component quantity is scaled by the amount sold:
                                            ' a component quantity of 0.25 on a line with
                                            ' CantidadFacturada 4 gives 1.
                                            dblCantidad = dttEscandallos.Rows(ii).Item("Cantidad") * Venta.Lineas.Rows(i).Item("CantidadFacturada")

                                            'Comprobamos que la unidad de medida del arituclo es diferente que la de la composició del escandallo
                                            If dtt.Rows(0).Item("UnidadDeMedida") IsNot DBNull.Value AndAlso _
                                                dttEscandallos.Rows(ii).Item("UnidadDeMedida") IsNot DBNull.Value Then
                                                Dim dttEquivalenciaUnidades As DataTable
                                                ' Units are compared case-insensitively, so
                                                ' differing letter case alone does not trigger the
                                                ' equivalence lookup.
                                                If dtt.Rows(0).Item("UnidadDeMedida").ToUpper <> dttEscandallos.Rows(ii).Item("UnidadDeMedida").ToString.ToUpper Then
                                                    sErrSQL = "UnidadArticulo = '" & Replace(dtt.Rows(0).Item("UnidadDeMedida"), "'", "''") & "' AND UnidadEscandallo = '" & Replace(dttEscandallos.Rows(ii).Item("UnidadDeMedida"), "'", "''") & "'"

                                                    dttEquivalenciaUnidades = VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & sErrSQL, False, True)
                                                    If Not dttEquivalenciaUnidades Is Nothing AndAlso dttEquivalenciaUnidades.Rows.Count > 0 Then
                                                        ' The scaled quantity is divided by the equivalence
                                                        ' factor, so 1 with a factor of 10 becomes 0.1. When
                                                        ' no equivalence row exists, the quantity stays
                                                        ' unconverted.
                                                        dblCantidad = dblCantidad / dttEquivalenciaUnidades.Rows(0).Item("Cantidad")
                                                    End If

                                                End If


                                            End If

                                        End If

                                        ' This branch compares the customer code on Venta.Cabecera
                                        ' with the habitual customer, while the direct branch
                                        ' compares Venta.Cliente's code. In both, the name is read
                                        ' by Venta.Cliente's code, and the habitual customer gets
                                        ' an empty name.
                                        If Venta.Cabecera.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                                            strCodigoCliente = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Clientes WHERE CodigoDeCliente=" & CLng(Venta.Cliente.Rows(0).Item("CodigoDeCliente")), True)

                                        Else
                                            strCodigoCliente = ""

                                        End If

                                        If Venta.Lineas.Rows(i).Item("Observaciones") IsNot DBNull.Value AndAlso _
                                            Venta.Lineas.Rows(i).Item("Observaciones") <> "" Then
                                            ' Observations are cut to their first 250 characters
                                            ' before being stored in CodigoParLotSerie.
                                            strObservaciones = Mid(Venta.Lineas.Rows(i).Item("Observaciones"), 1, 250)
                                        Else
                                            strObservaciones = ""
                                        End If


                                        ' The INSERT is built column by column in the order listed
                                        ' here, so any change to the column list must be mirrored
                                        ' in the value parts appended below.
                                        sErrSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                        sErrSQL = sErrSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                        sErrSQL = sErrSQL & " PrecioCosteReal,CodigoDeCliente) "
                                        ' Almacen and CodigoDeAlmacen are both filled from the
                                        ' store number. The sale date is parsed with style 103, so
                                        ' its string form must be day/month/year.
                                        sErrSQL = sErrSQL & " VALUES ('" & Replace(strCodigoDeArticulo, "'", "''") & "'," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & Replace(Venta.Cabecera.Rows(0).Item("FechaOperacion").ToString, "'", "''") & "',103),"
                                        ' TipoDeMovimiento takes the document type, EntradaOSalida
                                        ' is always 'S', Referencia receives the customer name and
                                        ' NumeroDocumento receives the series-number string.
                                        sErrSQL = sErrSQL & "'" & Replace(Venta.Cabecera.Rows(0).Item("TipoDeDocumento"), "'", "''") & "','S',N'" & Replace(strCodigoCliente, "'", "''") & "',N'" & Replace(strNumeroDocumento, "'", "''") & "',"
                                        ' The configured decimal separator is replaced by a dot so
                                        ' the number is a valid SQL literal; with a comma
                                        ' separator, 0,1 becomes 0.1.
                                        sErrSQL = sErrSQL & Replace(dblCantidad, Aplicacion.sSeparadorDecimales, ".") & ",'" & Replace(strObservaciones, "'", "''") & "',"
                                        ' PLS flags whether CodigoParLotSerie holds text: 1 when
                                        ' observations were copied, 0 otherwise.
                                        If strObservaciones <> "" Then sErrSQL = sErrSQL & "1," Else sErrSQL = sErrSQL & "0,"
                                        ' Missing Modelo, Color and Talla values are written as
                                        ' NULL rather than as empty strings.
                                        If dtt.Rows(0).Item("Modelo") Is DBNull.Value Then
                                            sErrSQL = sErrSQL & "null,"
                                        Else
                                            sErrSQL = sErrSQL & "N'" & Replace(dtt.Rows(0).Item("Modelo"), "'", "''") & "',"
                                        End If
                                        If dtt.Rows(0).Item("Color") Is DBNull.Value Then
                                            sErrSQL = sErrSQL & "null,"
                                        Else
                                            sErrSQL = sErrSQL & "N'" & Replace(dtt.Rows(0).Item("Color"), "'", "''") & "',"
                                        End If
                                        If dtt.Rows(0).Item("Talla") Is DBNull.Value Then
                                            sErrSQL = sErrSQL & "null,"
                                        Else
                                            sErrSQL = sErrSQL & "N'" & Replace(dtt.Rows(0).Item("Talla"), "'", "''") & "',"
                                        End If

                                        sErrSQL = sErrSQL & Aplicacion.intNumeroDeTienda & ","
                                        If dtt.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                            sErrSQL = sErrSQL & "null,"
                                        Else
                                            ' Cost prices go through the same separator swap as
                                            ' the quantity, and a missing price is written as
                                            ' NULL.
                                            sErrSQL = sErrSQL & Replace(dtt.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                                        End If
                                        If dtt.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                            sErrSQL = sErrSQL & "null,"
                                        Else
                                            sErrSQL = sErrSQL & Replace(dtt.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                                        End If

                                        ' CodigoDeCliente takes the numeric code from
                                        ' Venta.Cliente, and it is written even for the habitual
                                        ' customer.
                                        sErrSQL = sErrSQL & CLng(Venta.Cliente.Rows(0).Item("CodigoDeCliente")) & ")"

                                        Try
                                            ' Without blnSQLCompac, the identity comes from
                                            ' SCOPE_IDENTITY in the same batch. With it set, the
                                            ' insert and SELECT @@IDENTITY run as two separate
                                            ' commands, and the value read is the connection's
                                            ' last generated identity.
                                            If Not Aplicacion.blnSQLCompac Then
                                                sErrSQL = sErrSQL & " ;SELECT scope_identity();"

                                                lngIdentity = VGSQL.ExecuteSQLScalar(sErrSQL, True)
                                            Else
                                                VGSQL.ExecuteSQL(sErrSQL, False, True)
                                                sErrSQL = "SELECT @@IDENTITY"
                                                lngIdentity = VGSQL.ExecuteSQLScalar(sErrSQL, True)
                                            End If


                                        Catch ex As Exception

                                            ' On an insert error the result becomes Nothing and
                                            ' bError True, and the statement is logged. Exit Function
                                            ' here stops processing of all remaining sale lines.
                                            ActualizaMovimientosAlmacen = Nothing
                                            bError = True
                                            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaMovimientosAlmacen:  " & ex.Message & " -> SQL: " & sErrSQL)
                                            Exit Function

                                        End Try

                                        ' Reached only after a successful insert, so the list
                                        ' holds one identity for each movement written.
                                        ActualizaMovimientosAlmacen.Add(lngIdentity)

                                    End If

                                ElseIf dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                                    ' Shown when a component code listed in Escandallos has no
                                    ' Articulos row. No movement is written for that component,
                                    ' and processing continues.
                                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & " " & dttEscandallos.Rows(ii).Item("CodigoDeArticulo"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                End If

                            Next


                        ElseIf dttLineaEscandallos.Rows(0).Item("TratarStock") Then

                            Dim strNumeroDocumento As String
                            Dim strObservaciones As String
                            Dim strCodigoCliente As String
                            Dim strCodigoDeArticulo As String

                            ' The sold article tracks stock itself, so one movement is written for
                            ' it with the line's full CantidadFacturada and no unit conversion.
                            strCodigoDeArticulo = Venta.Lineas.Rows(i).Item("CodigoDeArticulo")

                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                strNumeroDocumento = Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                            Else
                                strNumeroDocumento = Venta.Cabecera.Rows(0).Item("SerieDocumento") & "-" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                            End If

                            dblCantidad = Venta.Lineas.Rows(i).Item("CantidadFacturada")

                            If Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                                strCodigoCliente = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Clientes WHERE CodigoDeCliente=" & CLng(Venta.Cliente.Rows(0).Item("CodigoDeCliente")), True)

                            Else
                                strCodigoCliente = ""
                            End If

                            If Venta.Lineas.Rows(i).Item("Observaciones") IsNot DBNull.Value AndAlso _
                                Venta.Lineas.Rows(i).Item("Observaciones") <> "" Then
                                strObservaciones = Mid(Venta.Lineas.Rows(i).Item("Observaciones"), 1, 250)
                            Else
                                strObservaciones = ""
                            End If


                            sErrSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            sErrSQL = sErrSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            sErrSQL = sErrSQL & " PrecioCosteReal,CodigoDeCliente) "
                            sErrSQL = sErrSQL & " VALUES ('" & Replace(strCodigoDeArticulo, "'", "''") & "'," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & Replace(Venta.Cabecera.Rows(0).Item("FechaOperacion").ToString, "'", "''") & "',103),"
                            ' In this branch NumeroDocumento is sent as a plain literal, not an
                            ' N-prefixed one as in the component branch.
                            sErrSQL = sErrSQL & "'" & Replace(Venta.Cabecera.Rows(0).Item("TipoDeDocumento"), "'", "''") & "','S',N'" & Replace(strCodigoCliente, "'", "''") & "','" & Replace(strNumeroDocumento, "'", "''") & "',"
                            sErrSQL = sErrSQL & Replace(dblCantidad, Aplicacion.sSeparadorDecimales, ".") & ",'" & Replace(strObservaciones, "'", "''") & "',"
                            If strObservaciones <> "" Then sErrSQL = sErrSQL & "1," Else sErrSQL = sErrSQL & "0,"
                            ' Modelo, Color, Talla and cost prices come from the sold article's
                            ' own row here.
                            If dttLineaEscandallos.Rows(0).Item("Modelo") Is DBNull.Value Then
                                sErrSQL = sErrSQL & "null,"
                            Else
                                sErrSQL = sErrSQL & "N'" & Replace(dttLineaEscandallos.Rows(0).Item("Modelo"), "'", "''") & "',"
                            End If
                            If dttLineaEscandallos.Rows(0).Item("Color") Is DBNull.Value Then
                                sErrSQL = sErrSQL & "null,"
                            Else
                                sErrSQL = sErrSQL & "N'" & Replace(dttLineaEscandallos.Rows(0).Item("Color"), "'", "''") & "',"
                            End If
                            If dttLineaEscandallos.Rows(0).Item("Talla") Is DBNull.Value Then
                                sErrSQL = sErrSQL & "null,"
                            Else
                                sErrSQL = sErrSQL & "N'" & Replace(dttLineaEscandallos.Rows(0).Item("Talla"), "'", "''") & "',"
                            End If

                            sErrSQL = sErrSQL & Aplicacion.intNumeroDeTienda & ","
                            If dttLineaEscandallos.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                sErrSQL = sErrSQL & "null,"
                            Else
                                sErrSQL = sErrSQL & Replace(dttLineaEscandallos.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            If dttLineaEscandallos.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                sErrSQL = sErrSQL & "null,"
                            Else
                                sErrSQL = sErrSQL & Replace(dttLineaEscandallos.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If

                            sErrSQL = sErrSQL & CLng(Venta.Cliente.Rows(0).Item("CodigoDeCliente")) & ")"

                            Try
                                If Not Aplicacion.blnSQLCompac Then
                                    sErrSQL = sErrSQL & " ;SELECT scope_identity();"

                                    lngIdentity = VGSQL.ExecuteSQLScalar(sErrSQL, True)
                                Else
                                    VGSQL.ExecuteSQL(sErrSQL, False, True)
                                    sErrSQL = "SELECT @@IDENTITY"
                                    lngIdentity = VGSQL.ExecuteSQLScalar(sErrSQL, True)
                                End If

                            Catch ex As Exception
                                ' On failure the statement is logged and the loop is left with
                                ' Exit For. Execution then reaches the end of the function, so the
                                ' caller gets Nothing with bError True, as in the component
                                ' branch.
                                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaMovimientosAlmacen: " & ex.Message & " -> SQL: " & sErrSQL)
                                ActualizaMovimientosAlmacen = Nothing
                                bError = True
                                Exit For

                            End Try


                            ActualizaMovimientosAlmacen.Add(lngIdentity)

                        End If

                    End If
                End If

            Next

        Catch ex As Exception

            ' Any other exception, such as a failed lookup or conversion, goes through the
            ' application's handler and is logged with the last SQL text. Rows inserted before the
            ' failure are not removed by this function.
            Call Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ActualizaMovimientosAlmacen: " & ex.Message & " SQL: " & sErrSQL)
            ActualizaMovimientosAlmacen = Nothing
            bError = True

        End Try


    End Function


#End Region


End Class
