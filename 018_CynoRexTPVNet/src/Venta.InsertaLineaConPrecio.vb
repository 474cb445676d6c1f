' Adds an article line to the in-memory Lineas table of the current sale, either by adding the
' quantity to a matching line or by building a new row from the Articulos record and the sale
' header in Cabecera. First it decides whether merging is allowed, based on configuration, the
' price in the header's tariff, complementary articles, negative quantities and serial-number
' control, and looks for a matching line. It then rejects repeated serial numbers and validates
' and fills any new row. Next it looks up promotions, which can also redirect the quantity to an
' existing line. Finally it prices the line, hands it to GuardaLineaATabla and purges rows whose
' Contador is 0.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.Misc.Security
Imports CynoRex.Misc
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Data.SqlServerCe
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports CynoRex.TPV.Net.WEBBANP


Partial Public Class Venta
    'Cabecera contendrá la cabecera de la venta en curso
    'Lineas contendra toda las lineas de venta de un ticket o factura
    'PorDescuento contiene el porcentaje de descuento aplicado al ticket
    'Evento para devolver una respuesta, ya que al estar en un fichero de compilacion, si tratamos de acceder a un objeto de un comando
    'no se puede
    ''' <summary>
    ''' Adds an article to the current ticket, or adds its quantity to a matching line. Returns
    ''' False when the article is rejected or an error occurs.
    ''' </summary>
    Public Function InsertaLinea(ByVal CodigoDeArticulo As String, _
                                ByVal Descripcion As String, _
                                ByVal PrecioVenta As Double, _
                                ByVal PorDescuento As Double, _
                                ByVal CantidadFacturada As Double, _
                                Optional ByVal LineaOrigen As Integer = 0, _
                                Optional ByVal sErrorCB As String = "", _
                                Optional ByVal sObservaciones As String = "", _
                                Optional MostrarEnVisor As Boolean = True, _
                                Optional bForzarNuevo As Boolean = False, _
                                Optional ByVal Posicion As Integer = -1) As Boolean
        ' Ends up either as a detached new row or as an existing row of Lineas; blnInsertarNuevo
        ' records which of the two, and GuardaLineaATabla receives both.
        Dim drwLineaActual As System.Data.DataRow = Nothing
        Dim blnInsertarNuevo As Boolean = True
        Dim dblImportePVP As Double
        Dim dttArticulos As DataTable
        Dim dttTarifaPrecio As DataTable
        Dim Sumar As Boolean
        Dim componente As String
        Dim i As Integer
        Try
            ' A zero price, bForzarNuevo or disabled blnSumarArticulosIguales skips the search, so
            ' the line always starts out as a new one.
            If General.Configuracion.blnSumarArticulosIguales AndAlso PrecioVenta <> 0 AndAlso Not bForzarNuevo Then
                dttTarifaPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(Cabecera.Rows(0).Item("Tarifa").ToString, "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
                ' Merging is considered only when the header's tariff has a non-null, nonzero
                ' price for the article; otherwise Sumar stays False and no existing line is
                ' searched.
                If Not dttTarifaPrecio Is Nothing AndAlso dttTarifaPrecio.Rows.Count > 0 AndAlso dttTarifaPrecio.Rows.Item(0).Item("Precio") IsNot System.DBNull.Value AndAlso dttTarifaPrecio.Rows.Item(0).Item("Precio") <> 0 Then
                    Sumar = True
                    If General.Configuracion.strSector.ToUpper = "RES" Then
                        'Verificamos si se trata de un articulo complementario que no pertenezca al menu, en caso afirmativo no se suma
                        If InStr(Descripcion, "..") > 0 Then
                            ' For "RES", a description containing ".." plus a row in
                            ' ArticulosComplementarios with the code on either side blocks
                            ' merging, unless the code is a whole entry of the menu article list.
                            If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE Codi=N'" & Replace(CodigoDeArticulo, "'", "''") & "' OR Complementario=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True).Rows.Count > 0 Then
                                ' The code must be a whole entry of the menu article list, not
                                ' part of a longer code.
                                If Not ContieneCodigoPromocion(Menu.Configuracion.strArticulosMenu, CodigoDeArticulo) Then
                                    Sumar = False
                                End If
                            End If
                        End If
                        'De momento no se van a permitir las devoluciones en el futuro, ya se verá si es necesario
                        If CantidadFacturada < 0 Then
                            ' Negative quantities never merge, so each return stays on its own
                            ' line.
                            Sumar = False
                        End If
                    Else
                        If General.Configuracion.blnActivarTallasYColores Then
                            If InStr(Descripcion, "..") > 0 Then
                                ' With sizes and colours active, the complementary check uses the
                                ' article's Modelo instead of its code, read twice, once for each
                                ' side of the OR; a null Modelo becomes an empty string.
                                If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModeloComplementarios WHERE " & _
                                                       "Codi='" & Replace(CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", True)), "'", "''") & "'" & _
                                                       " OR Complementario='" & Replace(CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", True)), "'", "''") & "'", False, True).Rows.Count > 0 Then
                                    Sumar = False
                                End If
                            End If
                        Else
                            If InStr(Descripcion, "..") > 0 Then
                                If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE Codi=N'" & Replace(CodigoDeArticulo, "'", "''") & "' OR Complementario=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True).Rows.Count > 0 Then
                                    Sumar = False
                                End If
                            End If
                        End If
                        'De momento no se van a permitir las devoluciones en el futuro, ya se verá si es necesario
                        If CantidadFacturada < 0 Then
                            Sumar = False
                        End If
                    End If
                    '13/10/2010: control de parlot y serie.
                    'Si el articulo tiene parlot y serie no se suma, para que se pida un numero de serie:
                    If Sumar AndAlso General.Empresa.blnTratamientoNumerosSerie AndAlso VGSQL.ExecuteSQLScalar("SELECT ControlParLotSerie FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", True) Then
                        ' Articles under serial-number control always get their own line, so each
                        ' unit can carry its own serial in Observaciones.
                        Sumar = False
                    End If
                    If Sumar Then
                        ' The first line that matches wins: same code ignoring case, same
                        ' description, nonzero price, incoming price equal to the rounded tariff
                        ' price, and same discount. With picking active, description and discount
                        ' are not compared. Example: existing "a1" at 2.50 with 0% and incoming
                        ' "A1" at 2.50 with tariff 2.50 merges; an incoming 2.00 does not.
                        For i = 0 To Lineas.Rows.Count - 1
                            If UCase(Lineas.Rows(i).Item("CodigoDeArticulo")) = UCase(CodigoDeArticulo) Then
                                If Lineas.Rows(i).Item("Descripcion") = Descripcion OrElse Parametros.PedidoCliente.Configuracion.blnActivarPicking Then
                                    If Lineas.Rows(i).Item("PrecioVenta") <> 0 AndAlso dttTarifaPrecio.Rows(0).Item("Precio") IsNot System.DBNull.Value Then
                                        ' Comparing the incoming price with the tariff price means
                                        ' a manually changed price always produces a separate
                                        ' line.
                                        If PrecioVenta = RedondearDecimalesImporte(dttTarifaPrecio.Rows(0).Item("Precio"), -1) Then
                                            If Lineas.Rows(i).Item("PorDescuento") = PorDescuento OrElse Parametros.PedidoCliente.Configuracion.blnActivarPicking Then
                                                drwLineaActual = Lineas.Rows(i)
                                                blnInsertarNuevo = False
                                                Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' Loaded whether or not a merge was found, because both the serial check and a new row
            ' need it.
            dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
            If General.Empresa.blnTratamientoNumerosSerie = True AndAlso dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 AndAlso dttArticulos.Rows.Item(0).Item("ControlParlotserie") Then
                ' Only a new line is checked: a non-empty Observaciones equal to that of any
                ' existing line is refused with a warning.
                If blnInsertarNuevo AndAlso sObservaciones <> "" Then
                    For i = 0 To Lineas.Rows.Count - 1
                        If Lineas.Rows(i).Item("Observaciones") IsNot System.DBNull.Value AndAlso Lineas.Rows(i).Item("Observaciones") <> "" AndAlso Lineas.Rows(i).Item("Observaciones") = sObservaciones Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_NumeroSerieRepetido", False) & " " & CodigoDeArticulo, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return False
                        End If
                    Next
                End If
            End If
            If blnInsertarNuevo Then
                ' NewRow only gives the row the table's schema; it is not added to Lineas here and
                ' is passed on with blnInsertarNuevo True.
                drwLineaActual = Lineas.NewRow
                drwLineaActual.Item("LineaDeDocumentoOrigen") = LineaOrigen
                drwLineaActual.Item("NumeroDeTienda") = Cabecera.Rows(0).Item("NumeroDeTienda")
                drwLineaActual.Item("Mesa") = Cabecera.Rows(0).Item("Mesa")
                drwLineaActual.Item("NumeroDeCaja") = Cabecera.Rows(0).Item("NumeroDeCaja")
                drwLineaActual.Item("Fecha") = Aplicacion.ObtenerFecha(True)
                drwLineaActual.Item("CodigoDeArticulo") = CodigoDeArticulo
                drwLineaActual.Item("SeccionId") = Rutinas.SeccionActual()
                ' Mid keeps at most the first 2048 characters.
                drwLineaActual.Item("Observaciones") = Mid(sObservaciones, 1, 2048)
                drwLineaActual.Item("ImpresoCocina") = 0
                drwLineaActual.Item("Facturado") = 0
                ' Set before validation, so it holds the code even when the checks below reject
                ' the article.
                UltimoArticuloIntroducido = CodigoDeArticulo
                If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                    ' An unknown article raises VentaError with an empty message key.
                    RaiseEvent VentaError(New System.EventArgs, "")
                    Return False
                End If
                If dttArticulos.Rows(0).Item("OcultarEnTPV") OrElse dttArticulos.Rows(0).Item("Obsoleto") Then
                    ' Hidden or obsolete articles are allowed only when the header's
                    ' TipoDeDocumentoOrigen is "AT".
                    If Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") <> "AT" Then
                        RaiseEvent VentaError(New System.EventArgs, "msg_ArticuloNoTPV")
                        Return False
                    End If
                End If
                ' Comprobar que en este tipo de tienda se puede vender este articulo
                If Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") <> "AT" Then
                    If Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot System.DBNull.Value AndAlso dttArticulos.Rows(0).Item("TipoTienda") IsNot System.DBNull.Value AndAlso _
                            dttArticulos.Rows(0).Item("TipoTienda").Length > 0 Then
                        ' A substring test: TipoTienda "ABC" accepts store type "B" but rejects
                        ' "D". A null store type or an empty or null TipoTienda lets every store
                        ' sell the article.
                        If InStr(CStr(dttArticulos.Rows(0).Item("TipoTienda")), CStr(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda"))) < 1 Then
                            RaiseEvent VentaError(New System.EventArgs, "msg_ArticuloNoTPV")
                            Return False
                        End If
                    End If
                End If
                ' comprobar que la familia de este articulo no está marcada como no visible en TPV
                If PantallaPrincipal.Familias.strFamiliasOcultar.Length > 0 And InStr("," & PantallaPrincipal.Familias.strFamiliasOcultar & ",", ",'" & dttArticulos.Rows(0).Item("Familia") & "',") > 0 Then
                    RaiseEvent VentaError(New System.EventArgs, "msg_ArticuloNoTPV")
                    Return False
                End If
                ' The code from Articulos replaces the one passed in, so the stored casing is the
                ' database's.
                drwLineaActual.Item("CodigoDeArticulo") = dttArticulos.Rows(0).Item("CodigoDeArticulo")
                drwLineaActual.Item("Descripcion") = Descripcion
                drwLineaActual.Item("CantidadFacturada") = CantidadFacturada
                drwLineaActual.Item("PrecioVenta") = PrecioVenta
                '<seccion> Si se superan los puntos necesarios se aplica un descuento automático
                If Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 AndAlso Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 AndAlso Especiales.Fidelizacion.intTotalPuntosParaAviso <= Rutinas.PuntosAcumuladosCliente(Cabecera.Rows(0).Item("CodigoDeCliente"), True) Then
                    ' The loyalty discount replaces the caller's discount. Example: threshold 100,
                    ' customer with 120 points, dblDtoAplicarPuntosSuperados 5 gives PorDescuento
                    ' 5 whatever was passed.
                    PorDescuento = Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados
                End If
                drwLineaActual.Item("PorDescuento") = PorDescuento
                '</seccion>
                drwLineaActual.Item("CodigoDeVendedor") = Vendedor.Rows(0).Item("Vendedor")
                ' Mirarmos si hay algún tipo de Iva alternativo para el articulo
                drwLineaActual.Item("ArticulosTipoImpuesto") = ComprobarIvaAlternativo(dttArticulos, dttArticulos.Rows(0).Item("TipoIva"))
            Else
                'Modificamos la cantidad de la linea
                drwLineaActual.Item("CantidadFacturada") = drwLineaActual.Item("CantidadFacturada") + CantidadFacturada
            End If
            If sErrorCB.Length > 0 Then
                ' Applies to new and merged lines alike, and the menu-origin step below can
                ' overwrite it.
                drwLineaActual.Item("CBPLU") = sErrorCB
            End If
            ' Si se ha leido un codigo de barras con un suplemento, ponemos el codigo de articulo original de ese suplemento
            If Especiales.Venta.blnGuardarOrigenMenu Then
                ' When the supplements bar shows an origin menu article that lists this article,
                ' or its Modelo with sizes and colours, as complementary, CBPLU stores that origin
                ' code.
                If PantallaPrincipal.Suplementos.blnBarraVisible Then
                    If PantallaPrincipal.Suplementos.sArticuloOrigenMenu <> "" Then
                        If General.Configuracion.blnActivarTallasYColores Then
                            If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModeloComplementarios WHERE " & _
                                                   "Codi='" & Replace(PantallaPrincipal.Suplementos.sArticuloOrigenMenu, "'", "''") & "'" & _
                                                   " AND Complementario='" & Replace(CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", True)), "'", "''") & "'", False, True).Rows.Count > 0 Then
                                drwLineaActual.item("CBPLU") = PantallaPrincipal.Suplementos.sArticuloOrigenMenu
                            End If
                        Else
                            If VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE Codi='" & Replace(PantallaPrincipal.Suplementos.sArticuloOrigenMenu, "'", "''") & "' AND Complementario=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True).Rows.Count > 0 Then
                                drwLineaActual.item("CBPLU") = PantallaPrincipal.Suplementos.sArticuloOrigenMenu
                            End If
                        End If
                    End If
                End If
            End If
            ' Ver si hay alguna promoción válida para el articulo:
            componente = ""
            ' componente starts empty and is passed to ObtenerPromocion as its third argument
            ' before being saved as CodigoPromocion.
            drwLineaActual.Item("Promocion") = ObtenerPromocion(CodigoDeArticulo, "", componente)
            drwLineaActual.Item("CodigoPromocion") = componente
            ' Comprobar si la promoción del artículo requiere cambio de precio por la Tarifa del cliente
            If General.Configuracion.blnSumarArticulosIguales = False Then
                If drwLineaActual.Item("PrecioVenta") <> 0 Then
                    If UCase(drwLineaActual.Item("Promocion")) = "AXB" OrElse drwLineaActual.Item("Promocion") = "CR" Then
                        GoTo ComprobarPrecio
                    End If
                End If
                If UCase(drwLineaActual.Item("Promocion")) = "ADB" AndAlso drwLineaActual.Item("PorDescuento") = 0 Then
                    GoTo ComprobarPrecio
                End If
            End If
            GoTo NoComprobarPrecio

ComprobarPrecio:
            dttTarifaPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(Cabecera.Rows(0).Item("Tarifa").ToString, "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
            ' It needs a non-null, nonzero tariff price, and it only joins existing lines with the
            ' same code and description whose own promotion qualifies under the same rules.
            If Not dttTarifaPrecio Is Nothing AndAlso dttTarifaPrecio.Rows.Count > 0 AndAlso dttTarifaPrecio.Rows.Item(0).Item("Precio") IsNot System.DBNull.Value AndAlso dttTarifaPrecio.Rows.Item(0).Item("Precio") <> 0 Then
                For i = 0 To Lineas.Rows.Count - 1
                    If UCase(Lineas.Rows(i).Item("CodigoDeArticulo")) = UCase(CodigoDeArticulo) AndAlso Lineas.Rows(i).Item("Descripcion") = Descripcion Then
                        If Lineas.Rows(i).Item("PrecioVenta") <> 0 Then
                            If UCase(Lineas.Rows(i).Item("Promocion")) = "AXB" OrElse Lineas.Rows(i).Item("Promocion") = "CR" Then
                                GoTo SumarImportes
                            End If
                        End If
                        If UCase(Lineas.Rows(i).Item("Promocion")) = "ADB" AndAlso Lineas.Rows(i).Item("PorDescuento") = 0 Then
                            GoTo SumarImportes
                        End If
                        ' Non-qualifying lines skip the SumarImportes block, which is reached only
                        ' through the GoTo statements above.
                        Continue For
SumarImportes:
                        ' Switching to the existing row drops the row built above, including its
                        ' promotion and CBPLU values, because only the row assigned here is saved,
                        ' with blnInsertarNuevo False.
                        drwLineaActual = Lineas.Rows(i)
                        drwLineaActual.Item("CantidadFacturada") = drwLineaActual.Item("CantidadFacturada") + CantidadFacturada
                        blnInsertarNuevo = False
                        Exit For
                    End If
                Next
            End If
NoComprobarPrecio:
            ' Amounts are recalculated on whichever row was finally chosen, so a merged line is
            ' repriced with its new total quantity.
            CalculaImporteLinea(drwLineaActual)
            dblImportePVP = ObtenerImportePVP(CodigoDeArticulo, drwLineaActual.Item("CantidadFacturada"))
            ' ObtenerImportePVP wins when nonzero; otherwise the amount is quantity times price,
            ' e.g. 3 × 1.20 = 3.60.
            If dblImportePVP <> 0 Then
                drwLineaActual.Item("ImportePVP") = dblImportePVP
            Else
                drwLineaActual.Item("ImportePVP") = drwLineaActual.Item("CantidadFacturada") * drwLineaActual.Item("PrecioVenta")
            End If
            ' Also applied to merged lines, so an existing line takes the current seller.
            drwLineaActual.Item("CodigoDeVendedor") = Vendedor.Rows(0).Item("Vendedor")
            ' MostrarEnVisor and Posicion from the caller are passed on unchanged.
            GuardaLineaATabla(drwLineaActual, blnInsertarNuevo, 0, MostrarEnVisor, Posicion)
            'Vamos a borrar las líneas agrupadas
            i = 0
            ' After each removal the scan restarts at row 0, so the loop ends only when no row
            ' with Contador 0 is left.
            Do While i < Lineas.Rows.Count
                If Lineas.Rows(i).Item("Contador") = 0 Then
                    Lineas.Rows.RemoveAt(i)
                    i = 0
                Else
                    i += 1
                End If
            Loop
            ' Returned through the function name, reached only when every step above succeeds.
            InsertaLinea = True
        Catch ex As Exception
            ' Any exception is shown in a message box and the call returns False. Changes already
            ' written to an existing row, such as an added quantity, are not undone.
            MsgBox("Error insertando línea: " & ex.Message)
            InsertaLinea = False
        End Try
    End Function
End Class
