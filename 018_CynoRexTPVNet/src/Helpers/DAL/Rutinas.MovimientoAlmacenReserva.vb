' Writes stock movements for one reservation detail line into MovimientosAlmacen. The line's
' article is looked up together with its Escandallos components. If it has components and does not
' track stock itself, one movement is inserted for each stock-tracked component, with the quantity
' scaled by the line quantity and converted through EquivalenciasUnidades. Otherwise, if the
' article tracks stock, one movement is inserted for the article itself. Both paths build the same
' INSERT text from the first row of dttReserva, the client row and the article row, and bCancelar
' negates the quantity in both so the same call can reverse an earlier reservation.
Imports TelviZa.Win.Controls
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports CynoRex.TPV.Net.Helpers.BLL
Imports System.Data.Sql
Imports CynoRex.Networking
Imports CynoRex.Win.Helpers
Imports CynoRex.Mailing

Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Only the first row of dttReserva is read, for CodigoDeCliente and FechaDocumento.
        ''' drDetalle supplies CodigoDeArticulo, Cantidad, CodigoParLotSerie, Serie, Numero and Año.
        ''' Nothing is returned, and an insert failure reaches the caller as an exception.
        ''' </summary>
        Public Shared Sub GenerarMovimientoAlmacenReserva(ByVal dttReserva As DataTable, ByVal drDetalle As System.Data.DataRow, Optional ByVal bCancelar As Boolean = False)
            Dim txtSQL As String
            Dim dtArticulos As DataTable
            Dim intCounter As Integer
            ' Although the name suggests an integer, this is a Double, so fractional results such
            ' as those from the unit conversion are kept.
            Dim intCantidadAMover As Double
            Dim dtArticulosEscandallo As DataTable
            Dim dtEquivalencias As DataTable
            Dim dblImporte As Double
            Dim strPLS As String
            Dim dtClientes As DataTable
            ' Starting at Nothing lets the check before the main branch skip everything when the
            ' detail line has no article code.
            Dim dtArticuloReserva As DataTable = Nothing

            ' The client code is concatenated without quotes, so it must be numeric. Later steps
            ' read Rows(0) of this table, so if no client is found an exception is raised as soon
            ' as the first INSERT is built.
            dtClientes = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttReserva.Rows(0).Item("CodigoDeCliente"), False, True)

            If Not drDetalle.Item("CodigoDeArticulo") Is DBNull.Value Then
                dtArticuloReserva = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(drDetalle.Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
            End If

            If Not dtArticuloReserva Is Nothing Then
                If dtArticuloReserva.Rows.Count > 0 Then
                    Dim strWhere As String
                    strWhere = "ArticuloAlQueCompone='{0}'"
                    ' Single quotes in the article code are doubled so the value stays inside the
                    ' SQL string literal.
                    strWhere = String.Format(strWhere, Replace(dtArticuloReserva.Rows(0).Item("CodigoDeArticulo").ToString, "'", "''"))
                    dtArticulosEscandallo = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE " & strWhere, False, True)

                    ' Decomposition happens only when components exist and the parent article does
                    ' not track its own stock. Every other case falls to the single-article branch
                    ' below.
                    If dtArticulosEscandallo.Rows.Count > 0 AndAlso Not dtArticuloReserva.Rows(0).Item("TratarStock") Then
                        'El artículo lleva componentes, así que lo que tendremos que hacer
                        'es descomponer el artículo e insertar una línea en MovimientosAlmacen
                        'por cada uno de los componentes teniendo en cuenta las unidades
                        For intCounter = 0 To dtArticulosEscandallo.Rows.Count - 1
                            dtArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtArticulosEscandallo.Rows(intCounter).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                            ' Only components that exist in Articulos and have TratarStock set get
                            ' a movement. The warning below is shown both when the component is
                            ' missing and when it does not track stock.
                            If Not dtArticulos Is Nothing AndAlso dtArticulos.Rows.Count > 0 AndAlso dtArticulos.Rows(0).Item("TratarStock") Then

                                ' A null component quantity yields 0, which skips the unit
                                ' conversion, and a movement with quantity 0 is still inserted.
                                If dtArticulosEscandallo.Rows(intCounter).Item("Cantidad") Is DBNull.Value Then
                                    intCantidadAMover = 0
                                Else
                                    ' Component quantity times line quantity: 2 units per parent
                                    ' on a line of 3 gives 6.
                                    intCantidadAMover = dtArticulosEscandallo.Rows(intCounter).Item("Cantidad") * drDetalle.Item("Cantidad")

                                    'Vemos si tenemos que convertir la cantidad a mover
                                    If Not dtArticulos.Rows(0).Item("UnidadDeMedida") Is DBNull.Value AndAlso _
                                        Not dtArticulosEscandallo.Rows(intCounter).Item("UnidadDeMedida") Is DBNull.Value AndAlso _
                                            dtArticulos.Rows(0).Item("UnidadDeMedida").ToUpper <> dtArticulosEscandallo.Rows(intCounter).Item("UnidadDeMedida").ToString.ToUpper Then

                                        ' The equivalence is looked up by the article's unit and
                                        ' the escandallo's unit, in that order, and only the first
                                        ' matching row is used.
                                        strWhere = "UnidadArticulo = '" & Replace(dtArticulos.Rows(0).Item("UnidadDeMedida").ToString, "'", "''") & "' AND UnidadEscandallo = '" & Replace(dtArticulosEscandallo.Rows(intCounter).Item("UnidadDeMedida").ToString, "'", "''") & "'"
                                        dtEquivalencias = VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & strWhere, False, True)

                                        If Not dtEquivalencias Is Nothing AndAlso dtEquivalencias.Rows.Count > 0 Then
                                            ' If the matching row has Cantidad 4, a quantity of 6
                                            ' becomes 1.5. When no row matches, the quantity is
                                            ' left unconverted.
                                            intCantidadAMover = intCantidadAMover / dtEquivalencias.Rows(0).Item("Cantidad")
                                        End If
                                    End If
                                End If

                                If bCancelar Then
                                    ' Cancelling flips the sign, so 1.5 becomes -1.5 and offsets
                                    ' the earlier movement.
                                    intCantidadAMover *= -1
                                End If
                                ' A null or empty lot/series code becomes an empty string, and the
                                ' PLS column then gets 0 instead of 1.
                                If Not drDetalle.Item("CodigoParLotSerie") Is DBNull.Value _
                                    AndAlso drDetalle.Item("CodigoParLotSerie") <> "" Then
                                    strPLS = drDetalle.Item("CodigoParLotSerie")
                                Else
                                    strPLS = ""
                                End If

                                ' The column order here must match the order in which the VALUES
                                ' parts are appended below. Almacen and CodigoDeAlmacen both
                                ' receive the store number.
                                txtSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                txtSQL &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                txtSQL &= " PrecioCosteReal,CodigoDeCliente) "
                                txtSQL &= " VALUES ('" & Replace(dtArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "',"
                                txtSQL &= Aplicacion.intNumeroDeTienda
                                ' The date part comes from the reservation's FechaDocumento and
                                ' the time part from the current clock. CONVERT style 103 reads
                                ' the text as dd/mm/yyyy regardless of the server's language
                                ' setting.
                                txtSQL &= ",CONVERT(Datetime,'" & Format(dttReserva.Rows(0).Item("FechaDocumento"), "dd/MM/yyyy").ToString & " " & Format(Now, "HH:mm:ss").ToString & "',103),"
                                ' The reference text is cut to its first 250 characters before its
                                ' quotes are doubled. Movement type is 'TK' and EntradaOSalida is
                                ' 'S'.
                                txtSQL &= "'TK','S','" & Replace(Mid(("Rva. " & Aplicacion.CadenaTraducida("Generico", "Pedido", False) & ": " & drDetalle("Serie") & "-" & drDetalle("Numero") & "/" & drDetalle("Año") & " (" & dtClientes.Rows(0).Item("Nombre") & ")"), 1, 250), "'", "''") & "','"
                                txtSQL &= Replace(drDetalle("Serie") & "-" & drDetalle("Numero"), "'", "''") & "',"
                                ' The Double is turned into text using the current culture. The
                                ' culture's decimal separator is then replaced by a point, so 1,5
                                ' becomes 1.5, which SQL accepts.
                                txtSQL &= Replace(intCantidadAMover, Aplicacion.sSeparadorDecimales, ".") & ",'"
                                txtSQL &= Replace(strPLS, "'", "''") & "',"
                                If strPLS <> "" Then
                                    txtSQL &= "1,"
                                Else
                                    txtSQL &= "0,"
                                End If
                                ' IIf evaluates both branches. This does no harm here because
                                ' ToString on DBNull yields an empty string, and a null attribute
                                ' is written as SQL null.
                                txtSQL &= IIf(dtArticulos.Rows(0).Item("Modelo") Is DBNull.Value, "null", "N'" & Replace(dtArticulos.Rows(0).Item("Modelo").ToString, "'", "''") & "'") & ","
                                txtSQL &= IIf(dtArticulos.Rows(0).Item("Color") Is DBNull.Value, "null", "N'" & Replace(dtArticulos.Rows(0).Item("Color").ToString, "'", "''") & "'") & ","
                                txtSQL &= IIf(dtArticulos.Rows(0).Item("Talla") Is DBNull.Value, "null", "N'" & Replace(dtArticulos.Rows(0).Item("Talla").ToString, "'", "''") & "'") & ","
                                txtSQL &= Aplicacion.intNumeroDeTienda & ","
                                If dtArticulos.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                    txtSQL &= "null,"
                                Else
                                    ' The cost prices get the same decimal-separator replacement
                                    ' as the quantity.
                                    txtSQL &= Replace(dtArticulos.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                                End If
                                If dtArticulos.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                    txtSQL &= "null,"
                                Else
                                    txtSQL &= Replace(dtArticulos.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                                End If
                                ' The client code is taken from the loaded client row, which
                                ' closes the VALUES list.
                                txtSQL &= dtClientes.Rows(0).Item("CodigoDeCliente") & ")"

                                Try
                                    ' When blnSQLCompac is set, the insert and the identity query
                                    ' run as two separate commands. Otherwise they run as one
                                    ' batch that returns scope_identity().
                                    If Not Aplicacion.blnSQLCompac Then
                                        txtSQL &= " ;SELECT scope_identity();"
                                        Dim vLong As Long
                                        vLong = VGSQL.ExecuteSQLScalar(txtSQL, True)
                                    Else
                                        VGSQL.ExecuteSQL(txtSQL, False, True)
                                        txtSQL = "SELECT @@IDENTITY"
                                        Dim vLong As Long
                                        vLong = VGSQL.ExecuteSQLScalar(txtSQL, True)
                                    End If
                                Catch ex As Exception
                                    ' A failed insert is logged and passed on to the caller, which
                                    ' stops the loop. Earlier inserts stay, so a reservation can
                                    ' end up with only some of its movements.
                                    Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
                                    Throw
                                End Try
                            Else
                                ' The warning names the component code, shows once per skipped
                                ' component, and then the loop continues with the next component.
                                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & " " & dtArticulosEscandallo.Rows(intCounter).Item("CodigoDeArticulo"), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        Next intCounter
                    Else
                        ' This branch is reached when there are no components or when the parent
                        ' article tracks stock. If neither applies, no movement is written.
                        If dtArticuloReserva.Rows(0).Item("TratarStock") Then
                            'Se trata del propio artículo
                            dblImporte = drDetalle.Item("Cantidad")

                            If bCancelar Then
                                dblImporte *= -1
                            End If
                            If Not drDetalle.Item("CodigoParLotSerie") Is DBNull.Value _
                                AndAlso drDetalle.Item("CodigoParLotSerie") <> "" Then
                                strPLS = drDetalle.Item("CodigoParLotSerie")
                            Else
                                strPLS = ""
                            End If

                            txtSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            txtSQL &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            txtSQL &= " PrecioCosteReal,CodigoDeCliente) "
                            ' The article code is taken from the detail row. Modelo, Color, Talla
                            ' and the cost prices come from the article row loaded earlier.
                            txtSQL &= " VALUES ('" & Replace(drDetalle.Item("CodigoDeArticulo"), "'", "''") & "',"
                            txtSQL &= Aplicacion.intNumeroDeTienda
                            txtSQL &= ",CONVERT(Datetime,'" & Format(dttReserva.Rows(0).Item("FechaDocumento"), "dd/MM/yyyy").ToString & " " & Format(Now, "HH:mm:ss").ToString & "',103),"
                            txtSQL &= "'TK','S','" & Replace(Mid(("Rva. " & Aplicacion.CadenaTraducida("Generico", "Pedido", False) & ": " & drDetalle("Serie") & "-" & drDetalle("Numero") & "/" & drDetalle("Año") & " (" & dtClientes.Rows(0).Item("Nombre") & ")"), 1, 250), "'", "''") & "','"
                            txtSQL &= Replace(drDetalle("Serie") & "-" & drDetalle("Numero"), "'", "''") & "',"
                            ' The same decimal-separator replacement is applied as in the
                            ' component loop.
                            txtSQL &= Replace(dblImporte, Aplicacion.sSeparadorDecimales, ".") & ",'"
                            txtSQL &= Replace(strPLS, "'", "''") & "',"
                            If strPLS <> "" Then
                                txtSQL &= "1,"
                            Else
                                txtSQL &= "0,"
                            End If
                            txtSQL &= IIf(dtArticuloReserva.Rows(0).Item("Modelo") Is DBNull.Value, "null", "N'" & Replace(dtArticuloReserva.Rows(0).Item("Modelo").ToString, "'", "''") & "'") & ","
                            txtSQL &= IIf(dtArticuloReserva.Rows(0).Item("Color") Is DBNull.Value, "null", "N'" & Replace(dtArticuloReserva.Rows(0).Item("Color").ToString, "'", "''") & "'") & ","
                            txtSQL &= IIf(dtArticuloReserva.Rows(0).Item("Talla") Is DBNull.Value, "null", "N'" & Replace(dtArticuloReserva.Rows(0).Item("Talla").ToString, "'", "''") & "'") & ","
                            txtSQL &= Aplicacion.intNumeroDeTienda & ","
                            If dtArticuloReserva.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                txtSQL &= "null,"
                            Else
                                txtSQL &= Replace(dtArticuloReserva.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            If dtArticuloReserva.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                txtSQL &= "null,"
                            Else
                                txtSQL &= Replace(dtArticuloReserva.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            txtSQL &= dtClientes.Rows(0).Item("CodigoDeCliente") & ")"

                            Try
                                ' The identity is fetched the same way as in the component loop,
                                ' depending on blnSQLCompac.
                                If Not Aplicacion.blnSQLCompac Then
                                    txtSQL &= " ;SELECT scope_identity();"
                                    Dim vLong As Long
                                    vLong = VGSQL.ExecuteSQLScalar(txtSQL, True)
                                Else
                                    VGSQL.ExecuteSQL(txtSQL, False, True)
                                    txtSQL = "SELECT @@IDENTITY"
                                    Dim vLong As Long
                                    vLong = VGSQL.ExecuteSQLScalar(txtSQL, True)
                                End If
                            Catch ex As Exception
                                ' A failure is logged at information severity and then rethrown to
                                ' the caller, exactly as in the component loop.
                                Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
                                Throw
                            End Try
                        End If
                    End If
                End If
            End If

        End Sub

    End Class
End Namespace
