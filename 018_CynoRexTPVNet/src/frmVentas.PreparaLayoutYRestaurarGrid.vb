Imports CynoRex
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Data.SqlServerCe
Imports System.EventArgs
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Datos
Imports CynoRex.Helpers
Imports Microsoft.PointOfService
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Lib
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports System.IO
Imports PayLink

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Métodos Privados"

    ''' <summary>
    ''' Only controls named "btnAccion..." are inspected, and each must be a BotonAccion with four
    ''' action slots (0 to 3). If several buttons carry the same action, the last one found wins.
    ''' The slot index is kept so later code knows which of the four actions to use.
    ''' </summary>
    Private Sub PreparaBarraAcciones()
        Dim boton As BotonAccion
        Dim x As Integer
        For Each ctrl As System.Windows.Forms.Control In BarraAcciones1.Controls
            If ctrl.Name.StartsWith("btnAccion") Then
                ' A control with this name prefix that is not a BotonAccion throws an
                ' InvalidCastException here.
                boton = ctrl
                For x = 0 To 3
                    If boton.Acciones(x) = "ArchivoClientes" Then
                        oBotonCliente = boton
                        intLiteralAccionCliente = x
                    End If
                    If boton.Acciones(x) = "ArchivoVendedores" Then
                        oBotonVendedor = boton
                        intLiteralAccionVendedor = x
                    End If
                    If boton.Acciones(x) = "OcultoSeleccionarMesa" Then
                        oBotonVenta = boton
                        intLiteralAccionVenta = x
                    End If
                    If boton.Acciones(x) = "OcultoImprimirTicket" Then
                        oBotonImprimirTicket = boton
                        intLiteralAccionImprimirTicket = x
                    End If
                    If boton.Acciones(x) = "OcultoCobrar" Then
                        oBotonCobrar = boton
                        intLiteralAccionCobrar = x
                    End If
                    If boton.Acciones(x) = "OcultoFacturarYCobrar" Then
                        oBotonFacturar = boton
                        intLiteralAccionFacturar = x
                    End If
                    If boton.Acciones(x) = "VentasAlbaranesDeCliente" Then
                        oBotonAlbaran = boton
                        intLiteralAccionAlbaran = x
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog ends with OK. On cancel the current seller stays.
    ''' </summary>
    Private Function SeleccionarVendedor() As Boolean
        Try
            If Parametros.Vendedores.Formulario.blnPantallaGris Then FormularioGris(Parametros.Vendedores.Formulario.blnPantallaGris)

            ofrmSeleccionVendedor = New frmSeleccionVendedor
            SeleccionarVendedor = False
            With ofrmSeleccionVendedor
                .UltimaPosicionCinta = lngUltimaPosicionCinta 'Pasamos la última posición de la cinta para mantenerla después de seleccionar vendedor

                ' Places the dialog 15 pixels below the customer display.
                .Top = Visor.Top + Visor.Height + 15

                .RedimensionarControles()

                If .ShowDialog(Me) = DialogResult.OK Then
                    Aplicacion.Venta.CambioDeVendedor(.Vendedor)

                    '*** Control de Grid para ventana seleccionar vendedor. Para que cuadre con el ambiente de las zonas. ***
                    ActualizaLiteralesVendedor()

                    If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
                        ' The empty area of the grid takes the seller's colour, so the screen
                        ' shows who is selling.
                        GridView.Appearance.Empty.BackColor = .ColorVendedor
                    End If

                    .Dispose()
                    SeleccionarVendedor = True
                End If
            End With

            If Parametros.Vendedores.Formulario.blnPantallaGris Then FormularioGris(False)

        Catch ex As Exception
            XtraMessageBox.Show(Me, "Error Seleccionando vendedor: " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Not ofrmSeleccionVendedor Is Nothing Then ofrmSeleccionVendedor.Dispose()
        End Try

        ' Runs whether or not a seller was chosen, so input always returns to the article code
        ' column.
        GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")

    End Function

    'Función de Seleccionar cliente.
    Private Function SeleccionarCliente(ByVal blnOcultarCodigoDeClienteHabitual As Boolean, Optional ByVal sFiltro As String = "") As Boolean
        ' The result is always True, whether the dialog ended with OK or not.
        FormularioGris(Parametros.Clientes.Formulario.blnPantallaGris) ' 19.03.2007. Para mantener gris el formulario principal.

        Dim seleccionaCliente As Boolean = True
        Dim dttTarifa As DataTable = Nothing

        Dim ofrmSeleccionClientes As New frmSeleccionClientes

        ' Preloaded with the current customer. After OK, Buffer holds the chosen customer code.
        With ofrmSeleccionClientes

            'Mantenemos el cliente que hay actualmente.
            .Buffer = Venta.Cliente.Rows(0).Item("CodigoDeCliente")


            'Rellenamos el filtro para que muestre en primera instancia una determinada lista de clientes.
            .Filtro = sFiltro
            ' This flag only ever turns hiding on. An FC document forces it on regardless.
            If blnOcultarCodigoDeClienteHabitual Then .OcultarCodigoDeClienteHabitual = blnOcultarCodigoDeClienteHabitual
            'Si en el forllo se ha llamado facturar albaranes del cliente, ocultamos cliente HAbitual
            If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                .OcultarCodigoDeClienteHabitual = True
            End If

            If .ShowDialog = DialogResult.OK Then
                'Añadir en seleccionar clientes la tarifa si el bucle es true, y si la tarifa marcada
                Try
                    ' A failure anywhere in this price-list step is swallowed. The customer still
                    ' changes, with dttTarifa left as Nothing.
                    Dim dttClientes As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(.Buffer), False, True)
                    ' The price-list picker opens only when the parameter allows it and the
                    ' customer row has ClientesExtendidoBooleano2 set.
                    If Parametros.Especiales.Clientes.blnPermitirCambiarTarifas AndAlso Not dttClientes Is Nothing AndAlso dttClientes.Rows.Count > 0 AndAlso dttClientes.Rows(0).Item("ClientesExtendidoBooleano2") Then
                        Dim ofrmSeleccionTarifas As New frmSeleccionTarifas
                        ofrmSeleccionTarifas.Cliente = .Buffer
                        If ofrmSeleccionTarifas.ShowDialog = DialogResult.OK Then
                            ' Single quotes are doubled so the price-list name stays a valid SQL
                            ' literal.
                            dttTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(ofrmSeleccionTarifas.TipoTarifa, "'", "''") & "'", False, True)
                        End If
                        ofrmSeleccionTarifas.Close()
                        ofrmSeleccionTarifas.Dispose()
                    End If
                Catch ex As Exception
                End Try

                'Cambiamos al cliente seleccionado.
                Aplicacion.Venta.CambioDeCliente(CInt(.Buffer), dttTarifa)

            End If
        End With
        ofrmSeleccionClientes.Close()
        ofrmSeleccionClientes.Dispose()

        ' These run after the dialog closes even on cancel, so the grey overlay is removed and
        ' labels and line colours are refreshed.
        FormularioGris(False) ' 19.03.2007. Para mantener gris el formulario principal.
        ActualizaLiteralesCliente()
        RefrescarEstiloLineas()

        GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")

        SeleccionarCliente = seleccionaCliente

    End Function

    Private fntLineasRegular As System.Drawing.Font

    ''' <summary>
    ''' Every branch writes the view-wide FocusedRow appearance, not a per-row style. After the loop
    ''' it holds whatever the last matching row set.
    ''' </summary>
    Private Sub RefrescarEstiloLineas()
        Dim k As Integer

        For k = 0 To GridView.RowCount - 1

            ' Both null forms are rejected first, because comparing DBNull with "" would throw.
            If Not GridView.GetRowCellValue(k, "CodigoDeArticulo") Is DBNull.Value AndAlso _
               Not GridView.GetRowCellValue(k, "CodigoDeArticulo") Is Nothing Then

                ' A line counts as priced when Importe is above zero, or when its discount is 100%
                ' and Importe is therefore zero.
                If GridView.GetRowCellValue(k, "CodigoDeArticulo") <> "" AndAlso (CDbl(GridView.GetRowCellValue(k, "Importe")) > 0 Or _
                   CDbl(GridView.GetRowCellValue(k, "PorDescuento")) = 100) AndAlso Not GridView.GetRowCellValue(k, "ImportePVP") Is DBNull.Value Then

                    ' Both amounts are rounded to the company's amount decimals before comparing,
                    ' so tiny floating differences are not marked as discounts. With 2 decimals,
                    ' 9.999 and 10.001 both round to 10.00 and the line stays white.
                    If CDbl(Math.Round(GridView.GetRowCellValue(k, "Importe"), Parametros.General.Empresa.intDecimalesImporte)) <> _
                       CDbl(Math.Round(GridView.GetRowCellValue(k, "ImportePVP"), Parametros.General.Empresa.intDecimalesImporte)) _
                           OrElse GridView.GetRowCellValue(k, "PorDescuento") > 0 Then 'Resaltamos los descuentos

                        GridView.Appearance.FocusedRow.BackColor = Color.FromArgb(216, 228, 248)
                    Else    'Si no tiene descuento, color blanco para que se quite el color si se modifica el precio.
                        GridView.Appearance.FocusedRow.BackColor = Color.White
                    End If

                ElseIf GridView.GetRowCellValue(k, "CodigoDeArticulo") <> "" AndAlso _
                      Not GridView.GetRowCellValue(k, "Promocion") Is DBNull.Value AndAlso _
                       GridView.GetRowCellValue(k, "PrecioVenta") = 0 AndAlso _
                         (GridView.GetRowCellValue(k, "Promocion") = "AXB" OrElse GridView.GetRowCellValue(k, "Promocion") = "ADB" OrElse _
                         GridView.GetRowCellValue(k, "Promocion") = "CR1" OrElse Mid(CStr(GridView.GetRowCellValue(k, "Promocion")), 1, 2) = "FR" OrElse _
                         GridView.GetRowCellValue(k, "Promocion") = "ABPX") Then
                    GridView.Appearance.FocusedRow.BackColor = Color.PaleGoldenrod
                End If
                ' Descriptions starting with ".." get the regular line font.
                If Mid(CStr(GridView.GetRowCellValue(k, "Descripcion")), 1, 2) = ".." Then
                    If fntLineasRegular Is Nothing OrElse Not fntLineasRegular.FontFamily.Equals(PantallaPrincipal.Grid.fntFuenteLineas.FontFamily) OrElse fntLineasRegular.Size <> PantallaPrincipal.Grid.fntFuenteLineas.Size Then
                        fntLineasRegular = New System.Drawing.Font(PantallaPrincipal.Grid.fntFuenteLineas.FontFamily, PantallaPrincipal.Grid.fntFuenteLineas.Size, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    End If
                    GridView.Appearance.FocusedRow.Font = fntLineasRegular
                End If
                'Mantenemos color para líneas ya impresas en KDS en cocina
                If Not GridView.GetRowCellValue(k, "ImpresoCocina") Is DBNull.Value AndAlso GridView.GetRowCellValue(k, "ImpresoCocina") Then
                    GridView.Appearance.FocusedRow.BackColor = Color.PaleGoldenrod
                End If
                'Si viene de una linea de mesa con facturado<> Null pintamos la fila en gris.
                If Parametros.General.Configuracion.strSector = "RES" AndAlso Not GridView.GetRowCellValue(k, "Facturado") Is DBNull.Value AndAlso GridView.GetRowCellValue(k, "Facturado") Then

                    Try
                        ' Uses the second entry of the table-list colours. If the list is shorter,
                        ' the exception is swallowed and the previous colour stays.
                        GridView.Appearance.FocusedRow.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(1)
                    Catch ex As System.Exception
                    End Try

                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Acts only once per change. The flag is cleared first, so a failed load is not retried.
    ''' </summary>
    Private Sub RestaurarLogo()
        If bLogoCambiado Then
            bLogoCambiado = False
            Dim oLogoEncargo As Image = PiLogo.Image
            ' A logo file next to the executable takes precedence over the logo stored on the
            ' company record. Image.FromFile keeps the file locked while the image is in use.
            If File.Exists(Application.StartupPath & "\LOGOVGE.PNG") Then
                PiLogo.Image = Image.FromFile(Application.StartupPath & "\LOGOVGE.PNG")
                PiLogo.SizeMode = PictureBoxSizeMode.StretchImage
            Else
                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Logo") Is DBNull.Value Then
                    Try
                        Dim bytes() As Byte
                        bytes = CType(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Logo"), Byte())
                        ' The stream stays open because a GDI+ Bitmap built from a stream needs it
                        ' for the image's lifetime. A bad image is swallowed and leaves the
                        ' previous logo.
                        Dim ms As New MemoryStream(bytes)
                        PiLogo.SizeMode = PictureBoxSizeMode.StretchImage
                        PiLogo.Image = New Bitmap(ms)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' The order logo is released once another logo has replaced it.
            If PiLogo.Image IsNot oLogoEncargo AndAlso oLogoEncargo IsNot Nothing Then oLogoEncargo.Dispose()
        End If
    End Sub

    Private Sub PreparaLayout()

        'Obtenemos las cadenas para el grid. Poner traducciones
        strTextoLineas = Aplicacion.CadenaTraducida(strForm, "String_Lineas", False) 'Lineas, Artículos, Unidades, Devueltas, Elementos, VentasLinea, ...
        strTextoUnidades = Aplicacion.CadenaTraducida(strForm, "String_Unidades", False) 'Artículos, Unidades, ...
        strTextoDevueltas = Aplicacion.CadenaTraducida(strForm, "String_Devueltas", False) 'Devueltas, Retornados, Reservados, ...
        strTextoFamilia = Aplicacion.CadenaTraducida(strForm, "String_Familia", False) 'Familia, Mueble, Categoria, ...
        strTextoUltimoTicket = Aplicacion.CadenaTraducida("frmVentas", "String_UltimoTicket", False) 'Ultimo Ticket, ...


        'Ocultamos la familia
        Me.lblFamiliaDescripcion.Text = ""
        Me.StbDatosVenta.Caption = ""

        Dim strDatosAdicionales As String = ""

        ' Only an active DALBEBEX scale on port type "O" triggers this. The 65 leading spaces push
        ' the title text to the right.
        If Not Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 AndAlso _
        Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo") AndAlso _
        Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("TipoPuerto").ToUpper = "O" AndAlso _
        Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper = "DALBEBEX SCALE" Then
            '(Para el módulo de la báscula solo usamos la balanza DALBEBEX).
            strDatosAdicionales = Space(65)

        End If

        ' The translated text is the format string for the title: {0} is the shop name and {1} the
        ' till number.
        strDatosAdicionales = strDatosAdicionales & Aplicacion.CadenaTraducida(strForm, "FormText", False) 'Gestión de Cliente, POS-Punto de venta, ...

        If Aplicacion.blnSydeRel Then
            If Aplicacion.blnVgeonCloud Then
                strDatosAdicionales = Replace(strDatosAdicionales, "TelviZa Tpv Net", "TelviZa onCloud")
            Else
                strDatosAdicionales = Replace(strDatosAdicionales, "TelviZa Tpv Net", "SydeRel")
            End If
        End If

        ' Any braces in the translation other than {0} and {1} make String.Format throw a
        ' FormatException.
        Me.Text = String.Format(strDatosAdicionales, Aplicacion.dttTienda.Rows(0).Item("Nombre"), Aplicacion.intNumeroDeCaja)

        Me.StbInf.Caption = ""
        Me.StbInfTop.Caption = ""
        ' With the window border hidden, the title bar is not visible. The title goes to the
        ' bottom status bar when the menu is hidden, otherwise to the top one.
        If PantallaPrincipal.BordePantalla.bOcultar Then
            'SIN borde
            If PantallaPrincipal.Menu.blnOcultar Then
                Me.StbInf.Caption = Trim(Me.Text) & "  "
            Else
                Me.StbInfTop.Caption = Trim(Me.Text)
            End If
        End If

        Me.Visor.RecibidoTexto = Aplicacion.CadenaTraducida("Generico", "Recibido", False)
        Me.Visor.CambioTexto = Aplicacion.CadenaTraducida("Generico", "Cambio", False) 'Cambio, Devuelta, ...

        Me.CargarFondo()

    End Sub

    Private Sub RestaurarGrid()
        Dim I As Integer

        ' Every column is hidden first, so only the columns set up below appear.
        For I = 0 To GridView.Columns.Count - 1  ' Recorrer todas las columnas del grid.

            GridView.Columns(I).Visible = False

        Next I

        ' On touch screens there is no new-item row and the grid is read-only. Lines are added
        ' through the buttons.
        If Parametros.General.Configuracion.blnPantallaTactil Then 'Táctil no. Caso 050132
            GridView.IndicatorWidth = PantallaPrincipal.Grid.intTamañoIndicador
            GridView.OptionsView.NewItemRowPosition = NewItemRowPosition.None
            GridView.OptionsBehavior.Editable = False '11.06.2007. Para que no aparezca la opción de edición.
        Else
            GridView.OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom
            GridView.OptionsNavigation.AutoFocusNewRow = True
            GridView.OptionsNavigation.EnterMoveNextColumn = False
            GridView.OptionsBehavior.Editable = True
        End If
        'Añadir alto de fila variable desde configuración



        If PantallaPrincipal.Grid.intAltoFila > 0 Then GridView.RowHeight = PantallaPrincipal.Grid.intAltoFila

        With GridView.Columns("CodigoDeArticulo")

            .Caption = Aplicacion.CadenaTraducida(strForm, "Grid_Col_CodigoDeArticulo", False) 'Cód. Artículo, Código, Cod. Producto, ...
            .Width = 120
            .VisibleIndex = 1

            If Parametros.General.Configuracion.blnPantallaTactil Then 'NOTA: cambiar nombre parametro.
                'Para que no aparezca la opción de edición.
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                'Para que aparezca la opción de edición.
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If


            GridView.Columns("CodigoDeArticulo").Visible = True

        End With

        With GridView.Columns("Descripcion")
            .Caption = Aplicacion.CadenaTraducida(strForm, "Grid_Col_Descripcion", False) 'Descripción, Nombre Producto, Concepto, ...
            .Width = 300
            .VisibleIndex = 2

            If Parametros.General.Configuracion.blnPantallaTactil Then 'NOTA: cambiar nombre parametro.
                'Para que no aparezca la opción de edición.
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                'Para que aparezca la opción de edición.
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

            GridView.Columns("Descripcion").Visible = True

        End With


        With GridView.Columns("PrecioVenta")
            'PVP
            .Caption = Aplicacion.CadenaTraducida(strForm, "Grid_Col_PrecioVenta", False) 'Precio unitario, PVP, ...

            SetColumnHAlignment(GridView.Columns("PrecioVenta"), DevExpress.Utils.HorzAlignment.Far)

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' For example, 3 price decimals gives "n3", which shows 1,234.500.
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesPrecio
            .VisibleIndex = 3

            If Parametros.General.Configuracion.blnPantallaTactil Then 'NOTA: cambiar nombre parametro.
                'Para que no aparezca la opción de edición.
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                'Para que aparezca la opción de edición.
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

            .Width = 60
            GridView.Columns("PrecioVenta").Visible = True
        End With

        With GridView.Columns("PorDescuento")
            'Dto
            .FieldName = "PorDescuento" 'Se ha quitado fieldname en el designer.
            .Caption = Aplicacion.CadenaTraducida(strForm, "Grid_Col_PorDescuento", False) 'Dto., Descongelar, Descto. por linea, ...

            SetColumnHAlignment(GridView.Columns("PorDescuento"), DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The discount always shows one decimal, e.g. 12.5.
            .DisplayFormat.FormatString = "n1"
            .VisibleIndex = 4

            If Parametros.General.Configuracion.blnPantallaTactil Then 'NOTA: cambiar nombre parametro.
                'Para que no aparezca la opción de edición.
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                'Para que aparezca la opción de edición.
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

            ' Runs after the touch-screen branch, so a blocked discount stays non-editable even on
            ' a keyboard setup.
            If Parametros.General.Configuracion.blnBloquearDescuento Then .OptionsColumn.AllowEdit = False

            .Width = 60
            GridView.Columns("PorDescuento").Visible = True
        End With

        With GridView.Columns("CantidadFacturada")
            'Un.Vend.
            .Caption = Aplicacion.CadenaTraducida(strForm, "Grid_Col_CantidadFacturada", False) 'Un.Vend., Cant., Uds., ...

            SetColumnHAlignment(GridView.Columns("CantidadFacturada"), DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            .Width = 60
            .VisibleIndex = 5

            If Parametros.General.Configuracion.blnPantallaTactil Then 'NOTA: cambiar nombre parametro.
                '*** 023249. Se vuelve a dejar lo que se hizo en su momento.
                'Para que no aparezca la opción de edición.
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                'Para que aparezca la opción de edición.
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

            GridView.Columns("CantidadFacturada").Visible = True
        End With

        With GridView.Columns("Importe")
            'Importe.
            .Caption = Aplicacion.CadenaTraducida(strForm, "Grid_Col_Importe", False) 'Precio, Importe, Total, ...

            SetColumnHAlignment(GridView.Columns("Importe"), DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesImporte
            ' Importe is derived, so it is never editable or focusable on any screen type.
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False


            .Width = 60
            .VisibleIndex = 6

            GridView.Columns("Importe").Visible = True
        End With

        With GridView.Columns("CodigoDeVendedor")
            'Vend.
            .Caption = Aplicacion.CadenaTraducida("Generico", "Vendedor", True) 'Vend., Dependiente, ...

            SetColumnHAlignment(GridView.Columns("CodigoDeVendedor"), DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .Width = 60
            'Dejamos el campo al final del grid
            .AbsoluteIndex = 7
            .VisibleIndex = 7
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False


            'En la carga inicial tenemos en cuenta el parámetro
            GridView.Columns("CodigoDeVendedor").Visible = IIf(Parametros.General.Configuracion.blnVendedorPorLinea, True, False)
        End With

        ' Aplicamos fuente
        SetFont(GridView, TelviZa.Win.Helpers.GridSection.Header, PantallaPrincipal.Grid.fntFuenteCabecera)
        SetFont(GridView, TelviZa.Win.Helpers.GridSection.Row, PantallaPrincipal.Grid.fntFuenteLineas)

        ' The grid is initialised before the saved layout for strSeccionLayout is applied to the
        ' view.
        Grid.ForceInitialize()

        Aplicacion.RecuperaGridLayout(strSeccionLayout, GridView)

    End Sub

#End Region

End Class
