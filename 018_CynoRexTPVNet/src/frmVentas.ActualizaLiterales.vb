' Refreshes the sales form's action-bar buttons, status-bar captions and customer display from the
' current sale, or from the configured default seller and customer when there is no sale. Each
' Actualiza method fills an image slot and a text slot on its button, then calls SetEstado with
' the action bar's current state so the button redraws for that state. Seller and customer photos
' are stored as byte arrays; any photo that fails to decode falls back to a bundled resource icon
' plus a text caption. Seller refreshes also re-read the permission string through
' PermisosVendedor, which locks or unlocks grid customisation. ComprobarInactividadVentaActiva
' separately switches the inactivity-related timers on or off.
Imports System.Threading
Imports System.ServiceProcess
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Web.Services


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Impresoras"



#End Region

#Region "Permisos Vendedor"

#End Region


#Region "Categorias menú"

#End Region


#Region "productos"


#End Region

#Region "Procedimientos"

#End Region

#Region "Funciones"

#End Region



    ''' <summary>
    ''' Read-only in practice: the getter returns the status-bar item's height and the setter
    ''' discards the assigned value.
    ''' </summary>
    Public Property StbDatosVentaHeight() As Integer
        Get
            Return StbDatosVenta.Height
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

#Region "Inactividad de la Venta Activa"

    ''' <summary>
    ''' Turns the inactivity timers on or off together using bIniciarLiberacion. A timer is only
    ''' touched when its interval is usable; a timer whose interval fails the check keeps its
    ''' current Enabled state.
    ''' </summary>
    Private Sub ComprobarInactividadVentaActiva(ByVal bIniciarLiberacion As Boolean)
        ' The release timer handles single linked sales when its interval is at least 1000 ms. An
        ' interval of exactly 1000 still counts here.
        If Parametros.Vendedores.Formulario.blnVincularVentaUnica AndAlso TiLiberarVentaActiva.Interval >= 1000 Then
            TiLiberarVentaActiva.Enabled = bIniciarLiberacion
        End If
        ' This condition is the exact negation of the one above, so only one of the two sale
        ' timers is ever considered per call. Unlike the release timer, the inactivity timer needs
        ' strictly more than 1000 ms.
        If Not Parametros.Vendedores.Formulario.blnVincularVentaUnica OrElse TiLiberarVentaActiva.Interval < 1000 Then
            If TiInactividadVenta.Interval > 1000 Then
                TiInactividadVenta.Enabled = bIniciarLiberacion
            End If
        End If

        Try
            ' The store flag is read straight from the first store row and used as a Boolean. An
            ' empty table, missing column or DBNull throws, and the empty Catch swallows it,
            ' leaving the sync timer unchanged.
            If TiInactividadSincronizar.Interval > 1000 AndAlso Aplicacion.dttTienda.Rows(0)("SincronizarPorInactividad") Then
                TiInactividadSincronizar.Enabled = bIniciarLiberacion
            End If
        Catch ex As Exception
        End Try

        Try
            ' The check-for-taken-sales timer only matters when sales are shared between tills and
            ' every till's sales are shown. Both settings must be on, or the timer is left as is.
            If TiComprobarRobo.Interval > 1000 AndAlso Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                TiComprobarRobo.Enabled = bIniciarLiberacion
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Inactividad de la Venta Activa Manual"

#End Region


#Region "Métodos"

#End Region

#Region "Inicializaciones"

#End Region

#Region "Mostrar en BarraEstado"
    ''' <summary>
    ''' Sets the charge button for the current sale. Sales whose origin document type is "AT" get
    ''' the confirm image, the BotonCobrar(True) caption and a status-bar line. For example,
    ''' sDocumento "123" shows the translated label followed by ": 123". Any other origin gets the
    ''' normal charge image and leaves the status caption untouched.
    ''' </summary>
    Public Sub ActualizaLiteralesCobrar(Optional ByVal sDocumento As String = "")
        Try
            ' With no button or no sale there is nothing to update, so the method returns before
            ' touching any state.
            If oBotonCobrar Is Nothing OrElse Aplicacion.Venta Is Nothing Then Exit Sub
            oBotonCobrar.Enabled = True

            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "AT" Then
                oBotonCobrar.Imagenes(intLiteralAccionCobrar) = Aplicacion.resImagenes.GetResource("General.Confirmar.png")
                oBotonCobrar.Textos(intLiteralAccionCobrar) = Helpers.Literales.BotonCobrar(True)
                StbDatosVenta.Caption = CadenaTraducida("Generico", "AlbaranTraspaso", False) + ": " + sDocumento
            Else
                oBotonCobrar.Imagenes(intLiteralAccionCobrar) = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoCobrar.png")
                oBotonCobrar.Textos(intLiteralAccionCobrar) = Helpers.Literales.BotonCobrar(False)
            End If

            ' SetEstado runs last so the state-specific rendering sees the new image and text.
            oBotonCobrar.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
        Catch ex As Exception
            ' Failures are reported to the user in a message box instead of being raised to the
            ' caller.
            DevExpress.XtraEditors.XtraMessageBox.Show(Me, "Error Actualizando boton de cobro: " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the parked-sales button, which only exists when parked sales are enabled in
    ''' configuration. In design mode it shows placeholder values, BotonVenta(1, 1) with the
    ''' select-table image, instead of reading the sale.
    ''' </summary>
    Public Sub ActualizaLiteralesVenta()
        If Not Parametros.General.Configuracion.blnVentasEnReposo Then Exit Sub
        If oBotonVenta Is Nothing Then Exit Sub
        If Aplicacion.bEstadoModoDiseño Then
            oBotonVenta.Textos(intLiteralAccionVenta) = Helpers.Literales.BotonVenta(1, 1)
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoSeleccionarMesa.png")
        Else
            'RESTAURACION
            If Parametros.General.Configuracion.strSector = "RES" AndAlso Venta.Cabecera IsNot Nothing AndAlso Venta.Cabecera.Rows.Count > 0 Then
                If Aplicacion.NumeroSecciones > 1 Then
                    ' In the restaurant sector the label prefers the sale's Observaciones over the
                    ' table number when it is neither DBNull nor empty. When there is more than
                    ' one section, " / " and the lowercased section name are appended. For
                    ' example, table 5 with no notes in section "Terraza" across two sections
                    ' gives "5 / terraza".
                    oBotonVenta.Textos(intLiteralAccionVenta) = Helpers.Literales.BotonVenta(CStr(IIf(Venta.Cabecera.Rows(0)("Observaciones") Is DBNull.Value OrElse Venta.Cabecera.Rows(0)("Observaciones") = "", Venta.Cabecera.Rows(0)("Mesa"), Venta.Cabecera.Rows(0)("Observaciones")) & " / " & Aplicacion.Seccion.ToLower), Aplicacion.Venta.TotalLineas)
                Else
                    oBotonVenta.Textos(intLiteralAccionVenta) = Helpers.Literales.BotonVenta(CStr(IIf(Venta.Cabecera.Rows(0)("Observaciones") Is DBNull.Value OrElse Venta.Cabecera.Rows(0)("Observaciones") = "", Venta.Cabecera.Rows(0)("Mesa"), Venta.Cabecera.Rows(0)("Observaciones"))), Aplicacion.Venta.TotalLineas)
                End If
                If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                    ' Picks out the table row by store, table number and section. Single quotes in
                    ' the section name are doubled so the name stays inside the N'' literal.
                    Dim strSQLFiltroMesa As String = "NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & Venta.Cabecera.Rows(0)("Mesa") & " AND Salon=N'" & Aplicacion.Seccion.Replace("'", "''") & "'"
                    Dim dttMesa As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & strSQLFiltroMesa, False, True)
                    If dttMesa IsNot Nothing AndAlso dttMesa.Rows.Count > 0 AndAlso Not dttMesa.Rows(0)("Imagen") Is Nothing AndAlso Not dttMesa.Rows(0)("Imagen") Is DBNull.Value Then
                        ' The image is fetched again as a scalar byte array only after the first
                        ' query confirmed that a non-null image exists for the same filter.
                        Dim ImagenDatos() As Byte = CType(VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE " & strSQLFiltroMesa, True), Byte())
                        Dim M As New MemoryStream(ImagenDatos)
                        Try
                            oBotonVenta.Imagenes(0) = New Bitmap(M)
                        Catch ex As Exception
                            ' If the stored bytes are not a valid image, the icon depends on the
                            ' sale: an empty sale (0 lines) shows the select-table image, and a
                            ' sale with lines shows the parked-sales image.
                            If Aplicacion.Venta.TotalLineas = 0 Then
                                oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoSeleccionarMesa.png")
                            Else
                                oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.VentasEnReposo.png")
                            End If
                        End Try
                    Else
                        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                            If Aplicacion.Venta.TotalLineas = 0 Then
                                oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoSeleccionarMesa.png")
                            Else
                                oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.VentasEnReposo.png")
                            End If
                        End If
                    End If
                End If

            Else
                ' Outside the restaurant sector the label always uses the table number, never
                ' Observaciones. The section suffix follows the same more-than-one-section rule.
                If Venta.Cabecera IsNot Nothing AndAlso Venta.Cabecera.Rows.Count > 0 Then
                    If Aplicacion.NumeroSecciones > 1 Then
                        oBotonVenta.Textos(intLiteralAccionVenta) = Helpers.Literales.BotonVenta(Venta.Cabecera.Rows(0)("Mesa") & " / " & Aplicacion.Seccion.ToLower, Aplicacion.Venta.TotalLineas)
                    Else
                        oBotonVenta.Textos(intLiteralAccionVenta) = Helpers.Literales.BotonVenta(Venta.Cabecera.Rows(0)("Mesa"), Aplicacion.Venta.TotalLineas)
                    End If
                End If

                If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                    If Aplicacion.Venta.TotalLineas = 0 Then
                        oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.OcultoSeleccionarMesa.png")
                    Else
                        oBotonVenta.Imagenes(0) = Aplicacion.resImagenes.GetResource("TPVTareas.VentasEnReposo.png")
                    End If
                End If

            End If
        End If

        ' Every path that gets past the two early exits, design mode included, ends by applying
        ' the bar state.
        oBotonVenta.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
    End Sub

    Public Sub ActualizaBotonImprimir()
        If oBotonImprimirTicket Is Nothing Then Exit Sub

        ' The print-ticket button is hidden only when printing is disabled in configuration, the
        ' sale has at least one line and the bar is in Normal state. In every other case it is
        ' visible.
        If Parametros.General.Configuracion.blnDeshabilitarBotonImprimir And Aplicacion.Venta.TotalLineas > 0 And BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal Then
            oBotonImprimirTicket.Visibilidad(intLiteralAccionImprimirTicket) = False
        Else
            oBotonImprimirTicket.Visibilidad(intLiteralAccionImprimirTicket) = True
        End If

        oBotonImprimirTicket.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
        ' Changing a button's visibility changes the layout, so the bar repositions its controls
        ' after the state is applied.
        BarraAcciones1.PosicionarControles()
    End Sub

    ''' <summary>
    ''' Sets the grid's empty-area background to the seller's colour and the status bar to the
    ''' seller's uppercased name. The seller is the current sale's seller, or the default seller
    ''' when there is no sale.
    ''' </summary>
    Private Sub ActualizaColorVendedor()

        Dim oRowsBusqueda() As DataRow
        If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then
            If Aplicacion.Venta Is Nothing Then
                ' The filter is built by concatenating the seller id into a DataTable.Select
                ' expression. The code reads the first match directly, so the seller must be
                ' present in dttVendedores.
                oRowsBusqueda = Aplicacion.dttVendedores.Select("Vendedor=" & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor"))
            Else
                oRowsBusqueda = Aplicacion.dttVendedores.Select("Vendedor=" & Venta.Vendedor.Rows(0)("Vendedor"))
            End If
            ' A seller without a stored colour, or a disabled colour option, falls back to white,
            ' so no previous seller's colour is left behind.
            If oRowsBusqueda(0)("Color") Is DBNull.Value Then
                GridView.Appearance.Empty.BackColor = Color.White
            Else
                GridView.Appearance.Empty.BackColor = CType(oRowsBusqueda(0)("Color"), Color)
            End If
        Else
            GridView.Appearance.Empty.BackColor = Color.White
        End If

        If Parametros.PantallaPrincipal.Vendedores.blnBarraVisible Then
            If Aplicacion.Venta Is Nothing Then
                StbVendedor.Caption = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Nombre").ToUpper
            Else
                StbVendedor.Caption = Venta.Vendedor.Rows(0)("Nombre").ToUpper
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the seller button from the current sale's seller, or from the default seller when
    ''' there is no sale. If the form has no seller button, only permissions and the grid colour are
    ''' applied.
    ''' </summary>
    Public Sub ActualizaLiteralesVendedor()
        'IMAGEN DEL VENDEDOR
        Try
            'Vendedor por defecto en la configuracion del boton al iniciarse
            If oBotonVendedor Is Nothing Then
                PermisosVendedor()
                ActualizaColorVendedor()
                Exit Sub
            End If

            If Not Aplicacion.Venta Is Nothing Then
                ' With photos enabled, a decoded photo replaces the caption entirely, and its text
                ' slot is set to empty. With photos disabled, only the text is set and the
                ' button's existing image is kept.
                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoVendedor Then
                    If Venta.Vendedor.Rows(0)("Imagen") IsNot DBNull.Value AndAlso Venta.Vendedor.Rows(0)("Imagen") IsNot Nothing Then
                        Dim ImagenDatos() As Byte = CType(Venta.Vendedor.Rows(0)("Imagen"), Byte())
                        Dim M As New MemoryStream(ImagenDatos)
                        Try
                            oBotonVendedor.Imagenes(intLiteralAccionVendedor) = New Bitmap(M)
                            oBotonVendedor.Textos(intLiteralAccionVendedor) = ""
                        Catch ex As Exception
                            ' The fallback icon depends on the sector: the waiter icon for "RES"
                            ' and the generic sellers icon for all others. This same choice is
                            ' repeated for both the missing-photo and the bad-photo cases.
                            If Parametros.General.Configuracion.strSector = "RES" Then
                                oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                            Else
                                oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoVendedores.png")
                            End If
                            oBotonVendedor.Textos(intLiteralAccionVendedor) = Helpers.Literales.BotonVendedor(Venta.Vendedor)
                        End Try
                    Else
                        If Parametros.General.Configuracion.strSector = "RES" Then
                            oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                        Else
                            oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoVendedores.png")
                        End If
                        oBotonVendedor.Textos(intLiteralAccionVendedor) = Helpers.Literales.BotonVendedor(Venta.Vendedor)
                    End If
                Else
                    oBotonVendedor.Textos(intLiteralAccionVendedor) = Helpers.Literales.BotonVendedor(Venta.Vendedor)
                End If
                ' The status-bar name here is controlled by the BarraEstado option, not the
                ' Vendedores option that ActualizaColorVendedor checks.
                If Parametros.PantallaPrincipal.BarraEstado.blnVerNombreVendedor Then
                    StbVendedor.Caption = Venta.Vendedor.Rows(0)("Nombre").ToUpper
                End If
            Else
                If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoVendedor Then
                    If Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Imagen") IsNot DBNull.Value AndAlso Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Imagen") IsNot Nothing Then
                        Dim ImagenDatos() As Byte = CType(Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Imagen"), Byte())
                        Dim M As New MemoryStream(ImagenDatos)
                        Try
                            oBotonVendedor.Imagenes(intLiteralAccionVendedor) = New Bitmap(M)
                            oBotonVendedor.Textos(intLiteralAccionVendedor) = ""
                        Catch ex As Exception
                            If Parametros.General.Configuracion.strSector = "RES" Then
                                oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                            Else
                                oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoVendedores.png")
                            End If
                            oBotonVendedor.Textos(intLiteralAccionVendedor) = Helpers.Literales.BotonVendedor(Parametros.General.Configuracion.dttVendedorHabitual)
                        End Try
                    Else
                        If Parametros.General.Configuracion.strSector = "RES" Then
                            oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
                        Else
                            oBotonVendedor.Imagenes(intLiteralAccionVendedor) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoVendedores.png")
                        End If
                        oBotonVendedor.Textos(intLiteralAccionVendedor) = Helpers.Literales.BotonVendedor(Parametros.General.Configuracion.dttVendedorHabitual)
                    End If
                Else
                    oBotonVendedor.Textos(intLiteralAccionVendedor) = Helpers.Literales.BotonVendedor(Parametros.General.Configuracion.dttVendedorHabitual)
                End If
                If Parametros.PantallaPrincipal.BarraEstado.blnVerNombreVendedor Then
                    StbVendedor.Caption = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Nombre").ToUpper
                End If
            End If
            ' Permissions are reloaded with the default id of 0 after the button is drawn, so grid
            ' customisation matches whatever Rutinas.PermisosVendedor returns for that id.
            oBotonVendedor.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
            PermisosVendedor()

        Catch ex As Exception
            ' Any failure, including a seller table with no rows, ends here as a message box.
            ' Because of that, SetEstado and PermisosVendedor may be skipped for this call.
            DevExpress.XtraEditors.XtraMessageBox.Show(Me, "Error Actualizando literales vendedor: " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
#End Region


#Region "General"

    ''' <summary>
    ''' Loads the permission string into sPermisosVendedor, which other code reads, and applies the
    ''' interface lock to the grid.
    ''' </summary>
    Private Sub PermisosVendedor(Optional ByVal IdVendedor As Long = 0)
        sPermisosVendedor = Helpers.DAL.Rutinas.PermisosVendedor(IdVendedor)

        ' Tokens are matched with semicolons on both sides, so the string must wrap each token in
        ' semicolons. For example, ";Cobrar;ModificarInterface;" returns 8 from InStr, which is
        ' not 0, so column moving, resizing and the column menu are all disabled. An absent token
        ' returns 0, which allows them.
        GridView.OptionsCustomization.AllowColumnMoving = (InStr(sPermisosVendedor, ";ModificarInterface;") = 0)
        GridView.OptionsCustomization.AllowColumnResizing = (InStr(sPermisosVendedor, ";ModificarInterface;") = 0)
        GridView.OptionsMenu.EnableColumnMenu = (InStr(sPermisosVendedor, ";ModificarInterface;") = 0)
    End Sub
#End Region

#Region "COMPONENTES"

    ''' <summary>
    ''' Refreshes the customer button and the customer display. The display's customer is cleared to
    ''' Nothing whenever the sale's customer code equals the default customer's code, so the default
    ''' customer is never shown there.
    ''' </summary>
    Public Sub ActualizaLiteralesCliente()
        'IMAGEN DEL CLIENTE
        If oBotonCliente Is Nothing Then
            ' The no-button path reads Venta.Cliente without first checking that a sale exists,
            ' unlike the button path further down.
            If Venta.Cliente.Rows(0)("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
                'Cliente por defecto
                Visor.Cliente = Nothing
            Else
                ' The display's paid flag is cleared only when it is set, and always before a
                ' non-default customer is assigned.
                If Visor.VentaCobrada Then Visor.VentaCobrada = False
                Visor.Cliente = Venta.Cliente
            End If
            Exit Sub
        End If
        If Not Aplicacion.Venta Is Nothing Then
            If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoCliente Then
                ' Both null checks are evaluated here, because And does not short-circuit.
                If Not Venta.Cliente.Rows(0)("Imagen") Is DBNull.Value And Not Venta.Cliente.Rows(0)("Imagen") Is Nothing Then
                    Dim ImagenDatos() As Byte = CType(Venta.Cliente.Rows(0)("Imagen"), Byte())
                    Dim M As New MemoryStream(ImagenDatos)
                    Try
                        oBotonCliente.Imagenes(intLiteralAccionCliente) = New Bitmap(M)
                        oBotonCliente.Textos(intLiteralAccionCliente) = ""
                    Catch ex As Exception
                        oBotonCliente.Imagenes(intLiteralAccionCliente) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoClientes.png")
                        ' A photo that cannot be decoded falls back to the clients icon plus the
                        ' text caption built from the customer table.
                        oBotonCliente.Textos(intLiteralAccionCliente) = Helpers.Literales.BotonCliente(Venta.Cliente)
                    End Try
                Else
                    oBotonCliente.Imagenes(intLiteralAccionCliente) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoClientes.png")
                    oBotonCliente.Textos(intLiteralAccionCliente) = Helpers.Literales.BotonCliente(Venta.Cliente)
                End If
            Else
                oBotonCliente.Textos(intLiteralAccionCliente) = Helpers.Literales.BotonCliente(Venta.Cliente)
            End If
        Else
            If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoCliente Then
                If Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("Imagen") IsNot DBNull.Value AndAlso Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("Imagen") IsNot Nothing Then
                    Dim ImagenDatos() As Byte = CType(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("Imagen"), Byte())
                    Dim M As New MemoryStream(ImagenDatos)
                    Try
                        oBotonCliente.Imagenes(intLiteralAccionCliente) = New Bitmap(M)
                        oBotonCliente.Textos(intLiteralAccionCliente) = ""
                    Catch ex As Exception
                        oBotonCliente.Imagenes(intLiteralAccionCliente) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoClientes.png")
                        oBotonCliente.Textos(intLiteralAccionCliente) = Helpers.Literales.BotonCliente(Parametros.General.Configuracion.dttClienteHabitual)
                    End Try
                Else
                    oBotonCliente.Imagenes(intLiteralAccionCliente) = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoClientes.png")
                    oBotonCliente.Textos(intLiteralAccionCliente) = Helpers.Literales.BotonCliente(Parametros.General.Configuracion.dttClienteHabitual)
                End If
            Else
                oBotonCliente.Textos(intLiteralAccionCliente) = Helpers.Literales.BotonCliente(Parametros.General.Configuracion.dttClienteHabitual)
            End If
        End If
        ' Display update after the button: with no sale the display customer is cleared; otherwise
        ' the same default-customer rule as the no-button path applies.
        If Not Aplicacion.Venta Is Nothing Then
            If Venta.Cliente.Rows(0)("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
                'Cliente por defecto
                Visor.Cliente = Nothing
            Else
                If Visor.VentaCobrada Then
                    Visor.VentaCobrada = False
                End If
                Visor.Cliente = Venta.Cliente
            End If
        Else
            Visor.Cliente = Nothing
        End If
        ' The bar state is applied after both the button slots and the display have been updated.
        oBotonCliente.SetEstado(CType(BarraAcciones1.Estado, BotonAccion.EnumBarraAccionesVentas))
    End Sub
#End Region


End Class
